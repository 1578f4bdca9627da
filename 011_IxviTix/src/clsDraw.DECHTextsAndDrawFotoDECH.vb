' Draws one photo page of an inspection report onto a PdfSharp page for a single pipe section. The
' page holds a framed header with a logo, the section data and fields that depend on the standard,
' a wrapped remark, up to two photos with distance captions and file names, a page number and a
' contractor address block. Positions come from fractions of the page size plus fixed point
' offsets from picturestart_Header. fillheader is called first, before any text is drawn. Each
' drawing stage has its own handler, so a failure there does not stop the later stages.
Imports PdfSharp.Drawing
Imports PdfSharp.Pdf
Imports System.Globalization
Imports System.Math
' PdfSharp here is its core build: these names are its own drawing types.
Imports Color = PdfSharp.Drawing.XColors
Imports Point = PdfSharp.Drawing.XPoint
Imports Size = PdfSharp.Drawing.XSize
Imports SizeF = PdfSharp.Drawing.XSize
Imports Rectangle = PdfSharp.Drawing.XRect
Partial Public Class clsDraw

    ''' <summary>
    ''' Label/value pairs drawn only in the DECH header branch. Each name without a suffix is the
    ''' bold caption in a label column, and its String or Text partner is the regular value drawn
    ''' beside it.
    ''' </summary>
    Dim Operateur As String
    Dim OperatorString As String
    Dim Auskleidung As String
    Dim AuskleidungString As String
    Dim Wetter As String
    Dim WetterString As String
    Dim Inspektionsart As String
    Dim InspektionsartText As String
    Dim Inspektionszweck As String
    Dim InspektionszweckString As String
    Dim Wasserhaltung As String
    Dim WasserhaltungString As String
    Dim Gereinigt As String
    Dim GereinigtString As String
    Dim Fahrzeug As String
    Dim FahrzeugString As String


    ''' <summary>
    ''' Renders the photos at rows counter*2 and counter*2+1 of name. Column 0 is the photo file
    ''' name under currentprojectfotos, column 1 its description and column 2 its distance.
    ''' pagenumber is printed at the bottom and logo is drawn at the top left; ObservationData,
    ''' sectiondata and status are only passed to fillheader.
    ''' </summary>
    Public Function drawFotoDECH(ByVal ObservationData() As DataRow, ByVal sectiondata() As Datarow, ByRef page As PdfPage, ByRef name(,) As String, ByVal counter As Integer, ByVal currentprojectfotos As String, ByVal pagenumber As Integer, ByVal status As status, ByVal logo As String)

        Dim gfx As XGraphics = XGraphics.FromPdfPage(page)

        Try

            fillheader(ObservationData, sectiondata, status, 0)



            Dim noref As String
            Dim namefrom As String
            Dim nameto As String
            ' When SI_InspectionDir is "D", the section reads from start node to end node; any
            ' other value, including an empty one, reverses the pair.
            If sectiondata(0)("SI_InspectionDir").ToString = "D" Then
                namefrom = CType(sectiondata(0)("S_StartNode"), String)
                nameto = CType(sectiondata(0)("S_EndNode"), String)
            Else
                namefrom = CType(sectiondata(0)("S_EndNode"), String)
                nameto = CType(sectiondata(0)("S_StartNode"), String)
            End If

            ' Dandas replaces the section text with "from - to". For example, nodes A1 to A2
            ' inspected in the reverse direction give "A2 - A1".
            If Form1.Standard = "Dandas" Then
                noref = namefrom + " - " + nameto
                SectionText = noref
            End If

            'pruefen ob die Fotos auch werden
            Dim obscount As Integer = ObservationData.Length


            ' The page size is rounded to whole points, so every derived position below is an
            ' integer except middle and pageright.
            Dim PageLetterHeight As Integer
            PageLetterHeight = CInt(page.Height)

            Dim PageLetterWidth As Integer
            PageLetterWidth = CInt(page.Width)

            ' Each position is the page height times (1 − factor): picturestart sits at 40% of the
            ' height, picturestart_Header at 25% and pageborder at 90%. On an 842-point page these
            ' give 337, 210 (CInt rounds 210.5 to the even value) and 758.
            Dim picturestart As Integer = CInt(PageLetterHeight - (PageLetterHeight * 0.6))

            Dim picturestart_Header As Integer = CInt(PageLetterHeight - (PageLetterHeight * 0.75))

            Dim pageborder As Integer = CInt(PageLetterHeight - (PageLetterHeight * 0.1))

            Dim inheaderspace As Integer = 40

            ' Horizontal columns as fractions of the width: pageright at 8% holds left labels,
            ' middle at 23% left values, topmiddle at 50% right labels and pageLeft3 at 70% right
            ' values. For a 595-point width they come to 47.6, 136.85, 298 and 416.
            Dim pageborderleft As Integer = CInt(PageLetterWidth - PageLetterWidth * 0.9)
            Dim middle As Double = PageLetterWidth - PageLetterWidth * 0.77
            Dim topmiddle As Integer = CInt(PageLetterWidth - PageLetterWidth * 0.5)
            Dim pageLeft3 As Integer = CInt(PageLetterWidth - PageLetterWidth * 0.3)

            Dim pageright As Double = PageLetterWidth - PageLetterWidth * 0.92


            '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            Dim pageSecondmain As Integer = CInt(pageborderleft + PageLetterWidth / 50)
            Dim pageMain As Integer = CInt(pageborderleft + PageLetterWidth / 25)
            Dim pageSecond As Integer = CInt(pageborderleft + PageLetterWidth / 20)

            ''''''''''''''''''''''''''''''''''''''''

            Dim rowpixelsmain As Integer = CInt(pageborder - inheaderspace - picturestart)
            Dim startpoint As New Point(pageborderleft, picturestart)
            Dim endpoint As New Point(pageborderleft, pageborder - 40)

            ' The / operator divides as floating point, so with no observations the result is
            ' infinity. CInt then throws an overflow and the outer handler logs it, so nothing
            ' below is drawn.
            Dim rowmm As Integer = CInt(rowpixelsmain / obscount)

            ' Frame points are inset 5% of the width on each side. The p1 row at y 35 is the top
            ' edge, the p2 and p3 rows mark header bands at picturestart_Header −110 and +70, and
            ' the p4 row is the bottom edge 20 points below pageborder.
            Dim p1 As New Point(CInt(0 + 0.05 * PageLetterWidth), 35)

            Dim p11 As New Point(CInt(PageLetterWidth - 0.05 * PageLetterWidth), 35)


            Dim p2 As New Point(CInt(0 + 0.05 * PageLetterWidth), picturestart_Header - 110)
            Dim p22 As New Point(CInt(PageLetterWidth - 0.05 * PageLetterWidth), picturestart_Header - 110)
            Dim p3 As New Point(CInt(0 + 0.05 * PageLetterWidth), picturestart_Header + 70)
            Dim p33 As New Point(CInt(PageLetterWidth - 0.05 * PageLetterWidth), picturestart_Header + 70)
            Dim p4 As New Point(CInt(0 + 0.05 * PageLetterWidth), pageborder + 20)
            Dim p44 As New Point(CInt(PageLetterWidth - 0.05 * PageLetterWidth), pageborder + 20)


            gfx.SmoothingMode = XSmoothingMode.HighQuality

            Dim pen As New XPen(Color.Black, 8)

            Dim posUnderline As New XPdfFontOptions(PdfFontEncoding.Unicode, PdfFontEmbedding.Default)
            Dim font2 As New XFont("Arial", 9, XFontStyle.Regular, posUnderline)
            Dim fontUb As New XFont("Arial", 9, XFontStyle.Bold, posUnderline)
            Dim fontTitle As New XFont("Arial", 9, XFontStyle.Regular, posUnderline)
            Dim fontHeader As New XFont("Arial", 7, XFontStyle.Regular, posUnderline)


            Dim brush As New XSolidBrush(Color.Black)
            Dim penline As New XPen(Color.Black, 1)

            Dim penlinepicturesHeader As New XPen(Color.Black, 0.3)

            gfx.DrawLine(penlinepicturesHeader, p1, p11)
            gfx.DrawLine(penlinepicturesHeader, p2, p22)
            gfx.DrawLine(penlinepicturesHeader, p3, p33)
            gfx.DrawLine(penlinepicturesHeader, p4, p44)


            ' These two verticals join the top and bottom rows into a closed frame.
            gfx.DrawLine(penlinepicturesHeader, p1, p4)
            gfx.DrawLine(penlinepicturesHeader, p11, p44)

            ' A missing logo file is logged and left out; the rest of the page is still drawn.
            Try
                Dim image As XImage = XImage.FromFile(logo)

                Dim posYlogo As Double
                Dim posXlogo As Double
                posXlogo = 45
                posYlogo = 45


                Dim OrginalPixelWidth As Integer = image.PixelWidth
                Dim OriginalPixelHigh As Integer = image.PixelHeight

                ' The width is scaled by the inverse aspect ratio, so the logo is 40 points high
                ' without distortion. For example, a 200×100-pixel logo gives ration 0.5 and a
                ' width of 80.
                Dim ration As Double = OriginalPixelHigh / OrginalPixelWidth

                gfx.DrawImage(image, posXlogo, posYlogo, 40 / ration, 40)
            Catch ex As Exception
                log.WriteToErrorLog(ex.Message, log.WhoCalledMe, "Error Information.")
            End Try


            ' Header rows step 15 points downward from picturestart_Header −95, each pairing a
            ' bold label with its value. Any failure in this block silently stops the rest of the
            ' header text.
            Try

                gfx.DrawString(Section, fontUb, brush, pageright, picturestart_Header - 95)
                gfx.DrawString(SectionText, fontTitle, brush, middle, picturestart_Header - 95)   'use ubung trick

                gfx.DrawString(Street + City, fontUb, brush, pageright, picturestart_Header - 80)
                gfx.DrawString(StreetText + CityText, fontTitle, brush, middle, picturestart_Header - 80)   'use ubung trick
                gfx.DrawString(InspDate, fontUb, brush, pageright, picturestart_Header - 65)
                gfx.DrawString(InspDateText, fontTitle, brush, middle, picturestart_Header - 65)   'use ubung trick


                gfx.DrawString(InspectionDir, fontUb, brush, topmiddle, picturestart_Header - 95)
                gfx.DrawString(InspectionDirText & InspLength, fontTitle, brush, pageLeft3, picturestart_Header - 95)

                gfx.DrawString(Profil, fontUb, brush, topmiddle, picturestart_Header - 80)
                gfx.DrawString(ProfilText, fontTitle, brush, pageLeft3, picturestart_Header - 80)

                gfx.DrawString(Material, fontUb, brush, topmiddle, picturestart_Header - 65)
                gfx.DrawString(MaterialText, fontTitle, brush, pageLeft3, picturestart_Header - 65)


                ' FIN puts section type on the left and pipe type on the right of the −50 row, the
                ' reverse of the general layout, and adds an operator row at −35.
                If Form1.Standard = "FIN" Then

                    gfx.DrawString(Operat, fontUb, brush, topmiddle, picturestart_Header - 35)
                    gfx.DrawString(OperatText, fontTitle, brush, pageLeft3, picturestart_Header - 35)
                    gfx.DrawString(PipeType, fontUb, brush, topmiddle, picturestart_Header - 50)
                    gfx.DrawString(PipeTypeText, fontTitle, brush, pageLeft3, picturestart_Header - 50)
                    gfx.DrawString(SecType, fontUb, brush, pageright, picturestart_Header - 50)
                    gfx.DrawString(SecTypeText, fontTitle, brush, middle, picturestart_Header - 50)



                End If
                ' This general layout applies to every standard not listed, DECH included, so a
                ' DECH page also gets pipe type and section type on the −50 row.
                If Not (Form1.Standard = "EN13508_Spain" Or Form1.Standard = "PES" Or Form1.Standard = "TV3" Or Form1.Standard = "Dandas" Or Form1.Standard = "FIN") Then

                    gfx.DrawString(PipeType, fontUb, brush, pageright, picturestart_Header - 50)
                    gfx.DrawString(PipeTypeText, fontTitle, brush, middle, picturestart_Header - 50)   'use ubung trick
                    gfx.DrawString(SecType, fontUb, brush, topmiddle, picturestart_Header - 50)
                    gfx.DrawString(SecTypeText, fontTitle, brush, pageLeft3, picturestart_Header - 50)

                End If

                ' Dandas puts media on the right of the −50 row in place of section type and adds
                ' the report number beneath it.
                If Form1.Standard = "Dandas" Then

                    gfx.DrawString(PipeType, fontUb, brush, pageright, picturestart_Header - 50)
                    gfx.DrawString(PipeTypeText, fontTitle, brush, middle, picturestart_Header - 50)   'use ubung trick

                    gfx.DrawString(Media, fontUb, brush, topmiddle, picturestart_Header - 50)
                    gfx.DrawString(MediaText, fontTitle, brush, pageLeft3, picturestart_Header - 50)
                    gfx.DrawString(RapportNr, fontUb, brush, topmiddle, picturestart_Header - 35)
                    gfx.DrawString(RapportNrString, fontTitle, brush, pageLeft3, picturestart_Header - 35)
                End If


                ' DECH fills four extra rows from −35 to +10, in both columns; the +10 row ends
                ' just above the remark at +25.
                If Form1.Standard = "DECH" Then

                    gfx.DrawString(Operateur, fontUb, brush, pageright, picturestart_Header - 35)
                    gfx.DrawString(OperatorString, fontTitle, brush, middle, picturestart_Header - 35)
                    'Right Site
                    gfx.DrawString(Wetter, fontUb, brush, topmiddle, picturestart_Header - 35)
                    gfx.DrawString(WetterString, fontTitle, brush, pageLeft3, picturestart_Header - 35)
                    gfx.DrawString(Auskleidung, fontUb, brush, pageright, picturestart_Header - 20)
                    gfx.DrawString(AuskleidungString, fontTitle, brush, middle, picturestart_Header - 20)

                    gfx.DrawString(Inspektionsart, fontUb, brush, topmiddle, picturestart_Header - 20)
                    gfx.DrawString(InspektionsartText, fontTitle, brush, pageLeft3, picturestart_Header - 20)

                    gfx.DrawString(Inspektionszweck, fontUb, brush, pageright, picturestart_Header - 5)
                    gfx.DrawString(InspektionszweckString, fontTitle, brush, middle, picturestart_Header - 5)
                    gfx.DrawString(Wasserhaltung, fontUb, brush, topmiddle, picturestart_Header - 5)
                    gfx.DrawString(WasserhaltungString, fontTitle, brush, pageLeft3, picturestart_Header - 5)
                    gfx.DrawString(Gereinigt, fontUb, brush, pageright, picturestart_Header + 10)
                    gfx.DrawString(GereinigtString, fontTitle, brush, middle, picturestart_Header + 10)
                    gfx.DrawString(Fahrzeug, fontUb, brush, topmiddle, picturestart_Header + 10)
                    gfx.DrawString(FahrzeugString, fontTitle, brush, pageLeft3, picturestart_Header + 10)


                End If


            Catch ex As Exception

            End Try

            'remmark

            Try
                Dim tagsall() As String

                ' The remark is wrapped at 90 characters, and at most three lines are drawn 15
                ' points apart starting at +25; any further lines are dropped.
                tagsall = lineb.SplitStringToLines(RemarkText, 90, True)


                'remark

                If tagsall.Length = 1 Then

                    gfx.DrawString(Remark, fontUb, brush, pageright, picturestart_Header + 25)         'use ubung trick
                    gfx.DrawString(tagsall(0), fontTitle, brush, middle, picturestart_Header + 25)


                ElseIf tagsall.Length = 2 Then

                    gfx.DrawString(Remark, fontUb, brush, pageright, picturestart_Header + 25)
                    gfx.DrawString(tagsall(0), fontTitle, brush, middle, picturestart_Header + 25)   'use ubung trick
                    gfx.DrawString(tagsall(1), fontTitle, brush, middle, picturestart_Header + 40)

                Else

                    ' This branch also receives an empty split result, where tagsall(0) throws and
                    ' the empty handler leaves the remark out.
                    gfx.DrawString(Remark, fontUb, brush, pageright, picturestart_Header + 25)         'use ubung trick
                    gfx.DrawString(tagsall(0), fontTitle, brush, middle, picturestart_Header + 25)
                    gfx.DrawString(tagsall(1), fontTitle, brush, middle, picturestart_Header + 40)
                    gfx.DrawString(tagsall(2), fontTitle, brush, middle, picturestart_Header + 55)

                End If

            Catch ex As Exception

            End Try

            Dim linesplitter As New clsDE

            Dim startpointfoto As Integer = 70
            'ersten Foto
            Try

                ' counter selects the pair of rows for this page: counter 0 uses rows 0 and 1, and
                ' counter 3 uses rows 6 and 7. A missing file throws into the handler below, so
                ' the photo area, its captions and the page number are all skipped.
                Dim imagef As XImage = XImage.FromFile(currentprojectfotos + "\" + name(counter * 2, 0))
                Dim ptsfoto As New Point(startpointfoto, picturestart_Header + 85)
                ' Each photo is stretched into a fixed 240×172 box at x 70, starting 85 points
                ' below picturestart_Header, without keeping its aspect ratio.
                Dim sizeofphoto As New Size(240, 172)
                Dim rectimage As New Rectangle(ptsfoto, sizeofphoto)

                gfx.DrawImage(imagef, rectimage)

                ' The first caption line sits 20 points under the photo's bottom edge (85 + 172 +
                ' 20 = 277 below picturestart_Header), and the second line sits 100 points lower.
                Dim pointtitel As New Point(startpointfoto, picturestart_Header + sizeofphoto.Height + 105)
                Dim pointtitel1 As New Point(startpointfoto, picturestart_Header + sizeofphoto.Height + 205)

                Dim pointstandard As New Point(410, picturestart_Header + 95)
                Dim pointstandard1 As New Point(410, picturestart_Header + 110)



                ' Fotos Anzeigen
                Dim PhotoTextend As String = name(counter * 2, 1)

                Dim TagsText() As String
                TagsText = linesplitter.SplitStringToLines(PhotoTextend, 90, True)

                Try
                    ' A distance shorter than three characters gets a decimal part, so "5" becomes
                    ' "5.00" with a period separator, while "5.5" is kept. The padded value is
                    ' written back into the caller's array, and a null entry throws on Length and
                    ' is left as it is.
                    If name(counter * 2, 2).Length < 3 Then
                        name(counter * 2, 2) += CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator + "00"
                    End If
                Catch
                End Try
                ' PACP4 labels the distance in feet and every other standard in metres. The
                ' caption reads the distance, the unit, " -- " and the first 90-character line of
                ' the description.
                If Form1.Standard = "PACP4" Then
                    gfx.DrawString(name(counter * 2, 2) + " feet -- " + TagsText(0), fontUb, brush, pointtitel)
                Else
                    gfx.DrawString(name(counter * 2, 2) + " m -- " + TagsText(0), fontUb, brush, pointtitel)
                End If
                ' Only the second wrapped line of the description is added; a third or later line
                ' is not drawn.
                If TagsText.Length > 1 Then
                    gfx.DrawString(TagsText(1), fontUb, brush, pointtitel1)

                End If


                'Position ändern

                Dim string1() As String

                ' File names wrap at 30 characters, and at most two of those lines are drawn
                ' beside the photo.
                string1 = linesplitter.SplitStringToLines(name(counter * 2, 0), 30, True)


                gfx.DrawString(string1(0), fontUb, brush, pointstandard)
                If string1.Length > 1 Then

                    gfx.DrawString(string1(1), fontUb, brush, pointstandard1)
                End If

                ' The second photo is drawn only when row counter*2+1 is inside the array. With 5
                ' rows and counter 2, the test 6 <= 5 fails and the page shows one photo; with
                ' counter 1, rows 2 and 3 are both drawn.
                If (counter + 1) * 2 <= name.GetLength(0) Then
                    Dim imagef1 As XImage = XImage.FromFile(currentprojectfotos + "\" + name(counter * 2 + 1, 0))
                    ' The second box starts at picturestart_Header +312, which is 55 points below
                    ' the first photo's bottom edge. Its captions sit 20 points under its own
                    ' bottom, at +504 and +519.
                    Dim ptsfoto1 As New Point(startpointfoto, picturestart_Header + sizeofphoto.Height + 140)

                    Dim sizeofphoto1 As New Size(240, 172)
                    Dim rectimage1 As New Rectangle(ptsfoto1, sizeofphoto1)
                    gfx.DrawImage(imagef1, rectimage1)


                    ' Fotos Anzeigen

                    Dim pointtitel2 As New Point(startpointfoto, picturestart_Header + sizeofphoto.Height + sizeofphoto1.Height + 160)
                    Dim pointtitel3 As New Point(startpointfoto, picturestart_Header + sizeofphoto.Height + sizeofphoto1.Height + 175)

                    ' Its file name column at x 410 starts 5 points below the top of the second
                    ' box.
                    Dim pointstandard2 As New Point(410, picturestart_Header + sizeofphoto.Height + 145)
                    Dim pointstandard3 As New Point(410, picturestart_Header + sizeofphoto.Height + 160)


                    Dim PhotoTextend1 As String = name(counter * 2 + 1, 1)

                    TagsText = linesplitter.SplitStringToLines(PhotoTextend1, 90, True)
                    Try
                        ' The second row gets the same distance padding as the first, also written
                        ' back into the caller's array.
                        If name(counter * 2 + 1, 2).Length < 3 Then
                            name(counter * 2 + 1, 2) += CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator + "00"
                        End If
                    Catch
                    End Try
                    If Form1.Standard = "PACP4" Then
                        gfx.DrawString(name(counter * 2 + 1, 2) + " feet -- " + TagsText(0), fontUb, brush, pointtitel2)
                    Else
                        gfx.DrawString(name(counter * 2 + 1, 2) + " m -- " + TagsText(0), fontUb, brush, pointtitel2)
                    End If


                    If TagsText.Length > 1 Then
                        gfx.DrawString(TagsText(1), fontUb, brush, pointtitel3)

                    End If


                    'Position ändern

                    Dim string2() As String

                    string2 = linesplitter.SplitStringToLines(name(counter * 2 + 1, 0), 30, True)


                    gfx.DrawString(string2(0), fontUb, brush, pointstandard2)
                    If string2.Length > 1 Then

                        gfx.DrawString(string2(1), fontUb, brush, pointstandard3)
                    End If

                End If

                'seitennummer

                Dim rectnumber As New Point(CInt(PageLetterWidth / 2), pageborder + 50)
                ' The number starts at half the page width, 50 points below pageborder. Because it
                ' is inside the photo handler, a photo failure also leaves the page without a
                ' number.
                gfx.DrawString(pagenumber, fontUb, brush, rectnumber)

            Catch ex As Exception
                log.WriteToErrorLog(ex.Message, log.WhoCalledMe, "Error Information.")
            End Try


            'Herstellung des Bereiches mit der Firma Stammung

            Dim newstring As String = ContractorPC + " " + ContractorCity

            ' A contractor name over 26 characters shifts the whole address block from 78% to 69%
            ' of the width. Rows are 10 points apart in 7-point text, from picturestart_Header
            ' −165 to −115, which is y 45 to 95 on an 842-point page. A null name throws on Length
            ' and reaches the outer handler.
            If ContractorName.Length > 26 Then

                gfx.DrawString(ContractorName, fontHeader, brush, PageLetterWidth - PageLetterWidth * 0.31, picturestart_Header - 165)
                gfx.DrawString(ContractorStreet, fontHeader, brush, PageLetterWidth - PageLetterWidth * 0.31, picturestart_Header - 155)
                gfx.DrawString(newstring, fontHeader, brush, PageLetterWidth - PageLetterWidth * 0.31, picturestart_Header - 145)


                gfx.DrawString(ContractorTel, fontHeader, brush, PageLetterWidth - PageLetterWidth * 0.31, picturestart_Header - 135)
                gfx.DrawString(ContractorMail, fontHeader, brush, PageLetterWidth - PageLetterWidth * 0.31, picturestart_Header - 125)
                gfx.DrawString(ContractorURL, fontHeader, brush, PageLetterWidth - PageLetterWidth * 0.31, picturestart_Header - 115)

            Else

                gfx.DrawString(ContractorName, fontHeader, brush, PageLetterWidth - PageLetterWidth * 0.22, picturestart_Header - 165)
                gfx.DrawString(ContractorStreet, fontHeader, brush, PageLetterWidth - PageLetterWidth * 0.22, picturestart_Header - 155)
                gfx.DrawString(newstring, fontHeader, brush, PageLetterWidth - PageLetterWidth * 0.22, picturestart_Header - 145)

                gfx.DrawString(ContractorTel, fontHeader, brush, PageLetterWidth - PageLetterWidth * 0.22, picturestart_Header - 135)
                gfx.DrawString(ContractorMail, fontHeader, brush, PageLetterWidth - PageLetterWidth * 0.22, picturestart_Header - 125)
                gfx.DrawString(ContractorURL, fontHeader, brush, PageLetterWidth - PageLetterWidth * 0.22, picturestart_Header - 115)


            End If

        Catch ex As Exception
            ' Errors outside the inner handlers end the drawing of the page and are only logged.
            ' Examples are an empty observation array or a null contractor name.
            log.WriteToErrorLog(ex.Message, log.WhoCalledMe, "Error Information.")

        End Try

    End Function


End Class

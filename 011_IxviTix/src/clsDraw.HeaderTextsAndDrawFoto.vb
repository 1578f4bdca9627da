' Draws one photo page of a PDF report: a thin frame split into three bands, a logo and contractor
' address in the top band, a two-column header table of section details in the middle band, and up
' to two photos with captions in the lower band. drawFoto calls fillheader before anything else
' and then draws the caption and value fields declared here, so it draws the values those fields
' hold after that call. All positions come from fractions of the page size. Form1.Standard decides
' which header rows appear and whether distances read in metres or feet. Each call draws rows
' counter*2 and counter*2+1 of the name array.
Imports WinCanTG09

Imports PdfSharp
Imports PdfSharp.Pdf
Imports PdfSharp.Drawing
' PdfSharp here is its core build: these names are its own drawing types.
Imports Color = PdfSharp.Drawing.XColors
Imports Point = PdfSharp.Drawing.XPoint
Imports Size = PdfSharp.Drawing.XSize
Imports SizeF = PdfSharp.Drawing.XSize
Imports Rectangle = PdfSharp.Drawing.XRect

Partial Public Class clsDraw
    ''' <summary>
    ''' Header captions and their values, drawn in pairs: a bold caption at a caption column and the
    ''' matching value in regular text at the value column beside it.
    ''' </summary>
    Dim Section As String
    Dim SectionText As String
    Dim Operat As String
    Dim OperatText As String
    Dim Street As String
    Dim StreetText As String
    Dim City As String
    Dim CityText As String
    Dim InspectionDir As String
    Dim InspectionDirText As String
    Dim Profil As String
    Dim ProfilText As String
    Dim Material As String
    Dim MaterialText As String
    Dim InspDate As String
    Dim InspDateText As String
    Dim PipeType As String
    Dim PipeTypeText As String
    Dim InspLength As String
    ''' <summary>
    ''' InspLength has no caption of its own; it is appended to InspectionDirText in the same cell.
    ''' </summary>
    Dim SecType As String
    Dim SecTypeText As String
    Dim Remark As String
    Dim RemarkText As String
    Dim Media As String
    Dim MediaText As String
    Dim RapportNr As String
    Dim RapportNrString As String

    ''' <summary>
    ''' name holds one row per photo: column 0 is the file name inside the currentprojectfotos
    ''' folder, column 1 the description and column 2 the distance. counter selects the page's pair
    ''' of rows. status is passed only to fillheader, and pagenumber is printed under the frame.
    ''' </summary>
    Function drawFoto(ByVal ObservationData As DataRow(), ByVal sectiondata As DataRow(), ByRef page As PdfPage, ByRef name As String(,), ByVal counter As Integer, ByVal currentprojectfotos As String, ByVal pagenumber As Integer, ByVal status As status, ByVal logo As String)
        ' The graphics context is bound to this page and is released in the Finally block,
        ' whatever happens in between.
        Dim gfx As XGraphics = XGraphics.FromPdfPage(page)
        Try

            ' Runs before any header field is read below.
            fillheader(ObservationData, sectiondata, status, 0)

            Dim totallength As Object
            Dim textstart As Integer
            Dim captionstart As Object
            Dim down As Integer
            Dim currentfotoheight As Integer
            Dim start As Integer
            Dim heightlogo As Integer
            Dim aa As Integer
            Dim tablestart As Object
            Dim tablestart2 As Integer
            Dim tablestart3 As Integer
            Dim posSection As Integer
            Dim posContractor As Integer
            Dim posCrr As Integer

            Dim XSBrush As XSolidBrush
            Dim FontCaptionArial As XFont
            Dim FontCaptionBoldArial As XFont
            Dim FontArial As XFont
            Dim FontfooterArial As XFont
            Dim RoundEdgePoint1 As Point
            Dim RoundEdgePoint2 As Point
            Dim RoundEdgePoint3 As Point
            Dim RoundEdgePoint4 As Point
            Dim options As XPdfFontOptions
            Dim height As Integer
            Dim width As Integer
            Dim imgHeight As Integer
            Dim imgWidth As Integer
            Dim ratio As Double
            Dim p As Point
            Dim XSPen As XPen
            Dim xPen As XPen
            Dim RoundEdgePoint11 As Point
            Dim RoundEdgePoint12 As Point
            Dim p1 As Point
            Dim RoundEdgePoint9 As Point
            Dim RoundEdgePoint10 As Point
            Dim lineb As clsDE
            Dim SLine1 As String, SLine2 As String
            Dim express As String

            ' A direction of D keeps the start node first; any other value swaps the pair. For
            ' example, start A and end B give A - B for D and B - A otherwise.
            If sectiondata(0)("SI_InspectionDir").ToString = "D" Then
                SLine1 = CStr(sectiondata(0)("S_StartNode"))
                SLine2 = CStr(sectiondata(0)("S_EndNode"))

            Else
                SLine1 = CStr(sectiondata(0)("S_EndNode"))
                SLine2 = CStr(sectiondata(0)("S_StartNode"))
            End If

            ' Only under Dandas is the section value replaced by the node pair, which overrides
            ' the value the header fields held.
            If Form1.Standard = "Dandas" Then
                express = SLine1 & " - " & SLine2
                SectionText = express


            End If
            totallength = ObservationData.Length

            height = page.Height

            width = page.Width

            ' Vertical layout comes from fractions of the height, and Integer assignment rounds
            ' half to even. For a height of 842, start is 252.6→253, textstart is 210.5→210 and
            ' down is 757.8→758.
            start = height - height * 0.7
            textstart = height - height * 0.75 'calculating start for header text'
            down = height - height * 0.1
            heightlogo = 40
            ' Column positions for a width of 595: aa is 59.5→60. captionstart ≈47.6 and
            ' tablestart ≈136.85 stay fractional because they are Object. tablestart2 is 297.5→298
            ' and tablestart3 is 416.5→416.
            aa = (width - width * 0.9)
            tablestart = width - width * 0.77
            tablestart2 = width - width * 0.5
            tablestart3 = width - width * 0.3
            captionstart = width - width * 0.92

            posSection = aa + width / 50
            posContractor = aa + width / 25
            posCrr = aa + width / 20
            currentfotoheight = (down - heightlogo - start)  'subtracting logo size from whole page
            p1 = New Point(aa, start)


            p = New Point(aa, down - 40)

            Dim gapbetweenfoto As Integer
            gapbetweenfoto = currentfotoheight / totallength

            ' Frame corners sit at 5% and 95% of the width. The rules at y 35, textstart-110,
            ' textstart and down+20 form a top band, a header band and a photo band. With
            ' textstart 210 these bands are 35–100, 100–210 and 210–778.
            RoundEdgePoint1 = New Point(0 + 0.05 * width, 35)
            RoundEdgePoint9 = New Point(width - 0.05 * width, 35)

            RoundEdgePoint2 = New Point(0 + 0.05 * width, textstart - 110)
            RoundEdgePoint10 = New Point(width - 0.05 * width, textstart - 110)


            RoundEdgePoint3 = New Point(0 + 0.05 * width, textstart)
            RoundEdgePoint11 = New Point(width - 0.05 * width, textstart)
            RoundEdgePoint4 = New Point(0 + 0.05 * width, down + 20)
            RoundEdgePoint12 = New Point(width - 0.05 * width, down + 20)
            gfx.SmoothingMode = XSmoothingMode.HighQuality
            xPen = New XPen(Color.Black, 8)
            ' Unicode encoding lets characters outside the single-byte range appear in the header
            ' and the captions.
            options = New XPdfFontOptions(PdfFontEncoding.Unicode, PdfFontEmbedding.Automatic)
            FontCaptionArial = New XFont("Arial", 9, XFontStyle.Regular, options)
            FontCaptionBoldArial = New XFont("Arial", 9, XFontStyle.Bold, options)
            FontArial = New XFont("Arial", 9, XFontStyle.Regular, options)
            FontfooterArial = New XFont("Arial", 7, XFontStyle.Regular, options)
            XSBrush = New XSolidBrush(Color.Black)
            Dim xPen1 As XPen = New XPen(Color.Black, 1)
            ' A hairline pen is used for every frame line.
            XSPen = New XPen(Color.Black, 0.3)

            '******************
            gfx.DrawLine(XSPen, RoundEdgePoint1, RoundEdgePoint9)

            gfx.DrawLine(XSPen, RoundEdgePoint2, RoundEdgePoint10)


            gfx.DrawLine(XSPen, RoundEdgePoint3, RoundEdgePoint11)


            gfx.DrawLine(XSPen, RoundEdgePoint4, RoundEdgePoint12)


            ' The two vertical sides close the frame from the top rule down to the bottom rule.
            gfx.DrawLine(XSPen, RoundEdgePoint1, RoundEdgePoint4)

            gfx.DrawLine(XSPen, RoundEdgePoint9, RoundEdgePoint12)


            Dim Bild As XImage
            ' A missing or unreadable logo is logged and left out; the rest of the page is still
            ' drawn.
            Try
                Bild = XImage.FromFile(logo)
                Dim o As Double = 45
                Dim x As Double = 45
                imgWidth = Bild.PixelWidth ' orginal width'
                imgHeight = Bild.PixelHeight
                ' Height over width, used to scale the logo to a fixed 40-point height.
                ratio = CType(imgHeight, Double) / CType(imgWidth, Double)

                ' The logo is drawn at (45,45), 40 high and 40/ratio wide, so its aspect is kept.
                ' For example, a 200×100 pixel logo gives a ratio of 0.5 and is drawn 80 wide.
                gfx.DrawImage(Bild, o, x, 40 / ratio, 40)  'Drawing img as rectangle'
                Bild.Dispose()
            Catch ex As Exception
                log.WriteToErrorLog(ex.Message, log.WhoCalledMe(), "Error Information.")
            End Try

            ' Rows of the header table are 15 apart at textstart-95, -80 and -65, and the rows at
            ' -50 and -35 depend on the standard. An exception here is discarded: rows already
            ' drawn stay, and the rest of this block is skipped.
            Try
                gfx.DrawString(Section, FontCaptionBoldArial, XSBrush, captionstart, textstart - 95)
                gfx.DrawString(SectionText, FontArial, XSBrush, tablestart, textstart - 95)
                ' Street and City are joined with no separator, in both the caption and the value.
                gfx.DrawString(Street & City, FontCaptionBoldArial, XSBrush, captionstart, textstart - 80)
                gfx.DrawString(StreetText & CityText, FontArial, XSBrush, tablestart, textstart - 80)
                gfx.DrawString(InspDate, FontCaptionBoldArial, XSBrush, captionstart, textstart - 65)
                gfx.DrawString(InspDateText, FontArial, XSBrush, tablestart, textstart - 65)

                '************************
                gfx.DrawString(InspectionDir, FontCaptionBoldArial, XSBrush, tablestart2, textstart - 95)
                gfx.DrawString(InspectionDirText & InspLength, FontArial, XSBrush, tablestart3, textstart - 95)
                gfx.DrawString(Profil, FontCaptionBoldArial, XSBrush, tablestart2, textstart - 80)
                gfx.DrawString(ProfilText, FontArial, XSBrush, tablestart3, textstart - 80)
                gfx.DrawString(Material, FontCaptionBoldArial, XSBrush, tablestart2, textstart - 65)
                gfx.DrawString(MaterialText, FontArial, XSBrush, tablestart3, textstart - 65)
                ' FIN puts pipe type in the right column and section type in the left, the reverse
                ' of the default layout below. It also uses the right cell of row -35 for Operat.
                If Form1.Standard = "FIN" Then
                    gfx.DrawString(Operat, FontCaptionBoldArial, XSBrush, tablestart2, textstart - 35)
                    gfx.DrawString(OperatText, FontArial, XSBrush, tablestart3, textstart - 35)
                    gfx.DrawString(PipeType, FontCaptionBoldArial, XSBrush, tablestart2, textstart - 50)
                    gfx.DrawString(PipeTypeText, FontArial, XSBrush, tablestart3, textstart - 50)
                    gfx.DrawString(SecType, FontCaptionBoldArial, XSBrush, captionstart, textstart - 50)
                    gfx.DrawString(SecTypeText, FontArial, XSBrush, tablestart, textstart - 50)
                End If
                ' This is the default layout for every standard not in this list. Listed standards
                ' other than FIN and Dandas draw nothing in row -50.
                If Not (Form1.Standard = "EN13508_Spain" Or Form1.Standard = "PES" Or Form1.Standard = "TV3" Or Form1.Standard = "Dandas" Or Form1.Standard = "FIN" Or Form1.Standard = "SERB" Or Form1.Standard = "RUSSIA") Then
                    gfx.DrawString(PipeType, FontCaptionBoldArial, XSBrush, captionstart, textstart - 50)
                    gfx.DrawString(PipeTypeText, FontArial, XSBrush, tablestart, textstart - 50)
                    gfx.DrawString(SecType, FontCaptionBoldArial, XSBrush, tablestart2, textstart - 50)
                    gfx.DrawString(SecTypeText, FontArial, XSBrush, tablestart3, textstart - 50)
                End If
                ' Dandas fills row -50 with pipe type and media, and puts the report number in the
                ' right cell of row -35.
                If Form1.Standard = "Dandas" Then

                    gfx.DrawString(PipeType, FontCaptionBoldArial, XSBrush, captionstart, textstart - 50)
                    gfx.DrawString(PipeTypeText, FontArial, XSBrush, tablestart, textstart - 50)
                    gfx.DrawString(Media, FontCaptionBoldArial, XSBrush, tablestart2, textstart - 50)
                    gfx.DrawString(MediaText, FontArial, XSBrush, tablestart3, textstart - 50)
                    gfx.DrawString(RapportNr, FontCaptionBoldArial, XSBrush, tablestart2, textstart - 35)
                    gfx.DrawString(RapportNrString, FontArial, XSBrush, tablestart3, textstart - 35)


                End If
            Catch ex As Exception
            End Try

            Try
                Dim info1() As String
                ' This reads Me.lineb, the class member, not the local lineb, which is still
                ' unassigned at this point. RemarkText is split with a limit of 90. At most three
                ' resulting lines are drawn, 15 apart, with the last at textstart-5, just above
                ' the band's bottom rule.
                info1 = Me.lineb.SplitStringToLines(RemarkText, 90, True)
                If info1.Length = 1 Then
                    gfx.DrawString(Remark, FontCaptionBoldArial, XSBrush, captionstart, textstart - 35)
                    gfx.DrawString(info1(0), FontArial, XSBrush, tablestart, textstart - 35)
                ElseIf info1.Length = 2 Then
                    gfx.DrawString(Remark, FontCaptionBoldArial, XSBrush, captionstart, textstart - 35)
                    gfx.DrawString(info1(0), FontArial, XSBrush, tablestart, textstart - 35)
                    gfx.DrawString(info1(1), FontArial, XSBrush, tablestart, textstart - 20)
                Else
                    gfx.DrawString(Remark, FontCaptionBoldArial, XSBrush, captionstart, textstart - 35)
                    gfx.DrawString(info1(0), FontArial, XSBrush, tablestart, textstart - 35)
                    gfx.DrawString(info1(1), FontArial, XSBrush, tablestart, textstart - 20)
                    gfx.DrawString(info1(2), FontArial, XSBrush, tablestart, textstart - 5)
                End If
            Catch ex As Exception
            End Try

            ' The local splitter is used only for the photo captions below.
            lineb = New clsDE

            Dim currentlenght As Integer
            Dim info0() As String
            Dim DrawPoint6 As Point
            Dim DrawPoint7 As Point
            Dim DrawPoint8 As Point
            Dim DrawPoint9 As Point
            Dim DrawPoint10 As Point
            ' The left x of both photos, in points.
            currentlenght = 70
            Dim lines As String

            Try
                ' The first photo (row counter*2) is drawn at 300×215 from (70, textstart+20).
                ' With textstart 210 it spans y 230–445, its caption lines fall at 460 and 475,
                ' and its file name lines start at y 245, x 410.
                Bild = XImage.FromFile(currentprojectfotos + "\" + name(counter * 2, 0))
                DrawPoint6 = New Point(currentlenght, textstart + 20)
                Dim size As New Size(300, 215)
                Dim rectangle As New Rectangle(DrawPoint6, size)
                gfx.DrawImage(Bild, rectangle)
                Bild.Dispose()
                DrawPoint7 = New Point(currentlenght, textstart + size.Height + 35)
                DrawPoint8 = New Point(currentlenght, textstart + size.Height + 50)
                DrawPoint9 = New Point(410, textstart + 35)
                DrawPoint10 = New Point(410, textstart + 50)
                Dim DrawPoint11 As New Point(410, textstart + 65)
                lines = name(counter * 2, 1)



                info0 = lineb.SplitStringToLines(lines, 90, True)
                Try
                    ' A distance shorter than three characters gets the current culture's decimal
                    ' separator and 00. For example, "5" becomes "5.00" or "5,00" and "12" becomes
                    ' "12.00", while "1.5" is unchanged. The result is written back into name, so
                    ' the caller's array keeps it. A Nothing cell throws here and is left as it
                    ' is.
                    If name(counter * 2, 2).Length < 3 Then
                        name(counter * 2, 2) = name(counter * 2, 2) & System.Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator & "00"
                    End If

                Catch ex As Exception
                End Try
                ' PACP4 labels the distance in feet and every other standard in metres. The first
                ' description line follows on the same caption line.
                If Form1.Standard = "PACP4" Then
                    gfx.DrawString(name(counter * 2, 2) & " feet -- " & info0(0), FontCaptionBoldArial, XSBrush, DrawPoint7)

                Else
                    gfx.DrawString(name(counter * 2, 2) & " m -- " & info0(0), FontCaptionBoldArial, XSBrush, DrawPoint7)
                End If

                ' A second description line is drawn if there is one; any further lines are
                ' dropped.
                If info0.Length > 1 Then
                    gfx.DrawString(info0(1), FontCaptionBoldArial, XSBrush, DrawPoint8)
                End If
                Dim info2() As String
                ' The file name is split with a limit of 30, and up to three lines are printed at
                ' x 410, right of the photo.
                info2 = lineb.SplitStringToLines(name(counter * 2, 0), 30, True)
                gfx.DrawString(info2(0), FontCaptionBoldArial, XSBrush, DrawPoint9)
                If info2.Length > 1 Then
                    gfx.DrawString(info2(1), FontCaptionBoldArial, XSBrush, DrawPoint10)
                End If
                If info2.Length > 2 Then
                    gfx.DrawString(info2(2), FontCaptionBoldArial, XSBrush, DrawPoint11)
                End If
                ' The second photo is drawn only when row counter*2+1 exists. With 5 rows, counter
                ' 1 draws rows 2 and 3, while counter 2 gives 6 <= 5, which is false, so only row
                ' 4 is drawn.
                If (counter + 1) * 2 <= name.GetLength(0) Then
                    Bild = XImage.FromFile(currentprojectfotos + "\" + name(counter * 2 + 1, 0))
                    ' The second photo starts 75 below the first photo's bottom edge. With
                    ' textstart 210 it spans y 500–715, with its caption lines at 730 and 745,
                    ' still above the frame bottom at 778.
                    DrawPoint6 = New Point(currentlenght, textstart + size.Height + 75)
                    Dim size1 As New Size(300, 215)
                    Dim rectangle1 As New Rectangle(DrawPoint6, size1)
                    gfx.DrawImage(Bild, rectangle1)
                    Bild.Dispose()
                    DrawPoint7 = New Point(currentlenght, textstart + size.Height + size1.Height + 90)
                    DrawPoint8 = New Point(currentlenght, textstart + size.Height + size1.Height + 105)
                    DrawPoint9 = New Point(410, textstart + size.Height + 90)
                    DrawPoint10 = New Point(410, textstart + size.Height + 105)
                    DrawPoint11 = New Point(410, textstart + size.Height + 120)
                    lines = name(counter * 2 + 1, 1)
                    info0 = lineb.SplitStringToLines(lines, 90, True)
                    Try
                        If name(counter * 2 + 1, 2).Length < 3 Then
                            name(counter * 2 + 1, 2) = name(counter * 2 + 1, 2) & System.Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator & "00"
                        End If

                    Catch ex As Exception
                    End Try
                    If Form1.Standard = "PACP4" Then
                        gfx.DrawString(name(counter * 2 + 1, 2) & " feet -- " & info0(0), FontCaptionBoldArial, XSBrush, DrawPoint7)
                    Else
                        gfx.DrawString(name(counter * 2 + 1, 2) & " m -- " & info0(0), FontCaptionBoldArial, XSBrush, DrawPoint7)
                    End If

                    If info0.Length > 1 Then
                        gfx.DrawString(info0(1), FontCaptionBoldArial, XSBrush, DrawPoint8)
                    End If
                    Dim info3() As String
                    info3 = lineb.SplitStringToLines(name(counter * 2 + 1, 0), 30, True)
                    gfx.DrawString(info3(0), FontCaptionBoldArial, XSBrush, DrawPoint9)
                    If info3.Length > 1 Then
                        gfx.DrawString(info3(1), FontCaptionBoldArial, XSBrush, DrawPoint10)
                    End If
                    If info3.Length > 2 Then
                        gfx.DrawString(info3(2), FontCaptionBoldArial, XSBrush, DrawPoint11)
                    End If
                End If

                ' The page number starts at mid-width, 30 below the bottom rule. It sits inside
                ' this Try, so a failure on either photo also leaves it out.
                Dim pagenumberposition As New Point(width / 2, down + 50)
                gfx.DrawString(pagenumber, FontCaptionBoldArial, XSBrush, pagenumberposition)

            Catch ex As Exception
                ' Photo failures are logged. The frame, logo and header already drawn stay on the
                ' page.
                log.WriteToErrorLog(ex.Message, log.WhoCalledMe(), "Error Information.")
            End Try

            Dim concatrycode As String
            ' Postal code and city share one address line.
            concatrycode = ContractorPC & " " & ContractorCity

            'contractor address drawing'
            If ContractorName.Length > 26 Then

                ' A name longer than 26 characters moves the whole address block from 78% to 69%
                ' of the width, which leaves more room before the right rule. The six 7-point
                ' lines are 10 apart, from textstart-165 to textstart-115, which is y 45 to 95
                ' inside the top band when textstart is 210.
                gfx.DrawString(ContractorName, FontfooterArial, XSBrush, width - width * 0.31, textstart - 165)
                gfx.DrawString(ContractorStreet, FontfooterArial, XSBrush, width - width * 0.31, textstart - 155)
                gfx.DrawString(concatrycode, FontfooterArial, XSBrush, width - width * 0.31, textstart - 145)
                gfx.DrawString(ContractorTel, FontfooterArial, XSBrush, width - width * 0.31, textstart - 135)
                gfx.DrawString(ContractorMail, FontfooterArial, XSBrush, width - width * 0.31, textstart - 125)
                gfx.DrawString(ContractorURL, FontfooterArial, XSBrush, width - width * 0.31, textstart - 115)
            Else

                gfx.DrawString(ContractorName, FontfooterArial, XSBrush, width - width * 0.22, textstart - 165)
                gfx.DrawString(ContractorStreet, FontfooterArial, XSBrush, width - width * 0.22, textstart - 155)
                gfx.DrawString(concatrycode, FontfooterArial, XSBrush, width - width * 0.22, textstart - 145)
                gfx.DrawString(ContractorTel, FontfooterArial, XSBrush, width - width * 0.22, textstart - 135)
                gfx.DrawString(ContractorMail, FontfooterArial, XSBrush, width - width * 0.22, textstart - 125)
                gfx.DrawString(ContractorURL, FontfooterArial, XSBrush, width - width * 0.22, textstart - 115)
            End If

        Catch ex As Exception
            ' Failures outside the inner blocks, including in fillheader or the address block, are
            ' logged and end drawing for this page.
            log.WriteToErrorLog(ex.Message, log.WhoCalledMe(), "Error Information.")
        Finally
            ' This runs whether drawing succeeded or failed. It releases the page's drawing
            ' context so the page content is completed and the page can be drawn on again.
            gfx.Dispose()
        End Try
    End Function
End Class

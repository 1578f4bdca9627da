' Draws one inspection report page onto a PDF page. The page holds a ruled frame, a contractor
' address block, a logo and a header of section details whose rows vary with Form1.Standard. Below
' that it draws a vertical pipe axis with start and end node circles, a direction arrow, and one
' text row per observation, each joined by a leader line to its measured position on the axis.
' drawDECH calls fillheader first, then reads the class's label and value fields, so those fields
' must hold the header text by that point. Every coordinate is a fraction of the page width or
' height, so the layout scales with page size. Most blocks catch their own errors so one failing
' part does not stop the rest.
Imports PdfSharp
Imports PdfSharp.Pdf
Imports PdfSharp.Drawing
Imports System.Xml.Serialization
Imports System.IO.IsolatedStorage

Imports System.Data.SqlClient

Imports System.Net.Mail
Imports Microsoft.Win32
Imports System.Security.Permissions
Imports System.Windows.Forms
Imports System.Net.NetworkInformation
' PdfSharp here is its core build: these names are its own drawing types.
Imports Color = PdfSharp.Drawing.XColors
Imports Point = PdfSharp.Drawing.XPoint
Imports Size = PdfSharp.Drawing.XSize
Imports SizeF = PdfSharp.Drawing.XSize
Imports Rectangle = PdfSharp.Drawing.XRect

Partial Public Class clsDraw

#Region "DRAW DECH REPORTS"
    ''' <summary>
    ''' Draw DECH reports
    ''' </summary>
    ''' <param name="ObservationData"></param>
    ''' <param name="sectiondata"></param>
    ''' <param name="page"></param>
    ''' <param name="pagenumber"></param>
    ''' <param name="status"></param>
    ''' <param name="logo"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function drawDECH(ByVal ObservationData() As DataRow, _
                                    ByVal sectiondata() As DataRow, _
                                    ByRef page As PdfPage, _
                                    ByVal pagenumber As Integer, _
                                    ByVal status As status, _
                                    ByVal logo As String)

        ' The caller's page is drawn on directly. The header label and value fields used further
        ' down are not set in this method, so fillheader must run before any of them is read.
        Dim gfxPage2 As XGraphics = XGraphics.FromPdfPage(page)
        fillheader(ObservationData, sectiondata, status, 0)

        Try
            ' lenght is the usable axis height in points and istep is the even vertical spacing
            ' between observation text rows.
            Dim istep, lenght As Integer
            Dim nodeOffset As Integer
            Dim startx As Integer = 0


            ' set section text
            Dim s_start, s_end As String
            ' For these three standards, S_SectionFlow other than "1" only sets startx, which
            ' selects the up arrow; the node names keep their stored order.
            If Form1.Standard = "NEN" Or Form1.Standard = "FIN" Or Form1.Standard = "SERB" Then
                If sectiondata(0)("S_SectionFlow").ToString() = "1" Then
                    s_start = sectiondata(0)("S_StartNode")
                    s_end = sectiondata(0)("S_EndNode")

                Else
                    startx = 1
                    s_start = sectiondata(0)("S_StartNode")
                    s_end = sectiondata(0)("S_EndNode")

                End If
            Else

                ' For every other standard, an inspection direction other than "D" both selects
                ' the up arrow and swaps the node names, so s_start is always the node drawn at
                ' the top of the axis.
                If sectiondata(0)("SI_InspectionDir").ToString() = "D" Then
                    s_start = sectiondata(0)("S_StartNode")
                    s_end = sectiondata(0)("S_EndNode")

                Else
                    startx = 1
                    s_start = sectiondata(0)("S_EndNode")
                    s_end = sectiondata(0)("S_StartNode")

                End If
            End If

            ' For Dandas, the section value shown in the header is replaced by the two node names,
            ' for example "N1 - N2".
            If Form1.Standard = "Dandas" Then
                Dim strsect As String = s_start & " - " & s_end
                SectionText = strsect
            End If


            ' Because countOpe is an Object, the division at the istep line is late-bound and
            ' yields a Double before it is stored as Integer.
            Dim countOpe As Object = ObservationData.Length
            Dim ypage, xpage As Integer
            ypage = page.Height
            xpage = page.Width

            Dim ystart, ysectiondate, yend As Integer

            Dim xstart, xthird, xright, xdate, xprofil, xtype As Integer
            Dim xsectionend As Object
            Dim xsectiontext As Object

            ' Worked values for a page 842 points high: ystart 337, ysectiondate about 210 and
            ' yend 758. The axis therefore spans the lower part of the page, and the header rows
            ' sit above ysectiondate.
            ystart = ypage - ypage * 0.6
            ysectiondate = ypage - ypage * 0.75
            yend = ypage - ypage * 0.1
            nodeOffset = 40

            ' For a page 595 points wide: xstart about 60, xsectionend 47.6, xsectiontext 136.85,
            ' xthird about 298 and xright about 416. The last four give the label and value x
            ' positions of the two header columns.
            xstart = xpage - xpage * 0.9
            xsectionend = xpage - xpage * 0.92
            xsectiontext = xpage - xpage * 0.77
            xthird = xpage - xpage * 0.5
            xright = xpage - xpage * 0.3

            'table text
            xdate = xstart + xpage / 50
            ' On the same page, xdate is about 72, xprofil about 84 and xtype about 90. These are
            ' the bend points of each leader line, and xtype is where the observation text starts.
            xprofil = xstart + xpage / 25
            xtype = xstart + xpage / 20


            ' Worked example: 758 - 40 - 337 = 381 points. The bottom node circle takes the last
            ' 40 points.
            lenght = yend - nodeOffset - ystart
            Dim pstart = New Point(xstart, ystart)
            Dim pend = New Point(xstart, yend - 40)
            ' With 10 observations, 381 / 10 = 38.1, which is stored as 38. With no observations
            ' the result is infinite, the Integer conversion throws, and the outer Catch logs it
            ' before anything is drawn.
            istep = lenght / countOpe

            '*******************************************
            ' draw table page 1 
            '*******************************************

            Dim ptr2 = New Point(0 + 0.05 * xpage, 35)
            ' ptr2 to ptr9 are the frame corners at 5% and 95% of the width. Horizontal rules sit
            ' at y 35, ysectiondate - 110, ysectiondate + 70 and yend + 20, and these rules split
            ' the page into the address box, the header box and the observation area.
            Dim ptr3 = New Point(xpage - 0.05 * xpage, 35)
            Dim ptr4 = New Point(0 + 0.05 * xpage, ysectiondate - 110)
            Dim ptr5 = New Point(xpage - 0.05 * xpage, ysectiondate - 110)
            Dim ptr6 = New Point(0 + 0.05 * xpage, ysectiondate + 70)
            Dim ptr7 = New Point(xpage - 0.05 * xpage, ysectiondate + 70)
            Dim ptr8 = New Point(0 + 0.05 * xpage, yend + 20)
            Dim ptr9 = New Point(xpage - 0.05 * xpage, yend + 20)

            gfxPage2.SmoothingMode = XSmoothingMode.HighQuality
            'X-line mainborder
            'Y-top
            Dim LinesPen = New XPen(Color.Black, 8)


            Dim options As XPdfFontOptions = New XPdfFontOptions( _
                PdfFontEncoding.Unicode, PdfFontEmbedding.Default)
            Dim fontTitle As XFont = New XFont("Arial", 9, XFontStyle.Regular, options)
            Dim fontheader As XFont = New XFont("Arial", 9, XFontStyle.Bold, options)
            Dim fontObsType As XFont = New XFont("Arial", 9, XFontStyle.Regular, options)
            Dim fontText As XFont = New XFont("Arial", 7, XFontStyle.Regular, options)

            Dim buttonBrushheader As XSolidBrush = New XSolidBrush(Color.Black)
            Dim buttonBrushObs As XSolidBrush = New XSolidBrush(Color.Red)
            Dim buttonBrushRem As XSolidBrush = New XSolidBrush(Color.Orange)

            ' lineborder
            Dim LinesPenHeader = New XPen(Color.Black, 1)
            Dim pen As XPen = New XPen(Color.Black, 0.3)

            ' The four horizontal rules are drawn first, then the two side rules from the top rule
            ' at y 35 down to the bottom rule.
            gfxPage2.DrawLine(pen, ptr2, ptr3)
            gfxPage2.DrawLine(pen, ptr4, ptr5)
            gfxPage2.DrawLine(pen, ptr6, ptr7)
            gfxPage2.DrawLine(pen, ptr8, ptr9)
            gfxPage2.DrawLine(pen, ptr2, ptr8)
            gfxPage2.DrawLine(pen, ptr3, ptr9)

            'main block
            gfxPage2.DrawLine(New XPen(Color.DarkGray, 8), pstart, pend)
            'inspectionblock
            gfxPage2.DrawLine(New XPen(Color.Black, 1), pstart, pend)
            'scalarblock
            gfxPage2.DrawLine(New XPen(Color.Black, 1), pstart, pend)

            'draw direction image
            Try
                ' These are the x and y of the logo's top-left corner in points.
                Dim Up As Double = 45
                Dim Right As Double = 45
                Dim imag As XImage
                ' A logo that fails to load is logged and skipped, and the direction arrow is
                ' still drawn.
                Try
                    imag = XImage.FromFile(logo)
                    ' The names are swapped, so ratio is pixel height over pixel width. The drawn
                    ' width 40 / ratio then keeps the image's proportions at a fixed height of 40.
                    ' For example, a 200×100 pixel logo gives ratio 0.5 and is drawn 80 wide.
                    Dim height As Integer = imag.PixelWidth
                    Dim width As Integer = imag.PixelHeight
                    Dim ratio As Double = width / height
                    gfxPage2.DrawImage(imag, Up, Right, 40 / ratio, 40)
                Catch ex As Exception
                    log.WriteToErrorLog(ex.Message, log.WhoCalledMe(), "Error Information.")
                End Try

                ' startx is 0 when the section runs in the stored direction and 1 when it is
                ' reversed. If the arrow image cannot be produced, the enclosing Catch silently
                ' skips the arrow.
                If startx = 0 Then
                    imag = ToXImage(Form1.ImageList1.Images("Blue Arrow Down.png"))

                Else
                    imag = ToXImage(Form1.ImageList1.Images("Blue Arrow Up.png"))

                End If

                ' The arrow sits left of the axis at 7% of the page width, centred vertically on
                ' the axis.
                Dim point3 As New Point(0 + 0.07 * xpage, (pstart.Y + pend.Y) / 2 - 10)
                gfxPage2.DrawImage(imag, point3)

            Catch ex As Exception

            End Try

            'circle


            gfxPage2.DrawEllipse(XBrushes.DarkGray, xstart - 20, ystart - 40, 40, 40)
            ' Each circle is 40 wide and centred on the axis x. The top circle ends at ystart,
            ' where the axis begins. The bottom one starts at yend - 40, where the axis ends.
            gfxPage2.DrawEllipse(XBrushes.DarkGray, xstart - 20, yend - nodeOffset, 40, 40)
            gfxPage2.DrawEllipse(New XPen(Color.Black, 1), xstart - 20, ystart - 40, 40, 40)
            gfxPage2.DrawEllipse(New XPen(Color.Black, 1), xstart - 20, yend - nodeOffset, 40, 40)

            'Text 
            'add section start/end text
            Try
                ' The header is a grid of rows 15 points apart, from ysectiondate - 95 downwards.
                ' Bold labels go at xsectionend or xthird, and regular values go at xsectiontext
                ' or xright. A failure anywhere here silently drops the remaining header rows.
                gfxPage2.DrawString(s_start, fontheader, buttonBrushheader, xtype, ystart - 20)
                gfxPage2.DrawString(s_end, fontheader, buttonBrushheader, xtype, yend - 20)
                gfxPage2.DrawString(Section, fontheader, buttonBrushheader, xsectionend, ysectiondate - 95)
                gfxPage2.DrawString(SectionText, fontObsType, buttonBrushheader, xsectiontext, ysectiondate - 95)
                gfxPage2.DrawString(Street & City, fontheader, buttonBrushheader, xsectionend, ysectiondate - 80)
                gfxPage2.DrawString(StreetText & CityText, fontObsType, buttonBrushheader, xsectiontext, ysectiondate - 80)
                gfxPage2.DrawString(InspDate, fontheader, buttonBrushheader, xsectionend, ysectiondate - 65)
                gfxPage2.DrawString(InspDateText, fontObsType, buttonBrushheader, xsectiontext, ysectiondate - 65)

                gfxPage2.DrawString(InspectionDir, fontheader, buttonBrushheader, xthird, ysectiondate - 95)
                gfxPage2.DrawString(InspectionDirText & InspLength, fontObsType, buttonBrushheader, xright, ysectiondate - 95)
                gfxPage2.DrawString(Profil, fontheader, buttonBrushheader, xthird, ysectiondate - 80)
                gfxPage2.DrawString(ProfilText, fontObsType, buttonBrushheader, xright, ysectiondate - 80)
                gfxPage2.DrawString(Material, fontheader, buttonBrushheader, xthird, ysectiondate - 65)
                gfxPage2.DrawString(MaterialText, fontObsType, buttonBrushheader, xright, ysectiondate - 65)

                ' FIN places pipe type in the right column and section type in the left, the
                ' reverse of the general layout below. It also adds an operator row at - 35.
                If Form1.Standard = "FIN" Then
                    gfxPage2.DrawString(Operat, fontheader, buttonBrushheader, xthird, ysectiondate - 35)
                    gfxPage2.DrawString(OperatText, fontObsType, buttonBrushheader, xright, ysectiondate - 35)
                    gfxPage2.DrawString(PipeType, fontheader, buttonBrushheader, xthird, ysectiondate - 50)
                    gfxPage2.DrawString(PipeTypeText, fontObsType, buttonBrushheader, xright, ysectiondate - 50)

                    gfxPage2.DrawString(SecType, fontheader, buttonBrushheader, xsectionend, ysectiondate - 50)
                    gfxPage2.DrawString(SecTypeText, fontObsType, buttonBrushheader, xsectiontext, ysectiondate - 50)
                End If

                ' Standards not listed here get pipe type on the left and section type on the
                ' right of the - 50 row. The AZL, WSA2008 and DECH blocks below then draw over
                ' that same row.
                If Not (Form1.Standard = "EN13508_Spain" Or Form1.Standard = "PES" Or Form1.Standard = "TV3" Or Form1.Standard = "Dandas" Or Form1.Standard = "FIN" Or Form1.Standard = "SERB") Then
                    gfxPage2.DrawString(PipeType, fontheader, buttonBrushheader, xsectionend, ysectiondate - 50)
                    gfxPage2.DrawString(PipeTypeText, fontObsType, buttonBrushheader, xsectiontext, ysectiondate - 50)

                    gfxPage2.DrawString(SecType, fontheader, buttonBrushheader, xthird, ysectiondate - 50)
                    gfxPage2.DrawString(SecTypeText, fontObsType, buttonBrushheader, xright, ysectiondate - 50)
                End If
                ' Dandas fills the - 50 row with pipe type and media, and adds a report number row
                ' at - 35.
                If Form1.Standard = "Dandas" Then
                    gfxPage2.DrawString(PipeType, fontheader, buttonBrushheader, xsectionend, ysectiondate - 50)
                    gfxPage2.DrawString(PipeTypeText, fontObsType, buttonBrushheader, xsectiontext, ysectiondate - 50)

                    gfxPage2.DrawString(Media, fontheader, buttonBrushheader, xthird, ysectiondate - 50)
                    gfxPage2.DrawString(MediaText, fontObsType, buttonBrushheader, xright, ysectiondate - 50)
                    gfxPage2.DrawString(RapportNr, fontheader, buttonBrushheader, xthird, ysectiondate - 35)
                    gfxPage2.DrawString(RapportNrString, fontObsType, buttonBrushheader, xright, ysectiondate - 35)
                End If
                If Form1.Standard = "AZL" Then
                    gfxPage2.DrawString(PipeType, fontheader, buttonBrushheader, xsectionend, ysectiondate - 50)
                    gfxPage2.DrawString(PipeTypeText, fontObsType, buttonBrushheader, xsectiontext, ysectiondate - 50)
                End If

                If Form1.Standard = "WSA2008" Then
                    gfxPage2.DrawString(PipeType, fontheader, buttonBrushheader, xsectionend, ysectiondate - 50)
                    gfxPage2.DrawString(PipeTypeText, fontObsType, buttonBrushheader, xsectiontext, ysectiondate - 50)

                    gfxPage2.DrawString(SecType, fontheader, buttonBrushheader, xthird, ysectiondate - 50)
                    gfxPage2.DrawString(SecTypeText, fontObsType, buttonBrushheader, xright, ysectiondate - 50)
                End If

                ' DECH adds five more rows from - 35 down to + 10, reaching just above the remark
                ' at + 25.
                If Form1.Standard = "DECH" Then
                    gfxPage2.DrawString(Operateur, fontheader, buttonBrushheader, xsectionend, ysectiondate - 35)
                    gfxPage2.DrawString(OperatorString, fontObsType, buttonBrushheader, xsectiontext, ysectiondate - 35)

                    gfxPage2.DrawString(Wetter, fontheader, buttonBrushheader, xthird, ysectiondate - 35)
                    gfxPage2.DrawString(WetterString, fontObsType, buttonBrushheader, xright, ysectiondate - 35)

                    gfxPage2.DrawString(Auskleidung, fontheader, buttonBrushheader, xsectionend, ysectiondate - 20)
                    gfxPage2.DrawString(AuskleidungString, fontObsType, buttonBrushheader, xsectiontext, ysectiondate - 20)

                    gfxPage2.DrawString(Inspektionsart, fontheader, buttonBrushheader, xthird, ysectiondate - 20)
                    gfxPage2.DrawString(InspektionsartText, fontObsType, buttonBrushheader, xright, ysectiondate - 20)

                    gfxPage2.DrawString(Inspektionszweck, fontheader, buttonBrushheader, xsectionend, ysectiondate - 5)
                    gfxPage2.DrawString(InspektionszweckString, fontObsType, buttonBrushheader, xsectiontext, ysectiondate - 5)


                    gfxPage2.DrawString(Wasserhaltung, fontheader, buttonBrushheader, xthird, ysectiondate - 5)
                    gfxPage2.DrawString(WasserhaltungString, fontObsType, buttonBrushheader, xright, ysectiondate - 5)

                    gfxPage2.DrawString(Gereinigt, fontheader, buttonBrushheader, xsectionend, ysectiondate + 10)
                    gfxPage2.DrawString(GereinigtString, fontObsType, buttonBrushheader, xsectiontext, ysectiondate + 10)


                    gfxPage2.DrawString(Fahrzeug, fontheader, buttonBrushheader, xthird, ysectiondate + 10)
                    gfxPage2.DrawString(FahrzeugString, fontObsType, buttonBrushheader, xright, ysectiondate + 10)

                End If
            Catch ex As Exception

            End Try

            ' output free remark
            Try
                Dim Arrays() As String
                ' Only the first three pieces are drawn, on rows + 25, + 40 and + 55, which keeps
                ' them above the header box's bottom rule at ysectiondate + 70. Any further pieces
                ' are not shown.
                Arrays = lineb.SplitStringToLines(RemarkText, 90, True) 'divide string into 2 lines 
                ' A result with no pieces falls to the Else branch, where indexing fails and the
                ' silent Catch skips the remark.
                If Arrays.Length = 1 Then
                    gfxPage2.DrawString(Remark, fontheader, buttonBrushheader, xsectionend, ysectiondate + 25)
                    gfxPage2.DrawString(Arrays(0), fontObsType, buttonBrushheader, xsectiontext, ysectiondate + 25)
                ElseIf Arrays.Length = 2 Then
                    gfxPage2.DrawString(Remark, fontheader, buttonBrushheader, xsectionend, ysectiondate + 25)
                    gfxPage2.DrawString(Arrays(0), fontObsType, buttonBrushheader, xsectiontext, ysectiondate + 25)
                    gfxPage2.DrawString(Arrays(1), fontObsType, buttonBrushheader, xsectiontext, ysectiondate + 40)
                Else
                    gfxPage2.DrawString(Remark, fontheader, buttonBrushheader, xsectionend, ysectiondate + 25)
                    gfxPage2.DrawString(Arrays(0), fontObsType, buttonBrushheader, xsectiontext, ysectiondate + 25)
                    gfxPage2.DrawString(Arrays(1), fontObsType, buttonBrushheader, xsectiontext, ysectiondate + 40)
                    gfxPage2.DrawString(Arrays(2), fontObsType, buttonBrushheader, xsectiontext, ysectiondate + 55)
                End If
            Catch ex As Exception

            End Try

            ' With meterFeet holding "M", positions are read from SO_Position. SO_PositionFeet is
            ' used only when meterFeet holds any other value.
            Dim meterFeet As String = "M"
            Dim pos As String = "SO_PositionFeet"
            Try
                If meterFeet = "M" Then
                    pos = "SO_Position"
                End If
            Catch ex As Exception

            End Try

            Dim i As Integer = 0
            ' maxLength ends as the largest non-null position, but never less than 0.1. For
            ' example, positions 2.5, null and 14.0 give 14.0.
            Dim maxLength As Decimal = 0.1D

            For Each myrowObs In ObservationData
                ' get maximal length of sections to draw
                If IsDBNull(myrowObs(pos)) OrElse maxLength >= CDec(myrowObs(pos)) Then
                Else
                    maxLength = CDec(myrowObs(pos))
                End If
            Next

            ' Each observation gets its own text row, evenly spaced down the axis, plus a leader
            ' line to its true position. The text rows therefore never overlap, even when
            ' positions cluster.
            For Each myrowObs In ObservationData
                Try
                    ' Row i's text anchor, e.g. row 2 with istep 38 lands at 337 + 76 = 413.
                    Dim point3 = New Point(xtype, ystart + i * istep)
                    Dim distance As Decimal
                    ' A null position is placed and labelled as 0.1.
                    If IsDBNull(myrowObs(pos)) Then
                        distance = 0.1D
                    Else
                        distance = CDec(myrowObs(pos))
                    End If
                    Dim observation As String

                    If Form1.CheckBoxOpCode.Checked Then
                        If Form1.Standard = "PACP4" Then
                            ' "##00.00" gives at least two integer digits and two decimals: 5.5
                            ' becomes "05.50" and 123.456 becomes "123.46". PACP4 labels the unit
                            ' as feet, while every other standard labels it as m.
                            observation = " " & distance.ToString("##00.00") & " feet - " & myrowObs("SO_OpCode").ToString & " - " & myrowObs("SO_Text")
                        Else
                            observation = " " & distance.ToString("##00.00") & " m - " & myrowObs("SO_OpCode").ToString & " - " & myrowObs("SO_Text")
                        End If
                    Else
                        If Form1.Standard = "PACP4" Then
                            observation = " " & distance.ToString("##00.00") & " feet - " & myrowObs("SO_Text")
                        Else
                            observation = " " & distance.ToString("##00.00") & " m - " & myrowObs("SO_Text")
                        End If
                    End If

                    Try
                        ' When SaveRemark is anything but "1", the text built above is replaced.
                        ' The new text always says m, leaves out the op code, and appends
                        ' SO_Remark after a comma.
                        If Form1.SaveRemark = "1" Then

                        Else
                            observation = " " & distance.ToString("##00.00") & " m - " & myrowObs("SO_Text") & ", " & myrowObs("SO_Remark")
                        End If
                    Catch ex As Exception

                    End Try

                    Try
                        ' Only for ISY_XML and DWA149: op codes starting with BA are drawn red,
                        ' those starting with BB orange, and all others black.
                        If (Form1.Standard = "ISY_XML" Or Form1.Standard = "DWA149") And myrowObs("SO_OpCode").ToString.StartsWith("BA") Then
                            buttonBrushheader = buttonBrushObs
                        ElseIf (Form1.Standard = "ISY_XML" Or Form1.Standard = "DWA149") And myrowObs("SO_OpCode").ToString.StartsWith("BB") Then
                            buttonBrushheader = buttonBrushRem
                        ElseIf Form1.Standard = "ISY_XML" Or Form1.Standard = "DWA149" Then
                            buttonBrushheader = New XSolidBrush(Color.Black)
                        End If

                        ' The legend sits below the frame's bottom rule. Because it is inside the
                        ' loop, it is drawn again at the same spot for each observation and does
                        ' not appear when there are none.
                        If Form1.Standard = "ISY_XML" Or Form1.Standard = "DWA149" Then
                            gfxPage2.DrawString("Struktur von Rohrleitungen = Rot", New XFont("Arial", 7), buttonBrushObs, ptr8.X, ptr8.Y + 10)
                            gfxPage2.DrawString("Betrieb von Rohrleitungen = Orange", New XFont("Arial", 7), buttonBrushRem, ptr8.X + 130, ptr8.Y + 10)
                        ElseIf Form1.Standard = "FIN" Then
                            gfxPage2.DrawString("0 = Putki kunnossa; 1 = Vähäinen. Ei vaadi korjauksia; 2 = Vähäinen. Ei vaadi korjauksia. Kunnosapito ehkä tehostettava. 3 = Kohtalainen. Vaatii korjausta, ei kiirellinen. Tehostettu kunnosapito tarpeen.", New XFont("Arial", 6), buttonBrushheader, ptr8.X, ptr8.Y + 10)
                            gfxPage2.DrawString("4 = Vakaava. Viemärin toimintakyky huono, vika korjattava nopeasti. ", New XFont("Arial", 6), buttonBrushheader, ptr8.X, ptr8.Y + 20)
                        End If

                    Catch ex As Exception

                    End Try
                    'margin at the beginning 
                    If CDbl(distance) = 0 Then
                        distance = 0.01D
                    End If

                    Dim currentLength As Decimal
                    Try
                        ' The larger of the section length and maxLength is used, so distance /
                        ' sectionLength never exceeds 1 and no mark falls below the axis end. If
                        ' the field is missing or not numeric, maxLength is used and the error is
                        ' logged.
                        If CDec(myrowObs("S_Sectionlength")) >= maxLength Then
                            currentLength = CDec(myrowObs("S_Sectionlength"))
                        Else
                            currentLength = maxLength
                        End If
                    Catch ex As Exception
                        currentLength = maxLength
                        log.WriteToErrorLog(ex.Message, log.WhoCalledMe(), "Error Information.")
                    End Try

                    Dim cl As New clsDE
                    Dim sectionLength As Decimal = currentLength
                    ' Example: section length 40 and distance 14 give 337 + 0.35 × 381 ≈ 470.
                    Dim y As Integer = ystart + (distance / sectionLength) * lenght
                    ' The leader runs horizontally from the axis at the true position, then
                    ' diagonally to the text row's height, then horizontally to where the text
                    ' begins.
                    gfxPage2.DrawLine(LinesPenHeader, xstart, y, xdate, y)
                    gfxPage2.DrawLine(LinesPenHeader, xdate, y, xprofil, ystart + i * istep)
                    gfxPage2.DrawLine(LinesPenHeader, xprofil, ystart + i * istep, xtype, ystart + i * istep)

                    ' Only the first two pieces of a long observation are drawn, the second 11
                    ' points below the first, so a third piece would not appear.
                    If observation.Length > 100 Then
                        Dim arrays() As String = cl.SplitStringToLines(observation, 100, True) 'divide string into 2 lines 
                        gfxPage2.DrawString(arrays(0), fontTitle, buttonBrushheader, point3)
                        gfxPage2.DrawString(arrays(1), fontTitle, buttonBrushheader, xtype, ystart + i * istep + 11)
                    Else
                        gfxPage2.DrawString(observation, fontTitle, buttonBrushheader, point3)
                    End If
                    ' i advances only when the whole row succeeds. After an exception, the next
                    ' observation reuses the same row slot.
                    i = i + 1

                Catch ex As Exception
                    log.WriteToErrorLog(ex.Message, log.WhoCalledMe(), "Error Information.")
                End Try
                ' The brush is reset after every row, so a red or orange choice carries over
                ' neither to the next row nor to the contractor block drawn below.
                buttonBrushheader = New XSolidBrush(Color.Black)

            Next


            ' output Contractor info at the end of the table
            Dim tmp As String = ContractorPC + " " + ContractorCity
            ' A name longer than 26 characters moves the whole address block left, from 78% to 69%
            ' of the width. With an 842-point page, its six 10-point rows run from y 45 to 95,
            ' inside the top box ending at ysectiondate - 110. A Nothing name makes .Length throw,
            ' and the outer Catch then skips the page number too.
            If ContractorName.Length > 26 Then
                gfxPage2.DrawString(ContractorName, fontText, buttonBrushheader, xpage - xpage * 0.31, ysectiondate - 165)
                gfxPage2.DrawString(ContractorStreet, fontText, buttonBrushheader, xpage - xpage * 0.31, ysectiondate - 155)
                gfxPage2.DrawString(tmp, fontText, buttonBrushheader, xpage - xpage * 0.31, ysectiondate - 145)
                gfxPage2.DrawString(ContractorTel, fontText, buttonBrushheader, xpage - xpage * 0.31, ysectiondate - 135)
                gfxPage2.DrawString(ContractorMail, fontText, buttonBrushheader, xpage - xpage * 0.31, ysectiondate - 125)
                gfxPage2.DrawString(ContractorURL, fontText, buttonBrushheader, xpage - xpage * 0.31, ysectiondate - 115)
            Else
                gfxPage2.DrawString(ContractorName, fontText, buttonBrushheader, xpage - xpage * 0.22, ysectiondate - 165)
                gfxPage2.DrawString(ContractorStreet, fontText, buttonBrushheader, xpage - xpage * 0.22, ysectiondate - 155)
                gfxPage2.DrawString(tmp, fontText, buttonBrushheader, xpage - xpage * 0.22, ysectiondate - 145)
                gfxPage2.DrawString(ContractorTel, fontText, buttonBrushheader, xpage - xpage * 0.22, ysectiondate - 135)
                gfxPage2.DrawString(ContractorMail, fontText, buttonBrushheader, xpage - xpage * 0.22, ysectiondate - 125)
                gfxPage2.DrawString(ContractorURL, fontText, buttonBrushheader, xpage - xpage * 0.22, ysectiondate - 115)
            End If


            ' The page number starts at the horizontal centre, 50 points below yend, which is
            ' below the legend at yend + 30.
            Dim nextpage = New Point(xpage / 2, yend + 50)
            gfxPage2.DrawString(CStr(pagenumber), fontheader, buttonBrushheader, nextpage)

        Catch ex As Exception
            ' An error outside the inner Try blocks ends drawing at that point, and the message is
            ' written to the error log.
            log.WriteToErrorLog(ex.Message, log.WhoCalledMe(), "Error Information.")
        End Try

    End Function
#End Region
End Class

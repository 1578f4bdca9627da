' Draws the pages of a cleaning report onto PdfSharp pages: a framed page with a logo, a header
' block, a contractor address block and a page number. Scheme draws one of three layouts chosen by
' flag, built from Form1 controls. draw lists observations against a vertical scale, and drawFoto
' places up to two photos with captions. draw and drawFoto first call fillheader, which refills
' the class-level header strings from the first section row. The contractor fields are read once,
' when an instance is created, from the Settings section of the INI file named by
' Form1.configfile. Most drawing steps sit in their own Try blocks, so a failing step is dropped
' or logged and the rest of the page is still drawn.
Imports PdfSharp
Imports PdfSharp.Pdf
Imports PdfSharp.Drawing
Imports TORLATIX.Tech.CS
Imports Nini.Config
Imports Infragistics.Win
' PdfSharp here is its core build: these names are its own drawing types.
Imports Color = PdfSharp.Drawing.XColors
Imports Point = PdfSharp.Drawing.XPoint
Imports Size = PdfSharp.Drawing.XSize
Imports SizeF = PdfSharp.Drawing.XSize
Imports Rectangle = PdfSharp.Drawing.XRect

''' <summary>
''' Holds the header and contractor strings that its drawing methods share. Header strings keep the
''' values from the most recent fillheader call until it runs again.
''' </summary>
Public Class clsDrawAC
    ''' <summary>
    ''' Only SplitStringToLines is used from this object, called with 50 or 90 and True. Callers
    ''' index the returned array by position and draw only a fixed number of leading lines.
    ''' </summary>
    Dim lineb As New clsDE
    ''' <summary>
    ''' Every logged error passes the exception message and log.WhoCalledMe to WriteToErrorLog.
    ''' </summary>
    Dim log As New clsLogging
    'Data Inspection
    Dim AnzWohnungen As String
    ''' <summary>
    ''' Each of these is set by fillheader to a caption, a colon, spaces and a column of the first
    ''' section row, or to "-" when building it throws.
    ''' </summary>
    Dim AnzSteigl As String
    Dim AnzStockw As String
    Dim Operateur As String
    Dim Liegenschaft As String
    Dim AnzGerWohn As String
    Dim AnzWohnOhneZug As String
    Dim Material As String
    Dim InspDate As String
    Dim NamenFehlendeWohn As String
    Dim ArtReinigung As String
    Dim MatVerbrauch As String
    Dim Remark As String

    ''' <summary>
    ''' The INI source is opened when the instance is constructed, using whatever path
    ''' Form1.configfile holds at that moment; getcontractordata reads from it.
    ''' </summary>
    Private source As New IniConfigSource(Form1.configfile)
    'global variables contractor
    Dim ContractorName As String = " - "
    ''' <summary>
    ''' These " - " values are the defaults passed to each Get call, so a key missing from Settings
    ''' keeps this text and the address block still has something to draw.
    ''' </summary>
    Dim ContractorStreet As String = " - "
    Dim ContractorPC As String = " - "
    Dim ContractorCity As String = " - "
    Dim ContractorTel As String = " - "
    Dim ContractorMail As String = " - "
    Dim ContractorURL As String = " - "


    ''' <summary>
    ''' Draws the frame, logo, contractor block and page number for every flag, plus one body. Flag
    ''' 0 draws the CheckBox2 heading and an image file; flag 1 draws the lines of two grids; flag 2
    ''' draws a list of entries with fixed page numbers. Any other flag leaves the body empty.
    ''' </summary>
    Function Scheme(ByRef page As PdfPage, ByVal pagenumber As Integer, ByVal status As status, ByVal drawingfile As String, ByVal path As String, ByVal flag As Integer, ByVal logo As String)

        Dim gfx As XGraphics = XGraphics.FromPdfPage(page)

        Dim fent As Integer
        Dim boden As Integer
        Dim oben As Integer
        Dim headerstart As Integer

        ' Integer assignment rounds the page size. On an A4 page of 595 by 842 pt, fent is 842.
        fent = page.Height
        Dim entire As Integer = page.Width

        ' headerstart is a quarter of the page height down from the top (y grows downward). On A4
        ' that is 210.5, stored as 210 because VB rounds halves to even. Header rows sit at fixed
        ' offsets above it and body rows below it.
        headerstart = fent - (fent * 0.75)

        ' boden is 90% of the height (758 on A4). The frame's bottom edge is at boden + 20 and the
        ' page number at boden + 50.
        boden = fent - (fent * 0.1)
        oben = 40

        ' left is 10% of the width (59.5, rounded to 60 on A4), and right is 55% of the width (327
        ' on A4).
        Dim left As Integer = entire - (entire * 0.9)
        Dim right As Integer = entire - (entire * 0.45)


        Dim pen As New XPen(Color.Black, 8)

        Dim fontOption As XPdfFontOptions = New XPdfFontOptions(PdfFontEncoding.Unicode, PdfFontEmbedding.Default)
        Dim font As XFont = New XFont("Arial", 9, XFontStyle.Regular, fontOption)
        Dim fontB As XFont = New XFont("Arial", 9, XFontStyle.Bold, fontOption)
        Dim h1Font As XFont = New XFont("Arial", 20, XFontStyle.Regular, fontOption)
        Dim smallFont As XFont = New XFont("Arial", 7, XFontStyle.Regular, fontOption)
        Dim fontBig As XFont = New XFont("Arial", 13, XFontStyle.Regular, fontOption)
        Dim txtBrush As XSolidBrush = New XSolidBrush(Color.Black)
        Dim pen2 As New XPen(Color.Black, 1)
        Dim penHair As New XPen(Color.Black, 0.3)

        Try
            ' Hairline frame: horizontal rules at y 35, headerstart - 110, headerstart - 50 and
            ' boden + 20, and verticals at 5% and 95% of the width (about 30 and 565 on A4).
            gfx.DrawLine(penHair, New Point(entire * 0.05, 35), New Point(entire - entire * 0.05, 35))
            gfx.DrawLine(penHair, New Point(entire * 0.05, headerstart - 110), New Point(entire - entire * 0.05, headerstart - 110))
            gfx.DrawLine(penHair, New Point(entire * 0.05, headerstart - 50), New Point(entire - entire * 0.05, headerstart - 50))
            gfx.DrawLine(penHair, New Point(entire * 0.05, boden + 20), New Point(entire - entire * 0.05, boden + 20))
            gfx.DrawLine(penHair, New Point(entire * 0.05, 35), New Point(entire * 0.05, boden + 20))
            gfx.DrawLine(penHair, New Point(entire - entire * 0.05, 35), New Point(entire - entire * 0.05, boden + 20))

            Dim logoimage As XImage

            Try
                ' The logo is drawn at (45, 45), 40 pt high, with its width scaled by the pixel
                ' aspect ratio. A 400 by 200 px image gives dRatio 0.5, so it is drawn 80 pt wide.
                ' Any load or draw failure skips the logo silently.
                logoimage = XImage.FromFile(logo)
                Dim xx As Double = 45
                Dim yy As Double = 45
                'to ensure the correct relation
                Dim pw As Integer = logoimage.PixelWidth
                Dim ph As Integer = logoimage.PixelHeight
                Dim dRatio As Double = (CType(ph, Double) / CType(pw, Double))
                gfx.DrawImage(logoimage, xx, yy, 40 / dRatio, 40)
                logoimage.Dispose()
            Catch ex As Exception

            End Try


            If flag = 0 Then
                Try
                    ' The heading is placed at 35% of the width, 75 pt above headerstart (135 on
                    ' A4).
                    gfx.DrawString(Form1.CheckBox2.Text, h1Font, txtBrush, (entire - (entire * 0.65)), CDbl(headerstart - 75))
                    Dim tmppath As String = path

                    Dim co As Double = 100
                    ' The image box starts at x 100 and at 20% of the height (168.4 on A4). It is
                    ' 400 by 600 pt, so the picture is scaled into that box whatever its own size.
                    Dim si As Double = fent - (fent * 0.8)
                    Dim imagePoint As New Point(co, si)
                    Dim width = CDbl(page.Width)
                    Dim heigth = CDbl(page.Height)
                    Dim size_1 As New SizeF(400, 600)
                    Dim xrect As New XRect(imagePoint, size_1)
                    Dim ximage As XImage = XImage.FromFile(tmppath)
                    gfx.DrawImage(ximage, xrect)
                    ximage.Dispose()

                Catch ex As Exception
                    ' Unlike the other flags, a failure here is logged; the frame, contractor
                    ' block and page number are still drawn afterwards.
                    log.WriteToErrorLog(ex.Message, log.WhoCalledMe, "Error Information.")
                End Try

            ElseIf flag = 1 Then
                Try

                    ' Each text line advances yext by one, and rows are spaced 20 pt starting at
                    ' headerstart. Any exception in this branch is swallowed, which stops the rest
                    ' of both lists.
                    gfx.DrawString(Form1.UltraGroupBox3.Text, h1Font, txtBrush, (entire - (entire * 0.65)), CDbl(headerstart - 75))
                    Dim yext As Integer = 0
                    For i = 0 To Form1.UltraGridPS.Rows.Count - 1
                        ' Rows before the last are drawn as "ID : Text" on one line. The last row
                        ' puts its ID on its own line, then wraps its text with width 50. Example:
                        ' with three rows and a last text split into two lines, rows 0 and 1 use
                        ' yext 0 and 1, the ID uses 2 and the text uses 3 and 4, so yext ends at
                        ' 5.
                        If i = Form1.UltraGridPS.Rows.Count - 1 Then
                            gfx.DrawString(Form1.UltraGridPS.Rows(i).Cells("ID").Text & " : ", fontBig, txtBrush, (entire - (entire * 0.8)), CDbl(headerstart + yext * 20))
                            yext += 1
                            Dim lines() As String = lineb.SplitStringToLines(Form1.UltraGridPS.Rows(i).Cells("Text").Text, 50, True)
                            ' At most the first four wrapped lines are drawn; further lines are
                            ' dropped, and an empty result draws no text.
                            Select Case lines.Length
                                Case 1
                                    gfx.DrawString(lines(0), fontBig, txtBrush, (entire - (entire * 0.8)), CDbl(headerstart + yext * 20))
                                    yext += 1
                                Case 2
                                    gfx.DrawString(lines(0), fontBig, txtBrush, (entire - (entire * 0.8)), CDbl(headerstart + yext * 20))
                                    yext += 1
                                    gfx.DrawString(lines(1), fontBig, txtBrush, (entire - (entire * 0.8)), CDbl(headerstart + yext * 20))
                                    yext += 1
                                Case 3
                                    gfx.DrawString(lines(0), fontBig, txtBrush, (entire - (entire * 0.8)), CDbl(headerstart + yext * 20))
                                    yext += 1
                                    gfx.DrawString(lines(1), fontBig, txtBrush, (entire - (entire * 0.8)), CDbl(headerstart + yext * 20))
                                    yext += 1
                                    gfx.DrawString(lines(2), fontBig, txtBrush, (entire - (entire * 0.8)), CDbl(headerstart + yext * 20))
                                    yext += 1
                                Case Is >= 4
                                    gfx.DrawString(lines(0), fontBig, txtBrush, (entire - (entire * 0.8)), CDbl(headerstart + yext * 20))
                                    yext += 1
                                    gfx.DrawString(lines(1), fontBig, txtBrush, (entire - (entire * 0.8)), CDbl(headerstart + yext * 20))
                                    yext += 1
                                    gfx.DrawString(lines(2), fontBig, txtBrush, (entire - (entire * 0.8)), CDbl(headerstart + yext * 20))
                                    yext += 1
                                    gfx.DrawString(lines(3), fontBig, txtBrush, (entire - (entire * 0.8)), CDbl(headerstart + yext * 20))
                                    yext += 1
                            End Select

                        Else
                            gfx.DrawString(Form1.UltraGridPS.Rows(i).Cells("ID").Text & " : " & Form1.UltraGridPS.Rows(i).Cells("Text").Text, fontBig, txtBrush, (entire - (entire * 0.8)), CDbl(headerstart + yext * 20))
                            yext += 1
                        End If
                    Next

                    ' The separator follows the last grid line: with yext 5 it lies at headerstart
                    ' + 120.
                    Dim Pfrom As Point = New Point(0 + entire * 0.05, headerstart + 20 + yext * 20)
                    Dim Pto As Point = New Point(entire - entire * 0.05, headerstart + 20 + yext * 20)
                    gfx.DrawLine(penHair, Pfrom, Pto)
                    ' Skipping two rows leaves a gap before the heading taken from the "CL" tab
                    ' caption; the client rows then continue 20 pt apart below it.
                    yext += 2
                    gfx.DrawString(Form1.UltraTabControl2.Tabs("CL").Text, h1Font, txtBrush, (entire - (entire * 0.59)), CDbl(headerstart + 20 + yext * 20))
                    yext += 2

                    For Each row As UltraWinGrid.UltraGridRow In Form1.UltraGridClient.Rows
                        ' Client rows with empty Text and the row with index 0 are not drawn and
                        ' do not advance yext.
                        If row.Cells("Text").Text = "" Or row.Index = 0 Then
                        Else
                            gfx.DrawString(row.Cells("ID").Text & " : " & row.Cells("Text").Text, fontBig, txtBrush, (entire - (entire * 0.8)), CDbl(headerstart + 20 + yext * 20))
                            yext += 1
                        End If
                    Next
                Catch ex As Exception

                End Try
            ElseIf flag = 2 Then
                Try
                    Dim bodenlänge As Double = page.Height
                    If Form1.Standard = "Norsok" Then
                        ' The heading comes from Form1.status, not from the status argument. When
                        ' Form1.Standard is "Norsok" it starts at 45% of the width instead of 35%.
                        gfx.DrawString(Form1.status.ContentPage, h1Font, txtBrush, (entire - (entire * 0.55)), CDbl(headerstart - 75))
                    Else
                        gfx.DrawString(Form1.status.ContentPage, h1Font, txtBrush, (entire - (entire * 0.65)), CDbl(headerstart - 75))
                    End If
                    ' Entries sit 40 pt apart from headerstart + 200, with their page labels at
                    ' 70% of the width. A checked CheckBox2 inserts its own entry at label 4 and
                    ' moves the expandable group box entry to label 5.
                    gfx.DrawString(Form1.UltraGroupBox3.Text, fontBig, txtBrush, (entire - (entire * 0.8)), CDbl(headerstart + 200))
                    gfx.DrawString(Form1.status.StrPage + "  3", fontBig, txtBrush, (entire - (entire * 0.3)), CDbl(headerstart + 200))
                    If Form1.CheckBox2.Checked Then
                        gfx.DrawString(Form1.CheckBox2.Text, fontBig, txtBrush, (entire - (entire * 0.8)), CDbl(headerstart + 240))
                        gfx.DrawString(Form1.status.StrPage + " 4", fontBig, txtBrush, (entire - (entire * 0.3)), CDbl(headerstart + 240))
                        gfx.DrawString(Form1.UltraExpandableGroupBox1.Text, fontBig, txtBrush, (entire - (entire * 0.8)), CDbl(headerstart + 280))
                        gfx.DrawString(Form1.status.StrPage + " 5", fontBig, txtBrush, (entire - (entire * 0.3)), CDbl(headerstart + 280))
                    Else
                        gfx.DrawString(Form1.UltraExpandableGroupBox1.Text, fontBig, txtBrush, (entire - (entire * 0.8)), CDbl(headerstart + 240))
                        gfx.DrawString(Form1.status.StrPage + "  4", fontBig, txtBrush, (entire - (entire * 0.3)), CDbl(headerstart + 240))
                    End If

                Catch ex As Exception

                End Try

            End If

            Try
                ' The contractor block starts at 75% of the width, in rows 10 pt apart from
                ' headerstart - 165 to - 115 (45 to 95 on A4). The city shares the postal code
                ' row, shifted to 78%.
                gfx.DrawString(ContractorName, smallFont, txtBrush, (entire - (entire * 0.25)), CDbl(headerstart - 165))
                gfx.DrawString(ContractorStreet, smallFont, txtBrush, (entire - (entire * 0.25)), CDbl(headerstart - 155))
                gfx.DrawString(ContractorPC, smallFont, txtBrush, (entire - (entire * 0.25)), CDbl(headerstart - 145))
                gfx.DrawString(ContractorCity, smallFont, txtBrush, (entire - (entire * 0.22)), CDbl(headerstart - 145))
                gfx.DrawString(ContractorTel, smallFont, txtBrush, (entire - (entire * 0.25)), CDbl(headerstart - 135))
                gfx.DrawString(ContractorMail, smallFont, txtBrush, (entire - (entire * 0.25)), CDbl(headerstart - 125))
                gfx.DrawString(ContractorURL, smallFont, txtBrush, (entire - (entire * 0.25)), CDbl(headerstart - 115))

                ' The page number is an Integer passed to DrawString and converted to text; it is
                ' placed at half the width, boden + 50 (808 on A4).
                Dim count As New Point((entire / 2), boden + 50)
                gfx.DrawString(pagenumber, fontB, txtBrush, count)
            Catch ex As Exception

            End Try
        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' Draws an observation page. It fills the header, draws the frame and header text, then three
    ''' wrapped text blocks, then a vertical bar. For each observation a leader line runs from the
    ''' observation's position on the bar to a label row.
    ''' </summary>
    Function draw(ObservationData As DataRow(), sectiondata As DataRow(), ByRef page As PdfPage, ByVal pagenumber As Integer, ByVal status As status, ByVal logo As String)

        Dim gfx As XGraphics = XGraphics.FromPdfPage(page)

        'Fill Header

        fillheader(ObservationData, sectiondata, status)

        Try
            'CN DRAW
            Dim Einheit As Int32
            Dim fent As Integer
            Dim boden As Integer
            Dim oben As Integer
            Dim headerstart As Integer
            Dim langabstand As Integer
            Dim count As Integer
            Dim expand As Integer

            'Sections Name
            Dim USMH As String
            Dim StrTitle As String
            Dim DSMH As String
            Dim temp As String


            ' sectiondata must hold at least one row; otherwise this access throws, the outer
            ' Catch logs it, and nothing is drawn on the page.
            If sectiondata(0)("SI_InspectionDir").ToString = "D" Then
                temp = "USMH: " & sectiondata(0)("S_StartNode")
                USMH = "DSMH: " & sectiondata(0)("S_EndNode")
            Else
                temp = "DSMH: " & sectiondata(0)("S_EndNode")
                USMH = "USMH: " & sectiondata(0)("S_StartNode")
            End If

            ' length holds the row count as Object, so the comparison and division below are
            ' late-bound.
            Dim length As Object = ObservationData.Length

            fent = page.Height
            Dim entire As Integer = page.Width
            ' graphstart is 30% of the height (253 on A4). The bar runs from graphstart + Einheit
            ' to boden - 40, which is 383 to 718 on A4, so count equals its length.
            Dim graphstart As Integer = fent - (fent * 0.7)
            headerstart = fent - (fent * 0.75)

            boden = fent - (fent * 0.1)
            oben = 40

            Dim left As Integer = entire - (entire * 0.9)
            Dim right As Integer = entire - (entire * 0.45)


            ' These are the x steps of each leader line. On A4 they are 72, 84 and 90, and labels
            ' start at c.
            Dim a As Integer = left + (entire / 50)
            Dim b As Integer = left + (entire / 25)
            Dim c As Integer = left + (entire / 20)

            Einheit = 130
            count = boden - oben - graphstart - Einheit

            Dim start1 As New Point(left, graphstart + Einheit)
            Dim ende1 As New Point(left, boden - 40)

            ' On an A4 page, count is 758 - 40 - 253 - 130 = 335 pt. With 10 observations each
            ' label row gets 34 pt. An empty ObservationData leaves Langabstand at 0.
            If length > 0 Then Langabstand = count / length

            ' The frame uses rules at y 35, headerstart - 110, headerstart - 90 (under the
            ' heading), headerstart + 115 (under the text blocks) and boden + 20. On A4 these are
            ' 35, 100, 120, 325 and 778. Pto3 and Pto42 lie at the same height, as do Pto32 and
            ' Pto4, so each pair gives a horizontal rule.
            Dim PFrom As New Point(entire * 0.05, 35)

            Dim Pto As New Point(entire * 0.05, headerstart - 110)

            Dim Pto2 As New Point(entire - entire * 0.05, 35)

            Dim Pto22 As New Point(entire - entire * 0.05, headerstart - 110)

            Dim Pto3 As New Point(entire * 0.05, headerstart + 115)

            Dim Pto32 As New Point(entire - entire * 0.05, headerstart - 90)

            Dim Pto4 As New Point(entire * 0.05, headerstart - 90)

            Dim Pto42 As New Point(entire - entire * 0.05, headerstart + 115)

            Dim Pto5 As New Point(entire * 0.05, boden + 20)

            Dim Pto52 As New Point(entire - entire * 0.05, boden + 20)

            gfx.SmoothingMode = XSmoothingMode.HighQuality
            Dim pen As New XPen(Color.Black, 8)

            Dim fontOption As XPdfFontOptions = New XPdfFontOptions(PdfFontEncoding.Unicode, PdfFontEmbedding.Default)
            Dim font As XFont = New XFont("Arial", 9, XFontStyle.Regular, fontOption)
            Dim fontB As XFont = New XFont("Arial", 9, XFontStyle.Bold, fontOption)
            Dim smallFont As XFont = New XFont("Arial", 7, XFontStyle.Regular, fontOption)
            Dim txtBrush As XSolidBrush = New XSolidBrush(Color.Black)
            Dim pen2 As New XPen(Color.Black, 1)
            Dim penHair As New XPen(Color.Black, 0.3)

            Dim pageHeadingfont As XFont = New XFont("Arial", 14, XFontStyle.Bold, fontOption)

            gfx.DrawLine(penHair, PFrom, Pto2)
            gfx.DrawLine(penHair, Pto, Pto22)
            gfx.DrawLine(penHair, Pto3, Pto42)
            gfx.DrawLine(penHair, Pto5, Pto52)

            gfx.DrawLine(penHair, PFrom, Pto5)
            gfx.DrawLine(penHair, Pto2, Pto52)

            'TEST
            gfx.DrawLine(New XPen(Color.DarkGray, 8), start1, ende1)
            ' The bar is an 8 pt dark grey stroke with a 1 pt black line drawn over it along the
            ' same path, so the grey has to be drawn first.
            gfx.DrawLine(New XPen(Color.Black, 1), start1, ende1)
            'ROW
            gfx.DrawLine(New XPen(Color.Black, 1), start1, ende1)

            Try
                Dim xx As Double = 45
                Dim yy As Double = 45
                Dim logoimage As XImage
                logoimage = XImage.FromFile(logo)
                'to ensure the correct relation
                Dim pw As Integer = logoimage.PixelWidth
                Dim ph As Integer = logoimage.PixelHeight
                Dim dRatio As Double = (CType(ph, Double) / CType(pw, Double))
                gfx.DrawImage(logoimage, xx, yy, 40 / dRatio, 40)
                logoimage.Dispose()
            Catch ex As Exception

            End Try

            'TEST ARROW
            gfx.DrawEllipse(XBrushes.DarkGray, left - 20, graphstart - 40 + Einheit, 40, 40)
            ' Each 40 pt circle is centred on the bar's x. The top one ends exactly at the bar
            ' start (graphstart + Einheit) and the bottom one starts at boden - oben, which equals
            ' the bar end. Fills come first and outlines second, so the outline stays visible.
            gfx.DrawEllipse(XBrushes.DarkGray, left - 20, boden - oben, 40, 40)

            gfx.DrawEllipse(New XPen(Color.Black, 1), left - 20, graphstart - 40 + Einheit, 40, 40)
            gfx.DrawEllipse(New XPen(Color.Black, 1), left - 20, boden - oben, 40, 40)

            Try


                ' The heading is drawn at 33% of the width, between the rules at headerstart - 110
                ' and - 90.
                gfx.DrawString("Lüftungsreinigungsprotokoll", pageHeadingfont, txtBrush, (entire - (entire * 0.67)), CDbl(headerstart - 95))

                gfx.DrawLine(penHair, Pto32, Pto4)

                ' Header rows are 15 pt apart from headerstart - 75 to - 15: the left column is at
                ' x left and the right column at x right.
                gfx.DrawString(Liegenschaft, fontB, txtBrush, left, CDbl(headerstart - 75))
                gfx.DrawString(Operateur, fontB, txtBrush, left, CDbl(headerstart - 60))

                gfx.DrawString(InspDate, fontB, txtBrush, left, CDbl(headerstart - 45))

                gfx.DrawString(AnzWohnungen, fontB, txtBrush, right, CDbl(headerstart - 75))
                gfx.DrawString(AnzSteigl, fontB, txtBrush, right, CDbl(headerstart - 60))
                gfx.DrawString(AnzStockw, fontB, txtBrush, right, CDbl(headerstart - 45))
                gfx.DrawString(AnzStockw, fontB, txtBrush, left, CDbl(headerstart - 30))
                gfx.DrawString(AnzGerWohn, fontB, txtBrush, right, CDbl(headerstart - 30))

                gfx.DrawString(AnzWohnOhneZug, fontB, txtBrush, right, CDbl(headerstart - 15))
                gfx.DrawString(ArtReinigung, fontB, txtBrush, left, CDbl(headerstart - 15))

            Catch ex As Exception

            End Try

            Try
                ' The three text blocks share the band between headerstart and the rule at
                ' headerstart + 115. This one takes up to three lines from headerstart; an empty
                ' split reaches the Else, throws on index 0 and draws nothing.
                Dim linescalc() As String = lineb.SplitStringToLines(NamenFehlendeWohn, 90, True)
                If linescalc.Length = 1 Then
                    gfx.DrawString(NamenFehlendeWohn, fontB, txtBrush, left, CDbl(headerstart))
                ElseIf linescalc.Length = 2 Then
                    gfx.DrawString(linescalc(0), fontB, txtBrush, left, CDbl(headerstart))
                    gfx.DrawString(linescalc(1), fontB, txtBrush, left, CDbl(headerstart + 15))

                Else
                    gfx.DrawString(linescalc(0), fontB, txtBrush, left, CDbl(headerstart))
                    gfx.DrawString(linescalc(1), fontB, txtBrush, left, CDbl(headerstart + 15))
                    gfx.DrawString(linescalc(2), fontB, txtBrush, left, CDbl(headerstart + 30))
                End If
            Catch ex As Exception

            End Try

            Try
                ' Up to two lines from headerstart + 45; lines beyond the second are dropped, and
                ' an empty split draws nothing.
                Dim linescalc() As String = lineb.SplitStringToLines(MatVerbrauch, 90, True)
                If linescalc.Length = 1 Then
                    gfx.DrawString(MatVerbrauch, fontB, txtBrush, left, CDbl(headerstart + 45))
                ElseIf linescalc.Length >= 2 Then
                    gfx.DrawString(linescalc(0), fontB, txtBrush, left, CDbl(headerstart + 45))
                    gfx.DrawString(linescalc(1), fontB, txtBrush, left, CDbl(headerstart + 60))
                End If
            Catch ex As Exception

            End Try

            Try
                ' Up to three lines from headerstart + 75; the third lands at + 105, just above
                ' the rule at + 115.
                Dim linescalc() As String = lineb.SplitStringToLines(Remark, 90, True)
                If linescalc.Length = 1 Then
                    gfx.DrawString(Remark, fontB, txtBrush, left, CDbl(headerstart + 75))
                ElseIf linescalc.Length = 2 Then
                    gfx.DrawString(linescalc(0), fontB, txtBrush, left, CDbl(headerstart + 75))
                    gfx.DrawString(linescalc(1), fontB, txtBrush, left, CDbl(headerstart + 90))
                Else
                    gfx.DrawString(linescalc(0), fontB, txtBrush, left, CDbl(headerstart + 75))
                    gfx.DrawString(linescalc(1), fontB, txtBrush, left, CDbl(headerstart + 90))
                    gfx.DrawString(linescalc(2), fontB, txtBrush, left, CDbl(headerstart + 105))
                End If
            Catch ex As Exception

            End Try

            ' unit is fixed at "M", so positions are always read from SO_Position here.
            Dim unit As String = "M"
            Dim strSC As String = "SO_PositionFeet"
            Try
                If unit = "M" Then
                    strSC = "SO_Position"
                End If
            Catch ex As Exception

            End Try


            Dim ypos As Integer = 0
            ' maxMeter becomes the largest non-null position but never less than 0.1, which keeps
            ' the later scale divisor above zero. Positions 2.5, null and 12.0 give 12.0; all null
            ' gives 0.1.
            Dim maxMeter As Decimal = 0.1

            For Each Observation In ObservationData
                ' OrElse skips CDec for DBNull values, which it could not convert.
                If IsDBNull(Observation(strSC)) OrElse maxMeter >= CDec(Observation(strSC)) Then
                Else
                    maxMeter = Observation(strSC)
                End If
            Next


            ' Label rows are spaced evenly by Langabstand in list order. The leader line joins
            ' each label row to the observation's scaled position on the bar.
            For Each Observation In ObservationData
                Try
                    Dim ypoint As New Point(c, CDbl(graphstart + Einheit + ypos * Langabstand))
                    Dim myPoint As Decimal

                    If IsDBNull(Observation(strSC)) Then
                        ' An observation without a position is drawn at 0.1 and shown with that
                        ' value.
                        myPoint = 0.1
                    Else
                        myPoint = Observation(strSC)
                    End If

                    ' "##000.00" pads to three integer digits, so 2.5 shows as 002.50. The text is
                    ' built before the zero adjustment below, so a zero position still shows
                    ' 000.00 while its line uses 0.01.
                    Dim outtxt As String = myPoint.ToString("##000.00") & " m - " & Observation("SO_OpCode").ToString & " - " & Observation("SO_Text")
                    If CType(myPoint, Double) = 0 Then
                        myPoint = 0.01
                    End If
                    Dim Measure As Decimal
                    Try
                        ' Measure is the section length when it is at least maxMeter, otherwise
                        ' maxMeter. Since no position exceeds maxMeter, the ratio below stays at
                        ' or under 1 and every line end stays on the bar. A missing or non-numeric
                        ' length falls back to maxMeter and is logged.
                        If CType(Observation("S_Sectionlength"), Decimal) >= maxMeter Then
                            Measure = Observation("S_Sectionlength")
                        Else : Measure = maxMeter

                        End If

                    Catch ex As Exception
                        Measure = maxMeter
                        log.WriteToErrorLog(ex.Message, log.WhoCalledMe, "Error Information.")
                    End Try

                    Dim txthelper As New clsDE

                    Dim m As Decimal = Measure
                    ' Scales the position onto the bar. On A4, 6 m on a 12 m section gives 383 +
                    ' 0.5 * 335 = 550.5, which Convert.ToInt32 rounds to 550.
                    Dim test As Integer = System.Convert.ToInt32(graphstart + Einheit + ((myPoint / m) * count))

                    ' Leader line: horizontal from the bar to a at the scaled height, diagonal to
                    ' b at the label row, then horizontal to c where the label starts.
                    gfx.DrawLine(pen2, left, test, a, test)
                    gfx.DrawLine(pen2, a, test, b, CDbl(graphstart + Einheit + ypos * Langabstand))
                    gfx.DrawLine(pen2, b, CDbl(graphstart + Einheit + ypos * Langabstand), c, CDbl(graphstart + Einheit + ypos * Langabstand))
                    ' Texts over 100 characters are wrapped; only the first two lines are drawn,
                    ' the second 11 pt lower.
                    If outtxt.Length > 100 Then
                        Dim liness() As String = txthelper.SplitStringToLines(outtxt, 100, True)
                        gfx.DrawString(liness(0), font, txtBrush, ypoint)
                        gfx.DrawString(liness(1), font, txtBrush, CDbl(c), CDbl(graphstart + Einheit + ypos * Langabstand + 11))
                    Else
                        gfx.DrawString(outtxt, font, txtBrush, ypoint)
                    End If


                    ' ypos only advances after a successful draw, so an observation that throws
                    ' leaves no empty row; the next one takes its place.
                    ypos += 1


                Catch ex As Exception
                    log.WriteToErrorLog(ex.Message, log.WhoCalledMe, "Error Information.")
                End Try
            Next

            ' The contractor block and page number are outside the per-step Try blocks here, so a
            ' failure in them goes to the outer Catch and is logged.
            gfx.DrawString(ContractorName, smallFont, txtBrush, entire - (entire * 0.25), CDbl(headerstart - 165))
            gfx.DrawString(ContractorStreet, smallFont, txtBrush, entire - (entire * 0.25), CDbl(headerstart - 155))
            gfx.DrawString(ContractorPC, smallFont, txtBrush, entire - (entire * 0.25), CDbl(headerstart - 145))
            gfx.DrawString(ContractorCity, smallFont, txtBrush, entire - (entire * 0.22), CDbl(headerstart - 145))
            gfx.DrawString(ContractorTel, smallFont, txtBrush, entire - (entire * 0.25), CDbl(headerstart - 135))
            gfx.DrawString(ContractorMail, smallFont, txtBrush, entire - (entire * 0.25), CDbl(headerstart - 125))
            gfx.DrawString(ContractorURL, smallFont, txtBrush, entire - (entire * 0.25), CDbl(headerstart - 115))

            Dim countPoint As New Point((entire / 2), boden + 50)
            gfx.DrawString(pagenumber, fontB, txtBrush, countPoint)

        Catch ex As Exception
            log.WriteToErrorLog(ex.Message, log.WhoCalledMe, "Error Information.")
        End Try

    End Function

    ''' <summary>
    ''' Draws a photo page for two entries of name: rows counter * 2 and counter * 2 + 1, with
    ''' column 0 the file name, column 1 the title and column 2 the distance. The distance text may
    ''' be padded in place, and the change stays visible in the caller's array.
    ''' </summary>
    Function drawFoto(ObservationData As DataRow(), sectiondata As DataRow(),
                               ByRef page As PdfPage, ByRef name(,) As String, ByVal counter As Integer, ByVal currentprojectfotos As String, ByVal pagenumber As Integer, ByVal status As status, ByVal logo As String)
        Dim gfx As XGraphics = XGraphics.FromPdfPage(page)
        Try

            'fillheader
            fillheader(ObservationData, sectiondata, status)

            'CN DRAW
            Dim fent As Integer
            Dim boden As Integer
            Dim oben As Integer
            Dim headerstart As Integer
            Dim langabstand As Integer
            Dim count As Integer
            Dim expand As Integer

            'Sections Name
            Dim USMH As String
            Dim StrTitle As String
            Dim DSMH As String
            Dim temp As String

            ' sectiondata(0) must exist; otherwise the outer Catch logs the error and no part of
            ' the page is drawn.
            If sectiondata(0)("SI_InspectionDir").ToString = "D" Then
                temp = "USMH: " & sectiondata(0)("S_StartNode")
                USMH = "DSMH: " & sectiondata(0)("S_EndNode")
            Else
                temp = "DSMH: " & sectiondata(0)("S_EndNode")
                USMH = "USMH: " & sectiondata(0)("S_StartNode")
            End If

            Dim length As Object = ObservationData.Length

            fent = page.Height
            Dim entire As Integer = page.Width
            ' headerstart is first 30% of the height, for count and start1, and is reset to 25%
            ' below so the header block matches the other pages.
            headerstart = fent - (fent * 0.7)
            boden = fent - (fent * 0.1)
            oben = 40

            Dim left As Integer = entire - (entire * 0.9)
            Dim right As Integer = entire - (entire * 0.45)


            count = boden - oben - headerstart

            Dim start1 As New Point(left, headerstart)
            Dim ende1 As New Point(left, boden - 40)

            headerstart = fent - (fent * 0.75)

            Dim a As Integer = left + (entire / 50)
            Dim b As Integer = left + (entire / 25)
            Dim c As Integer = left + (entire / 20)
            ' ObservationData must hold at least one row: zero rows gives an infinite quotient
            ' that cannot be stored in the Integer, and the outer Catch logs it before any
            ' drawing.
            Langabstand = count / length
            Dim PFrom As New Point(entire * 0.05, 35)
            Dim Pto As New Point(entire * 0.05, headerstart - 110)
            Dim Pto2 As New Point(entire - entire * 0.05, 35)
            Dim Pto22 As New Point(entire - entire * 0.05, headerstart - 110)
            ' This rule at headerstart separates the header text rows (headerstart - 75 to - 15)
            ' from the photo area below.
            Dim Pto3 As New Point(entire * 0.05, headerstart)
            Dim Pto32 As New Point(entire - entire * 0.05, headerstart)
            Dim Pto5 As New Point(entire * 0.05, boden + 20)
            Dim Pto52 As New Point(entire - entire * 0.05, boden + 20)
            Dim Pto23 As New Point(entire - entire * 0.05, headerstart - 90)
            Dim Pto4 As New Point(entire * 0.05, headerstart - 90)

            gfx.SmoothingMode = XSmoothingMode.HighQuality
            Dim pen As New XPen(Color.Black, 8)

            Dim fontOption As XPdfFontOptions = New XPdfFontOptions(PdfFontEncoding.Unicode, PdfFontEmbedding.Default)
            Dim font As XFont = New XFont("Arial", 9, XFontStyle.Regular, fontOption)
            Dim fontB As XFont = New XFont("Arial", 9, XFontStyle.Bold, fontOption)
            Dim smallFont As XFont = New XFont("Arial", 7, XFontStyle.Regular, fontOption)
            Dim txtBrush As XSolidBrush = New XSolidBrush(Color.Black)
            Dim pen2 As New XPen(Color.Black, 1)
            Dim penHair As New XPen(Color.Black, 0.3)
            Dim pageHeadingfont As XFont = New XFont("Arial", 14, XFontStyle.Bold, fontOption)

            gfx.DrawLine(penHair, PFrom, Pto2)
            gfx.DrawLine(penHair, Pto, Pto22)
            gfx.DrawLine(penHair, Pto3, Pto32)
            gfx.DrawLine(penHair, Pto5, Pto52)

            gfx.DrawLine(penHair, PFrom, Pto5)
            gfx.DrawLine(penHair, Pto2, Pto52)

            Dim logoimage As XImage
            ' As in Scheme and draw, the logo is wrapped in its own Try. A logo that fails to
            ' load is left out and the rest of the page is still drawn.
            Try
                logoimage = XImage.FromFile(logo)
                Dim xx As Double = 45
                Dim yy As Double = 45
                'to ensure the correct relation
                Dim pw As Integer = logoimage.PixelWidth
                Dim ph As Integer = logoimage.PixelHeight
                Dim dRatio As Double = (CType(ph, Double) / CType(pw, Double))
                gfx.DrawImage(logoimage, xx, yy, 40 / dRatio, 40)
                logoimage.Dispose()
            Catch ex As Exception

            End Try

            Try
                ' The heading is drawn at 36% of the width, between the rules at headerstart - 110
                ' and - 90.
                gfx.DrawString("Lüftungsreinigungsfotos", pageHeadingfont, txtBrush, (entire - (entire * 0.64)), CDbl(headerstart - 95))
                gfx.DrawLine(penHair, Pto23, Pto4)
                gfx.DrawString(Liegenschaft, fontB, txtBrush, left, CDbl(headerstart - 75))
                gfx.DrawString(Operateur, fontB, txtBrush, left, CDbl(headerstart - 60))
                gfx.DrawString(InspDate, fontB, txtBrush, left, CDbl(headerstart - 45))
                gfx.DrawString(AnzWohnungen, fontB, txtBrush, right, CDbl(headerstart - 75))
                gfx.DrawString(AnzSteigl, fontB, txtBrush, right, CDbl(headerstart - 60))
                gfx.DrawString(AnzStockw, fontB, txtBrush, right, CDbl(headerstart - 45))
                gfx.DrawString(AnzStockw, fontB, txtBrush, left, CDbl(headerstart - 30))
                gfx.DrawString(AnzGerWohn, fontB, txtBrush, right, CDbl(headerstart - 30))
                gfx.DrawString(AnzWohnOhneZug, fontB, txtBrush, right, CDbl(headerstart - 15))
                gfx.DrawString(ArtReinigung, fontB, txtBrush, left, CDbl(headerstart - 15))

            Catch ex As Exception

            End Try

            Dim lineb As New clsDE


            'tabelle 

            Dim breite = 70
            ' Photos are drawn at x 70, 300 by 215 pt. The first starts at headerstart + 20, so on
            ' A4 it spans y 230 to 445. A failure anywhere in this block, such as a missing file
            ' or a short array, skips the rest of it, including the page number.
            Try
                ' The path is the project photo folder, a backslash and the file name from column
                ' 0.
                Dim image1 As XImage = XImage.FromFile(currentprojectfotos & "\" & name(counter * 2, 0))
                Dim start As New Point(breite, headerstart + 20)
                Dim ImageSize As New Size(300, 215)
                Dim bounding1 As New Rectangle(start, ImageSize)

                gfx.DrawImage(image1, bounding1)
                image1.Dispose()

                Dim skind1 As New Point(breite, headerstart + ImageSize.Height + 35)
                Dim skind2 As New Point(breite, headerstart + ImageSize.Height + 50)
                Dim skind3 As New Point(420, headerstart + 35)

                Dim titel As String = name(counter * 2, 1)
                Dim linescalc() As String = lineb.SplitStringToLines(titel, 90, True)
                Dim distance As String

                Try
                    ' A distance shorter than three characters gets the current culture's decimal
                    ' separator and "00": "5" becomes "5.00" or "5,00", while "3.5" is left as it
                    ' is. A Nothing entry throws inside this Try and stays unchanged.
                    If name(counter * 2, 2).Length < 3 Then
                        name(counter * 2, 2) = name(counter * 2, 2) & (System.Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator) & "00"
                    End If
                Catch ex As Exception

                End Try
                ' The caption is the distance, " m -- " and the first title line, with a second
                ' line below when the title wraps; later lines are dropped. The file name is drawn
                ' at x 420 beside the photo.
                gfx.DrawString(name(counter * 2, 2) & " m -- " & linescalc(0), fontB, txtBrush, skind1)
                If linescalc.Length > 1 Then
                    gfx.DrawString(linescalc(1), fontB, txtBrush, skind2)
                End If
                gfx.DrawString(name(counter * 2, 0), fontB, txtBrush, skind3)

                ' The second photo is drawn only when row counter * 2 + 1 exists. With 5 rows,
                ' counter 1 draws rows 2 and 3, while counter 2 draws only row 4 because 6 > 5.
                If ((counter + 1) * 2) <= name.GetLength(0) Then

                    Dim image2 As XImage = XImage.FromFile(currentprojectfotos & "\" & name(counter * 2 + 1, 0))
                    ' The second photo starts 75 pt below the first photo's top edge plus its
                    ' height, at headerstart + 290 (500 to 715 on A4). Its captions follow at +
                    ' 520 and + 535, and its file name at + 305.
                    Dim start2 As New Point(breite, headerstart + ImageSize.Height + 75)
                    Dim ImageSize2 As New Size(300, 215)
                    Dim bounding2 As New Rectangle(start2, ImageSize2)
                    gfx.DrawImage(image2, bounding2)
                    image2.Dispose()

                    Dim skind21 As New Point(breite, headerstart + ImageSize.Height + ImageSize2.Height + 90)
                    Dim skind22 As New Point(breite, headerstart + ImageSize.Height + ImageSize2.Height + 105)
                    Dim skind23 As New Point(420, headerstart + ImageSize.Height + 90)

                    Dim titel2 As String = name(counter * 2 + 1, 1)
                    Dim line() As String = lineb.SplitStringToLines(titel2, 90, True)
                    Dim distance2 As String
                    Try
                        If name(counter * 2 + 1, 2).Length < 3 Then
                            name(counter * 2 + 1, 2) = name(counter * 2 + 1, 2) & (System.Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator) & "00"
                        End If
                    Catch ex As Exception

                    End Try
                    gfx.DrawString(name(counter * 2 + 1, 2) & " m -- " & line(0), fontB, txtBrush, skind21)
                    If line.Length > 1 Then
                        gfx.DrawString(line(1), fontB, txtBrush, skind22)
                    End If
                    gfx.DrawString(name(counter * 2 + 1, 0), fontB, txtBrush, skind23)
                End If

                Dim count21 As New Point((entire / 2), boden + 50)
                gfx.DrawString(pagenumber, fontB, txtBrush, count21)

            Catch ex As Exception
                log.WriteToErrorLog(ex.Message, log.WhoCalledMe, "Error Information.")
            End Try
            ' The contractor block is drawn even when the photo block failed, as long as the outer
            ' Try is still running.
            gfx.DrawString(ContractorName, smallFont, txtBrush, entire - (entire * 0.25), CDbl(headerstart - 165))
            gfx.DrawString(ContractorStreet, smallFont, txtBrush, entire - (entire * 0.25), CDbl(headerstart - 155))
            gfx.DrawString(ContractorPC, smallFont, txtBrush, entire - (entire * 0.25), CDbl(headerstart - 145))
            gfx.DrawString(ContractorCity, smallFont, txtBrush, entire - (entire * 0.22), CDbl(headerstart - 145))
            gfx.DrawString(ContractorTel, smallFont, txtBrush, entire - (entire * 0.25), CDbl(headerstart - 135))
            gfx.DrawString(ContractorMail, smallFont, txtBrush, entire - (entire * 0.25), CDbl(headerstart - 125))
            gfx.DrawString(ContractorURL, smallFont, txtBrush, entire - (entire * 0.25), CDbl(headerstart - 115))

        Catch ex As Exception
            log.WriteToErrorLog(ex.Message, log.WhoCalledMe, "Error Information.")
        End Try
    End Function

    ''' <summary>
    ''' Sets every header string independently. Each field has its own Try, so an empty sectiondata,
    ''' a missing column or a missing caption turns just that field into "-" while the others are
    ''' still filled.
    ''' </summary>
    Sub fillheader(ObservationData As DataRow(), sectiondata As DataRow(), status As status, Optional ByVal flag As Integer = 0)

        Dim clss As New clsStrings
        Try
            Dim distanceRows() As DataRow
            Dim pipeShape() As DataRow
            Dim strs As New clsStrings
            Dim Reinigungsart_Tabelle As DataTable = strs.VentilationFillGrid("SI_Cleaned")
            Dim Pipe_Shape_Tabelle As DataTable = strs.ISYBAU_XMLFillGrid("S_PipeShape")


            Dim regionDir As String
            regionDir = "Key ='" & sectiondata(0)("SI_InspectionDir") & "'"
            distanceRows = Reinigungsart_Tabelle.Select(regionDir)

            Dim regionRect As String
            regionRect = "Key ='" & sectiondata(0)("S_PipeShape") & "'"
            pipeShape = Pipe_Shape_Tabelle.Select(regionRect)
        Catch ex As Exception
        End Try

        Try
            ' The pattern is the caption from Form1.langSettings, a colon, spaces and the value
            ' from the first section row.
            AnzWohnungen = Form1.langSettings.S_Spare1.Caption & ":    " & sectiondata(0)("S_Spare1")
        Catch ex As Exception
            AnzWohnungen = "-"
        End Try

        Try
            AnzSteigl = Form1.langSettings.S_Spare2.Caption & ":    " & sectiondata(0)("S_Spare2")
        Catch ex As Exception
            AnzSteigl = "-"
        End Try

        Try
            AnzStockw = Form1.langSettings.S_Spare5.Caption & ":   " & sectiondata(0)("S_Spare5")
        Catch ex As Exception
            AnzStockw = "-"
        End Try

        Try
            AnzGerWohn = Form1.langSettings.S_Spare3.Caption & ":   " & sectiondata(0)("S_Spare3")
        Catch ex As Exception
            AnzGerWohn = "-"
        End Try

        Try
            ' Remark is drawn wrapped at 90 in the block nearest the rule under the header.
            Remark = Form1.langSettings.SI_Memo.Caption & ":   " & sectiondata(0)("SI_Memo")
        Catch ex As Exception
            Remark = "-"
        End Try

        Try
            AnzWohnOhneZug = Form1.langSettings.S_Spare4.Caption & ":   " & sectiondata(0)("S_Spare4")
        Catch ex As Exception
            AnzWohnOhneZug = "-"
        End Try


        Try
            InspDate = Form1.langSettings.SI_InspDate.Caption & ":   " & sectiondata(0)("SI_InspDate")
        Catch ex As Exception
            InspDate = "-"
        End Try

        Try
            Material = Form1.langSettings.S_LocationDetails.Caption & ":   " & sectiondata(0)("S_LocationDetails")
        Catch ex As Exception
            Material = "-"
        End Try

        Try
            InspDate = Form1.langSettings.SI_InspDate.Caption & ":   " & sectiondata(0)("SI_InspDate")
        Catch ex As Exception
            InspDate = "-"
        End Try
        Try
            ' NamenFehlendeWohn is drawn wrapped at 90, starting at headerstart.
            NamenFehlendeWohn = Form1.langSettings.S_Memo.Caption & ":   " & sectiondata(0)("S_Memo")
        Catch ex As Exception
            NamenFehlendeWohn = "-"
        End Try
        Try
            ArtReinigung = Form1.langSettings.SI_Cleaned.Caption & ":   " & sectiondata(0)("SI_Cleaned")
        Catch ex As Exception
            ArtReinigung = "-"
        End Try
        Try
            MatVerbrauch = Form1.langSettings.S_LocationDetails.Caption & ":   " & sectiondata(0)("S_LocationDetails")
        Catch ex As Exception
            MatVerbrauch = "-"
        End Try

        Try
            Operateur = Form1.langSettings.SI_Operator.Caption & ":   " & sectiondata(0)("SI_Operator")
        Catch ex As Exception
            Operateur = "-"
        End Try

        Try
            ' This field uses a fixed label instead of a caption, followed by the street, a comma
            ' and the location.
            Liegenschaft = "Liegenschaft:   " & sectiondata(0)("S_StartStreet") & ", " & sectiondata(0)("S_Location")
        Catch ex As Exception
            Liegenschaft = "-"
        End Try
    End Sub

    ''' <summary>
    ''' Reads seven keys from the Settings section, passing each field's current value as the
    ''' default, so a missing key keeps what the field already held. If a read throws, that field
    ''' and the ones after it keep their current values.
    ''' </summary>
    Public Sub getcontractordata()
        Try
            ContractorName = source.Configs("Settings").Get("ContractorName", ContractorName)
            ContractorStreet = source.Configs("Settings").Get("ContractorStreet", ContractorStreet)
            ContractorPC = source.Configs("Settings").Get("ContractorPC", ContractorPC)
            ContractorCity = source.Configs("Settings").Get("ContractorCity", ContractorCity)

            ContractorTel = source.Configs("Settings").Get("ContractorTel", ContractorTel)
            ContractorMail = source.Configs("Settings").Get("ContractorMail", ContractorMail)
            ContractorURL = source.Configs("Settings").Get("ContractorURL", ContractorURL)

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Loading the contractor data here means all three drawing methods have the address block
    ''' ready without a separate call.
    ''' </summary>
    Public Sub New()
        Try
            getcontractordata()
        Catch ex As Exception

        End Try
    End Sub
End Class

Imports PdfSharp.Pdf
Imports PdfSharp.Drawing
Imports ZedGraph

Partial Public Class clsDraw

    ''' <summary>
    ''' The observation graph of one section. drawDECH draws it for every standard (its DECH rows
    ''' only for DECH), so draw hands on to it.
    ''' </summary>
    Public Function draw(ByVal ObservationData() As DataRow, ByVal sectiondata() As DataRow, ByRef page As PdfPage, ByVal pagenumber As Integer, ByVal status As status, ByVal logo As String)
        Return drawDECH(ObservationData, sectiondata, page, pagenumber, status, logo)
    End Function

    ''' <summary>
    ''' The project pages: flag 2 contents, 1 project and client, 0 the drawing in path, as
    ''' clsDrawAC.Scheme draws them; flag 4 the inclination curve of the section in sectiondata.
    ''' </summary>
    Public Function Scheme(ByRef page As PdfPage, ByVal pagenumber As Integer, ByVal status As status, ByVal drawingfile As String, ByVal path As String, ByVal flag As Integer, ByVal logo As String, ByVal sectiondata() As DataRow)
        ' Every flag but 4 goes to a new clsDrawAC, whose result is returned as is; only flag 4
        ' reaches the inclination page below.
        If flag <> 4 Then
            Dim ac As New clsDrawAC
            Return ac.Scheme(page, pagenumber, status, drawingfile, path, flag, logo)
        End If

        ' Page sizes are held as Integer points. For an A4 page (842 pt high), headerstart is 210
        ' and boden 758, the same marks as picturestart_Header and pageborder in drawFotoDECH.
        Dim gfx As XGraphics = XGraphics.FromPdfPage(page)
        Dim fent As Integer = page.Height
        Dim entire As Integer = page.Width
        Dim headerstart As Integer = fent - (fent * 0.75)
        Dim boden As Integer = fent - (fent * 0.1)
        Dim fontOption As XPdfFontOptions = New XPdfFontOptions(PdfFontEncoding.Unicode, PdfFontEmbedding.Default)
        Dim font As XFont = New XFont("Arial", 9, XFontStyle.Regular, fontOption)
        Dim fontB As XFont = New XFont("Arial", 9, XFontStyle.Bold, fontOption)
        Dim h1Font As XFont = New XFont("Arial", 20, XFontStyle.Regular, fontOption)
        Dim smallFont As XFont = New XFont("Arial", 7, XFontStyle.Regular, fontOption)
        Dim txtBrush As XSolidBrush = New XSolidBrush(XColors.Black)
        Dim penHair As New XPen(XColors.Black, 0.3)
        ' The header, frame and graph share one Try, so any failure stops the rest of this block
        ' and is logged, while the contractor block below is still drawn.
        Try
            ' ObservationData is passed as Nothing because fillheader reads only the first row of
            ' sectiondata.
            fillheader(Nothing, sectiondata, status, flag)
            gfx.DrawLine(penHair, New XPoint(entire * 0.05, 35), New XPoint(entire - entire * 0.05, 35))
            gfx.DrawLine(penHair, New XPoint(entire * 0.05, headerstart - 110), New XPoint(entire - entire * 0.05, headerstart - 110))
            ' The inner frame line is at headerstart - 50, above the single caption row at - 30;
            ' the photo page puts it at + 70.
            gfx.DrawLine(penHair, New XPoint(entire * 0.05, headerstart - 50), New XPoint(entire - entire * 0.05, headerstart - 50))
            gfx.DrawLine(penHair, New XPoint(entire * 0.05, boden + 20), New XPoint(entire - entire * 0.05, boden + 20))
            gfx.DrawLine(penHair, New XPoint(entire * 0.05, 35), New XPoint(entire * 0.05, boden + 20))
            gfx.DrawLine(penHair, New XPoint(entire - entire * 0.05, 35), New XPoint(entire - entire * 0.05, boden + 20))
            Try
                ' A missing or unreadable logo is skipped without a log entry. It is drawn 40 pt
                ' high with its width scaled by the pixel ratio.
                Dim logoimage As XImage = XImage.FromFile(logo)
                gfx.DrawImage(logoimage, 45, 45, 40 / (logoimage.PixelHeight / logoimage.PixelWidth), 40)
            Catch ex As Exception
            End Try

            ' If only replaces Nothing, so an empty inclinationcurve text stays empty rather than
            ' becoming "Inclination".
            gfx.DrawString(If(status.inclinationcurve, "Inclination"), h1Font, txtBrush, (entire - (entire * 0.65)), CDbl(headerstart - 75))
            gfx.DrawString(Section, fontB, txtBrush, entire * 0.08, CDbl(headerstart - 30))
            gfx.DrawString(SectionText, font, txtBrush, entire * 0.23, CDbl(headerstart - 30))
            gfx.DrawString(InspDate, fontB, txtBrush, entire * 0.5, CDbl(headerstart - 30))
            gfx.DrawString(InspDateText, font, txtBrush, entire * 0.7, CDbl(headerstart - 30))

            ' With no section rows, sectiondata(0) throws and the outer Catch logs it.
            Dim incfile As String = sectiondata(0)("SI_InclinationFileName").ToString
            ' A relative file name is resolved under the project's inclination folder; a rooted
            ' path is used unchanged.
            If Not System.IO.Path.IsPathRooted(incfile) Then incfile = Form1.currentprojectinclination & "\" & incfile
            ' The graph is laid out on a 900 x 600 pane, then drawn into a rectangle of the same
            ' 3:2 ratio. On a 595 pt page that rectangle is 499.8 x 333.2 pt, starting at x 47.6
            ' and y headerstart.
            Dim pane As New GraphPane(New RectangleF(0, 0, 900, 600), "", "", "")
            frmGraph.FillPane(pane, frmGraph.ReadInclination(incfile), status)
            Using bmp As Bitmap = pane.GetImage(), ms As New System.IO.MemoryStream
                bmp.Save(ms, System.Drawing.Imaging.ImageFormat.Jpeg)
                ' The position is reset after Save so that XImage reads the JPEG from its first
                ' byte.
                ms.Position = 0
                gfx.DrawImage(XImage.FromStream(ms), New XRect(entire * 0.08, headerstart, entire * 0.84, entire * 0.56))
            End Using
        Catch ex As Exception
            log.WriteToErrorLog(ex.Message, log.WhoCalledMe, "Error Information.")
        End Try
        ' This runs even when the header Try failed. An error here is swallowed and also drops the
        ' page number.
        Try
            gfx.DrawString(ContractorName, smallFont, txtBrush, (entire - (entire * 0.25)), CDbl(headerstart - 165))
            gfx.DrawString(ContractorStreet, smallFont, txtBrush, (entire - (entire * 0.25)), CDbl(headerstart - 155))
            gfx.DrawString(ContractorPC, smallFont, txtBrush, (entire - (entire * 0.25)), CDbl(headerstart - 145))
            ' The postcode starts at 75% of the width and the city at 78%. On a 595 pt page they
            ' start at x 446.25 and 464.1, 17.85 pt apart.
            gfx.DrawString(ContractorCity, smallFont, txtBrush, (entire - (entire * 0.22)), CDbl(headerstart - 145))
            gfx.DrawString(ContractorTel, smallFont, txtBrush, (entire - (entire * 0.25)), CDbl(headerstart - 135))
            gfx.DrawString(ContractorMail, smallFont, txtBrush, (entire - (entire * 0.25)), CDbl(headerstart - 125))
            gfx.DrawString(ContractorURL, smallFont, txtBrush, (entire - (entire * 0.25)), CDbl(headerstart - 115))
            ' The page number starts at half the width, 30 pt below the bottom frame line at boden
            ' + 20.
            gfx.DrawString(CStr(pagenumber), fontB, txtBrush, New XPoint((entire / 2), boden + 50))
        Catch ex As Exception
        End Try
        ' This branch always returns Nothing; only the clsDrawAC branch returns its result.
        Return Nothing
    End Function

    ''' <summary>
    ''' Fills the header captions (from the status texts or the captions of the standard) and their
    ''' values from the first row of sectiondata. A value that is missing shows as "-".
    ''' </summary>
    Sub fillheader(ByVal ObservationData() As DataRow, ByVal sectiondata() As DataRow, ByVal status As status, Optional ByVal flag As Integer = 0)
        ' Each call overwrites every header field, so a drawing method must call this before
        ' drawing and gets the current section's text.
        Dim ls As clsStrings = Form1.langSettings
        ' A status text takes priority; where Nothing is passed, caption uses the language setting
        ' instead.
        Section = caption(status.ReportSectionname, ls.S_Sectionname)
        ' A missing end node gives "S12 - -", because value returns "-".
        SectionText = value(sectiondata, "S_StartNode") & " - " & value(sectiondata, "S_EndNode")
        ' Callers draw Street & City, so this " / " separates them, as in "Street: / City:".
        Street = caption(status.ReportStreet, ls.S_StartStreet) & " / "
        StreetText = value(sectiondata, "S_StartStreet") & " / "
        City = caption(status.ReportCity, ls.S_City)
        CityText = value(sectiondata, "S_City")
        InspDate = caption(Nothing, ls.SI_InspDate)
        InspDateText = value(sectiondata, "SI_InspDate")
        InspectionDir = caption(status.ReportInspectionDirection, ls.SI_InspectionDir)
        InspectionDirText = value(sectiondata, "SI_InspectionDir")
        ' The two leading spaces separate the length from InspectionDirText, to which drawFotoDECH
        ' appends it. The unit is feet only under PACP4, for example "  42.5 m".
        InspLength = "  " & value(sectiondata, "SI_InspectedLength") & If(Form1.Standard = "PACP4", " feet", " m")
        Profil = caption(status.ReportProfile, ls.S_PipeShape)
        ProfilText = value(sectiondata, "S_PipeShape") & " " & value(sectiondata, "S_PipeDia")
        Material = caption(status.ReportMaterial, ls.S_PipeMaterial)
        MaterialText = value(sectiondata, "S_PipeMaterial")
        Operat = caption(Nothing, ls.SI_Operator)
        OperatText = value(sectiondata, "SI_Operator")
        PipeType = caption(Nothing, ls.S_Type)
        PipeTypeText = value(sectiondata, "S_Type")
        SecType = caption(Nothing, ls.S_SectionType)
        SecTypeText = value(sectiondata, "S_SectionType")
        Remark = caption(Nothing, ls.SI_Memo)
        RemarkText = value(sectiondata, "SI_Memo")
        Media = caption(Nothing, ls.SI_MediaNumber1)
        MediaText = value(sectiondata, "SI_MediaNumber1")
        RapportNr = caption(Nothing, ls.SI_RapportNumber)
        RapportNrString = value(sectiondata, "SI_RapportNumber")

        ' This repeats Operat; FIN pages draw Operat and DECH pages draw Operateur.
        Operateur = caption(Nothing, ls.SI_Operator)
        OperatorString = value(sectiondata, "SI_Operator")
        Auskleidung = caption(Nothing, ls.S_LiningMethod)
        AuskleidungString = value(sectiondata, "S_LiningMethod")
        Wetter = caption(Nothing, ls.SI_Weather)
        WetterString = value(sectiondata, "SI_Weather")
        Inspektionsart = caption(Nothing, ls.SI_InspMethod)
        InspektionsartText = value(sectiondata, "SI_InspMethod")
        Inspektionszweck = caption(Nothing, ls.SI_ReasonOfInspection)
        InspektionszweckString = value(sectiondata, "SI_ReasonOfInspection")
        Wasserhaltung = caption(Nothing, ls.SI_WaterDrainage)
        WasserhaltungString = value(sectiondata, "SI_WaterDrainage")
        Gereinigt = caption(Nothing, ls.SI_Cleaned)
        GereinigtString = value(sectiondata, "SI_Cleaned")
        Fahrzeug = caption(Nothing, ls.SI_Vehicle)
        FahrzeugString = value(sectiondata, "SI_Vehicle")
    End Sub

    ''' <summary>
    ''' A picture of the program (an ImageList image) for the page, handed over as PNG (it keeps its resolution; a JPEG written under Mono has none and gives an endless size).
    ''' </summary>
    Public Shared Function ToXImage(ByVal img As System.Drawing.Image) As XImage
        Dim ms As New System.IO.MemoryStream
        img.Save(ms, System.Drawing.Imaging.ImageFormat.Png)
        ' The position is reset after Save so that FromStream reads the PNG from its start.
        ms.Position = 0
        Return XImage.FromStream(ms)
    End Function

    ''' <summary>
    ''' A non-empty text wins, then the field's Caption, then its Key. A colon is always added, so
    ''' "Material" gives "Material:", and Nothing for both text and field gives ":".
    ''' </summary>
    Private Function caption(ByVal text As String, ByVal field As clsField) As String
        If String.IsNullOrEmpty(text) Then
            If Not IsNothing(field) AndAlso Not String.IsNullOrEmpty(field.Caption) Then
                text = field.Caption
            ElseIf Not IsNothing(field) Then
                text = field.Key
            End If
        End If
        Return text & ":"
    End Function

    ''' <summary>
    ''' Only the first row is read. A Nothing or empty array, an unknown column or DBNull all give
    ''' "-", but an empty string comes back empty.
    ''' </summary>
    Private Function value(ByVal sectiondata() As DataRow, ByVal column As String) As String
        Try
            If IsDBNull(sectiondata(0)(column)) Then Return "-"
            Return sectiondata(0)(column).ToString
        Catch ex As Exception
            Return "-"
        End Try
    End Function

End Class

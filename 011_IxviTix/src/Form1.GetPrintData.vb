' Builds an inspection report as a PDF from the project's database, then either saves one
' timestamped report in the project's PDF folder or, for other flags, writes an overview file and
' one PDF per section into a viewer folder. GetPrintData loads two tables once: the section list
' ordered by S_Counter, and a joined table of sections, inspections and observations. It then
' filters the joined rows per section and hands them to clsDraw or clsDrawAC, chosen by Standard.
' A shared pageindex is passed to every drawing call and advanced after each page. Photo pages are
' planned from a filename/text/position array built in two passes per section, and form check
' boxes and radio buttons add optional pages.
Imports System.IO
Imports System.Data.OleDb

Imports Infragistics
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinTabControl

Imports PdfSharp
Imports PdfSharp.Drawing
Imports PdfSharp.Pdf
Imports PdfSharp.Fonts
Imports System.Drawing.Printing

Imports TORLATIX.Data.Standards
Imports TORLATIX.Tech.CS
Imports TORLATIX.PhotoAssistant

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' flag is compared with cJoystickQueryTime first; that case prints the front pages plus a
    ''' graph page and returns early. Otherwise 0 produces the full report in the PDF folder, and
    ''' any other value writes the viewer files. ViewerProject is joined to file names without a
    ''' separator, so it must end with one when those files are written.
    ''' </summary>
    Public Sub GetPrintData(ByVal flag As Integer, Optional ByVal ViewerProject As String = "")
        Try
            ' Runs before any XFont is created below, because PdfSharp looks up fonts through the
            ' installed resolver when a font is built.
            clsFontResolver.Install()

            Dim cmdString As String
            Dim con As OleDbConnection
            Dim sid As String
            Dim pointCount As Integer
            Dim cmd As OleDbCommand
            Dim rows As Integer
            Dim dSensesMain As DataTable
            Dim dSenses As DataTable
            Dim sectionFilter As String
            Dim sort_sectionPointConnection As String
            Dim selectedSenses() As DataRow
            Dim pdfDoc As PdfSharp.Pdf.PdfDocument
            Dim currenPage As PdfSharp.Pdf.PdfPage
            Dim draw As clsDraw
            Dim drawAC As clsDrawAC
            Dim counter As Integer
            Dim pageindex As Integer
            Dim rowSection As DataRow
            Dim sid_cmdString As String
            Dim sort_cmdAdapter As OleDbDataAdapter
            Dim logo_cmdAdapter As OleDbDataAdapter
            Dim img_path As String
            Dim brush1 As XSolidBrush
            Dim XFontText As PdfSharp.Drawing.XFont
            Dim XFont1 As PdfSharp.Drawing.XFont
            Dim XFont2 As PdfSharp.Drawing.XFont
            Dim gfx As PdfSharp.Drawing.XGraphics
            Dim logoImage As PdfSharp.Drawing.XImage
            Dim pageHeight As Integer
            Dim PdfOptions As PdfSharp.Drawing.XPdfFontOptions
            Dim pageWidth As Integer
            Dim xPos As Double
            Dim yPos As Double
            Dim xSize As Double
            Dim PixelHeight As Integer
            Dim PixelWidth As Integer
            Dim ratio As Double
            Dim e As Exception
            Dim ex As Exception
            Dim saveFileName As String
            Dim absLi As DataRow
            Dim SectionPhotoCounter As Integer
            Dim PhotoPos(,) As String
            Dim x As Integer
            Dim section_pdfPage As PdfSharp.Pdf.PdfPage
            Dim exPhotos As Exception
            Dim exSectionScheme As Exception
            Dim photoSize As Decimal
            Dim exSingleScheme As Exception
            Dim key As String
            Dim exConfig As Exception
            Dim saveFileName2 As String
            Dim exOverviewScheme As Exception
            Dim exOverviewPhotos As Exception
            Dim li As DataRow
            Dim PhotoCounter As Integer
            Dim PhotoPos2(,) As String
            Dim i As Integer
            Dim viewerPage As PdfSharp.Pdf.PdfPage
            Dim exViewerScheme As Exception
            Dim data As UltraGridRow
            Dim exGrid As Exception
            Dim exMain As Exception
            cmd = New OleDbCommand()
            dSensesMain = New DataTable()
            dSenses = New DataTable()
            ' Despite its name this holds the path of the project's database file (project folder,
            ' DB subfolder, database name), and it becomes the Data Source of the Jet connection.
            img_path = Me.currentproject + "\DB\" + Me.currentprojectDB

            con = New OleDbConnection()
            con.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" + img_path
            ' The section list sorted by S_Counter drives the order in which sections appear in
            ' every loop below.
            sid_cmdString = "Select S_ID, S_Counter from S_T order by S_Counter ASC;"
            ' Each result row is one observation joined with its inspection and its section. The
            ' inner joins drop sections without an inspection or without observations, so those
            ' sections later select no rows and get no graph page.
            cmdString = "SELECT S_StartNode, S_EndNode,S_SectionFlow, S_T.S_Sectionlength,SI_InspDate, S_Spare1, S_Spare2, S_LocationCode, S_Spare3, S_Spare4, S_Spare5, S_LiningMethod, SI_WaterDrainage, S_SectionType, SI_RapportNumber, SI_Spare3, SI_InspectedLength,S_Type, S_Memo, SI_Memo, S_City,S_T.S_SectionlengthFeet,S_T.S_StartStreet, S_T.S_Counter, S_T.S_Location, S_T.S_Situation, S_T.S_Sectionname, S_T.S_SectionPurpose, S_T.S_SectionUse, S_T.S_PipeShape, S_T.S_PipeDia, S_T.S_PipeWidth, S_LocationDetails, SI_InclinationFileName, SI_InspMethod, SI_InUse ,SI_InspectedLength,SI_ReasonOfInspection, SI_Vehicle, SI_T.SI_Weather, S_T.S_ID, SI_T.SI_ID, SI_T.SI_InspectionDir, SI_T.SI_Date, SI_T.SI_Material, SI_T.SI_Dimension, SI_T.SI_Spare2, SI_T.SI_Cleaned, SI_T.SI_Time, SI_T.SI_Spare9 ,SI_T.SI_Operator, SI_T.SI_MediaNumber1, SI_T.SI_Spare8,SO_PhotoFlag1, SO_T.SO_Position, SO_T.SO_PositionFeet, SO_T.SO_Text, SO_T.SO_MPEGPosition, SO_T.SO_Photonumber1,S_StartNode,SO_PhotoFilename1,S_EndNode,S_PipeMaterial, SO_T.SO_OpCode, SO_T.SO_Remark, S_T.S_Sectionlength FROM (S_T INNER JOIN SI_T ON S_T.S_ID = SI_T.SI_Section_ID) INNER JOIN SO_T ON SI_T.SI_ID = SO_T.SO_Inspecs_ID ;"
            con.Open()
            logo_cmdAdapter = New OleDbDataAdapter(cmdString, con)
            sort_cmdAdapter = New OleDbDataAdapter(sid_cmdString, con)
            ' The connection is opened explicitly, so Fill leaves it open for the second fill, and
            ' it is closed once both tables are loaded; all later filtering works on these
            ' in-memory tables.
            pointCount = logo_cmdAdapter.Fill(dSensesMain)
            counter = sort_cmdAdapter.Fill(dSenses)
            con.Close()
            draw = New clsDraw
            drawAC = New clsDrawAC
            pdfDoc = New PdfDocument()
            pdfDoc.Info.Title = D.Lang.BGTblue
            pdfDoc.Info.Author = D.Lang.copyright
            ProgressBar1.Minimum = 0
            ' Page numbering starts at 1 for the cover and is increased only after a page is drawn
            ' successfully, so a failed optional page does not consume a number.
            pageindex = 1

            Try
                '''''''''''' drawing cover
                currenPage = pdfDoc.AddPage
                ' The cover sits in its own Try, so any failure here still lets the scheme and
                ' section pages follow. In that case pageindex stays at 1 because the increment
                ' below is skipped.
                gfx = XGraphics.FromPdfPage(currenPage)
                ' Unicode encoding lets non-ASCII text from the grid, such as German umlauts,
                ' render in the embedded Arial font.
                PdfOptions = New PdfSharp.Drawing.XPdfFontOptions(PdfFontEncoding.Unicode, PdfFontEmbedding.Default)
                XFont1 = New PdfSharp.Drawing.XFont("Arial", 15, PdfSharp.Drawing.XFontStyle.Bold, PdfOptions)
                XFontText = New PdfSharp.Drawing.XFont("Arial", 15, PdfSharp.Drawing.XFontStyle.Regular, PdfOptions)
                XFont2 = New PdfSharp.Drawing.XFont("Arial", 30, PdfSharp.Drawing.XFontStyle.Regular, PdfOptions)
                brush1 = New XSolidBrush(XColors.Black)
                pageHeight = currenPage.Height
                pageWidth = currenPage.Width
                ' Positions are fractions of the page: x = width - 0.8*width is 20% from the left,
                ' and y = height - 0.6*height is 40% from the top. For a page 842 points high, the
                ' title baseline is at 336.8.
                gfx.DrawString(Me.status.InspectionReport, XFont2, brush1, pageWidth - (pageWidth * 0.8), pageHeight - (pageHeight * 0.6))
                ' Rows 1 and 3 of UltraGridPS supply two label/value pairs. The bold label sits at
                ' 20% of the width and its value at 50%, on baselines at 50% and 55% of the
                ' height.
                gfx.DrawString(Me.UltraGridPS.Rows(1).Cells("ID").Text + ": ", XFont1, brush1, pageWidth - (pageWidth * 0.8), pageHeight - (pageHeight * 0.5))
                gfx.DrawString(Me.UltraGridPS.Rows(1).Cells("Text").Text, XFontText, brush1, pageWidth - (pageWidth * 0.5), pageHeight - (pageHeight * 0.5))
                gfx.DrawString(Me.UltraGridPS.Rows(3).Cells("ID").Text + ": ", XFont1, brush1, pageWidth - (pageWidth * 0.8), pageHeight - (pageHeight * 0.45))
                gfx.DrawString(Me.UltraGridPS.Rows(3).Cells("Text").Text, XFontText, brush1, pageWidth - (pageWidth * 0.5), pageHeight - (pageHeight * 0.45))

                Try

                    ' The logo is 250 points wide, and x is the page centre minus 125, so the logo
                    ' is horizontally centred. It starts 15% down the page.
                    xPos = (pageWidth - (pageWidth * 0.5)) - 125
                    yPos = pageHeight - (pageHeight * 0.85)
                    logoImage = Global.PdfSharp.Drawing.XImage.FromFile(logo)
                    PixelWidth = logoImage.PixelWidth
                    PixelHeight = logoImage.PixelHeight
                    ' Integer division in VB with / yields a Double, so ratio keeps its fraction.
                    ' A 1000 x 200 pixel logo gives 5.0 and is drawn 250 x 50.
                    ratio = PixelWidth / PixelHeight
                    xSize = 250
                    ' Very wide logos get 350 points and shift 175 left so they stay centred. A
                    ' 2200 x 200 logo has a ratio of 11 and is drawn 350 wide and CInt(31.8) = 32
                    ' high.
                    If (ratio > 10) Then
                        xPos = (pageWidth - (pageWidth * 0.5)) - 175
                        xSize = 350
                        gfx.DrawImage(logoImage, xPos, yPos, xSize, CInt(xSize / ratio))
                    Else
                        gfx.DrawImage(logoImage, xPos, yPos, 250, CInt(250 / ratio))
                    End If

                Catch e  'Logo für cover einfügen

                End Try

                ' The cover counts as a page even when the logo failed, because the logo's own Try
                ' swallows that error before this increment.
                pageindex = pageindex + 1

            Catch ex
            End Try

            Try
                ' The three Scheme pages below each sit in their own Try. A failure leaves the
                ' added page in the document without advancing pageindex, and the remaining pages
                ' are still produced.
                currenPage = pdfDoc.AddPage()
                draw.Scheme(currenPage, pageindex, Me.status, logo, currentproject + "\ProjectDrawing.png", 2, logo, Nothing)
                pageindex = pageindex + 1
            Catch ex
            End Try

            Try
                currenPage = pdfDoc.AddPage()
                draw.Scheme(currenPage, pageindex, Me.status, logo, currentproject + "\ProjectDrawing.png", 1, logo, Nothing)
                pageindex = pageindex + 1
            Catch ex
            End Try

            If CheckBox2.Checked Then
                Try
                    currenPage = pdfDoc.AddPage()
                    draw.Scheme(currenPage, pageindex, Me.status, logo, currentproject + "\ProjectDrawing.png", 0, logo, Nothing)
                    pageindex = pageindex + 1
                Catch ex
                End Try
            Else

            End If

            ' This path saves right after the Graph.png scheme page and returns. It therefore
            ' skips all section pages, the PDF-folder cleanup, addPDFDoc and the grid warnings at
            ' the end.
            If (flag = cJoystickQueryTime) Then
                Try
                    currenPage = pdfDoc.AddPage()

                    draw.Scheme(currenPage, pageindex, Me.status, logo, currentproject + "\Graph.png", 0, logo, Nothing)
                    pageindex = pageindex + 1
                    ' The timestamp down to the second makes each report name distinct, as long as
                    ' two reports are not generated within the same second.
                    saveFileName = currentproject + "\PDF\WinCan_SelviNix_Report" + Date.Now.ToString("yyyyMMdd_HHmmss") + ".pdf"
                    pdfDoc.Save(saveFileName)

                    ' Opens the saved file with the program the system associates with .pdf files.
                    System.Diagnostics.Process.Start(saveFileName)
                    Return
                Catch ex
                    log.WriteToErrorLog(ex.Message, log.WhoCalledMe, "Error Information.")
                    Return
                End Try

            End If

            '************************************************************
            '
            ' für alle Schachtleitung überblick drucken
            '
            '************************************************************

            If (flag = 0) Then
                ' RadioButton1 prints every section; otherwise only the section whose id is in
                ' cS.sectionID is printed.
                If RadioButton1.Checked Then
                    rows = 0
                    ProgressBar1.Maximum = dSenses.Rows.Count
                    ' Iterates sections in S_Counter order and selects each section's observations
                    ' from the joined table.
                    For Each sectionRow As DataRow In dSenses.Rows
                        sid = sectionRow("S_ID").ToString

                        ' S_ID is quoted as a string literal in the DataTable filter expression.
                        ' The sort puts observations in order of their position along the section.
                        sectionFilter = "S_ID= '" + sid + "'"
                        sort_sectionPointConnection = "SO_Position ASC"
                        selectedSenses = dSensesMain.Select(sectionFilter, sort_sectionPointConnection)

                        ' A graph needs at least two observations, so a section with fewer gets no
                        ' page at all, not even photo pages. The grid check at the end reports
                        ' these sections to the user.
                        If (selectedSenses.Length < 2) Then
                            Continue For
                        End If

                        currenPage = pdfDoc.AddPage()

                        ' AC and DECH have their own graphics here; every other standard uses
                        ' draw.
                        If Standard = "AC" Then
                            drawAC.draw(selectedSenses, selectedSenses, currenPage, pageindex, Me.status, logo)
                        Else
                            If Standard = "DECH" Then
                                draw.drawDECH(selectedSenses, selectedSenses, currenPage, pageindex, Me.status, logo)
                            Else
                                draw.draw(selectedSenses, selectedSenses, currenPage, pageindex, Me.status, logo)
                            End If
                        End If

                        rows = rows + 1
                        ProgressBar1.Value = rows
                        ProgressBar1.Update()
                        Label2.Text = rows

                        ' Lets the form repaint the progress bar and label between sections,
                        ' because this loop runs on the UI thread.
                        Application.DoEvents()

                        pageindex = pageindex + 1

                        ' Section photos
                        Try


                            ' The first pass only counts photo rows, so that PhotoPos can be sized
                            ' before it is filled. A flag whose text is "-1" together with a
                            ' non-null file name marks a photo. With no photos, ReDim gets upper
                            ' bound -1, which is an empty array, and no photo pages follow.
                            SectionPhotoCounter = 0
                            For Each rowSection In selectedSenses

                                If rowSection("SO_PhotoFlag1").ToString = "-1" And Not IsDBNull(rowSection("SO_PhotoFilename1")) Then
                                    SectionPhotoCounter += 1
                                End If
                            Next

                            ' PhotoPos has one row per photo, with column 0 the file name, column
                            ' 1 the observation text and column 2 the position.
                            ReDim PhotoPos(SectionPhotoCounter - 1, 2)
                            SectionPhotoCounter = 0

                            For Each rowSection In selectedSenses

                                ' The fill pass also rejects empty file names, which the counting
                                ' pass accepts. Rows skipped this way leave unfilled slots at the
                                ' end of PhotoPos, and the page count below uses only the filled
                                ' count.
                                If rowSection("SO_PhotoFlag1").ToString = "-1" And Not IsDBNull(rowSection("SO_PhotoFilename1")) And Not IsNothing(rowSection("SO_PhotoFilename1")) And rowSection("SO_PhotoFilename1").ToString <> "" Then
                                    'there are photos
                                    'add missing metadata
                                    '---------------------------
                                    If IsDBNull(rowSection("SO_Text")) Then rowSection("SO_Text") = "-"
                                    ' These defaults are written back into the rows of dSensesMain
                                    ' itself, so later selections of the same section see "-" and
                                    ' "0.0" in place of DBNull.
                                    If IsDBNull(rowSection("SO_Position")) Then rowSection("SO_Position") = "0.0"
                                    '----------------------------

                                    PhotoPos(SectionPhotoCounter, 0) = rowSection("SO_PhotoFilename1")
                                    PhotoPos(SectionPhotoCounter, 1) = rowSection("SO_Text")
                                    PhotoPos(SectionPhotoCounter, 2) = rowSection("SO_Position")
                                    SectionPhotoCounter = SectionPhotoCounter + 1
                                End If
                            Next

                            ' The number of photo pages is half the photo count, rounded away from
                            ' zero. For example, 5 photos give 2.5, which becomes 3 pages, and 4
                            ' photos give 2. Each page receives its index x together with the full
                            ' PhotoPos array.
                            SectionPhotoCounter = Math.Round(SectionPhotoCounter / 2, MidpointRounding.AwayFromZero)

                            ' Any exception in the photo part is logged, and the loop moves on to
                            ' the next section. pageindex keeps the value reached before the
                            ' failure.
                            For x = 0 To SectionPhotoCounter - 1

                                section_pdfPage = pdfDoc.AddPage()
                                If Standard = "AC" Then
                                    drawAC.drawFoto(selectedSenses, selectedSenses, section_pdfPage, PhotoPos, x, Me.currentprojectfotos, pageindex, Me.status, logo)
                                Else
                                    If Standard = "DECH" Then
                                        draw.drawFotoDECH(selectedSenses, selectedSenses, section_pdfPage, PhotoPos, x, Me.currentprojectfotos, pageindex, Me.status, logo)
                                    Else
                                        draw.drawFoto(selectedSenses, selectedSenses, section_pdfPage, PhotoPos, x, Me.currentprojectfotos, pageindex, Me.status, logo)
                                    End If
                                End If
                                pageindex = pageindex + 1
                            Next

                        Catch exPhotos
                            log.WriteToErrorLog(exPhotos.Message, log.WhoCalledMe, "Error Information.")
                        End Try

                        ' CheckBox3 adds a per-section scheme page. Here Scheme receives this
                        ' section's selected rows, where the front-page calls passed Nothing.
                        If CheckBox3.Checked Then

                            Try

                                currenPage = pdfDoc.AddPage()
                                draw.Scheme(currenPage, pageindex, Me.status, logo, currentproject + "\ProjectDrawing.png", 4, logo, selectedSenses)
                                pageindex = pageindex + 1

                            Catch exSectionScheme
                            End Try

                        Else

                        End If

                    Next
                Else
                    ' The single-section case sets the progress bar to a one-step range and
                    ' reports 1 once the section is done.
                    rows = 1
                    ProgressBar1.Maximum = 1
                    sectionFilter = "S_ID= '" + cS.sectionID + "'"
                    sort_sectionPointConnection = "SO_Position ASC"
                    selectedSenses = dSensesMain.Select(sectionFilter, sort_sectionPointConnection)

                    ' With fewer than two observations nothing is drawn for this section, but the
                    ' report is still saved below with only the front pages.
                    If (selectedSenses.Length < 2) Then
                    Else

                        currenPage = pdfDoc.AddPage()
                        If Standard = "AC" Then
                            drawAC.draw(selectedSenses, selectedSenses, currenPage, pageindex, Me.status, logo)
                        Else
                            If Standard = "DECH" Then
                                draw.drawDECH(selectedSenses, selectedSenses, currenPage, pageindex, Me.status, logo)
                            Else
                                draw.draw(selectedSenses, selectedSenses, currenPage, pageindex, Me.status, logo)
                            End If
                        End If

                        pageindex = pageindex + 1

                        ' Section photos
                        SectionPhotoCounter = 0
                        photoSize = 0.1
                        For Each rowSection In selectedSenses
                            ' If the photo flag is DBNull, set it to zero
                            If IsDBNull(rowSection("SO_PhotoFlag1")) Then rowSection("SO_PhotoFlag1") = 0
                            ' Unlike the other branches, this one treats any nonzero flag as a
                            ' photo, after replacing a DBNull flag with 0 in the shared table.
                            ' That replacement lets the <> comparison work on a number.
                            If Not IsDBNull(rowSection("SO_PhotoFilename1")) Then
                                If rowSection("SO_PhotoFlag1") <> 0 Then
                                    SectionPhotoCounter += 1
                                End If
                            End If
                        Next

                        ' Same two-pass layout as the all-sections loop: count first, then fill
                        ' PhotoPos up to the counted size.
                        ReDim PhotoPos(SectionPhotoCounter - 1, 2)
                        SectionPhotoCounter = 0
                        For Each rowSection In selectedSenses
                            ' If the photo flag is DBNull, set it to zero
                            If IsDBNull(rowSection("SO_PhotoFlag1")) Then rowSection("SO_PhotoFlag1") = 0
                            If Not IsDBNull(rowSection("SO_PhotoFilename1")) Then

                                ' The fill condition adds the empty-name test that the counting
                                ' pass above does not have.
                                If (rowSection("SO_PhotoFlag1") <> 0) And Not IsNothing(rowSection("SO_PhotoFilename1")) And Not (rowSection("SO_PhotoFilename1") = "") Then
                                    'there are photos
                                    'add missing metadata
                                    '--------------------------------
                                    If IsDBNull(rowSection("SO_Text")) Then rowSection("SO_Text") = "-"
                                    If IsDBNull(rowSection("SO_Position")) Then rowSection("SO_Position") = "0.0"
                                    '--------------------------------

                                    PhotoPos(SectionPhotoCounter, 0) = rowSection("SO_PhotoFilename1")
                                    PhotoPos(SectionPhotoCounter, 1) = rowSection("SO_Text")
                                    PhotoPos(SectionPhotoCounter, 2) = rowSection("SO_Position")
                                    SectionPhotoCounter = SectionPhotoCounter + 1

                                End If

                            End If
                        Next

                        ' Same page count rule, so 3 photos give 2 pages. This branch has no Try
                        ' around the photo pages, so an error here reaches the outer handler and
                        ' the report is not saved.
                        SectionPhotoCounter = Math.Round(SectionPhotoCounter / 2, MidpointRounding.AwayFromZero)

                        For x = 0 To SectionPhotoCounter - 1

                            section_pdfPage = pdfDoc.AddPage()
                            If Standard = "AC" Then
                                drawAC.drawFoto(selectedSenses, selectedSenses, section_pdfPage, PhotoPos, x, Me.currentprojectfotos, pageindex, Me.status, logo)
                            Else
                                If Standard = "DECH" Then
                                    draw.drawFotoDECH(selectedSenses, selectedSenses, section_pdfPage, PhotoPos, x, Me.currentprojectfotos, pageindex, Me.status, logo)
                                Else
                                    draw.drawFoto(selectedSenses, selectedSenses, section_pdfPage, PhotoPos, x, Me.currentprojectfotos, pageindex, Me.status, logo)
                                End If
                            End If

                            pageindex = pageindex + 1
                        Next

                        If CheckBox3.Checked Then

                            Try

                                currenPage = pdfDoc.AddPage()
                                draw.Scheme(currenPage, pageindex, Me.status, logo, currentproject + "\ProjectDrawing.png", 4, logo, selectedSenses)
                                pageindex = pageindex + 1

                            Catch exSingleScheme
                            End Try

                        Else

                        End If

                        ProgressBar1.Value = 1
                        ProgressBar1.Update()
                        Label2.Text = rows

                        Application.DoEvents()

                    End If

                End If

                ' Every earlier file in the PDF folder is deleted before the new report is saved.
                ' Subdirectories there are left in place.
                If System.IO.Directory.Exists(Me.currentproject + "\PDF\") Then

                    ' Every file already in the PDF folder is deleted first, so after saving only
                    ' the new timestamped report remains there. Combining the folder with the
                    ' file's name yields the same path that GetFiles returned.
                    Dim files() As String = System.IO.Directory.GetFiles(Me.currentproject + "\PDF\")

                    For Each key In files ' loop over collection
                        System.IO.File.Delete(System.IO.Path.Combine(Me.currentproject + "\PDF\", System.IO.Path.GetFileName(key)))
                    Next
                Else
                    System.IO.Directory.CreateDirectory(Me.currentproject + "\PDF\")
                End If


                ' The name is built again here from the current time, so it reflects when saving
                ' happens, not when generation started.
                saveFileName = currentproject + "\PDF\WinCan_SelviNix_Report" + Date.Now.ToString("yyyyMMdd_HHmmss") + ".pdf"
                ' addPDFDoc runs on the finished document before Save, so anything it changes or
                ' appends is part of the saved file.
                addPDFDoc(pdfDoc)
                pdfDoc.Save(saveFileName)

                ' CheckBox1 hands the saved file to openclient. Otherwise the "MiniLite" key in
                ' the General section of the INI file decides what is opened.
                If (CheckBox1.Checked) Then
                    openclient(saveFileName)        ' open file in external program
                Else
                    Try
                        ' A missing file, section or key ends up in this Catch and is shown in a
                        ' message box. In that case the saved report is not opened.
                        Dim source As New Nini.Config.IniConfigSource(configfile)

                        Dim Minislite As String = source.Configs("General").Get("MiniLite")
                        ' When MiniLite is "1", Explorer opens on the folder containing the
                        ' report. Any other value opens the PDF itself with its associated
                        ' program.
                        If Minislite = "1" Then
                            System.Diagnostics.Process.Start("explorer.exe", System.IO.Path.GetDirectoryName(saveFileName))
                        Else
                            System.Diagnostics.Process.Start(saveFileName)
                        End If
                    Catch exConfig
                        MessageBox.Show(exConfig.Message)
                    End Try
                End If

            Else

                ' The maximum is twice the section count because both loops below add to rows.
                ' rows starts at 0 here, since VB initialises locals. Sections skipped in the
                ' first loop keep the final value below this maximum.
                ProgressBar1.Minimum = 0
                ProgressBar1.Maximum = dSenses.Rows.Count * 2
                For Each sectionRow As DataRow In dSenses.Rows
                    sid = sectionRow("S_ID").ToString

                    sectionFilter = "S_ID= '" + sid + "'"
                    sort_sectionPointConnection = "SO_Position ASC"
                    selectedSenses = dSensesMain.Select(sectionFilter, sort_sectionPointConnection)

                    ' The overview document skips sections with fewer than two observations, just
                    ' as the flag-0 report does.
                    If (selectedSenses.Length < 2) Then
                        Continue For
                    End If

                    currenPage = pdfDoc.AddPage()

                    If Standard = "AC" Then
                        drawAC.draw(selectedSenses, selectedSenses, currenPage, pageindex, Me.status, logo)
                    ElseIf Standard = "DECH" Then
                        draw.drawDECH(selectedSenses, selectedSenses, currenPage, pageindex, Me.status, logo)
                    Else
                        draw.draw(selectedSenses, selectedSenses, currenPage, pageindex, Me.status, logo)
                    End If

                    rows = rows + 1
                    ProgressBar1.Value = rows
                    ProgressBar1.Update()
                    Label2.Text = rows

                    Application.DoEvents()

                    pageindex = pageindex + 1

                    '########################
                    ' section photos
                    '########################

                    Try
                        SectionPhotoCounter = 0
                        For Each absLi In selectedSenses
                            If absLi("SO_PhotoFlag1").ToString = "-1" And Not IsDBNull(absLi("SO_PhotoFilename1")) Then SectionPhotoCounter += 1
                        Next

                        ReDim PhotoPos(SectionPhotoCounter - 1, 2)
                        SectionPhotoCounter = 0
                        For Each absLi In selectedSenses

                            If absLi("SO_PhotoFlag1").ToString = "-1" And Not IsDBNull(absLi("SO_PhotoFilename1")) And Not IsNothing(absLi("SO_PhotoFilename1")) And absLi("SO_PhotoFilename1").ToString <> "" Then
                                'there are photos

                                If IsDBNull(absLi("SO_Text")) Then absLi("SO_Text") = "-"
                                If IsDBNull(absLi("SO_Position")) Then absLi("SO_Position") = "0.0"

                                PhotoPos(SectionPhotoCounter, 0) = absLi("SO_PhotoFilename1")
                                PhotoPos(SectionPhotoCounter, 1) = absLi("SO_Text")
                                PhotoPos(SectionPhotoCounter, 2) = absLi("SO_Position")
                                SectionPhotoCounter = SectionPhotoCounter + 1
                            End If

                        Next

                        SectionPhotoCounter = Math.Round(SectionPhotoCounter / 2, MidpointRounding.AwayFromZero)

                        For x = 0 To SectionPhotoCounter - 1
                            section_pdfPage = pdfDoc.AddPage()
                            If Standard = "AC" Then
                                drawAC.drawFoto(selectedSenses, selectedSenses, section_pdfPage, PhotoPos, x, Me.currentprojectfotos, pageindex, Me.status, logo)
                            Else
                                If Standard = "DECH" Then
                                    draw.drawFotoDECH(selectedSenses, selectedSenses, section_pdfPage, PhotoPos, x, Me.currentprojectfotos, pageindex, Me.status, logo)
                                Else
                                    draw.drawFoto(selectedSenses, selectedSenses, section_pdfPage, PhotoPos, x, Me.currentprojectfotos, pageindex, Me.status, logo)
                                End If

                            End If
                            pageindex = pageindex + 1
                        Next

                        If CheckBox3.Checked Then

                            Try

                                currenPage = pdfDoc.AddPage()
                                draw.Scheme(currenPage, pageindex, Me.status, logo, currentproject + "\ProjectDrawing.png", 4, logo, selectedSenses)
                                pageindex = pageindex + 1

                            Catch exOverviewScheme
                            End Try

                        Else

                        End If

                    Catch exOverviewPhotos
                        log.WriteToErrorLog(exOverviewPhotos.Message, log.WhoCalledMe, "Error Information.")
                    End Try
                Next

                If System.IO.Directory.Exists(ViewerProject) Then
                Else
                    System.IO.Directory.CreateDirectory(ViewerProject)
                End If
                ' sid still holds the id of the last section in dSenses, so the overview file is
                ' named after that section. With no sections at all, sid is Nothing and
                ' concatenates as an empty string.
                saveFileName2 = ViewerProject + "Overview__" + sid + ".pdf"
                pdfDoc.Save(saveFileName2)

                ' one file per section
                For Each sectionRow As DataRow In dSenses.Rows
                    ' Each section gets a fresh document numbered from 1, without the cover or
                    ' front scheme pages. This loop does not skip sections with fewer than two
                    ' observations, so every section gets a file.
                    pageindex = 1
                    pdfDoc = New PdfDocument()
                    sid = sectionRow("S_ID").ToString
                    sectionFilter = "S_ID= '" + sid + "'"
                    sort_sectionPointConnection = "SO_Position ASC"
                    selectedSenses = dSensesMain.Select(sectionFilter, sort_sectionPointConnection)
                    rows = rows + 1
                    sectionFilter = "S_ID= '" + sid + "'"
                    sort_sectionPointConnection = "SO_Position ASC"
                    selectedSenses = dSensesMain.Select(sectionFilter, sort_sectionPointConnection)

                    ' The graph page is drawn even for a section with zero or one observation.
                    ' Only the overview loop above applies the two-observation rule.
                    currenPage = pdfDoc.AddPage()
                    If Standard = "AC" Then
                        drawAC.draw(selectedSenses, selectedSenses, currenPage, pageindex, Me.status, logo)
                    ElseIf Standard = "DECH" Then
                        draw.drawDECH(selectedSenses, selectedSenses, currenPage, pageindex, Me.status, logo)
                    Else
                        draw.draw(selectedSenses, selectedSenses, currenPage, pageindex, Me.status, logo)
                    End If

                    pageindex = pageindex + 1

                    PhotoCounter = 0
                    photoSize = 0.1
                    For Each li In selectedSenses
                        ' If the photo flag is DBNull, set it to zero
                        If IsDBNull(li("SO_PhotoFlag1")) Then li("SO_PhotoFlag1") = 0
                        If Not IsDBNull(li("SO_PhotoFilename1")) Then
                            ' Photos here are detected by a nonzero flag, after a DBNull flag has
                            ' been set to 0 in the shared table, matching the single-section
                            ' branch.
                            If li("SO_PhotoFlag1") <> 0 Then
                                PhotoCounter += 1
                            End If
                        End If
                    Next

                    ReDim PhotoPos2(PhotoCounter - 1, 2)
                    PhotoCounter = 0
                    For Each li In selectedSenses
                        ' If the photo flag is DBNull, set it to zero
                        If IsDBNull(li("SO_PhotoFlag1")) Then li("SO_PhotoFlag1") = 0
                        If Not IsDBNull(li("SO_PhotoFilename1")) Then

                            ' As in the other fill passes, empty file names are excluded only
                            ' here, so PhotoPos2 may end with unfilled slots while PhotoCounter
                            ' counts only the filled ones.
                            If (li("SO_PhotoFlag1") <> 0) And Not IsNothing(li("SO_PhotoFilename1")) And Not (li("SO_PhotoFilename1") = "") Then
                                If IsDBNull(li("SO_Text")) Then li("SO_Text") = "-"
                                If IsDBNull(li("SO_Position")) Then li("SO_Position") = "0.0"

                                PhotoPos2(PhotoCounter, 0) = li("SO_PhotoFilename1")
                                PhotoPos2(PhotoCounter, 1) = li("SO_Text")
                                PhotoPos2(PhotoCounter, 2) = li("SO_Position")
                                PhotoCounter = PhotoCounter + 1

                            End If

                        End If
                    Next

                    ' For example, 1 photo gives 0.5, which rounds away from zero to 1 photo page.
                    PhotoCounter = Math.Round(PhotoCounter / 2, MidpointRounding.AwayFromZero)

                    For i = 0 To PhotoCounter - 1

                        viewerPage = pdfDoc.AddPage()
                        If Standard = "AC" Then
                            drawAC.drawFoto(selectedSenses, selectedSenses, viewerPage, PhotoPos2, i, Me.currentprojectfotos, pageindex, Me.status, logo)
                        Else
                            If Standard = "DECH" Then
                                draw.drawFotoDECH(selectedSenses, selectedSenses, viewerPage, PhotoPos2, i, Me.currentprojectfotos, pageindex, Me.status, logo)
                            Else
                                draw.drawFoto(selectedSenses, selectedSenses, viewerPage, PhotoPos2, i, Me.currentprojectfotos, pageindex, Me.status, logo)
                            End If
                        End If

                        pageindex = pageindex + 1
                    Next

                    If CheckBox3.Checked Then

                        Try

                            currenPage = pdfDoc.AddPage()
                            draw.Scheme(currenPage, pageindex, Me.status, logo, currentproject + "\ProjectDrawing.png", 4, logo, selectedSenses)
                            pageindex = pageindex + 1

                        Catch exViewerScheme
                        End Try

                    Else

                    End If

                    ProgressBar1.Value = rows
                    ProgressBar1.Update()
                    Label2.Text = rows

                    Application.DoEvents()

                    ' Checked on every iteration, so the folder exists before each per-section
                    ' Save.
                    If System.IO.Directory.Exists(ViewerProject) Then
                    Else
                        System.IO.Directory.CreateDirectory(ViewerProject)
                    End If
                    ' Each per-section file is named by its S_ID alone. A later run overwrites a
                    ' file with the same id.
                    saveFileName2 = ViewerProject + sid + ".pdf"
                    pdfDoc.Save(saveFileName2)
                Next
            End If

            ' Resetting the bar after generation leaves it empty for the next run.
            ProgressBar1.Value = 0
            ProgressBar1.Refresh()
            ProgressBar1.Update()

            Try
                For Each data In UltraGridSec.Rows

                    ' Child band 0 of each section row in UltraGridSec holds its observations.
                    ' Fewer than two matches the rule that suppressed graph pages above, so the
                    ' user is told which sections lack a graph.
                    Dim childBandCount As Integer = UltraGridSec.DisplayLayout.Rows(data.Index).ChildBands(0).Rows.Count

                    If childBandCount < 2 Then

                        Dim tmpStringDE As String = "Haltung " + (data.Index + 1).ToString() + " hat weniger als 2 Beobachtungen, daher wird bei dieser Haltung keine Grafik gedruckt."
                        Dim tmpStringEn As String = "Section " + (data.Index + 1).ToString() + " has less than 2 observations, therefore there won't be a pipe graph for this section."

                        ' The section number shown is the grid index plus 1, so the first grid row
                        ' is reported as section 1.
                        If lang = "ge" Or lang = "de" Or lang = "dech" Then
                            MessageBox.Show(tmpStringDE)
                        Else
                            MessageBox.Show(tmpStringEn)
                        End If

                    End If

                Next
            Catch exGrid
            End Try

        Catch exMain As Exception
            ' Errors that escape the inner handlers, such as a failed database open or a failed
            ' Save, are only logged. No message is shown, and no PDF is produced when the failure
            ' comes before saving.
            log.WriteToErrorLog(exMain.Message, log.WhoCalledMe, "Error Information.")
        End Try
    End Sub
End Class

' Builds inspection reports and handles a group of buttons on the main form. GetPrintData_JP reads
' sections, inspections and observations from the project's Jet database, groups the joined rows
' by section and hands each group to a drawing class that writes pages into a PDF, advancing a
' progress bar as it goes. Button29 adds a new section with one inspection and one observation,
' copies master data from the section that had the highest counter, then reloads the grids and
' selects the new row. startPA grabs a video frame to a JPEG and passes a semicolon-separated
' argument string to the object held in pa. The remaining handlers toggle overlay state, step
' through the section grid and send a Ctrl+Alt+arrow key chord.
Imports TORLATIX.Tech.Multimedia
Imports System.ServiceModel
Imports IxviTix.ReportService
Imports System.Management
Imports System.Globalization
Imports System.Threading

Imports Infragistics.Win.UltraWinToolbars.ToolbarTool

Imports Infragistics.Win.UltraWinGrid.ExcelExport
Imports System.IO
Imports Nini.Config
Imports TORLATIX.Core.clsCore
Imports TORLATIX.Tech.clsTech
Imports TORLATIX.Core.clsLogging




Partial Public Class Form1
    Inherits System.Windows.Forms.Form



    ''' <summary>
    ''' Only flag 0 produces output; any other value skips straight to resetting the progress bar.
    ''' Every exception is logged and swallowed, so a caller cannot tell whether the PDF was
    ''' written.
    ''' </summary>
    Public Sub GetPrintData_JP(flag As Integer, Optional ViewerProject As String = "")
        Try

            ' Set a variable to the Documents path.
            Dim mydocpath As String = currentproject

            '--------------------------------------------------------------------
            Dim cmd As New System.Data.OleDb.OleDbCommand

            ' dt receives the three-way join with one row per observation, and dt1 receives every
            ' section ID; the loop over dt1 decides which sections get pages.
            Dim dt As New System.Data.DataTable
            Dim dt1 As New System.Data.DataTable

            Dim DBPath As String
            ' The database file sits in the project's DB subfolder under the name held in
            ' currentprojectDB.
            DBPath = mydocpath & "\DB\" & currentprojectDB


            Dim dbConnection As New System.Data.OleDb.OleDbConnection
            ' The Jet 4.0 OLE DB provider is 32-bit only, so this code needs a 32-bit process.
            dbConnection.ConnectionString = _
             "Provider=Microsoft.Jet.OLEDB.4.0;" & _
                "Data Source=" & DBPath

            Dim objDataAdapter As System.Data.OleDb.OleDbDataAdapter
            Dim objDataAdapter2 As System.Data.OleDb.OleDbDataAdapter

            Dim fromSectionquery As String = "Select S_ID from S_T;"

            ' Because both joins are inner joins, a section with no inspection, or an inspection
            ' with no observations, contributes no rows and later gets no page.
            Dim Reportquery As String = "SELECT S_T.S_Sectionlength,SI_InspDate, S_Spare1, S_Spare2, S_Spare3, S_Spare4, S_Spare5, S_SectionType,SI_InspectedLength,S_Type, S_Memo, SI_Memo, S_City,S_T.S_SectionlengthFeet,S_T.S_StartStreet, S_T.S_Counter, S_T.S_Location, S_T.S_Situation, S_T.S_Sectionname, S_T.S_SectionPurpose, S_T.S_SectionUse, S_T.S_PipeShape, S_T.S_PipeDia, S_T.S_PipeWidth, S_LocationDetails ,SI_InspectedLength, S_T.S_ID, SI_T.SI_ID, SI_T.SI_InspectionDir, SI_T.SI_Date,SI_T.SI_Cleaned, SI_T.SI_Time, SI_T.SI_Operator,SO_PhotoFlag1, SO_T.SO_Position, SO_T.SO_PositionFeet, SO_T.SO_Text, SO_T.SO_MPEGPosition, SO_T.SO_Photonumber1,S_StartNode,SO_PhotoFilename1,S_EndNode,S_PipeMaterial, SO_T.SO_OpCode, S_T.S_Sectionlength FROM (S_T INNER JOIN SI_T ON S_T.S_ID = SI_T.SI_Section_ID) INNER JOIN SO_T ON SI_T.SI_ID = SO_T.SO_Inspecs_ID ;"
            Dim count1 As Integer
            Dim count2 As Integer
            ' Both tables are filled on the one open connection and it is closed before drawing,
            ' so all page work runs on in-memory data.
            dbConnection.Open()
            ' Create a new data adapters based on the Sql command object.
            objDataAdapter = New System.Data.OleDb.OleDbDataAdapter(Reportquery, dbConnection)
            objDataAdapter2 = New System.Data.OleDb.OleDbDataAdapter(fromSectionquery, dbConnection)

            ' Populates the data tables from the database.
            count1 = objDataAdapter.Fill(dt)
            count2 = objDataAdapter2.Fill(dt1)
            dbConnection.Close()
            ' One drawing instance serves every section in the loop below.
            Dim clsDraw_JP As New clsDraw_JP()
            Dim pdfdoc As New iTextSharp.text.Document

            ' FileMode.Create overwrites any earlier file at this fixed path on every run. The path is the
            ' project folder (a drive root such as c:\ is no folder under Mono).
            iTextSharp.text.pdf.PdfWriter.GetInstance(pdfdoc, New System.IO.FileStream(mydocpath & "\cjk.pdf", System.IO.FileMode.Create))
            pdfdoc.Open()
            Dim osdid As String = ""
            ' A CJK font from iTextSharp's built-in Asian font set at size 8. NOT_EMBEDDED keeps
            ' the glyphs out of the file, so the PDF viewer must supply a matching font.
            Dim bf As iTextSharp.text.pdf.BaseFont = iTextSharp.text.pdf.BaseFont.CreateFont("HeiseiKakuGo-W5", "UniJIS-UCS2-H", iTextSharp.text.pdf.BaseFont.NOT_EMBEDDED)
            Dim cjkFont As iTextSharp.text.Font = New iTextSharp.text.Font(bf, 8)
            Dim text As iTextSharp.text.Paragraph = New iTextSharp.text.Paragraph(osdid, cjkFont)


            pdfdoc.NewPage()
            ProgressBar1.Minimum = 0
            ' linecount starts at 1 and rises only after a section is drawn, so each draw call
            ' receives the ordinal of that section among the drawn ones.
            Dim linecount As Integer = 1
            If flag = 0 Then
                Dim current_sectioncount As Integer = 0
                ' The maximum counts every section ID, but the value only rises for drawn
                ' sections, so the bar stops short of full when sections are skipped.
                ProgressBar1.Maximum = dt1.Rows.Count

                For Each thisRowSect As DataRow In dt1.Rows
                    Dim ild As String = thisRowSect("S_ID").ToString
                    ' The row filter quotes the ID as a string literal, and the sort puts
                    ' observations in ascending SO_Position order, so they reach the drawing code
                    ' in order along the pipe.
                    Dim filterSecttect As String = "S_ID= '" & ild & "'"
                    Dim sortSectect As String = "SO_Position ASC"
                    Dim drArrSect As DataRow() = dt.[Select](filterSecttect, sortSectect)
                    ' Sections with fewer than two joined rows are skipped: no page, no count and
                    ' no progress step. A section with exactly one observation is therefore left
                    ' out of the report.
                    If drArrSect.Length < 2 Then
                    Else
                        pdfdoc.NewPage()
                        ' The same sorted array is passed twice, together with the running ordinal
                        ' and the form's status and logo values.
                        clsDraw_JP.draw(drArrSect, drArrSect, pdfdoc, linecount, status, logo)
                        current_sectioncount = current_sectioncount + 1
                        ProgressBar1.Value = current_sectioncount

                        ProgressBar1.Update()
                        Label2.Text = current_sectioncount

                        ' DoEvents lets the label and bar repaint during a long export. It also
                        ' lets other form events, such as button clicks, run in the middle of the
                        ' loop.
                        Application.DoEvents()
                        linecount = linecount + 1
                    End If
                Next
                ' Closing the document writes the finished PDF. This only happens in the flag 0
                ' branch.
                pdfdoc.Close()

            Else
            End If
            ' The bar is reset even though the export has finished, so it does not keep showing
            ' the last section count.
            ProgressBar1.Value = 0

            ProgressBar1.Refresh()
            ProgressBar1.Update()

        Catch ex As Exception
            log.WriteToErrorLog(ex.Message, log.WhoCalledMe, "Error Information.")

        End Try
    End Sub

    ''' <summary>
    ''' Appends every page of the file named in PDFFile to doc, in page order. A PDFFile of three
    ''' characters or fewer is treated as no file. Import mode is what PdfSharp requires before
    ''' pages can be added to another document. Errors are swallowed, so doc keeps any pages added
    ''' before a failure.
    ''' </summary>
    Sub addPDFDoc(ByRef doc As PdfSharp.Pdf.PdfDocument)

        Try
            If PDFFile.Length > 3 Then

                Dim inputDocument As PdfSharp.Pdf.PdfDocument = PdfSharp.Pdf.IO.PdfReader.Open(PDFFile, PdfSharp.Pdf.IO.PdfDocumentOpenMode.Import)

                Dim count As Integer = inputDocument.PageCount

                For idx As Integer = 0 To count - 1

                    Dim page As PdfSharp.Pdf.PdfPage = inputDocument.Pages(idx)

                    doc.AddPage(page)
                Next
            End If
        Catch ex As Exception


        End Try



    End Sub



    ''' <summary>
    ''' Hands the file path and a fixed title string to clsMapi.SendMail. Failures are logged. The
    ''' function has no declared return type and returns Nothing.
    ''' </summary>
    Public Function openclient(ByVal file As String)
        Try
            Dim m As New clsMapi
            m.SendMail(file, "WinCan Report")
        Catch ex As Exception
            log.WriteToErrorLog(ex.Message, log.WhoCalledMe, "Error Information.")

        End Try


    End Function

    ''' <summary>
    ''' Resets the bar, then chooses the export by Standard: "JP" uses the CJK-font path with flag
    ''' 0, and any other value uses GetPrintData. Errors are dropped silently.
    ''' </summary>
    Private Sub Button23_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button23.Click
        Try
            Me.ProgressBar1.Value = 0
            Me.ProgressBar1.Update()
            Me.ProgressBar1.Refresh()
            If Standard = "JP" Then
                GetPrintData_JP(0, "")
            Else
                GetPrintData(0, "")
            End If

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' The two radio buttons are kept mutually exclusive. Unchecking the other one raises its
    ''' handler, but its Checked is then False, so the handlers do not loop.
    ''' </summary>
    Private Sub RadioButton2_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioButton2.CheckedChanged
        If RadioButton2.Checked = True Then
            RadioButton1.Checked = False
        End If
    End Sub

    Private Sub RadioButton1_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioButton1.CheckedChanged
        If RadioButton1.Checked = True Then
            RadioButton2.Checked = False
        End If
    End Sub

    ''' <summary>
    ''' Starts False, so the first call sends the Down chord, and calls alternate after that.
    ''' </summary>
    Dim sFlip As Boolean
    ''' <summary>
    ''' Sends Ctrl, Alt and an arrow key down, then releases them in reverse order; a flag value of
    ''' 2 in keybd_event means key up. What the chord does depends on whatever handles it
    ''' system-wide.
    ''' </summary>
    Private Sub cmd_FlipScreen_Click()
        If sFlip Then 'flip device to landscape / left-upper sight / no flipping
            keybd_event(Keys.ControlKey, 0, 0, 0)
            keybd_event(Keys.Menu, 0, 0, 0)
            keybd_event(VK_UP, 0, 0, 0)
            keybd_event(VK_UP, 0, 2, 0)
            keybd_event(Keys.Menu, 0, 2, 0)
            keybd_event(Keys.ControlKey, 0, 2, 0)
        Else
            keybd_event(Keys.ControlKey, 0, 0, 0)
            keybd_event(Keys.Menu, 0, 0, 0)
            keybd_event(VK_DOWN, 0, 0, 0)
            keybd_event(VK_DOWN, 0, 2, 0)
            keybd_event(Keys.Menu, 0, 2, 0)
            keybd_event(Keys.ControlKey, 0, 2, 0)
        End If
        ' The toggle comes after the keystrokes, so the state names the chord the next call will
        ' send.
        sFlip = Not sFlip
    End Sub

    ''' <summary>
    ''' Clearing init before initializeVideo also stops picLiveVideo_SizeChanged from repainting
    ''' while the video is set up again.
    ''' </summary>
    Private Sub Button27_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button27.Click
        Try
            cmd_FlipScreen_Click()
            init = False
            initializeVideo()
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Repaints only once init is True, logging the new bounds as a warning. Resizes during
    ''' start-up are ignored.
    ''' </summary>
    Private Sub picLiveVideo_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles picLiveVideo.SizeChanged
        Try
            If init Then
                WriteForcedMsg(TORLATIX.Core.clsLogging.enmMsgTypes.LL_WARN, TORLATIX.Core.clsCore.enmClassTypes.CT_FORM, "", "picLiveVideo_SizeChanged", "Location: " & picLiveVideo.Location.ToString & " , Size: " & picLiveVideo.Size.ToString)
                Grabber.Repaint()
                picLiveVideo.Refresh()
            Else
            End If

        Catch ex As Exception
            log.WriteToErrorLog(ex.Message, log.WhoCalledMe, "Error Information.")
        End Try
    End Sub

    ''' <summary>
    ''' The diameter comes from the first row of UltraGrid5 and the direction from the first row of
    ''' UltraGrid4. A DBNull diameter shows a message and stops. Any other error in the first block
    ''' is ignored, leaving diameter 0 and direction -1.
    ''' </summary>
    Public Sub startPA(Optional ByVal parameter As String = "")

        Dim d As String = parameter

        Dim diameter_number As Integer = 0
        Dim location_direction As Integer = -1

        Try
            If IsDBNull(Me.UltraGrid5.Rows(0).Cells("S_PipeDia").Value) Then

                ' The message language follows the current culture's two-letter code: Norwegian
                ' for "no", German for "de", English otherwise.
                Select Case System.Globalization.CultureInfo.CurrentCulture.TwoLetterISOLanguageName



                    Case "no"
                        MessageBox.Show("Diameter mangler. Vennligst fyll.")
                    Case "de"
                        MessageBox.Show("Bitte den Rohrdurchmesser bei den Stammdaten der Haltung angeben. Dies ist eine Voraussetzung für den PhotoAssistenten.")
                    Case Else
                        MessageBox.Show("Please fill in Diameter information.")
                End Select


                Exit Sub
            End If

            diameter_number = CInt(Me.UltraGrid5.Rows(0).Cells("S_PipeDia").Value)

            ' "D" maps to -1; any other value maps to 1.
            If Me.UltraGrid4.Rows(0).Cells("SI_InspectionDir").Value = "D" Then
                location_direction = -1
            Else
                location_direction = 1
            End If
        Catch ex As Exception

        End Try

        Try

            If Not System.IO.Directory.Exists(Application.StartupPath & "\TEMP") Then
                System.IO.Directory.CreateDirectory(Application.StartupPath & "\TEMP")
            End If

            Dim win_api As New clsWinAPI

            Try
                ' The template ini is copied only when this per-user TEMP folder is first created,
                ' so an existing folder keeps its current ini. Errors from creating the folder or
                ' copying the file are ignored.
                If Not System.IO.Directory.Exists(win_api.getTORLATIXDocumentFolder(COMPANY_NAME) & "\" & Application.ProductName & "\TEMP\") Then
                    System.IO.Directory.CreateDirectory(win_api.getTORLATIXDocumentFolder(COMPANY_NAME) & "\" & Application.ProductName & "\TEMP\")
                    System.IO.File.Copy(Application.StartupPath & "\TEMP\PA_TEMP.ini", win_api.getTORLATIXDocumentFolder(COMPANY_NAME) & "\" & Application.ProductName & "\TEMP\PA_TEMP.ini")
                End If
            Catch ex As Exception

            End Try

            ' The base name has no extension. The argument string below names PA_TEMP.jpg in the
            ' same folder, so the JPEG grab at quality 90 is expected to write that file. If the
            ' grab fails, the method returns without any message.
            Dim copy_filename As String = win_api.getTORLATIXDocumentFolder(COMPANY_NAME) & "\" & Application.ProductName & "\TEMP\" & "PA_TEMP"

            If Grabber.GrabPicture(copy_filename, TORLATIX.Tech.Multimedia.enmPictureTypes.PT_JPG, 90) <> TORLATIX.Tech.clsTech.enmRetCodes.RC_OK Then
                Exit Sub
            End If

            Dim demoString As String = String.Empty

            ' The fields are joined by semicolons in a fixed order: leading token, country,
            ' parameter, image path, diameter, "M", "3", direction, word-list path. For example, a
            ' German culture with parameter "X", diameter 300 and direction "D" gives the token
            ' followed by ";GERMANY;X;<jpg path>;300;M;3;-1;<txt path>".
            demoString = "WINCAN"

            ' The culture's language (Mono without LANG runs the invariant culture, whose name is empty).
            If Thread.CurrentThread.CurrentCulture.TwoLetterISOLanguageName.ToUpper = "DE" Then
                demoString = demoString & ";GERMANY"
            ElseIf Thread.CurrentThread.CurrentCulture.TwoLetterISOLanguageName.ToUpper = "IT" Then
                ' "IT" gets the same country value as the default branch.
                demoString = demoString & ";USA"
            ElseIf Thread.CurrentThread.CurrentCulture.TwoLetterISOLanguageName.ToUpper = "NB" Then
                demoString = demoString & ";NORWAY"
            Else
                demoString = demoString & ";USA"
            End If

            ' The parameter is inserted verbatim, so a semicolon inside it would shift every field
            ' after it.
            demoString = demoString & ";" & parameter
            demoString = demoString & ";" & win_api.getTORLATIXDocumentFolder(COMPANY_NAME) & "\" & Application.ProductName & "\TEMP\PA_TEMP.jpg"
            demoString = demoString & ";" & diameter_number
            demoString = demoString & ";M"
            demoString = demoString & ";3"
            demoString = demoString & ";" & location_direction
            demoString = demoString & ";" & Application.StartupPath & "\Resources\regular.txt"


            ' pa is created on first use by createPA_COM and reused on later calls.
            If IsNothing(pa) Then
                createPA_COM()
            End If

            ' A False reply from the SHOWDIALOG request shows the failure message; True returns
            ' quietly.
            If Not pa.MsgFromWinCan("SHOWDIALOG", demoString) Then
                MessageBox.Show("PhotoAssistent can not be opened", "Problem", MessageBoxButtons.OK)
            End If

        Catch ex As Exception
            ' Any error from the grab or the call is shown to the user rather than logged.
            MessageBox.Show(ex.Message.ToString)

        End Try

    End Sub

    ''' <summary>
    ''' A red back colour marks the active state. Clicking while red clears through clsWriteDE.cls
    ''' and resets the section, work and first-line flags, plus OSDJointCounter under the JP
    ''' standard. Clicking otherwise turns the button red and calls writeDE.
    ''' </summary>
    Private Sub Button30_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button30.Click
        Try
            If Button30.BackColor = Color.Red Then
                Button30.BackColor = Color.Transparent
                clsWriteDE.cls()
                SectionMaskSet = False
                WorkMaskSet = False
                firstline = False
                If Standard = "JP" Then
                    OSDJointCounter = False
                End If
            Else
                Button30.BackColor = Color.Red
                Call writeDE("", 1)
            End If
        Catch ex As Exception
            log.WriteToErrorLog(ex.Message, log.WhoCalledMe, "Error Information.")

        End Try

    End Sub

    ''' <summary>
    ''' Clears and resets the same state as Button30 when red. Turning it on only changes the
    ''' colour.
    ''' </summary>
    Private Sub Button31_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button31.Click
        If Button31.BackColor = Color.Red Then
            Button31.BackColor = Color.Transparent
            clsWriteDE.cls()
            WorkMaskSet = False
            SectionMaskSet = False
            firstline = False
            If Standard = "JP" Then
                OSDJointCounter = False
            End If
        Else
            Button31.BackColor = Color.Red

        End If
    End Sub


    ''' <summary>
    ''' Inserts a section, then an inspection for it, then an observation for that inspection. The
    ''' ID of each row is read back before the next insert, because each child row stores its
    ''' parent's ID.
    ''' </summary>
    Private Sub Button29_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button29.Click
        Dim connection1 As OleDb.OleDbConnection = Nothing
        Try
            Dim Database As String
            Dim Datapath As String
            Dim cmd As OleDb.OleDbCommand
            Datapath = currentproject & "\DB\"
            Database = currentprojectDB

            connection1 = New OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Datapath & "\" & Database & ";")
            Dim i As Integer
            connection1.Open()
            Dim query As String = ""
            Dim maxcounter As Integer

            ' The new section gets the highest counter plus one. An empty S_T returns DBNull, and
            ' the first section then gets counter 1.
            query = "Select max(S_Counter) from S_T;"
            cmd = New OleDb.OleDbCommand(query, connection1)
            Dim maxValue As Object = cmd.ExecuteScalar
            If Not IsDBNull(maxValue) Then maxcounter = CInt(maxValue)
            Dim billQuery As String
            'insert new report line
            billQuery = "Insert into S_T (S_Counter, S_Internal_Type, S_SectionFlow, S_Project_ID) values ('" & CStr(maxcounter + 1) & "', '1', '1', '" & cS.projectID & "');"
            cmd = New OleDb.OleDbCommand(billQuery, connection1)

            i = cmd.ExecuteNonQuery()

            ' The new row is found as the one with the highest S_AutoNumber. This relies on the
            ' autonumber rising and on no other insert happening between the two statements.
            query = "select S_ID from S_T where S_AutoNumber=(select max(S_AutoNumber) from S_T);"
            cmd = New OleDb.OleDbCommand(query, connection1)
            'write in report line into fields
            cS.sectionID = cmd.ExecuteScalar().ToString()
            ' OLE DB binds the ? markers by position, so the two AddWithValue calls must stay in
            ' marker order. A Nothing setting becomes an empty string. The new inspection starts
            ' with direction 'D'.
            billQuery = "Insert into SI_T (SI_Counter, SI_Section_ID, SI_CatName, SI_InspTemplate, SI_fromManholeProtocol, SI_toManholeProtocol, SI_InclinationFlag, SI_InspName, SI_InspectionDir) values ('1', '" & cS.sectionID & "', ?, ?, '0', '0','0', '1', 'D');"
            cmd = New OleDb.OleDbCommand(billQuery, connection1)
            cmd.Parameters.AddWithValue("@CatName", If(langSettings.SI_CatName, ""))
            cmd.Parameters.AddWithValue("@InspTemplate", If(langSettings.SI_InspTemplate, ""))
            i = cmd.ExecuteNonQuery()

            query = "select SI_ID from SI_T where SI_AutoNumber=(select max(SI_AutoNumber) from SI_T);"
            cmd = New OleDb.OleDbCommand(query, connection1)
            cS.sectionInspectionID = cmd.ExecuteScalar().ToString()

            billQuery = "Insert into SO_T (SO_Counter, SO_Inspecs_ID) values ('1', '" & cS.sectionInspectionID & "');"
            cmd = New OleDb.OleDbCommand(billQuery, connection1)
            i = cmd.ExecuteNonQuery()

            ' Picks the highest-counter observation of the new inspection; it is the one just
            ' inserted, with counter 1.
            query = "select SO_ID from SO_T where SO_Inspecs_ID= '" & cS.sectionInspectionID & "' and SO_Counter=(select max(SO_Counter) from SO_T where SO_Inspecs_ID= '" & cS.sectionInspectionID & "');"
            cmd = New OleDb.OleDbCommand(query, connection1)
            cS.SectionInspectionObservationID = cmd.ExecuteScalar().ToString()

            ' Copies master data from the section that had counter maxcounter, the highest before
            ' the insert. If no such row exists, for example when S_T was empty and maxcounter is
            ' 0, Rows(0) throws and this inner catch leaves the new rows with their defaults.
            Try
                Dim maxCodeTable As New DataTable
                Dim tempadapt As New OleDb.OleDbDataAdapter
                Dim lastcity As String
                Dim lastDivision As String
                Dim lastSpare1 As String
                Dim SectionType As String
                Dim Location As String
                Dim usage As String
                Dim Catchment As String
                Dim from_street As String
                Dim c1 As String

                Dim c2 As String
                Dim c3 As String
                Dim diameter As String
                Dim width As String
                Dim shape As String
                Dim material As String
                Dim conductedby As String
                Dim cleaned As String
                Dim Weather As String
                Dim Vehicle As String
                Dim Camera As String
                Dim Preset As String

                Dim between_sectionID As String

                Dim query_03 As String = "Select S_City, S_StartStreet, S_SectionUse, S_PipeDia, S_PipeWidth, S_PipeShape, S_PipeMaterial, S_Catchment, S_Division, S_Spare1, S_SectionType, S_Location from S_T where S_Counter=" & maxcounter & ";"
                cmd = New OleDb.OleDbCommand(query_03, connection1)
                tempadapt.SelectCommand = cmd
                tempadapt.Fill(maxCodeTable)
                lastcity = correctValue(maxCodeTable.Rows(0)("S_City"))
                from_street = correctValue(maxCodeTable.Rows(0)("S_StartStreet"))
                usage = correctValue(maxCodeTable.Rows(0)("S_SectionUse"))
                diameter = correctValue(maxCodeTable.Rows(0)("S_PipeDia"))
                Catchment = correctValue(maxCodeTable.Rows(0)("S_Catchment"))
                lastDivision = correctValue(maxCodeTable.Rows(0)("S_Division"))
                lastSpare1 = correctValue(maxCodeTable.Rows(0)("S_Spare1"))
                SectionType = correctValue(maxCodeTable.Rows(0)("S_SectionType"))
                Location = correctValue(maxCodeTable.Rows(0)("S_Location"))
                ' correctValue turns DBNull into a single space, so " " marks a missing number. It
                ' is mapped to "0" so the later CInt succeeds.
                If diameter = " " Then diameter = "0"

                width = correctValue(maxCodeTable.Rows(0)("S_PipeWidth"))
                If width = " " Then width = "0"

                shape = correctValue(maxCodeTable.Rows(0)("S_PipeShape"))
                material = correctValue(maxCodeTable.Rows(0)("S_PipeMaterial"))


                ' The previous section's ID is needed to find its inspection row.
                query_03 = "Select S_ID from S_T where S_Counter=" & maxcounter & ";"
                cmd = New OleDb.OleDbCommand(query_03, connection1)
                between_sectionID = cmd.ExecuteScalar().ToString()


                ' Clear removes the rows but keeps the columns. The second Fill adds the
                ' inspection columns, and Rows(0) is then that section's first inspection.
                maxCodeTable.Clear()
                query_03 = "Select SI_Operator, SI_Cleaned, SI_Weather, SI_Vehicle, SI_Camera, SI_Preset, SI_ContractNumber, SI_JobNumber, SI_ReasonOfInspection  from SI_T where SI_Section_ID='" & between_sectionID & "';"
                cmd = New OleDb.OleDbCommand(query_03, connection1)
                tempadapt.SelectCommand = cmd
                tempadapt.Fill(maxCodeTable)

                conductedby = correctValue(maxCodeTable.Rows(0)("SI_Operator"))
                cleaned = correctValue(maxCodeTable.Rows(0)("SI_Cleaned"))
                Weather = correctValue(maxCodeTable.Rows(0)("SI_Weather"))
                Vehicle = correctValue(maxCodeTable.Rows(0)("SI_Vehicle"))
                Camera = correctValue(maxCodeTable.Rows(0)("SI_Camera"))
                Preset = correctValue(maxCodeTable.Rows(0)("SI_Preset"))
                c1 = correctValue(maxCodeTable.Rows(0)("SI_ContractNumber"))
                c2 = correctValue(maxCodeTable.Rows(0)("SI_JobNumber"))
                c3 = correctValue(maxCodeTable.Rows(0)("SI_ReasonOfInspection"))


                'would throw error for project pages

                query = "Update S_T set   S_Location = ?, S_SectionType= ?, S_Spare1= ?, S_Division= ?, S_Catchment= ?,S_City= ?, S_StartStreet= ?, S_SectionUse= ?, S_PipeDia= ?, S_PipeWidth= ?, S_PipeShape= ?, S_PipeMaterial= ?  WHERE S_ID = '{" & cS.sectionID & "}';"
                ' The twelve parameters below are added in the same order as the ? markers in the
                ' query.
                cmd = New System.Data.OleDb.OleDbCommand(query, connection1)
                cmd.Parameters.AddWithValue("@Location", Location)
                cmd.Parameters.AddWithValue("@SectionType", SectionType)
                cmd.Parameters.AddWithValue("@Spare1", lastSpare1)
                cmd.Parameters.AddWithValue("@Division", lastDivision)
                cmd.Parameters.AddWithValue("@Catchment", Catchment)
                cmd.Parameters.AddWithValue("@City", lastcity)
                cmd.Parameters.AddWithValue("@StartStreet", from_street)
                cmd.Parameters.AddWithValue("@SectionUse", usage)
                ' CInt normalises numeric text; for example "300" stays "300" and "300.6" becomes
                ' "301". Text that is not numeric throws here, and the inner catch skips both
                ' updates.
                cmd.Parameters.AddWithValue("@PipeDia", CStr(CInt(diameter)))
                cmd.Parameters.AddWithValue("@PipeWidth", CStr(CInt(width)))
                cmd.Parameters.AddWithValue("@PipeShape", shape)
                cmd.Parameters.AddWithValue("@PipeMaterial", material)
                i = cmd.ExecuteNonQuery
                ' Copies the previous inspection's operator, conditions, equipment and job data
                ' onto the new inspection, binding the nine values by position.
                query = "Update SI_T set SI_ReasonOfInspection = ?, SI_JobNumber = ?,SI_ContractNumber = ?, SI_Operator= ?, SI_Cleaned= ?, SI_Weather= ?, SI_Vehicle= ?, SI_Camera= ?, SI_Preset= ? where SI_T.SI_ID = '{" & cS.sectionInspectionID & "}';"
                cmd = New System.Data.OleDb.OleDbCommand(query, connection1)
                cmd.Parameters.AddWithValue("@ReasonOfInspection", c3)
                cmd.Parameters.AddWithValue("@JobNumber", c2)
                cmd.Parameters.AddWithValue("@ContractNumber", c1)
                cmd.Parameters.AddWithValue("@Operator", conductedby)
                cmd.Parameters.AddWithValue("@Cleaned", cleaned)
                cmd.Parameters.AddWithValue("@Weather", Weather)
                cmd.Parameters.AddWithValue("@Vehicle", Vehicle)
                cmd.Parameters.AddWithValue("@Camera", Camera)
                cmd.Parameters.AddWithValue("@Preset", Preset)
                i = cmd.ExecuteNonQuery
            Catch ex As Exception
            End Try
            ' Any failure in the copying block still reaches this point, so the new rows remain
            ' and the grids are reloaded.
            connection1.Close()

            ' loadnewproject is set before getData reloads the whole database into the grids.
            loadnewproject = True
            getData(currentproject & "\DB\" & currentprojectDB)
            ' The last row of the reloaded section grid is activated, which is where the new
            ' section is expected to appear.
            Me.UltraGridSec.ActiveRow = Me.UltraGridSec.Rows(Me.UltraGridSec.Rows.Count - 1)
            stephirarchy = 1
            Me.UltraGridObs.Visible = False
            Me.UltraExplorerBar1.Groups("S").Expanded = True
            Me.UltraExplorerBar1.Groups("S").EnsureGroupInView()
            Me.UltraTabControl3.SelectedTab = Me.UltraTabControl3.Tabs("TabData")

        Catch ex As Exception
            ' On any error before the reload, the connection is closed and the error is logged;
            ' rows already inserted stay in the database.
            connection1.Close()
            log.WriteToErrorLog(ex.Message, log.WhoCalledMe, "Error Information.")
        End Try
    End Sub

    ''' <summary>
    ''' Returns a single space for DBNull and ToString otherwise. Callers test for " " to detect
    ''' missing values.
    ''' </summary>
    Function correctValue(ByVal value As Object) As String
        Dim val As String = " "

        If IsDBNull(value) Then
            Return val
        Else
            Return value.ToString()
        End If

    End Function

    Private Sub Button22_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button22.Click
        Try
            Dim row_index As Integer
            ' The active row is remembered by index and restored after loadsections. If the
            ' reloaded grid has fewer rows, or no row was active, the error is logged instead.
            row_index = Me.UltraGridSec.ActiveRow.Index
            loadsections()
            Me.UltraGridSec.ActiveRow = Me.UltraGridSec.Rows(row_index)
        Catch ex As Exception
            log.WriteToErrorLog(ex.Message, log.WhoCalledMe, "Error Information.")

        End Try
    End Sub

    ' Previous/next row of the section grid, across sections and the observations of the open
    ' section; AfterRowActivate then takes the row's IDs.
    Private Sub ButtonUp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonUp.Click
        Try
            Me.UltraGridSec.PerformAction(Infragistics.Win.UltraWinGrid.UltraGridAction.PrevRow)
        Catch ex As Exception
            log.WriteToErrorLog(ex.Message, log.WhoCalledMe, "Error Information.")
        End Try
    End Sub

    Private Sub ButtonDown_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonDown.Click
        Try
            Me.UltraGridSec.PerformAction(Infragistics.Win.UltraWinGrid.UltraGridAction.NextRow)
        Catch ex As Exception
            log.WriteToErrorLog(ex.Message, log.WhoCalledMe, "Error Information.")
        End Try
    End Sub

    ''' <summary>
    ''' An observation row is first lifted to its parent section, then the section above it is
    ''' activated. At the first section nothing changes.
    ''' </summary>
    Private Sub Button19_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button19.Click
        Try
            Dim uR As Infragistics.Win.UltraWinGrid.UltraGridRow = Me.UltraGridSec.ActiveRow
            If uR.HasParent() Then uR = uR.ParentRow
            If uR.Index > 0 Then Me.UltraGridSec.ActiveRow = Me.UltraGridSec.Rows(uR.Index - 1)
        Catch ex As Exception
            log.WriteToErrorLog(ex.Message, log.WhoCalledMe, "Error Information.")
        End Try
    End Sub

    ''' <summary>
    ''' Works like Button19, moving to the section below. At the last section nothing changes.
    ''' </summary>
    Private Sub Button18_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button18.Click
        Try
            Dim uR As Infragistics.Win.UltraWinGrid.UltraGridRow = Me.UltraGridSec.ActiveRow
            If uR.HasParent() Then uR = uR.ParentRow
            If uR.Index < Me.UltraGridSec.Rows.Count - 1 Then Me.UltraGridSec.ActiveRow = Me.UltraGridSec.Rows(uR.Index + 1)
        Catch ex As Exception
            log.WriteToErrorLog(ex.Message, log.WhoCalledMe, "Error Information.")
        End Try
    End Sub

End Class

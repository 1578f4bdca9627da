' Handles the form's recording buttons and the creation and opening of project folders, each
' backed by a Jet Access database. Creating a project runs createProject and then setProject.
' setProject builds the folder tree and copies a template database if no DB folder exists. It then
' reads the first project, section, inspection and observation IDs into cS through getIDs, writes
' project settings with setDB, reloads data, and refreshes the project list through
' GetDirectories. The shared fields currentproject, currentprojectDB and currentprojectName must
' be set before setProject or UpdateObsPhoto runs, because both build connection strings from
' them.
Option Strict On  ' Force to use option Strict (=no Automatic conversion between data types)

Imports System.Text.Encoding
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Management


Imports TORLATIX.Tech.DrawingRoutines
Imports TORLATIX.Tech.Multimedia
Imports System.Data.OleDb

Imports Infragistics.Win.UltraWinTabControl
Imports Infragistics.Win.UltraWinToolbars
Imports Infragistics.Win.UltraWinEditors
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinExplorerBar
Imports Infragistics.Win

Imports TORLATIX.Data.Standards

Partial Public Class Form1
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Stores only the file name, without its folder, against the observation whose ID is in
    ''' cS.SectionInspectionObservationID, then reloads the section grid and reselects the row that
    ''' was active. Row indexes are read before the reload because loadsections replaces the grid
    ''' rows. Any failure, including having no active row, is swallowed by the outer Catch.
    ''' </summary>
    Public Sub UpdateObsPhoto(ByVal Photofilename As String)
        Try
            Dim currentrowindex As Integer = UltraGridSec.ActiveRow.Index

            Dim workingrow As UltraGridRow = UltraGridSec.ActiveRow
            Dim parentrowindex As Integer = -1
            ' parentrowindex stays -1 for a top-level row, and that value later decides which
            ' reselect branch runs; for a child row, currentrowindex counts from the start of its
            ' parent's first child band.
            If workingrow.HasParent(workingrow.Band.ParentBand) Then
                parentrowindex = workingrow.ParentRow.Index
            End If

            Dim photoInfo As FileInfo = New FileInfo(Photofilename)

            Dim conn As New OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & currentproject & "\DB\" & currentprojectDB & ";")
            ' Single quotes are doubled so a name such as a'b.jpg becomes a''b.jpg inside the SQL
            ' literal, and the ID is wrapped in braces before it is compared with SO_ID.
            Dim SQLString As String = "Update SO_T SET SO_PhotoFlag1='-1', SO_PhotoFileName1='" & Replace(photoInfo.Name, "'", "''") & "' where SO_ID ='{" & Replace(cS.SectionInspectionObservationID, "'", "''") & "}';"
            Dim daObservations As OleDb.OleDbCommand = New OleDb.OleDbCommand(SQLString, conn)
            'Diese Variable übergibt die SQL Anweisung...

            conn.Open()
            Try
                Dim rowsaffected As Integer
                ' ExecuteNonQuery returns the number of updated rows; 0 means no observation
                ' matched and no file name was stored.
                rowsaffected = daObservations.ExecuteNonQuery()
                Debug.WriteLine(rowsaffected)

            Catch ex As Exception
                log.WriteToErrorLog(ex.Message, log.WhoCalledMe, "Error Information.")
                ' The connection is closed here and again after the block; closing an
                ' OleDbConnection that is already closed does not throw.
                conn.Close()
            End Try

            conn.Close()
            ' loadsections rebuilds the grid, so the flag images set below must be applied again
            ' after every reload.
            loadsections()

            If parentrowindex <> -1 Then
                ' The same parent and child indexes are reused, so this reselects the same
                ' observation only if the reload keeps the row order.
                UltraGridSec.ActiveRow = UltraGridSec.Rows(parentrowindex).ChildBands(0).Rows(currentrowindex)
                Try
                    ' Every sibling under the same parent is checked: SO_ClipFlag1 cells holding
                    ' "-1" get the movie image and SO_PhotoFlag1 cells holding "-1" get the camera
                    ' image, while cells with other values keep their current appearance.
                    Dim rowscount As Integer = UltraGridSec.DisplayLayout.Rows(parentrowindex).ChildBands(0).Rows.Count

                    For i As Integer = 0 To rowscount - 1

                        If Not IsDBNull(UltraGridSec.DisplayLayout.Rows(parentrowindex).ChildBands(0).Rows(i).Cells("SO_ClipFlag1")) And UltraGridSec.DisplayLayout.Rows(parentrowindex).ChildBands(0).Rows(i).Cells("SO_ClipFlag1").Value.ToString = "-1" Then
                            UltraGridSec.DisplayLayout.Rows(parentrowindex).ChildBands(0).Rows(i).Cells("SO_ClipFlag1").Appearance.ImageBackground = ImageList1.Images("Movie.png")
                        Else
                        End If

                        If Not IsDBNull(UltraGridSec.DisplayLayout.Rows(parentrowindex).ChildBands(0).Rows(i).Cells("SO_PhotoFlag1")) And UltraGridSec.DisplayLayout.Rows(parentrowindex).ChildBands(0).Rows(i).Cells("SO_PhotoFlag1").Value.ToString = "-1" Then
                            UltraGridSec.DisplayLayout.Rows(parentrowindex).ChildBands(0).Rows(i).Cells("SO_PhotoFlag1").Appearance.ImageBackground = ImageList1.Images("Camera.png")
                        Else
                        End If

                    Next

                Catch ex As Exception

                End Try


            Else
                ' A top-level row is reselected by its index in the root band, and no flag images
                ' are refreshed in this case.
                UltraGridSec.ActiveRow = UltraGridSec.Rows(currentrowindex)
            End If

        Catch ex As Exception

        End Try
    End Sub


    ''' <summary>
    ''' The format gives eight date digits, an underscore, then six time digits, a fixed-width stamp
    ''' that can serve as a name.
    ''' </summary>
    Private Sub ButtonPicture_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        TextBox1.Text = DateTime.Now.ToString("yyyyMMdd_HHmmss")
    End Sub

    ''' <summary>
    ''' Stops through bstop, sets statusRecording to 1, unlocks the grid with a blue active-row
    ''' highlight and re-enables the playback buttons. For a top-level row, ButtonRecord is hidden
    ''' unless lightmode is 1; for a child row, ButtonRecord is left as it is.
    ''' </summary>
    Private Sub ButtonStop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonStop.Click
        Try
            bstop()
            statusRecording = 1

            UltraGridSec.DisplayLayout.Override.ActiveRowAppearance.BackColor = Color.Blue
            UltraGridSec.Enabled = True
            setButtoncaptions()

            toggleButtons(True)
            Dim workingrow As UltraGridRow = UltraGridSec.ActiveRow
            If workingrow.HasParent(workingrow.Band.ParentBand) Then

            Else

                If lightmode = 1 Then

                Else
                    ButtonRecord.Visible = False

                End If
            End If

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Enables or disables the same group of playback and navigation buttons together, so they
    ''' always share one state.
    ''' </summary>
    Public Sub toggleButtons(ByVal Switch As Boolean)
        Try
            'Stop-Button
            If Switch = True Then
                Button19.Enabled = True
                Button18.Enabled = True


                'Replay-Taste
                Button33.Enabled = True

                'Vorwärts-Taste
                Button32.Enabled = True

                'Bild-Taste
                Button29.Enabled = True

                ButtonDown.Enabled = True
                ButtonUp.Enabled = True

            Else
                Button19.Enabled = False
                Button18.Enabled = False

                'Replay-Taste
                Button33.Enabled = False

                'Vorwärts-Taste
                Button32.Enabled = False

                'Bild-Taste
                Button29.Enabled = False

                ButtonDown.Enabled = False
                ButtonUp.Enabled = False
            End If

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' bpause does the work; statusRecording then flips from 2 to 0, and any other value, including
    ''' 1 after a stop, becomes 2.
    ''' </summary>
    Private Sub ButtonPause_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonPause.Click

        Try
            bpause()
            If statusRecording = 2 Then
                statusRecording = 0
            Else

                statusRecording = 2
            End If

        Catch ex As Exception
            log.WriteToErrorLog(ex.Message, log.WhoCalledMe, "Error Information.")
        End Try

    End Sub

    ''' <summary>
    ''' Lists every direct subfolder of projectpath that has a DB subfolder containing at least one
    ''' .mdb file, one row per project: folder name, file name and the file's last-write date as
    ''' yyyyMMdd. projectpath is created first if missing, so an empty folder yields an empty grid
    ''' instead of an error.
    ''' </summary>
    Public Sub GetDirectories()

        Try
            Dim myTable As New DataTable("Projects")

            Dim myDataColumn1 As New DataColumn("Pfad")
            myDataColumn1.DataType = System.Type.GetType("System.String")
            Dim myDataColumn2 As New DataColumn("DB")
            myDataColumn2.DataType = System.Type.GetType("System.String")
            Dim myDataColumn3 As New DataColumn("LO")
            myDataColumn3.DataType = System.Type.GetType("System.String")

            myTable.Columns.Add(myDataColumn1)
            myTable.Columns.Add(myDataColumn2)
            myTable.Columns.Add(myDataColumn3)

            ' Make Directory and get Information about directories and dbs
            Try
                If System.IO.Directory.Exists(projectpath) = True Then

                Else
                    System.IO.Directory.CreateDirectory(projectpath)
                End If

            Catch ex As Exception
                log.WriteToErrorLog(ex.Message, log.WhoCalledMe, "Error Information.")
            End Try


            ' DB-Path is now ready --> Now

            Dim di As New IO.DirectoryInfo(projectpath)
            Dim di2 As IO.DirectoryInfo
            Dim diar1 As IO.DirectoryInfo() = di.GetDirectories
            Dim dra As IO.FileInfo()
            Dim dr As IO.FileInfo
            'list the directories in the selected directory

            Dim newRow As DataRow
            For Each di2 In diar1
                If System.IO.Directory.Exists(di2.FullName & "\DB\") = True Then
                    Try

                        Dim dip As New IO.DirectoryInfo(di2.FullName & "\DB\")

                        ' dra(0) throws when the DB folder holds no .mdb file, and the inner Catch
                        ' then skips that folder; when several exist, which one is first depends
                        ' on the order GetFiles returns.
                        dra = dip.GetFiles("*.mdb")

                        newRow = myTable.NewRow()
                        newRow("DB") = dra(0).Name
                        newRow("Pfad") = di2.Name
                        newRow("LO") = dra(0).LastWriteTime.Date.ToString("yyyyMMdd", System.Globalization.CultureInfo.InvariantCulture)
                        myTable.Rows.Add(newRow)

                    Catch ex As Exception

                    End Try
                Else

                End If

            Next
            ' Because LO is fixed-width year, month and day text, sorting it as a string in
            ' descending order puts the most recently written databases first.
            myTable.DefaultView.Sort = "LO DESC"
            UltraGrid1.DataSource = myTable

        Catch ex As Exception
            log.WriteToErrorLog(ex.Message, log.WhoCalledMe, "Error Information.")
        End Try


    End Sub
    ''' <summary>
    ''' Returns True on failure (an invalid name or an existing folder) and False once the project
    ''' is set up or an exception has been logged. The trimmed TextBox1 text is the project name,
    ''' and the box turns red or green to show the outcome.
    ''' </summary>
    Public Function createProject() As Boolean
        createProject = False
        Try
            TextBox1.Text = Trim(TextBox1.Text)
            loadnewproject = True
            Dim path As String = projectpath + "\" + TextBox1.Text

            ' The full path is checked for invalid path characters and the name alone for invalid
            ' file-name characters, so a name containing a separator such as "\" is rejected even
            ' though the path test allows it.
            createProject = FilePathHasInvalidChars(path) OrElse TextBox1.Text.IndexOfAny(System.IO.Path.GetInvalidFileNameChars) >= 0
            If createProject = True Then
                TextBox1.BackColor = Color.Red
                Exit Function
            End If

            TextBox1.BackColor = Color.LightGreen
            TextBox1.Refresh()
            TextBox1.Update()
            ' DoEvents lets the green background paint before the slower folder and database work
            ' starts.
            System.Windows.Forms.Application.DoEvents()

            If System.IO.Directory.Exists(projectpath + "\" + TextBox1.Text) = True Then
                ' The message overwrites the name the user typed, so the name must be entered
                ' again.
                TextBox1.Text = "Directory already exists."
                TextBox1.BackColor = Color.Red
                TextBox1.Refresh()
                TextBox1.Update()
                createProject = True
                Exit Function
            End If

            ' These three fields must be set before setProject, which builds every path from them;
            ' for example, the name Main gives projectpath\Main as the folder and Main.mdb as the
            ' database.
            currentprojectName = TextBox1.Text
            currentproject = projectpath + "\" + TextBox1.Text
            currentprojectDB = TextBox1.Text + ".mdb"
            setProject()

        Catch ex As Exception
            log.WriteToErrorLog(ex.Message, log.WhoCalledMe, "Error Information.")
        End Try
    End Function


    ' Function to test for Invalid characters.
    Public Shared Function FilePathHasInvalidChars(ByVal path As String) As Boolean
        Try
            ' Null or empty paths return False; the empty Catch also ends with the default False.
            Return ((Not String.IsNullOrEmpty(path)) AndAlso (path.IndexOfAny(System.IO.Path.GetInvalidPathChars) >= 0))
        Catch
        End Try
    End Function 'FilePathHasInvalidChars


    ''' <summary>
    ''' CreateDirectory does nothing for folders that already exist, so this routine also opens
    ''' existing projects. If a DB folder exists, it only reads IDs; otherwise it copies
    ''' Template.mdb from the startup folder, reads IDs and writes the settings.
    ''' </summary>
    Public Sub setProject()
        Try


            loadnewproject = True

            System.IO.Directory.CreateDirectory(currentproject)
            currentprojectvideos = currentproject + "\Video"
            System.IO.Directory.CreateDirectory(currentprojectvideos)
            currentprojectfotos = currentproject + "\Picture"
            System.IO.Directory.CreateDirectory(currentprojectfotos)
            currentprojectinclination = currentproject + "\Inclination"
            System.IO.Directory.CreateDirectory(currentprojectinclination)

            If System.IO.Directory.Exists(currentproject & "\DB") = True Then

                getIDs(currentproject & "\DB\", currentprojectDB)

            Else
                System.IO.Directory.CreateDirectory(currentproject & "\DB")


                ' The copy must come before getIDs and setDB, because both open this file.
                System.IO.File.Copy(Application.StartupPath & "\Template.mdb", currentproject & "\DB\" & currentprojectDB)
                getIDs(currentproject & "\DB\", currentprojectDB)
                ' The name passed here is currentprojectName plus ".mdb", which matches
                ' currentprojectDB when createProject set both.
                setDB(currentproject & "\DB\", currentprojectName & ".mdb")
            End If

            getData(currentproject & "\DB\" & currentprojectDB)
            ' Video capture is initialised only while init is False, so opening several projects
            ' in one session sets it up once.
            If init = False Then
                initializeVideo()
                Grabber.Repaint()
                picLiveVideo.Refresh()
            End If

            ' Refreshing the list makes the new project appear in UltraGrid1.
            GetDirectories()

            StatusStrip1.Items("ToolStripStatusLabel1").Text = "Project created"
            Me.Text = "WinCan SelviNix Version " & Application.ProductVersion & " - " & currentprojectName

            setButtoncaptions()

        Catch ex As Exception
            log.WriteToErrorLog(ex.Message, log.WhoCalledMe, "Error Information.")
        End Try

    End Sub

    ''' <summary>
    ''' Reads a chain of IDs into cS, and each query uses the previous result: the project row with
    ''' P_AutoNumber 1, the section with the lowest S_Counter, that section's inspection, and its
    ''' observation with the lowest SO_Counter. ExecuteScalar returns only the first column of the
    ''' first row, so S_Counter itself is ignored.
    ''' </summary>
    Public Sub getIDs(ByVal dbpath As String, ByVal dbname As String)

        Try

            Dim conn As New OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & dbpath & "\" & dbname & ";")
            Dim SQLString As String = "Select P_ID from P_T where P_AutoNumber =1;"
            Dim daObservations As OleDb.OleDbCommand = New OleDb.OleDbCommand(SQLString, conn)
            Dim drObservationssd As OleDb.OleDbDataReader
            'Diese Variable übergibt die SQL Anweisung...


            conn.Open()
            Try
            ' If a query finds no row, ExecuteScalar returns Nothing and ToString throws, so the
            ' later cS IDs keep their old values; Finally closes the connection and the outer
            ' Catch logs the error.
            cS.projectID = daObservations.ExecuteScalar.ToString

            SQLString = "select S_ID, S_Counter from S_T where S_Counter=(select min(S_Counter) from S_T);"
            daObservations = New OleDb.OleDbCommand(SQLString, conn)
            cS.sectionID = daObservations.ExecuteScalar.ToString

            SQLString = "select SI_ID from SI_T where SI_Section_ID= '" & Replace(cS.sectionID, "'", "''") & "';"
            daObservations = New OleDb.OleDbCommand(SQLString, conn)
            cS.sectionInspectionID = daObservations.ExecuteScalar.ToString

            SQLString = "select SO_ID from SO_T where SO_Inspecs_ID= '" & Replace(cS.sectionInspectionID, "'", "''") & "' and SO_Counter=(select min(SO_Counter) from SO_T where SO_Inspecs_ID= '" & Replace(cS.sectionInspectionID, "'", "''") & "');"
            daObservations = New OleDb.OleDbCommand(SQLString, conn)
            cS.SectionInspectionObservationID = daObservations.ExecuteScalar.ToString

            Finally
                conn.Close()
            End Try
        Catch ex As Exception
            log.WriteToErrorLog(ex.Message, log.WhoCalledMe, "Error Information.")
        End Try
    End Sub

    ''' <summary>
    ''' Loads the current inspection's observations and returns a table of ID and Text rows, with
    ''' IDs numbered from 1. For example, with markers A "S1", B "" and C "F1": A matches "S1" and
    ''' is skipped, while B and C get IDs 1 and 2; B and C themselves add nothing because they do
    ''' not start with "S".
    ''' </summary>
    Public Function getCDefects(ByVal dbpath As String, ByVal dbname As String) As DataTable
        Dim SQLString As String
        Dim myDataSet As New DataSet()
        Dim drResults As OleDb.OleDbDataReader
        Dim daObservations As OleDb.OleDbDataAdapter

        Dim conn As OleDb.OleDbConnection

        Dim dt As New DataTable


        Dim SettingsTable As New DataTable("Settings")
        Dim myDataColumnID As New DataColumn("ID")
        myDataColumnID.DataType = System.Type.GetType("System.String")
        Dim myDataColumnText As New DataColumn("Text")
        myDataColumnText.DataType = System.Type.GetType("System.String")

        SettingsTable.Columns.Add(myDataColumnID)
        SettingsTable.Columns.Add(myDataColumnText)


        Try
            conn = New OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & dbpath & "\" & dbname & ";")

            conn.Open()

            SQLString = "select SO_ID, SO_OpCode, SO_ContinousDefect  from SO_T where SO_Inspecs_ID= '" & Replace(cS.sectionInspectionID, "'", "''") & "';"
            daObservations = New OleDb.OleDbDataAdapter(New OleDb.OleDbCommand(SQLString, conn))
            daObservations.Fill(myDataSet, "Observations")

            conn.Close()
            ' Exit Try jumps to the final Return, so no observations give an empty table.
            If IsNothing(myDataSet.Tables(0)) Or myDataSet.Tables(0).Rows.Count = 0 Then
                Exit Try
            End If




            Try
                Dim dr As DataRow
                Dim dro As DataRow

                For Each dr In myDataSet.Tables(0).Rows

                    If dr("SO_ContinousDefect").ToString.Length = 0 Then
                        Continue For

                    ElseIf dr("SO_ContinousDefect").ToString.Substring(0, 1) = "S" Then
                        ' The second character is converted with CInt, so a marker such as "S"
                        ' alone or "SX" throws; the inner Catch logs it and stops the scan,
                        ' keeping the rows already added.
                        Dim num As Integer = CInt(dr("SO_ContinousDefect").ToString.Substring(1, 1))

                        'Prüfen ob mehr als ein Eintrag gefunden wurde...
                        For Each dro In myDataSet.Tables(0).Rows
                            ' An observation's own marker always equals itself, so the starting
                            ' row is never added by its own pass.
                            If dro("SO_ContinousDefect").ToString = dr("SO_ContinousDefect").ToString.Substring(0, 1) & num Then
                                Continue For
                            Else
                                Dim SettingsRow As DataRow
                                SettingsRow = SettingsTable.NewRow()

                                SettingsRow("ID") = SettingsTable.Rows.Count + 1
                                SettingsRow("Text") = dro("SO_OpCode")
                                SettingsTable.Rows.Add(SettingsRow)
                                SettingsTable.AcceptChanges()

                            End If

                        Next

                    End If

                Next

            Catch ex As Exception
                log.WriteToErrorLog(ex.Message, log.WhoCalledMe, "Error Information.")
            End Try


        Catch ex As Exception
            Return SettingsTable
        End Try

        Return SettingsTable
    End Function

    ''' <summary>
    ''' Writes the path, name, current time, language and default templates into project row 1, and
    ''' the catalog and inspection template into inspection row 1.
    ''' </summary>
    Public Sub setDB(ByVal dbpath As String, ByVal dbname As String)

        Try

            Dim currentculture As System.Globalization.CultureInfo = System.Globalization.CultureInfo.CurrentCulture

            Dim connO As New OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & dbpath & "\" & dbname & ";")

            ' Date.Now is turned into text using the current culture's format when it is joined
            ' into the SQL string.
            Dim SQLStringS As String = "Update P_T SET P_Path='" & Replace(currentproject, "'", "''") & "', P_Language='" & Replace(langSettings.P_Language, "'", "''") & "', P_Name='" & Replace(currentprojectName, "'", "''") & "',P_Date='" & Date.Now & "', P_MapNumber='PICO', P_DefTemplateSection='" & Replace(langSettings.P_DefTemplateSection, "'", "''") & "',P_DefCatalogSection='" & Replace(langSettings.P_DefCatalogSection, "'", "''") & "',P_DefTemplateSat='" & Replace(langSettings.P_DefTemplateSat, "'", "''") & "', P_DefCatalogSat='" & Replace(langSettings.P_DefCatalogSat, "'", "''") & "',P_DefTemplateMH='" & Replace(langSettings.P_DefTemplateMH, "'", "''") & "',P_DefCatalogMH='MH.mdb', P_ProgramVersion= '" & executablefileversion & "' where P_AutoNumber =1;"
            Dim SQLStringI As String = "Update SI_T SET SI_CatName='" & Replace(langSettings.SI_CatName, "'", "''") & "',SI_InspTemplate='" & Replace(langSettings.SI_InspTemplate, "'", "''") & "' where SI_AutoNumber=1;"

            Dim daObservationsINI As OleDb.OleDbCommand = New OleDb.OleDbCommand(SQLStringS, connO)
            Dim daObservationsIC As OleDb.OleDbCommand = New OleDb.OleDbCommand(SQLStringI, connO)

            'Diese Variable übergibt die SQL Anweisung...
            connO.Open()
            Dim rowsaffected As Integer
            Dim rowsaffected1 As Integer
            Try

                rowsaffected = daObservationsINI.ExecuteNonQuery()
                ' Both updates share one connection; if the first throws, the second is not
                ' attempted.
                rowsaffected1 = daObservationsIC.ExecuteNonQuery()
            Catch ex As Exception
                log.WriteToErrorLog(ex.Message, log.WhoCalledMe, "Error Information.")
                connO.Close()
            End Try

            connO.Close()

        Catch ex As Exception
            log.WriteToErrorLog(ex.Message, log.WhoCalledMe, "Error Information.")

        End Try

    End Sub

End Class

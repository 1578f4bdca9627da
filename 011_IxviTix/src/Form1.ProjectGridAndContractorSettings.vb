' Loads an inspection project's Access database into the form's data sets and grids, fills the
' project summary and contractor grids, and responds to a click on a project in the project list.
' A click on a Pfad button sets currentproject, currentprojectName and currentprojectDB. It then
' runs preProject, which reads the P_T row into UltraGridPS and databaseversion, and then
' setProject, before getClientSettings runs. getData picks its query set from langSettings by the
' Standard string, refills mydataset only while loadnewproject is True, and on each successful
' call refills the SectionsOnly and InspectionsOnly tables that several grids share.
' getContractorSettings reads the contractor details, the project root and the logo path from the
' INI file named by configfile. Most errors are caught and logged through log.WriteToErrorLog
' instead of being raised.
Imports Infragistics.Win.UltraWinGrid
Imports Nini
Imports Nini.Config
Imports System.Data.SqlClient
Imports System.Runtime.InteropServices
Imports WinCanTG09
Imports TORLATIX.Tech.CS
Imports TORLATIX.WinCanCOMM_V4
Imports System.ServiceModel


Imports System.Net.Sockets


Imports TORLATIX.ControlPanel
Imports System.Data.OleDb
Imports iTextSharp.text
Imports iTextSharp.text.pdf
Imports iTextSharp.text.html
Imports System.Drawing.Color
Imports TORLATIX.PhotoAssistant
Imports Infragistics.Win


Imports System.Drawing.Imaging
Imports Infragistics.Win.UltraWinEditors
Imports Infragistics.Win.UltraWinGrid.ExcelExport
Imports System.Xml.Serialization
Imports WC3DHandler
Imports TORLATIX.LaserScan
Imports Infragistics
Imports Microsoft.CSharp.CSharpCodeProvider
Imports System.Security
Imports System.Security.Permissions
Imports System.IO
Imports System.Management




Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region "Variables and Structures"



#End Region

#Region "Projektgrid"

    ''' <summary>
    ''' Loads the project database at path db into the shared data sets. The Sections and
    ''' Observations tables are loaded only for a newly loaded project, while SectionsOnly and
    ''' InspectionsOnly are loaded on every call. The Standard string picks which langSettings
    ''' method builds the select commands for this connection, and any value not listed falls back
    ''' to UKcreateCommands. An exception after the clears is logged and leaves the grids bound to
    ''' their previous tables, with mydataset25 and mydataset26 possibly already emptied.
    ''' </summary>
    Public Sub getData(ByVal db As String)
        Dim myConnection As OleDbConnection = New OleDbConnection()
        Try
            ' Both tables are cleared before refilling so that rows from the previous fill are not
            ' kept alongside the new ones.
            mydataset25.Clear()
            mydataset26.Clear()
            Dim builder25, builder26 As OleDbCommandBuilder

            myConnection.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" + db

            ' A failed Open is logged but not rethrown, so execution carries on into the command
            ' setup and the fills.
            Try
                myConnection.Open()
            Catch ex As Exception
                log.WriteToErrorLog(ex.Message, log.WhoCalledMe, "Error Information.")
            End Try

            If Standard = "ISY_XML" Or Standard = "DECH" Then
                langSettings.ISYBAU_XMLcreateCommands(myConnection, cS)
            ElseIf Standard = "ENFR" Then
                langSettings.ENFR_createCommands(myConnection, cS)
            ElseIf Standard = "DWA149" Then
                langSettings.DWA149_createCommands(myConnection, cS)


            ElseIf Standard = "TV3" Then
                langSettings.TV3_createCommands(myConnection, cS)

            ElseIf Standard = "PACP4" Then
                langSettings.PACP4_createCommands(myConnection, cS)
            ElseIf Standard = "AC" Then
                langSettings.VentilationcreateCommands(myConnection, cS)


            ElseIf Standard = "POR" Then
                langSettings.POR_createCommands(myConnection, cS)

            ElseIf Standard = "ENITA" Then
                langSettings.ENITA_createCommands(myConnection, cS)


            ElseIf Standard = "NEN" Then
                langSettings.BENEcreateCommands(myConnection, cS)

            ElseIf Standard = "NORVAR" Then
                langSettings.NORVAR_createCommands(myConnection, cS)

            ElseIf Standard = "Dandas" Then
                langSettings.Dandas_createCommands(myConnection, cS)

            ElseIf Standard = "JP" Then
                langSettings.JP_createCommands(myConnection, cS)


            ElseIf Standard = "FIN" Then
                langSettings.FIN_createCommands(myConnection, cS)


            ElseIf Standard = "ISY96" Then
                langSettings.ISY96_createCommands(myConnection, cS)

            ElseIf Standard = "POLDWA" Then
                langSettings.POLDWA_createCommands(myConnection, cS)

            ElseIf Standard = "WSA2008" Then
                langSettings.WSA2008_createCommands(myConnection, cS)


            ElseIf Standard = "PES" Then
                langSettings.PES_createCommands(myConnection, cS)

            ElseIf Standard = "ENSLOV" Then
                langSettings.ENSLOV_createCommands(myConnection, cS)

            ElseIf Standard = "AZL" Then
                langSettings.AZL_createCommands(myConnection, cS)


            ElseIf Standard = "TK" Then
                langSettings.TK_createCommands(myConnection, cS)


            ElseIf Standard = "SERB" Then
                langSettings.SERB_createCommands(myConnection, cS)

            ElseIf Standard = "RUSSIA" Then
                langSettings.RUSSIA_createCommands(myConnection, cS)

            Else
                langSettings.UKcreateCommands(myConnection, cS)
            End If

            Dim myDataAdapter As OleDbDataAdapter = New OleDbDataAdapter()

            ' Sections and Observations are reloaded only while loadnewproject is True. The flag
            ' is reset at the end of this block, so later calls keep the existing UltraGridSec
            ' data and refresh only the SectionsOnly and InspectionsOnly tables.
            If loadnewproject = True Then
                mydataset.Clear()


                myDataAdapter.SelectCommand = langSettings.myOleDbSelectCommand

                myDataAdapter.Fill(mydataset, "Sections")

                myDataAdapter.SelectCommand = langSettings.myOleDbSelectCommand2
                myDataAdapter.Fill(mydataset, "Observations")


                ' The old relation is removed first because adding a second relation named
                ' Section_Observations to the same data set throws a duplicate-name error.
                If mydataset.Relations.Count > 0 Then
                    mydataset.Relations.Clear()
                End If

                ' Links each observation to its section by SO_Inspecs_ID = SI_ID. This overload
                ' also creates constraints, so SI_ID values must be unique and every SO_Inspecs_ID
                ' must match a section. Otherwise Add throws, and the outer handler logs it before
                ' UltraGridSec is rebound.
                mydataset.Relations.Add("Section_Observations", mydataset.Tables("Sections").Columns("SI_ID"), mydataset.Tables("Observations").Columns("SO_Inspecs_ID"))

                UltraGridSec.DataSource = mydataset.Tables("Sections")
                setLayoutGrid3()

                loadnewproject = False

            End If


            ' The command builder attaches to the adapter so that later Update calls on it can
            ' generate insert, update and delete commands from the select command set below.
            builder25 = New OleDbCommandBuilder(myOleDbDataAdapter25)


            ' prepare data adapter to only load sections of this project in grid 2 -3 and 4
            myOleDbDataAdapter25.SelectCommand = langSettings.myOleDbSelectCommand25

            myOleDbDataAdapter25.Fill(mydataset25, "SectionsOnly")

            Dim sectionCount As Integer
            sectionCount = mydataset25.Tables("SectionsOnly").Rows.Count


            builder26 = New OleDbCommandBuilder(myOleDbDataAdapter26)
            ' OverwriteChanges makes the generated update and delete commands match rows by
            ' primary key only, so an edit to an inspection overwrites the stored row even if it
            ' changed after it was read. The sections builder keeps the default comparison of all
            ' searchable values.
            builder26.ConflictOption = ConflictOption.OverwriteChanges


            myOleDbDataAdapter26.SelectCommand = langSettings.myOleDbSelectCommandInspectionGrid

            myOleDbDataAdapter26.Fill(mydataset26, "InspectionsOnly")

            myConnection.Close()


            ' All section grids share the one SectionsOnly table and all inspection grids share
            ' InspectionsOnly, so an edit in any one of them shows in the others and raises the
            ' same RowChanged event.
            UltraGridSectionDetails.DataSource = mydataset25.Tables("SectionsOnly")
            WFLNEN()
            UltraGrid5.DataSource = mydataset25.Tables("SectionsOnly")
            UltraGrid6.DataSource = mydataset25.Tables("SectionsOnly")

            UltraGrid8.DataSource = mydataset25.Tables("SectionsOnly")

            UltraGrid10.DataSource = mydataset25.Tables("SectionsOnly")

            UltraGrid4.DataSource = mydataset26.Tables("InspectionsOnly")
            UltraGrid7.DataSource = mydataset26.Tables("InspectionsOnly")
            UltraGrid9.DataSource = mydataset26.Tables("InspectionsOnly")
            UltraGrid2.DataSource = mydataset26.Tables("InspectionsOnly")

            ' Removing each handler before adding it keeps exactly one row_changed subscription
            ' per table across repeated calls, because the same tables are reused. RemoveHandler
            ' does nothing when no handler is attached.
            RemoveHandler mydataset25.Tables("SectionsOnly").RowChanged, AddressOf Me.row_changed
            RemoveHandler mydataset26.Tables("InspectionsOnly").RowChanged, AddressOf Me.row_changed
            AddHandler mydataset25.Tables("SectionsOnly").RowChanged, AddressOf Me.row_changed
            AddHandler mydataset26.Tables("InspectionsOnly").RowChanged, AddressOf Me.row_changed

        Catch ex As Exception
            myConnection.Close()
            log.WriteToErrorLog(ex.Message, log.WhoCalledMe, "Error Information.")
        End Try
    End Sub

    ''' <summary>
    ''' Formats the project list once its layout is built. The Pfad column becomes an always-visible
    ''' button with no header text, LO and DB are hidden, and rows are 50 pixels tall. Setting a
    ''' descending sort indicator on the hidden DB column sorts the list by database name in reverse
    ''' order.
    ''' </summary>
    Private Sub UltraGrid1_InitializeLayout(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.InitializeLayoutEventArgs) Handles UltraGrid1.InitializeLayout
        Try
            UltraGrid1.DisplayLayout.Bands(0).Columns("Pfad").Style = Infragistics.Win.UltraWinGrid.ColumnStyle.Button
            UltraGrid1.DisplayLayout.Bands(0).Columns("Pfad").ButtonDisplayStyle = Infragistics.Win.UltraWinGrid.ButtonDisplayStyle.Always
            UltraGrid1.DisplayLayout.Bands(0).Columns("Pfad").Header.Caption = ""
            UltraGrid1.DisplayLayout.Bands(0).Columns("LO").Hidden = True
            UltraGrid1.DisplayLayout.Bands(0).Columns("DB").Hidden = True
            UltraGrid1.DisplayLayout.Override.DefaultRowHeight = 50

            Dim direction As Infragistics.Win.UltraWinGrid.SortIndicator = UltraWinGrid.SortIndicator.Descending

            UltraGrid1.DisplayLayout.Bands(0).Columns("DB").SortIndicator = direction


        Catch ex As Exception
            log.WriteToErrorLog(ex.Message, log.WhoCalledMe, "Error Information.")
        End Try
    End Sub

    Private Sub ButtonPicture_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs)
        bfoto()
    End Sub

    '  Nr der Dateien in den Buttons anzeigen

    Public Sub setButtoncaptions()
        ' Shows on ButtonRecord the number of files directly inside the current project's video
        ' folder, not counting subfolders. The photo folder is listed first and must exist as
        ' well. A missing folder, or a Nothing video path, throws, and the error is logged while
        ' the caption keeps its old value.
        Try
            ' Returns before touching either folder when no photo path is set.
            If (IsNothing(currentprojectfotos)) Then
                Exit Sub
            End If

            Dim di As New IO.DirectoryInfo(currentprojectfotos)
            Dim aryFi As IO.FileInfo() = di.GetFiles()
            Dim number As Integer
            number = aryFi.Length()

            Dim di2 As New IO.DirectoryInfo(currentprojectvideos)
            Dim aryFi2 As IO.FileInfo() = di2.GetFiles()
            Dim number2 As Integer
            number2 = aryFi2.Length()

            ButtonRecord.Text = number2


        Catch ex As Exception
            log.WriteToErrorLog(ex.Message, log.WhoCalledMe, "Error Information.")
        End Try
    End Sub

    Private Sub UltraCombo1_EditorButtonClick(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinEditors.EditorButtonEventArgs) Handles UltraCombo1.EditorButtonClick
        Try
            ' The drop-down is widened to the control's own width before it opens, so the list
            ' lines up with the box.
            UltraCombo1.DropDownWidth = UltraCombo1.Width
            UltraCombo1.PerformAction(UltraWinGrid.UltraComboAction.Dropdown)
        Catch ex As Exception
            log.WriteToErrorLog(ex.Message, log.WhoCalledMe, "Error Information.")
        End Try
    End Sub

    '############################  Klick auf das Projektgrid  ###################################################


    Private Sub UltraGrid1_ClickCellButton(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.CellEventArgs) Handles UltraGrid1.ClickCellButton
        ' Opens the project whose Pfad button was clicked. While it works, the grid is disabled
        ' and the status buttons are hidden. After loading, getClientSettings(0) runs and the
        ' clicked button turns light green. Finally the folder name is compared with the database
        ' file name, and a warning is shown when they differ. An exception anywhere re-enables the
        ' grid, is logged, and skips the remaining steps.
        Try
            Dim myCell As Infragistics.Win.UltraWinGrid.UltraGridCell = e.Cell
            Dim row As Integer = e.Cell.Row.Index

            ' A disabled grid means an earlier click is still being processed.
            ' Application.DoEvents below can deliver further clicks, and this check ignores them.
            If Not (UltraGrid1.Enabled) Then
                Exit Sub
            End If
            ' disable clicks while working
            ButtonPStatus.Visible = False
            ButtonPDelete.Visible = False
            ButtonPRename.Visible = False


            LabelPStatus.Visible = True
            LabelPStatus.Text = Me.status.PleaseWait
            LabelPStatus.ForeColor = Color.Green
            ' DoEvents lets the form repaint, so the wait message appears before the loading work
            ' blocks the UI thread.
            Application.DoEvents()

            UltraGrid1.Enabled = False

            UltraTabControl2.Tabs("PS").Visible = True
            UltraTabControl2.Tabs("PS").Selected = True

            If e.Cell.Column.Key = "Pfad" Then
                ' Cell 0 holds the project folder name, and an empty value marks a row with no
                ' project, which is not loaded.
                If e.Cell.Row.Cells(0).Text.Length < 1 Then
                    ' no project in row
                    UltraGrid1.Enabled = True
                    Exit Sub
                Else

                    currentprojectName = e.Cell.Row.Cells("Pfad").Text
                    currentprojectDB = e.Cell.Row.Cells("DB").Text

                    ' For example, projectpath C:\Projects and folder Pipe1 give currentproject
                    ' C:\Projects\Pipe1, whose database is read from its DB subfolder.
                    currentproject = projectpath + "\" + e.Cell.Row.Cells(0).Text


                    ' setDB is called only for file names ending in dbExtension. preProject opens
                    ' currentproject\DB\currentprojectDB directly in either case.
                    If currentprojectDB.EndsWith(dbExtension) Then
                        setDB(currentproject + "\DB", currentprojectDB)
                    End If

                    ' preProject fills UltraGridPS and databaseversion from this database before
                    ' setProject runs.
                    preProject(1)
                    setProject()
                    ' Selects the first section. If UltraGridSec has no rows, Rows(0) throws, and
                    ' the handler re-enables the grid and skips the status restore below.
                    UltraGridSec.ActiveRow = UltraGridSec.Rows(0)

                    Button25.Visible = True
                    Button43.Visible = True

                    Static start As DateTime = Now

                    LabelPStatus.ForeColor = Color.Black
                    LabelPStatus.Text = Me.status.LabelPStatus

                    ButtonPStatus.Visible = True
                    ButtonPDelete.Visible = True
                    ButtonPRename.Visible = False


                End If
            Else

            End If


            ' These steps also run when a button in any other column is clicked, and they then
            ' reuse the project values from the previous click.
            UltraGrid1.Enabled = True


            getClientSettings(0)


            UltraGrid1.Rows(row).Cells("Pfad").ButtonAppearance.BackColor = Color.LightGreen

            ' The last four characters of the database name are dropped as its extension. So
            ' folder Pipe1 with database Pipe1.mdb matches and shows nothing, while Pipe1_old.mdb
            ' triggers the warning. A name shorter than four characters makes Substring throw,
            ' which is logged.
            If currentprojectName = currentprojectDB.Substring(0, currentprojectDB.Length - 4) Then
                ' don't display message
            Else
                Dim stringtext As String
                Dim stringcaption As String

                stringtext = "Projektverzeichnis: " + currentprojectName + vbCrLf + "Datenbankname: " + currentprojectDB.Substring(0, currentprojectDB.Length - 4) + vbCrLf + vbCrLf + "Der Projektverzeichnisname und der Datenbankname sind nicht gleich. " + vbCrLf + "Der Verzeichnisname oder die Datenbank wurde umbenannt." + vbCrLf + "Das Projektverzeichnis sowie die Datenbank müssen gleich lauten." + vbCrLf + "Es können sonst keine Daten mehr abgespeichert werden."
                stringcaption = "Project folder: " + currentprojectName + vbCrLf + "Database name: " + currentprojectDB.Substring(0, currentprojectDB.Length - 4) + vbCrLf + vbCrLf + "The project path name and the database name are not the same. The folder was renamed." + vbCrLf + "The project path name and the database name need to be equal." + vbCrLf + "If they are not equal, there can be problems with saving data."

                ' German text is shown for the ge, de and dech languages, and every other language
                ' gets the English text.
                If lang = "ge" Or lang = "de" Or lang = "dech" Then
                    MessageBox.Show(stringtext)
                Else
                    MessageBox.Show(stringcaption)
                End If

            End If

        Catch ex As Exception
            UltraGrid1.Enabled = True
            log.WriteToErrorLog(ex.Message, log.WhoCalledMe, "Error Information.")
        End Try
    End Sub

    ''' <summary>
    ''' Opens Windows Explorer at the application's startup folder.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOpenProgamFolder.Click

        Try
            Process.Start("explorer.exe", Application.StartupPath)
        Catch ex As Exception
            log.WriteToErrorLog(ex.Message, log.WhoCalledMe, "Error Information.")
        End Try

    End Sub


#End Region

#Region "Projekt Base und Clientsettings"

    ' aktuelle Settings setzen für das Clientprojekt Grid
    Public Sub getContractorSettings()

        ' Reads the contractor details, project root and logo from the Settings section of the INI
        ' file and shows them as label and value rows in UltraGridContractor. The labels come from
        ' Me.status, except the first row, which uses the literal ID Logo.
        Try

            Dim con3 As String
            Dim constreet As String
            Dim conpc As String
            Dim concity As String
            Dim contel As String
            Dim conmail As String
            Dim conurl As String

            ' This local variable shadows the form's projectpath field, so the field is
            ' overwritten only inside the existence check below.
            Dim projectpath As String


            Dim source As New IniConfigSource(configfile)


            con3 = source.Configs("Settings").Get("ContractorName")
            constreet = source.Configs("Settings").Get("ContractorStreet")
            conpc = source.Configs("Settings").Get("ContractorPC")
            concity = source.Configs("Settings").Get("ContractorCity")
            contel = source.Configs("Settings").Get("ContractorTel")
            conmail = source.Configs("Settings").Get("ContractorMail")
            conurl = source.Configs("Settings").Get("ContractorURL")

            projectpath = source.Configs("Settings").Get("ProjectPath")
            Dim di As New IO.DirectoryInfo(projectpath)

            ' A missing folder leaves Me.projectpath unchanged, yet the last grid row still shows
            ' the configured value.
            If di.Exists Then
                Me.projectpath = projectpath
            End If


            source.AutoSave = True

            logo = source.Configs("Settings").Get("Logo")


            ' The logo fallback order is the configured file if it exists, then logo.png in the
            ' startup folder, and otherwise the logo.jpg path in the startup folder, which is used
            ' without checking that it exists.
            If IO.File.Exists(logo) Then

            Else
                If IO.File.Exists(Application.StartupPath + "\logo.png") Then
                    logo = Application.StartupPath + "\logo.png"
                Else
                    logo = Application.StartupPath + "\logo.jpg"
                End If
            End If

            ' Each setting becomes one row of a two-column string table, with ID holding the
            ' displayed label and Text the value.
            Dim mytable As DataTable = New DataTable("Settings")

            Dim column As DataColumn = New DataColumn("ID")

            column.DataType = Type.GetType("System.String")

            Dim column2 As DataColumn = New DataColumn("Text")

            column2.DataType = Type.GetType("System.String")

            mytable.Columns.Add(column)
            mytable.Columns.Add(column2)

            Dim row1 As DataRow = mytable.NewRow()

            row1("ID") = "Logo"
            row1("Text") = logo

            mytable.Rows.Add(row1)

            Dim row2 As DataRow = mytable.NewRow()

            row2("ID") = Me.status.ContractorName
            row2("Text") = con3


            mytable.Rows.Add(row2)

            Dim row3 As DataRow = mytable.NewRow()
            row3("ID") = Me.status.ContractorStreet
            row3("Text") = constreet

            mytable.Rows.Add(row3)

            Dim row4 As DataRow = mytable.NewRow()
            row4("ID") = Me.status.ContractorPostCode
            row4("Text") = conpc

            mytable.Rows.Add(row4)

            Dim row5 As DataRow = mytable.NewRow()
            row5("ID") = Me.status.ContractorCity
            row5("Text") = concity

            mytable.Rows.Add(row5)

            Dim row6 As DataRow = mytable.NewRow()
            row6("ID") = Me.status.ContractorTel
            row6("Text") = contel

            mytable.Rows.Add(row6)

            Dim row7 As DataRow = mytable.NewRow()
            row7("ID") = Me.status.ContractorMail
            row7("Text") = conmail

            mytable.Rows.Add(row7)

            Dim row8 As DataRow = mytable.NewRow()
            row8("ID") = Me.status.ContractorURL
            row8("Text") = conurl
            mytable.Rows.Add(row8)

            Dim row9 As DataRow = mytable.NewRow()
            row9("ID") = Me.status.ProjectPath
            ' Shows the path read from the INI file, even when it was rejected above because the
            ' folder does not exist.
            row9("Text") = projectpath
            mytable.Rows.Add(row9)


            UltraGridContractor.DataSource = mytable

        Catch ex As Exception
            log.WriteToErrorLog(ex.Message, log.WhoCalledMe, "Error Information.")
        End Try

    End Sub

    ' Projektsettings für Oberfläche sammeln
    Public Sub preProject(ByVal flag As Integer)


        ' Reads the project row from P_T in the current project's database and shows its name,
        ' date, number, reference and memo as label and value rows in UltraGridPS. It then derives
        ' databaseversion from P_ProgramVersion. currentproject and currentprojectDB must already
        ' point at the project before this is called.
        Try

            Dim myConnection2 As OleDbConnection
            Dim myCommand2 As OleDbCommand
            Dim strSQL2 As String
            Dim myDataTableP As DataTable = New DataTable

            myConnection2 = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & currentproject & "\DB\" & currentprojectDB & ";")
            myConnection2.Open()

            ' P_T is read as a single-row table, and only Rows(0) is used. An empty table throws
            ' at 622. Any failure in this method leaves UltraGridPS and databaseversion as they
            ' were, and failures outside the version check are logged.
            strSQL2 = "Select P_Name, P_Date, P_Number, P_ProjectRef1, P_Memo, P_ProgramVersion from P_T;"

            myCommand2 = New OleDbCommand(strSQL2, myConnection2)
            Dim myP As OleDbDataAdapter = New OleDbDataAdapter

            myP.SelectCommand = myCommand2

            ' The Finally closes the connection even when Fill throws, before the outer handler
            ' logs the error.
            Try
                myP.Fill(myDataTableP)
            Finally
                myConnection2.Close()
            End Try


            Dim mytable As DataTable = New DataTable("TableClient1")

            Dim column As DataColumn = New DataColumn("ID")

            column.DataType = Type.GetType("System.String")

            Dim column2 As DataColumn = New DataColumn("Text")

            column2.DataType = Type.GetType("System.String")

            mytable.Columns.Add(column)
            mytable.Columns.Add(column2)

            Dim row1 As DataRow = mytable.NewRow()

            row1("ID") = Me.status.Project
            row1("Text") = myDataTableP.Rows(0).Item("P_Name")
            mytable.Rows.Add(row1)

            Dim row2 As DataRow = mytable.NewRow()

            row2("ID") = Me.status.Datum
            ' Keeps the first ten characters of the date's string form, which depends on the
            ' current culture; for example, 24.03.2021 00:00:00 becomes 24.03.2021. A shorter
            ' string, such as the empty text of a missing date, makes Substring throw before
            ' UltraGridPS is rebound.
            row2("Text") = myDataTableP.Rows(0).Item("P_Date").ToString.Substring(0, 10)

            mytable.Rows.Add(row2)


            Dim row3 As DataRow = mytable.NewRow()
            ' The label for the project number is chosen by lang before Standard, so French gets
            ' the "Nr. " prefix even under the NEN or SERB standards.
            If lang = "fr" Then
                row3("ID") = "Nr. " + Me.status.Project
            ElseIf Standard = "NEN" Then
                row3("ID") = "Werkadres"
            ElseIf Standard = "SERB" Then
                row3("ID") = Me.status.Project + " br."
            Else
                row3("ID") = Me.status.Project + " Nr."
            End If
            row3("Text") = myDataTableP.Rows(0).Item("P_Number")

            mytable.Rows.Add(row3)

            Dim row4 As DataRow = mytable.NewRow()
            row4("ID") = Me.status.Objectref
            row4("Text") = myDataTableP.Rows(0).Item("P_ProjectRef1")

            mytable.Rows.Add(row4)

            Dim row5 As DataRow = mytable.NewRow()
            row5("ID") = Me.status.Projectmemo
            row5("Text") = myDataTableP.Rows(0).Item("P_Memo")

            mytable.Rows.Add(row5)

            UltraGridPS.DataSource = mytable

            ' version check

            Try

                ' Maps the stored program version to databaseversion. No value gives 0, a value
                ' from 330 up to but not including 370 gives 1, and anything else gives 2; for
                ' example, 345 gives 1, while 320 and 370 both give 2.
                If IsDBNull(myDataTableP.Rows(0).Item("P_ProgramVersion")) Then
                    databaseversion = 0
                Else
                    If myDataTableP.Rows(0).Item("P_ProgramVersion") >= 330 And myDataTableP.Rows(0).Item("P_ProgramVersion") < 370 Then
                        databaseversion = 1
                    Else
                        databaseversion = 2
                    End If
                End If

            Catch ex As Exception
                ' Error in Version checkup ?!?

            End Try

        Catch ex As Exception
            log.WriteToErrorLog(ex.Message, log.WhoCalledMe, "Error Information.")
        End Try

    End Sub


#End Region

End Class

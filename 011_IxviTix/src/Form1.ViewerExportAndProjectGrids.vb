' Exports the current project to a viewer folder on another drive, and drives the client,
' project-status and contractor grids on the main form. The export checks free space with
' GetFolderSize, then writes Viewer.txt with writeTextFile, copies the viewer executable and the
' media interop DLLs where missing, calls GetPrintData and copies the project directory last.
' Contractor-grid edits are stored in the INI file named by configfile through Nini.
' Project-status edits are written to the project's Access database by saveProjectData, which runs
' after every cell update and when the status button is pressed. Cell clicks either enter inline
' edit mode or open frmKeyboard, depending on the shared TouchKeyboard setting.
Imports System.Data.OleDb
Imports Infragistics.Win.UltraWinGrid
Imports Microsoft.Win32
Imports System.IO
Imports Nini
Imports Nini.Config
Imports System.Data
Imports System.Data.SqlClient
Imports System.Runtime.InteropServices
Imports ProBox_TG_09
Imports Infragistics.Win.UltraWinTabControl
Imports System.Management
Imports System.Math
Imports TORLATIX_W
Imports zvzDrive
Imports TORLATIX.Data.Standards
Imports DS_PipeMan
Imports System.Text.ASCIIEncoding
Imports TORLATIX.Tech.CS
Imports System.Runtime.InteropServices.Marshal
Imports TORLATIX.PhotoAssistant
Imports TORLATIX.LaserScan
Imports TORLATIX.WinCanComm_V4
Imports System.Drawing.Rectangle
Imports System.Drawing.Drawing2D
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.Globalization.CultureInfo
Imports IBAK_Control_Panel
Imports TORLATIX.WikiClient
Imports Infragistics.Win.UltraWinToolbars
Imports System.Net.Sockets
Imports System.Media
Imports System.Linq
Imports System.Xml.Serialization
Imports System.ServiceModel

Partial Public Class Form1
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Exports currentproject to a folder named currentprojectName on the drive or path picked in
    ''' ComboBox1. ComboBox1.Text is joined to currentprojectName with no separator, so it must
    ''' already end in a backslash (for example "E:\"), and it also goes to GetDriveInfo.
    ''' </summary>
    Private Sub Button44_Click(sender As System.Object, e As System.EventArgs) Handles Button44.Click

        Try
            Dim SourceDirectory2 As New IO.DirectoryInfo(currentproject)
            ' Converts bytes to decimal gigabytes rounded to four places. For example,
            ' 2,345,678,901 bytes becomes 2.3457.
            Dim DirSize As Decimal = Math.Round(GetFolderSize(currentproject) / 1000000000, 4)

            ' Requires a 0.1 GB margin. A 2.3457 GB project needs more than 2.4457 GB free, so a
            ' drive with 2.4 GB free gets the "Not enough disk space" message and nothing is
            ' copied.
            If (System.Convert.ToDouble(DirSize) + 0.1) < (My.Computer.FileSystem.GetDriveInfo(ComboBox1.Text).AvailableFreeSpace / 1000000000) Then
                ' The export controls are hidden before any file work starts, and they stay hidden
                ' even if a later step fails.
                Button44.Visible = False
                Button45.Visible = False
                ComboBox1.Visible = False
                Label42.Visible = False

                ' An existing Viewer.txt is kept. When it is missing, writeTextFile also creates
                ' the destination folder, which the File.Copy calls below need.
                If File.Exists(ComboBox1.Text + currentprojectName + "\Viewer.txt") Then

                Else
                    ' Only the project folder's own name is written, not its full path.
                    writeTextFile(ComboBox1.Text + currentprojectName, SourceDirectory2.Name)
                End If
                ' Each resource is copied only when absent because File.Copy without overwrite
                ' throws when the target exists, and the outer Catch would then stop the export.
                If File.Exists(ComboBox1.Text + currentprojectName + "\PeldeVan.exe") Then

                Else
                    Dim sourceFile As String = Application.StartupPath + "\Resources\PeldeVan.exe"
                    Dim targetFile As String = ComboBox1.Text + currentprojectName + "\" + "PeldeVan.exe"
                    IO.File.Copy(sourceFile, targetFile)
                End If
                If File.Exists(ComboBox1.Text + currentprojectName + "\Interop.WMPLib.dll") Then

                Else
                    Dim sourceFile As String = Application.StartupPath + "\Resources\Interop.WMPLib.dll"
                    Dim targetFile As String = ComboBox1.Text + currentprojectName + "\" + "Interop.WMPLib.dll"
                    IO.File.Copy(sourceFile, targetFile)
                End If
                If File.Exists(ComboBox1.Text + currentprojectName + "\AxInterop.WMPLib.dll") Then

                Else
                    Dim sourceFile As String = Application.StartupPath + "\Resources\AxInterop.WMPLib.dll"
                    Dim targetFile As String = ComboBox1.Text + currentprojectName + "\" + "AxInterop.WMPLib.dll"
                    IO.File.Copy(sourceFile, targetFile)
                End If
                ' The PDF path lies inside the destination subfolder that CopyDirectory fills
                ' next, so both steps write into the same tree.
                GetPrintData(1, ComboBox1.Text + currentprojectName + "\" + SourceDirectory2.Name + "\Viewer_PDF\")
                ' AllDialogs shows the system progress and overwrite prompts. If the user cancels,
                ' an exception is thrown and the generic error message appears.
                My.Computer.FileSystem.CopyDirectory(currentproject, ComboBox1.Text + currentprojectName + "\" + SourceDirectory2.Name, FileIO.UIOption.AllDialogs)
            Else
                MessageBox.Show("Not enough disk space to copy the data.")
            End If
        Catch ex As Exception
            ' Every failure (missing resource, no rights, cancelled copy) ends here with the same
            ' message, and the partly copied data stays in place.
            MessageBox.Show("Error copying the files.")
        End Try

    End Sub

    ''' <summary>
    ''' Creates the folder if needed and writes projectname into Viewer.txt with no newline.
    ''' CreateText replaces any existing file.
    ''' </summary>
    Sub writeTextFile(path As String, projectname As String)
        Try
            'check if directory exists
            If Not System.IO.Directory.Exists(path) Then
                System.IO.Directory.CreateDirectory(path)
            End If
            ' The writer is not closed if Write throws, and any error only shows a message box, so
            ' callers continue.
            Dim sw As System.IO.StreamWriter = System.IO.File.CreateText(path + "\Viewer.txt")
            sw.Write(projectname)
            sw.Flush()

            'clean up
            sw.Close()
        Catch ex As Exception
            MessageBox.Show("Error creating the Viewer text file.")
        End Try


    End Sub
    ''' <summary>
    ''' Adds up file lengths recursively. Any exception stops the scan of that folder and returns
    ''' what was summed so far, so a missing path gives 0 and an unreadable subfolder adds only its
    ''' partial total.
    ''' </summary>
    Public Function GetFolderSize(ByVal DirPath As String, Optional ByVal IncludeSubFolders As Boolean = True) As Long

        Dim dirInfo As New IO.DirectoryInfo(DirPath)
        Dim fileInfo As IO.FileInfo
        Dim subInfo As IO.DirectoryInfo
        Dim Size As Long
        Try
            'Get directory files size
            For Each fileInfo In dirInfo.GetFiles()
                Size += fileInfo.Length
            Next
            'Check if size should include subfolders
            If IncludeSubFolders Then
                'Loop through subfolders by recursion
                For Each subInfo In dirInfo.GetDirectories()
                    ' Each recursive call catches its own errors, so one failing subfolder does
                    ' not stop the sum for its siblings.
                    Size += GetFolderSize(subInfo.FullName, True)
                Next
            End If
        Catch ex As Exception

        End Try
        Return Size
    End Function



    ''' <summary>
    ''' Sets up the client grid: row 0 is hidden, the ID column shows a button and both captions are
    ''' blank. Any exception, such as an empty grid with no row 0, is ignored and the remaining
    ''' settings are skipped.
    ''' </summary>
    Private Sub UltraGridClient_InitializeLayout(sender As Object, e As Infragistics.Win.UltraWinGrid.InitializeLayoutEventArgs) Handles UltraGridClient.InitializeLayout
        Try
            UltraGridClient.Rows(0).Hidden = True
            UltraGridClient.DisplayLayout.Bands(0).Columns("ID").Style = Infragistics.Win.UltraWinGrid.ColumnStyle.Button
            UltraGridClient.DisplayLayout.Bands(0).Columns("ID").ButtonDisplayStyle = Infragistics.Win.UltraWinGrid.ButtonDisplayStyle.Always
            UltraGridClient.DisplayLayout.Override.DefaultRowHeight = 50
            UltraGridClient.DisplayLayout.Bands(0).Columns("ID").Header.Caption = ""
            UltraGridClient.DisplayLayout.Bands(0).Columns("Text").Header.Caption = ""

        Catch ex As Exception

        End Try
    End Sub

    Private Sub Button46_Click(sender As System.Object, e As System.EventArgs) Handles Button46.Click
        Try
            Dim NewFrmAddClient As New frmAddClient
            NewFrmAddClient.Show()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' TouchKeyboard "0" means inline editing. Any other value opens frmKeyboard, which gets the
    ''' row's current Text and the grid so it can write back.
    ''' </summary>
    Private Sub UltraGridClient_ClickCell(sender As Object, e As Infragistics.Win.UltraWinGrid.ClickCellEventArgs) Handles UltraGridClient.ClickCell
        Try

            If TouchKeyboard = "0" Then
                UltraGridClient.PerformAction(Infragistics.Win.UltraWinGrid.UltraGridAction.EnterEditMode)
            Else
                Dim frmKB As New frmKeyboard(Me, lang, (UltraGridClient.ActiveRow.Cells("Text").Text), UltraGridClient, Nothing)
                frmKB.Show()
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Pressing the ID button first moves the active cell to Text, so edit mode opens on the text
    ''' and not on the button column.
    ''' </summary>
    Private Sub UltraGridClient_ClickCellButton(sender As Object, e As Infragistics.Win.UltraWinGrid.CellEventArgs) Handles UltraGridClient.ClickCellButton
        Try
            If TouchKeyboard = "0" Then
                UltraGridClient.ActiveCell = UltraGridClient.ActiveRow.Cells("Text")
                UltraGridClient.PerformAction(Infragistics.Win.UltraWinGrid.UltraGridAction.EnterEditMode)
            Else
                Dim frmKB As New frmKeyboard(Me, lang, (UltraGridClient.ActiveRow.Cells("Text").Text), UltraGridClient, Nothing)
                frmKB.Show()
            End If


        Catch ex As Exception

        End Try
    End Sub

    Private Sub UltraGridPS_InitializeLayout(sender As Object, e As Infragistics.Win.UltraWinGrid.InitializeLayoutEventArgs)
        Try
            UltraGridPS.DisplayLayout.Bands(0).Columns("ID").Style = Infragistics.Win.UltraWinGrid.ColumnStyle.Button
            UltraGridPS.DisplayLayout.Bands(0).Columns("ID").ButtonDisplayStyle = Infragistics.Win.UltraWinGrid.ButtonDisplayStyle.Always
            UltraGridPS.DisplayLayout.Override.DefaultRowHeight = 50
            UltraGridPS.DisplayLayout.Bands(0).Columns("ID").Header.Caption = ""
            UltraGridPS.DisplayLayout.Bands(0).Columns("Text").Header.Caption = ""

        Catch ex As Exception

        End Try
    End Sub

    Private Sub Button47_Click(sender As System.Object, e As System.EventArgs) Handles Button47.Click
        Try
            Dim newFrmSelectClient As New frmSelectClient
            newFrmSelectClient.Show()

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Same layout as the client grid, but the last row is 150 pixels high and Text is multi-line.
    ''' saveProjectData reads row 4 as P_Memo, so with five rows the memo row is the tall one.
    ''' </summary>
    Private Sub UltraGridPS_InitializeLayout_1(sender As Object, e As Infragistics.Win.UltraWinGrid.InitializeLayoutEventArgs) Handles UltraGridPS.InitializeLayout
        Try

            UltraGridPS.DisplayLayout.Bands(0).Columns("ID").Style = Infragistics.Win.UltraWinGrid.ColumnStyle.Button
            UltraGridPS.DisplayLayout.Bands(0).Columns("ID").ButtonDisplayStyle = Infragistics.Win.UltraWinGrid.ButtonDisplayStyle.Always
            UltraGridPS.DisplayLayout.Override.DefaultRowHeight = 50
            UltraGridPS.DisplayLayout.Rows(UltraGridPS.Rows.Count - 1).Height = 150
            UltraGridPS.DisplayLayout.Bands(0).Columns("Text").CellMultiLine = Infragistics.Win.DefaultableBoolean.True
            UltraGridPS.DisplayLayout.Bands(0).Columns("ID").Header.Caption = ""
            UltraGridPS.DisplayLayout.Bands(0).Columns("Text").Header.Caption = ""
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Matches the active row's ID text against the status captions and stores the Text value under
    ''' the matching INI key; note that the post code uses "ContractorPC". A fresh IniConfigSource
    ''' rereads the file each time, so settings saved elsewhere are kept.
    ''' </summary>
    Private Sub UltraGridContractor_AfterCellUpdate(sender As Object, e As Infragistics.Win.UltraWinGrid.CellEventArgs) Handles UltraGridContractor.AfterCellUpdate
        Dim configfile1 = New IniConfigSource(configfile)
        configfile1.AutoSave = True
        Try
            ' The Logo and project path rows are skipped because their ClickCell branches validate
            ' and save those values themselves.
            If ((UltraGridContractor.ActiveRow.Cells("ID").Text = "Logo")) Or ((UltraGridContractor.ActiveRow.Cells("ID").Text = status.ProjectPath)) Then

            Else
                If UltraGridContractor.ActiveRow.Cells("ID").Text = status.ContractorName Then
                    configfile1.Configs("Settings").Set("ContractorName", UltraGridContractor.ActiveRow.Cells("Text").Value)

                ElseIf UltraGridContractor.ActiveRow.Cells("ID").Text = status.ContractorStreet Then
                    configfile1.Configs("Settings").Set("ContractorStreet", UltraGridContractor.ActiveRow.Cells("Text").Value)

                ElseIf UltraGridContractor.ActiveRow.Cells("ID").Text = status.ContractorPostCode Then
                    configfile1.Configs("Settings").Set("ContractorPC", UltraGridContractor.ActiveRow.Cells("Text").Value)

                ElseIf UltraGridContractor.ActiveRow.Cells("ID").Text = status.ContractorCity Then
                    configfile1.Configs("Settings").Set("ContractorCity", UltraGridContractor.ActiveRow.Cells("Text").Value)

                ElseIf UltraGridContractor.ActiveRow.Cells("ID").Text = status.ContractorTel Then
                    configfile1.Configs("Settings").Set("ContractorTel", UltraGridContractor.ActiveRow.Cells("Text").Value)

                ElseIf UltraGridContractor.ActiveRow.Cells("ID").Text = status.ContractorMail Then
                    configfile1.Configs("Settings").Set("ContractorMail", UltraGridContractor.ActiveRow.Cells("Text").Value)

                ElseIf UltraGridContractor.ActiveRow.Cells("ID").Text = status.ContractorURL Then
                    configfile1.Configs("Settings").Set("ContractorURL", UltraGridContractor.ActiveRow.Cells("Text").Value)
                End If
                ' Runs even when no caption matched, which just rewrites the unchanged file.
                configfile1.Save()
            End If

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Logo and project path rows open a file or folder dialog instead of an editor. All other rows
    ''' follow the same keyboard choice as the other grids.
    ''' </summary>
    Private Sub UltraGridContractor_ClickCell(sender As Object, e As Infragistics.Win.UltraWinGrid.ClickCellEventArgs) Handles UltraGridContractor.ClickCell
        If UltraGridContractor.ActiveRow.Cells("ID").Text = "Logo" Then
            If OpenFileDialog1.ShowDialog = DialogResult.OK Then
                ' The chosen file goes into the cell before it is checked, so a rejected file
                ' still shows in the grid even though the configured Logo stays unchanged.
                e.Cell.Row.Cells("Text").Value = OpenFileDialog1.FileName
                Dim configfile1 = New IniConfigSource(configfile)
                configfile1.AutoSave = True
                Dim file As New System.IO.FileInfo(e.Cell.Row.Cells("Text").Value)
                ' The extension is compared in upper case, so "logo.Png" passes. ".jpeg" and
                ' ".gif" are rejected even when the file exists.
                If System.IO.File.Exists(e.Cell.Row.Cells("Text").Value) And (file.Extension.ToUpper() = ".JPG" Or file.Extension.ToUpper() = ".PNG" Or file.Extension.ToUpper() = ".BMP") Then
                    configfile1.Configs("Settings").Set("Logo", e.Cell.Row.Cells("Text").Value)
                    logo = e.Cell.Row.Cells("Text").Value
                Else
                    MessageBox.Show("This is not a valid Logo.")
                End If

            End If
        ElseIf UltraGridContractor.ActiveRow.Cells("ID").Text = status.ProjectPath Then
            If FolderBrowserDialog1.ShowDialog = DialogResult.OK Then
                e.Cell.Row.Cells("Text").Value = FolderBrowserDialog1.SelectedPath
                Dim configfile1 = New IniConfigSource(configfile)
                configfile1.AutoSave = True
                ' projectpath is updated only after the INI save and before GetDirectories, so
                ' GetDirectories sees the new folder.
                If System.IO.Directory.Exists(e.Cell.Row.Cells("Text").Value) Then
                    configfile1.Configs("Settings").Set("ProjectPath", e.Cell.Row.Cells("Text").Value)
                    configfile1.Save()
                    projectpath = e.Cell.Row.Cells("Text").Value
                    GetDirectories()
                Else
                    MessageBox.Show("This is not a valid Project Path.")
                End If


            End If
        Else
            Try

                If TouchKeyboard = "0" Then
                    UltraGridContractor.PerformAction(Infragistics.Win.UltraWinGrid.UltraGridAction.EnterEditMode)
                Else
                    ' This grid passes the row's ID caption to the keyboard, while the client and
                    ' status grids pass the Text value.
                    Dim frmKB As New frmKeyboard(Me, lang, (UltraGridContractor.ActiveRow.Cells("ID").Text), UltraGridContractor, Nothing)
                    frmKB.Show()
                End If
            Catch ex As Exception

            End Try
        End If
    End Sub

    ''' <summary>
    ''' Shows the Video tab and sets the splitter to 30% of the form width (a 1200-pixel form gives
    ''' 360). In light mode some controls are hidden, the record and viewer buttons are shown, and
    ''' the splitter is set to 0 instead.
    ''' </summary>
    Private Sub Button48_Click(sender As System.Object, e As System.EventArgs) Handles ButtonPStatus.Click

        Try
            ButtonVideo.Visible = True

            LabelPStatus.Visible = False
            ButtonPStatus.Visible = False
            ButtonPRename.Visible = False
            ButtonPDelete.Visible = False

            UltraTabControl1.Tabs("Video").Visible = True
            UltraTabControl1.Tabs("Video").Selected = True
            Me.SplitContainer1.SplitterDistance = Me.Width * (30 / 100)
            firstline = False

            Try
                If lightmode = 1 Then
                    UltraTabControl1.Tabs("Video").Visible = True
                    UltraTabControl1.Tabs("Video").Selected = True
                    UltraTabControl3.Tabs("Printing").Visible = False
                    UltraTabControl3.Tabs("TabData").Visible = False
                    UltraTextEditorNeigung.Visible = False
                    Button66.Visible = False
                    GroupBox2.Visible = True
                    Button30.Visible = False
                    Button31.Visible = False
                    ButtonVTGToggle.Visible = False
                    ButtonInclination.Visible = False
                    ButtonRecord.Visible = True
                    ButtonLMF.Visible = True
                    ButtonViewVideos.Visible = True
                    ButtonViewPhotos.Visible = True

                    Me.SplitContainer1.SplitterDistance = Me.Width / 100 * 0

                End If
            Catch ex As Exception

            End Try

        Catch ex As Exception

        End Try

        ' Runs outside the Try blocks, so status-grid values are saved even if the UI switch above
        ' failed.
        saveProjectData()
        ''*Event - Nach Klick auf ProjectStatus wird überprüft ob neue LiveViewAktion gestartet werden muss*
        Try
            ' Only a MobileCap grabber with the video tab shown is restarted. Live video is bound
            ' to PictureBoxLMF first, and after the device restart it is bound to picLiveVideo.
            If (UltraTabControl3.Tabs("TabVideo").Visible = True) And (Grabber.DeviceName = "MobileCap") Then
                Grabber.StartLiveVideo(PictureBoxLMF.Handle)
                Grabber.StopDevice()
                Grabber.StartDevice()
                Grabber.StartLiveVideo(picLiveVideo.Handle)
            End If
        Catch ex As Exception

        End Try
        updateCDcolors()
    End Sub


    ''' <summary>
    ''' Writes the five status-grid rows into the single P_T record with P_AutoNumber 1. path2
    ''' already ends in "\DB\", so the data source looks like "C:\Proj\DB\\file.mdb".
    ''' </summary>
    Sub saveProjectData()
        Dim connetionString As String
        Dim sqlCnn As OleDbConnection
        Dim sqlCmd As OleDbCommand
        Dim sql As String
        Dim path, path2 As String
        Dim DatabaseCreateEmpty As New DataTable
        path2 = currentproject + "\DB\"
        path = currentprojectDB
        Try
            connetionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & path2 & "\" & path & ";"
            sqlCnn = New OleDbConnection(connetionString)
            sqlCnn.Open()

            ' OleDb ignores parameter names and binds by position, so the AddWithValue order below
            ' must match the "?" order. Rows 0 to 4 map to P_Name, P_Date, P_Number, P_ProjectRef1
            ' and P_Memo.
            sql = "update P_T set P_Name=?, P_Date=? , P_Number=? , P_ProjectRef1 = ?, P_Memo = ? where P_AutoNumber=1;"
            sqlCmd = New OleDbCommand(sql, sqlCnn)
            ' Appending "" turns Nothing or DBNull into an empty string, so empty cells are stored
            ' as "" and not NULL. The date is stored as the cell's text.
            sqlCmd.Parameters.AddWithValue("@P_Name", CStr(UltraGridPS.Rows(0).Cells("Text").Value & ""))
            sqlCmd.Parameters.AddWithValue("@P_Date", CStr(UltraGridPS.Rows(1).Cells("Text").Value & ""))
            sqlCmd.Parameters.AddWithValue("@P_Number", CStr(UltraGridPS.Rows(2).Cells("Text").Value & ""))
            sqlCmd.Parameters.AddWithValue("@P_ProjectRef1", CStr(UltraGridPS.Rows(3).Cells("Text").Value & ""))
            sqlCmd.Parameters.AddWithValue("@P_Memo", CStr(UltraGridPS.Rows(4).Cells("Text").Value & ""))
            Dim Ergebnis As Int32 = sqlCmd.ExecuteNonQuery
            sqlCnn.Close()

        Catch ex As Exception
            MessageBox.Show("Error saving the project data.")
        Finally
            ' The connection is closed again here so it is released even when the update throws.
            ' sqlCnn is Nothing if building the connection failed.
            If sqlCnn IsNot Nothing Then
                sqlCnn.Close()
            End If
        End Try
    End Sub



    ''' <summary>
    ''' Every committed cell edit rewrites the whole project record, not just the changed field.
    ''' </summary>
    Private Sub UltraGridPS_AfterCellUpdate(sender As Object, e As Infragistics.Win.UltraWinGrid.CellEventArgs) Handles UltraGridPS.AfterCellUpdate
        saveProjectData()
    End Sub

    ''' <summary>
    ''' The project-name row always edits inline and ignores TouchKeyboard. The date row becomes a
    ''' date editor and opens its dropdown. Other rows use the keyboard choice.
    ''' </summary>
    Private Sub UltraGridPS_ClickCell(sender As Object, e As Infragistics.Win.UltraWinGrid.ClickCellEventArgs) Handles UltraGridPS.ClickCell
        Try
            If UltraGridPS.ActiveRow.Cells("ID").Text = status.Project Then
                UltraGridPS.PerformAction(Infragistics.Win.UltraWinGrid.UltraGridAction.EnterEditMode)
            ElseIf UltraGridPS.ActiveRow.Cells("ID").Text = status.Datum Then
                ' The style is set on the active cell only, so the date editor applies to that
                ' cell and not to the whole Text column.
                UltraGridPS.ActiveCell.Style = Infragistics.Win.UltraWinGrid.ColumnStyle.Date
                UltraGridPS.ActiveCell.CellDisplayStyle = Infragistics.Win.UltraWinGrid.CellDisplayStyle.FullEditorDisplay
                UltraGridPS.PerformAction(Infragistics.Win.UltraWinGrid.UltraGridAction.EnterEditMode)
                UltraGridPS.ActiveCell.DroppedDown = True
            Else
                If TouchKeyboard = "0" Then
                    UltraGridPS.PerformAction(Infragistics.Win.UltraWinGrid.UltraGridAction.EnterEditMode)
                Else
                    Dim frmKB As New frmKeyboard(Me, lang, (UltraGridPS.ActiveRow.Cells("Text").Text), UltraGridPS, Nothing)
                    frmKB.Show()
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub


End Class

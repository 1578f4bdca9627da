' Loads a project's sections and observations from its Access database into a two-table DataSet
' bound to the section grid, and lets the user delete, annotate and attach media to them.
' loadsections is the hub: the delete methods write straight to the database through OleDb, then
' call it again to rebuild the grid and reselect a row by its index. The current-section object cS
' supplies the IDs that those deletes and the 3D viewer use, and the Standard setting picks which
' command builder prepares the two select queries. Other handlers switch tabs, open helper forms,
' capture video frames as photos, and shut down video and device links before closing the form.
#Region "Imports"
Imports TORLATIX.Tech.Multimedia
Imports TORLATIX.Tech.Multimedia.clsVideoPlayback
Imports Standards = TORLATIX.Data.Standards
Imports TORLATIX.WinCan3D
Imports System.Globalization
Imports System.IO
Imports System.Management
Imports itextsharp
Imports itextsharp.text
Imports itextsharp.text.pdf
Imports System.Windows.Forms
Imports System.Drawing
Imports System.Data.OleDb
Imports System.Xml.Serialization
Imports TORLATIX.LaserScan
Imports TORLATIX.WinCanCOMM_V4
Imports TORLATIX.WinCanCOMM_V4.WinCanCOMM
Imports CyneTec
Imports TORLATIX.Tech.CS
#End Region

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    Dim init As Boolean = False
    Dim picturetaken As Integer = 0
    Friend status As New status()
    Dim obsCatalog As New DataTable
    Dim log As New clsLogging()
    ''' <summary>
    ''' Current-section state. deleteSec reads sectionID from it, deleteObs reads
    ''' SectionInspectionObservationID, Button40 reads sectionInspectionID, and the command builders
    ''' in loadsections receive it.
    ''' </summary>
    Friend cS As New currentSection()

    Dim mydataset25 As New DataSet
    Dim mydataset26 As New DataSet
    ''' <summary>
    ''' Holds the "Sections" and "Observations" tables and the "Section_Observations" relation
    ''' between them. loadsections refills it, and UltraGridSec is bound to its Sections table.
    ''' </summary>
    Dim mydataset As New DataSet
    Dim myOleDbDataAdapter25 As New OleDbDataAdapter
    Dim myOleDbDataAdapter26 As New OleDbDataAdapter
    Friend langSettings As New clsStrings
    ''' <summary>
    ''' Gates the fill block in loadsections. loadsections sets it to True on entry and back to
    ''' False after a successful fill.
    ''' </summary>
    Dim loadnewproject As Boolean = True

    ''' <summary>
    ''' Rebuilds the section grid from the project database. The Standard setting picks which
    ''' langSettings builder prepares myOleDbSelectCommand (sections) and myOleDbSelectCommand2
    ''' (observations). Both fill the shared DataSet, which is then related and bound. Any failure
    ''' after the connection step is caught and ignored, so the grid keeps its previous contents.
    ''' </summary>
    Public Sub loadsections()

        ' Set to True on every call, so the fill block below always runs. The flag is cleared only
        ' once the fill completes.
        loadnewproject = True
        Try
            'create OleDbConnection object
            Dim myOleDbConnection = New OleDb.OleDbConnection
            'establish connection information
            myOleDbConnection.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & currentproject & "\DB\" & currentprojectDB

            'try to open connection
            Try
                ' A failed open is only logged. Execution continues, and any later failure falls
                ' to the outer Catch.
                myOleDbConnection.Open()
            Catch ex As Exception 'errors in creating or opening connection
                log.WriteToErrorLog(ex.Message, log.WhoCalledMe(), "Error Information.")
            End Try
            ' Each standard code selects its own command builder. Any code not listed falls
            ' through to UKcreateCommands.
            If Standard = "ISY_XML" Or Standard = "DECH" Then
                langSettings.ISYBAU_XMLcreateCommands(myOleDbConnection, cS)
            ElseIf Standard = "ENFR" Then
                langSettings.ENFR_createCommands(myOleDbConnection, cS)
            ElseIf Standard = "DWA149" Then
                langSettings.DWA149_createCommands(myOleDbConnection, cS)
            ElseIf Standard = "TV3" Then
                langSettings.TV3_createCommands(myOleDbConnection, cS)
            ElseIf Standard = "PACP4" Then
                langSettings.PACP4_createCommands(myOleDbConnection, cS)
            ElseIf Standard = "AC" Then
                langSettings.VentilationcreateCommands(myOleDbConnection, cS)
            ElseIf Standard = "POR" Then
                langSettings.POR_createCommands(myOleDbConnection, cS)
            ElseIf Standard = "NEN" Then
                langSettings.BENEcreateCommands(myOleDbConnection, cS)
            ElseIf Standard = "ENITA" Then
                langSettings.ENITA_createCommands(myOleDbConnection, cS)
            ElseIf Standard = "NORVAR" Then
                langSettings.NORVAR_createCommands(myOleDbConnection, cS)
            ElseIf Standard = "Dandas" Then
                langSettings.Dandas_createCommands(myOleDbConnection, cS)
            ElseIf Standard = "JP" Then
                langSettings.JP_createCommands(myOleDbConnection, cS)
            ElseIf Standard = "FIN" Then
                langSettings.FIN_createCommands(myOleDbConnection, cS)
            ElseIf Standard = "ISY96" Then
                langSettings.ISY96_createCommands(myOleDbConnection, cS)
            ElseIf Standard = "POLDWA" Then
                langSettings.POLDWA_createCommands(myOleDbConnection, cS)
            ElseIf Standard = "WSA2008" Then
                langSettings.WSA2008_createCommands(myOleDbConnection, cS)
            ElseIf Standard = "PES" Then
                langSettings.PES_createCommands(myOleDbConnection, cS)
            ElseIf Standard = "ENSLOV" Then
                langSettings.ENSLOV_createCommands(myOleDbConnection, cS)
            ElseIf Standard = "AZL" Then
                langSettings.ENSLOV_createCommands(myOleDbConnection, cS)
            ElseIf Standard = "TK" Then
                langSettings.TK_createCommands(myOleDbConnection, cS)
            ElseIf Standard = "SERB" Then
                langSettings.SERB_createCommands(myOleDbConnection, cS)
            ElseIf Standard = "RUSSIA" Then
                langSettings.RUSSIA_createCommands(myOleDbConnection, cS)
            Else
                langSettings.UKcreateCommands(myOleDbConnection, cS)
            End If

            'create OleDbDataAdapter that is used to build DataSet
            'and to update the Access database
            Dim myOleDbDataAdapter As New OleDb.OleDbDataAdapter

            'test if this is a project opening a new project or reloading one op the current project
            If (loadnewproject) Then
                'Clear the DataSet before it loads the DataTable
                mydataset.Clear()
                'create SelectCommand for the DataAdapter
                myOleDbDataAdapter.SelectCommand = langSettings.myOleDbSelectCommand
                'fill the DataSet
                myOleDbDataAdapter.Fill(mydataset, "Sections")

                ' Refilling before the tables existed would append duplicate rows, which is why
                ' Clear runs first. Clear empties the rows but keeps the tables, so each Fill
                ' reuses its named table.
                myOleDbDataAdapter.SelectCommand = langSettings.myOleDbSelectCommand2
                myOleDbDataAdapter.Fill(mydataset, "Observations")
                myOleDbConnection.Close()

                ' Relation names must be unique within a DataSet, so the old relation is removed
                ' before it is added again on a reload.
                If mydataset.Relations.Count > 0 Then mydataset.Relations.Clear()
                ' Ties each observation's SO_Inspecs_ID to its section's SI_ID. Binding the parent
                ' table then gives the grid a child band of observations, which deleteObs relies
                ' on. With default constraints, an observation whose ID has no matching section
                ' makes Add throw, and the outer Catch ignores that error.
                mydataset.Relations.Add(
                        "Section_Observations",
                        mydataset.Tables("Sections").Columns("SI_ID"), mydataset.Tables("Observations").Columns("SO_Inspecs_ID"))
                'bind the datatable to the grid
                UltraGridSec.DataSource = mydataset.Tables("Sections")


                setLayoutGrid3()
                loadnewproject = False

            End If

            UltraTabControl3.SelectedTab = UltraTabControl3.Tabs("TabVideo")

        Catch ex As Exception
        End Try

    End Sub

    Private Sub Button32_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button32.Click
        Dim myQuestion As New frmQuestion(Me, 2, 0)
        myQuestion.Show()
    End Sub
    ''' <summary>
    ''' Deletes the section whose ID is in cS.sectionID, not a value read from the grid row. The
    ''' active row only sets the index that is reselected after the reload.
    ''' </summary>
    Sub deleteSec()
        ' When the grid holds a single section, nothing is deleted, so the last section always
        ' remains. Nothing is deleted either while no row is active.
        If UltraGridSec.Rows.Count() = 1 OrElse UltraGridSec.ActiveRow Is Nothing Then
        Else

            Dim temp As Integer = UltraGridSec.ActiveRow.Index()

            Try
                'create OleDbConnection object
                Dim myOleDbConnection1 As OleDb.OleDbConnection
                Dim myaccesspath As String = currentproject & "\DB\"
                Dim myaccessfile As String = currentprojectDB
                myOleDbConnection1 = New OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & myaccesspath & "\" & myaccessfile & ";")
                'try to open connection
                myOleDbConnection1.Open()

                ' OleDb binds "?" placeholders by position, so the parameter name "@ch" is not
                ' used. A Nothing sectionID is sent as an empty string.
                Dim deleteQuery = "delete from S_T  where S_ID=?;"
                Dim myOleDbCommand1 As OleDb.OleDbCommand = New OleDb.OleDbCommand(deleteQuery, myOleDbConnection1)
                myOleDbCommand1.Parameters.AddWithValue("@ch", If(cS.sectionID, String.Empty))
                Dim myCount As Integer = myOleDbCommand1.ExecuteNonQuery()


                myOleDbConnection1.Close()
                ' The reload rebuilds the grid from the database. The row just above the deleted
                ' one's former index is then selected: deleting row 3 selects row 2.
                Me.loadsections()
                UltraGridSec.ActiveRow = UltraGridSec.Rows(temp - 1)

            Catch ex As Exception
            End Try

        End If
    End Sub

    Private Sub Button33_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button33.Click
        Dim myQuestion As New frmQuestion(Me, 1, 0)
        myQuestion.Show()

    End Sub
    ''' <summary>
    ''' Deletes the observation whose ID is in cS.SectionInspectionObservationID. It acts only when
    ''' the active row is a child (observation) row and its parent section has more than one
    ''' observation, so each section keeps at least one.
    ''' </summary>
    Sub deleteObs()
        Dim hR As Infragistics.Win.UltraWinGrid.UltraGridRow = UltraGridSec.ActiveRow()
        If hR Is Nothing Then Exit Sub
        Dim temp As Integer = UltraGridSec.ActiveRow.Index()

        If hR.HasParent(hR.Band.ParentBand) Then
            ' temp is switched to the parent section's index, so after the reload the owning
            ' section row is selected again.
            temp = hR.ParentRow.Index()
            If UltraGridSec.Rows(temp).ChildBands(0).Rows.Count = 1 Then
                Exit Sub
            End If
        Else
            Exit Sub
        End If


        Try
            'create OleDbConnection object
            Dim myOleDbConnection1 As OleDb.OleDbConnection
            Dim myaccesspath As String = currentproject & "\DB\"
            Dim myaccessfile As String = currentprojectDB
            myOleDbConnection1 = New OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & myaccesspath & "\" & myaccessfile & ";")
            'try to open connection
            myOleDbConnection1.Open()

            Dim deleteQuery = "delete from SO_T  where SO_ID=?;"
            Dim myOleDbCommand1 As OleDb.OleDbCommand = New OleDb.OleDbCommand(deleteQuery, myOleDbConnection1)
            myOleDbCommand1.Parameters.AddWithValue("@ch", If(cS.SectionInspectionObservationID, String.Empty))
            Dim myCount As Integer = myOleDbCommand1.ExecuteNonQuery()


            myOleDbConnection1.Close()
            Me.loadsections()
            UltraGridSec.ActiveRow = UltraGridSec.Rows(temp)

        Catch ex As Exception
        End Try

    End Sub

    Private Sub Button34_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button34.Click
        Try
            ' The numpad opens only when DistanceManual is 1. It is given UltraTextEditor2 as its
            ' target.
            If DistanceManual = 1 Then
                Dim myNumPad As New frmNumPad(Me, "Insert Distance", Nothing, UltraTextEditor2, 0)
                myNumPad.Show()
            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' A double-click on a media flag cell does one of two things. A DBNull or "0" value means no
    ''' media is attached, so a file picker opens. Any other value opens frmVideoPlayback, with mode
    ''' 0 for video and mode 1 for a photo.
    ''' </summary>
    Private Sub UltraGridSec_DoubleClickCell(ByVal sender As System.Object, ByVal e As Infragistics.Win.UltraWinGrid.DoubleClickCellEventArgs) Handles UltraGridSec.DoubleClickCell
        Dim strFile As String
        Dim myFileDialog As OpenFileDialog = New OpenFileDialog()
        myFileDialog.InitialDirectory = "c:\"
        myFileDialog.FilterIndex = 2
        myFileDialog.RestoreDirectory = True


        Try
            If IsDBNull(e.Cell.Value) Or e.Cell.Value.ToString() = "0" Then
                'Open a NEW video file
                If e.Cell.Column.Key = "SO_ClipFlag1" Then

                    If myFileDialog.ShowDialog() = System.Windows.Forms.DialogResult.OK Then


                        strFile = myFileDialog.FileName
                        Dim destfile As String = currentproject & "\Video\" & Path.GetFileName(strFile)
                        Try


                            ' A file already in the project folder under the same name is reused,
                            ' not overwritten. The database is then pointed at that existing copy.
                            If Not File.Exists(destfile) Then
                                Try
                                    File.Copy(strFile, destfile)
                                Catch ex As Exception
                                    log.WriteToErrorLog(ex.Message, log.WhoCalledMe(), "Error Information.")
                                End Try
                            End If
                            ' The stored path is the copy inside the project's Video folder, not
                            ' the file the user picked.
                            UpdateObsVideo(destfile)
                        Catch ex As Exception
                        End Try

                    End If
                ElseIf e.Cell.Column.Key = "SO_PhotoFlag1" Then
                    myFileDialog.Filter = "Image Files(*.BMP;*.JPG;*.GIF;*.PNG)|*.BMP;*.JPG;*.GIF;*.PNG"
                    If myFileDialog.ShowDialog() = System.Windows.Forms.DialogResult.OK Then


                        strFile = myFileDialog.FileName
                        ' Same flow as for video, except the picker is limited to image types and
                        ' the copy goes into the project's Picture folder.
                        Dim destfile As String = currentproject & "\Picture\" & Path.GetFileName(strFile)
                        Try


                            If Not File.Exists(destfile) Then
                                Try
                                    File.Copy(strFile, destfile)
                                Catch ex As Exception
                                    log.WriteToErrorLog(ex.Message, log.WhoCalledMe(), "Error Information.")
                                End Try
                            End If
                            UpdateObsPhoto(destfile)
                        Catch ex As Exception
                        End Try

                    End If
                End If
            Else


                If e.Cell.Column.Key = "SO_ClipFlag1" Then
                    Dim myPlayVideo As New frmVideoPlayback(Me, 0)

                    myPlayVideo.Show()
                ElseIf e.Cell.Column.Key = "SO_PhotoFlag1" Then
                    Dim myShowPhoto As New frmVideoPlayback(Me, 1)
                    myShowPhoto.Show()


                End If


            End If
        Catch ex As Exception
        End Try

    End Sub
    ''' <summary>
    ''' Grabs the current video frame as a JPEG in currentprojectfotos and records it on the
    ''' observation. The path argument is not read; the name always comes from the section's nodes
    ''' and the clock.
    ''' </summary>
    Sub createfoto(Optional ByVal path As String = "")
        Dim srcFile As String
        Try
            Dim ManHoleNotClosed As String = "_"
            Dim ManHoleEndNotClosed As String = "_"
            Dim ImageName As String
            Try
                Dim SectionInspectionObservationID As String = cS.SectionInspectionObservationID
                Dim tabelle As DataTable
                tabelle = getManhole()

                ' Start and end node names come from the first row that getManhole returns. If
                ' that lookup fails, both stay "_", and a capture at 14:05:09.123 becomes
                ' "____140509123.jpg" before cleaning.
                ManHoleNotClosed = tabelle.Rows(0).Item("S_StartNode")
                ManHoleEndNotClosed = tabelle.Rows(0).Item("S_EndNode")

            Catch ex As Exception

            End Try

            ' Example: start node "A1", end node "B2", taken at 14:05:09.123 gives
            ' "A1_B2_140509123.jpg". Two captures in the same second get distinct names.
            ImageName = ManHoleNotClosed & "_" & ManHoleEndNotClosed & "_" & DateTime.Now.ToString("HHmmssfff") & ".jpg"
            ImageName = CleanFilename(ImageName, "")
            srcFile = currentprojectfotos & "\" & ImageName
        Catch ex As Exception

        End Try

        Try
            Dim Ok As Integer

            ' UpdateObsPhoto below runs whatever value Ok receives.
            Ok = elcard_player.ExecuteFunction(clsVideoPlayback.enmVPFuncID.enmVPFuncID_SaveBMPFromVideo, srcFile)


            UpdateObsPhoto(srcFile)

        Catch ex As Exception

        End Try

    End Sub


    Private Sub Button64_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        createfoto("")
    End Sub

    ''' <summary>
    ''' Creates ProjectDrawing.png in the project folder the first time, as a white-filled bitmap,
    ''' then opens it in mspaint. An existing drawing is never recreated, so earlier edits persist.
    ''' </summary>
    Private Sub Button25_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button25.Click
        Try
            Dim scratchname As String = "\ProjectDrawing.png"
            If File.Exists(currentproject & scratchname) Then

            Else
                ' The empty file created here is overwritten by bmp.Save below.
                Dim fichier = File.Create(currentproject & scratchname)
                fichier.Flush()
                fichier.Close()
                Dim bmp As New Bitmap(cJoystickQueryTime, 800)
                ' Create graphics instance 

                Dim g As Graphics = Graphics.FromImage(bmp)
                Dim rect = New System.Drawing.Rectangle(1, 1, 698, 898)
                Dim myBrush1 As SolidBrush = New SolidBrush(Color.White)
                g.FillRectangle(myBrush1, rect)

                ' Draw image to screen.
                g.DrawImage(bmp, rect)
                g.Save()
                ' GDI+ writes the file itself, so the path gets the system's separator (Mono maps "\" only for .NET file IO).
                bmp.Save((currentproject & scratchname).Replace("\", IO.Path.DirectorySeparatorChar), System.Drawing.Imaging.ImageFormat.Png)
            End If

            Dim openbild As New Process
            openbild.StartInfo.FileName = "mspaint"
            Dim myexe As String = """" & (currentproject & scratchname) & """"
            openbild.StartInfo.Arguments = myexe
            openbild.Start()
        Catch ex As Exception

        End Try
    End Sub

    Private Sub UltraTrackBar1_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs)
    End Sub

    ''' <summary>
    ''' If Value_Key is empty after an edit, it is filled from the row's Value cell. The form's
    ''' validate then runs.
    ''' </summary>
    Private Sub UltraGridobs_AfterExitEditMode(ByVal sender As Object, ByVal e As System.EventArgs) Handles UltraGridObs.AfterExitEditMode
        Try
            If IsNothing(UltraGridObs.ActiveCell.Row.Cells("Value_Key").Value) Or IsDBNull(UltraGridObs.ActiveCell.Row.Cells("Value_Key").Value) Then
                UltraGridObs.ActiveCell.Row.Cells("Value_Key").Value = UltraGridObs.ActiveCell.Row.Cells("Value").Value
            End If
            Me.validate()
        Catch ex As Exception


        End Try
    End Sub


    ''' <summary>
    ''' Starts the 3D viewer on the project database for the current section inspection. The UI
    ''' culture's two-letter language code is passed as the viewer language.
    ''' </summary>
    Private Sub Button40_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button40.Click
        Dim WC3D As TORLATIX.WinCan3D.WC3DHandler
        Try


            WC3D = New WC3DHandler()
            AddHandler WC3D.Error, AddressOf WC3D_Error
            WC3D.Connection = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & currentproject & "\DB\" & currentprojectDB & ";"
            WC3D.SecInspID = cS.sectionInspectionID
            WC3D.Language = System.Globalization.CultureInfo.CurrentCulture().TwoLetterISOLanguageName
            WC3D.Start3D()
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Errors raised by the 3D viewer go only to debug output.
    ''' </summary>
    Private Sub WC3D_Error(ByVal sender As Object, ByVal e As TORLATIX.WinCan3D.WC3DEventArgs)
        Debug.Print(e.OBJ.ToString())
    End Sub

    Private Sub Button41_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button41.Click
        Try
            init = False
            oBOB4.DeviceConfigDlg(Grabber)
        Catch ex As Exception

        End Try
    End Sub

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub Button35_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button35.Click
        Try
            Dim myForm As New frmSat
            myForm.Show()
        Catch ex As Exception


        End Try
    End Sub
    ''' <summary>
    ''' Teardown runs in this order: stop the joystick timer, stop live video, close the grabber,
    ''' shut down the comm link, then close the form. m_WinCanCOMM is set to Nothing after Shutdown,
    ''' so the check before it stops a second shutdown.
    ''' </summary>
    Private Sub Button42_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button42.Click
        Try
            If TimerIBAKJS.Enabled = True Then
                TimerIBAKJS.Enabled = False
            End If
            GC.Collect()
            Me.Grabber.StopLiveVideo()
            Grabber.Close()
            Me.picLiveVideo.Refresh()
            If Not m_WinCanCOMM Is Nothing Then
                m_WinCanCOMM.Shutdown()
                m_WinCanCOMM = Nothing
            End If
            Me.Close()

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Opens the German manual only when the UI culture's language code is "de". Every other
    ''' language gets UserManual.pdf from the application folder.
    ''' </summary>
    Private Sub Button36_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button36.Click

        Try
            Dim myCulture2 As CultureInfo = CultureInfo.CurrentCulture
            Dim myLanguage As String = myCulture2.TwoLetterISOLanguageName
            If myLanguage = "de" Then
                System.Diagnostics.Process.Start(Application.StartupPath & "\" & "UserManual_DE.pdf")
            Else

                System.Diagnostics.Process.Start(Application.StartupPath & "\" & "UserManual.pdf")

            End If

        Catch ex As Exception
        End Try
    End Sub

    Private Sub ButtonVideo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonVideo.Click
        UltraTabControl1.Tabs("Video").Visible = True
        UltraTabControl1.Tabs("Video").Selected = True
    End Sub

    ''' <summary>
    ''' The Project tab is shown directly unless the Video tab is visible and selected. In that
    ''' case, a statusRecording other than 1 shows a warning, and 1 opens the question dialog with
    ''' mode 5.
    ''' </summary>
    Private Sub ButtonProject_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonProject.Click

        If UltraTabControl1.Tabs("Video").Visible = True And UltraTabControl1.Tabs("Video").Selected = True Then

            If Not Me.statusRecording = 1 Then

                MessageBox.Show(Me.status.LeavingProjectVideoStillOn)

            Else

                Dim myQuestion As New frmQuestion(Me, 5, 0)
                myQuestion.Show()

            End If

        Else
            UltraTabControl1.Tabs("Project").Visible = True
            UltraTabControl1.Tabs("Project").Selected = True
        End If
    End Sub

    Sub switchToProjectTab()
        Try

            UltraTabControl1.Tabs("Project").Visible = True
            UltraTabControl1.Tabs("Project").Selected = True

        Catch ex As Exception

        End Try
    End Sub

    Dim base1 As New Standards.CatalogBase()


    Private Sub UltraGridSec_ClickCell(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.ClickCellEventArgs) Handles UltraGridSec.ClickCell
        Try
            If e.Cell.Column.Key = "SO_Position" Then
                ' The cell is made active first, because the numpad receives the grid rather than
                ' the cell.
                UltraGridSec.ActiveCell = e.Cell
                Dim myNumPad As New frmNumPad(Me, "Position", UltraGridSec, Nothing, 0)
                myNumPad.Show()

            End If
        Catch ex As Exception

        End Try

    End Sub



    Dim stephirarchy As Integer = 1
    Dim activerow As Integer = 0


    ''' <summary>
    ''' Fills ComboBox1 with the machine's logical drive roots, such as "C:\" and "D:\", and shows
    ''' it with a choose-drive prompt.
    ''' </summary>
    Private Sub Button43_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button43.Click
        Try
            ComboBox1.Items.Clear()
            Dim drives() As String = Environment.GetLogicalDrives()
            For Each drive As String In drives
                ComboBox1.Items.Add(drive)
            Next


            ComboBox1.Visible = True
            ComboBox1.Text = "Choose drive"
            Label42.Text = Me.status.chooseDrive
        Catch ex As Exception

        End Try
    End Sub


    ''' <summary>
    ''' Hides the drive picker, its two buttons and its label again.
    ''' </summary>
    Private Sub Button45_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button45.Click
        Try
            ComboBox1.Visible = False
            Button44.Visible = False
            Button45.Visible = False
            Label42.Visible = False
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Shows Button44 and Button45 only once a drive has been chosen in ComboBox1.
    ''' </summary>
    Private Sub ComboBox1_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedValueChanged
        Try
            Button44.Visible = True
            Button45.Visible = True
        Catch ex As Exception
        End Try
    End Sub
End Class

' Handles the license file and its renewal through a SOAP license service, and drives the video
' grabber: it finds devices, starts live video, shows recording status, records, and stores the
' clip name in the project database. License text is read from disk by getlicstring through
' Checkfile and sent to the service's CL call. Any reply other than "1" is written back to
' License.lic by writefinallic, which then calls spell. Video work depends on Grabber being set:
' getDevices fills the device combo, initializeVideo starts live video and attaches the
' device-communication object, and recVideo starts a recording whose file name UpdateObsVideo
' stores before it reloads the grid and reselects the row. Most methods catch every exception and
' log or swallow it, so failures show only in the error log or the status bar.
Imports Nini.Config
Imports TORLATIX.WinCanCOMM_V4
Imports System.Runtime.InteropServices
Imports TORLATIX.Tech.Multimedia
Imports System.Data.OleDb
Imports ZedGraph
Imports TORLATIX
Imports System.Globalization
Imports Infragistics.Win.UltraWinGrid

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Set up in initializeVideo. If assigning vcr to it throws, for instance while it is still
    ''' Nothing, a new instance is created there with all devices enabled and its event wired.
    ''' </summary>
    Public m_WinCanCOMM As TORLATIX.WinCanCOMM_V4.WinCanCOMM

    ''' <summary>
    ''' Appends License.lic to path, so path must end with a directory separator. Only the directory
    ''' part is used: it is created if missing, and the *.lic files in it are returned. When more
    ''' than one is found, License.lic in the application's Resources folder is deleted and that
    ''' folder's *.lic list is returned instead. Returns Nothing if anything throws.
    ''' </summary>
    Public Function CheckfileExists(path As String) As IO.FileInfo()
        CheckfileExists = Nothing
        path &= "License.lic"
        Dim lic As IO.FileInfo()
        Dim licfile As New clsWinAPI
        Dim fi As New IO.FileInfo(path)
        Dim di As IO.DirectoryInfo
        'get the directory information
        Try
            If Not (IO.Directory.Exists(fi.DirectoryName)) Then
                '
                'Create the directory
                '
                IO.Directory.CreateDirectory(fi.DirectoryName)
            End If
            di = New IO.DirectoryInfo(fi.DirectoryName)
            lic = di.GetFiles("*.lic")
            If lic.Length > 1 Then
                IO.File.Delete(Application.StartupPath & "\Resources\License.lic")
                di = New IO.DirectoryInfo(Application.StartupPath & "\Resources\")
                lic = di.GetFiles("*.lic")
                CheckfileExists = lic
                Exit Function
            End If
            Return lic
        Catch ex As Exception
        End Try

    End Function
    ''' <summary>
    ''' Builds the license folder as the document folder for COMPANY_NAME, then the product name,
    ''' then License, creating it if needed. It writes a Base64 string of moc.Encrypt(moc.moc()) to
    ''' License.lic and returns a FileInfo for that file, or Nothing on any exception.
    ''' </summary>
    Public Function createlicFile() As IO.FileInfo
        Dim licfile As New clsWinAPI
        Dim moc As New clsMOC
        Dim environmentpathRelease As String
        Dim plicfile As String
        Dim sw As IO.StreamWriter
        Try
            environmentpathRelease = licfile.getTORLATIXDocumentFolder(COMPANY_NAME)
            plicfile = environmentpathRelease & "\" & Application.ProductName & "\License"
            If Not (IO.Directory.Exists(plicfile)) Then
                '
                'Create the directory
                '
                IO.Directory.CreateDirectory(plicfile)
            End If


            ' Create followed by Close releases the handle before the StreamWriter opens the same
            ' path. The writer then overwrites the file from the start.
            IO.File.Create(plicfile & "\License.lic").Close()
            sw = New IO.StreamWriter(plicfile & "\License.lic")
            'Write the EncryptedPassword to the file
            sw.Write(Convert.ToBase64String(moc.Encrypt(moc.moc())))
            sw.Flush()
            sw.Close()

            Return New IO.FileInfo(plicfile & "\License.lic")
        Catch ex As Exception
        End Try


    End Function
    ''' <summary>
    ''' Reads the whole file named by Checkfile. On failure the error is logged and the function
    ''' value stays Nothing, and callers pass that on to the service unchanged.
    ''' </summary>
    Public Function getlicstring() As String
        Dim moc As New clsMOC
        Try
            Dim sr As New IO.StreamReader(Checkfile.FullName)
            Dim license As String = sr.ReadToEnd()
            sr.Close()
            getlicstring = license
        Catch ex As Exception
            log.WriteToErrorLog(ex.Message, "ToDo", "Error Information.")
        End Try
        Return getlicstring
    End Function
    ''' <summary>
    ''' Sends VisibleID and the current license text to the service's CL operation. A reply of "1"
    ''' is shown on LabelTRL in German or English, chosen by the two-letter language of the current
    ''' culture. Any other reply is treated as the new license text and written out by
    ''' writefinallic.
    ''' </summary>
    Public Sub prolonglic()

        Try


            Dim licserv As LicenseServer.LSSoapClient
            licserv = New LicenseServer.LSSoapClient
            Dim lic As String = Me.getlicstring
            Dim output As String
            licserv.Open()
            output = licserv.CL(VisibleID, lic)

            licserv.Close()

            If output = "1" Then
                Dim ci As CultureInfo = CultureInfo.CurrentCulture

                If ci.TwoLetterISOLanguageName = "de" Then
                    LabelTRL.Text = "Lizenz ist bereits belegt. Bitte wenden Sie sich an Ihren WinCan - Händler."
                Else
                    LabelTRL.Text = "License was already enabled. Please check with you reseller."
                End If
            Else
                Me.writefinallic(output)
            End If

        Catch ex As Exception
            log.WriteToErrorLog(ex.Message, "ToDo", "Error Information.")
        End Try
    End Sub
    ''' <summary>
    ''' Clicking the license label retries the renewal. prolonglic logs its own errors, so this
    ''' outer catch sees only failures outside it.
    ''' </summary>
    Private Sub LabelTRL_Click(sender As System.Object, e As System.EventArgs) Handles LabelTRL.Click

        Try
            Me.prolonglic()
        Catch ex As Exception
            log.WriteToErrorLog(ex.Message, "ToDo", "Error Information.")
        End Try
    End Sub
    ''' <summary>
    ''' Unlike prolonglic, the identifier comes from the lic argument and the client is used without
    ''' an explicit Open. A "1" reply shows a localized message and calls Application.Exit. Any
    ''' exception, such as a failed connection, shows a localized message and then exits.
    ''' </summary>
    Public Sub callLicenseServer(lic As String)
        Try
            Dim licserv As LicenseServer.LSSoapClient
            licserv = New LicenseServer.LSSoapClient
            Dim output As String
            output = licserv.CL(lic, getlicstring())

            licserv.Close()
            Dim ci As CultureInfo = CultureInfo.CurrentCulture
            If output = "1" Then
                If ci.TwoLetterISOLanguageName = "de" Then
                    MessageBox.Show("Lizenz ist bereits belegt. Bitte wenden Sie sich an Ihren WinCan - Händler.")
                Else
                    MessageBox.Show("License was already enabled. Please check with you reseller.")
                End If

                Application.Exit()
                Me.Close()
            End If

            Me.writefinallic(output)



        Catch ex As Exception
            Dim ci As CultureInfo = CultureInfo.CurrentCulture
            If ci.TwoLetterISOLanguageName = "de" Then

                MessageBox.Show("Keine Internetverbindung. Anwendung wird beendet.")
            Else
                MessageBox.Show("No internet connectin. Application will exit.")
            End If

            ' Lets pending window messages run before the one-second pause and the exit.
            Application.DoEvents()
            System.Threading.Thread.Sleep(1000)
            Application.Exit()
            Me.Close()
        End Try


    End Sub
    ''' <summary>
    ''' Rebuilds the same License.lic path that createlicFile uses and overwrites the file with the
    ''' reply text as given, with no encoding, then calls spell. The folder is not created here, so
    ''' it must already exist; otherwise the writer throws and the error is logged.
    ''' </summary>
    Public Sub writefinallic(ByVal finallic As String)
        Dim licfile As New clsWinAPI
        Dim moc As New clsMOC
        Try
            Dim environmentpathRelease As String = licfile.getTORLATIXDocumentFolder(COMPANY_NAME)

            Dim plicfile As String = environmentpathRelease & "\" & Application.ProductName & "\License"

            Dim sw As New IO.StreamWriter(plicfile & "\License.lic")
            'Write the EncryptedPassword to the file
            sw.Write(finallic)
            sw.Flush()
            sw.Close()

            Me.spell()

        Catch ex As Exception
            log.WriteToErrorLog(ex.Message, Me.log.WhoCalledMe, "Error Information.")
        End Try

    End Sub
    ''' <summary>
    ''' Creates the photo assistant interface and subscribes pa_MsgHandler to its messages. If this
    ''' fails, the exception is swallowed and pa may stay unset or have no handler.
    ''' </summary>
    Public Sub createPA_COM()
        Try
            pa = New TORLATIX.PhotoAssistant.clsInterface
            AddHandler pa.MsgFromPhotoAssistant, AddressOf pa_MsgHandler
        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Only the "CLOSED" message is acted on: the assistant's results are read from
    ''' TEMP\PA_TEMP.ini under the start-up folder, section General. The form's Parameter field
    ''' decides which key is copied. The value goes into both the active observation cell and that
    ''' row's Value_Key cell. Any other Parameter value changes nothing.
    ''' </summary>
    Private Sub pa_MsgHandler(ByVal msg As String, ByVal para As String)
        Try
            Select Case msg
                Case "CLOSED"

                    Dim mflag As Boolean = True
                    If mflag = True Then
                        Try
                            Dim objSource As New IniConfigSource(Application.StartupPath & "\TEMP\PA_TEMP.ini")
                            If Parameter = "BENDANGLE_DEG" Then

                                Me.UltraGridObs.ActiveCell.Value = objSource.Configs("General").Get("BendAngle_DEG")
                                Me.UltraGridObs.ActiveCell.Row.Cells("Value_Key").Value = objSource.Configs("General").Get("BendAngle_DEG")
                            ElseIf Parameter = "LATERALANGLE_DEG" Then
                                Me.UltraGridObs.ActiveCell.Value = objSource.Configs("General").Get("LateralAngle_DEG")
                                Me.UltraGridObs.ActiveCell.Row.Cells("Value_Key").Value = objSource.Configs("General").Get("LateralAngle_DEG")
                            End If
                            GC.Collect()
                            Application.DoEvents()
                        Catch ex As Exception
                            log.WriteToErrorLog(ex.Message, "ToDo", "Error Information.")
                        End Try
                    Else
                    End If
                Case Else

            End Select
        Catch ex As Exception


        End Try

    End Sub

    ''' <summary>
    ''' Runs on each Timer1 tick and drives two counters. Starting from 0, fotocounter counts 1, 2
    ''' and 3 over three ticks, and PictureBox2 is hidden on the fourth. Once picturetaken is 1, it
    ''' goes to 2, then 3, then back to 0 and stays there. The status label then shows recording
    ''' time, file size and free disk space, or it turns red and init is cleared when the grabber
    ''' reports its device removed.
    ''' </summary>
    Private Sub timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Try


            fotoflag = True
            If fotocounter > 2 Then
                Me.PictureBox2.Visible = False
            Else
                fotocounter += 1
            End If
            If picturetaken > 0 And picturetaken < 3 Then
                picturetaken = picturetaken + 1
            ElseIf picturetaken = 0 Or picturetaken = 3 Then
                picturetaken = 0
            End If

            Dim state As enmGrabberStates = Grabber.State
            If Grabber.DeviceRemoved Then
                Me.StatusStrip1.Items("ToolStripStatusLabel1").Text = Me.status.statusTextErrorInitializingGrabber
                StatusStrip1.Items("ToolStripStatusLabel1").BackColor = Color.Red

                Me.init = False
            Else
                Dim bi As String = Convert.ToString(state, 2)

                ' File size is rounded to two decimals, and the free space comes from diskspace()
                ' with a Gb suffix.
                StatusStrip1.Items("ToolStripStatusLabel1").Text = Me.status.RecordingTime & ": " & _
                    Math.Round(CDbl(Me.Grabber.RecordingTime.Minutes), 1).ToString & " : " & Me.Grabber.RecordingTime.Seconds.ToString & " - Mb: " & Math.Round(Grabber.RecordingFileSize, 2).ToString & Me.status.DiskSpace & " " & Me.diskspace().ToString & " Gb"
            End If
            GC.Collect()
        Catch ex As Exception
            log.WriteToErrorLog(ex.Message, log.WhoCalledMe, "Error Information.")
            StatusStrip1.Items("ToolStripStatusLabel1").Text = Me.status.statusTextErrorInitializingGrabber
            StatusStrip1.Items("ToolStripStatusLabel1").BackColor = Color.Red
            StatusStrip1.Refresh()
        End Try
    End Sub
    ''' <summary>
    ''' Builds a one-column DataTable of grabber device names and binds it to UltraCombo1. If there
    ''' are devices, the first name is shown and then the last used device is tried; if setting it
    ''' throws, the first name stays. If there are none, a single "No device found." row is bound.
    ''' If Grabber is Nothing, the method returns before anything is bound.
    ''' </summary>
    Public Sub getDevices()

        Try
            Dim table As New DataTable
            Dim column As New DataColumn("DeviceName")
            column.DataType = System.Type.GetType("System.String")
            table.Columns.Add(column)
            If IsNothing(Me.Grabber) Then Exit Sub

            Dim a As ArrayList = Me.Grabber.DeviceNames
            For Each row As Object In a

                Dim na As DataRow
                na = table.NewRow()
                na("DeviceName") = row
                table.Rows.Add(na)

            Next

            table.AcceptChanges()
            If table.Rows.Count > 0 Then
                UltraCombo1.DataSource = table
                UltraCombo1.Text = table.Rows(0).Item("DeviceName")
                Try
                    UltraCombo1.Text = Grabber.LastUsedDevice
                Catch ex As Exception

                End Try

            Else
                Dim na As DataRow
                na = table.NewRow()
                na.Item("DeviceName") = "No device found."
                table.Rows.Add(na)
                table.AcceptChanges()
                UltraCombo1.DataSource = table
            End If

        Catch ex As Exception
            log.WriteToErrorLog(ex.Message, log.WhoCalledMe, "Error Information.")
        End Try

    End Sub
    ''' <summary>
    ''' Refreshes the device list, selects the last used device and initializes the grabber on
    ''' picLiveVideo's window handle. A return of 0 counts as success: init is set, then the device
    ''' and live video are started in that order. On failure the status label only turns red, and
    ''' the device-communication setup below still runs.
    ''' </summary>
    Public Sub initializeVideo()
        Try
            getDevices()
            If IsNothing(Grabber) Then Exit Sub
            Grabber.DeviceName = Me.Grabber.LastUsedDevice

            TORLATIX.Core.clsLogging.WriteForcedMsg(Core.clsLogging.enmMsgTypes.DebugPath, Core.clsCore.enmClassTypes.frmMultimediaDevices, "", "initializeVideo", "Location: " & Me.picLiveVideo.Location.ToString & " , Size: " & picLiveVideo.Size.ToString)
            If Grabber.Init(picLiveVideo.Handle) = 0 Then
                init = True
                Grabber.StartDevice()
                Grabber.StartLiveVideo(picLiveVideo.Handle)

                StatusStrip1.Items("ToolStripStatusLabel1").Text = "Ready."
                Grabber.LiveVideoDeinterlace = True
                picLiveVideo.Refresh()
                log.WriteToErrorLog("initialize Video", log.WhoCalledMe, "init")
                log.WriteToErrorLog(CStr(CInt(Grabber.State)), log.WhoCalledMe, "init")
            Else
                StatusStrip1.Items("ToolStripStatusLabel1").Text = Me.status.statusTextErrorInitializingGrabber
                StatusStrip1.Items("ToolStripStatusLabel1").BackColor = Color.Red
                StatusStrip1.Refresh()
            End If

            ' Assigning vcr tests whether an object already exists. Only when it throws is a fresh
            ' one created, so the SomethingHappened handler is added only for a new instance, not
            ' on repeated calls.
            Try
                Me.m_WinCanCOMM.vcr = Grabber

            Catch ex As Exception

                m_WinCanCOMM = New TORLATIX.WinCanCOMM_V4.WinCanCOMM
                Me.m_WinCanCOMM.EnableAllDevices = True
                m_WinCanCOMM.vcr = Grabber

                AddHandler m_WinCanCOMM.SomethingHappened, AddressOf m_WinCanCOMM_SomethingHappened

            End Try

            m_WinCanCOMM.Init()
            Try
                ' The inclination controls and Button66 are shown only when the device answering
                ' the reset function is the bend device. Any error here leaves their visibility
                ' unchanged.
                If TORLATIX.WinCanCOMM_V4.WinCanCOMM.Devices.BEND_DEVICE = Me.m_WinCanCOMM.GetDeviceID(TORLATIX.WinCanCOMM_V4.WinCanCOMM.Functions.rsResetFunction) Then
                    ButtonInclination.Visible = True
                    Me.UltraTextEditorNeigung.Visible = True
                    Me.Button66.Visible = True
                Else
                    Dim a As TORLATIX.WinCanCOMM_V4.WinCanCOMM.Devices = Me.m_WinCanCOMM.GetDeviceID(TORLATIX.WinCanCOMM_V4.WinCanCOMM.Functions.rsResetFunction)
                    Button66.Visible = False
                    ButtonInclination.Visible = False
                    Me.UltraTextEditorNeigung.Visible = False
                End If
            Catch ex As Exception

            End Try
        Catch ex As Exception
            log.WriteToErrorLog(ex.Message, log.WhoCalledMe, "Error Information.")

        End Try

    End Sub
    ''' <summary>
    ''' Swaps the record and stop buttons and starts recording through brecord. In normal mode the
    ''' returned file name is passed to UpdateObsVideo; when lightmode is 1 it is not stored.
    ''' statusRecording becomes 0 on success and 1 if anything throws. Free space is read before
    ''' recording starts. A warning appears when it is 0.2 or less, but recording continues.
    ''' </summary>
    Public Sub recVideo()
        Try
            Me.ButtonRecord.Visible = False
            Me.ButtonStop.Visible = True
            Dim diskspacekb As Double = Me.diskspace
            If lightmode = 1 Then
                Me.brecord()
            Else
                UpdateObsVideo(Me.brecord())
            End If
            statusRecording = 0
            UltraGridSec.DisplayLayout.Override.ActiveRowAppearance.BackColor = Color.Red
            Me.UltraGridSec.Enabled = False
            If diskspacekb > 0.2 Then
            Else
                MessageBox.Show("Disk space problem: Available space:" & diskspacekb)
            End If
            toggleButtons(False)

        Catch ex As Exception
            statusRecording = 1
            log.WriteToErrorLog(ex.Message, log.WhoCalledMe, "Error Information.")
        End Try

    End Sub
    ''' <summary>
    ''' Records at once in light mode, or when the active section row has no usable clip name:
    ''' Nothing, DBNull, empty, or shorter than 3 characters. Otherwise frmQuestion is opened with
    ''' arguments 3 and 0 instead. An exception, for example when there is no active row, also leads
    ''' to recording.
    ''' </summary>
    Private Sub ButtonRecord_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonRecord.Click

        Dim myfrmQuestion As IxviTix.frmQuestion
        Try
            If lightmode = 1 Then
                Me.recVideo()
            ElseIf (IsNothing(UltraGridSec.ActiveRow.Cells("SO_ClipFileName1").Value)) Then
                Me.recVideo()
            ElseIf IsDBNull(UltraGridSec.ActiveRow.Cells("SO_ClipFileName1").Value) Then
                recVideo()
            ElseIf UltraGridSec.ActiveRow.Cells("SO_ClipFileName1").Value = "" Then
                recVideo()
            ElseIf UltraGridSec.ActiveRow.Cells("SO_ClipFileName1").Value.ToString.Length < 3 Then
                recVideo()
            Else
                myfrmQuestion = New IxviTix.frmQuestion(Me, 3, 0)
                myfrmQuestion.Show()
            End If
        Catch ex As Exception
            recVideo()
        End Try


    End Sub
    ''' <summary>
    ''' Stores the clip's file name, without its folder, in SO_ClipFileName1 and sets SO_ClipFlag1
    ''' to -1 for the observation whose ID is cS.SectionInspectionObservationID, using the Jet OLE
    ''' DB provider. The file name is passed as a positional ? parameter, while the ID is placed
    ''' into the SQL text inside braces. loadsections then rebuilds the grid, so the active row's
    ''' index and its parent's index are saved first and used to reselect the same position.
    ''' </summary>
    Public Sub UpdateObsVideo(ByVal Videofilename As String)
        Try


            Dim aktZeilenIndex As Integer = Me.UltraGridSec.ActiveRow.Index
            Dim aktRow As UltraGridRow = Me.UltraGridSec.ActiveRow
            Dim parentindex As Integer = -1
            ' parentindex stays -1 for a top-level row, which later reselects the row directly in
            ' Rows instead of under the parent's first child band.
            If aktRow.HasParent(aktRow.Band.ParentBand) Then : parentindex = aktRow.ParentRow.Index

            End If

            Dim fi As New IO.FileInfo(Videofilename)
            Dim dbcon As New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & currentproject & "\DB\" & currentprojectDB & ";")
            Dim sqlupdate As String = "Update SO_T SET SO_ClipFlag1='-1', SO_ClipFileName1=? where SO_ID ='{" & Me.cS.SectionInspectionObservationID & "}';"
            Dim enddatecomm As New OleDbCommand(sqlupdate, dbcon)
            enddatecomm.Parameters.AddWithValue("@SO_ClipFileName1", fi.Name)
            dbcon.Open()
            Dim numofexecutes As Integer
            ' If execution fails, the error is logged and the connection closed. The grid is still
            ' reloaded afterwards.
            Try
                numofexecutes = enddatecomm.ExecuteNonQuery
                Debug.WriteLine(numofexecutes)
            Catch ex As Exception
                log.WriteToErrorLog(ex.Message, log.WhoCalledMe, "Error Information.")
                dbcon.Close()

            End Try
            dbcon.Close()


            loadsections()

            If parentindex <> -1 Then
                Me.UltraGridSec.ActiveRow = Me.UltraGridSec.Rows(parentindex).ChildBands(0).Rows(aktZeilenIndex)
                Try
                    Dim later As Integer = Me.UltraGridSec.DisplayLayout.Rows(parentindex).ChildBands(0).Rows.Count
                    ' After the reload, each child row under the same parent gets a movie or
                    ' camera background image where its clip or photo flag reads -1. Any error
                    ' stops this decoration silently.
                    For laufvar As Integer = 0 To later - 1
                        If Not IsDBNull(Me.UltraGridSec.DisplayLayout.Rows(parentindex).ChildBands(0).Rows(laufvar).Cells("SO_ClipFlag1")) And Me.UltraGridSec.DisplayLayout.Rows(parentindex).ChildBands(0).Rows(laufvar).Cells("SO_ClipFlag1").Value.ToString = "-1" Then
                            Me.UltraGridSec.DisplayLayout.Rows(parentindex).ChildBands(0).Rows(laufvar).Cells("SO_ClipFlag1").Appearance.ImageBackground = ImageList1.Images("Movie.png")
                        Else
                        End If

                        If Not IsDBNull(Me.UltraGridSec.DisplayLayout.Rows(parentindex).ChildBands(0).Rows(laufvar).Cells("SO_PhotoFlag1")) And Me.UltraGridSec.DisplayLayout.Rows(parentindex).ChildBands(0).Rows(laufvar).Cells("SO_PhotoFlag1").Value.ToString = "-1" Then
                            Me.UltraGridSec.DisplayLayout.Rows(parentindex).ChildBands(0).Rows(laufvar).Cells("SO_PhotoFlag1").Appearance.ImageBackground = ImageList1.Images("Camera.png")
                        Else
                        End If
                    Next
                Catch ex As Exception

                End Try
            Else
                Me.UltraGridSec.ActiveRow = Me.UltraGridSec.Rows(aktZeilenIndex)
            End If

        Catch ex As Exception

        End Try


    End Sub

End Class

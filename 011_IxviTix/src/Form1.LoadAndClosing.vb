' Runs the main form's startup and shutdown. On load it finds the per-user ini file and reads its
' General settings through Nini's IniConfigSource. From those settings it either runs the licence
' check (spell) or only sets the language, then picks the capture device type (DE) and chooses
' which buttons show. It also creates the video grabber and, for CS4, the communication object
' whose click events fill m_MouseObject. spell sets Standard and the feature controls from the
' licence status string, so it must run before the later Load steps that test Standard. On
' closing, the MiniLite timer, the grabber and the communication object are stopped in that order.
Imports System.IO
Imports System.Drawing.Imaging.ImageFormat
Imports System.Data.OleDb
Imports WinCanTG09
Imports WinCanTG09.WinCanTG09
Imports System.Windows.Forms.Screen

Imports nini
Imports Nini.Config

Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Windows.Forms

Imports System
Imports System.IO.Ports
Imports TORLATIX.Core
Imports TORLATIX.WinCanCOMM_V4


Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    'db connection


    Private Sub Form1_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Every step sits in one Try with an empty Catch, so a failure while stopping devices
        ' never blocks the form from closing, but the steps after the failing one are skipped.
        Try

            ' The timer is only enabled in Form1_Load when MiniLite is "1". It is turned off first
            ' so that no tick runs against the grabber or the communication object while they are
            ' being torn down.
            If TimerIBAKJS.Enabled Then
                TimerIBAKJS.Enabled = False
            End If

            GC.Collect()
            ' Live video is stopped before Close so the grabber is not released while it is still
            ' streaming into picLiveVideo.
            Grabber.StopLiveVideo()
            Grabber.Close()

            picLiveVideo.Refresh()
            ' m_WinCanCOMM exists only in CS4 mode. It is set to Nothing after Shutdown so no
            ' later code can reach the shut-down instance.
            If Not m_WinCanCOMM Is Nothing Then
                m_WinCanCOMM.Shutdown()
                m_WinCanCOMM = Nothing
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' The same location and size line is logged at several points in Load, so the log shows
        ' whether picLiveVideo moved or resized between stages.
        clsLogging.WriteForcedMsg(clsLogging.enmMsgTypes.LOG_DEFAULT, clsCore.enmClassTypes.NOT_DEFINED, "", "Form Load", "Location: " & picLiveVideo.Location.ToString & " , Size: " & picLiveVideo.Size.ToString)

        Try
            ' configfile must be set before any IniConfigSource below is built. If checkconfig
            ' throws, configfile keeps its earlier value.
            configfile = checkconfig()
        Catch ex As Exception
        End Try

        Try
            Dim aCurrentProcess As Process = Process.GetCurrentProcess
            Dim strModName As String = aCurrentProcess.MainModule.ModuleName
            Dim strProcName As String = Path.GetFileNameWithoutExtension(strModName)
            ' Counts the processes that share this executable's name, including the current one,
            ' so a second running copy shows as a count of 2 or more in the error log.
            Dim aRunningProcesses() As Process = Process.GetProcessesByName(strProcName)

            log.WriteToErrorLog("GD-1", log.WhoCalledMe(), "Prozesse" & aRunningProcesses.Length)
            If aRunningProcesses.Length > 1 Then
            End If


            Text = "WinCan SelviNix Version " & Application.ProductVersion
            Try
                ' get file version
                Dim AppSource As String = FileVersionInfo.GetVersionInfo( _
                  Application.ExecutablePath).FileVersion
                executablefileversion = AppSource.Replace(".", "")

            Catch ex As Exception
            End Try
        Catch ex As Exception
        End Try

        Try
            Button48.Visible = False

        Catch ex As Exception
        End Try

        Try
            If Debuglabel = False Then
            Else
                LabelDebug.Visible = True

            End If
        Catch ex As Exception
        End Try

        Try

            ' This is the first load of the ini. Later blocks reload it so they still get a fresh
            ' source even if an earlier block failed partway.
            source = New IniConfigSource(configfile)

            DWA_NEU = source.Configs("General").Get("DWA_NEU")
            ' In VB, comparing a String to Nothing with = is also true for an empty string, so a
            ' missing or blank DWA_NEU key becomes "0".
            If DWA_NEU = Nothing Then
                DWA_NEU = "0"
            End If
        Catch ex As Exception
        End Try

        Try
            SaveRemark = source.Configs("General").Get("SaveRemark")
            OSDTime = source.Configs("General").Get("OSDTime")
            ' When OSDTime is missing, the default 50 is written back to the ini and saved, so the
            ' next start reads the stored value instead of taking this branch again.
            If OSDTime = Nothing Then
                source.Configs("General").Set("OSDTime", "50")
                source.Save()
                OSDTime = 50
            End If
        Catch ex As Exception

        End Try
        Try
            Button25.Visible = False

            Try

                source = New IniConfigSource(configfile)
                lightmode = source.Configs("General").Get("LightMode")
                ' LightMode "0" runs the full licence check in spell, which also sets the
                ' language. Any other value only sets the language from the current culture, so
                ' Standard and the licence-driven controls are left unset. If the ini cannot be
                ' read, the Catch falls back to spell.
                If lightmode = "0" Then
                    spell()
                Else : Try
                        Dim countrycode As String

                        countrycode = System.Globalization.CultureInfo.CurrentCulture.TwoLetterISOLanguageName
                        Setlanguage(countrycode)

                    Catch ex As Exception

                    End Try
                End If
            Catch ex As Exception
                spell()
            End Try
            ' Standard was set by spell just above. In light mode it keeps whatever value it
            ' already had.
            If Standard = "VeriCure" Then
                Text = "WinCan VeriCure Version " & Application.ProductVersion
                ButtonVideo.Visible = False
            ElseIf Standard = "ProClean" Then
                Text = "WinCan ProClean Version " & Application.ProductVersion

            End If
        Catch ex As Exception

        End Try

        Try
            If Standard = "JP" Then
                Button24.Visible = False
            End If
        Catch ex As Exception
        End Try


        Try

            source = New IniConfigSource(configfile)
            Try

                DE = source.Configs("General").Get("DE")
                DistanceManual = source.Configs("General").Get("DistanceManual")

                ' Any device type other than TG09 hides Button27; for example, DE = "CS4" hides
                ' it.
                If DE <> "TG09" Then
                    Button27.Visible = False
                End If
            Catch ex As Exception
                ' If reading the keys throws, TG09 and a manual distance of "1" are assumed.
                ' Button27 then stays visible because the check above was skipped.
                DE = "TG09"
                DistanceManual = "1"
            End Try


            Try
                TouchKeyboard = source.Configs("General").Get("TouchKeyboard")
                ' Only the explicit value "0" switches to the on-form TextBox1/Button26 input and
                ' hides Button56. A missing key leaves the controls as designed.
                If TouchKeyboard = "0" Then
                    Button24.BackColor = Color.OrangeRed
                    Button56.Visible = False

                    TextBox1.Visible = True
                    Button26.Visible = True
                End If
            Catch ex As Exception
            End Try

            ' esi tells clsDE which device it writes to: TG09 gives 1, CS4 gives 3, and any other
            ' DE value keeps the default 2.
            Dim esi As Integer = 2
            If DE = "TG09" Then
                esi = 1
                Button41.Visible = True
                If oBOB4 Is Nothing Then oBOB4 = New OSD.WinCanTG09.WinCanTG09

            ElseIf DE = "CS4" Then
                esi = 3

                ' The communication object and its grabber are created only once. The grabber is
                ' handed to m_WinCanCOMM.vcr so both share the same video device, and the event
                ' handler is attached to the new instance.
                If m_WinCanCOMM Is Nothing Then
                    m_WinCanCOMM = New TORLATIX.WinCanCOMM_V4.WinCanCOMM
                    m_WinCanCOMM.EnableAllDevices = True

                    Grabber = New TORLATIX.Tech.Multimedia.clsVCR
                    Grabber.EnableNonWinCanDevices = True

                    m_WinCanCOMM.vcr = Grabber

                    AddHandler m_WinCanCOMM.SomethingHappened, AddressOf m_WinCanCOMM_SomethingHappened
                End If
                GroupBoxOSD.Visible = True

            End If
            clsWriteDE = New clsDE(langSettings, Me, esi)
            TextBox2.Text = source.Configs("General").Get("OSD_First_Line_Work_Mask")
        Catch ex As Exception

        End Try
        clsLogging.WriteForcedMsg(clsLogging.enmMsgTypes.LOG_DEFAULT, clsCore.enmClassTypes.NOT_DEFINED, "", "Form Load", "Location: " & picLiveVideo.Location.ToString & " , Size: " & picLiveVideo.Size.ToString)


        Try

        Catch ex As Exception

        End Try

        clsLogging.WriteForcedMsg(clsLogging.enmMsgTypes.LOG_DEFAULT, clsCore.enmClassTypes.NOT_DEFINED, "", "Form Load", "Location: " & picLiveVideo.Location.ToString & " , Size: " & picLiveVideo.Size.ToString)

        Try

            ' A grabber is still needed when DE is not CS4, or when the CS4 block failed, so one
            ' is created here if none exists.
            If IsNothing(Grabber) Then
                Grabber = New TORLATIX.Tech.Multimedia.clsVCR
                Grabber.EnableNonWinCanDevices = True
            End If

            TORLATIX.Tech.clsTech.LogInfo()
            Dim controlnames As New ArrayList


            ' projectpath comes from the Settings section. It is read before GetDirectories and
            ' getContractorSettings, which run right after it.
            projectpath = source.Configs("Settings").Get("ProjectPath")
            GetDirectories()
            getContractorSettings()

            ' Fills TextBox1 with the current local time in yyyyMMdd_HHmmss form, giving a
            ' sortable name that contains no separators beyond the underscore.
            TextBox1.Text = Date.Now.ToString("yyyyMMdd_HHmmss")
            clsLogging.WriteForcedMsg(clsLogging.enmMsgTypes.LOG_DEFAULT, clsCore.enmClassTypes.NOT_DEFINED, "", "Form Load 1", "Location: " & picLiveVideo.Location.ToString & " , Size: " & picLiveVideo.Size.ToString)
            Try

                ' Both tabs are made visible. Video is selected first and Project second, so the
                ' form opens on the Project tab.
                UltraTabControl1.Tabs("Video").Visible = True
                UltraTabControl1.Tabs("Video").Selected = True
                UltraTabControl1.Tabs("Project").Visible = True
                UltraTabControl1.Tabs("Project").Selected = True

            Catch ex As Exception
                log.WriteToErrorLog(ex.Message, log.WhoCalledMe(), "Error Information.")
            End Try


            clsLogging.WriteForcedMsg(clsLogging.enmMsgTypes.LOG_DEFAULT, clsCore.enmClassTypes.NOT_DEFINED, "", "Form Load 2", "Location: " & picLiveVideo.Location.ToString & " , Size: " & picLiveVideo.Size.ToString)
            ' Runs after spell or Setlanguage above, so the captions come from the status object
            ' as it stands once the language setup is done.
            labelButtons()

        Catch ex As Exception
            log.WriteToErrorLog(ex.Message, log.WhoCalledMe(), "Error Information.")
        End Try


        clsLogging.WriteForcedMsg(clsLogging.enmMsgTypes.LOG_DEFAULT, clsCore.enmClassTypes.NOT_DEFINED, "", "Form Load", "Location: " & picLiveVideo.Location.ToString & " , Size: " & picLiveVideo.Size.ToString)

        Try
            ' A result of 0 keeps the VTG toggle. When m_WinCanCOMM was never created (DE not
            ' CS4), the call throws a NullReferenceException and the Catch hides the button as
            ' well.
            If m_WinCanCOMM.CheckFunction(WinCanCOMM.Functions.VTG) = 0 Then
                'vtg ist enabled
            Else
                ButtonVTGToggle.Visible = False
            End If
        Catch ex As Exception
            ButtonVTGToggle.Visible = False
        End Try

        Try
            Dim OSDMaskeniN As String = source.Configs("General").Get("OSD_First_Line_Work_Mask_On")
            ' Any value other than "0", including a missing key, marks the work-mask OSD as on by
            ' colouring Button65 red.
            If OSDMaskeniN = "0" Then
            Else
                Button65.BackColor = Color.Red

            End If
        Catch ex As Exception

        End Try

        Try

            ' The JP standard comes from the licence read in spell. It shows the extra J panels
            ' and buttons and stores ButtonJ1's colour in col for later use.
            If Standard = "JP" Then
                ButtonJSettings.Visible = True
                Button62.Visible = True
                col = ButtonJ1.BackColor

                Panel1.Visible = True
                Panel4.Visible = True
                Button67.Visible = True
                Button68.Visible = True

            End If
            Dim countrycode = System.Globalization.CultureInfo.CurrentCulture.TwoLetterISOLanguageName
        Catch ex As Exception

        End Try

        'MiniLite i Advanced

        Try
            Dim MiniLit As String = source.Configs("General").Get("MiniLite")
            ' Only "1" turns MiniLite on. That starts TimerIBAKJS (stopped again in
            ' Form1_FormClosing), sets TrackBar1 to its mid value 50, and shows the B1/B2 bars and
            ' labels.
            If MiniLit = "1" Then
                ButtonMiniLite.Visible = True
                TimerIBAKJS.Enabled = True
                TrackBar1.Value = 50


                ProgressBarB1.Visible = True
                ProgressBarB2.Visible = True
                LabelB1.Visible = True
                LabelB2.Visible = True
            Else
                ButtonMiniLite.Visible = False

            End If
        Catch ex As Exception

        End Try


    End Sub

    ''' <summary>
    ''' Fires only in CS4 mode, since the handler is attached only where m_WinCanCOMM is created.
    ''' Only MouseClick is acted on: its integer value is converted to an OSDObjects member and
    ''' stored in m_MouseObject. The other events listed do nothing.
    ''' </summary>
    Private Sub m_WinCanCOMM_SomethingHappened(ByVal evt As WinCanCOMM.EventTypes, ByVal value As Integer)
        Dim it As WinCanCOMM.OSDObjects
        Select Case evt
            Case WinCanCOMM.EventTypes.MovieStarting
            Case WinCanCOMM.EventTypes.MovieStopping
            Case WinCanCOMM.EventTypes.RecordingStarting
            Case WinCanCOMM.EventTypes.MouseClick
                it = value
                m_MouseObject = it
        End Select
    End Sub

    ''' <summary>
    ''' Returns the path of the ini file to use. On first run the template ini from the startup
    ''' folder is copied into the per-user Config folder. The copy happens only when the ini is
    ''' missing there, so an existing ini is used as it is. If creating or copying fails, the ini in
    ''' the startup folder is used instead.
    ''' </summary>
    Function checkconfig() As String
        Dim appdatapath As String
        Dim getfilefromwinapiishere As New clsWinAPI
        appdatapath = getfilefromwinapiishere.getTORLATIXDocumentFolder(COMPANY_NAME)
        ' The folder is the per-user document folder, then the product name, then Config. The ini
        ' file sits inside it as SelviNix.ini.
        Dim retval As String = appdatapath & "\" & Application.ProductName & "\Config"
        Try
            If File.Exists(retval & "\SelviNix.ini") = False Then
                ' Try to create the directory.
                Directory.CreateDirectory(retval)
                ' File.Copy throws when the template is missing from the startup folder, which
                ' leads to the fallback return in the Catch.
                File.Copy(Application.StartupPath & "\SelviNix.ini", retval & "\SelviNix.ini")

            End If
        Catch ex As Exception
            Return Application.StartupPath & "\SelviNix.ini"
        End Try
        Return retval & "\SelviNix.ini"
    End Function
    ''' <summary>
    ''' Errors are swallowed, so any caption that fails to load keeps its designer text, along with
    ''' every caption after it.
    ''' </summary>
    Sub labelButtons()
        Try
            ButtonPDelete.Text = status.Delete
            ButtonPRename.Text = status.RenameProject
            ButtonPStatus.Text = status.GridButtonOpen
            GroupBox7.Text = status.ViewerExport
        Catch ex As Exception

        End Try
    End Sub


    ''' <summary>
    ''' Works out the licence state, sets Standard and the feature controls from it, then sets the
    ''' UI language. The status values "1", "2", "3" and "4" each take their own branch. Any other
    ''' status is searched for ";;;" tokens.
    ''' </summary>
    Sub spell()
        ' check License

        Dim LicenseC As New clsMOC
        Dim LicenseStatus As String
        Dim licensefile As System.IO.FileInfo
        Try
            licensefile = Checkfile()
            ' If finding or checking the file throws, the status becomes "3", the no-licence path.
            LicenseStatus = LicenseC.check(licensefile)
        Catch ex As Exception
            'no license file there
            LicenseStatus = "3"

        End Try
        'translate Information
        Dim reader As New StreamReader(licensefile.FullName)
        Dim Licensecontent As String = reader.ReadToEnd()
        Dim buffer As String = ""
        Try
            ' The licence content is Base64 text. It is decoded and decrypted into buffer, and a
            ' failure leaves buffer empty, which then simply fails the MiniLite test.
            buffer = LicenseC.Decrypt(Convert.FromBase64String(Licensecontent))
        Catch ex As Exception
        End Try
        'now the value of buffer has all allowed lines

        If buffer.Contains(";;;MiniLite") Then

            ' For a MiniLite licence, the status is taken from check2 instead. A result of "2"
            ' jumps to the same expiry message used for status "2" below. Any other result goes
            ' straight on to the standard detection.
            LicenseStatus = LicenseC.check2(licensefile)
            If LicenseStatus = "2" Then
                GoTo licensenotokmessage

            End If
        Else

            reader.Close()
            If LicenseStatus = "1" Then

                TopMost = True
                MessageBox.Show("License is not valid any more, it was running out of time. Please check with the WinCan administration.")
                ' Application.Exit does not return from this method, so the GoTo still moves on to
                ' the feature flags before the form closes.
                Application.Exit()

                GoTo messageboxwasnotopen
            ElseIf LicenseStatus = "2" Then
licensenotokmessage:
                TopMost = True
                MessageBox.Show("License is not valid any more, it was running out of time. Please check with the WinCan administration.")
                Application.Exit()
                GoTo messageboxwasnotopen

            ElseIf LicenseStatus = "3" Then

                Try
                    ' The question form is shown without blocking, so the code below runs at once
                    ' and syncs the ini Language key to the culture's two-letter code. It is saved
                    ' only when the value differs.
                    Dim quest As New frmQuestion(Me, WarningSelviNixtype.licensewarning, 0)
                    quest.Show()
                    Try
                        'File is created/updeted
                        source = New IniConfigSource(configfile)
                        Dim langtest1 As String = source.Configs("General").Get("Language")
                        If langtest1 = System.Globalization.CultureInfo.CurrentCulture.TwoLetterISOLanguageName Then
                        Else
                            source.Configs("General").Set("Language", System.Globalization.CultureInfo.CurrentCulture.TwoLetterISOLanguageName)
                            source.Save()
                        End If
                    Catch ex As Exception

                    End Try

                Catch ex As Exception
                    GoTo messageboxwasnotopen
                End Try
                ' Without a licence no standard is chosen; the feature flags and Setlanguage below still apply.
                GoTo messageboxwasnotopen

            ElseIf LicenseStatus = "4" Then
                TopMost = True
                MessageBox.Show("Error Reading the license file." & vbNewLine & "Please check with the WinCan support." & vbNewLine & "Application will exit.")
                Application.Exit()

                GoTo messageboxwasnotopen

            End If
        End If

        ' The first token found, in this listed order, decides Standard; for example, a status
        ' holding both ";;;ENFR" and ";;;JP" gives "ENFR". If no token matches, a message is shown
        ' and Exit is called, but the feature flags below are still applied.
        If LicenseStatus.Contains(";;;WRC3") Then
            Standard = "WRC3"
        ElseIf LicenseStatus.Contains(";;;ISY_XML") Then
            Standard = "ISY_XML"
        ElseIf LicenseStatus.Contains(";;;NEN") Then
            Standard = "NEN"
        ElseIf LicenseStatus.Contains(";;;Norsok") Then
            Standard = "Norsok"
        ElseIf LicenseStatus.Contains(";;;Dandas") Then
            Standard = "Dandas"
        ElseIf LicenseStatus.Contains(";;;ENFR") Then
            Standard = "ENFR"
        ElseIf LicenseStatus.Contains(";;;EN13508_Spain") Then
            Standard = "EN13508_Spain"
        ElseIf LicenseStatus.Contains(";;;VeriCure") Then
            Standard = "VeriCure"
        ElseIf LicenseStatus.Contains(";;;ProClean") Then
            Standard = "ProClean"
        ElseIf LicenseStatus.Contains(";;;TV3") Then
            Standard = "TV3"
        ElseIf LicenseStatus.Contains(";;;PACP4") Then
            Standard = "PACP4"
        ElseIf LicenseStatus.Contains(";;;POR") Then
            Standard = "POR"
        ElseIf LicenseStatus.Contains(";;;DECH") Then
            Standard = "DECH"
        ElseIf LicenseStatus.Contains(";;;AC") Then
            Standard = "AC"
        ElseIf LicenseStatus.Contains(";;;ENITA") Then
            Standard = "ENITA"
        ElseIf LicenseStatus.Contains(";;;JP") Then
            Standard = "JP"
        ElseIf LicenseStatus.Contains(";;;NORVAR") Then
            Standard = "NORVAR"
        ElseIf LicenseStatus.Contains(";;;FIN") Then
            Standard = "FIN"
        ElseIf LicenseStatus.Contains(";;;DWA149") Then
            Standard = "DWA149"
        ElseIf LicenseStatus.Contains(";;;ISY96") Then
            Standard = "ISY96"

        ElseIf LicenseStatus.Contains(";;;POLDWA") Then
            Standard = "POLDWA"
        ElseIf LicenseStatus.Contains(";;;WSA2008") Then
            Standard = "WSA2008"
        ElseIf LicenseStatus.Contains(";;;PES") Then
            Standard = "PES"
        ElseIf LicenseStatus.Contains(";;;ENSLOV") Then
            Standard = "ENSLOV"
        ElseIf LicenseStatus.Contains(";;;AZL") Then
            Standard = "AZL"
        ElseIf LicenseStatus.Contains(";;;TK") Then
            Standard = "TK"
        ElseIf LicenseStatus.Contains(";;;SERB") Then
            Standard = "SERB"

        ElseIf LicenseStatus.Contains(";;;RUSSIA") Then
            Standard = "RUSSIA"
        Else
            MessageBox.Show("No License slot enabled." & vbNewLine & "Please check send the license file (license.lic in the SelviNix folder) to WinCan in order to get enabled." & vbNewLine & "Application will exit.")
            Application.Exit()
            GoTo messageboxwasnotopen
        End If
messageboxwasnotopen:
        ' Each feature token below switches its buttons and picks the "LightG.png" or
        ' "LightRR.png" indicator image from ImageList1. This runs for every path that reaches the
        ' label, including the no-licence path.
        If LicenseStatus.Contains(";;;3D") Then
            Lic3D = True
            Button40.Visible = True
            Button35.Visible = True
            PictureBox3D.Image = ImageList1.Images("LightG.png")
        Else
            Button40.Visible = False
            Button35.Visible = True
            PictureBox3D.Image = ImageList1.Images("LightRR.png")
        End If

        If LicenseStatus.Contains(";;;PLaser") Then
            ButtonLaser.Visible = True
            PictureBoxLaser.Image = ImageList1.Images("LightG.png")
        Else
            ButtonLaser.Visible = False

            PictureBoxLaser.Image = ImageList1.Images("LightRR.png")
        End If

        If LicenseStatus.Contains(";;;PA") Then
            Button39.Visible = True
            LicPA = True
            PictureBoxPA.Image = ImageList1.Images("LightG.png")
        Else
            Button39.Visible = True
            LicPA = True
            PictureBoxPA.Image = ImageList1.Images("LightG.png")

        End If
        ' The Inclination token shows or hides the inclination button, its text editor and
        ' Button66 together.
        If LicenseStatus.Contains(";;;Inclination") Then
            ButtonInclination.Visible = True
            UltraTextEditorNeigung.Visible = True
            Button66.Visible = True

        Else
            Button66.Visible = False
            ButtonInclination.Visible = False
            UltraTextEditorNeigung.Visible = False

        End If
        Dim countrycode As String
        countrycode = System.Globalization.CultureInfo.CurrentCulture.TwoLetterISOLanguageName
        ' Setlanguage takes the culture's two-letter ISO code, such as "de" or "en".
        Setlanguage(countrycode)

    End Sub
    ''' <summary>
    ''' Searches the Resources folder under the startup path first, then the per-user License
    ''' folder. When several files are found, the first one is returned. When neither folder has
    ''' one, a new file from createlicFile is returned.
    ''' </summary>
    Public Function Checkfile() As System.IO.FileInfo

        Dim clswinapi As New clsWinAPI
        Dim foundfiles() As System.IO.FileInfo = CheckfileExists(Application.StartupPath & "\Resources\")
        If foundfiles.Length = 0 Then

            foundfiles = CheckfileExists(clswinapi.getTORLATIXDocumentFolder(COMPANY_NAME) & "\" & Application.ProductName & "\License\")

            If foundfiles.Length = 0 Then
                Return createlicFile()
            Else
                Return foundfiles(0)
            End If
        Else
            Return foundfiles(0)
        End If


    End Function

End Class

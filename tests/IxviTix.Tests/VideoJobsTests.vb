Imports System.IO
Imports System.Reflection
Imports System.Text.RegularExpressions
Imports System.Windows.Forms
Imports IxviTix

''' <summary>
''' Video, photos and the on-screen display (Video tab: TabVideo, TabSettings, OSD group) through
''' Form1's own handlers on an opened project, over the grabber, WinCanCOMM and TG09 stand-ins.
''' </summary>
Public Class VideoJobsTests

    ''' <summary>A Form1 handler that only its Handles clause or timer calls.</summary>
    Private Shared Sub Raise(ByVal f As Form1, ByVal handler As String, Optional ByVal e As EventArgs = Nothing)
        ' The handler is looked up by name among public and non-public instance methods and
        ' invoked with f as sender. EventArgs.Empty is passed when no e is given, so handlers that
        ' take a specific type, such as MouseEventArgs, need e passed in.
        GetType(Form1).GetMethod(handler, BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance).Invoke(f, New Object() {f, If(e, EventArgs.Empty)})
    End Sub

    ''' <summary>The program started on its own copy of SelviNix.ini, with project Name open and its first observation active.</summary>
    Private Shared Function OpenProject(ByVal name As String) As Form1
        Dim f As Form1 = StartMainForm()
        ' Each project gets its own copy of the ini in a new folder, so settings written during a
        ' test, such as the first-line mask, do not change the ini beside the exe.
        Dim ini As String = Path.Combine(NewFolder(), "SelviNix.ini")
        File.Copy(Path.Combine(Application.StartupPath, "SelviNix.ini"), ini)
        f.configfile = ini
        OpenNewProject(f, name)
        ' Fixed node and section names make names predictable, such as MH1_MH2_ in file names and
        ' "MH1 ~> MH2" on the display.
        Exec(f, "UPDATE S_T SET S_StartNode='MH1', S_EndNode='MH2', S_Sectionname='SEC1'")
        Exec(f, "UPDATE SO_T SET SO_Text='Crack'")
        ' The sections and data are loaded again after the SQL updates, so the grid shows the new
        ' names and texts.
        f.loadsections()
        f.getData(f.currentproject & "\DB\" & f.currentprojectDB)
        f.UltraTabControl3.Tabs("TabVideo").Selected = True
        ' The first child row of the first section is its first observation; making it the active
        ' row puts it in effect for the handlers.
        f.UltraGridSec.ActiveRow = f.UltraGridSec.Rows(0).ChildBands(0).Rows(0)
        Return f
    End Function

    Private Shared Sub Exec(ByVal f As Form1, ByVal sql As String)
        Query(f, sql)
    End Sub

    Private Shared Function Local(ByVal path As String) As String
        ' Backslashes become forward slashes, so paths the program builds with "\" compare equal
        ' to those built by Path.Combine on a system that uses "/".
        Return path.Replace("\"c, "/"c)
    End Function

    Private Shared Function Osd(ByVal f As Form1) As String
        ' The lines are joined with "|", so Contains checks every line at once; tests that strip
        ' "|" and compare with "" check that all lines are empty.
        Return String.Join("|", f.m_WinCanCOMM.OSDLines)
    End Function

    ''' <summary>Runs click, closing each modal dialog it opens; returns the dialogs' titles.</summary>
    Private Shared Function DialogsOf(ByVal click As Action) As List(Of String)
        Dim seen As New List(Of String)
        ' Every 50 ms the title of each modal form is recorded and its DialogResult set to Cancel,
        ' which closes a dialog shown with ShowDialog and lets click return.
        Dim t As New Timer With {.Interval = 50}
        AddHandler t.Tick, Sub()
                               For Each frm As Form In Application.OpenForms.Cast(Of Form).ToArray()
                                   If frm.Modal Then
                                       seen.Add(frm.Text)
                                       frm.DialogResult = DialogResult.Cancel
                                   End If
                               Next
                           End Sub
        t.Start()
        click()
        t.Stop()
        Return seen
    End Function

    ''' <summary>Runs click, choosing file in the open-file dialog it shows (its file name box and Open button).</summary>
    Private Shared Sub ChooseFile(ByVal file As String, ByVal click As Action)
        Dim t As New Timer With {.Interval = 100}
        AddHandler t.Tick, Sub()
                               For Each frm As Form In Application.OpenForms.Cast(Of Form).ToArray()
                                   If frm.Modal AndAlso Settled(frm) Then
                                       ' The timer stops at the first settled modal form, so the
                                       ' file name is typed and Open pressed only once.
                                       t.Stop()
                                       Dim all As New List(Of Control)
                                       ' walk is declared before its lambda is assigned, so the
                                       ' lambda can call itself to gather every nested control of
                                       ' the dialog.
                                       Dim walk As Action(Of Control) = Nothing
                                       walk = Sub(c)
                                                  all.Add(c)
                                                  For Each k As Control In c.Controls : walk(k) : Next
                                              End Sub
                                       walk(frm)
                                       ' The file name box is taken to be the first editable
                                       ' drop-down combo; the Open button is found by its text
                                       ' with the "&" mnemonic removed.
                                       all.OfType(Of ComboBox)().First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown).Text = file
                                       all.OfType(Of Button)().First(Function(b) b.Text.Replace("&", "") = "Open").PerformClick()
                                   End If
                               Next
                           End Sub
        t.Start()
        click()
        t.Stop()
    End Sub

    <Fact>
    Public Sub LiveVideoRunsOnTheVideoTabAndFullSize()
        Sta(Sub()
                Dim f As Form1 = OpenProject("Live")
                ' At start the source is "Test Picture", live video is running, and it is drawn
                ' into picLiveVideo.
                Assert.Equal("Test Picture", f.UltraCombo1.Text)
                Assert.True(f.Grabber.State.HasFlag(TORLATIX.Tech.Multimedia.enmGrabberStates.LiveVideo))
                Assert.Equal(f.picLiveVideo.Handle, f.Grabber.LiveVideoHandle)
                ' One timer1_Tick must leave status label 1 ending in "Gb".
                Raise(f, "timer1_Tick")
                Assert.Matches("Gb$", f.StatusStrip1.Items("ToolStripStatusLabel1").Text)

                ' Button48 must leave the live video on picLiveVideo.
                Click(f.Button48)
                Assert.Equal(f.picLiveVideo.Handle, f.Grabber.LiveVideoHandle)

                ' A left mouse down on the live picture opens frmVideo; DoEvents lets it show. The
                ' video then moves to PictureBoxVideo2 and returns to picLiveVideo when
                ' ButtonClose is clicked.
                Raise(f, "picLiveVideo_MouseDown", New MouseEventArgs(MouseButtons.Left, 1, 10, 10, 0))
                Application.DoEvents()
                Dim full As frmVideo = Application.OpenForms.OfType(Of frmVideo)().Single()
                Assert.Equal(full.PictureBoxVideo2.Handle, f.Grabber.LiveVideoHandle)
                Click(full.ButtonClose)
                Assert.Equal(f.picLiveVideo.Handle, f.Grabber.LiveVideoHandle)
            End Sub)
    End Sub

    <Fact>
    Public Sub RecordPauseStopMakesAClipOfTheObservation()
        Sta(Sub()
                Dim f As Form1 = OpenProject("Rec")
                Dim soid As String = f.cS.SectionInspectionObservationID
                Click(f.ButtonRecord)
                ' The clip is named after start node, end node and observation ID, for example
                ' MH1_MH2_<id>.avi in the project's videos folder.
                Dim clip As String = Path.Combine(Local(f.currentprojectvideos), "MH1_MH2_" & soid & ".avi")
                Assert.Equal(clip, Local(f.Grabber.RecordingFileName))
                ' The sleeps give the recording time to run before the pause and before the stop.
                Threading.Thread.Sleep(300)
                Click(f.ButtonPause)
                Assert.True(f.Grabber.State.HasFlag(TORLATIX.Tech.Multimedia.enmGrabberStates.Paused))
                Click(f.ButtonPause)
                Assert.False(f.Grabber.State.HasFlag(TORLATIX.Tech.Multimedia.enmGrabberStates.Paused))
                Threading.Thread.Sleep(300)
                Click(f.ButtonStop)

                Assert.False(f.Grabber.State.HasFlag(TORLATIX.Tech.Multimedia.enmGrabberStates.Recording))
                ' An AVI file starts with the four ASCII bytes "RIFF", so this shows that a real
                ' clip was written.
                Assert.Equal("RIFF", Text.Encoding.ASCII.GetString(File.ReadAllBytes(clip), 0, 4))
                Assert.Equal("1", f.ButtonRecord.Text)
                ' After the stop the observation row has SO_ClipFlag1 set to -1 and the clip's
                ' bare file name, without its folder, in SO_ClipFileName1.
                Dim so = Query(f, "SELECT SO_ClipFlag1, SO_ClipFileName1 FROM SO_T")
                Assert.Equal("-1", so.Rows(0)(0).ToString)
                Assert.Equal("MH1_MH2_" & soid & ".avi", so.Rows(0)(1))
            End Sub)
    End Sub

    <Fact>
    Public Sub RecordingAgainOnAClipAsksFirst()
        Sta(Sub()
                Dim f As Form1 = OpenProject("Again")
                Click(f.ButtonRecord)
                Click(f.ButtonStop)
                ' The first observation is made active again before the second recording.
                f.UltraGridSec.ActiveRow = f.UltraGridSec.Rows(0).ChildBands(0).Rows(0)

                Click(f.ButtonRecord)
                ' Because the observation already has a clip, the second Record opens a question
                ' and recording waits until Yes is clicked.
                Dim ask As frmQuestion = Application.OpenForms.OfType(Of frmQuestion)().Last()
                Assert.False(f.Grabber.State.HasFlag(TORLATIX.Tech.Multimedia.enmGrabberStates.Recording))
                Click(ask.ButtonYes)
                Assert.True(f.Grabber.State.HasFlag(TORLATIX.Tech.Multimedia.enmGrabberStates.Recording))
                Click(f.ButtonStop)
            End Sub)
    End Sub

    <Fact>
    Public Sub PhotosAreGrabbedIntoThePictureFolder()
        Sta(Sub()
                Dim f As Form1 = OpenProject("Photo")
                Dim soid As String = f.cS.SectionInspectionObservationID
                ' Two grabs of each kind in quick succession keep both photos.
                Click(f.ButtonLMF)
                Click(f.ButtonLMF)
                Click(f.Button28)
                Click(f.Button28)
                ' The root of the pictures folder must hold two photos named MH1_MH2_ plus nine
                ' digits. A subfolder named after the observation ID must hold two more, named
                ' from section, observation text, nine digits and the ID.
                Dim pics As String = Local(f.currentprojectfotos)
                Dim grabbed = Directory.GetFiles(pics).Select(Function(p) Path.GetFileName(p)).ToArray()
                Assert.Equal(2, grabbed.Length)
                Assert.All(grabbed, Sub(g) Assert.Matches("^MH1_MH2_\d{9}\.jpg$", g))
                Dim perObs = Directory.GetFiles(Path.Combine(pics, soid)).Select(Function(p) Path.GetFileName(p)).ToArray()
                Assert.Equal(2, perObs.Length)
                Assert.All(perObs, Sub(g) Assert.Matches("^SEC1__Crack__\d{9}__" & Regex.Escape(soid) & "\.jpg$", g))
                ' Using disposes the image so the file is not left locked; RawFormat's Guid shows
                ' the file really is a JPEG.
                Using img As Drawing.Image = Drawing.Image.FromFile(Path.Combine(pics, grabbed(0)))
                    Assert.Equal(Drawing.Imaging.ImageFormat.Jpeg.Guid, img.RawFormat.Guid)
                End Using
            End Sub)
    End Sub

    <Fact>
    Public Sub DoubleClickOnALinkedPhotoOrClipShowsIt()
        Sta(Sub()
                Dim f As Form1 = OpenProject("Show")
                ' The name bfoto returns is used as the file name in the pictures folder, and
                ' UpdateObsPhoto links that file to the active observation.
                Dim photo As String = f.bfoto()
                f.UpdateObsPhoto(f.currentprojectfotos & "\" & photo)
                Click(f.ButtonRecord)
                Click(f.ButtonStop)
                Dim obs = f.UltraGridSec.Rows(0).ChildBands(0).Rows(0)
                f.UltraGridSec.ActiveRow = obs
                Assert.Equal(photo, obs.Cells("SO_PhotoFileName1").Text)

                ' Double-clicking a flag cell that has a linked file opens frmVideoPlayback titled
                ' with that file's name and showing an image, first for the photo, then for the
                ' clip.
                f.UltraGridSec.PerformCellDoubleClick(obs.Cells("SO_PhotoFlag1"))
                Application.DoEvents()
                Dim shown As frmVideoPlayback = Application.OpenForms.OfType(Of frmVideoPlayback)().Single()
                Assert.Equal(photo, shown.Text)
                Assert.NotNull(shown.PictureBox1.Image)
                shown.Close()

                f.UltraGridSec.PerformCellDoubleClick(obs.Cells("SO_ClipFlag1"))
                Application.DoEvents()
                shown = Application.OpenForms.OfType(Of frmVideoPlayback)().Single()
                Assert.Equal(obs.Cells("SO_ClipFileName1").Text, shown.Text)
                Assert.NotNull(shown.PictureBox1.Image)
                shown.Close()
            End Sub)
    End Sub

    <Fact>
    Public Sub DoubleClickOnAnEmptyPhotoCellLinksAChosenFile()
        Sta(Sub()
                Dim f As Form1 = OpenProject("Link")
                Dim chosen As String = Path.Combine(NewFolder(), "manhole.jpg")
                ' A JPEG is grabbed outside the project, so the dialog has a file to choose.
                f.Grabber.GrabPicture(chosen, TORLATIX.Tech.Multimedia.enmPictureTypes.Jpeg)
                Dim obs = f.UltraGridSec.Rows(0).ChildBands(0).Rows(0)
                ' Double-clicking the empty photo cell opens an open-file dialog. The chosen file
                ' must be copied into the pictures folder and linked with flag -1 and its bare
                ' name.
                ChooseFile(chosen, Sub() f.UltraGridSec.PerformCellDoubleClick(obs.Cells("SO_PhotoFlag1")))
                Assert.True(File.Exists(Path.Combine(Local(f.currentprojectfotos), "manhole.jpg")))
                Dim so = Query(f, "SELECT SO_PhotoFlag1, SO_PhotoFileName1 FROM SO_T")
                Assert.Equal("-1", so.Rows(0)(0).ToString)
                Assert.Equal("manhole.jpg", so.Rows(0)(1))
            End Sub)
    End Sub

    <Fact>
    Public Sub OsdShowsTheMasksThenTheObservationTextForOsdTime()
        Sta(Sub()
                Dim f As Form1 = OpenProject("Osd")
                ' The first Button30 click shows the masks: the node line and the section name.
                Click(f.Button30)
                Assert.Contains("MH1 ~> MH2", Osd(f))
                Assert.Contains("SEC1", Osd(f))

                f.writeDE("Crack longitudinal at 12 o'clock, width 2 mm", 2)
                Assert.Equal("Crack longitudinal at 12", f.m_WinCanCOMM.GetOSDText(5))
                Assert.Equal("o'clock, width 2 mm", f.m_WinCanCOMM.GetOSDText(6))
                Assert.DoesNotContain("SEC1", Osd(f))

                ' The text stays through 49 TimerOSD ticks and is gone after the 50th, when the
                ' masks return and both mask flags are True again.
                For i As Integer = 1 To 49
                    Raise(f, "TimerOSD_Tick")
                Next
                Assert.Equal("Crack longitudinal at 12", f.m_WinCanCOMM.GetOSDText(5))
                Raise(f, "TimerOSD_Tick")
                Assert.DoesNotContain("Crack", Osd(f))
                Assert.Contains("MH1 ~> MH2", Osd(f))
                Assert.Contains("SEC1", Osd(f))
                Assert.True(f.SectionMaskSet And f.WorkMaskSet)
            End Sub)
    End Sub

    <Fact>
    Public Sub ASavedObservationsTextComesOnTheOsd()
        Sta(Sub()
                Dim f As Form1 = OpenProject("Saved")
                f.TouchKeyboard = "1"
                f.UltraGridSec.ActiveRow = f.UltraGridSec.Rows(0)
                AddObs(f, "Structural defects", "Crack circumferential")
                Click(f.Button9)
                f.UltraGridObs.PerformCellClick(f.UltraGridObs.Rows.Cast(Of Infragistics.Win.UltraWinGrid.UltraGridRow).First(Function(r) r.Cells("ID").Text = "COL_ID_CLK2").Cells("Caption"))
                Click(f.Button12)
                f.UltraTextEditor2.Value = "1.5"
                Click(f.Button5)
                Assert.Equal("Crack circumferential 3 -", f.m_WinCanCOMM.GetOSDText(5))
                Assert.Equal("6 o'clock", f.m_WinCanCOMM.GetOSDText(6))
            End Sub)
    End Sub

    <Fact>
    Public Sub FirstLineMaskIsSavedAndWrittenWhileTheMasksShow()
        Sta(Sub()
                Dim f As Form1 = OpenProject("First")
                Click(f.Button30)
                f.TextBox2.Text = "ACME Pipes"
                Click(f.Button65)
                Dim ini As New Nini.Config.IniConfigSource(f.configfile)
                Assert.Equal("ACME Pipes", ini.Configs("General").Get("OSD_First_Line_Work_Mask"))
                Assert.Equal("1", ini.Configs("General").Get("OSD_First_Line_Work_Mask_On"))
                Raise(f, "TimerOSD_Tick")
                Assert.Equal("ACME Pipes", f.m_WinCanCOMM.GetOSDText(1))

                Click(f.Button65)
                Assert.Equal("0", New Nini.Config.IniConfigSource(f.configfile).Configs("General").Get("OSD_First_Line_Work_Mask_On"))
                Assert.Equal("", f.m_WinCanCOMM.GetOSDText(1).Trim())
                For i As Integer = 1 To 50
                    Raise(f, "TimerOSD_Tick")
                Next
                Assert.Contains("SEC1", Osd(f))
                Assert.Equal("", f.m_WinCanCOMM.GetOSDText(1).Trim())
            End Sub)
    End Sub

    <Fact>
    Public Sub WithTheOsdOffTheObservationTextIsClearedAndTheTimerStops()
        Sta(Sub()
                Dim f As Form1 = OpenProject("Off")
                Click(f.Button30)
                Click(f.Button30)
                ' Two Button30 clicks turn the display off. writeDE still starts TimerOSD but
                ' shows nothing, and after 50 ticks the timer has stopped.
                Assert.Equal("", Osd(f).Replace("|", ""))
                f.writeDE("Root intrusion", 2)
                Assert.True(f.TimerOSD.Enabled)
                For i As Integer = 1 To 50
                    Raise(f, "TimerOSD_Tick")
                Next
                Assert.Equal("", Osd(f).Replace("|", ""))
                Assert.False(f.TimerOSD.Enabled)
            End Sub)
    End Sub

    <Fact>
    Public Sub JapaneseOsdTakesItsLinesFromTheJSettings()
        Sta(Sub()
                Dim f As Form1 = OpenProject("Jp")
                f.Standard = "JP"
                Dim js As New frmJSettings
                js.Show()
                js.TabControl1.SelectedIndex = 1
                js.TextBoxJ1.Text = "JP survey"
                Click(js.Button1)
                js.Close()
                Try
                    Click(f.Button30)
                    Assert.Equal("JP survey", f.m_WinCanCOMM.GetOSDText(1))
                Finally
                    ' The Finally block saves an empty line again, so later tests that open a
                    ' frmJSettings do not find this test's text.
                    js = New frmJSettings
                    js.Show()
                    js.TabControl1.SelectedIndex = 1
                    js.TextBoxJ1.Text = ""
                    Click(js.Button1)
                    js.Close()
                End Try
            End Sub)
    End Sub

    <Fact>
    Public Sub DeviceButtonsOpenTheDevicesDialogs()
        Sta(Sub()
                Dim f As Form1 = OpenProject("Dev")
                Dim titles As New List(Of String)
                ' Each button's dialog titles are joined with "+", so a button that opened two
                ' dialogs would show as one combined entry; the order must match the expected
                ' titles.
                For Each b As Button In New Button() {f.Button21, f.Button51, f.Button52, f.Button38, f.Button37, f.Button53, f.Button55, f.Button80, f.ButtonVTGToggle}
                    titles.Add(String.Join("+", DialogsOf(Sub() Click(b))))
                Next
                Assert.Equal(New String() {"Video device", "Device selection", "Device configuration", "Device configuration (extended)", "Settings", "Switch OSD objects", "Test data acquisition", "OSD objects control panel", "OSD functions 8"}, titles.ToArray())
                ' Button41 is clicked only after oBOB4 is given a new instance and initialised
                ' with Init(0, True); it must then open exactly one dialog.
                f.oBOB4 = New OSD.WinCanTG09.WinCanTG09
                f.oBOB4.Init(0, True)
                Assert.Equal("TG09 overlay board", DialogsOf(Sub() Click(f.Button41)).Single())
            End Sub)
    End Sub

End Class

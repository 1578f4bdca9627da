Imports System.IO
Imports System.Linq
Imports System.Reflection
Imports System.Windows.Forms
Imports IxviTix
Imports TORLATIX.WinCanCOMM_V4

''' <summary>
''' The IBAK camera panel (TabControlIBAK), the Japanese free-text buttons (TabControl1,
''' Resources\Settings.mdb), the inclination file and its graph, the satellites list and the Clean
''' tab, through Form1's own handlers on a new project over the WinCanCOMM and grabber stand-ins.
''' The Japanese standard is behind the licence check: these tests set Standard themselves.
''' </summary>
Public Class PanelJobsTests

    ''' <summary>The main window after its Load with a new project open (its video started, so m_WinCanCOMM is there).</summary>
    Private Shared Function Opened(ByVal name As String) As Form1
        Dim f As Form1 = StartMainForm()
        OpenNewProject(f, name)
        ' The first section row is made the active row before any test clicks, and the satellites
        ' test later compares the active row against this grid's rows; Rows(0) throws if the new
        ' project has no section.
        f.UltraGridSec.ActiveRow = f.UltraGridSec.Rows(0)
        Return f
    End Function

    ''' <summary>Raises a protected On... event method of a control or timer (OnTick, OnScroll), as the control does.</summary>
    Private Shared Sub Raise(ByVal sender As Object, ByVal onEvent As String)
        ' The method is looked up by name on the runtime type, inherited protected members
        ' included; a misspelt name makes GetMethod return Nothing so Invoke throws, and only
        ' one-parameter methods taking EventArgs can be called, since EventArgs.Empty is always
        ' passed.
        sender.GetType().GetMethod(onEvent, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(sender, New Object() {EventArgs.Empty})
    End Sub

    ''' <summary>The open form of type T.</summary>
    Private Shared Function Shown(Of T As Form)() As T
        ' Last throws when no form of type T is open, so a handler that failed to show its window
        ' fails the test here rather than later.
        Return Application.OpenForms.OfType(Of T)().Last()
    End Function

    ''' <summary>Runs <paramref name="body"/> and answers the modal dialogs it opens with OK.</summary>
    Private Shared Sub AnsweredOK(ByVal body As Action)
        ' A Windows Forms timer ticks on the UI thread, and a modal dialog runs its own message
        ' loop, so these ticks still arrive while the body is blocked inside ShowDialog.
        Dim t As New Timer With {.Interval = 100}
        AddHandler t.Tick, Sub()
                               ' The open forms are copied to a list first, because setting
                               ' DialogResult closes a modal form and would change the collection
                               ' while it is being walked.
                               For Each d As Form In Application.OpenForms.Cast(Of Form).ToList()
                                   ' Only modal forms are answered, every one with OK; modeless
                                   ' windows such as the graph or the JSettings window stay open
                                   ' for the test to use.
                                   If d.Modal Then d.DialogResult = DialogResult.OK
                               Next
                           End Sub
        t.Start()
        Try
            body()
        Finally
            ' Stopped in Finally so that a failing body does not leave the timer answering dialogs
            ' of later tests.
            t.Stop()
        End Try
    End Sub

    ''' <summary>A value of Resources\Settings.mdb beside the exe, read through the program's own Jet connection.</summary>
    Private Shared Function Setting(ByVal sql As String) As String
        ' The connection object is made by reflection from its type name, so the test code touches
        ' it only through IDbConnection and IDbCommand.
        Dim type As Type = GetType(Form1).Assembly.GetType("System.Data.OleDb.OleDbConnection")
        ' Settings.mdb is the one file beside the running exe, shared by every test and run, so a
        ' test that writes to it must write the old values back.
        Using c As IDbConnection = CType(Activator.CreateInstance(type, "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "/Resources/Settings.mdb"), IDbConnection)
            c.Open()
            Using cmd As IDbCommand = c.CreateCommand()
                cmd.CommandText = sql
                ' ExecuteScalar gives the first column of the first row; Convert.ToString turns
                ' Nothing or DBNull into an empty string, so a missing row compares as "".
                Return Convert.ToString(cmd.ExecuteScalar())
            End Using
        End Using
    End Function

    <Fact>
    Public Sub CameraPanelCommandsReachTheCameraAndComeBackInTheStatusList()
        Sta(Sub()
                Dim f As Form1 = Opened("Cam1")
                ' The Video tab is selected before the camera panel is shown, and the panel's
                ' visibility is checked right after.
                f.UltraTabControl1.Tabs("Video").Selected = True
                Click(f.ButtonMiniLite)
                Assert.True(f.TabControlIBAK.Visible)
                Click(f.Button70)       ' camera home
                Click(f.Button61)       ' laser on
                Click(f.Button71)       ' zoom +
                Click(f.Button74)       ' focus +
                Click(f.Button85)       ' camera mode pan -> up/down
                Click(f.Button75)       ' autofocus on
                Click(f.Button82)       ' tracking on
                Click(f.Button83)       ' laser pointer
                ' Two J+ presses and one J- press leave the joint counter at 1.0 - 0.5 = 0.5, the
                ' value checked below, so each press moves it by half a joint.
                Click(f.Button69)       ' J+
                Click(f.Button69)
                Click(f.Button78)       ' J-
                f.TrackBar1.Value = 30
                ' Setting TrackBar.Value does not raise Scroll, so the scroll handler is called by
                ' hand after the value is set.
                Raise(f.TrackBar1, "OnScroll")
                Click(f.Button77)       ' shutter +
                ' One timer tick is raised by hand so the status list in ListBox3 is refilled
                ' before the assertions, without waiting for the timer's interval.
                Raise(f.TimerIBAKJS, "OnTick")

                Dim comm As WinCanCOMM = f.m_WinCanCOMM
                Dim valid As Boolean
                Assert.Equal(0.5, comm.GetValue(WinCanCOMM.Values.JoystickJointCounter, valid))
                Assert.Equal(1, comm.GetLastCall(WinCanCOMM.Functions.JoystickAutoFocus)(0))
                Assert.Equal(1, comm.GetLastCall(WinCanCOMM.Functions.JoystickTracking)(0))
                Assert.Equal(1, comm.GetLastCall(WinCanCOMM.Functions.JoystickLaserPointerLight)(0))
                ' Only the presence of a recorded call is checked here, not its arguments.
                Assert.NotNull(comm.GetLastCall(WinCanCOMM.Functions.MÜLLABSCHEIBEN))
                Dim lines As String() = f.ListBox3.Items.Cast(Of Object).Select(Function(o) o.ToString()).ToArray()
                ' The first status line shows the camera mode that Button85 switched to.
                Assert.Equal("up/down", lines(0))
                Assert.Contains("Laser Status: 1", lines)
                Assert.Contains("Rotate Position: 1.000", lines)
                Assert.Contains("Pan Position: 1.000", lines)
                Assert.Contains("Camera Light: 31", lines)
                Assert.False(f.Button74.Enabled)  ' manual focus off while autofocus is on
                ' The reset is checked last, after the counter was shown to be non-zero.
                Click(f.Button79)       ' joint counter 0
                Assert.Equal(0.0, comm.GetValue(WinCanCOMM.Values.JoystickJointCounter, valid))
            End Sub)
    End Sub

    <Fact>
    Public Sub BatteryStatusMarksTheBatteryInUseAndTheSwitch()
        Sta(Sub()
                Dim f As Form1 = Opened("Bat1")
                ' German is chosen so that the switch messages can be matched by their German
                ' words.
                f.lang = "de"
                ' Status 3 marks the first battery as in use; with 19.5 V the first bar shows 19.5
                ' - 16 = 3.5, displayed as 4.
                f.m_WinCanCOMM.SetValue(WinCanCOMM.Values.JoystickBatteryStatus, 3)
                f.m_WinCanCOMM.SetValue(WinCanCOMM.Values.JoystickBatteryVoltage_1, 19.5)
                Raise(f.TimerIBAKJS, "OnTick")
                Assert.Equal(Drawing.Color.Green, f.LabelB1.BackColor)
                Assert.Equal(4, f.ProgressBarB1.Value)      ' volts above 16 on a 0..5 bar
                Assert.Equal(0, f.ProgressBarB2.Value)      ' battery 2 not measured
                ' No battery switch has happened on the first tick, so no observation text is
                ' written.
                Assert.Equal("", f.LabelObsText.Text)

                ' Status 13 marks the second battery; the label colours swap, and 24.6 - 16 = 8.6
                ' lies beyond the 0..5 bar, so the first bar drops to 0.
                f.m_WinCanCOMM.SetValue(WinCanCOMM.Values.JoystickBatteryStatus, 13)
                f.m_WinCanCOMM.SetValue(WinCanCOMM.Values.JoystickBatteryVoltage_1, 24.6)
                Raise(f.TimerIBAKJS, "OnTick")
                Assert.Equal(Drawing.Color.Green, f.LabelB2.BackColor)
                Assert.Equal(Drawing.Color.Transparent, f.LabelB1.BackColor)
                Assert.Equal(0, f.ProgressBarB1.Value)      ' 8.6 is off the bar
                Assert.Contains("zweite Batterie", f.LabelObsText.Text)

                ' Going back to status 3 with the voltage unchanged is enough to announce the
                ' switch back to the first battery.
                f.m_WinCanCOMM.SetValue(WinCanCOMM.Values.JoystickBatteryStatus, 3)
                Raise(f.TimerIBAKJS, "OnTick")
                Assert.Contains("erste Batterie", f.LabelObsText.Text)
            End Sub)
    End Sub

    <Fact>
    Public Sub DefectsDialogOpensWithTheSectionsPipeDiameter()
        Sta(Sub()
                Dim f As Form1 = Opened("Dia1")
                ' The section's pipe diameter is set in the project database before the dialog
                ' opens, so the value seen by WinCanCOMM must come from S_T.
                Query(f, "UPDATE S_T SET S_PipeDia = 300")
                ' Button63 opens a modal dialog, so it is clicked inside AnsweredOK, which closes
                ' it with OK.
                AnsweredOK(Sub() Click(f.Button63))
                Assert.Equal(300, f.m_WinCanCOMM.PipeDiameter)
            End Sub)
    End Sub

    <Fact>
    Public Sub JapaneseFreeTextGoesToTheOsdAndIsSavedAsFreet()
        Sta(Sub()
                Dim f As Form1 = Opened("Jp1")
                f.Standard = "JP"
                f.clsWriteDE = New clsDE(f.langSettings, f, 3)      ' as Form1_Load makes it for DE=CS4
                ' The ini is replaced by one whose OSDY is 7, which is the OSD line asserted after
                ' saving.
                f.configfile = Path.Combine(NewFolder(), "SelviNix.ini")
                File.WriteAllText(f.configfile, "[General]" & vbLf & "OSDY = 7" & vbLf)
                f.UltraTabControl1.Tabs("Video").Selected = True
                Click(f.Button62)
                Assert.True(f.TabControl1.Visible)
                ' The caption comes from the shared Settings.mdb, which the JSettings test writes
                ' to and then restores.
                Assert.Equal("Crack", f.ButtonJ1.Text)      ' Settings.mdb JButtons
                ' Two free-text buttons in a row join their captions with a space in Label3:
                ' "Crack" and "Root" give "Crack Root".
                Click(f.ButtonJ1)
                Click(f.ButtonJ5)
                Assert.Equal("Crack Root", f.Label3.Text)
                Click(f.Button67)

                Assert.Equal("Crack Root", f.m_WinCanCOMM.GetOSDText(7))     ' first line from ini OSDY
                Dim so As DataRow = Query(f, "SELECT SO_OpCode, SO_Text, SO_Other1 FROM SO_T WHERE SO_OpCode LIKE 'FREET%'").Rows(0)
                Assert.Equal("FREET", so("SO_OpCode"))
                Assert.Equal("Crack Root", so("SO_Text"))
                ' SO_Other1 holds the joint position at save time; the counter is still at zero
                ' here, giving "J0".
                Assert.Equal("J0", so("SO_Other1"))
                ' Label3 is emptied after a save, ready for the next text.
                Assert.Equal("", f.Label3.Text)

                Click(f.ButtonJ2)
                ' Button68 discards the chosen text without saving; ButtonJ2 not being green shows
                ' that its selection was cleared too.
                Click(f.Button68)
                Assert.Equal("", f.Label3.Text)
                Assert.NotEqual(Drawing.Color.Green, f.ButtonJ2.BackColor)
            End Sub)
    End Sub

    <Fact>
    Public Sub FreeTextEndingInBAndAHalfJointAreStoredAsFreetBBetweenJoints()
        Sta(Sub()
                Dim f As Form1 = Opened("Jp2")
                f.Standard = "JP"
                Click(f.Button62)
                Click(f.ButtonJ1)
                Click(f.Button67)                           ' fills the section's first, empty observation
                Click(f.ButtonJ3)
                ' A text whose last caption is "B" is stored under the opcode FREETB, with the "B"
                ' also kept in SO_Other2.
                Click(f.ButtonJ29)                          ' caption "B"
                Click(f.Button69)                           ' J+ : half a joint
                Click(f.Button67)
                ' With the counter at 0.5, halfway between joints 0 and 1, SO_Other1 becomes "J0 ~
                ' J1" instead of a single joint.
                Dim so As DataRow = Query(f, "SELECT SO_OpCode, SO_Other1, SO_Other2 FROM SO_T WHERE SO_OpCode = 'FREETB'").Rows(0)
                Assert.Equal("FREETB", so("SO_OpCode"))
                Assert.Equal("B", so("SO_Other2"))
                Assert.Equal("J0 ~ J1", so("SO_Other1"))
            End Sub)
    End Sub

    <Fact>
    Public Sub FreeTextWithoutAnyButtonSavesNothing()
        Sta(Sub()
                Dim f As Form1 = Opened("Jp5")
                f.Standard = "JP"
                Click(f.Button62)
                Click(f.Button67)
                ' The LIKE pattern covers both FREET and FREETB, so no free-text observation of
                ' either kind may exist after saving an empty text.
                Assert.Equal(0, Query(f, "SELECT SO_ID FROM SO_T WHERE SO_OpCode LIKE 'FREET%'").Rows.Count)
            End Sub)
    End Sub

    <Fact>
    Public Sub JSettingsSaveButtonCaptionsAndOsdPositions()
        Sta(Sub()
                Dim f As Form1 = Opened("Jp3")
                f.Standard = "JP"
                Click(f.ButtonJSettings)
                ' The JSettings window is opened modelessly, so the test can fill in its fields
                ' while it stays open.
                Dim js As frmJSettings = Shown(Of frmJSettings)()
                Try
                    Click(js.ButtonJ3)
                    js.TextBox1.Text = "Bruch"
                    Click(js.Button1)
                    ' Button1 writes the caption of the chosen button to the JButtons table of the
                    ' shared Settings.mdb.
                    Assert.Equal("Bruch", Setting("SELECT Description FROM JButtons WHERE Name = '3'"))
                    ' The second tab holds the OSD positions; its value is stored in JOSD as text,
                    ' hence "7".
                    js.TabControl1.SelectedIndex = 1
                    js.NumericUpDown1.Value = 7
                    Click(js.Button1)
                    Assert.Equal("7", Setting("SELECT Wert FROM JOSD WHERE Name = 'NumericUpDown1'"))
                    ' Opening the free-text panel again reads the captions back from the database,
                    ' so the new caption shows on ButtonJ3.
                    Click(f.Button62)
                    Assert.Equal("Bruch", f.ButtonJ3.Text)
                Finally
                    ' The shared Settings.mdb gets "Break" and 2 back even when an assertion
                    ' failed, so later tests and runs read the same captions and OSD position
                    ' again.
                    js.TabControl1.SelectedIndex = 0
                    Click(js.ButtonJ3)
                    js.TextBox1.Text = "Break"
                    Click(js.Button1)
                    js.TabControl1.SelectedIndex = 1
                    js.NumericUpDown1.Value = 2
                    Click(js.Button1)
                    js.Close()
                End Try
            End Sub)
    End Sub

    <Fact>
    Public Sub JapaneseReportIsWrittenWithTheCjkFont()
        Sta(Sub()
                Dim f As Form1 = Opened("Jp4")
                f.Standard = "JP"
                Click(f.Button62)
                Click(f.ButtonJ1)
                Click(f.Button67)
                Click(f.ButtonJ2)
                Click(f.Button67)                           ' a second observation: the section is printed
                Click(f.Button60)
                ' The PDF is expected in the project folder; backslashes in currentproject are
                ' turned into forward slashes before the path is joined.
                Dim pdf As String = Path.Combine(f.currentproject.Replace("\"c, "/"c), "cjk.pdf")
                Assert.True(File.Exists(pdf))
                ' The raw bytes are read as ASCII; other bytes become "?", but the header and the
                ' embedded font name are plain ASCII and can still be found.
                Dim text As String = File.ReadAllText(pdf, System.Text.Encoding.ASCII)
                Assert.StartsWith("%PDF", text)
                Assert.Contains("HeiseiKakuGo-W5", text)
                ' The file is deleted first, so its reappearance proves that Button23 wrote the
                ' report again.
                File.Delete(pdf)
                Click(f.Button23)                           ' the Printing tab's print button writes the same report
                Assert.True(File.Exists(pdf))
            End Sub)
    End Sub

    <Fact>
    Public Sub InclinationFileIsStartedStoppedAndPlotted()
        Sta(Sub()
                Dim f As Form1 = Opened("Inc1")
                Click(f.ButtonInclination)
                ' The first click starts recording: getIncl is true, and the inspection row gets
                ' the flag and the file name of a new inclination file.
                Assert.True(f.getIncl)
                Dim si As DataRow = Query(f, "SELECT SI_InclinationFlag, SI_InclinationFileName FROM SI_T").Rows(0)
                Assert.Equal("-1", si("SI_InclinationFlag").ToString())
                Dim file As String = Path.Combine(f.currentprojectinclination.Replace("\"c, "/"c), si("SI_InclinationFileName").ToString())
                Assert.Contains("Method:VALVARIA", IO.File.ReadAllText(file))
                ' A sensor object writes to the same file by name; each sample is a distance and a
                ' value separated by a semicolon, with a comma as decimal mark, so "2,0;1,5"
                ' becomes the point (2.0, 1.5) checked below.
                Dim sensor As New clsSensor(si("SI_InclinationFileName").ToString(), f.currentprojectinclination & "\")
                sensor.attachToInclination("1,0;0,5")
                sensor.attachToInclination("2,0;1,5")
                ' The second click stops recording and clears getIncl.
                Click(f.ButtonInclination)
                Assert.False(f.getIncl)

                Click(f.Button66)
                Dim g As frmGraph = Shown(Of frmGraph)()
                ' Button66 plots the file that was just written, and currentIncFile names it.
                Assert.Equal(file, f.currentIncFile.Replace("\"c, "/"c))
                Dim curve = g.ZedGraphControl1.GraphPane.CurveList(0)
                Assert.Equal(2, curve.Points.Count)
                Assert.Equal(1.5, curve.Points(1).Y)
                g.Close()
            End Sub)
    End Sub

    <Fact>
    Public Sub SatellitesListTheObservationsOfTheActiveSection()
        Sta(Sub()
                Dim f As Form1 = Opened("Sat1")
                ' The observations of the first section are the rows of its first child band; the
                ' satellite list must show the same number.
                Dim before As Integer = f.UltraGridSec.Rows(0).ChildBands(0).Rows.Count
                Click(f.Button35)
                Dim sat As frmSat = Shown(Of frmSat)()
                Assert.Equal(before, sat.ListBox1.Items.Count)
                sat.ListBox1.SelectedIndex = 0
                ' Setting SelectedIndex does not raise Click, so the list box's click handler is
                ' raised by hand.
                Raise(sat.ListBox1, "OnClick")
                ' Clicking the first satellite makes the matching observation row of the main grid
                ' the active row, the same row object.
                Assert.Same(f.UltraGridSec.Rows(0).ChildBands(0).Rows(0), f.UltraGridSec.ActiveRow)
            End Sub)
    End Sub

    <Fact>
    Public Sub CleanTabSamplesThePressureAndARestartBeginsAgainAtZero()
        Sta(Sub()
                Dim f As Form1 = Opened("Cln1")
                ' Button49 starts the pressure sampling by enabling Timer4.
                Click(f.Button49)
                Assert.True(f.Timer4.Enabled)
                f.Timer4.Enabled = False                    ' ticks come from the test
                Raise(f.Timer4, "OnTick")
                Raise(f.Timer4, "OnTick")
                Dim pane = f.ZedGraphControlPressure.GraphPane
                Assert.Equal(3, pane.CurveList.Count)       ' pressure, 40 and 80 bar lines
                Assert.Equal(2, pane.CurveList(0).Points.Count)
                ' Item 4 of the list shows the distance reached after the two ticks.
                Assert.Equal("Distanz [m]: 2", f.ListBox1.Items(4).ToString())

                Click(f.Button50)
                ' After a stop and restart, one tick gives a single point at X 1.0, so the curve
                ' is cleared and counting begins anew instead of going on to a third point.
                Click(f.Button49)
                f.Timer4.Enabled = False
                Raise(f.Timer4, "OnTick")
                Assert.Equal(1, pane.CurveList(0).Points.Count)
                Assert.Equal(1.0, pane.CurveList(0).Points(0).X)
                Click(f.Button57)                           ' print preview of the graph
                ' The preview opens modelessly and is closed here so it does not stay open.
                Shown(Of PrintPreviewDialog)().Close()
            End Sub)
    End Sub

End Class

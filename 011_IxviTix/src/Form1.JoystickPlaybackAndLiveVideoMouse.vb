' Polls device values through m_WinCanCOMM, fills ListBox3 with a status readout, and sets the
' battery indicators and voltage bars from that readout. Most button handlers send one device
' command (light, autofocus, tracking, camera mode, power, laser pointer) or open a device dialog.
' The joint counter buttons change the counter both on the device and in the form's jointcounter
' field. Two handlers first look up the current section (cS) in the project's Jet database, one to
' open the defects dialog and one to save a snapshot. Under the "JP" standard, mouse events on
' picLiveVideo move and step the graphic object in m_MouseObject, with a timer limiting how often
' positions are sent; other standards open a frmVideo form instead.
Imports System
Imports System.IO
Imports System.IO.Ports
Imports System.Data.OleDb
Imports System.Management
Imports System.Net.HttpWebRequest
Imports System.Web
Imports System.Drawing
Imports TORLATIX.WinCanCOMM_V4
Imports TORLATIX.Tech
Imports System.util
Imports TORLATIX.Tech.Vi
Imports TORLATIX.Tech.Multimedia
Imports System.threading

Partial Public Class Form1
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' The field layout matches the Win32 JOYINFO structure (four 32-bit unsigned values in this
    ''' order), so it can be marshalled to native calls that take that struct. wButtons is a bit
    ''' mask with one bit per pressed button.
    ''' </summary>
    Public Structure JOYINFO
        Public wXpos As UInteger
        Public wYpos As UInteger
        Public wZpos As UInteger
        Public wButtons As UInteger 'Beachte maximal 32 Buttonnummern !
    End Structure

#Region " Joystick playback"


    ''' <summary>
    ''' Builds the status readout by appending lines to ListBox3 and never clears the list, so
    ''' callers that want a fresh view must clear it first. Each GetValue call reports success
    ''' through valueb, and a failed read shows "n.a." instead of a value. An unexpected exception
    ''' ends the readout early and is logged.
    ''' </summary>
    Private Function checkstatus() As Integer
        Try
            Dim value As Double
            Dim valuet As Integer
            Dim valueb As Boolean


            ' Modes 0 and 1 also relabel Button85 with the current mode, so after every refresh
            ' the button shows the active mode. Any other code is listed as the raw number.
            valuet = CInt(m_WinCanCOMM.GetValue(cJoystickCameraMode, valueb))
            Select Case valuet
                Case 0
                    ListBox3.Items.Add("pan")
                    Button85.Text = status.IBAKCameraModePanTilt
                Case 1
                    ListBox3.Items.Add("up/down")
                    Button85.Text = status.IBAKCameraModeUpDown
                Case Else
                    ListBox3.Items.Add(valuet.ToString())
            End Select

            value = m_WinCanCOMM.GetValue(cJoystickUprightPicture, valueb)

            If valueb = True Then
                ListBox3.Items.Add("Upright Picture: " & value.ToString)
            Else
                ListBox3.Items.Add("n.a.")
            End If

            value = m_WinCanCOMM.GetValue(cJoystickLaserStatus, valueb)
            If valueb = True Then
                ListBox3.Items.Add("Laser Status: " & value.ToString)
            Else
                ListBox3.Items.Add("n.a.")
            End If

            value = m_WinCanCOMM.GetValue(cJoystickTransmitterStatus, valueb)
            If valueb = True Then
                ListBox3.Items.Add("Transmitter Status: " & value.ToString)
            Else
                ListBox3.Items.Add("n.a.")
            End If

            valuet = CInt(m_WinCanCOMM.GetValue(cJoystickBatteryStatus, valueb))
            If valueb = True Then
                ' Shown in base 2 so the individual status bits can be read, e.g. 13 becomes
                ' "1101". valuet keeps this number for the battery check below.
                ListBox3.Items.Add("Batterie Status: " & Convert.ToString(valuet, 2))
            Else
                ListBox3.Items.Add("n.a.")
            End If



            Try

                Dim hex As String
                Dim isGerman As String
                ' Only the low four bits are kept, and Convert drops leading zeros, so 3 gives
                ' "11" and 12 gives "1100". The string comparisons below depend on that exact
                ' form.
                hex = Convert.ToString(valuet And 15, 2)
                Try
                    isGerman = "no"
                    If lang.Contains("de") Then isGerman = "yes"
                    ListBox3.Items.Add("BS Value: " & hex & " " & lang & " " & isGerman)
                Catch ex As Exception
                End Try

                ' "11" or "111" (3 or 7) marks battery 1, and "1100" or "1101" (12 or 13) marks
                ' battery 2. Any other pattern leaves both indicators as they were. The German
                ' notice with the switch time is written only when the other indicator was green,
                ' meaning on an actual change, and only when the UI language contains "de".
                If hex = "11" Or hex = "111" Then
                    ListBox3.Items.Add("Battery 1 (L) is used.")
                    If LabelB2.BackColor = Color.Green And lang.Contains("de") Then LabelObsText.Text = "Die Stromversorgung wurde um " & DateTime.Now.ToLocalTime().ToShortTimeString() & " Uhr auf die erste Batterie umgeschaltet."
                    LabelB1.BackColor = Color.Green
                    LabelB2.BackColor = Color.Transparent
                ElseIf hex = "1100" Or hex = "1101" Then
                    ListBox3.Items.Add("Battery 2 (R) is used.")
                    If LabelB1.BackColor = Color.Green And lang.Contains("de") Then LabelObsText.Text = "Die Stromversorgung wurde um " & DateTime.Now.ToLocalTime().ToShortTimeString() & " Uhr auf die zweite Batterie umgeschaltet."
                    LabelB1.BackColor = Color.Transparent
                    LabelB2.BackColor = Color.Green
                End If
            Catch ex As Exception
                WriteToErrorLog(ex.Message, WhoCalledMe(), "Error Information.")
            End Try


            value = m_WinCanCOMM.GetValue(cJoystickDistance, valueb)
            If valueb = True Then
                ListBox3.Items.Add("Distance: " & value.ToString("0.000"))
            Else
                ListBox3.Items.Add("n.a.")
            End If

            value = m_WinCanCOMM.GetValue(cJoystickPanPosition, valueb)
            If valueb = True Then
                ListBox3.Items.Add("Pan Position: " & value.ToString("0.000"))
            Else
                ListBox3.Items.Add("n.a.")
            End If

            value = m_WinCanCOMM.GetValue(cJoystickRotatePosition, valueb)
            If valueb = True Then
                ListBox3.Items.Add("Rotate Position: " & value.ToString("0.000"))
            Else
                ListBox3.Items.Add("n.a.")
            End If

            value = m_WinCanCOMM.GetValue(cJoystickPressure, valueb)
            If valueb = True Then
                ListBox3.Items.Add("Pressure: " & value.ToString("0.000"))
            Else
                ListBox3.Items.Add("n.a.")
            End If

            Dim volt As Double = 0
            Try
                value = m_WinCanCOMM.GetValue(cJoystickBatteryVoltage_1, valueb)
                If valueb = True Then
                    ListBox3.Items.Add("Voltage 1: " & value.ToString("0.000"))
                Else
                    ListBox3.Items.Add("n.a.")
                End If
                ' The bar shows the voltage above 16. For example, 24.5 gives 8.5, which becomes 8
                ' after the implicit conversion to Integer. A reading of exactly 0 would give -16
                ' and is mapped to 0. Any result outside the bar's Minimum..Maximum makes the
                ' Value setter throw, and the Catch then sets the bar to 0.
                volt = value - 16
                Try
                    If volt = -16 Then volt = 0
                Catch ex As Exception
                End Try
                ProgressBarB1.Value = volt
            Catch ex As Exception
                volt = 0
                ProgressBarB1.Value = volt
            End Try

            Try
                value = m_WinCanCOMM.GetValue(cJoystickBatteryVoltage_2, valueb)
                If valueb = True Then
                    ListBox3.Items.Add("Voltage 2: " & value.ToString("0.000"))
                Else
                    ListBox3.Items.Add("n.a.")
                End If
                ' Same mapping as for the first battery, applied to ProgressBarB2.
                volt = value - 16
                Try
                    If volt = -16 Then volt = 0
                Catch ex As Exception
                End Try
                ProgressBarB2.Value = volt
            Catch ex As Exception
                volt = 0
                ProgressBarB2.Value = volt
            End Try

            value = m_WinCanCOMM.GetValue(cJoystickCameraLight, valueb)
            If valueb = True Then
                ListBox3.Items.Add("Camera Light: " & value.ToString)
            Else
                ListBox3.Items.Add("n.a.")
            End If


        Catch ex As Exception
            WriteToErrorLog(ex.Message, WhoCalledMe(), "Error Information.")
        End Try

    End Function
    ''' <summary>
    ''' Clicking an entry rebuilds the whole readout from current device values.
    ''' </summary>
    Private Sub ListBox3_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListBox3.SelectedIndexChanged
        Try
            ListBox3.Items.Clear()
            checkstatus()
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' The button text doubles as the state. When it reads "on", autofocus is switched off
    ''' (argument 0) and Button74 and Button73 are enabled. Otherwise autofocus is switched on
    ''' (argument 1) and both buttons are disabled.
    ''' </summary>
    Private Sub Button75_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button75.Click
        Try


            If (Button75.Text = status.IBAKAutoFocusOn) Then
                m_WinCanCOMM.ExecuteFunction(cJoystickAutoFocus, 0, Nothing, Nothing)
                Button75.Text = status.IBAKAutoFocusOff

                Button74.Enabled = True
                Button73.Enabled = True
            Else
                m_WinCanCOMM.ExecuteFunction(cJoystickAutoFocus, 1, Nothing, Nothing)
                Button75.Text = status.IBAKAutoFocusOn
                Button74.Enabled = False
                Button73.Enabled = False
            End If


        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Refreshes on every tab change without clearing ListBox3, so the new lines are added after
    ''' the existing readout.
    ''' </summary>
    Private Sub TabControlIBAK_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TabControlIBAK.SelectedIndexChanged
        Try
            checkstatus()


        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Sends the slider value as the light level on each scroll step. DoEvents lets the label
    ''' repaint while the thumb is still being dragged.
    ''' </summary>
    Private Sub TrackBar1_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TrackBar1.Scroll
        Try
            m_WinCanCOMM.ExecuteFunction(cJoystickLight, TrackBar1.Value, Nothing, Nothing)
            Label1.Text = status.IBAKLightControl & ": " & TrackBar1.Value.ToString
            Application.DoEvents()

        Catch ex As Exception

        End Try
    End Sub

    Private Sub Button59_Click_2(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button59.Click
        Try
            ' The same call is used in both directions; no argument selects on or off.
            m_WinCanCOMM.ExecuteFunction(cJoystickPowerOnOff, Nothing, Nothing, Nothing)

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Periodic refresh. Clearing first keeps the list to a single readout per tick.
    ''' </summary>
    Private Sub TimerIBAKJS_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerIBAKJS.Tick
        Try
            ListBox3.Items.Clear()
            checkstatus()
        Catch ex As Exception
        End Try
    End Sub

    Private Sub Button64_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button64.Click
        Try
            m_WinCanCOMM.IbakDiameterDlg(Me)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Looks up the pipe diameter of the current section and passes it to the defects dialog. Under
    ''' the "Dandas" standard the diameter comes from SI_T.SI_Dimension instead of S_T.S_PipeDia. If
    ''' no row matches, ExecuteScalar returns Nothing and dia becomes 0. A DBNull value throws
    ''' instead, which is logged, and the dialog is then not opened.
    ''' </summary>
    Private Sub Button63_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button63.Click
        Dim conn As OleDbConnection = Nothing
        Try
            Dim dia As Double
            conn = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & currentproject & "\DB\" & currentprojectDB & ";")
            Dim my As String = "Select P_ID from P_T where P_AutoNumber =1;"
            Dim OleDbCommand1 As New OleDbCommand(my, conn)
            conn.Open()

            Dim sql As String = "select S_PipeDia from S_T where S_ID= ?;"
            If Standard = "Dandas" Then sql = "select SI_Dimension from SI_T where SI_Section_ID= ?;"


            OleDbCommand1 = New OleDbCommand(sql, conn)
            ' A missing section ID is sent as an empty string instead of null.
            OleDbCommand1.Parameters.AddWithValue("@id", If(cS.sectionID, ""))
            dia = OleDbCommand1.ExecuteScalar()


            conn.Close()


            m_WinCanCOMM.IbakDefectsDlg(Me, dia)

        Catch ex As Exception
            WriteToErrorLog(ex.Message, WhoCalledMe(), "Error Information.")
        Finally
            ' Closing an already closed OleDbConnection does nothing, so the Finally can close it
            ' unconditionally after the explicit Close above.
            If conn IsNot Nothing Then conn.Close()
        End Try
    End Sub


    Private Sub Button67_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button67.Click
        Try


            clsWriteDE.Obs(Label3.Text, mydataset25, mydataset26)
            Timer = 1

            toggleButtons()
            insertDistance(1)

        Catch ex As Exception
        End Try
    End Sub

    Private Sub Button68_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button68.Click
        Try
            ' Label3_TextChanged strips the "-" again, so the label ends up empty.
            Label3.Text = "-"
            toggleButtons()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Setting Text inside its own TextChanged raises the event again. The nesting stops once a
    ''' pass leaves the text unchanged, because TextChanged only fires on an actual change. Example:
    ''' " - A " ends as "A".
    ''' </summary>
    Private Sub Label3_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label3.TextChanged
        Try
            Label3.Text = Label3.Text.Replace("-", "")

            Label3.Text = Trim(Label3.Text)
        Catch ex As Exception
        End Try
    End Sub

    Private Sub Button69_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button69.Click
        Try
            Dim valueb As Boolean = False
            Dim value As Double


            ' The device counter and the local jointcounter both step by 0.5, so they move
            ' together.
            value = m_WinCanCOMM.GetValue(cJoystickJointCounter, valueb)
            value += 0.5
            m_WinCanCOMM.SetValue(cJoystickJointCounter, value)
            jointcounter = jointcounter + 0.5


        Catch ex As Exception
        End Try
    End Sub

    Private Sub Button78_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button78.Click
        Try
            Dim value As Double

            ' Unlike Button69, no success flag is read here. The device value is lowered even
            ' below zero, while jointcounter is only lowered while it is above zero. For example,
            ' starting from 0 the device goes to -0.5 and jointcounter stays 0.
            value = m_WinCanCOMM.GetValue(cJoystickJointCounter, Nothing)
            value -= 0.5
            m_WinCanCOMM.SetValue(cJoystickJointCounter, value)
            If jointcounter > 0 Then jointcounter = jointcounter - 0.5

        Catch ex As Exception
        End Try
    End Sub

    Private Sub Button79_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button79.Click
        Try
            ' Resets the device counter and the local counter together.
            m_WinCanCOMM.SetValue(cJoystickJointCounter, 0)
            jointcounter = 0


        Catch ex As Exception
        End Try
    End Sub


    ''' <summary>
    ''' Saves a JPEG snapshot of the live video into a per-observation folder under
    ''' currentprojectfotos. Two separate connections read the section name and the observation
    ''' text. Each lookup can fail on its own and leave its string empty; the snapshot is still
    ''' taken.
    ''' </summary>
    Private Sub Button28_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button28.Click
        Dim db As New OleDbDataAdapter
        Dim cmd As OleDb.OleDbCommand
        Dim conn As OleDbConnection
        Dim selection As String = ""
        Dim selection2 As String = ""

        Try
            conn = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & currentproject & "\DB\" & currentprojectName & ".mdb;")
            conn.Open()


            Try

                Dim my2 As String
                my2 = "select S_Sectionname from S_T where S_ID= ?;"
                cmd = New OleDbCommand(my2, conn)
                cmd.Parameters.AddWithValue("@id", If(cS.sectionID, ""))
                selection2 = cmd.ExecuteScalar
                conn.Close()

            Catch ex As Exception
                WriteToErrorLog(ex.Message, WhoCalledMe(), "Error Information.")
            Finally
                conn.Close()
            End Try


        Catch ex As Exception

        End Try

        Try
            conn = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & currentproject & "\DB\" & currentprojectName & ".mdb;")
            conn.Open()


            Try

                Dim my As String
                my = "select SO_Text from SO_T where SO_ID= ?;"
                cmd = New OleDbCommand(my, conn)
                cmd.Parameters.AddWithValue("@id", If(cS.SectionInspectionObservationID, ""))
                selection = cmd.ExecuteScalar
                conn.Close()

            Catch ex As Exception
                WriteToErrorLog(ex.Message, WhoCalledMe(), "Error Information.")
            Finally
                conn.Close()
            End Try


        Catch ex As Exception

        End Try
        Try

            ' The folder is named after the observation ID, so all snapshots for one observation
            ' are stored together. It is created only when it does not exist yet.
            Dim soid As String = cS.SectionInspectionObservationID.ToString
            If Not System.IO.Directory.Exists(currentprojectfotos & "\" & soid) Then
                System.IO.Directory.CreateDirectory(currentprojectfotos & "\" & soid)

            End If


            ' Name pattern: section__observation__HHmmssfff__ID, e.g. "S1__Crack__143005123__42". Two
            ' grabs for the same observation within one second get distinct names. If a query
            ' failed, its part is empty.
            Dim filename As String = selection2 & "__" & selection & "__" & DateTime.Now.ToString("HHmmssfff") & "__" & soid
            filename = CleanFilename(filename, "")
            Dim imageName As String = currentprojectfotos & "\" & soid & "\" & filename
            Grabber.GrabPicture(imageName, TORLATIX.Tech.Multimedia.enmPictureTypes.enmJPG)
        Catch ex As Exception

        End Try

    End Sub

    Private Sub Button80_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button80.Click
        Try
            m_WinCanCOMM.ObjectsControlPanelDlg(Me)
        Catch ex As Exception
        End Try
    End Sub


    ''' <summary>
    ''' Under the "JP" standard, a left press chooses how the graphic object in m_MouseObject is
    ''' controlled. The wheel is always enabled, and dragging is enabled as well unless Control
    ''' alone is held, in which case only the wheel works.
    ''' </summary>
    Private Sub picLiveVideo_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picLiveVideo.MouseDown
        If Standard = "JP" Then

            If m_MouseObject = 0 Then  'cNULLObject = 0, MODULE: mdlConstants.vb
                Exit Sub
            End If

            picLiveVideo.Select() 'Set Focus or MouseWheel will not be detected

            If e.Button = Windows.Forms.MouseButtons.Left Then
                m_WheelActive = True
                ' ModifierKeys must equal Control exactly, so Control together with Shift still
                ' starts a drag.
                If ModifierKeys <> Keys.Control Then
                    m_MoveActive = True
                    m_NewMousePos = True

                    ' The timer sends the positions, not MouseMove, so there is at most one update
                    ' per 100 ms.
                    tmrMouseMove.Interval = 100
                    tmrMouseMove.Enabled = True
                End If
            End If

        Else
            ' Other standards open a new frmVideo form and clear SectionMaskSet, WorkMaskSet and
            ' firstline. The mask command is sent only when m_WinCanCOMM exists.
            Try

                Dim OSD As New frmVideo()
                OSD.Show()
                SectionMaskSet = False
                WorkMaskSet = False
                firstline = False
                If Standard = "JP" Then OSDJointCounter = False
                If Not IsNothing(m_WinCanCOMM) Then m_WinCanCOMM.ExecuteFunction(cGraObjMask, Nothing, Nothing, Nothing, 0)
            Catch ex As Exception
                WriteToErrorLog(ex.Message, WhoCalledMe(), "Error Information.")
            End Try

        End If
    End Sub

    Private Sub picLiveVideo_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picLiveVideo.MouseMove
        ' Only marks that the pointer moved; tmrMouseMove_Tick reads the actual position later.
        If m_MoveActive = True Then m_NewMousePos = True
    End Sub

    Private Sub tmrMouseMove_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrMouseMove.Tick
        If m_NewMousePos = True Then 'Avoid too much OCX load
            ' MousePosition is in screen coordinates. PointToClient converts it to picLiveVideo
            ' coordinates, and the result is sent together with the box's client size.
            Dim newPos As Point = picLiveVideo.PointToClient(MousePosition)

            m_WinCanCOMM.GraObjExecuteFunction(cGraObjSetPosition, m_MouseObject, picLiveVideo.ClientSize, newPos)
            m_NewMousePos = False
        End If
    End Sub

    Private Sub picLiveVideo_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picLiveVideo.MouseUp

        ' The timer is stopped before the object check, so positions stop being sent as soon as
        ' any button is released.
        tmrMouseMove.Enabled = False

        If m_MouseObject = 0 Then  'cNULLObject = 0, MODULE: mdlConstants.vb
            Exit Sub
        End If

        If e.Button = Windows.Forms.MouseButtons.Left Then
            ' Releasing the left button sends the mask command once at the end of the drag.
            m_WinCanCOMM.ExecuteFunction(cGraObjMask, Nothing, Nothing)
        End If

        m_MoveActive = False
        m_WheelActive = False
    End Sub

    Private Sub picLiveVideo_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picLiveVideo.MouseWheel
        ' No wheel steps are sent for the object equal to cJoystickQueryTime, and none at all
        ' unless a left press has set m_WheelActive.
        If m_MouseObject = cJoystickQueryTime Then
            Exit Sub
        End If

        If m_WheelActive Then
            Select Case m_MouseObject
                ' One wheel notch gives a Delta of 120, so these four objects move 15 per notch
                ' and all others move 1. For example, two notches down (Delta -240) give -30 or
                ' -2.
                Case 501, 504, 505, 506

                    m_WinCanCOMM.GraObjExecuteFunction(cGraObjAddStep, m_MouseObject, CSng(e.Delta / 120 * 15))
                Case Else

                    m_WinCanCOMM.GraObjExecuteFunction(cGraObjAddStep, m_MouseObject, CSng(e.Delta / 120))
            End Select
        End If
    End Sub

    Private Sub picLiveVideo_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles picLiveVideo.Resize
        ' Refresh repaints the box right away at its new size.
        picLiveVideo.Refresh()
    End Sub
    ''' <summary>
    ''' Opens the objects control panel only if the device reports that feature, whereas Button80
    ''' opens it without that check.
    ''' </summary>
    Private Sub mnuObjectsControlPanel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If m_WinCanCOMM.QueryFeature(cObjectsControlPanel, Nothing) Then
            m_WinCanCOMM.ObjectsControlPanelDlg(Me)
        End If
    End Sub

    Private Sub Button81_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button81.Click
        Dim f As New frmContinuousDefect()
        SO_ContinousDefect = ""
        f.Show()


    End Sub

    Private Sub Button82_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button82.Click
        Try
            ' Same text-as-state toggle as autofocus: "on" sends 0 and shows "off", and any other
            ' text sends 1.
            If (Button82.Text = status.IBAKTrackingStatusOn) Then
                m_WinCanCOMM.ExecuteFunction(cJoystickTracking, 0, Nothing, Nothing)
                Button82.Text = status.IBAKTrackingStatusOff

            Else
                m_WinCanCOMM.ExecuteFunction(cJoystickTracking, 1, Nothing, Nothing)
                Button82.Text = status.IBAKTrackingStatusOn
            End If

        Catch ex As Exception
        End Try
    End Sub

    Private Sub PictureBox2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox2.Click
        Try
            ' Opens the path in picturebox2image with the application Windows associates with it.
            ' A missing or empty path throws, and the exception is ignored.
            Process.Start(picturebox2image)
        Catch ex As Exception
        End Try
    End Sub

    Private Sub Button83_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button83.Click
        Try
            m_WinCanCOMM.ExecuteFunction(cJoystickLaserPointerLight, 1, Nothing, Nothing)

        Catch ex As Exception

        End Try
    End Sub


    Private Sub ButtonJ84_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonJ84.Click
        ' A second click only restores the saved colour col; it does not remove the text already
        ' appended to Label3.
        If ButtonJ84.BackColor = Color.Green Then
            ButtonJ84.BackColor = col
        Else
            toggleButtons()
            ButtonJ84.BackColor = Color.Green
            Label3.Text = Label3.Text & " " & ButtonJ84.Text
        End If
    End Sub


    Private Sub Button85_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button85.Click
        Try

            Dim valueb As Boolean = False
            Dim value As Integer
            ' The current mode is read from the device rather than from the button text, and the
            ' opposite mode is sent through cJoystickCameraModeEx. An unknown mode sends nothing
            ' and shows "Error".
            value = CInt(m_WinCanCOMM.GetValue(cJoystickCameraMode, valueb))

            Select Case value
                Case 0
                    m_WinCanCOMM.ExecuteFunction(cJoystickCameraModeEx, 1, Nothing, Nothing)
                    Button85.Text = status.IBAKCameraModeUpDown
                Case 1
                    m_WinCanCOMM.ExecuteFunction(cJoystickCameraModeEx, 0, Nothing, Nothing)
                    Button85.Text = status.IBAKCameraModePanTilt
                Case Else
                    Button85.Text = "Error"

            End Select

        Catch ex As Exception

        End Try
    End Sub

    Private Sub Button84_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button84.Click
    End Sub

    Private Sub Label1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label1.Click

    End Sub

    Private Sub Label3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label3.Click
        Try
            Label3.Text = ""
        Catch ex As Exception
        End Try
    End Sub

    Private Sub LabelObsText_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LabelObsText.Click
        Try
            LabelObsText.Text = ""
        Catch ex As Exception
        End Try
    End Sub

#End Region



End Class

' Wires Form1's buttons to the video grabber, to overlay panels, to a grid of configurable buttons
' and to device functions sent through m_WinCanCOMM. Button48 stops the grabber, then
' reinitialises it against picLiveVideo's window handle, and reports the outcome in the status
' strip, the error log and the init flag. ButtonMiniLite and Button62 each toggle a tab control
' over UltraGridSec, and a red back colour marks the open state; a form resize closes both. When
' Button62 opens its panel, showbuttons labels the buttons in TableLayoutPanel1 from the JButtons
' table that readbuttons loads. toggleButtons clears the other green buttons before a ButtonJ
' handler marks its own, so one selection stays green among the panel's buttons.
Imports TORLATIX.WinCanCOMM_V4

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Restarts live video. The stop calls sit in their own Try, so a grabber that is not running
    ''' or not yet set up cannot block the Init that follows; any exception there is dropped.
    ''' </summary>
    Private Sub Button48_Click_1(sender As Object, e As EventArgs) Handles Button48.Click
        Try
            Grabber.stopLiveVideo()
            Grabber.StopDevice()


        Catch ex As Exception

        End Try

        Try
            ' A return value of 0 is the only one treated as success. On that path the device is
            ' started before live video is drawn into the same picLiveVideo handle that Init
            ' received.
            If Grabber.Init(picLiveVideo.Handle) = 0 Then

                ' init is set True only on this success path; an Init that returns non-zero
                ' leaves it at its previous value.
                init = True
                Grabber.EnableVideoIndexFile = True
                Grabber.StartDevice()
                Grabber.startLiveVideo(picLiveVideo.Handle)
                StatusStrip1.Items.Item("ToolStripStatusLabel1").Text = "Ready."
                Grabber.LiveVideoDeinterlace = True
                picLiveVideo.Refresh()
                ' Success is also logged through the error log, as two entries: a fixed message
                ' and then the grabber's State.
                log.WriteToErrorLog("initialize Video", log.WhoCalledMe, "init")
                log.WriteToErrorLog(Grabber.State, log.WhoCalledMe, "init")
            Else
                ' A non-zero Init only turns the status label red. Refresh repaints the strip at
                ' once, without waiting for the UI loop.
                StatusStrip1.Items.Item("ToolStripStatusLabel1").Text = status.statusTextErrorInitializingGrabber
                StatusStrip1.Items.Item("ToolStripStatusLabel1").BackColor = Color.Red

                StatusStrip1.Refresh()
            End If

        Catch ex As Exception
            ' Unlike a non-zero return, an exception from any step above, including those after
            ' Init succeeded, resets init to False.
            init = False
            log.WriteToErrorLog(ex.Message, log.WhoCalledMe, "init")
            StatusStrip1.Items.Item("ToolStripStatusLabel1").Text = status.statusTextErrorInitializingGrabber
            StatusStrip1.Items.Item("ToolStripStatusLabel1").BackColor = Color.Red
            StatusStrip1.Refresh()
        End Try

    End Sub

    Private Sub Button58_Click_1(sender As Object, e As EventArgs) Handles Button58.Click
        Try
            ' Opens configfile in Notepad as a separate process. A failure to start it is silently
            ' ignored.
            System.Diagnostics.Process.Start("notepad.exe", configfile)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Toggles TabControlIBAK over UltraGridSec. ButtonMiniLite's own back colour holds the state:
    ''' red means open. The open state is detected by equality with Color.Red. System.Drawing.Color
    ''' equality also compares the named-colour flag, so the state must be set with Color.Red, as
    ''' here, and not with an ARGB red.
    ''' </summary>
    Private Sub Button59_Click_1(sender As Object, e As EventArgs) Handles ButtonMiniLite.Click
        Try
            If ButtonMiniLite.BackColor = System.Drawing.Color.Red Then
                TabControlIBAK.Visible = False
                ' Restores the light closed-state colour (240, 246, 254). Any colour other than
                ' red counts as closed.
                ButtonMiniLite.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(246, Byte), Integer), CType(CType(254, Byte), Integer))

            Else
                Dim pos As Point = UltraExplorerBar1.PointToScreen(New Point(0, 0))
                pos = TabControlIBAK.PointToClient(pos)
                ' The overlay copies UltraGridSec's size, location and client size, so it covers
                ' the grid exactly as it stands when opened.
                TabControlIBAK.Size = UltraGridSec.Size
                TabControlIBAK.Visible = True
                TabControlIBAK.BringToFront()
                TabControlIBAK.Location = UltraGridSec.Location
                TabControlIBAK.ClientSize = UltraGridSec.ClientSize
                ButtonMiniLite.BackColor = System.Drawing.Color.Red
                ' Brought forward after the overlay so the toggle button stays clickable above it.
                ButtonMiniLite.BringToFront()
            End If
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Shows the form size in the status strip, e.g. a 1024 by 768 window gives "1024*768 px". Both
    ''' overlays are closed here because their size was copied from UltraGridSec when opened, so an
    ''' overlay never stays at a size taken before the resize.
    ''' </summary>
    Private Sub Form1_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged
        ToolStripStatusLabel3.Text = Me.Width & "*" & Me.Height & " px"
        If ButtonMiniLite.BackColor = System.Drawing.Color.Red Then
            TabControlIBAK.Visible = False

            ButtonMiniLite.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(246, Byte), Integer), CType(CType(254, Byte), Integer))

        End If
        If Button62.BackColor = System.Drawing.Color.Red Then
            TabControl1.Visible = False

            Button62.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(246, Byte), Integer), CType(CType(254, Byte), Integer))

        End If
    End Sub

    ''' <summary>
    ''' Same red-colour toggle as ButtonMiniLite, but for TabControl1. Opening the panel also
    ''' reloads the button labels.
    ''' </summary>
    Private Sub Button62_Click(sender As Object, e As EventArgs) Handles Button62.Click
        Try
            If Button62.BackColor = System.Drawing.Color.Red Then
                TabControl1.Visible = False


                Button62.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(246, Byte), Integer), CType(CType(254, Byte), Integer))

            Else
                Dim pos As Point = UltraExplorerBar1.PointToScreen(New Point(0, 0))
                pos = TabControl1.PointToClient(pos)
                TabControl1.Size = UltraGridSec.Size
                TabControl1.Visible = True
                TabControl1.BringToFront()
                TabControl1.Location = UltraGridSec.Location
                TabControl1.ClientSize = UltraGridSec.ClientSize

                Button62.BackColor = System.Drawing.Color.Red
                Button62.BringToFront()
                ' Runs on every opening, so changes to the JButtons table show up the next time
                ' the panel is opened.
                showbuttons()

            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Labels the panel's buttons from the database. A button name minus the "ButtonJ" prefix is
    ''' matched against the Name column, e.g. ButtonJ7 matches the row whose Name is "7", and takes
    ''' its Description. With duplicate rows the last match wins, and buttons with no row keep their
    ''' current text. If readbuttons failed and returned Nothing, the first access to ds throws; the
    ''' exception is swallowed and no button changes.
    ''' </summary>
    Sub showbuttons()
        Try
            Dim ds As DataSet
            ds = readbuttons()
            For Each control As Control In Me.TableLayoutPanel1.Controls
                ' An exact type check, so controls of types derived from Button are skipped.
                If control.GetType Is GetType(Button) Then
                    Dim s As String
                    s = control.Name
                    s = s.Replace("ButtonJ", "")
                    For Each row1 As DataRow In ds.Tables("Buttons").Rows

                        If row1("Name") = s Then
                            control.Text = row1("Description")

                        End If

                    Next row1

                End If
            Next

            ' A second pass makes visible every button that ended up with text. It never hides
            ' one, so a button whose text becomes empty stays as it was.
            For Each control As Control In Me.TableLayoutPanel1.Controls
                If control.GetType Is GetType(Button) Then

                    If control.Text <> "" Then
                        control.Visible = True
                    End If


                End If
            Next
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Reads every row of JButtons from Settings.mdb in the Resources folder under the startup
    ''' path, through the Jet OLE DB provider, into a DataSet table named "Buttons". On an error it
    ''' logs the message and falls off the end of the function, so the caller gets Nothing.
    ''' </summary>
    Function readbuttons() As DataSet
        Dim cn As New OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\Resources\Settings.mdb")
        Try

            Dim da As New OleDb.OleDbDataAdapter
            Dim ds As New DataSet


            cn.Open()
            ' SQL statement 
            Dim getItemsData As String = "Select * from JButtons;"
            Dim cmd1 As New OleDb.OleDbCommand(getItemsData, cn)

            ' build the OleDB data Adapter 
            Dim Da1 As New OleDb.OleDbDataAdapter(cmd1)
            ' Fill the dataSet

            Da1.Fill(ds, "Buttons")
            ' The connection is closed here on success and in the catch on failure.
            cn.Close()

            Return ds
        Catch ex As Exception
            cn.Close()
            log.WriteToErrorLog(ex.Message, log.WhoCalledMe, "Error Information.")
        End Try
    End Function

    ''' <summary>
    ''' Each click creates and shows a new, non-modal settings window.
    ''' </summary>
    Private Sub ButtonJSettings_Click(sender As Object, e As EventArgs) Handles ButtonJSettings.Click
        Try
            Dim frm As New frmJSettings()
            frm.Show()
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Resets every green Button in TableLayoutPanel1 to col, the unselected colour. Update and
    ''' Refresh make each change paint at once. The condition uses And, not AndAlso, so both sides
    ''' are evaluated for every control.
    ''' </summary>
    Sub toggleButtons()
        Try

            For Each control As Control In Me.TableLayoutPanel1.Controls
                If control.GetType Is GetType(Button) And control.BackColor = Color.Green Then
                    control.BackColor = col
                    control.Update()
                    control.Refresh()
                End If
            Next
        Catch ex As Exception

        End Try

    End Sub


    ''' <summary>
    ''' Selection logic shared by all ButtonJ handlers. Clicking a green button sets it back to col
    ''' and leaves Label3 unchanged. Otherwise the other green buttons are cleared, this one turns
    ''' green, and its text is appended to Label3 after a space, e.g. "Pipe" plus "Crack" gives
    ''' "Pipe Crack". Deselecting does not remove text already appended.
    ''' </summary>
    Private Sub ButtonJ1_Click(sender As Object, e As EventArgs) Handles ButtonJ1.Click


        If ButtonJ1.BackColor = Color.Green Then
            ButtonJ1.BackColor = col

        Else
            toggleButtons()
            ButtonJ1.BackColor = Color.Green

            Label3.Text = Label3.Text + " " + ButtonJ1.Text
            ' Among the ButtonJ handlers, only ButtonJ1 sets Timer to 1.
            Timer = 1

        End If
    End Sub

    ''' <summary>
    ''' Same pattern as ButtonJ1, without setting Timer.
    ''' </summary>
    Private Sub ButtonJ2_Click(sender As Object, e As EventArgs) Handles ButtonJ2.Click


        If ButtonJ2.BackColor = Color.Green Then
            ButtonJ2.BackColor = col
        Else
            toggleButtons()
            ButtonJ2.BackColor = Color.Green

            Label3.Text = Label3.Text + " " + ButtonJ2.Text
        End If


    End Sub

    Private Sub ButtonJ3_Click(sender As Object, e As EventArgs) Handles ButtonJ3.Click


        If ButtonJ3.BackColor = Color.Green Then
            ButtonJ3.BackColor = col
        Else
            toggleButtons()
            ButtonJ3.BackColor = Color.Green

            Label3.Text = Label3.Text + " " + ButtonJ3.Text
        End If


    End Sub

    Private Sub ButtonJ4_Click(sender As Object, e As EventArgs) Handles ButtonJ4.Click


        If ButtonJ4.BackColor = Color.Green Then
            ButtonJ4.BackColor = col
        Else
            toggleButtons()
            ButtonJ4.BackColor = Color.Green

            Label3.Text = Label3.Text + " " + ButtonJ4.Text
        End If


    End Sub

    Private Sub ButtonJ5_Click(sender As Object, e As EventArgs) Handles ButtonJ5.Click


        If ButtonJ5.BackColor = Color.Green Then
            ButtonJ5.BackColor = col
        Else
            toggleButtons()
            ButtonJ5.BackColor = Color.Green

            Label3.Text = Label3.Text + " " + ButtonJ5.Text
        End If


    End Sub

    Private Sub ButtonJ6_Click(sender As Object, e As EventArgs) Handles ButtonJ6.Click


        If ButtonJ6.BackColor = Color.Green Then
            ButtonJ6.BackColor = col
        Else
            toggleButtons()
            ButtonJ6.BackColor = Color.Green

            Label3.Text = Label3.Text + " " + ButtonJ6.Text
        End If


    End Sub

    Private Sub ButtonJ7_Click(sender As Object, e As EventArgs) Handles ButtonJ7.Click


        If ButtonJ7.BackColor = Color.Green Then
            ButtonJ7.BackColor = col
        Else
            toggleButtons()
            ButtonJ7.BackColor = Color.Green

            Label3.Text = Label3.Text + " " + ButtonJ7.Text
        End If


    End Sub

    Private Sub ButtonJ8_Click(sender As Object, e As EventArgs) Handles ButtonJ8.Click


        If ButtonJ8.BackColor = Color.Green Then
            ButtonJ8.BackColor = col
        Else
            toggleButtons()
            ButtonJ8.BackColor = Color.Green

            Label3.Text = Label3.Text + " " + ButtonJ8.Text
        End If


    End Sub

    Private Sub ButtonJ9_Click(sender As Object, e As EventArgs) Handles ButtonJ9.Click


        If ButtonJ9.BackColor = Color.Green Then
            ButtonJ9.BackColor = col
        Else
            toggleButtons()
            ButtonJ9.BackColor = Color.Green

            Label3.Text = Label3.Text + " " + ButtonJ9.Text
        End If


    End Sub

    Private Sub ButtonJ10_Click(sender As Object, e As EventArgs) Handles ButtonJ10.Click


        If ButtonJ10.BackColor = Color.Green Then
            ButtonJ10.BackColor = col
        Else
            toggleButtons()
            ButtonJ10.BackColor = Color.Green

            Label3.Text = Label3.Text + " " + ButtonJ10.Text
        End If


    End Sub

    Private Sub ButtonJ11_Click(sender As Object, e As EventArgs) Handles ButtonJ11.Click


        If ButtonJ11.BackColor = Color.Green Then
            ButtonJ11.BackColor = col
        Else
            toggleButtons()
            ButtonJ11.BackColor = Color.Green

            Label3.Text = Label3.Text + " " + ButtonJ11.Text
        End If


    End Sub

    Private Sub ButtonJ12_Click(sender As Object, e As EventArgs) Handles ButtonJ12.Click


        If ButtonJ12.BackColor = Color.Green Then
            ButtonJ12.BackColor = col
        Else
            toggleButtons()
            ButtonJ12.BackColor = Color.Green

            Label3.Text = Label3.Text + " " + ButtonJ12.Text
        End If


    End Sub

    Private Sub ButtonJ13_Click(sender As Object, e As EventArgs) Handles ButtonJ13.Click


        If ButtonJ13.BackColor = Color.Green Then
            ButtonJ13.BackColor = col
        Else
            toggleButtons()
            ButtonJ13.BackColor = Color.Green

            Label3.Text = Label3.Text + " " + ButtonJ13.Text
        End If


    End Sub

    Private Sub ButtonJ14_Click(sender As Object, e As EventArgs) Handles ButtonJ14.Click


        If ButtonJ14.BackColor = Color.Green Then
            ButtonJ14.BackColor = col
        Else
            toggleButtons()
            ButtonJ14.BackColor = Color.Green

            Label3.Text = Label3.Text + " " + ButtonJ14.Text
        End If


    End Sub

    Private Sub ButtonJ15_Click(sender As Object, e As EventArgs) Handles ButtonJ15.Click


        If ButtonJ15.BackColor = Color.Green Then
            ButtonJ15.BackColor = col
        Else
            toggleButtons()
            ButtonJ15.BackColor = Color.Green

            Label3.Text = Label3.Text + " " + ButtonJ15.Text
        End If


    End Sub
    Private Sub ButtonJ16_Click(sender As Object, e As EventArgs) Handles ButtonJ16.Click


        If ButtonJ16.BackColor = Color.Green Then
            ButtonJ16.BackColor = col
        Else
            toggleButtons()
            ButtonJ16.BackColor = Color.Green

            Label3.Text = Label3.Text + " " + ButtonJ16.Text
        End If


    End Sub
    Private Sub ButtonJ17_Click(sender As Object, e As EventArgs) Handles ButtonJ17.Click


        If ButtonJ17.BackColor = Color.Green Then
            ButtonJ17.BackColor = col
        Else
            toggleButtons()
            ButtonJ17.BackColor = Color.Green

            Label3.Text = Label3.Text + " " + ButtonJ17.Text
        End If


    End Sub
    Private Sub ButtonJ18_Click(sender As Object, e As EventArgs) Handles ButtonJ18.Click


        If ButtonJ18.BackColor = Color.Green Then
            ButtonJ18.BackColor = col
        Else
            toggleButtons()
            ButtonJ18.BackColor = Color.Green

            Label3.Text = Label3.Text + " " + ButtonJ18.Text
        End If


    End Sub
    Private Sub ButtonJ19_Click(sender As Object, e As EventArgs) Handles ButtonJ19.Click


        If ButtonJ19.BackColor = Color.Green Then
            ButtonJ19.BackColor = col
        Else
            toggleButtons()
            ButtonJ19.BackColor = Color.Green

            Label3.Text = Label3.Text + " " + ButtonJ19.Text
        End If


    End Sub
    Private Sub ButtonJ20_Click(sender As Object, e As EventArgs) Handles ButtonJ20.Click


        If ButtonJ20.BackColor = Color.Green Then
            ButtonJ20.BackColor = col
        Else
            toggleButtons()
            ButtonJ20.BackColor = Color.Green

            Label3.Text = Label3.Text + " " + ButtonJ20.Text
        End If


    End Sub
    Private Sub ButtonJ21_Click(sender As Object, e As EventArgs) Handles ButtonJ21.Click


        If ButtonJ21.BackColor = Color.Green Then
            ButtonJ21.BackColor = col
        Else
            toggleButtons()
            ButtonJ21.BackColor = Color.Green

            Label3.Text = Label3.Text + " " + ButtonJ21.Text
        End If


    End Sub
    Private Sub ButtonJ22_Click(sender As Object, e As EventArgs) Handles ButtonJ22.Click


        If ButtonJ22.BackColor = Color.Green Then
            ButtonJ22.BackColor = col
        Else
            toggleButtons()
            ButtonJ22.BackColor = Color.Green

            Label3.Text = Label3.Text + " " + ButtonJ22.Text
        End If


    End Sub
    Private Sub ButtonJ23_Click(sender As Object, e As EventArgs) Handles ButtonJ23.Click


        If ButtonJ23.BackColor = Color.Green Then
            ButtonJ23.BackColor = col
        Else
            toggleButtons()
            ButtonJ23.BackColor = Color.Green

            Label3.Text = Label3.Text + " " + ButtonJ23.Text
        End If


    End Sub
    Private Sub ButtonJ24_Click(sender As Object, e As EventArgs) Handles ButtonJ24.Click


        If ButtonJ24.BackColor = Color.Green Then
            ButtonJ24.BackColor = col
        Else
            toggleButtons()
            ButtonJ24.BackColor = Color.Green

            Label3.Text = Label3.Text + " " + ButtonJ24.Text
        End If


    End Sub
    Private Sub ButtonJ25_Click(sender As Object, e As EventArgs) Handles ButtonJ25.Click


        If ButtonJ25.BackColor = Color.Green Then
            ButtonJ25.BackColor = col
        Else
            toggleButtons()
            ButtonJ25.BackColor = Color.Green

            Label3.Text = Label3.Text + " " + ButtonJ25.Text
        End If


    End Sub
    Private Sub ButtonJ26_Click(sender As Object, e As EventArgs) Handles ButtonJ26.Click


        If ButtonJ26.BackColor = Color.Green Then
            ButtonJ26.BackColor = col
        Else
            toggleButtons()
            ButtonJ26.BackColor = Color.Green

            Label3.Text = Label3.Text + " " + ButtonJ26.Text
        End If


    End Sub
    Private Sub ButtonJ27_Click(sender As Object, e As EventArgs) Handles ButtonJ27.Click


        If ButtonJ27.BackColor = Color.Green Then
            ButtonJ27.BackColor = col
        Else
            toggleButtons()
            ButtonJ27.BackColor = Color.Green

            Label3.Text = Label3.Text + " " + ButtonJ27.Text
        End If


    End Sub
    Private Sub ButtonJ28_Click(sender As Object, e As EventArgs) Handles ButtonJ28.Click


        If ButtonJ28.BackColor = Color.Green Then
            ButtonJ28.BackColor = col
        Else
            toggleButtons()
            ButtonJ28.BackColor = Color.Green

            Label3.Text = Label3.Text + " " + ButtonJ28.Text
        End If


    End Sub
    Private Sub ButtonJ29_Click(sender As Object, e As EventArgs) Handles ButtonJ29.Click


        If ButtonJ29.BackColor = Color.Green Then
            ButtonJ29.BackColor = col
        Else
            toggleButtons()
            ButtonJ29.BackColor = Color.Green

            Label3.Text = Label3.Text + " " + ButtonJ29.Text
        End If


    End Sub
    ''' <summary>
    ''' Last handler of the series. A new button needs a handler like these and a JButtons row whose
    ''' Name is its numeric suffix.
    ''' </summary>
    Private Sub ButtonJ30_Click(sender As Object, e As EventArgs) Handles ButtonJ30.Click


        If ButtonJ30.BackColor = Color.Green Then
            ButtonJ30.BackColor = col
        Else
            toggleButtons()
            ButtonJ30.BackColor = Color.Green

            Label3.Text = Label3.Text + " " + ButtonJ30.Text
        End If


    End Sub

    ''' <summary>
    ''' Sends the MÜLLABSCHEIBEN function with no arguments. Unlike the camera and LED buttons
    ''' below, it logs a failure instead of dropping it.
    ''' </summary>
    Private Sub Button70_Click(sender As Object, e As EventArgs) Handles Button70.Click


        Try
            m_WinCanCOMM.ExecuteFunction(WinCanCOMM.Functions.MÜLLABSCHEIBEN, Nothing, Nothing, Nothing, Nothing)
        Catch ex As Exception
            log.WriteToErrorLog(ex.Message, log.WhoCalledMe, "Error Information.")
        End Try

    End Sub

    ''' <summary>
    ''' The button text holds the laser state. When the text equals the ON status text, the code
    ''' sends 0 and shows the OFF text; any other text, including the initial one, sends 1 and shows
    ''' the ON text. The text changes only after ExecuteFunction returns without an exception, so a
    ''' failed call leaves it unchanged.
    ''' </summary>
    Private Sub Button61_Click(sender As Object, e As EventArgs) Handles Button61.Click
        Try

            If Button61.Text = status.IBAKLaserStatusON Then
                m_WinCanCOMM.ExecuteFunction(WinCanCOMM.Functions.LASER_ON_OFF, 0, Nothing, Nothing, Nothing)
                Button61.Text = status.IBAKLaserStatusOFF
            Else
                m_WinCanCOMM.ExecuteFunction(WinCanCOMM.Functions.LASER_ON_OFF, 1, Nothing, Nothing, Nothing)
                Button61.Text = status.IBAKLaserStatusON
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Button71 and Button72 send CAM_RIGHT with 1 and -1; only the sign of the argument differs
    ''' between them. Errors are ignored.
    ''' </summary>
    Private Sub Button71_Click(sender As Object, e As EventArgs) Handles Button71.Click
        Try
            m_WinCanCOMM.ExecuteFunction(WinCanCOMM.Functions.CAM_RIGHT, 1, Nothing, Nothing, Nothing)
        Catch ex As Exception

        End Try
    End Sub

    Private Sub Button72_Click(sender As Object, e As EventArgs) Handles Button72.Click
        Try
            m_WinCanCOMM.ExecuteFunction(WinCanCOMM.Functions.CAM_RIGHT, -1, Nothing, Nothing, Nothing)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' CAM_UP pair: Button74 sends 1 and Button73 sends -1.
    ''' </summary>
    Private Sub Button74_Click(sender As Object, e As EventArgs) Handles Button74.Click
        Try
            m_WinCanCOMM.ExecuteFunction(WinCanCOMM.Functions.CAM_UP, 1, Nothing, Nothing, Nothing)
        Catch ex As Exception

        End Try
    End Sub

    Private Sub Button73_Click(sender As Object, e As EventArgs) Handles Button73.Click
        Try
            m_WinCanCOMM.ExecuteFunction(WinCanCOMM.Functions.CAM_UP, -1, Nothing, Nothing, Nothing)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' LED_HELL pair: Button77 sends 1 and Button76 sends -1; failures are dropped without logging.
    ''' </summary>
    Private Sub Button77_Click(sender As Object, e As EventArgs) Handles Button77.Click
        Try
            m_WinCanCOMM.ExecuteFunction(WinCanCOMM.Functions.LED_HELL, 1, Nothing, Nothing, Nothing)
        Catch ex As Exception

        End Try
    End Sub

    Private Sub Button76_Click(sender As Object, e As EventArgs) Handles Button76.Click
        Try
            m_WinCanCOMM.ExecuteFunction(WinCanCOMM.Functions.LED_HELL, -1, Nothing, Nothing, Nothing)
        Catch ex As Exception

        End Try
    End Sub

End Class

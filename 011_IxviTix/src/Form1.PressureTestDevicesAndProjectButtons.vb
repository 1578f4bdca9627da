' Form handlers for one screen of a pipe inspection application, grouped around a Windows Forms
' form split over partial class files. A pressure chart is driven by Timer4. Each tick takes a
' random pressure value from readtestValueFile, stores it in pressureDistArr under the distance
' counter pressureDist, and redraws the chart through drawgraph. Other handlers write client grid
' edits to the project's Access database, open device, laser and keyboard dialogs, and create or
' remove projects. They also move between levels of the observation code tree. Recording is paused
' around dialogs through the shared statusRecording flag, where 2 means the pause was made by this
' code and must be undone.
Imports System.Data
Imports System.IO
Imports Nini.Config
Imports WinCanTG09.clsEtrackCommon
Imports System.Data.OleDb
Imports TORLATIX.WinCanCOMM_V4
Imports System.Drawing.Drawing2D
Imports System.Drawing
Imports System.Drawing.Printing
Imports PdfSharp
Imports PdfSharp.Drawing
Imports PdfSharp.Pdf
Imports TORLATIX.Tech
Imports System.Collections
Imports System.Collections.Generic
Imports ZedGraph
Imports System.Threading.Timer
Imports System.Environment
Imports System.Windows.Forms.VisualStyles.VisualStyleElement.ToolBar
Imports System.Runtime.InteropServices
Imports TORLATIX.Tech.Multimedia
Imports TORLATIX.WinCanCOMM_V4.WinCanCOMM
Imports TORLATIX.LaserScan.dlgLaserScan
Imports TORLATIX.LaserScan
Imports System.Drawing.Color

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Picks the editor by the active row's ID. The project row edits in place, and the date row
    ''' switches its Text cell to a date editor and opens the calendar. Any other row is edited
    ''' directly when the touch keyboard is off, otherwise through the on-screen keyboard bound to
    ''' this grid. Errors, such as having no active row, are ignored.
    ''' </summary>
    Private Sub UltraGridPS_ClickCellButton(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.CellEventArgs) Handles UltraGridPS.ClickCellButton
        Dim frmKey As frmKeyboard
        Try
            'cell button is clicked
            If UltraGridPS.ActiveRow.Cells.Item("ID").Text = status.Project Then
                UltraGridPS.PerformAction(Infragistics.Win.UltraWinGrid.UltraGridAction.EnterEditMode)
            ElseIf UltraGridPS.ActiveRow.Cells.Item("ID").Text = status.Datum Then
                ' The style is set before entering edit mode so the date editor, not a text box,
                ' is the one that opens.
                UltraGridPS.ActiveRow.Cells.Item("Text").Style = Infragistics.Win.UltraWinGrid.ColumnStyle.Date
                UltraGridPS.ActiveRow.Cells.Item("Text").CellDisplayStyle = Infragistics.Win.UltraWinGrid.CellDisplayStyle.FullEditorDisplay
                UltraGridPS.PerformAction(Infragistics.Win.UltraWinGrid.UltraGridAction.EnterEditMode)
                UltraGridPS.ActiveRow.Cells.Item("Text").DroppedDown = True
            ElseIf TouchKeyboard = "0" Then
                UltraGridPS.ActiveCell = UltraGridPS.ActiveRow.Cells.Item("Text")
                UltraGridPS.PerformAction(Infragistics.Win.UltraWinGrid.UltraGridAction.EnterEditMode)
            Else
                frmKey = New frmKeyboard(Me, lang, UltraGridPS.ActiveRow.Cells.Item("Text").Text, UltraGridPS, Nothing)
                frmKey.Show()
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub PictureBox11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try

            ' Starts the default browser on a fixed web address; failures, such as no browser
            ' being registered, are ignored.
            System.Diagnostics.Process.Start("http://www.vendor.example")
        Catch ex As Exception

        End Try
    End Sub

    Private Sub UltraGridClient_AfterCellUpdate(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.CellEventArgs) Handles UltraGridClient.AfterCellUpdate
        Try
            ' Runs after every single cell edit, so each change rewrites all ten client fields,
            ' not just the edited one.
            changeClient()
        Catch ex As Exception
        End Try
    End Sub

    Sub changeClient()
        Try
            Dim dt As New DataTable
            ' Row 0 of UltraGridClient holds the client ID; it is spliced into the WHERE clause in
            ' braces, with single quotes doubled. Rows 1 to 10 feed the ten placeholders.
            Using cn As OleDbConnection = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & currentproject & "\DB\" & currentprojectDB & ";")
            cn.Open()
            Dim aSql As String = "Update C_T set " & "C_Name = ?, " & "C_InCharge = ?, " & "C_Street = ?, " & "C_POBox = ?, " & " C_Location = ?, " & "C_Phone = ?, " & "C_Fax = ?, " & "C_Email = ?, " & "C_Homepage = ?, " & "C_Remark = ? where C_ID = '{" & Replace(Convert.ToString(UltraGridClient.Rows(0).Cells("Text").Value), "'", "''") & "}';"
            Dim cm As OleDbCommand = New OleDbCommand(aSql, cn)
            ' Rows 1 through 10 must exist. If one is missing the exception is logged and the
            ' record is not updated at all.
            For i As Integer = 1 To 10
                ' OleDb parameters are positional, so grid rows 1 to 10 must stay in the same
                ' order as C_Name through C_Remark in the SQL; the "?" name has no effect.
                cm.Parameters.AddWithValue("?", Convert.ToString(UltraGridClient.Rows(i).Cells("Text").Value))
            Next
            Dim reader As Integer = cm.ExecuteNonQuery
            cn.Close()
            End Using
        Catch ex As Exception
            log.WriteToErrorLog(ex.Message, log.WhoCalledMe(), "Error Information.")
        End Try
    End Sub

    Private Sub Button49_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button49.Click
        Try
            Dim vMajor As Integer
            Dim vMinor As Integer
            Dim vBuild As Integer
            Dim myTech As New clsTech
            Dim vRev As Integer
            ' Clears the shared arr list and starts the pressure timer. The button is disabled so
            ' that only one run is active until Button50 stops it.
            myTech.GetAssFileVersionC(vMajor, vMinor, vBuild, vRev)
            arr.Clear()
            Timer4.Enabled = True
            Button49.Enabled = False
        Catch ex As Exception
        End Try
    End Sub

    Private Sub Button50_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button50.Click
        Try
            Timer4.Enabled = False
            Button49.Enabled = True
            ' Stops sampling and clears the distance counter. The points already stored in
            ' pressureDistArr are not removed here.
            pressureDist = Nothing
        Catch ex As Exception
        End Try
    End Sub

    Private Sub Timer4_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer4.Tick
        Dim distance As Decimal
        Try

            ' DoEvents keeps the form responsive between samples while the list box is rebuilt.
            timer4counter = timer4counter + 1

            Application.DoEvents()

            ListBox1.Items.Clear()
            ListBox1.Items.Add("Messzeit: " & System.DateTime.Now.ToLocalTime)
            ListBox1.Items.Add("Längengrad:  48'21 N")
            ListBox1.Items.Add("Breitengrad: 13'39 O")

            ' readtestValueFile receives the counter's current value and then raises pressureDist
            ' by one. The Add below therefore keys the point by the new distance. For example, a
            ' counter at 3 gives x = 3 to the function and stores the point at key 4.
            distance = readtestValueFile(CInt(pressureDist), 0)

            ListBox1.Items.Add("Druck [bar]: " & distance)
            ListBox1.Items.Add("Distanz [m]: " & pressureDist)
            ' SortedList.Add throws on a key that is already present. The Catch then swallows it,
            ' so that tick's point is neither stored nor drawn.
            pressureDistArr.Add(pressureDist, distance)

            drawgraph(ZedGraphControlPressure, "Spüldruck in [bar]", "Spüldruck in [bar]", "name", pressureDistArr)


            ListBox1.Update()

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Returns a random whole number as the pressure. When x is 1, the only integer with 0 &lt; x
    ''' &lt; 2, the value is from 50 to 59; for any other x it is from 70 to 74. As a side effect it
    ''' advances the shared pressureDist by one. The flag parameter is not read.
    ''' </summary>
    Function readtestValueFile(ByVal x As Integer, ByVal flag As Integer) As Decimal

        Try
            Dim randomNumber As Decimal
            ' The seed comes from the current millisecond, so two calls within the same
            ' millisecond give the same value.
            Dim r As New Random(DateTime.Now.Millisecond)

            If (x > 0 And x < 2) Then
                randomNumber = r.Next(50, 60)
            Else
                randomNumber = r.Next(70, 75)
            End If

            pressureDist = pressureDist + 1

            Return randomNumber

        Catch ex As Exception
            log.WriteToErrorLog(ex.Message, log.WhoCalledMe(), "Error Information.")
        End Try
    End Function

    ''' <summary>
    ''' The arr parameter hides the form's own arr field inside this method. An empty list makes
    ''' GetKey(0) throw, and then the chart is left as it was.
    ''' </summary>
    Private Sub drawgraph(ByVal zgc As ZedGraphControl, ByVal chartTitle As String, ByVal axisTitle As String, ByVal name As String, ByVal arr As System.Collections.SortedList)

        Try
            ' Get pane
            Dim zpane As GraphPane = zgc.GraphPane
            zpane.CurveList.Clear()
            ' Set Title
            zpane.Title.Text = chartTitle
            ' Set X-Axis Title
            zpane.XAxis.Title.Text = "Distanz [m]"
            ' The X range runs exactly from the first to the last distance key, with zero grace,
            ' so there is no padding. Keys 1 to 5 give an axis from 1 to 5.
            zpane.XAxis.Scale.Min = arr.GetKey(0)
            zpane.XAxis.Scale.Max = arr.GetKey(arr.Count - 1)
            zpane.XAxis.Scale.MinGrace = 0.0
            zpane.XAxis.Scale.MaxGrace = 0.0
            zpane.XAxis.Color = Color.White

            ' Set Y-Axis Title
            zpane.YAxis.Title.Text = axisTitle
            zpane.YAxis.Scale.MagAuto = False

            zpane.Title.FontSpec.Size = 20
            zpane.Legend.FontSpec.Size = 18
            zpane.XAxis.Title.FontSpec.Size = 18
            zpane.YAxis.Title.FontSpec.Size = 18
            ' Create pointpairlist to associate with the curve
            Dim list As PointPairList = New PointPairList()

            For i As Integer = 0 To arr.Count - 1
                ' Points with a negative distance are left out of the curve, although they still
                ' set the axis minimum above.
                If CDbl(arr.GetKey(i)) < 0 Then
                    Continue For
                End If
                Dim distance As Double = arr.GetKey(i)
                Dim value As Double = arr(arr.GetKey(i))

                list.Add(distance, value)
            Next

            zpane.AddCurve("aktueller Druckwert", list, Color.Orange, SymbolType.None)

            Dim listMin As PointPairList = New PointPairList()

            ' Horizontal reference lines at 40 and 80 bar run from distance 0 to the last key,
            ' framing the allowed pressure band.
            listMin.Add(0, 40)
            listMin.Add(arr.GetKey(arr.Count - 1), 40)
            zpane.AddCurve("Minimaldruck", listMin, Color.Blue, SymbolType.None)

            Dim ListMax As PointPairList = New PointPairList()

            ListMax.Add(0, 80)
            ListMax.Add(arr.GetKey(arr.Count - 1), 80)
            zpane.AddCurve("Maximaldruck", ListMax, Color.Red, SymbolType.None)

            ' AxisChange recalculates the scales after the curves are replaced, and Invalidate
            ' repaints the control.
            zgc.AxisChange()
            zgc.Invalidate()

        Catch ex As Exception
        End Try
    End Sub

    Private Sub Button51_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button51.Click
        ' Creates the communication object only once. This handler alone attaches the video
        ' grabber to it.
        If m_WinCanCOMM Is Nothing Then
            '  create WinCan COMM object
            m_WinCanCOMM = New TORLATIX.WinCanCOMM_V4.WinCanCOMM
            Grabber = New TORLATIX.Tech.Multimedia.clsVCR
            Grabber.EnableNonWinCanDevices = True
            m_WinCanCOMM.vcr = Grabber
        End If
        Dim dr As DialogResult = m_WinCanCOMM.DeviceSelectionDlg(Me)
        If dr = Windows.Forms.DialogResult.OK Then
        End If
    End Sub

    Private Sub Button52_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button52.Click
        ' An object created here has no grabber attached, unlike one created by Button51.
        If m_WinCanCOMM Is Nothing Then m_WinCanCOMM = New TORLATIX.WinCanCOMM_V4.WinCanCOMM
        Dim dr As DialogResult = m_WinCanCOMM.DeviceConfigDlg(Me)
        If dr = Windows.Forms.DialogResult.OK Then
        End If
    End Sub

    Private Sub Button53_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button53.Click
        Try


            ' show the dialog
            m_WinCanCOMM.SwitchObjectsDlg(Me)

        Catch ex As Exception

        End Try
    End Sub

    Private Sub Button54_Click_1(sender As Object, e As EventArgs) Handles Button54.Click
        Try

            If OpenFileDialog2.ShowDialog = DialogResult.OK Then
                ' Keeps the chosen file path in PDFFile and turns the button green to show that a
                ' file is selected. Cancelling changes nothing.
                PDFFile = OpenFileDialog2.FileName
                Button54.BackColor = Green
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub Button55_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button55.Click
        Try
            ' execute the function to open test dialog
            m_WinCanCOMM.ExecuteFunction(WinCanCOMM.Functions.ShowTestDataAcquisitionDlg, 0, 0, 0, Nothing)
        Catch ex As Exception

        End Try
    End Sub

    Private Sub Button56_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonLaser.Click
        Try
            'invoke laser function
            startLaser()
        Catch ex As Exception

        End Try
    End Sub

    Public Sub startLaser()
        Try
            ' Pauses recording only if it is running, and marks that with 2. The matching resume
            ' below then undoes only a pause made here.
            If statusRecording = 0 Then
                bpause()
                statusRecording = 2
            End If

            Dim dlgLs As New dlgLaserScan(Grabber, m_WinCanCOMM)


            ' The diameter is shown and written to the observation label only when the dialog ends
            ' with OK.
            If dlgLs.ShowDialog(Me) = System.Windows.Forms.DialogResult.OK Then
                Dim diam As Double = dlgLs.CalculatedDiameter
                MessageBox.Show("Diameter: " & diam.ToString & " [mm]")
                LabelObsText.Text = "Ø = " & diam.ToString & " [mm]"
            End If

            If statusRecording = 2 Then
                bpause()
                statusRecording = 0
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub Button57_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button57.Click
        Try
            ' print the graph
            ZedGraphControlPressure.DoPrintPreview()
        Catch ex As Exception

        End Try
    End Sub

    Private Sub Button58_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try

            ' Not bound by Handles, so it runs only if wired up elsewhere. Makes the "Clean" tab
            ' visible and switches to it.
            UltraTabControl1.Tabs("Clean").Visible = True

            UltraTabControl1.Tabs("Clean").Selected = True
        Catch ex As Exception

        End Try

    End Sub

    Sub createNewProject()
        Try
            LabelPStatus.Visible = True
            LabelPStatus.Text = status.PleaseWait
            LabelPStatus.ForeColor = System.Drawing.Color.Green
            ' Lets the "please wait" label paint before the blocking project creation starts.
            Application.DoEvents()

            UltraTabControl2.Tabs.Item("PS").Visible = True

            UltraTabControl2.Tabs.Item("PS").Selected = True

            ' createProject returns True on error. In that case the method leaves at once and the
            ' status label keeps the wait text.
            Dim intError As Boolean = createProject()


            If intError = True Then
                Exit Sub

            Else
                preProject(0)
                If File.Exists(logo) Then
                    Try
                        ' The logo is copied as "logo" plus its original extension. A copy that
                        ' fails, for example because the file already exists, is logged and
                        ' project setup goes on.
                        File.Copy(logo, currentproject & "\logo" & Path.GetExtension(logo))
                    Catch ex As Exception
                        log.WriteToErrorLog(ex.Message, log.WhoCalledMe(), "Error Information.")

                    End Try
                End If
            End If

            ' Throws if UltraGridSec has no rows; the error is logged and the buttons below stay
            ' as they were.
            UltraGridSec.ActiveRow = UltraGridSec.Rows(0)

            Button25.Visible = True
            Button43.Visible = True
            LabelPStatus.ForeColor = System.Drawing.Color.Black
            LabelPStatus.Text = status.LabelPStatus

            ButtonPStatus.Visible = True
            ButtonPRename.Visible = False
            ButtonPDelete.Visible = True

        Catch ex As Exception
            log.WriteToErrorLog(ex.Message, log.WhoCalledMe(), "Error Information.")
        End Try
    End Sub

    Private Sub Button56_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button56.Click
        Dim frmKey As frmKeyboard
        Try
            'add keyboard
            frmKey = New frmKeyboard(Me, lang, TextBox1, "Project")
            frmKey.Show()
        Catch ex As Exception

        End Try
    End Sub

    Private Sub Button24_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button24.Click
        Try
            ' turn off or turn on touchkeyboard
            Dim source As IConfigSource

            ' Any value other than "1" is treated as off and switched to "1". The new state is
            ' written to the General section of the ini file at once, so it survives a restart.
            If TouchKeyboard = "1" Then
                TouchKeyboard = "0"

                source = New IniConfigSource(configfile)
                source.AutoSave = True
                source.Configs("General").Set("TouchKeyboard", "0")
                source.Save()
                ' An orange-red button marks the touch keyboard as off.
                Button24.BackColor = System.Drawing.Color.OrangeRed

            Else

                TouchKeyboard = "1"
                source = New IniConfigSource(configfile)
                source.AutoSave = True
                source.Configs("General").Set("TouchKeyboard", "1")
                source.Save()
                Button24.BackColor = System.Drawing.Color.Transparent
            End If

        Catch ex As Exception

        End Try

    End Sub

    Private Sub ButtonBack_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonBack.Click
        Try
            ' From the top levels (1 or 2), leaves the observation view altogether. It returns to
            ' the section group and resumes recording only if it was paused by this code.
            If stephirarchy = 1 Or stephirarchy = 2 Then
                Try
                    ButtonBack.Visible = False
                    UltraGridObs.Text = ""
                    stephirarchy = 1
                    UltraGridObs.Visible = False
                    UltraExplorerBar1.Groups.Item("S").Expanded = True
                    UltraExplorerBar1.Groups.Item("S").EnsureGroupInView()
                    ShowClock(2)
                    If statusRecording = 2 Then
                        bpause()
                        statusRecording = 0
                    End If


                Catch ex As Exception
                    log.WriteToErrorLog(ex.Message, log.WhoCalledMe(), "Error Information.")
                End Try
            Else
                If stephirarchy = 6 Then
                    UltraGridObs.Visible = False
                End If
                ' From deeper levels, goes up one step and reloads the codes of the parent. The
                ' parent is the second-to-last entry of stepguid: with four entries, index 2. With
                ' fewer than two entries the index is out of range and the click is ignored.
                stephirarchy = laststep - 1
                getBaseCodes(stepguid(stepguid.Length - 2))
            End If
        Catch ex As Exception

        End Try

    End Sub

    Private Sub Button60_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button60.Click


        Try
            Dim printc As New clsDraw_JP
            printc.print()

        Catch ex As Exception

        End Try

    End Sub

    Private Sub ButtonPDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonPDelete.Click
        Try
            ' Opens frmQuestion without waiting for it and returns; this handler moves or deletes
            ' nothing itself.
            Dim frmDel As New frmQuestion(Me, 6, 0)
            frmDel.Show()

        Catch ex As Exception

        End Try
    End Sub

    Sub moveToDeleted()
        Try
            If System.IO.Directory.Exists(projectpath & "\Deleted") Then
            Else
                System.IO.Directory.CreateDirectory(projectpath & "\Deleted")
            End If

            ' Moves the whole current project folder into the Deleted folder under its project
            ' name. MoveDirectory throws if that name is already there, which shows the failure
            ' message instead.
            My.Computer.FileSystem.MoveDirectory(currentproject, projectpath & "\Deleted\" & currentprojectName)
            GetDirectories()

            MessageBox.Show(status.Success)
        Catch ex As Exception

            MessageBox.Show(status.Failure)

        End Try
    End Sub

    Private Sub Button17_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button17.Click

        Try
            ' UpdateIndicator 1 marks that an existing observation is being edited; ButtonAddObs
            ' sets 0 for a new one.
            UpdateIndicator = 1
            CDCloseNr = ""
            If statusRecording = 0 Then
                bpause()
                statusRecording = 2
            End If


            ' Button5 is shown only for the ISY_XML and Dandas standards.
            If Standard = "ISY_XML" Or Standard = "Dandas" Then

                Button5.Visible = True


            Else
                Button5.Visible = False

            End If
            ' show the observation tree
            UltraExplorerBar1.Groups.Item("AO").Expanded = True
            UltraExplorerBar1.Groups.Item("AO").EnsureGroupInView()
            UltraTabControl3.Tabs.Item("TabVideo").Visible = True
            UltraTabControl3.Tabs.Item("TabVideo").Selected = True
            Dim aSql As String
            Dim dt As New DataTable


            Dim cn As OleDbConnection = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & currentproject & "\DB\" & currentprojectDB & ";")
            ' Loads the stored observation row for the current section inspection observation,
            ' with quotes doubled in its ID.
            aSql = "Select * from SO_T where SO_ID ='{" & Replace(cS.SectionInspectionObservationID, "'", "''") & "}';"

            Dim cm As OleDbCommand = New OleDbCommand(aSql, cn)
            cn.Open()
            Try


                Dim Adapter As New OleDb.OleDbDataAdapter(cm)
                Dim Reader As String
                ' ExecuteNonQuery on this SELECT changes no data; the row comes from Adapter.Fill.
                Reader = cm.ExecuteNonQuery
                Adapter.Fill(dt)

                ' SO_Text_EN holds the GUID of the stored code. Its tree level sets stephirarchy,
                ' and its codes are then loaded before the grid is filled from the row. With no
                ' matching row, Rows(0) throws, the error is logged, and the back button stays
                ' hidden.
                stephirarchy = gethirarchy(Guid.Parse(dt.Rows(0).Item("SO_Text_EN")))

                getBaseCodes(Guid.Parse(dt.Rows(0).Item("SO_Text_EN")))

                insertgridvalues(dt)

                validate()

                ' activate back button
                ButtonBack.Visible = True
                'SO_ContinousDefect
                SO_ContinousDefect = dt.Rows(0).Item("SO_ContinousDefect")
            Catch ex As Exception
                log.WriteToErrorLog(ex.Message, log.WhoCalledMe(), "Error Information.")
                cn.Close()

            End Try
            ' Close on an already closed connection does nothing, so closing again after the Catch
            ' is harmless.
            cn.Close()

        Catch ex As Exception

        End Try


    End Sub

    ''' <summary>
    ''' Starts a new observation: as Button17 but without a stored row, at the code classes of the
    ''' catalog (a programmatic Expanded raises no GroupClick).
    ''' </summary>
    Private Sub ButtonAddObs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAddObs.Click
        Try
            ' A new observation has no continuous defect or close number, so these shared values
            ' from an earlier edit are cleared.
            UpdateIndicator = 0
            CDCloseNr = ""
            SO_ContinousDefect = ""
            If statusRecording = 0 Then
                bpause()
                statusRecording = 2
            End If
            If Standard = "ISY_XML" Or Standard = "Dandas" Then
                Button5.Visible = True
            Else
                Button5.Visible = False
            End If
            UltraExplorerBar1.Groups.Item("AO").Expanded = True
            UltraExplorerBar1.Groups.Item("AO").EnsureGroupInView()
            UltraTabControl3.Tabs.Item("TabVideo").Visible = True
            UltraTabControl3.Tabs.Item("TabVideo").Selected = True
            ' Starts at the top level of the code tree, with the catalog key as the parent of the
            ' codes to list.
            stephirarchy = 1
            getBaseCodes(cat.Key)
        Catch ex As Exception
            log.WriteToErrorLog(ex.Message, log.WhoCalledMe(), "Error Information.")
        End Try
    End Sub

End Class

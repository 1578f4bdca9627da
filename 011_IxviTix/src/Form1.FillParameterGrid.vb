' Builds the input aid for the observation parameter now being edited, and handles some grid, tab
' and button events of the main form. fillParameterGrid walks CurrentParameters and, for each
' entry flagged current, picks an input path from its type flags, column id and list class. The
' path is a choice list in frmObsList fed by a DataTable built from catalog list items, a numeric
' pad, a text keyboard, editing in the grid itself, or an external measurement started through
' startPA. The form-level fol holds the open choice-list form and is closed before a replacement
' is shown. The init flag is shared: the device setup button clears it so that the next switch to
' the video tab calls initializeVideo again.
Imports Config = Nini.Config


Imports System.ServiceModel
Imports TORLATIX.Tech.Multimedia
Imports TORLATIX.Tech.Data.XMLSerialization
Imports System.Data.OleDb


Imports System.Threading
Imports TORLATIX.PhotoAssistant
Imports WinCan40Comm.KeyboardHookManager
Imports TORLATIX.Tech.WinCan40Comm

Imports TORLATIX.Tech.Interrupt
Imports WinCan40Comm.Helper
Imports TORLATIX.Tech.WinCan40Comm.CDWCP
Imports CyneTec
Imports WC3DHandler.commands
Imports TORLATIX.LaserScan


Partial Public Class Form1
    Inherits System.Windows.Forms.Form



    ''' <summary>
    ''' The one table dt is created per call, and whichever branch handles the current parameter
    ''' adds its columns and rows to it. Any exception not caught inside a branch reaches the outer
    ''' handler, which logs it and shows its message.
    ''' </summary>
    Public Sub fillParameterGrid(Optional ByVal specialfield As String = Nothing)
        Try
            Dim dt As New DataTable

            ' When specialfield is 1 the list comes from clsDenmark (fillbogen, then dt2) and is
            ' shown under the fixed caption "Bøjning". CurrentParameters is not scanned at all in
            ' that case.
            If specialfield = 1 Then
                Dim bo As clsDenmark = New clsDenmark
                bo.fillbogen()
                Dim dtbo As DataTable = bo.dt2
                fol = New frmObsList(Me, dtbo, "Bøjning", UltraGridObs, 1)
                fol.Show()
                Exit Sub
            End If
            ' ShowClock is called with 2 before the scan. Only the clock branch below switches it
            ' to 1.
            ShowClock(2)


            Dim Catalogprofiles() As Global.TORLATIX.Data.Standards.CatalogProfile
            ' Only the first profile is used for list lookups, with the second as a fallback where
            ' the code allows it.
            Catalogprofiles = cat.Profiles

            For Each cp As CurrentParameters In Me.CurrentParameters

                If cp.current Then

                    ' Clock2 or Clock1 only clears the table and keeps the suffix in
                    ' cpString. No entry form is opened for them.
                    If cp.par.TypeFlags = ObsEntryTypeFlag.Clock2 Or cp.par.TypeFlags = ObsEntryTypeFlag.Clock1 Then
                        ShowClock(1)
                        dt.Clear()
                        cpString = cp.par.Suffix
                    ElseIf Standard = "Dandas" And (UltraGridObs.Text.Contains("Start i") Or UltraGridObs.Text.Contains("Slut i")) And cp.par.Caption = "Brønd" Then
                        Dim SandString, EandString As String
                        SandString = UltraGridSectionDetails.Rows(0).Cells("S_StartNode").Text
                        EandString = UltraGridSectionDetails.Rows(0).Cells("S_EndNode").Text

                        'Richtung Untersuchung
                        Dim strdirect As String = UltraGrid7.Rows(0).Cells("SI_InspectionDir").Text
                        ' With direction "Modstrøms" the nodes swap. If the section runs A to B,
                        ' SandString becomes B and EandString becomes A.
                        If strdirect = "Modstrøms" Then
                            SandString = UltraGridSectionDetails.Rows(0).Cells("S_EndNode").Text
                            EandString = UltraGridSectionDetails.Rows(0).Cells("S_StartNode").Text
                        End If

                        ' "Start i" takes precedence, so text containing both markers still gets
                        ' the start node.
                        If UltraGridObs.Text.Contains("Start i") Then
                            Dim fk As New frmKeyboard(Me, lang, cp.par.Caption, UltraGridObs, SandString)
                            fk.Show()
                        Else
                            Dim fk As New frmKeyboard(Me, lang, cp.par.Caption, UltraGridObs, EandString)
                            fk.Show()
                        End If

                    ElseIf cp.par.Column_ID = "COL_ID_CD" And CheckForSingleBit(cp.par.TypeFlags, ObsEntryTypeFlag.ContinuousDefect) Then
                        Dim lc1 As Global.TORLATIX.Data.Standards.ListClass

                        ' The second profile is tried only when the first yields Nothing and at
                        ' least two profiles exist. Errors from that second lookup are swallowed
                        ' and leave lc1 as Nothing.
                        lc1 = cp.par.ListClass(Catalogprofiles(0))
                        ' temp hack bis catalog fehler behoben 
                        If IsNothing(lc1) And Catalogprofiles.Length > 1 Then
                            Try
                                lc1 = cp.par.ListClass(Catalogprofiles(1))
                            Catch ex As Exception
                            End Try
                        End If
                        ' end hack
                        If Not IsNothing(lc1) Then

                            Dim MyColumn As System.Data.DataColumn
                            Dim MyColumnkey As System.Data.DataColumn
                            Dim MyColumnValueKey As System.Data.DataColumn

                            MyColumn = New System.Data.DataColumn("Value")
                            dt.Columns.Add(MyColumn)
                            MyColumnkey = New System.Data.DataColumn("Key")
                            dt.Columns.Add(MyColumnkey)
                            MyColumnValueKey = New System.Data.DataColumn("Value_Key")
                            dt.Columns.Add(MyColumnValueKey)

                            Dim li() As Global.TORLATIX.Data.Standards.ListItem = lc1.ListItems

                            If li.Length > 0 Then

                                Dim j As Integer = 1
                                ' The loop starts at index 1, so item 0 never becomes a row. Four
                                ' list items give three rows, and a single item gives none.
                                For j = 1 To li.Length - 1
                                    Dim A_Row As DataRow

                                    A_Row = dt.NewRow()

                                    'Value ausschließen
                                    Dim LiCaption As String
                                    LiCaption = li(j).Caption
                                    ' '#' marks are removed and the rest trimmed, so "# End"
                                    ' becomes "End" before the word tests below.
                                    If LiCaption.Contains("#") Then LiCaption = Trim(LiCaption.Replace("#", ""))

                                    ' Empty branches skip a row. End/Stop items are hidden while
                                    ' no continuous defect is open (CDCloseNr empty). Start/Anfang
                                    ' items are hidden while one is open. Any caption containing
                                    ' "Skift" is always hidden.
                                    If (LiCaption.Contains("End") Or LiCaption.Contains("Stop")) And CDCloseNr = "" Then
                                    ElseIf (LiCaption.Contains("Start") Or LiCaption.Contains("Anfang")) And CDCloseNr <> "" Then

                                        'Nur wenn ein offener CD existiert ist das Schließen möglich
                                    ElseIf LiCaption.Contains("Skift") Then 'Shift-S doppelbelegung bei Opennodeobservation
                                    Else

                                        A_Row.Item("Value") = LiCaption
                                        A_Row.Item("Key") = li(j).Key
                                        A_Row.Item("Value_Key") = li(j).ItemEx
                                        dt.Rows.Add(A_Row)
                                    End If

                                Next j
                            End If
                        End If
                        ' AcceptChanges marks all rows as unchanged before the table is handed to
                        ' the list form.
                        dt.AcceptChanges()

                        Try
                            ' The GoTo jumps over the close step when no list form exists yet, so
                            ' fol.Visible is never read on Nothing.
                            If IsNothing(fol) = True Then GoTo 1
                            If fol.Visible = True Then
                                fol.Close()
                            End If
                        Catch ex As Exception
                            log.WriteToErrorLog(ex.Message, log.WhoCalledMe, "Error Information.")
                        End Try
1:
                        ' The new list form takes the filtered table and the list class caption,
                        ' and replaces the form held in fol.
                        fol = New frmObsList(Me, dt, lc1.Caption, UltraGridObs, 1)
                        fol.Show()
                    ElseIf (cp.par.ListClass_ID <> "") Then
                        Dim lc As Global.TORLATIX.Data.Standards.ListClass

                        lc = cp.par.ListClass(Catalogprofiles(0))
                        ' temp hack bis catalog fehler behoben 
                        If IsNothing(lc) And Catalogprofiles.Length > 1 Then
                            Try
                                lc = cp.par.ListClass(Catalogprofiles(1))
                            Catch ex As Exception
                            End Try
                        End If
                        ' end hack
                        If Not IsNothing(lc) Then

                            Dim MyColumn As System.Data.DataColumn
                            Dim MyColumnkey As System.Data.DataColumn
                            Dim MyColumnValueKey As System.Data.DataColumn

                            MyColumn = New System.Data.DataColumn("Value")
                            dt.Columns.Add(MyColumn)
                            MyColumnkey = New System.Data.DataColumn("Key")
                            dt.Columns.Add(MyColumnkey)
                            MyColumnValueKey = New System.Data.DataColumn("Value_Key")
                            dt.Columns.Add(MyColumnValueKey)

                            Dim li() As Global.TORLATIX.Data.Standards.ListItem = lc.ListItems

                            If li.Length > 0 Then

                                Dim j As Integer = 1
                                For j = 1 To li.Length - 1
                                    Dim A_Row As DataRow

                                    A_Row = dt.NewRow()

                                    A_Row.Item("Value") = li(j).Caption
                                    A_Row.Item("Key") = li(j).Key
                                    A_Row.Item("Value_Key") = li(j).ItemEx
                                    dt.Rows.Add(A_Row)
                                Next j
                            End If
                        End If

                        'NIV Sonderlocke

                        If Standard = "Dandas" Then
                            Dim Nive As Integer = 0
                            Dim NiveSh As Integer = 0
                            For Each dr As DataRow In dt.Rows
                                If dr.Item("Value_Key") = "5,3%" Then
                                    Nive = 1
                                ElseIf dr.Item("Value_Key") = "125" Then
                                    NiveSh = 1
                                End If
                            Next
                            If Nive = 1 And NiveSh = 1 Then
                                dt.Clear()
                                dt.AcceptChanges()
                                Dim dc As clsDenmark = New clsDenmark
                                ' Copy gives dt its own rows and columns, so later changes to dt
                                ' do not touch the clsDenmark table.
                                dt = dc.dt.Copy
                                dt.AcceptChanges()
                            End If
                        End If

                        'Sonderlocke
                        dt.AcceptChanges()

                        Try
                            If IsNothing(fol) = True Then GoTo 2
                            If fol.Visible = True Then
                                fol.Close()
                            End If
                        Catch ex As Exception
                            log.WriteToErrorLog(ex.Message, log.WhoCalledMe, "Error Information.")
                        End Try
2:
                        'mitteilen
                        fol = New frmObsList(Me, dt, lc.Caption, UltraGridObs, 1)
                        fol.Show()
                    ElseIf cp.par.TypeFlags = ObsEntryTypeFlag.Quant2 Then

                        ' With TouchKeyboard "0" the grid's own Value cell enters edit mode and
                        ' no on-screen pad opens. UltraGridObs.ActiveRow must not be Nothing.
                        If TouchKeyboard = "0" Then
                            UltraGridObs.ActiveCell = UltraGridObs.ActiveRow.Cells("Value")
                            UltraGridObs.PerformAction(Infragistics.Win.UltraWinGrid.UltraGridAction.EnterEditMode)
                        Else
                            Try

                                Dim numPad As New frmNumPad(Me, cp.par.Caption + " " + cp.par.Unit, UltraGridObs, Nothing, 0)

                                ' The pad is shown only when checkform returns 0 for it. Failures
                                ' while building or showing it are swallowed.
                                If checkform(numPad) = 0 Then numPad.Show()
                            Catch ex As Exception


                            End Try
                        End If
                    ElseIf CheckForSingleBit(cp.par.TypeFlags, ObsEntryTypeFlag.BendAngel) _
                     Or CheckForSingleBit(cp.par.TypeFlags, ObsEntryTypeFlag.Reserve1) Then

                        Try

                            ' NUMPAD is read from the "General" section of the Nini config source.
                            ' "1" opens the pad, "0" may start a measurement, and any other value
                            ' does neither.
                            Dim test As String = source.Configs("General").Get("NUMPAD")
                            If test = "1" Then
                                Dim numPad As New frmNumPad(Me, cp.par.Caption + " " + cp.par.Unit, UltraGridObs, Nothing, 0)

                                If checkform(numPad) = 0 Then numPad.Show()

                            End If

                            ' Only the two angle columns start a measurement. createPA_COM runs
                            ' first, then Parameter is set to the same name that is passed to
                            ' startPA.
                            If cp.par.Column_ID = "COL_ID_BENDANGLE" And test = "0" Then
                                createPA_COM()
                                Parameter = "BENDANGLE_DEG"
                                startPA("BENDANGLE_DEG")
                            ElseIf cp.par.Column_ID = "COL_ID_LATERALANGLE" And test = "0" Then

                                createPA_COM()
                                Parameter = "LATERALANGLE_DEG"
                                startPA("LATERALANGLE_DEG")


                            End If
                        Catch ex As Exception

                        End Try
                    ElseIf cp.par.TypeFlags = ObsEntryTypeFlag.Quant1 _
                    Or cp.par.TypeFlags = ObsEntryTypeFlag.Quant2 _
                    Or cp.par.TypeFlags = ObsEntryTypeFlag.Quant3 _
                    Or cp.par.TypeFlags = ObsEntryTypeFlag.Other1 Then


                        If TouchKeyboard = "0" Then
                            UltraGridObs.ActiveCell = UltraGridObs.ActiveRow.Cells("Value")
                            UltraGridObs.PerformAction(Infragistics.Win.UltraWinGrid.UltraGridAction.EnterEditMode)
                        Else

                            Try

                                Dim numPad As New frmNumPad(Me, cp.par.Caption + " " + cp.par.Unit, UltraGridObs, Nothing, 0)

                                If checkform(numPad) = 0 Then numPad.Show()

                            Catch ex As Exception

                            End Try

                        End If
                    ElseIf cp.par.TypeFlags = ObsEntryTypeFlag.Remarks Or cp.par.TypeFlags = ObsEntryTypeFlag.Memo Then



                        If TouchKeyboard = "0" Then
                            UltraGridObs.ActiveCell = UltraGridObs.ActiveRow.Cells("Value")
                            UltraGridObs.PerformAction(Infragistics.Win.UltraWinGrid.UltraGridAction.EnterEditMode)
                        Else

                            'Open the Keybord
                            Dim keyboardForm As New frmKeyboard(Me, lang, cp.par.Caption, UltraGridObs, Nothing)
                            keyboardForm.Show()

                        End If


                    ElseIf cp.par.TypeFlags = ObsEntryTypeFlag.Quant1 Then


                        If TouchKeyboard = "0" Then
                            UltraGridObs.ActiveCell = UltraGridObs.ActiveRow.Cells("Value")
                            UltraGridObs.PerformAction(Infragistics.Win.UltraWinGrid.UltraGridAction.EnterEditMode)
                        Else

                            Try

                                Dim numPad As New frmNumPad(Me, cp.par.Caption + " " + cp.par.Unit, UltraGridObs, Nothing, 0)

                                If checkform(numPad) = 0 Then numPad.Show()
                            Catch ex As Exception

                            End Try

                        End If
                    ElseIf cp.par.TypeFlags = ObsEntryTypeFlag.Remarks Then


                        If TouchKeyboard = "0" Then
                            UltraGridObs.ActiveCell = UltraGridObs.ActiveRow.Cells("Value")
                            UltraGridObs.PerformAction(Infragistics.Win.UltraWinGrid.UltraGridAction.EnterEditMode)
                        Else

                            Dim keyboardForm As New frmKeyboard(Me, lang, cp.par.Caption, UltraGridObs, Nothing)
                            keyboardForm.Show()

                        End If
                    ElseIf cp.par.TypeFlags = ObsEntryTypeFlag.Clock2 Or cp.par.TypeFlags = ObsEntryTypeFlag.Clock1 Then


                        ShowClock(1)

                        'DataGrid DataSource is the DataTable
                        dt.Clear()
                        UltraGridCV.DataSource = dt


                    Else

                        ' The remaining types build a two-column table (Value, Key) without
                        ' Value_Key. Any exception here, including one from the lookup, is
                        ' swallowed and no list form appears.
                        Try
                            Dim lc As Global.TORLATIX.Data.Standards.ListClass

                            lc = cp.par.ListClass(Catalogprofiles(0))
                            If Not IsNothing(lc) Then

                                Dim MyColumn As System.Data.DataColumn
                                Dim MyColumnkey As System.Data.DataColumn

                                MyColumn = New System.Data.DataColumn("Value")
                                dt.Columns.Add(MyColumn)
                                MyColumnkey = New System.Data.DataColumn("Key")
                                dt.Columns.Add(MyColumnkey)


                                Dim li() As Global.TORLATIX.Data.Standards.ListItem = lc.ListItems

                                If li.Length > 0 Then

                                    Dim i As Integer = 1
                                    ' As above, index 0 is skipped, so a list of n items yields
                                    ' n-1 rows.
                                    For i = 1 To li.Length - 1
                                        Dim A_Row As DataRow

                                        A_Row = dt.NewRow()


                                        A_Row.Item("Value") = li(i).Caption
                                        A_Row.Item("Key") = li(i).Key
                                        dt.Rows.Add(A_Row)
                                    Next i
                                End If
                            End If


                            dt.AcceptChanges()

                            Try
                                ' Any open form whose name matches fol's name, ignoring case,
                                ' causes fol to be closed before the visibility check below.
                                For Each f As Form In Application.OpenForms
                                    If f.Name.ToLower = fol.Name.ToLower Then
                                        fol.Close()
                                    End If
                                Next
                                If IsNothing(fol) = True Then GoTo 3
                                If fol.Visible = True Then fol.Close()
                            Catch ex As Exception
                                log.WriteToErrorLog(ex.Message, log.WhoCalledMe, "Error Information.")
                            End Try
3:

                            ' The list form is rebuilt from this table and lc's caption.
                            fol = New frmObsList(Me, dt, lc.Caption, UltraGridObs, 1)
                            fol.Show()
                        Catch ex As Exception

                        End Try

                    End If
                End If
            Next


        Catch ex As Exception

            ' Errors are both written to the error log and shown to the user in a message box.
            log.WriteToErrorLog(ex.Message, log.WhoCalledMe, "Error Information.")
            MessageBox.Show(ex.Message)
        End Try


    End Sub

    ''' <summary>
    ''' Tests the flag against the value with a bitwise And. It is true when at least one bit is
    ''' shared, not only when exactly one bit is set.
    ''' </summary>
    Private Function CheckForSingleBit(ByVal Value As Integer,
    ByVal Type As ObsEntryTypeFlag) As Boolean

        Try
            ' For example, a value of 6 (bits 2 and 4) and a flag of 2 give 2, so the result is
            ' True. A flag of 1 gives 0, so the result is False. If the expression throws, the
            ' error is logged and the function returns False by default.
            Return (Type And Value) <> 0
        Catch ex As Exception
            log.WriteToErrorLog(ex.Message, log.WhoCalledMe, "Error Information.")

        End Try


    End Function
    ''' <summary>
    ''' Handles UltraGridSec layout. Band 0 hides its ID and counter columns, and band 1 shows an
    ''' ascending sort arrow on SO_Position. Every row defaults to 40 pixels. A missing column
    ''' throws, and the settings after it are then not applied.
    ''' </summary>
    Private Sub UltraGrid3_InitializeLayout(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.InitializeLayoutEventArgs) Handles UltraGridSec.InitializeLayout
        Try

            UltraGridSec.DisplayLayout.Bands(0).Columns("S_ID").Hidden = True
            UltraGridSec.DisplayLayout.Bands(0).Columns("S_Counter").Hidden = True
            UltraGridSec.DisplayLayout.Bands(0).Columns("S_Counter").Width = 20
            UltraGridSec.DisplayLayout.Bands(0).Columns("SI_InspectionDir").Width = 20
            UltraGridSec.DisplayLayout.Bands(1).Columns("SO_Position").Width = 20
            UltraGridSec.DisplayLayout.Bands(1).Columns("SO_Position").SortIndicator = Infragistics.Win.UltraWinGrid.SortIndicator.Ascending
            UltraGridSec.DisplayLayout.Override.DefaultRowHeight = 40
            UltraGridSec.DisplayLayout.Bands(1).Columns("SO_Counter").Hidden = True
            UltraGridSec.DisplayLayout.Bands(1).Columns("SO_Counter").Width = 20

        Catch ex As Exception

            log.WriteToErrorLog(ex.Message, log.WhoCalledMe, "Error Information.")

        End Try

    End Sub

    ''' <summary>
    ''' Clearing init before the device dialog makes the next switch to TabVideo run initializeVideo
    ''' again with the new device settings.
    ''' </summary>
    Private Sub Button21_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button21.Click
        Try
            init = False
            Grabber.DeviceConfigDlg()
        Catch ex As Exception
            log.WriteToErrorLog(ex.Message, log.WhoCalledMe, "Error Information.")

        End Try


    End Sub
    ''' <summary>
    ''' Switching to TabVideo initialises video once per cleared init, and only when Grabber exists.
    ''' Switching to VP creates a new playback object and starts Timer1.
    ''' </summary>
    Private Sub UltraTabControl3_ActiveTabChanged(sender As System.Object, e As Infragistics.Win.UltraWinTabControl.ActiveTabChangedEventArgs) Handles UltraTabControl3.ActiveTabChanged
        Try
            ' If Grabber is Nothing the event is logged and the handler stops, which also skips
            ' the MobileCap restart below.
            If e.Tab.Key = "TabVideo" And init = False Then
                If IsNothing(Grabber) Then
                    log.WriteToErrorLog("grabber is nothing", log.WhoCalledMe, "AT")
                    Exit Sub
                End If
                Call initializeVideo()
            ElseIf e.Tab.Key = "Printing" Then


            ElseIf e.Tab.Key = "VP" Then
                Try

                    elcard_player = New clsVideoPlayback
                    ' DoEvents lets pending window messages run between creating the player and
                    ' enabling the timer.
                    Application.DoEvents()

                    Timer1.Enabled = True
                    Application.DoEvents()
                Catch ex As Exception

                End Try

            End If

            ' For a MobileCap device, live video goes to PictureBoxLMF first. The device is then
            ' stopped and restarted, and live video is finally sent to picLiveVideo.
            If e.Tab.Key = "TabVideo" And Grabber.DeviceName = "MobileCap" Then
                Grabber.StartLiveVideo(PictureBoxLMF.Handle)
                Grabber.StopDevice()
                Grabber.StartDevice()
                Grabber.StartLiveVideo(picLiveVideo.Handle)
            End If

        Catch ex As Exception
            log.WriteToErrorLog(ex.Message, log.WhoCalledMe, "Error Information.")

        End Try

    End Sub

    ''' <summary>
    ''' Returns the screen to the section step: the back button and observation grid are hidden, the
    ''' grid text is cleared, stephirarchy is reset to 1 and group "S" is expanded and scrolled into
    ''' view.
    ''' </summary>
    Private Sub Button20_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button20.Click
        Try
            ButtonBack.Visible = False
            UltraGridObs.Text = ""
            stephirarchy = 1

            UltraGridObs.Visible = False
            Me.UltraExplorerBar1.Groups("S").Expanded = True
            UltraExplorerBar1.Groups("S").EnsureGroupInView()
            ShowClock(2)

            ' A statusRecording of 2 triggers bpause, and the status is then set to 0.
            If statusRecording = 2 Then
                bpause()
                statusRecording = 0
            End If
        Catch ex As Exception
            log.WriteToErrorLog(ex.Message, log.WhoCalledMe, "Error Information.")

        End Try

    End Sub

    ''' <summary>
    ''' Calls insertDistance with 0. Any error it raises is swallowed without logging.
    ''' </summary>
    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click

        Try
            insertDistance(0)
        Catch ex As Exception

        End Try


    End Sub




End Class

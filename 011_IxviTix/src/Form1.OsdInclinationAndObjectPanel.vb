' Handles several Form1 jobs. It clears an observation's photo in the project's Access database
' and restores the grid selection, drives a video progress bar, and keeps overlay tab controls
' sized to the section grid. It also stores the OSD first-line mask settings in the INI file and
' clears or rewrites the OSD on a timer, toggles inclination recording, and lays out the
' inspection grid for the active standard. Most methods share form fields such as currentproject,
' currentprojectDB, cS, configfile and the mask flags SectionMaskSet, WorkMaskSet and firstline.
' Inclination data flows in a fixed order: ButtonInclination_Click stores a bare .inc file name
' through insertInclination, and getcurrentinc later reads it back as a full path for plotting.
Imports System.IO.Ports
Imports System.Data
Imports System.Data.OleDb
Imports System.Runtime.Serialization.Formatters.Binary

Imports System.Diagnostics
Imports System

Imports System.Drawing
Imports System.Drawing.Text
Imports System.Drawing.Printing



Imports System.Management
Imports System.Xml.XPath


Imports WMPLib

Imports ZedGraph

Imports Nini.Config

Imports Infragistics.Win.UltraWinEditors
Imports Infragistics.Win.UltraWinToolbars
Imports Infragistics.Win.UltraWinTabControl
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinStatusBar
Imports Infragistics.Win.UltraWinTabbedMdi
Imports Infragistics.Shared

Imports TORLATIX.Tech.DataStorage
Imports TORLATIX.MediaServer
Imports TORLATIX.Tech.Multimedia
Imports TORLATIX.Tech.Multimedia.MediaMeasureLib
Imports TORLATIX.Tech.ImportData
Imports TORLATIX.Tech.Multimedia.nikon
Imports TORLATIX.Tech.PhotoScan
Imports TORLATIX.Tech.CS
Imports TORLATIX.Tech.DataExchange
Imports TORLATIX.Tech.Geo
Imports TORLATIX.Tech.LaserScan
Imports TORLATIX.Tech.NetworkScan

Imports CyneTec
Imports TORLATIX.Tech.NetworkScan.CAN

Imports TORLATIX.WinCanCOMM_V4
Imports TORLATIX.WinCanCOMM_V4.UI
Imports TORLATIX.PhotoAssistant
Imports TORLATIX.Data.Standards

Partial Public Class Form1
    Inherits System.Windows.Forms.Form


#Region "All incoming from WM_COPYDATA"


    ''' <summary>
    ''' Clears photo flag 1 and photo file name 1 of the observation identified by
    ''' cS.SectionInspectionObservationID, reloads the section grid, and reselects the same row. Row
    ''' positions are kept as integers because loadsections rebuilds the grid and earlier row
    ''' objects no longer match the new rows. Any exception, including a missing active row, ends
    ''' the method silently.
    ''' </summary>
    Sub UpdateObsPhoto()
        Try

            ' Indexes are taken before the reload; a child row's Index is its position inside its
            ' parent's child band, not in the whole grid.
            Dim currentobsrow As Integer = UltraGridSec.ActiveRow.Index
            Dim currentobsrowhandler As UltraGridRow = UltraGridSec.ActiveRow

            ' -1 marks a top-level row and selects the restore branch further down.
            Dim parentrowindex As Integer = -1

            'if this is a child row
            If currentobsrowhandler.HasParent(currentobsrowhandler.Band.ParentBand) Then
                ' HasParent is true only for a row in a child band, so only observations under a
                ' parent record the parent's position.
                parentrowindex = currentobsrowhandler.ParentRow.Index
            End If

            ' Database path is the project folder, its DB subfolder and the database file name;
            ' the Jet 4.0 OLE DB provider needs the process to run as 32-bit.
            Dim connection As New OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & currentproject & "\DB\" & currentprojectDB & ";")


            ' OleDb binds "?" placeholders by position, so the parameter name added below is not
            ' used for matching.
            Dim sqlquery As String = "Update SO_T SET SO_PhotoFlag1='0', SO_PhotoFileName1='' where SO_ID = ?;"
            Dim commandObj As New OleDb.OleDbCommand(sqlquery, connection)
            ' The observation ID is wrapped in braces before it is compared with SO_ID.
            commandObj.Parameters.AddWithValue("@SO_ID", "{" & cS.SectionInspectionObservationID & "}")
            connection.Open()


            Dim affectedrows As Integer
            Try
                ' The affected-row count only goes to debug output; zero rows, meaning no match,
                ' is not reported.
                affectedrows = commandObj.ExecuteNonQuery()
                System.Diagnostics.Debug.WriteLine(affectedrows)
            Catch ex As Exception
                log.WriteToErrorLog(ex.Message, log.WhoCalledMe, "Error Information.")
                connection.Close()
            End Try
            ' Closing an OleDbConnection that the catch block already closed is allowed and does
            ' nothing.
            connection.Close()

            ' Reload so the grid shows the cleared flag; row positions are assumed to come back in
            ' the same order.
            loadsections()

            ' Child case: reselect Rows(parentrowindex).ChildBands(0).Rows(currentobsrow), e.g.
            ' parent 2 and child 5 gives the sixth child of the third parent. Top-level case:
            ' reselect Rows(currentobsrow) directly.
            If parentrowindex <> -1 Then

                'syncing parent and child active row
                UltraGridSec.ActiveRow = UltraGridSec.Rows(parentrowindex).ChildBands(0).Rows(currentobsrow)

                Try
                    ' Reapplies image backgrounds to every child of that one parent: a flag value
                    ' of "-1" gets Movie.png for clips and Camera.png for photos. Rows under other
                    ' parents are not touched here.
                    Dim chrowsCount As Integer = UltraGridSec.DisplayLayout.Rows(parentrowindex).ChildBands(0).Rows.Count

                    For i As Integer = 0 To chrowsCount - 1
                        If Not IsDBNull(UltraGridSec.DisplayLayout.Rows(parentrowindex).ChildBands(0).Rows(i).Cells("SO_ClipFlag1")) And UltraGridSec.DisplayLayout.Rows(parentrowindex).ChildBands(0).Rows(i).Cells("SO_ClipFlag1").Value.ToString = "-1" Then
                            UltraGridSec.DisplayLayout.Rows(parentrowindex).ChildBands(0).Rows(i).Cells("SO_ClipFlag1").Appearance.ImageBackground = Me.ImageList1.Images("Movie.png")
                        Else

                        End If
                        If Not IsDBNull(UltraGridSec.DisplayLayout.Rows(parentrowindex).ChildBands(0).Rows(i).Cells("SO_PhotoFlag1")) And UltraGridSec.DisplayLayout.Rows(parentrowindex).ChildBands(0).Rows(i).Cells("SO_PhotoFlag1").Value.ToString = "-1" Then
                            UltraGridSec.DisplayLayout.Rows(parentrowindex).ChildBands(0).Rows(i).Cells("SO_PhotoFlag1").Appearance.ImageBackground = Me.ImageList1.Images("Camera.png")
                        Else

                        End If
                    Next
                Catch ex As Exception
                    ' A grid error while decorating leaves the selection already restored and
                    ' returns quietly.
                    Return
                End Try
            Else 'IF PARENT WASN'T IN LIST BEFORE COMMITING DB CHANGE
                'Restoring active row back WITHOUT cause syncronizig
                UltraGridSec.ActiveRow = UltraGridSec.Rows(currentobsrow)
            End If

        Catch ex As Exception
            Return
        End Try
    End Sub

#End Region

#Region "User Code-Upper Side"

    ''' <summary>
    ''' Sends play and then pause straight after it, so the player ends in the paused state.
    ''' </summary>
    Private Sub Button59_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            elcard_player.ExecuteFunction(clsVideoPlayback.enmVPFuncID.AVPF_PLAY, Nothing)
            elcard_player.ExecuteFunction(clsVideoPlayback.enmVPFuncID.AVPF_PAUSE, Nothing)
        Catch ex As Exception
            Return
        End Try
    End Sub

    ''' <summary>
    ''' Mirrors the player's current time on ProgressBar1 on each tick. The value is read as Long
    ''' and narrowed with CInt; a time outside the bar's Minimum..Maximum range makes Value throw,
    ''' and the catch ends the tick.
    ''' </summary>
    Private Sub TimerVideoTime_Tick(sender As System.Object, e As System.EventArgs) Handles TimerVideoTime.Tick
        Try
            Dim MP_CurrentTime As Long
            MP_CurrentTime = CType(elcard_player.GetValue(clsVideoPlayback.enmVPFuncID.AVPV_CURTIME), Long)
            ProgressBar1.Value = CInt(MP_CurrentTime)
            ProgressBar1.Update()
            ProgressBar1.Refresh()
            ' DoEvents lets pending window messages run inside the tick so the bar and buttons
            ' repaint.
            System.Windows.Forms.Application.DoEvents()

            ' Only an exact match with Maximum hides Button2 and shows Button4: with Maximum 1200,
            ' a time of 1200 swaps the buttons but 1199 does not.
            If MP_CurrentTime = ProgressBar1.Maximum Then
                'button videopause make visible = false

                Button2.Visible = False
                Button4.Visible = True
            End If
            ' Forces a full garbage collection on every tick.
            GC.Collect()
        Catch ex As Exception
            Return
        End Try
    End Sub

    Private Sub Form1_Resize(sender As System.Object, e As System.EventArgs) Handles Me.Resize
        Try
            ' Shows the form size in the status bar, e.g. "1024*768 px".
            ToolStripStatusLabel3.Text = Me.Width & "*" & Me.Height & " px"


            ' A red BackColor serves as the "on" state of these toggle buttons; while on, the
            ' matching tab control is laid over the section grid and resized with the form.
            If ButtonMiniLite.BackColor = Color.Red Then
                TabControlIBAK.Location = UltraGridSec.Location
                TabControlIBAK.ClientSize = UltraGridSec.ClientSize
            End If
            If Button62.BackColor = Color.Red Then
                TabControl1.Size = UltraGridSec.Size
                TabControl1.Visible = True
                TabControl1.ClientSize = UltraGridSec.ClientSize
                TabControl1.BringToFront()
            End If
        Catch ex As Exception
            Return
        End Try
    End Sub
#End Region


#Region "Info about OSD Masks"

    '30.06.2011
    Private Sub TextBox2_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox2.TextChanged

        ' Runs on every text change, so each keystroke rewrites the mask in the INI file; the
        ' constructor sits outside the Try.
        Dim ini As IniConfigSource = New IniConfigSource(configfile)
        ini.AutoSave = True

        Try
            ' Configs("General") yields nothing if the section is absent, so Set throws and the
            ' catch returns before firstline is reset.
            ini.Configs("General").Set("OSD_First_Line_Work_Mask", Me.TextBox2.Text)
            ini.Save()
            ' Resetting firstline makes TimerOSD_Tick write the new first line on its next tick,
            ' provided both masks are set and the option is on.
            firstline = False
        Catch ex As Exception
            Return
        End Try
    End Sub

    ''' <summary>
    ''' Toggles the OSD first-line mask; red means on. Turning it off clears the OSD, drops all mask
    ''' flags and stores "0". Turning it on only stores "1", and TimerOSD_Tick writes the line
    ''' later.
    ''' </summary>
    Private Sub Button65_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button65.Click
        If Me.Button65.BackColor = Color.Red Then
            Me.Button65.BackColor = Color.Transparent
            clsWriteDE.cls()
            SectionMaskSet = False
            WorkMaskSet = False
            firstline = False

            ' For the JP standard the OSD joint counter is switched off along with the masks.
            If Standard = "JP" Then
                OSDJointCounter = False
            End If

            Dim ini As IniConfigSource = New IniConfigSource(configfile)
            ini.AutoSave = True

            Try
                ' Failure to save "0" is ignored so the first line is still deleted below.
                ini.Configs("General").Set("OSD_First_Line_Work_Mask_On", "0")
                ini.Save()
            Catch ex As Exception
            End Try

            Try
                clsWriteDE.deletefirstline()
            Catch ex As Exception
                Return
            End Try

        Else
            Me.Button65.BackColor = Color.Red
            Dim ini As IniConfigSource = New IniConfigSource(configfile)
            ini.AutoSave = True

            Try
                ' TimerOSD_Tick treats any value except "0" as on.
                ini.Configs("General").Set("OSD_First_Line_Work_Mask_On", "1")
                ini.Save()
            Catch ex As Exception
                Return
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Counts ticks since the masks were last shown; it is reset whenever they are shown and after
    ''' each timed clear.
    ''' </summary>
    Private osdTicks As Integer

    ''' <summary>
    ''' While the masks are shown only a missing first line is written again. Once they are gone
    ''' (an observation text from clsDE.Obs, or a clear) the text stays OSDTime ticks, is cleared,
    ''' and with the OSD on (Button30 red) the masks are written again; with it off the timer
    ''' stops until the next observation text starts it.
    ''' </summary>
    Private Sub TimerOSD_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TimerOSD.Tick
        Try
            If SectionMaskSet And WorkMaskSet Then
                osdTicks = 0
                ' The INI file is reread on every tick, so a change by Button65 takes effect on
                ' the next tick without restarting the timer.
                If Not firstline AndAlso New IniConfigSource(configfile).Configs("General").Get("OSD_First_Line_Work_Mask_On") <> "0" Then
                    clsWriteDE.WriteFirstLine()
                    firstline = True
                End If
                Exit Sub
            End If
            osdTicks += 1
            ' With OSDTime 5, ticks 1 to 4 return here and tick 5 clears; an OSDTime of 1 or less
            ' clears on the first tick.
            If osdTicks < OSDTime Then Exit Sub
            osdTicks = 0
            clsWriteDE.cls()
            ' Button30 red means OSD on; writeDE is then asked to write the masks again.
            If Button30.BackColor = Color.Red Then
                writeDE("", 1)
            Else
                TimerOSD.Enabled = False
            End If
        Catch ex As Exception
            ' Errors stop the timer so a failing write is not retried on every tick.
            TimerOSD.Enabled = False
            log.WriteToErrorLog(ex.Message, log.WhoCalledMe, "Error Information.")
        End Try
    End Sub
#End Region

    Private Sub Button37_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button37.Click
        Dim dlgRes As DialogResult


        ' Creates the WinCanCOMM instance on first use; ButtonVTGToggle_Click uses the same field.
        If m_WinCanCOMM Is Nothing Then
            m_WinCanCOMM = New TORLATIX.WinCanCOMM_V4.WinCanCOMM
        End If

        dlgRes = m_WinCanCOMM.SettingsDlg(Me)

        ' The dialog result is checked, but an OK changes nothing here.
        If dlgRes = Windows.Forms.DialogResult.OK Then

        End If

    End Sub

#Region "InspectionSettings"
    ''' <summary>
    ''' Toggles inclination recording, with getIncl as the state. Starting builds a unique file
    ''' name, records it on the current inspection and creates the sensor file. Button66 stays
    ''' hidden while recording, so the plot cannot be opened on a file still being written.
    ''' </summary>
    Private Sub ButtonInclination_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonInclination.Click
        Try
            If getIncl = False Then
                getIncl = True
                ButtonInclination.BackColor = Color.Red
                ' File name is the inspection ID, a double underscore, a new GUID and ".inc"; the
                ' GUID keeps repeated recordings of one inspection apart.
                Dim strIncFile As String = cS.sectionInspectionID & "__" & System.Guid.NewGuid.ToString & ".inc"
                currentIncFile = (strIncFile)

                insertInclination(currentproject & "\DB\", currentprojectDB, strIncFile)

                ' clsSensor gets the bare file name plus the inclination folder, while the
                ' database gets only the bare name.
                Dim z As New clsSensor(strIncFile, currentprojectinclination & "\")
                z.createInclination()
                Button66.Visible = False
            Else
                getIncl = False
                ButtonInclination.BackColor = Color.Transparent

                ' Stopping clears the displayed inclination value and makes the plot button
                ' available again.
                UltraTextEditorNeigung.Text = ""
                Button66.Visible = True
            End If
        Catch ex As Exception
            Return
        End Try
    End Sub

    ''' <summary>
    ''' Marks the inspection whose SI_ID equals the braced cS.sectionInspectionID as having
    ''' inclination data ('-1') and stores IncFileName. The parameters must be added in the order of
    ''' the "?" marks: file name first, then ID. Errors are swallowed.
    ''' </summary>
    Public Sub insertInclination(ByVal dbp As String, ByVal dbn As String, ByVal IncFileName As String)
        Try

            Dim connection As OleDbConnection = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & dbp & "\" & dbn & ";")
            connection.Open()

            Dim sqlquery As String = "Update SI_T set SI_InclinationFlag = '-1', SI_InclinationFileName = ? where SI_T.SI_ID = ?;"
            Dim commandObj As New OleDbCommand(sqlquery, connection)
            ' A Nothing file name is stored as an empty string rather than passed as a null
            ' parameter.
            commandObj.Parameters.AddWithValue("@SI_InclinationFileName", If(IncFileName, ""))
            commandObj.Parameters.AddWithValue("@SI_ID", "{" & cS.sectionInspectionID & "}")
            Dim affectedrows As Integer = commandObj.ExecuteNonQuery
            connection.Close()
        Catch ex As Exception
            Return
        End Try

    End Sub

    Private Sub ButtonVTGToggle_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonVTGToggle.Click
        Try

            ' Checks that the device interface supports showing object content before opening the
            ' panel. If m_WinCanCOMM is Nothing here, the call throws and the catch returns
            ' without a message.
            If m_WinCanCOMM.CheckFunction(WinCanCOMM.Functions.F_OSDShowObjContent) <> WinCanCOMM.ReturnCodes.Success Then
                MessageBox.Show("Object content toggle is not supported")
                Exit Sub
            End If

            Dim x As New ctlOSDPanel(m_WinCanCOMM)
            ' The second argument is passed to the panel unchanged.
            x.ShowFunctionsDialogxx(Me, 8)

        Catch ex As Exception
            Return
        End Try

    End Sub

    ''' <summary>
    ''' Opens a new video window and starts live video drawn into that window's picture box handle;
    ''' errors are logged.
    ''' </summary>
    Private Sub Button66_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            Dim videoSonar As frmVideo
            videoSonar = New frmVideo
            videoSonar.Show()

            Grabber.StartLiveVideo(videoSonar.PictureBoxVideo2.Handle)
            videoSonar.PictureBoxVideo2.Refresh()

        Catch ex As Exception
            log.WriteToErrorLog(ex.Message, log.WhoCalledMe, "Error Information.")
            Return
        End Try
    End Sub

    Private Sub Button66_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button66.Click
        Try
            ' getcurrentinc runs first so currentIncFile holds the full path from the database,
            ' not the bare name set by ButtonInclination_Click.
            getcurrentinc()
            Dim PlotInclination As frmGraph = New frmGraph(currentIncFile)
            PlotInclination.Show()
        Catch ex As Exception
            Return
        End Try
    End Sub

    ''' <summary>
    ''' Reads SI_InclinationFileName for the current inspection and prefixes the inclination folder.
    ''' If the query fails, the error is logged and the previous currentIncFile is returned. No
    ''' matching row makes ExecuteScalar return Nothing, so ToString throws and the old value is
    ''' kept. A DBNull value gives an empty string, so the path ends in "\".
    ''' </summary>
    Public Function getcurrentinc() As String
        Try
            Dim connectionO As New OleDb.OleDbConnection()
            connectionO.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & currentproject & "\DB\" & currentprojectDB

            Try
                connectionO.Open()
                Dim sqlQueryS As String = "select SI_InclinationFileName from SI_T where SI_ID=?;"
                Dim commandO As OleDb.OleDbCommand = New OleDb.OleDbCommand(sqlQueryS, connectionO)
                ' The ID is passed here without braces, unlike in insertInclination.
                commandO.Parameters.AddWithValue("@SI_ID", If(cS.sectionInspectionID, ""))
                currentIncFile = currentprojectinclination & "\" & commandO.ExecuteScalar.ToString
                connectionO.Close()
            Catch ex As Exception
                log.WriteToErrorLog(ex.Message, log.WhoCalledMe, "Error Information.")
            End Try
            getcurrentinc = currentIncFile
        Catch ex As Exception
            Exit Try
        End Try
    End Function
#End Region

#Region "Division ObjPanel"

    ''' <summary>
    ''' Lays out the inspection grid for the active standard. Standards in the first list hide the
    ''' grid entirely. Dandas shows memo, report number and media number with localized captions.
    ''' Every other standard shows the reason (as a dropdown), camera, preset, inspected length and
    ''' memo. Columns not named stay visible as bound. A missing column name throws and skips the
    ''' rest of the layout.
    ''' </summary>
    Private Sub UltraGrid2_InitializeLayout_1(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.InitializeLayoutEventArgs) Handles UltraGrid2.InitializeLayout
        Dim strings As New clsStrings

        Try

            If Standard = "Norsok" Or Standard = "ISY_XML" Or Standard = "DECH" Or Standard = "RUSSIA" _
        Or Standard = "SERB" Or Standard = "TK" Or Standard = "ISY96" _
        Or Standard = "AZL" Or Standard = "DWA149" Or Standard = "POLDWA" Or Standard = "ENSLOV" _
        Or Standard = "NORVAR" Or Standard = "NEN" Or Standard = "EN13508_Spain" Or Standard = "PES" _
        Or Standard = "WSA2008" Or Standard = "ENFR" Or Standard = "TV3" Or Standard = "PACP4" Or Standard = "AC" Or Standard = "POR" Or Standard = "ENITA" Or Standard = "JP" Or Standard = "FIN" Or Standard = "FIN" _
        Or Standard = "WRC3" Then
                Me.UltraGrid2.Visible = False

            ElseIf Standard = "Dandas" Then

                Me.UltraGrid2.DisplayLayout.Bands(0).Columns("SI_ID").Hidden = True
                Me.UltraGrid2.DisplayLayout.Bands(0).Columns("SI_Section_ID").Hidden = True
                Me.UltraGrid2.DisplayLayout.Bands(0).Columns("SI_InspName").Hidden = True
                Me.UltraGrid2.DisplayLayout.Bands(0).Columns("SI_InspectionDir").Hidden = True
                Me.UltraGrid2.DisplayLayout.Bands(0).Columns("SI_Operator").Hidden = True
                Me.UltraGrid2.DisplayLayout.Bands(0).Columns("SI_InspDate").Hidden = True
                Me.UltraGrid2.DisplayLayout.Bands(0).Columns("SI_Memo").Header.Caption = langSettings.SI_Memo.Caption
                Me.UltraGrid2.DisplayLayout.Bands(0).Columns("SI_Memo").Width = 250
                Me.UltraGrid2.DisplayLayout.Bands(0).Columns("SI_Spare9").Hidden = True
                Me.UltraGrid2.DisplayLayout.Bands(0).Columns("SI_Spare8").Hidden = True
                Me.UltraGrid2.DisplayLayout.Bands(0).Columns("SI_InspMethod").Hidden = True
                Me.UltraGrid2.DisplayLayout.Bands(0).Columns("SI_InUse").Hidden = True
                Me.UltraGrid2.DisplayLayout.Bands(0).Columns("SI_Cleaned").Hidden = True
                Me.UltraGrid2.DisplayLayout.Bands(0).Columns("SI_Weather").Hidden = True
                Me.UltraGrid2.DisplayLayout.Bands(0).Columns("SI_RapportNumber").Header.Caption = langSettings.SI_RapportNumber.Caption
                Me.UltraGrid2.DisplayLayout.Bands(0).Columns("SI_RapportNumber").Width = 250
                Me.UltraGrid2.DisplayLayout.Bands(0).Columns("SI_ReasonOfInspection").Hidden = True
                Me.UltraGrid2.DisplayLayout.Bands(0).Columns("SI_MediaNumber1").Header.Caption = langSettings.SI_MediaNumber1.Caption
                Me.UltraGrid2.DisplayLayout.Bands(0).Columns("SI_Dimension").Hidden = True
                Me.UltraGrid2.DisplayLayout.Bands(0).Columns("SI_Spare2").Hidden = True
                Me.UltraGrid2.DisplayLayout.Bands(0).Columns("SI_Material").Hidden = True

            Else
                Me.UltraGrid2.DisplayLayout.Bands(0).Columns("SI_ID").Hidden = True
                Me.UltraGrid2.DisplayLayout.Bands(0).Columns("SI_Section_ID").Hidden = True
                Me.UltraGrid2.DisplayLayout.Bands(0).Columns("SI_InspName").Hidden = True
                Me.UltraGrid2.DisplayLayout.Bands(0).Columns("SI_InspectionDir").Hidden = True
                Me.UltraGrid2.DisplayLayout.Bands(0).Columns("SI_Operator").Hidden = True
                Me.UltraGrid2.DisplayLayout.Bands(0).Columns("SI_ContractNumber").Hidden = True
                Me.UltraGrid2.DisplayLayout.Bands(0).Columns("SI_JobNumber").Hidden = True
                Me.UltraGrid2.DisplayLayout.Bands(0).Columns("SI_InspDate").Hidden = True
                Me.UltraGrid2.DisplayLayout.Bands(0).Columns("SI_InspectionStartTime").Hidden = True
                Me.UltraGrid2.DisplayLayout.Bands(0).Columns("SI_VCRNumber1").Hidden = True
                Me.UltraGrid2.DisplayLayout.Bands(0).Columns("SI_Present").Hidden = True

                Me.UltraGrid2.DisplayLayout.Bands(0).Columns("SI_ReasonOfInspection").Header.Caption = langSettings.SI_ReasonOfInspection.Caption
                ' Assigning a ValueList makes the reason cell pick from the list built by
                ' UKFillCombo.
                Me.UltraGrid2.DisplayLayout.Bands(0).Columns("SI_ReasonOfInspection").ValueList = strings.UKFillCombo("SI_ReasonOfInspection")
                Me.UltraGrid2.DisplayLayout.Bands(0).Columns("SI_ReasonOfInspection").Width = 80

                Me.UltraGrid2.DisplayLayout.Bands(0).Columns("SI_Cleaned").Hidden = True
                Me.UltraGrid2.DisplayLayout.Bands(0).Columns("SI_Weather").Hidden = True
                Me.UltraGrid2.DisplayLayout.Bands(0).Columns("SI_Vehicle").Hidden = True
                Me.UltraGrid2.DisplayLayout.Bands(0).Columns("SI_Camera").Header.Caption = langSettings.SI_Camera.Caption
                Me.UltraGrid2.DisplayLayout.Bands(0).Columns("SI_Camera").Width = 80
                Me.UltraGrid2.DisplayLayout.Bands(0).Columns("SI_Preset").Header.Caption = langSettings.SI_Preset.Caption
                Me.UltraGrid2.DisplayLayout.Bands(0).Columns("SI_Preset").Width = 80
                Me.UltraGrid2.DisplayLayout.Bands(0).Columns("SI_InspectedLength").Header.Caption = langSettings.SI_InspectedLength.Caption
                Me.UltraGrid2.DisplayLayout.Bands(0).Columns("SI_InspectedLength").Width = 120
                Me.UltraGrid2.DisplayLayout.Bands(0).Columns("SI_Memo").Header.Caption = langSettings.SI_Memo.Caption

                Me.UltraGrid2.DisplayLayout.Bands(0).Columns("SI_Memo").Width = 100
            End If

        Catch ex As Exception
            Exit Try
        End Try

    End Sub

    Private Sub UltraGrid2_AfterCellActivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles UltraGrid2.AfterCellActivate
        Try
            ' Forwards the activation to toggleDropDown, the same helper that decides dropdown
            ' behaviour for the active cell.
            toggleDropDown(sender, e)

        Catch ex As Exception
            Return
        End Try
    End Sub

    Private Sub UltraGrid2_AfterExitEditMode(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UltraGrid2.AfterExitEditMode
        Try
            ' AcceptChanges marks every row of InspectionsOnly unchanged after each edit, so a
            ' later adapter Update on this table finds no pending changes.
            mydataset26.Tables("InspectionsOnly").AcceptChanges()
        Catch ex As Exception
            Return
        End Try
    End Sub

    Private Sub UltraGrid2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles UltraGrid2.KeyDown
        ' Keyboard and mouse handling reuse the shared gridnavigation and mouseUpInGrid helpers
        ' with this grid as sender.
        gridnavigation(sender, e)
    End Sub
    Private Sub UltraGrid2_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles UltraGrid2.MouseUp
        mouseUpInGrid(sender, e)
    End Sub


    Private Sub ButtonLMF_Click(sender As System.Object, e As System.EventArgs) Handles ButtonLMF.Click
        Try
            ' Photo handling is done by bfoto; any exception it raises is ignored here.
            bfoto()

        Catch ex As Exception
            Return
        End Try

    End Sub

    Private Sub ButtonViewPhotos_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonViewPhotos.Click
        Try
            ' Opens Windows Explorer at the project photo folder held in currentprojectfotos.
            System.Diagnostics.Process.Start("explorer.exe", currentprojectfotos)
        Catch ex As Exception
            Return
        End Try

    End Sub

    Private Sub ButtonViewVideos_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonViewVideos.Click
        Try
            ' Same for the project video folder in currentprojectvideos; failures to start
            ' Explorer are ignored.
            System.Diagnostics.Process.Start("explorer.exe", currentprojectvideos)
        Catch ex As Exception
            Return
        End Try
    End Sub

#End Region

End Class

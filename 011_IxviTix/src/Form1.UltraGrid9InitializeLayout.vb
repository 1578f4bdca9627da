' Lays out the first band of the UltraGrid9 grid according to the current value of the Standard
' string, each time the grid raises its InitializeLayout event. A single handler picks one branch.
' For a fixed list of standards the whole grid is hidden. A few named standards hide a set of
' columns and give the rest localized captions, widths and dropdown value lists. Every other value
' gets a default layout. Captions come from the langSettings object and value lists from a
' clsStrings helper created on each call; every column lookup uses a string key, so the bound data
' must expose those column names.
Imports WinCanTG09
Imports Microsoft.Win32
Imports Microsoft.VisualBasic.Compatibility
Imports Microsoft.Win32.RegistryKey

Imports TORLATIXCom
Imports TORLATIX.Tech
Imports Infragistics.Win.UltraWinTree
Imports Infragistics.Win.UltraWinGrid
Imports TORLATIX.PhotoAssistant
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinToolbars
Imports Infragistics.Win.UltraWinExplorerBar
Imports TORLATIX.WinCan
Imports Infragistics.Documents.Excel
Imports Infragistics.Win.UltraWinGrid.ExcelExport
Imports IBaK_ControlPanel

Imports TORLATIX.Data.Standards
Imports System.Data.OleDb
Imports System.ServiceModel

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs whenever the grid initializes its layout, which usually follows binding a data source,
    ''' and reapplies every setting below each time it fires.
    ''' </summary>
    Private Sub UltraGrid9_InitializeLayout(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.InitializeLayoutEventArgs) Handles UltraGrid9.InitializeLayout
        ' The helper is local, so each layout pass builds its dropdown value lists anew rather
        ' than reusing lists from an earlier pass.
        Dim st As New clsStrings

        ' Every column lookup below indexes the band by key. If a key is missing from the bound
        ' band, or a caption or fill method throws, the exception lands in the empty Catch. The
        ' rest of that branch is then skipped, while changes already made stay applied. For
        ' example, if SI_Spare9 were absent under Dandas, SI_Spare8 and every column after it
        ' would keep their default look.
        Try

            ' A match on any one value hides the grid. These values never reach the layout
            ' branches below, so Standard = "FIN" makes the grid invisible and leaves all its
            ' columns untouched. The non-short-circuit Or evaluates every comparison, which costs
            ' only plain string compares.
            If Standard = "Norsok" Or Standard = "NORVAR" Or Standard = "SERB" Or Standard = "RUSSIA" Or Standard = "NEN" Or Standard = "TK" Or Standard = "EN13508_Spain" _
                Or Standard = "PES" Or Standard = "WSA2008" Or Standard = "ENFR" Or Standard = "TV3" Or Standard = "ENSLOV" Or Standard = "PACP4" Or Standard = "AC" Or Standard = "POR" _
                Or Standard = "ENITA" Or Standard = "JP" Or Standard = "FIN" Then
                ' Only visibility changes here. This handler never sets Visible back to True, so a
                ' grid hidden under one of these standards stays hidden through later layout
                ' passes unless other code shows it.
                UltraGrid9.Visible = False
            ElseIf Standard = "ISY_XML" Then
                ' The ISY_XML layout hides identifier, inspection-detail and media columns. It
                ' then captions only SI_Spare3, SI_ReasonOfInspection and SI_Memo; columns this
                ' branch does not mention keep their default header and visibility.
                UltraGrid9.DisplayLayout.Bands(0).Columns("SI_ID").Hidden = True
                UltraGrid9.DisplayLayout.Bands(0).Columns("SI_Section_ID").Hidden = True
                UltraGrid9.DisplayLayout.Bands(0).Columns("SI_InspName").Hidden = True
                UltraGrid9.DisplayLayout.Bands(0).Columns("SI_InspectionDir").Hidden = True
                UltraGrid9.DisplayLayout.Bands(0).Columns("SI_Operator").Hidden = True
                UltraGrid9.DisplayLayout.Bands(0).Columns("SI_InspDate").Hidden = True
                UltraGrid9.DisplayLayout.Bands(0).Columns("SI_InspectionStartTime").Hidden = True
                UltraGrid9.DisplayLayout.Bands(0).Columns("SI_Cleaned").Hidden = True
                UltraGrid9.DisplayLayout.Bands(0).Columns("SI_WaterDrainage").Hidden = True
                UltraGrid9.DisplayLayout.Bands(0).Columns("SI_TapeLocation").Hidden = True
                UltraGrid9.DisplayLayout.Bands(0).Columns("SI_MediaNumber1").Hidden = True
                UltraGrid9.DisplayLayout.Bands(0).Columns("SI_AxialRef").Hidden = True
                ' Header text is taken from the language settings object rather than the column
                ' key, so the visible caption follows the active language.
                UltraGrid9.DisplayLayout.Bands(0).Columns("SI_Spare3").Header.Caption = langSettings.SI_Spare3.Caption
                ' Assigning a ValueList makes the cell edit through a dropdown filled by the
                ' ISYBAU_XML helper for this column key; the same helper also fills
                ' SI_ReasonOfInspection two lines down.
                UltraGrid9.DisplayLayout.Bands(0).Columns("SI_Spare3").ValueList = st.ISYBAU_XMLFillCombo("SI_Spare3")
                UltraGrid9.DisplayLayout.Bands(0).Columns("SI_Spare3").Width = 110
                UltraGrid9.DisplayLayout.Bands(0).Columns("SI_ReasonOfInspection").Header.Caption = langSettings.SI_ReasonOfInspection.Caption
                UltraGrid9.DisplayLayout.Bands(0).Columns("SI_ReasonOfInspection").ValueList = st.ISYBAU_XMLFillCombo("SI_ReasonOfInspection")
                UltraGrid9.DisplayLayout.Bands(0).Columns("SI_ReasonOfInspection").Width = 140
                UltraGrid9.DisplayLayout.Bands(0).Columns("SI_Spare4").Hidden = True
                UltraGrid9.DisplayLayout.Bands(0).Columns("SI_InspectedLength").Hidden = True
                UltraGrid9.DisplayLayout.Bands(0).Columns("SI_Memo").Header.Caption = langSettings.SI_Memo.Caption
                UltraGrid9.DisplayLayout.Bands(0).Columns("SI_Memo").Width = 200
                ' Unlike the ISY96, AZL, DWA149 and POLDWA branches, this one also hides
                ' SI_Weather and SI_Vehicle, so those columns appear only under those other
                ' standards and the default layout leaves Vehicle and Weather hidden as well.
                UltraGrid9.DisplayLayout.Bands(0).Columns("SI_Weather").Hidden = True
                UltraGrid9.DisplayLayout.Bands(0).Columns("SI_Vehicle").Hidden = True
            ElseIf Standard = "DECH" Then
                UltraGrid9.DisplayLayout.Bands(0).Columns("SI_ID").Hidden = True
                UltraGrid9.DisplayLayout.Bands(0).Columns("SI_Section_ID").Hidden = True
                UltraGrid9.DisplayLayout.Bands(0).Columns("SI_InspName").Hidden = True
                UltraGrid9.DisplayLayout.Bands(0).Columns("SI_InspectionDir").Hidden = True
                UltraGrid9.DisplayLayout.Bands(0).Columns("SI_Operator").Hidden = True
                UltraGrid9.DisplayLayout.Bands(0).Columns("SI_InspDate").Hidden = True
                UltraGrid9.DisplayLayout.Bands(0).Columns("SI_InspectionStartTime").Hidden = True
                UltraGrid9.DisplayLayout.Bands(0).Columns("SI_Cleaned").Hidden = True
                UltraGrid9.DisplayLayout.Bands(0).Columns("SI_WaterDrainage").Hidden = True
                UltraGrid9.DisplayLayout.Bands(0).Columns("SI_TapeLocation").Hidden = True
                UltraGrid9.DisplayLayout.Bands(0).Columns("SI_MediaNumber1").Hidden = True
                UltraGrid9.DisplayLayout.Bands(0).Columns("SI_AxialRef").Hidden = True
                UltraGrid9.DisplayLayout.Bands(0).Columns("SI_Spare3").Hidden = True

                UltraGrid9.DisplayLayout.Bands(0).Columns("SI_ReasonOfInspection").Header.Caption = langSettings.SI_ReasonOfInspection.Caption
                UltraGrid9.DisplayLayout.Bands(0).Columns("SI_ReasonOfInspection").ValueList = st.ISYBAU_XMLFillCombo("SI_ReasonOfInspection")
                UltraGrid9.DisplayLayout.Bands(0).Columns("SI_ReasonOfInspection").Width = 140
                UltraGrid9.DisplayLayout.Bands(0).Columns("SI_Spare4").Hidden = True
                UltraGrid9.DisplayLayout.Bands(0).Columns("SI_InspectedLength").Hidden = True
                UltraGrid9.DisplayLayout.Bands(0).Columns("SI_Memo").Header.Caption = langSettings.SI_Memo.Caption
                UltraGrid9.DisplayLayout.Bands(0).Columns("SI_Memo").Width = 200
                UltraGrid9.DisplayLayout.Bands(0).Columns("SI_Weather").Hidden = True
                UltraGrid9.DisplayLayout.Bands(0).Columns("SI_Vehicle").Hidden = True
            ElseIf Standard = "ISY96" Then
                UltraGrid9.DisplayLayout.Bands(0).Columns("SI_ID").Hidden = True
                UltraGrid9.DisplayLayout.Bands(0).Columns("SI_Section_ID").Hidden = True
                UltraGrid9.DisplayLayout.Bands(0).Columns("SI_InspName").Hidden = True
                UltraGrid9.DisplayLayout.Bands(0).Columns("SI_InspectionDir").Hidden = True
                UltraGrid9.DisplayLayout.Bands(0).Columns("SI_Operator").Hidden = True
                UltraGrid9.DisplayLayout.Bands(0).Columns("SI_InspDate").Hidden = True
                UltraGrid9.DisplayLayout.Bands(0).Columns("SI_InspectionStartTime").Hidden = True
                UltraGrid9.DisplayLayout.Bands(0).Columns("SI_Cleaned").Hidden = True
                UltraGrid9.DisplayLayout.Bands(0).Columns("SI_WaterDrainage").Hidden = True
                UltraGrid9.DisplayLayout.Bands(0).Columns("SI_TapeLocation").Hidden = True
                UltraGrid9.DisplayLayout.Bands(0).Columns("SI_MediaNumber1").Hidden = True
                UltraGrid9.DisplayLayout.Bands(0).Columns("SI_AxialRef").Hidden = True

                UltraGrid9.DisplayLayout.Bands(0).Columns("SI_Spare3").Header.Caption = langSettings.SI_Spare3.Caption
                ' SI_Spare3 uses the ISY96-specific list, while SI_ReasonOfInspection below still
                ' uses the ISYBAU_XML list, so changing reason entries for ISY96 means changing
                ' that shared helper and affects ISY_XML and DECH too.
                UltraGrid9.DisplayLayout.Bands(0).Columns("SI_Spare3").ValueList = st.ISY96_FillCombo("SI_Spare3")
                UltraGrid9.DisplayLayout.Bands(0).Columns("SI_Spare3").Width = 110
                UltraGrid9.DisplayLayout.Bands(0).Columns("SI_ReasonOfInspection").Header.Caption = langSettings.SI_ReasonOfInspection.Caption
                UltraGrid9.DisplayLayout.Bands(0).Columns("SI_ReasonOfInspection").ValueList = st.ISYBAU_XMLFillCombo("SI_ReasonOfInspection")
                UltraGrid9.DisplayLayout.Bands(0).Columns("SI_ReasonOfInspection").Width = 140
                UltraGrid9.DisplayLayout.Bands(0).Columns("SI_Spare4").Hidden = True
                UltraGrid9.DisplayLayout.Bands(0).Columns("SI_InspectedLength").Hidden = True
                UltraGrid9.DisplayLayout.Bands(0).Columns("SI_Memo").Header.Caption = langSettings.SI_Memo.Caption
                UltraGrid9.DisplayLayout.Bands(0).Columns("SI_Memo").Width = 200
            ElseIf Standard = "AZL" Then
                UltraGrid9.DisplayLayout.Bands(0).Columns("SI_ID").Hidden = True
                UltraGrid9.DisplayLayout.Bands(0).Columns("SI_Section_ID").Hidden = True
                UltraGrid9.DisplayLayout.Bands(0).Columns("SI_InspName").Hidden = True
                UltraGrid9.DisplayLayout.Bands(0).Columns("SI_InspectionDir").Hidden = True
                UltraGrid9.DisplayLayout.Bands(0).Columns("SI_Operator").Hidden = True
                UltraGrid9.DisplayLayout.Bands(0).Columns("SI_InspDate").Hidden = True
                UltraGrid9.DisplayLayout.Bands(0).Columns("SI_InspectionStartTime").Hidden = True
                UltraGrid9.DisplayLayout.Bands(0).Columns("SI_Cleaned").Hidden = True
                UltraGrid9.DisplayLayout.Bands(0).Columns("SI_WaterDrainage").Hidden = True
                UltraGrid9.DisplayLayout.Bands(0).Columns("SI_TapeLocation").Hidden = True
                UltraGrid9.DisplayLayout.Bands(0).Columns("SI_MediaNumber1").Hidden = True
                UltraGrid9.DisplayLayout.Bands(0).Columns("SI_AxialRef").Hidden = True

                UltraGrid9.DisplayLayout.Bands(0).Columns("SI_Spare3").Header.Caption = langSettings.SI_Spare3.Caption
                UltraGrid9.DisplayLayout.Bands(0).Columns("SI_Spare3").ValueList = st.AZL_FillCombo("SI_Spare3")
                UltraGrid9.DisplayLayout.Bands(0).Columns("SI_Spare3").Width = 110
                UltraGrid9.DisplayLayout.Bands(0).Columns("SI_ReasonOfInspection").Header.Caption = langSettings.SI_ReasonOfInspection.Caption
                UltraGrid9.DisplayLayout.Bands(0).Columns("SI_ReasonOfInspection").ValueList = st.AZL_FillCombo("SI_ReasonOfInspection")
                UltraGrid9.DisplayLayout.Bands(0).Columns("SI_ReasonOfInspection").Width = 140
                UltraGrid9.DisplayLayout.Bands(0).Columns("SI_Spare4").Hidden = True
                UltraGrid9.DisplayLayout.Bands(0).Columns("SI_InspectedLength").Hidden = True
                UltraGrid9.DisplayLayout.Bands(0).Columns("SI_Memo").Header.Caption = langSettings.SI_Memo.Caption
                UltraGrid9.DisplayLayout.Bands(0).Columns("SI_Memo").Width = 200
            ElseIf Standard = "DWA149" Then
                UltraGrid9.DisplayLayout.Bands(0).Columns("SI_ID").Hidden = True
                UltraGrid9.DisplayLayout.Bands(0).Columns("SI_Section_ID").Hidden = True
                UltraGrid9.DisplayLayout.Bands(0).Columns("SI_InspName").Hidden = True
                UltraGrid9.DisplayLayout.Bands(0).Columns("SI_InspectionDir").Hidden = True
                UltraGrid9.DisplayLayout.Bands(0).Columns("SI_Operator").Hidden = True
                UltraGrid9.DisplayLayout.Bands(0).Columns("SI_InspDate").Hidden = True
                UltraGrid9.DisplayLayout.Bands(0).Columns("SI_InspectionStartTime").Hidden = True
                UltraGrid9.DisplayLayout.Bands(0).Columns("SI_Cleaned").Hidden = True
                UltraGrid9.DisplayLayout.Bands(0).Columns("SI_WaterDrainage").Hidden = True
                UltraGrid9.DisplayLayout.Bands(0).Columns("SI_TapeLocation").Hidden = True
                UltraGrid9.DisplayLayout.Bands(0).Columns("SI_MediaNumber1").Hidden = True
                UltraGrid9.DisplayLayout.Bands(0).Columns("SI_AxialRef").Hidden = True

                UltraGrid9.DisplayLayout.Bands(0).Columns("SI_Spare3").Header.Caption = langSettings.SI_Spare3.Caption
                UltraGrid9.DisplayLayout.Bands(0).Columns("SI_Spare3").ValueList = st.DWA149_FillCombo("SI_Spare3")
                UltraGrid9.DisplayLayout.Bands(0).Columns("SI_Spare3").Width = 110
                UltraGrid9.DisplayLayout.Bands(0).Columns("SI_ReasonOfInspection").Header.Caption = langSettings.SI_ReasonOfInspection.Caption
                UltraGrid9.DisplayLayout.Bands(0).Columns("SI_ReasonOfInspection").ValueList = st.DWA149_FillCombo("SI_ReasonOfInspection")
                UltraGrid9.DisplayLayout.Bands(0).Columns("SI_ReasonOfInspection").Width = 140
                UltraGrid9.DisplayLayout.Bands(0).Columns("SI_Spare4").Hidden = True
                UltraGrid9.DisplayLayout.Bands(0).Columns("SI_InspectedLength").Hidden = True
                UltraGrid9.DisplayLayout.Bands(0).Columns("SI_Memo").Header.Caption = langSettings.SI_Memo.Caption
                UltraGrid9.DisplayLayout.Bands(0).Columns("SI_Memo").Width = 200
            ElseIf Standard = "POLDWA" Then
                UltraGrid9.DisplayLayout.Bands(0).Columns("SI_ID").Hidden = True
                UltraGrid9.DisplayLayout.Bands(0).Columns("SI_Section_ID").Hidden = True
                UltraGrid9.DisplayLayout.Bands(0).Columns("SI_InspName").Hidden = True
                UltraGrid9.DisplayLayout.Bands(0).Columns("SI_InspectionDir").Hidden = True
                UltraGrid9.DisplayLayout.Bands(0).Columns("SI_Operator").Hidden = True
                UltraGrid9.DisplayLayout.Bands(0).Columns("SI_InspDate").Hidden = True
                UltraGrid9.DisplayLayout.Bands(0).Columns("SI_InspectionStartTime").Hidden = True
                UltraGrid9.DisplayLayout.Bands(0).Columns("SI_Cleaned").Hidden = True
                UltraGrid9.DisplayLayout.Bands(0).Columns("SI_WaterDrainage").Hidden = True
                UltraGrid9.DisplayLayout.Bands(0).Columns("SI_TapeLocation").Hidden = True
                UltraGrid9.DisplayLayout.Bands(0).Columns("SI_MediaNumber1").Hidden = True
                UltraGrid9.DisplayLayout.Bands(0).Columns("SI_AxialRef").Hidden = True

                UltraGrid9.DisplayLayout.Bands(0).Columns("SI_Spare3").Header.Caption = langSettings.SI_Spare3.Caption
                UltraGrid9.DisplayLayout.Bands(0).Columns("SI_Spare3").ValueList = st.POLDWA_FillCombo("SI_Spare3")
                UltraGrid9.DisplayLayout.Bands(0).Columns("SI_Spare3").Width = 110
                UltraGrid9.DisplayLayout.Bands(0).Columns("SI_ReasonOfInspection").Header.Caption = langSettings.SI_ReasonOfInspection.Caption
                UltraGrid9.DisplayLayout.Bands(0).Columns("SI_ReasonOfInspection").ValueList = st.POLDWA_FillCombo("SI_ReasonOfInspection")
                UltraGrid9.DisplayLayout.Bands(0).Columns("SI_ReasonOfInspection").Width = 140
                UltraGrid9.DisplayLayout.Bands(0).Columns("SI_Spare4").Hidden = True
                UltraGrid9.DisplayLayout.Bands(0).Columns("SI_InspectedLength").Hidden = True
                UltraGrid9.DisplayLayout.Bands(0).Columns("SI_Memo").Header.Caption = langSettings.SI_Memo.Caption
                UltraGrid9.DisplayLayout.Bands(0).Columns("SI_Memo").Width = 200
            ElseIf Standard = "Dandas" Then
                UltraGrid9.DisplayLayout.Bands(0).Columns("SI_ID").Hidden = True
                UltraGrid9.DisplayLayout.Bands(0).Columns("SI_Section_ID").Hidden = True
                UltraGrid9.DisplayLayout.Bands(0).Columns("SI_InspName").Hidden = True
                UltraGrid9.DisplayLayout.Bands(0).Columns("SI_InspectionDir").Hidden = True
                UltraGrid9.DisplayLayout.Bands(0).Columns("SI_Operator").Header.Caption = langSettings.SI_Operator.Caption
                UltraGrid9.DisplayLayout.Bands(0).Columns("SI_Operator").Width = 100
                UltraGrid9.DisplayLayout.Bands(0).Columns("SI_InspDate").Header.Caption = langSettings.SI_InspDate.Caption
                UltraGrid9.DisplayLayout.Bands(0).Columns("SI_InspDate").Width = 100
                UltraGrid9.DisplayLayout.Bands(0).Columns("SI_Memo").Hidden = True
                UltraGrid9.DisplayLayout.Bands(0).Columns("SI_Spare9").Hidden = True
                UltraGrid9.DisplayLayout.Bands(0).Columns("SI_Spare8").Hidden = True
                UltraGrid9.DisplayLayout.Bands(0).Columns("SI_InspMethod").Hidden = True
                UltraGrid9.DisplayLayout.Bands(0).Columns("SI_InUse").Hidden = True
                UltraGrid9.DisplayLayout.Bands(0).Columns("SI_Cleaned").Hidden = True
                UltraGrid9.DisplayLayout.Bands(0).Columns("SI_Weather").Hidden = True
                UltraGrid9.DisplayLayout.Bands(0).Columns("SI_RapportNumber").Hidden = True

                ' No width is set for SI_ReasonOfInspection here, so it keeps whatever width the
                ' grid gave it; only its caption and its Dandas_FillCombo dropdown change.
                UltraGrid9.DisplayLayout.Bands(0).Columns("SI_ReasonOfInspection").Header.Caption = langSettings.SI_ReasonOfInspection.Caption
                UltraGrid9.DisplayLayout.Bands(0).Columns("SI_ReasonOfInspection").ValueList = st.Dandas_FillCombo("SI_ReasonOfInspection")
                ' These four columns are hidden only after the reason column is configured.
                ' Because a failure ends the branch, a missing reason column would also leave
                ' SI_MediaNumber1, SI_Dimension, SI_Spare2 and SI_Material visible.
                UltraGrid9.DisplayLayout.Bands(0).Columns("SI_MediaNumber1").Hidden = True
                UltraGrid9.DisplayLayout.Bands(0).Columns("SI_Dimension").Hidden = True
                UltraGrid9.DisplayLayout.Bands(0).Columns("SI_Spare2").Hidden = True
                UltraGrid9.DisplayLayout.Bands(0).Columns("SI_Material").Hidden = True

            Else
                ' Any Standard value not named in the conditions above lands here, so a new
                ' standard added without its own branch gets this layout.
                UltraGrid9.DisplayLayout.Bands(0).Columns("SI_ID").Hidden = True
                UltraGrid9.DisplayLayout.Bands(0).Columns("SI_Section_ID").Hidden = True
                UltraGrid9.DisplayLayout.Bands(0).Columns("SI_InspName").Hidden = True
                UltraGrid9.DisplayLayout.Bands(0).Columns("SI_InspectionDir").Hidden = True
                UltraGrid9.DisplayLayout.Bands(0).Columns("SI_Operator").Hidden = True
                ' Only this default layout hides SI_ContractNumber, SI_JobNumber, SI_VCRNumber1
                ' and SI_Present; the named branches leave those columns at their defaults.
                UltraGrid9.DisplayLayout.Bands(0).Columns("SI_ContractNumber").Hidden = True
                UltraGrid9.DisplayLayout.Bands(0).Columns("SI_JobNumber").Hidden = True
                UltraGrid9.DisplayLayout.Bands(0).Columns("SI_InspDate").Hidden = True
                UltraGrid9.DisplayLayout.Bands(0).Columns("SI_InspectionStartTime").Hidden = True
                UltraGrid9.DisplayLayout.Bands(0).Columns("SI_VCRNumber1").Hidden = True
                UltraGrid9.DisplayLayout.Bands(0).Columns("SI_Present").Hidden = True
                UltraGrid9.DisplayLayout.Bands(0).Columns("SI_ReasonOfInspection").Header.Caption = langSettings.SI_ReasonOfInspection.Caption
                ' The reason dropdown here comes from UKFillCombo, and its width of 80 is narrower
                ' than the 140 used by the ISY_XML through POLDWA layouts.
                UltraGrid9.DisplayLayout.Bands(0).Columns("SI_ReasonOfInspection").ValueList = st.UKFillCombo("SI_ReasonOfInspection")
                UltraGrid9.DisplayLayout.Bands(0).Columns("SI_ReasonOfInspection").Width = 80
                UltraGrid9.DisplayLayout.Bands(0).Columns("SI_Cleaned").Hidden = True
                UltraGrid9.DisplayLayout.Bands(0).Columns("SI_Weather").Hidden = True
                UltraGrid9.DisplayLayout.Bands(0).Columns("SI_Vehicle").Hidden = True
                ' SI_Camera, SI_Preset and SI_InspectedLength are captioned only in this layout.
                ' The ISY_XML through POLDWA branches hide SI_InspectedLength, and no named branch
                ' touches the camera or preset columns.
                UltraGrid9.DisplayLayout.Bands(0).Columns("SI_Camera").Header.Caption = langSettings.SI_Camera.Caption
                UltraGrid9.DisplayLayout.Bands(0).Columns("SI_Camera").Width = 80
                UltraGrid9.DisplayLayout.Bands(0).Columns("SI_Preset").Header.Caption = langSettings.SI_Preset.Caption
                UltraGrid9.DisplayLayout.Bands(0).Columns("SI_Preset").Width = 80
                UltraGrid9.DisplayLayout.Bands(0).Columns("SI_InspectedLength").Header.Caption = langSettings.SI_InspectedLength.Caption
                UltraGrid9.DisplayLayout.Bands(0).Columns("SI_InspectedLength").Width = 120
                ' SI_Memo gets width 100 here, half the 200 it gets under ISY_XML, DECH, ISY96,
                ' AZL, DWA149 and POLDWA.
                UltraGrid9.DisplayLayout.Bands(0).Columns("SI_Memo").Header.Caption = langSettings.SI_Memo.Caption
                UltraGrid9.DisplayLayout.Bands(0).Columns("SI_Memo").Width = 100
            End If
        Catch ex As Exception

        End Try
    End Sub

End Class

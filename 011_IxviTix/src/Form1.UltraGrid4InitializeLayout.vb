Imports TORLATIX.Tech.CS
Imports IxviTix.clsGeneral
Imports Infragistics.Win.UltraWinGrid
Imports System.Globalization.CultureInfo
Imports Infragistics.Win.UltraWinToolbars
Imports Infragistics.Win.UltraWinGrid.ExcelExport
Imports TORLATIX.DB_Interface
Imports System.Security.Cryptography
Imports Infragistics.Win
Imports System.Runtime.Serialization.Formatters.Binary

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region "GRID Infos"
        ''' <summary>
        ''' Runs when UltraGrid4 raises InitializeLayout and configures only band 0. The Standard
        ''' string picks exactly one branch of the ElseIf chain. Any value that matches none of the
        ''' listed strings falls through to the final Else layout. Nothing in this handler sets
        ''' Hidden back to False or clears a ValueList. So if the same column objects survive a
        ''' change of Standard, a column hidden or given a list by one branch keeps that state under
        ''' another branch.
        ''' </summary>
        Private Sub UltraGrid4_InitializeLayout(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.InitializeLayoutEventArgs) Handles UltraGrid4.InitializeLayout
        ' One clsStrings instance supplies every FillCombo list in this pass. It is created before
        ' the Try, so an exception from its constructor is not swallowed by the Catch below.
        Dim oStr As New clsStrings
        ' The Catch is empty, so any exception from a Columns(...) lookup or a FillCombo call is
        ' discarded without a message. Every line after the failing one in the chosen branch is
        ' skipped. The grid is left partly configured. This is why the order inside each branch
        ' matters.
        Try

            ' The test is plain VB string equality, so it needs the exact text. Under the default
            ' binary comparison, "norsok" or "Norsok " with a trailing space matches no branch and
            ' gets the Else layout. A Standard of Nothing compares equal only to an empty string,
            ' so it also ends in Else. All the literals differ, so at most one branch can match.
            ' Standard is read when the event fires, so changing it later has no effect until the
            ' grid raises InitializeLayout again.
            If Standard = "Norsok" Then
                ' Every branch hides SI_ID, SI_Section_ID and SI_InspName first. These lines stay
                ' in effect even if a later line of the branch throws.
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_ID").Hidden = True
                ' Each Columns(...) call looks the column up by key. If SI_Section_ID were not a
                ' key of band 0, the lookup would throw and the Catch would leave only SI_ID
                ' hidden. None of the Norsok captions, lists or widths would then be applied.
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_Section_ID").Hidden = True
                ' The three identifier hides are repeated at the head of each branch, not done
                ' once before the If. A new branch must copy them, or those columns keep whatever
                ' visibility they already had.
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_InspName").Hidden = True

                ' Header text always comes from langSettings, never from the Standard. Branches
                ' differ only in which columns they hide, their widths, their styles and their
                ' value lists.
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_InspectionDir").Header.Caption = langSettings.SI_InspectionDir.Caption
                ' The drop-down entries for the inspection direction come from the Norsok-specific
                ' fill method. The column key is passed as the argument, and every other branch
                ' follows the same pattern.
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_InspectionDir").ValueList = oStr.NorsokFillCombo("SI_InspectionDir")
                ' Width is set after ValueList. If NorsokFillCombo throws, the direction column
                ' keeps both its previous list and its previous width, and nothing from here to
                ' the end of the branch runs.
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_InspectionDir").Width = 130
                ' Captions are read from langSettings on every pass. If langSettings or its
                ' SI_Operator entry were Nothing, reading Caption would throw. The Catch would
                ' then drop the operator width and every later setting in this branch.
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_Operator").Header.Caption = langSettings.SI_Operator.Caption
                ' Operator width varies by branch. It is 100 here and in most branches, 130 in JP,
                ' and 80 in NEN, EN13508_Spain, PES and POR. The Else layout uses 110, and Dandas
                ' hides the column instead.
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_Operator").Width = 100
                ' Norsok, NORVAR, JP, NEN, EN13508_Spain and PES hide both the contract and job
                ' columns. AC hides only the job column, and the Else layout captions both. Every
                ' other branch leaves the two columns as they are.
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_ContractNumber").Hidden = True
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_JobNumber").Hidden = True
                ' The inspection date width is 130 in Norsok, NORVAR, FIN and JP and 100 in every
                ' other branch that sets it. Dandas hides the date column instead of sizing it.
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_InspDate").Header.Caption = langSettings.SI_InspDate.Caption
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_InspDate").Width = 130
                ' The start time width is 120 in Norsok, NORVAR, FIN and JP and 100 in the other
                ' branches that set it. Dandas sets no width, caption or style on this column.
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_InspectionStartTime").Header.Caption = langSettings.SI_InspectionStartTime.Caption
                ' The caption and width lines come before the DateTime style. If either of them
                ' threw, the start-time column would also keep its previous editor.
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_InspectionStartTime").Width = 120
                ' The DateTime style gives the start-time cell a date-time editor. Every branch
                ' applies it except Dandas, which leaves the start-time column as it is.
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_InspectionStartTime").Style = Infragistics.Win.UltraWinGrid.ColumnStyle.DateTime
                ' SI_VCRNumber1 is hidden by Norsok, NORVAR, JP, NEN, EN13508_Spain, PES, PACP4,
                ' WSA2008 and the Else layout. The remaining branches leave it untouched.
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_VCRNumber1").Hidden = True
                ' SI_Present is hidden only by Norsok, NORVAR, JP, NEN, EN13508_Spain, PES and the
                ' Else layout.
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_Present").Hidden = True
                ' Norsok is the only branch that gives SI_ReasonOfInspection a caption and width.
                ' Other branches either hide it or leave it with its existing header.
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_ReasonOfInspection").Header.Caption = langSettings.SI_ReasonOfInspection.Caption
                ' 120 is the only width given to SI_ReasonOfInspection in this handler. FIN, POR,
                ' ENITA, ENFR, PACP4, TV3, ENSLOV and AC neither hide nor size it. Every remaining
                ' branch besides Norsok hides it.
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_ReasonOfInspection").Width = 120
                ' SI_Cleaned is hidden by every branch except ENFR and ENSLOV. It is one of the
                ' few columns whose state is almost the same across standards.
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_Cleaned").Hidden = True
                ' SI_Weather is hidden by Norsok, NORVAR, JP, NEN, EN13508_Spain, PES, POR, DECH,
                ' ISY_XML, Dandas and the Else layout. The other branches leave it as it is.
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_Weather").Hidden = True
                ' SI_Vehicle is hidden by Norsok, NORVAR, JP, NEN, EN13508_Spain, PES, ISY_XML and
                ' the Else layout. DECH captions it instead, and the rest leave it untouched.
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_Vehicle").Hidden = True
                ' SI_Camera and SI_Preset are hidden together, by the same seven layouts that hide
                ' SI_Present. No other branch mentions them.
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_Camera").Hidden = True
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_Preset").Hidden = True
                ' SI_InspectedLength is hidden by most branches. The exceptions are FIN, TK, TV3,
                ' ENSLOV and Dandas, which leave it in its current state.
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_InspectedLength").Hidden = True
                ' The memo column stays visible only under Norsok, NEN, EN13508_Spain and PES,
                ' which caption it. Every other branch hides it.
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_Memo").Header.Caption = langSettings.SI_Memo.Caption
                ' Memo width is Width - Width * 0.6, which is 40% of the grid's current width,
                ' rounded by CInt. For example, a width of 1000 gives 1000 - 600 = 400, and a
                ' width of 1003 gives 1003 - 601.8 = 401.2, which becomes 401. The value is read
                ' once each time this event runs. A later resize does not change it here. Every
                ' other width in this handler is a fixed number.
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_Memo").Width = CInt(UltraGrid4.Width - UltraGrid4.Width * 0.6)
            ElseIf Standard = "NORVAR" Then
                ' Same start as Norsok but with the NORVAR list. SI_ReasonOfInspection and SI_Memo
                ' are hidden here, so only the direction, operator, date and start-time columns
                ' get captions.
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_ID").Hidden = True
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_Section_ID").Hidden = True
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_InspName").Hidden = True

                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_InspectionDir").Header.Caption = langSettings.SI_InspectionDir.Caption
                ' NORVAR has its own fill method. The direction list is not shared with Norsok
                ' even though the surrounding settings match.
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_InspectionDir").ValueList = oStr.NORVAR_FillCombo("SI_InspectionDir")
                ' Width 130 for the direction column is shared by every branch from Norsok through
                ' ENITA that keeps the column visible.
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_InspectionDir").Width = 130
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_Operator").Header.Caption = langSettings.SI_Operator.Caption
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_Operator").Width = 100
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_ContractNumber").Hidden = True
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_JobNumber").Hidden = True
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_InspDate").Header.Caption = langSettings.SI_InspDate.Caption
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_InspDate").Width = 130
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_InspectionStartTime").Header.Caption = langSettings.SI_InspectionStartTime.Caption
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_InspectionStartTime").Width = 120
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_InspectionStartTime").Style = Infragistics.Win.UltraWinGrid.ColumnStyle.DateTime
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_VCRNumber1").Hidden = True
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_Present").Hidden = True
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_ReasonOfInspection").Hidden = True
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_Cleaned").Hidden = True
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_Weather").Hidden = True
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_Vehicle").Hidden = True
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_Camera").Hidden = True
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_Preset").Hidden = True
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_InspectedLength").Hidden = True
                ' Memo is the last hide in this list. A missing key anywhere above leaves the memo
                ' column visible, with whatever width it already had.
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_Memo").Hidden = True
            ElseIf Standard = "FIN" Then
                ' FIN hides SI_InspectionDir and attaches no value list to it. It leaves
                ' SI_ContractNumber, SI_JobNumber, SI_VCRNumber1, SI_Present,
                ' SI_ReasonOfInspection, SI_Weather, SI_Vehicle, SI_Camera, SI_Preset and
                ' SI_InspectedLength untouched, so they keep their existing visibility and
                ' headers.
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_ID").Hidden = True
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_Section_ID").Hidden = True
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_InspName").Hidden = True

                ' Hiding the column and then setting its width 130 has no visible effect in this
                ' pass. The width shows only if the column is made visible outside this handler.
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_InspectionDir").Hidden = True
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_InspectionDir").Width = 130
                ' FIN sets the same operator, date and start-time captions as the other branches,
                ' and uses the Norsok widths 100, 130 and 120 for them.
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_Operator").Header.Caption = langSettings.SI_Operator.Caption
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_Operator").Width = 100
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_InspDate").Header.Caption = langSettings.SI_InspDate.Caption
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_InspDate").Width = 130
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_InspectionStartTime").Header.Caption = langSettings.SI_InspectionStartTime.Caption
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_InspectionStartTime").Width = 120
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_InspectionStartTime").Style = Infragistics.Win.UltraWinGrid.ColumnStyle.DateTime
                ' FIN hides only SI_Memo and SI_Cleaned beyond the three identifier columns.
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_Memo").Hidden = True
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_Cleaned").Hidden = True

            ElseIf Standard = "JP" Then
                ' JP hides exactly the same set of columns as NORVAR. It differs only in using the
                ' JP list and in giving SI_Operator a width of 130 instead of 100.
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_ID").Hidden = True
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_Section_ID").Hidden = True
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_InspName").Hidden = True

                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_InspectionDir").Header.Caption = langSettings.SI_InspectionDir.Caption
                ' The same SI_InspectionDir key is passed as in the other branches. The entries
                ' differ only because a different fill method is called.
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_InspectionDir").ValueList = oStr.JP_FillCombo("SI_InspectionDir")
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_InspectionDir").Width = 130
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_Operator").Header.Caption = langSettings.SI_Operator.Caption
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_Operator").Width = 130
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_ContractNumber").Hidden = True
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_JobNumber").Hidden = True
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_InspDate").Header.Caption = langSettings.SI_InspDate.Caption
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_InspDate").Width = 130
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_InspectionStartTime").Header.Caption = langSettings.SI_InspectionStartTime.Caption
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_InspectionStartTime").Width = 120
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_InspectionStartTime").Style = Infragistics.Win.UltraWinGrid.ColumnStyle.DateTime
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_VCRNumber1").Hidden = True
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_Present").Hidden = True
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_ReasonOfInspection").Hidden = True
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_Cleaned").Hidden = True
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_Weather").Hidden = True
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_Vehicle").Hidden = True
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_Camera").Hidden = True
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_Preset").Hidden = True
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_InspectedLength").Hidden = True
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_Memo").Hidden = True

            ElseIf Standard = "NEN" Then 'NEN 1999
                ' NEN hides SI_InspectionDir, so no direction list is attached. It uses the
                ' narrower widths of 80 for the operator and 100 for the date and start time.
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_ID").Hidden = True
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_Section_ID").Hidden = True
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_InspName").Hidden = True
                ' NEN, SERB and RUSSIA hide the direction column without setting its width. FIN
                ' and Dandas hide it and still assign one.
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_InspectionDir").Hidden = True
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_Operator").Header.Caption = langSettings.SI_Operator.Caption
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_Operator").Width = 80
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_ContractNumber").Hidden = True
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_JobNumber").Hidden = True
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_InspDate").Header.Caption = langSettings.SI_InspDate.Caption
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_InspDate").Width = 100
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_InspectionStartTime").Header.Caption = langSettings.SI_InspectionStartTime.Caption
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_InspectionStartTime").Width = 100
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_InspectionStartTime").Style = Infragistics.Win.UltraWinGrid.ColumnStyle.DateTime
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_VCRNumber1").Hidden = True
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_Present").Hidden = True
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_ReasonOfInspection").Hidden = True
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_Cleaned").Hidden = True
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_Weather").Hidden = True
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_Vehicle").Hidden = True
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_Camera").Hidden = True
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_Preset").Hidden = True
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_InspectedLength").Hidden = True
                ' SI_Memo gets a caption but no width, so it keeps whatever width the grid already
                ' gives it. Only the Norsok branch sizes the memo column.
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_Memo").Header.Caption = langSettings.SI_Memo.Caption
            ElseIf Standard = "EN13508_Spain" Then
                ' EN13508_Spain and PES set exactly the same properties, including the
                ' ESNEFillCombo direction list. A change made to one branch alone makes the two
                ' layouts differ.
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_ID").Hidden = True
                ' EN13508_Spain differs from NEN only in showing the direction column with the
                ' ESNE list at width 130. Its operator, date and start-time widths, its hidden set
                ' and its memo caption match NEN.
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_Section_ID").Hidden = True
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_InspName").Hidden = True
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_InspectionDir").Header.Caption = langSettings.SI_InspectionDir.Caption
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_InspectionDir").ValueList = oStr.ESNEFillCombo("SI_InspectionDir")
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_InspectionDir").Width = 130
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_Operator").Header.Caption = langSettings.SI_Operator.Caption
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_Operator").Width = 80
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_ContractNumber").Hidden = True
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_JobNumber").Hidden = True
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_InspDate").Header.Caption = langSettings.SI_InspDate.Caption
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_InspDate").Width = 100
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_InspectionStartTime").Header.Caption = langSettings.SI_InspectionStartTime.Caption
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_InspectionStartTime").Width = 100
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_InspectionStartTime").Style = Infragistics.Win.UltraWinGrid.ColumnStyle.DateTime
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_VCRNumber1").Hidden = True
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_Present").Hidden = True
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_ReasonOfInspection").Hidden = True
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_Cleaned").Hidden = True
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_Weather").Hidden = True
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_Vehicle").Hidden = True
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_Camera").Hidden = True
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_Preset").Hidden = True
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_InspectedLength").Hidden = True
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_Memo").Header.Caption = langSettings.SI_Memo.Caption
            ElseIf Standard = "PES" Then
                ' Same settings, line for line, as the EN13508_Spain branch above, including the
                ' shared ESNEFillCombo list.
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_ID").Hidden = True
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_Section_ID").Hidden = True
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_InspName").Hidden = True
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_InspectionDir").Header.Caption = langSettings.SI_InspectionDir.Caption
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_InspectionDir").ValueList = oStr.ESNEFillCombo("SI_InspectionDir")
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_InspectionDir").Width = 130
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_Operator").Header.Caption = langSettings.SI_Operator.Caption
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_Operator").Width = 80
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_ContractNumber").Hidden = True
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_JobNumber").Hidden = True
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_InspDate").Header.Caption = langSettings.SI_InspDate.Caption
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_InspDate").Width = 100
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_InspectionStartTime").Header.Caption = langSettings.SI_InspectionStartTime.Caption
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_InspectionStartTime").Width = 100
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_InspectionStartTime").Style = Infragistics.Win.UltraWinGrid.ColumnStyle.DateTime
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_VCRNumber1").Hidden = True
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_Present").Hidden = True
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_ReasonOfInspection").Hidden = True
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_Cleaned").Hidden = True
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_Weather").Hidden = True
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_Vehicle").Hidden = True
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_Camera").Hidden = True
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_Preset").Hidden = True
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_InspectedLength").Hidden = True
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_Memo").Header.Caption = langSettings.SI_Memo.Caption
            ElseIf Standard = "POR" Then
                ' POR hides only SI_Cleaned, SI_Weather, SI_InspectedLength and SI_Memo beyond the
                ' identifier columns. Contract, job, VCR, presence, reason, vehicle, camera and
                ' preset columns stay as the grid already has them.
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_ID").Hidden = True
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_Section_ID").Hidden = True
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_InspName").Hidden = True
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_InspectionDir").Header.Caption = langSettings.SI_InspectionDir.Caption
                ' If POR_FillCombo throws, the identifier hides and the direction caption above
                ' stay applied. Every line from the width onward is skipped.
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_InspectionDir").ValueList = oStr.POR_FillCombo("SI_InspectionDir")
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_InspectionDir").Width = 130
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_Operator").Header.Caption = langSettings.SI_Operator.Caption
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_Operator").Width = 80
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_InspDate").Header.Caption = langSettings.SI_InspDate.Caption
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_InspDate").Width = 100
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_InspectionStartTime").Header.Caption = langSettings.SI_InspectionStartTime.Caption
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_InspectionStartTime").Width = 100
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_InspectionStartTime").Style = Infragistics.Win.UltraWinGrid.ColumnStyle.DateTime
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_Cleaned").Hidden = True
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_Weather").Hidden = True
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_InspectedLength").Hidden = True
                ' The memo hide comes last. A missing SI_Cleaned, SI_Weather or SI_InspectedLength
                ' key therefore leaves the memo column visible.
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_Memo").Hidden = True
            ElseIf Standard = "DECH" Then 'ISYBAU-XML
                ' DECH and ISY_XML share the ISYBAU_XMLFillCombo list. This group also hides
                ' SI_WaterDrainage, SI_TapeLocation, SI_MediaNumber1, SI_AxialRef, SI_Spare3 and
                ' SI_Spare4. If any of these keys is absent from band 0, the lookup ends the
                ' branch through the empty Catch.
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_ID").Hidden = True
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_Section_ID").Hidden = True
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_InspName").Hidden = True
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_InspectionDir").Header.Caption = langSettings.SI_InspectionDir.Caption
                ' DECH and ISY_XML call the same method with the same key. Switching between these
                ' two standards changes only the vehicle column.
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_InspectionDir").ValueList = oStr.ISYBAU_XMLFillCombo("SI_InspectionDir")
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_InspectionDir").Width = 130
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_Operator").Header.Caption = langSettings.SI_Operator.Caption
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_Operator").Width = 100
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_InspDate").Header.Caption = langSettings.SI_InspDate.Caption
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_InspDate").Width = 100
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_InspectionStartTime").Header.Caption = langSettings.SI_InspectionStartTime.Caption
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_InspectionStartTime").Width = 100
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_InspectionStartTime").Style = Infragistics.Win.UltraWinGrid.ColumnStyle.DateTime
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_Cleaned").Hidden = True
                ' SI_WaterDrainage through SI_Spare4 are hidden in this order by DECH, ISY_XML,
                ' ISY96, SERB, RUSSIA, AZL, DWA149 and POLDWA. WSA2008 hides only SI_WaterDrainage
                ' of this group, and Dandas hides only SI_MediaNumber1.
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_WaterDrainage").Hidden = True
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_TapeLocation").Hidden = True
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_MediaNumber1").Hidden = True
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_AxialRef").Hidden = True
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_Spare3").Hidden = True
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_Spare4").Hidden = True
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_InspectedLength").Hidden = True
                ' Memo, reason and weather are hidden after the six extra keys. If any of those
                ' keys is absent, these three stay in their previous state, and the DECH vehicle
                ' caption and width are skipped too.
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_Memo").Hidden = True
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_ReasonOfInspection").Hidden = True
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_Weather").Hidden = True
                ' This is the only difference from the ISY_XML branch. DECH shows SI_Vehicle with
                ' a caption and a width of 100, where ISY_XML hides it.
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_Vehicle").Header.Caption = langSettings.SI_Vehicle.Caption
                ' This is the only place in the handler that sizes SI_Vehicle.
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_Vehicle").Width = 100

            ElseIf Standard = "ISY_XML" Then 'ISYBAU-XML
                ' Same settings as DECH except that SI_Vehicle is hidden rather than captioned.
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_ID").Hidden = True
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_Section_ID").Hidden = True
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_InspName").Hidden = True
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_InspectionDir").Header.Caption = langSettings.SI_InspectionDir.Caption
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_InspectionDir").ValueList = oStr.ISYBAU_XMLFillCombo("SI_InspectionDir")
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_InspectionDir").Width = 130
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_Operator").Header.Caption = langSettings.SI_Operator.Caption
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_Operator").Width = 100
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_InspDate").Header.Caption = langSettings.SI_InspDate.Caption
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_InspDate").Width = 100
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_InspectionStartTime").Header.Caption = langSettings.SI_InspectionStartTime.Caption
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_InspectionStartTime").Width = 100
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_InspectionStartTime").Style = Infragistics.Win.UltraWinGrid.ColumnStyle.DateTime
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_Cleaned").Hidden = True
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_WaterDrainage").Hidden = True
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_TapeLocation").Hidden = True
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_MediaNumber1").Hidden = True
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_AxialRef").Hidden = True
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_Spare3").Hidden = True
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_Spare4").Hidden = True
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_InspectedLength").Hidden = True
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_Memo").Hidden = True
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_ReasonOfInspection").Hidden = True
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_Weather").Hidden = True
                ' The vehicle hide is the last line of ISY_XML, so a missing key anywhere above
                ' leaves SI_Vehicle visible.
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_Vehicle").Hidden = True

            ElseIf Standard = "ISY96" Then 'ISYBAU
                ' ISY96 uses its own direction list. It hides the same columns as ISY_XML except
                ' SI_Weather and SI_Vehicle, which it leaves untouched.
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_ID").Hidden = True
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_Section_ID").Hidden = True
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_InspName").Hidden = True
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_InspectionDir").Header.Caption = langSettings.SI_InspectionDir.Caption
                ' ISY96_FillCombo is a different method from the ISYBAU_XMLFillCombo used by DECH
                ' and ISY_XML. The two ISYBAU variants can therefore offer different direction
                ' entries.
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_InspectionDir").ValueList = oStr.ISY96_FillCombo("SI_InspectionDir")
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_InspectionDir").Width = 130
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_Operator").Header.Caption = langSettings.SI_Operator.Caption
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_Operator").Width = 100
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_InspDate").Header.Caption = langSettings.SI_InspDate.Caption
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_InspDate").Width = 100
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_InspectionStartTime").Header.Caption = langSettings.SI_InspectionStartTime.Caption
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_InspectionStartTime").Width = 100
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_InspectionStartTime").Style = Infragistics.Win.UltraWinGrid.ColumnStyle.DateTime
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_Cleaned").Hidden = True
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_WaterDrainage").Hidden = True
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_TapeLocation").Hidden = True
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_MediaNumber1").Hidden = True
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_AxialRef").Hidden = True
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_Spare3").Hidden = True
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_Spare4").Hidden = True
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_InspectedLength").Hidden = True
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_Memo").Hidden = True
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_ReasonOfInspection").Hidden = True
            ElseIf Standard = "SERB" Then 'Serbian
                ' SERB hides SI_InspectionDir instead of attaching a list. Apart from that it
                ' hides the same columns as ISY96.
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_ID").Hidden = True
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_Section_ID").Hidden = True
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_InspName").Hidden = True
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_InspectionDir").Hidden = True
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_Operator").Header.Caption = langSettings.SI_Operator.Caption
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_Operator").Width = 100
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_InspDate").Header.Caption = langSettings.SI_InspDate.Caption
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_InspDate").Width = 100
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_InspectionStartTime").Header.Caption = langSettings.SI_InspectionStartTime.Caption
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_InspectionStartTime").Width = 100
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_InspectionStartTime").Style = Infragistics.Win.UltraWinGrid.ColumnStyle.DateTime
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_Cleaned").Hidden = True
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_WaterDrainage").Hidden = True
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_TapeLocation").Hidden = True
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_MediaNumber1").Hidden = True
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_AxialRef").Hidden = True
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_Spare3").Hidden = True
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_Spare4").Hidden = True
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_InspectedLength").Hidden = True
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_Memo").Hidden = True
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_ReasonOfInspection").Hidden = True
            ElseIf Standard = "RUSSIA" Then
                ' Same settings, line for line, as the SERB branch above.
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_ID").Hidden = True
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_Section_ID").Hidden = True
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_InspName").Hidden = True
                ' RUSSIA attaches no direction list. Because the column is hidden, its list stays
                ' whatever it was before this pass.
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_InspectionDir").Hidden = True
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_Operator").Header.Caption = langSettings.SI_Operator.Caption
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_Operator").Width = 100
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_InspDate").Header.Caption = langSettings.SI_InspDate.Caption
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_InspDate").Width = 100
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_InspectionStartTime").Header.Caption = langSettings.SI_InspectionStartTime.Caption
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_InspectionStartTime").Width = 100
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_InspectionStartTime").Style = Infragistics.Win.UltraWinGrid.ColumnStyle.DateTime
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_Cleaned").Hidden = True
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_WaterDrainage").Hidden = True
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_TapeLocation").Hidden = True
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_MediaNumber1").Hidden = True
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_AxialRef").Hidden = True
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_Spare3").Hidden = True
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_Spare4").Hidden = True
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_InspectedLength").Hidden = True
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_Memo").Hidden = True
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_ReasonOfInspection").Hidden = True
            ElseIf Standard = "TK" Then 'TK
                ' TK hides only SI_Cleaned, SI_Memo and SI_ReasonOfInspection beyond the
                ' identifier columns. The ISYBAU-style extra columns keep their existing state.
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_ID").Hidden = True
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_Section_ID").Hidden = True
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_InspName").Hidden = True
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_InspectionDir").Header.Caption = langSettings.SI_InspectionDir.Caption
                ' TK takes its direction list from TK_FillCombo. A failure there skips the width,
                ' all three caption-and-width pairs and the three hides below.
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_InspectionDir").ValueList = oStr.TK_FillCombo("SI_InspectionDir")
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_InspectionDir").Width = 130
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_Operator").Header.Caption = langSettings.SI_Operator.Caption
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_Operator").Width = 100
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_InspDate").Header.Caption = langSettings.SI_InspDate.Caption
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_InspDate").Width = 100
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_InspectionStartTime").Header.Caption = langSettings.SI_InspectionStartTime.Caption
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_InspectionStartTime").Width = 100
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_InspectionStartTime").Style = Infragistics.Win.UltraWinGrid.ColumnStyle.DateTime
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_Cleaned").Hidden = True
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_Memo").Hidden = True
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_ReasonOfInspection").Hidden = True
            ElseIf Standard = "AZL" Then  'AZL 
                ' AZL hides the same columns as ISY96. Only the direction list source differs.
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_ID").Hidden = True
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_Section_ID").Hidden = True
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_InspName").Hidden = True
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_InspectionDir").Header.Caption = langSettings.SI_InspectionDir.Caption
                ' AZL, DWA149 and POLDWA share the same hidden set and widths. Each calls its own
                ' fill method, so a change to one of their layouts must be repeated in the others
                ' to keep them equal.
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_InspectionDir").ValueList = oStr.AZL_FillCombo("SI_InspectionDir")
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_InspectionDir").Width = 130
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_Operator").Header.Caption = langSettings.SI_Operator.Caption
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_Operator").Width = 100
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_InspDate").Header.Caption = langSettings.SI_InspDate.Caption
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_InspDate").Width = 100
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_InspectionStartTime").Header.Caption = langSettings.SI_InspectionStartTime.Caption
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_InspectionStartTime").Width = 100
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_InspectionStartTime").Style = Infragistics.Win.UltraWinGrid.ColumnStyle.DateTime
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_Cleaned").Hidden = True
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_WaterDrainage").Hidden = True
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_TapeLocation").Hidden = True
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_MediaNumber1").Hidden = True
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_AxialRef").Hidden = True
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_Spare3").Hidden = True
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_Spare4").Hidden = True
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_InspectedLength").Hidden = True
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_Memo").Hidden = True
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_ReasonOfInspection").Hidden = True
                'DWA149
            ElseIf Standard = "DWA149" Then
                ' DWA149 matches the AZL branch except for the DWA149 direction list.
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_ID").Hidden = True
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_Section_ID").Hidden = True
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_InspName").Hidden = True
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_InspectionDir").Header.Caption = langSettings.SI_InspectionDir.Caption
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_InspectionDir").ValueList = oStr.DWA149_FillCombo("SI_InspectionDir")
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_InspectionDir").Width = 130
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_Operator").Header.Caption = langSettings.SI_Operator.Caption
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_Operator").Width = 100
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_InspDate").Header.Caption = langSettings.SI_InspDate.Caption
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_InspDate").Width = 100
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_InspectionStartTime").Header.Caption = langSettings.SI_InspectionStartTime.Caption
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_InspectionStartTime").Width = 100
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_InspectionStartTime").Style = Infragistics.Win.UltraWinGrid.ColumnStyle.DateTime
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_Cleaned").Hidden = True
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_WaterDrainage").Hidden = True
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_TapeLocation").Hidden = True
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_MediaNumber1").Hidden = True
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_AxialRef").Hidden = True
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_Spare3").Hidden = True
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_Spare4").Hidden = True
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_InspectedLength").Hidden = True
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_Memo").Hidden = True
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_ReasonOfInspection").Hidden = True
            ElseIf Standard = "POLDWA" Then
                'DWA149
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_ID").Hidden = True
                ' POLDWA matches the DWA149 branch except that the direction list comes from
                ' POLDWA_FillCombo.
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_Section_ID").Hidden = True
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_InspName").Hidden = True
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_InspectionDir").Header.Caption = langSettings.SI_InspectionDir.Caption
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_InspectionDir").ValueList = oStr.POLDWA_FillCombo("SI_InspectionDir")
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_InspectionDir").Width = 130
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_Operator").Header.Caption = langSettings.SI_Operator.Caption
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_Operator").Width = 100
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_InspDate").Header.Caption = langSettings.SI_InspDate.Caption
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_InspDate").Width = 100
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_InspectionStartTime").Header.Caption = langSettings.SI_InspectionStartTime.Caption
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_InspectionStartTime").Width = 100
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_InspectionStartTime").Style = Infragistics.Win.UltraWinGrid.ColumnStyle.DateTime
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_Cleaned").Hidden = True
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_WaterDrainage").Hidden = True
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_TapeLocation").Hidden = True
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_MediaNumber1").Hidden = True
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_AxialRef").Hidden = True
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_Spare3").Hidden = True
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_Spare4").Hidden = True
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_InspectedLength").Hidden = True
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_Memo").Hidden = True
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_ReasonOfInspection").Hidden = True
            ElseIf Standard = "ENITA" Then
                'EnOrm
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_ID").Hidden = True
                ' ENITA hides SI_Cleaned, SI_InspectedLength and SI_Memo. SI_ReasonOfInspection
                ' and the contract and job columns stay as the grid already has them.
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_Section_ID").Hidden = True
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_InspName").Hidden = True
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_InspectionDir").Header.Caption = langSettings.SI_InspectionDir.Caption
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_InspectionDir").ValueList = oStr.ENITA_FillCombo("SI_InspectionDir")
                ' ENITA is the last branch in the chain to give the direction column 130. Every
                ' later branch that sizes it uses 160, apart from the Else layout.
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_InspectionDir").Width = 130
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_Operator").Header.Caption = langSettings.SI_Operator.Caption
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_Operator").Width = 100
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_InspDate").Header.Caption = langSettings.SI_InspDate.Caption
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_InspDate").Width = 100
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_InspectionStartTime").Header.Caption = langSettings.SI_InspectionStartTime.Caption
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_InspectionStartTime").Width = 100
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_InspectionStartTime").Style = Infragistics.Win.UltraWinGrid.ColumnStyle.DateTime
                ' The three hides come after all the caption and width settings. Any failure above
                ' leaves SI_Cleaned, SI_InspectedLength and SI_Memo unhidden.
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_Cleaned").Hidden = True
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_InspectedLength").Hidden = True
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_Memo").Hidden = True
            ElseIf Standard = "ENFR" Then
                'EnOrm
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_ID").Hidden = True
                ' ENFR widens SI_InspectionDir to 160. Unlike ENITA it does not hide SI_Cleaned,
                ' so that column stays in its existing state.
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_Section_ID").Hidden = True
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_InspName").Hidden = True
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_InspectionDir").Header.Caption = langSettings.SI_InspectionDir.Caption
                ' ENFR draws its list from ENFR_FillCombo. ENFR does not hide
                ' SI_ReasonOfInspection either, so that column keeps its previous header and
                ' width.
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_InspectionDir").ValueList = oStr.ENFR_FillCombo("SI_InspectionDir")
                ' From ENFR on, most branches use 160 for the direction column. Earlier ones use
                ' 130, and the Else layout uses 80.
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_InspectionDir").Width = 160
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_Operator").Header.Caption = langSettings.SI_Operator.Caption
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_Operator").Width = 100
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_InspDate").Header.Caption = langSettings.SI_InspDate.Caption
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_InspDate").Width = 100
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_InspectionStartTime").Header.Caption = langSettings.SI_InspectionStartTime.Caption
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_InspectionStartTime").Width = 100
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_InspectionStartTime").Style = Infragistics.Win.UltraWinGrid.ColumnStyle.DateTime
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_InspectedLength").Hidden = True
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_Memo").Hidden = True

            ElseIf Standard = "PACP4" Then
                'PACP4
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_ID").Hidden = True
                ' PACP4 and WSA2008 hide SI_AddInfo, a key no other branch touches. These hides
                ' come before the direction setup. If SI_AddInfo were missing, the Catch would
                ' also skip the caption, list, widths and DateTime style that follow.
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_Section_ID").Hidden = True
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_InspName").Hidden = True

                ' PACP4 and WSA2008 hide SI_Cleaned in this early group, not after the start-time
                ' settings. It is therefore hidden even if the direction setup later fails.
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_Cleaned").Hidden = True
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_AddInfo").Hidden = True
                ' SI_VCRNumber1 is hidden after SI_AddInfo, so a missing SI_AddInfo key would
                ' leave it visible as well.
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_VCRNumber1").Hidden = True


                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_InspectionDir").Header.Caption = langSettings.SI_InspectionDir.Caption
                ' PACP4_FillCombo supplies the list. Both this branch and WSA2008 give the
                ' direction column width 160.
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_InspectionDir").ValueList = oStr.PACP4_FillCombo("SI_InspectionDir")
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_InspectionDir").Width = 160
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_Operator").Header.Caption = langSettings.SI_Operator.Caption
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_Operator").Width = 100
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_InspDate").Header.Caption = langSettings.SI_InspDate.Caption
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_InspDate").Width = 100
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_InspectionStartTime").Header.Caption = langSettings.SI_InspectionStartTime.Caption
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_InspectionStartTime").Width = 100
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_InspectionStartTime").Style = Infragistics.Win.UltraWinGrid.ColumnStyle.DateTime
                ' PACP4 leaves SI_ReasonOfInspection and SI_WaterDrainage untouched. This is where
                ' it differs from WSA2008.
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_InspectedLength").Hidden = True
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_Memo").Hidden = True

            ElseIf Standard = "WSA2008" Then
                ' Same leading hides as PACP4, including SI_AddInfo, with the WSA2008 direction
                ' list.
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_ID").Hidden = True
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_Section_ID").Hidden = True
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_InspName").Hidden = True

                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_Cleaned").Hidden = True
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_AddInfo").Hidden = True
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_VCRNumber1").Hidden = True

                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_InspectionDir").Header.Caption = langSettings.SI_InspectionDir.Caption
                ' The WSA2008 list comes from its own fill method. The hides and widths around it
                ' repeat PACP4 up to the memo line.
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_InspectionDir").ValueList = oStr.WSA2008_FillCombo("SI_InspectionDir")
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_InspectionDir").Width = 160
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_Operator").Header.Caption = langSettings.SI_Operator.Caption
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_Operator").Width = 100
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_InspDate").Header.Caption = langSettings.SI_InspDate.Caption
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_InspDate").Width = 100
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_InspectionStartTime").Header.Caption = langSettings.SI_InspectionStartTime.Caption
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_InspectionStartTime").Width = 100
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_InspectionStartTime").Style = Infragistics.Win.UltraWinGrid.ColumnStyle.DateTime
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_InspectedLength").Hidden = True
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_Memo").Hidden = True
                ' These two hides are the only difference from the PACP4 branch besides the list
                ' source.
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_ReasonOfInspection").Hidden = True
                ' SI_WaterDrainage is hidden last, after the reason column. A missing
                ' SI_ReasonOfInspection key would therefore leave it visible.
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_WaterDrainage").Hidden = True
            ElseIf Standard = "TV3" Then
                ' TV3 hides only SI_Cleaned and SI_Memo beyond the identifier columns.
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_ID").Hidden = True
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_Section_ID").Hidden = True
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_InspName").Hidden = True
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_InspectionDir").Header.Caption = langSettings.SI_InspectionDir.Caption
                ' TV3 fills the direction list from TV3_FillCombo. TV3 leaves SI_InspectedLength
                ' and SI_ReasonOfInspection in their current state.
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_InspectionDir").ValueList = oStr.TV3_FillCombo("SI_InspectionDir")
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_InspectionDir").Width = 160
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_Operator").Header.Caption = langSettings.SI_Operator.Caption
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_Operator").Width = 100
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_InspDate").Header.Caption = langSettings.SI_InspDate.Caption
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_InspDate").Width = 100
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_InspectionStartTime").Header.Caption = langSettings.SI_InspectionStartTime.Caption
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_InspectionStartTime").Width = 100
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_InspectionStartTime").Style = Infragistics.Win.UltraWinGrid.ColumnStyle.DateTime
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_Cleaned").Hidden = True
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_Memo").Hidden = True
            ElseIf Standard = "ENSLOV" Then
                ' ENSLOV hides only SI_Memo beyond the identifier columns. SI_Cleaned and
                ' SI_InspectedLength stay in their existing state.
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_ID").Hidden = True
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_Section_ID").Hidden = True
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_InspName").Hidden = True
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_InspectionDir").Header.Caption = langSettings.SI_InspectionDir.Caption
                ' ENSLOV's direction list comes from ENSLOV_FillCombo, sized at 160 like the other
                ' late branches.
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_InspectionDir").ValueList = oStr.ENSLOV_FillCombo("SI_InspectionDir")
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_InspectionDir").Width = 160
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_Operator").Header.Caption = langSettings.SI_Operator.Caption
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_Operator").Width = 100
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_InspDate").Header.Caption = langSettings.SI_InspDate.Caption
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_InspDate").Width = 100
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_InspectionStartTime").Header.Caption = langSettings.SI_InspectionStartTime.Caption
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_InspectionStartTime").Width = 100
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_InspectionStartTime").Style = Infragistics.Win.UltraWinGrid.ColumnStyle.DateTime
                ' This is the only hide after the identifier columns. Any failure above it leaves
                ' SI_Memo visible with its previous width.
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_Memo").Hidden = True
            ElseIf Standard = "Dandas" Then
                ' Dandas is the only branch that hides SI_Operator and SI_InspDate. It is also the
                ' only branch that sets no caption or DateTime style on SI_InspectionStartTime.
                ' Its extra columns SI_Spare2, SI_Dimension, SI_Material, SI_Spare8, SI_Spare9,
                ' SI_InspMethod, SI_InUse and SI_RapportNumber are not referenced by any other
                ' branch.
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_ID").Hidden = True
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_Section_ID").Hidden = True
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_InspName").Hidden = True

                ' The direction column is hidden here but still gets width 160 on the next line.
                ' That width appears only if the column is made visible outside this handler.
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_InspectionDir").Hidden = True
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_InspectionDir").Width = 160

                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_Operator").Hidden = True
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_InspDate").Hidden = True
                ' Every Dandas list comes from the same Dandas_FillCombo method. The string passed
                ' matches the column key on the same line, so each column receives the list chosen
                ' for its own key.
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_Spare2").Header.Caption = langSettings.SI_Spare2.Caption
                ' Each caption is set before its list. If a Dandas_FillCombo call throws, that
                ' column keeps its new caption without a new list, and the columns after it are
                ' left unset.
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_Spare2").ValueList = oStr.Dandas_FillCombo("SI_Spare2")
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_Dimension").Header.Caption = langSettings.SI_Dimension.Caption
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_Dimension").ValueList = oStr.Dandas_FillCombo("SI_Dimension")
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_Material").Header.Caption = langSettings.SI_Material.Caption
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_Material").ValueList = oStr.Dandas_FillCombo("SI_Material")
                ' The memo hide sits between the list columns. A missing SI_Memo key would also
                ' leave SI_Spare9 and SI_Spare8 without captions or lists.
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_Memo").Hidden = True
                ' SI_Spare9 is set up before SI_Spare8. The order matters only when a call throws,
                ' because then the later column is skipped.
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_Spare9").Header.Caption = langSettings.SI_Spare9.Caption
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_Spare9").ValueList = oStr.Dandas_FillCombo("SI_Spare9")
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_Spare8").Header.Caption = langSettings.SI_Spare8.Caption
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_Spare8").ValueList = oStr.Dandas_FillCombo("SI_Spare8")
                ' From here on Dandas only hides columns. None of these lines depend on the lists
                ' above, but all of them are skipped if any list call throws.
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_InspMethod").Hidden = True
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_InUse").Hidden = True
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_Cleaned").Hidden = True
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_Weather").Hidden = True
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_RapportNumber").Hidden = True
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_ReasonOfInspection").Hidden = True
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_MediaNumber1").Hidden = True
            ElseIf Standard = "AC" Then
                ' The AC direction list comes from VentilationFillCombo, not from a method named
                ' after AC.
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_ID").Hidden = True
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_Section_ID").Hidden = True
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_InspName").Hidden = True

                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_InspectionDir").Header.Caption = langSettings.SI_InspectionDir.Caption
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_InspectionDir").ValueList = oStr.VentilationFillCombo("SI_InspectionDir")
                ' AC uses 160 for the direction column, the same as ENFR and the branches after
                ' it.
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_InspectionDir").Width = 160
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_Operator").Header.Caption = langSettings.SI_Operator.Caption
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_Operator").Width = 100
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_InspDate").Header.Caption = langSettings.SI_InspDate.Caption
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_InspDate").Width = 100
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_InspectionStartTime").Header.Caption = langSettings.SI_InspectionStartTime.Caption
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_InspectionStartTime").Width = 100
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_InspectionStartTime").Style = Infragistics.Win.UltraWinGrid.ColumnStyle.DateTime
                ' Cleaned, inspected length and memo are hidden before the job column. A failure
                ' in one of them leaves SI_JobNumber visible.
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_Cleaned").Hidden = True
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_InspectedLength").Hidden = True
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_Memo").Hidden = True
                ' AC hides SI_JobNumber but leaves SI_ContractNumber in its existing state.
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_JobNumber").Hidden = True

            Else
                ' Standard UK
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_ID").Hidden = True
                ' This layout applies to every Standard not matched above. It is the only branch
                ' that captions SI_ContractNumber and SI_JobNumber. It also gives SI_InspectionDir
                ' the narrowest width of 80.
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_Section_ID").Hidden = True
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_InspName").Hidden = True

                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_InspectionDir").Header.Caption = langSettings.SI_InspectionDir.Caption
                ' The UK list is the fallback for any unmatched Standard, so an unrecognised value
                ' still gets a direction drop-down rather than a free-text cell.
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_InspectionDir").ValueList = oStr.UKFillCombo("SI_InspectionDir")
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_InspectionDir").Width = 80
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_Operator").Header.Caption = langSettings.SI_Operator.Caption
                ' 110 is an operator width used only by this layout.
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_Operator").Width = 110
                ' The contract and job settings sit between the operator and date settings. A
                ' missing SI_ContractNumber or SI_JobNumber key skips the date and start-time
                ' setup as well as every hide below.
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_ContractNumber").Header.Caption = langSettings.SI_ContractNumber.Caption
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_ContractNumber").Width = 80
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_JobNumber").Header.Caption = langSettings.SI_JobNumber.Caption
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_JobNumber").Width = 100
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_InspDate").Header.Caption = langSettings.SI_InspDate.Caption
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_InspDate").Width = 100
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_InspectionStartTime").Header.Caption = langSettings.SI_InspectionStartTime.Caption
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_InspectionStartTime").Width = 100
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_InspectionStartTime").Style = Infragistics.Win.UltraWinGrid.ColumnStyle.DateTime
                ' This set of hidden columns matches NORVAR and JP, except that SI_ContractNumber
                ' and SI_JobNumber are shown here with captions.
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_VCRNumber1").Hidden = True
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_Present").Hidden = True
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_ReasonOfInspection").Hidden = True
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_Cleaned").Hidden = True
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_Weather").Hidden = True
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_Vehicle").Hidden = True
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_Camera").Hidden = True
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_Preset").Hidden = True
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_InspectedLength").Hidden = True
                ' Memo is hidden last here too, so any earlier failure in this layout leaves
                ' SI_Memo visible.
                UltraGrid4.DisplayLayout.Bands(0).Columns("SI_Memo").Hidden = True

            End If
        Catch ex As Exception
        End Try
    End Sub
#End Region
End Class

#Region " Imports "

Imports System.io
Imports System.math
Imports System.Data.OleDb
Imports Microsoft.Win32
Imports System.Drawing.Printing
Imports Microsoft.VisualBasic.FileIO
Imports Microsoft.VisualBasic.FileIO.FileSystem
Imports TORLATIX.Tech.CS
Imports TORLATIX.Tech.CS.Global_Rapid
Imports TORLATIX.Data.Standards
Imports TORLATIX.Data.Standards.DB_Constants
Imports Microsoft.VisualBasic.ControlChars
Imports TORLATIX.Tech.CS.Reporting.Printing
Imports System.ServiceModel
Imports System.ServiceModel.Description
Imports WinCanTG09
Imports Microsoft.Win32.Registry
Imports TORLATIX.PhotoAssistant
Imports TORLATIX.Core.PrinterConstants
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinToolbars
Imports TORLATIX.WinCanComm
Imports TORLATIX.Core
Imports TORLATIX.LaserScan
Imports TORLATIX.LaserScan.Miscellaneous
Imports Infragistics.Win.UltraWinTabControl
Imports Infragistics.Win.Misc

#End Region

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region " Inspection Info "

    ''' <summary>
    ''' Handles InitializeLayout for the inspection details grid and configures only band 0, the top
    ''' level rows. The branch is chosen from Standard alone. A column not named in the chosen
    ''' branch keeps the grid's default visibility, caption and width. Captions come from
    ''' langSettings. Widths are either fixed pixel values or a share of the grid's width.
    ''' </summary>
    Private Sub UltraGrid7_InitializeLayout(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.InitializeLayoutEventArgs) Handles UltraGrid7.InitializeLayout
        ' One clsStrings instance serves every value list lookup in the chosen branch, and a new
        ' one is created on each layout pass. Each standard calls its own FillCombo method with
        ' the column name as key, so the same column can carry different entries under different
        ' standards.
        Dim d_struct As New clsStrings
        ' Every branch runs inside this one Try with an empty Catch. If any step throws, the rest
        ' of that branch is skipped with no message, and every column after the failing line keeps
        ' whatever state the grid gave it. When moving or adding lines, remember that one failing
        ' line silently cancels everything below it in the same branch.
        Try
            ' Standard is compared against each literal in turn from the top, and the first match
            ' wins. A value that matches none of them ends in the final Else branch rather than
            ' leaving the grid unconfigured.
            If Standard = "Norsok" Or Standard = "EN13508_Spain" Or Standard = "PES" Then
                ' For these three standards the whole grid is hidden, and no column is configured.
                ' No branch of this handler sets Visible back to True, so a later layout pass
                ' under another standard does not make the grid reappear by itself.
                UltraGrid7.Visible = False
            ElseIf Standard = "ISY_XML" Then

                ' SI_ID and SI_Section_ID are hidden in every branch that configures columns. Of
                ' the columns it touches, ISY_XML leaves only Cleaned, WaterDrainage and
                ' InspectedLength visible. Cleaned and WaterDrainage are 130 pixels wide and take
                ' their lists from ISYBAU_XMLFillCombo.
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_ID").Hidden = True
                ' Setting Hidden only takes the column out of view. The column stays in the band
                ' under its key, so other code can still read SI_Section_ID from each row's cells
                ' after this line.
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_Section_ID").Hidden = True
                ' InspName, InspectionDir, Operator, InspDate and InspectionStartTime are hidden
                ' as one run of five lines. Most configuring branches open with the same run, so a
                ' change to which of these show has to be repeated branch by branch.
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_InspName").Hidden = True
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_InspectionDir").Hidden = True
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_Operator").Hidden = True
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_InspDate").Hidden = True
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_InspectionStartTime").Hidden = True
                ' The caption comes from langSettings, but the column keeps its key SI_Cleaned.
                ' Every later lookup in this handler goes by that key, never by the translated
                ' caption, so a caption change cannot break the lookups below.
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_Cleaned").Header.Caption = langSettings.SI_Cleaned.Caption
                ' The column key itself is passed to ISYBAU_XMLFillCombo, so that method chooses
                ' entries by column name. Assigning the result to ValueList gives the cells a
                ' dropdown of those entries and leaves no stored cell value changed.
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_Cleaned").ValueList = d_struct.ISYBAU_XMLFillCombo("SI_Cleaned")
                ' 130 pixels is the fixed Cleaned width in this branch and in DECH, ISY96, SERB,
                ' RUSSIA, TK, AZL, DWA149 and POLDWA. The fallback uses 120, and the other
                ' branches leave the width at the default.
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_Cleaned").Width = 130
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_WaterDrainage").Header.Caption = langSettings.SI_WaterDrainage.Caption
                ' The same d_struct instance and the same method serve WaterDrainage, only with a
                ' different key. The two dropdowns can therefore hold different entries while
                ' coming from one source.
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_WaterDrainage").ValueList = d_struct.ISYBAU_XMLFillCombo("SI_WaterDrainage")
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_WaterDrainage").Width = 130
                ' From here down to Spare4 the branch hides the tape, media, axial reference,
                ' spare and reason columns. Because ReasonOfInspection is hidden under ISY_XML, no
                ' value list is ever attached to it here.
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_TapeLocation").Hidden = True
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_MediaNumber1").Hidden = True
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_AxialRef").Hidden = True
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_Spare3").Hidden = True
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_ReasonOfInspection").Hidden = True
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_Spare4").Hidden = True
                ' InspectedLength gets a caption but no value list and no width. Its editor and
                ' width are therefore whatever the grid gives the column by default.
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_InspectedLength").Header.Caption = langSettings.SI_InspectedLength.Caption
                ' Memo, Weather and Vehicle are set last in the branch. If any lookup above
                ' throws, these three stay visible with their default captions.
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_Memo").Hidden = True
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_Weather").Hidden = True
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_Vehicle").Hidden = True

            ElseIf Standard = "DECH" Then
                ' DECH repeats the ISY_XML layout, but it hides WaterDrainage and shows Weather
                ' instead. Both of its lists come from ISYBAU_XMLFillCombo, the same source
                ' ISY_XML uses.
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_ID").Hidden = True
                ' DECH opens with the same fixed run of hidden columns as ISY_XML and in the same
                ' order, so the two branches agree on these columns.
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_Section_ID").Hidden = True
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_InspName").Hidden = True
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_InspectionDir").Hidden = True
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_Operator").Hidden = True
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_InspDate").Hidden = True
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_InspectionStartTime").Hidden = True
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_Cleaned").Header.Caption = langSettings.SI_Cleaned.Caption
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_Cleaned").ValueList = d_struct.ISYBAU_XMLFillCombo("SI_Cleaned")
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_Cleaned").Width = 130
                ' WaterDrainage is hidden under DECH. No caption, list or width is set for it, so
                ' the ISYBAU_XML entries for that key go unused in this branch.
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_WaterDrainage").Hidden = True
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_TapeLocation").Hidden = True
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_MediaNumber1").Hidden = True
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_AxialRef").Hidden = True
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_Spare3").Hidden = True
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_ReasonOfInspection").Hidden = True
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_Spare4").Hidden = True
                ' As in ISY_XML, InspectedLength gets only a translated caption, with no list and
                ' the default width.
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_InspectedLength").Header.Caption = langSettings.SI_InspectedLength.Caption
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_Memo").Hidden = True
                ' Weather is the one column DECH gives a caption, list and 130 pixel width that
                ' ISY_XML hides. The list again comes from the same d_struct instance, this time
                ' with the key SI_Weather.
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_Weather").Header.Caption = langSettings.SI_Weather.Caption
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_Weather").ValueList = d_struct.ISYBAU_XMLFillCombo("SI_Weather")
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_Weather").Width = 130
                ' Vehicle stays hidden here as it does in ISY_XML. Under DECH, Weather is
                ' therefore the only column of the weather and vehicle pair on show.
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_Vehicle").Hidden = True
            ElseIf Standard = "ISY96" Then
                ' ISY96 follows the ISY_XML layout for the columns it names, with lists from
                ' ISY96_FillCombo. Unlike ISY_XML, it leaves Weather and Vehicle untouched, so
                ' they keep their defaults.
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_ID").Hidden = True
                ' ISY96 repeats the ISY_XML opening and middle lines, changing only the FillCombo
                ' method used for the two dropdown columns.
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_Section_ID").Hidden = True
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_InspName").Hidden = True
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_InspectionDir").Hidden = True
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_Operator").Hidden = True
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_InspDate").Hidden = True
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_InspectionStartTime").Hidden = True
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_Cleaned").Header.Caption = langSettings.SI_Cleaned.Caption
                ' ISY96_FillCombo is called with the same column keys that ISY_XML passes to
                ' ISYBAU_XMLFillCombo. The column set is the same, but the entries can differ by
                ' standard.
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_Cleaned").ValueList = d_struct.ISY96_FillCombo("SI_Cleaned")
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_Cleaned").Width = 130
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_WaterDrainage").Header.Caption = langSettings.SI_WaterDrainage.Caption
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_WaterDrainage").ValueList = d_struct.ISY96_FillCombo("SI_WaterDrainage")
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_WaterDrainage").Width = 130
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_TapeLocation").Hidden = True
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_MediaNumber1").Hidden = True
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_AxialRef").Hidden = True
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_Spare3").Hidden = True
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_ReasonOfInspection").Hidden = True
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_Spare4").Hidden = True
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_InspectedLength").Header.Caption = langSettings.SI_InspectedLength.Caption
                ' Memo is the last column this branch names. A failed lookup anywhere above leaves
                ' Memo visible under its default caption.
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_Memo").Hidden = True
            ElseIf Standard = "SERB" Then
                ' SERB and RUSSIA share one layout. ReasonOfInspection and Memo get captions, and
                ' InspectedLength is hidden. Each standard takes its lists from its own FillCombo
                ' method. No width is set for the reason column, so it keeps the default.
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_ID").Hidden = True
                ' SERB uses the same opening run of hidden columns as the ISY family, so only the
                ' later lines set it apart.
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_Section_ID").Hidden = True
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_InspName").Hidden = True
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_InspectionDir").Hidden = True
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_Operator").Hidden = True
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_InspDate").Hidden = True
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_InspectionStartTime").Hidden = True
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_Cleaned").Header.Caption = langSettings.SI_Cleaned.Caption
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_Cleaned").ValueList = d_struct.SERB_FillCombo("SI_Cleaned")
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_Cleaned").Width = 130
                ' SERB and RUSSIA hide WaterDrainage, whereas ISY_XML, ISY96 and the AZL family
                ' give it a caption, a list and 130 pixels.
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_WaterDrainage").Hidden = True
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_TapeLocation").Hidden = True
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_MediaNumber1").Hidden = True
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_AxialRef").Hidden = True
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_Spare3").Hidden = True
                ' ReasonOfInspection is captioned and given a SERB list but no width. TK uses the
                ' same two lines with its own FillCombo method.
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_ReasonOfInspection").Header.Caption = langSettings.SI_ReasonOfInspection.Caption
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_ReasonOfInspection").ValueList = d_struct.SERB_FillCombo("SI_ReasonOfInspection")
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_Spare4").Hidden = True
                ' InspectedLength is hidden under SERB, the reverse of the ISY family, where it is
                ' the captioned column.
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_InspectedLength").Hidden = True
                ' Memo gets only a caption, so it keeps the default width. NORVAR and JP compute a
                ' width for it, and ENFR, TV3 and ENSLOV fix it at 400.
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_Memo").Header.Caption = langSettings.SI_Memo.Caption
            ElseIf Standard = "RUSSIA" Then
                ' RUSSIA repeats the SERB branch line for line and differs only in calling
                ' RUSSIA_FillCombo. It is a separate block, so an edit to SERB does not reach it.
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_ID").Hidden = True
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_Section_ID").Hidden = True
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_InspName").Hidden = True
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_InspectionDir").Hidden = True
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_Operator").Hidden = True
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_InspDate").Hidden = True
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_InspectionStartTime").Hidden = True
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_Cleaned").Header.Caption = langSettings.SI_Cleaned.Caption
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_Cleaned").ValueList = d_struct.RUSSIA_FillCombo("SI_Cleaned")
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_Cleaned").Width = 130
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_WaterDrainage").Hidden = True
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_TapeLocation").Hidden = True
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_MediaNumber1").Hidden = True
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_AxialRef").Hidden = True
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_Spare3").Hidden = True
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_ReasonOfInspection").Header.Caption = langSettings.SI_ReasonOfInspection.Caption
                ' The reason list for RUSSIA comes from RUSSIA_FillCombo with the same key SERB
                ' uses. Only the entries can differ between the two standards.
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_ReasonOfInspection").ValueList = d_struct.RUSSIA_FillCombo("SI_ReasonOfInspection")
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_Spare4").Hidden = True
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_InspectedLength").Hidden = True
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_Memo").Header.Caption = langSettings.SI_Memo.Caption
            ElseIf Standard = "TK" Then
                ' TK hides fewer columns than the branches around it. WaterDrainage, TapeLocation,
                ' the spare columns and InspectedLength are not touched and keep their defaults.
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_ID").Hidden = True
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_Section_ID").Hidden = True
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_InspName").Hidden = True
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_InspectionDir").Hidden = True
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_Operator").Hidden = True
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_InspDate").Hidden = True
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_InspectionStartTime").Hidden = True
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_Cleaned").Header.Caption = langSettings.SI_Cleaned.Caption
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_Cleaned").ValueList = d_struct.TK_FillCombo("SI_Cleaned")
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_Cleaned").Width = 130
                ' Memo is captioned before ReasonOfInspection. If the Memo lookup throws, the
                ' reason column ends up with neither caption nor TK list.
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_Memo").Header.Caption = langSettings.SI_Memo.Caption
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_ReasonOfInspection").Header.Caption = langSettings.SI_ReasonOfInspection.Caption
                ' The TK reason list is attached with no width, so the column keeps its default
                ' width under the translated caption.
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_ReasonOfInspection").ValueList = d_struct.TK_FillCombo("SI_ReasonOfInspection")
            ElseIf Standard = "AZL" Then
                ' AZL, DWA149 and POLDWA repeat the ISY96 layout, each with its own FillCombo
                ' lists. The three branches are separate copies, so a change made to one does not
                ' carry over to the others.
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_ID").Hidden = True
                ' AZL opens with the same run of hidden columns as ISY96, so the first seven lines
                ' match that branch exactly.
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_Section_ID").Hidden = True
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_InspName").Hidden = True
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_InspectionDir").Hidden = True
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_Operator").Hidden = True
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_InspDate").Hidden = True
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_InspectionStartTime").Hidden = True
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_Cleaned").Header.Caption = langSettings.SI_Cleaned.Caption
                ' AZL_FillCombo is called for SI_Cleaned and then SI_WaterDrainage, the same two
                ' keys ISY96 passes to its own method.
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_Cleaned").ValueList = d_struct.AZL_FillCombo("SI_Cleaned")
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_Cleaned").Width = 130
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_WaterDrainage").Header.Caption = langSettings.SI_WaterDrainage.Caption
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_WaterDrainage").ValueList = d_struct.AZL_FillCombo("SI_WaterDrainage")
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_WaterDrainage").Width = 130
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_TapeLocation").Hidden = True
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_MediaNumber1").Hidden = True
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_AxialRef").Hidden = True
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_Spare3").Hidden = True
                ' The reason column is hidden for AZL, DWA149 and POLDWA, so no reason list is
                ' fetched under any of the three.
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_ReasonOfInspection").Hidden = True
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_Spare4").Hidden = True
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_InspectedLength").Header.Caption = langSettings.SI_InspectedLength.Caption
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_Memo").Hidden = True
            ElseIf Standard = "DWA149" Then
                ' DWA149 matches the AZL lines except that it calls DWA149_FillCombo for Cleaned
                ' and WaterDrainage.
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_ID").Hidden = True
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_Section_ID").Hidden = True
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_InspName").Hidden = True
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_InspectionDir").Hidden = True
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_Operator").Hidden = True
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_InspDate").Hidden = True
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_InspectionStartTime").Hidden = True
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_Cleaned").Header.Caption = langSettings.SI_Cleaned.Caption
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_Cleaned").ValueList = d_struct.DWA149_FillCombo("SI_Cleaned")
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_Cleaned").Width = 130
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_WaterDrainage").Header.Caption = langSettings.SI_WaterDrainage.Caption
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_WaterDrainage").ValueList = d_struct.DWA149_FillCombo("SI_WaterDrainage")
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_WaterDrainage").Width = 130
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_TapeLocation").Hidden = True
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_MediaNumber1").Hidden = True
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_AxialRef").Hidden = True
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_Spare3").Hidden = True
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_ReasonOfInspection").Hidden = True
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_Spare4").Hidden = True
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_InspectedLength").Header.Caption = langSettings.SI_InspectedLength.Caption
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_Memo").Hidden = True
            ElseIf Standard = "POLDWA" Then
                ' POLDWA matches the AZL lines except that it calls POLDWA_FillCombo for Cleaned
                ' and WaterDrainage.
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_ID").Hidden = True
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_Section_ID").Hidden = True
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_InspName").Hidden = True
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_InspectionDir").Hidden = True
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_Operator").Hidden = True
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_InspDate").Hidden = True
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_InspectionStartTime").Hidden = True
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_Cleaned").Header.Caption = langSettings.SI_Cleaned.Caption
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_Cleaned").ValueList = d_struct.POLDWA_FillCombo("SI_Cleaned")
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_Cleaned").Width = 130
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_WaterDrainage").Header.Caption = langSettings.SI_WaterDrainage.Caption
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_WaterDrainage").ValueList = d_struct.POLDWA_FillCombo("SI_WaterDrainage")
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_WaterDrainage").Width = 130
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_TapeLocation").Hidden = True
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_MediaNumber1").Hidden = True
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_AxialRef").Hidden = True
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_Spare3").Hidden = True
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_ReasonOfInspection").Hidden = True
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_Spare4").Hidden = True
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_InspectedLength").Header.Caption = langSettings.SI_InspectedLength.Caption
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_Memo").Hidden = True

            ElseIf Standard = "NORVAR" Then
                ' NORVAR hides the contract, job, VCR number and Present columns. This leaves
                ' ReasonOfInspection and Memo as the main visible fields.
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_ID").Hidden = True
                ' NORVAR keeps the usual opening run but inserts ContractNumber and JobNumber into
                ' it. Many other branches never name those two columns and leave them at the
                ' grid's defaults.
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_Section_ID").Hidden = True
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_InspName").Hidden = True
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_InspectionDir").Hidden = True
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_Operator").Hidden = True
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_ContractNumber").Hidden = True
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_JobNumber").Hidden = True
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_InspDate").Hidden = True
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_InspectionStartTime").Hidden = True
                ' VCRNumber1 and Present are hidden here. The fallback shows both at 80 pixels
                ' each, so moving NORVAR into the fallback would change these columns.
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_VCRNumber1").Hidden = True
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_Present").Hidden = True
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_ReasonOfInspection").Header.Caption = langSettings.SI_ReasonOfInspection.Caption
                ' NORVAR_FillCombo supplies the reason list. This is the dropdown column NORVAR
                ' keeps visible, where the ISY family keeps Cleaned instead.
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_ReasonOfInspection").ValueList = d_struct.NORVAR_FillCombo("SI_ReasonOfInspection")
                ' A fixed 120 pixels is used here. NEN sizes the same column as a share of the
                ' grid's width.
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_ReasonOfInspection").Width = 120
                ' Cleaned is hidden under NORVAR, so this branch attaches no Cleaned list. The
                ' column most branches configure first is out of view here.
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_Cleaned").Hidden = True
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_Weather").Hidden = True
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_Vehicle").Hidden = True
                ' Camera and Preset are hidden together here. NEN, the one branch that captions
                ' them, sets them side by side in the same way.
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_Camera").Hidden = True
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_Preset").Hidden = True
                ' InspectedLength is hidden, leaving Memo as the only free text column that this
                ' branch captions.
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_InspectedLength").Hidden = True
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_Memo").Header.Caption = langSettings.SI_Memo.Caption
                ' The memo column takes half of the grid's width as it is when the layout is
                ' initialized, and the Double result is converted to the integer Width. For a grid
                ' 800 pixels wide, 800 - 800 * 0.5 gives 400. This handler does not recompute the
                ' value if the grid is resized later.
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_Memo").Width = UltraGrid7.Width - UltraGrid7.Width * 0.5
            ElseIf Standard = "FIN" Then
                ' FIN sets the Cleaned caption but attaches no value list to it. It also sets no
                ' widths.
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_ID").Hidden = True
                ' FIN uses the standard opening run of hidden columns and then names only Cleaned
                ' and Memo.
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_Section_ID").Hidden = True
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_InspName").Hidden = True
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_InspectionDir").Hidden = True
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_Operator").Hidden = True
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_InspDate").Hidden = True
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_InspectionStartTime").Hidden = True
                ' FIN names no WaterDrainage, Weather, Vehicle, reason or InspectedLength column,
                ' so all of them keep the grid's defaults. Its d_struct instance is never called.
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_Cleaned").Header.Caption = langSettings.SI_Cleaned.Caption
                ' Memo gets a caption only and no width, unlike the NORVAR and JP branches, which
                ' compute one.
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_Memo").Header.Caption = langSettings.SI_Memo.Caption
            ElseIf Standard = "JP" Then
                ' JP follows the NORVAR layout but attaches no value list to ReasonOfInspection.
                ' It only sets that column's caption and width.
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_ID").Hidden = True
                ' JP opens exactly as NORVAR does, ContractNumber and JobNumber included, so the
                ' two branches hide the same leading columns.
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_Section_ID").Hidden = True
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_InspName").Hidden = True
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_InspectionDir").Hidden = True
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_Operator").Hidden = True
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_ContractNumber").Hidden = True
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_JobNumber").Hidden = True
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_InspDate").Hidden = True
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_InspectionStartTime").Hidden = True
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_VCRNumber1").Hidden = True
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_Present").Hidden = True
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_ReasonOfInspection").Header.Caption = langSettings.SI_ReasonOfInspection.Caption
                ' The reason column gets the same fixed 120 pixels as under NORVAR, but with no
                ' list its cells accept plain input rather than a dropdown choice.
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_ReasonOfInspection").Width = 120
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_Cleaned").Hidden = True
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_Weather").Hidden = True
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_Vehicle").Hidden = True
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_Camera").Hidden = True
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_Preset").Hidden = True
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_InspectedLength").Hidden = True
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_Memo").Header.Caption = langSettings.SI_Memo.Caption
                ' This is the same half width expression NORVAR uses. The Double result is
                ' converted to Integer with banker's rounding: an 801 pixel grid gives 801 - 400.5
                ' = 400.5, which becomes 400, and an 803 pixel grid gives 401.5, which becomes
                ' 402.
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_Memo").Width = UltraGrid7.Width - UltraGrid7.Width * 0.5

            ElseIf Standard = "ENFR" Then
                ' ENFR, TV3 and ENSLOV give Memo a fixed 400 pixels instead of a share of the
                ' grid's width. On a grid narrower than that, the memo column alone is wider than
                ' the grid.
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_ID").Hidden = True
                ' ENFR hides only the usual opening run. Every column it does not name, Cleaned
                ' among them, keeps the grid's default caption and visibility.
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_Section_ID").Hidden = True
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_InspName").Hidden = True
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_InspectionDir").Hidden = True
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_Operator").Hidden = True
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_InspDate").Hidden = True
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_InspectionStartTime").Hidden = True
                ' ENFR attaches no value list at all, so d_struct goes unused in this branch.
                ' InspectedLength and Memo receive only captions.
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_InspectedLength").Header.Caption = langSettings.SI_InspectedLength.Caption
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_Memo").Header.Caption = langSettings.SI_Memo.Caption
                ' The fixed 400 does not depend on UltraGrid7.Width, so the memo column keeps the
                ' same size whatever size the form is when the layout is built.
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_Memo").Width = 400


            ElseIf Standard = "PACP4" Then
                ' PACP4 keeps VCRNumber1 and AddInfo visible with captions, which most branches
                ' leave untouched. Cleaned uses PACP4_FillCombo and has no width set.
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_ID").Hidden = True
                ' PACP4 hides only SI_ID and SI_Section_ID before setting captions and the Cleaned
                ' list. InspName and the other usual hidden columns come later, so a failed lookup
                ' above them leaves them visible.
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_Section_ID").Hidden = True
                ' VCRNumber1 gets a caption but no width, whereas the fallback fixes it at 80
                ' pixels.
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_VCRNumber1").Header.Caption = langSettings.SI_VCRNumber1.Caption
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_Cleaned").Header.Caption = langSettings.SI_Cleaned.Caption

                ' PACP4_FillCombo supplies the Cleaned list, and no width is set for the column.
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_Cleaned").ValueList = d_struct.PACP4_FillCombo("SI_Cleaned")

                ' AddInfo is captioned here and hidden under WSA2008. No other branch names it, so
                ' there it keeps the grid's defaults.
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_AddInfo").Header.Caption = langSettings.SI_AddInfo.Caption
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_InspName").Hidden = True
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_InspectionDir").Hidden = True
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_Operator").Hidden = True
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_InspDate").Hidden = True
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_InspectionStartTime").Hidden = True
                ' InspectedLength and Memo get captions only, so both keep default widths under
                ' PACP4.
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_InspectedLength").Header.Caption = langSettings.SI_InspectedLength.Caption
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_Memo").Header.Caption = langSettings.SI_Memo.Caption

            ElseIf Standard = "WSA2008" Then
                ' WSA2008 hides VCRNumber1 and AddInfo, the two columns PACP4 shows. It attaches
                ' WSA2008 lists to Cleaned, ReasonOfInspection and WaterDrainage.
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_ID").Hidden = True
                ' WSA2008 mixes its hidden columns in with its captions in the same order as
                ' PACP4. The order decides which columns stay visible if a lookup throws partway.
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_Section_ID").Hidden = True
                ' VCRNumber1 is hidden here, whereas PACP4 captions it.
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_VCRNumber1").Hidden = True
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_Cleaned").Header.Caption = langSettings.SI_Cleaned.Caption
                ' WSA2008_FillCombo is called three times on the same d_struct instance, with the
                ' keys SI_Cleaned, SI_ReasonOfInspection and SI_WaterDrainage.
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_Cleaned").ValueList = d_struct.WSA2008_FillCombo("SI_Cleaned")
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_AddInfo").Hidden = True
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_InspName").Hidden = True
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_InspectionDir").Hidden = True
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_Operator").Hidden = True
                ' The reason column is both captioned and given a list, with no width. The column
                ' keeps the grid's default width.
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_ReasonOfInspection").Header.Caption = langSettings.SI_ReasonOfInspection.Caption
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_ReasonOfInspection").ValueList = d_struct.WSA2008_FillCombo("SI_ReasonOfInspection")
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_WaterDrainage").Header.Caption = langSettings.SI_WaterDrainage.Caption
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_WaterDrainage").ValueList = d_struct.WSA2008_FillCombo("SI_WaterDrainage")
                ' InspDate and InspectionStartTime are hidden only after all three lists are
                ' attached. If any WSA2008_FillCombo call throws, both columns stay visible.
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_InspDate").Hidden = True
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_InspectionStartTime").Hidden = True
                ' InspectedLength is hidden under WSA2008, while PACP4 captions it.
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_InspectedLength").Hidden = True
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_Memo").Header.Caption = langSettings.SI_Memo.Caption

            ElseIf Standard = "TV3" Then
                ' TV3 shares the ENFR opening and the 400 pixel Memo width. It adds a Cleaned list
                ' but gives InspectedLength no caption.
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_ID").Hidden = True
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_Section_ID").Hidden = True
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_InspName").Hidden = True
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_InspectionDir").Hidden = True
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_Operator").Hidden = True
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_InspDate").Hidden = True
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_InspectionStartTime").Hidden = True
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_Cleaned").Header.Caption = langSettings.SI_Cleaned.Caption
                ' TV3_FillCombo supplies the Cleaned list with no width, so the column keeps its
                ' default width.
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_Cleaned").ValueList = d_struct.TV3_FillCombo("SI_Cleaned")
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_Memo").Header.Caption = langSettings.SI_Memo.Caption
                ' The fixed 400 pixels matches ENFR and ENSLOV and ignores the grid's own width.
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_Memo").Width = 400

            ElseIf Standard = "ENSLOV" Then
                ' ENSLOV names only the opening run and Memo. Cleaned and every other column keep
                ' the grid's defaults, and no value list is attached under this standard.
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_ID").Hidden = True
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_Section_ID").Hidden = True
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_InspName").Hidden = True
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_InspectionDir").Hidden = True
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_Operator").Hidden = True
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_InspDate").Hidden = True
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_InspectionStartTime").Hidden = True
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_Memo").Header.Caption = langSettings.SI_Memo.Caption
                ' Memo is the one column ENSLOV both captions and sizes, at the same fixed 400
                ' pixels as ENFR and TV3.
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_Memo").Width = 400

            ElseIf Standard = "Dandas" Then
                ' Dandas is the only branch that keeps InspectionDir visible and attaches lists to
                ' InspectionDir, InspMethod and InUse. Unlike the other configuring branches, it
                ' does not hide InspectionStartTime.
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_ID").Hidden = True
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_Section_ID").Hidden = True
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_InspName").Hidden = True
                ' The column key SI_InspectionDir is passed to Dandas_FillCombo, so the direction
                ' dropdown draws on the Dandas entries for that key.
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_InspectionDir").Header.Caption = langSettings.SI_InspectionDir.Caption
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_InspectionDir").ValueList = d_struct.Dandas_FillCombo("SI_InspectionDir")
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_Operator").Hidden = True
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_InspDate").Hidden = True
                ' Only this branch names these columns. If a lookup here throws, the shared Catch
                ' skips every later line of the branch. That includes the InspMethod, InUse,
                ' Cleaned and Weather value lists and captions.
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_Dimension").Hidden = True
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_Spare2").Hidden = True
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_Material").Hidden = True
                ' Memo is hidden under Dandas, along with the dimension, material and spare
                ' columns that only this branch names.
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_Memo").Hidden = True
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_Spare9").Hidden = True
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_Spare8").Hidden = True
                ' InspMethod gets a caption and a Dandas list. Other branches leave this column
                ' untouched.
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_InspMethod").Header.Caption = langSettings.SI_InspMethod.Caption
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_InspMethod").ValueList = d_struct.Dandas_FillCombo("SI_InspMethod")
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_InUse").Header.Caption = langSettings.SI_InUse.Caption
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_InUse").ValueList = d_struct.Dandas_FillCombo("SI_InUse")
                ' The Cleaned list for Dandas is set without a width, so the column keeps its
                ' default width.
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_Cleaned").Header.Caption = langSettings.SI_Cleaned.Caption
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_Cleaned").ValueList = d_struct.Dandas_FillCombo("SI_Cleaned")
                ' Weather gets a caption and a Dandas list but no width, whereas the fallback sets
                ' 100 pixels.
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_Weather").Header.Caption = langSettings.SI_Weather.Caption
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_Weather").ValueList = d_struct.Dandas_FillCombo("SI_Weather")
                ' RapportNumber, ReasonOfInspection and MediaNumber1 are hidden last. If any
                ' Dandas_FillCombo call above throws, these three stay visible.
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_RapportNumber").Hidden = True
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_ReasonOfInspection").Hidden = True
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_MediaNumber1").Hidden = True

            ElseIf Standard = "AC" Then
                ' AC takes its Cleaned list from VentilationFillCombo. It is the only branch that
                ' gives JobNumber a caption instead of hiding it or leaving it untouched.
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_ID").Hidden = True
                ' AC hides the usual opening run and then captions Cleaned, InspectedLength, Memo
                ' and JobNumber.
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_Section_ID").Hidden = True
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_InspName").Hidden = True
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_InspectionDir").Hidden = True
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_Operator").Hidden = True
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_InspDate").Hidden = True
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_InspectionStartTime").Hidden = True
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_Cleaned").Header.Caption = langSettings.SI_Cleaned.Caption
                ' VentilationFillCombo is called with the key SI_Cleaned, in the same way as the
                ' standard-named FillCombo methods in the other branches.
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_Cleaned").ValueList = d_struct.VentilationFillCombo("SI_Cleaned")
                ' InspectedLength and Memo get captions only, with no list or width.
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_InspectedLength").Header.Caption = langSettings.SI_InspectedLength.Caption
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_Memo").Header.Caption = langSettings.SI_Memo.Caption
                ' JobNumber is captioned, while ContractNumber, which NORVAR, JP, NEN and the
                ' fallback hide together with it, is not named and keeps its defaults.
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_JobNumber").Header.Caption = langSettings.SI_JobNumber.Caption

            ElseIf Standard = "POR" Then
                ' POR hides the usual opening run. Weather and Cleaned are captioned before either
                ' list is attached.
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_ID").Hidden = True
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_Section_ID").Hidden = True
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_InspName").Hidden = True
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_InspectionDir").Hidden = True
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_Operator").Hidden = True
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_InspDate").Hidden = True
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_InspectionStartTime").Hidden = True
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_Cleaned").Header.Caption = langSettings.SI_Cleaned.Caption
                ' Both captions come before both lists. If POR_FillCombo throws for SI_Cleaned,
                ' Weather keeps its new caption but gets no dropdown.
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_Weather").Header.Caption = langSettings.SI_Weather.Caption
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_Cleaned").ValueList = d_struct.POR_FillCombo("SI_Cleaned")
                ' POR_FillCombo is called again with the key SI_Weather on the same d_struct
                ' instance.
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_Weather").ValueList = d_struct.POR_FillCombo("SI_Weather")
                ' InspectedLength and Memo get captions only and keep their default widths.
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_InspectedLength").Header.Caption = langSettings.SI_InspectedLength.Caption
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_Memo").Header.Caption = langSettings.SI_Memo.Caption

            ElseIf Standard = "ENITA" Then
                ' ENITA hides Memo and takes its Cleaned list from ENITA_FillCombo.
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_ID").Hidden = True
                ' ENITA hides the usual opening run and then configures Cleaned and
                ' InspectedLength.
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_Section_ID").Hidden = True
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_InspName").Hidden = True
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_InspectionDir").Hidden = True
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_Operator").Hidden = True
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_InspDate").Hidden = True
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_InspectionStartTime").Hidden = True
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_Cleaned").Header.Caption = langSettings.SI_Cleaned.Caption
                ' ENITA_FillCombo supplies the Cleaned list, and no width is set for that column.
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_Cleaned").ValueList = d_struct.ENITA_FillCombo("SI_Cleaned")
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_InspectedLength").Header.Caption = langSettings.SI_InspectedLength.Caption
                ' ENITA is the one branch that attaches a value list to InspectedLength, so under
                ' this standard the length cells get a dropdown of the entries returned for that
                ' key.
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_InspectedLength").ValueList = d_struct.ENITA_FillCombo("SI_InspectedLength")
                ' Memo is hidden last, so a failure in either ENITA_FillCombo call leaves Memo
                ' visible.
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_Memo").Hidden = True
            ElseIf Standard = "NEN" Then
                ' NEN takes its Cleaned list from BENEFillCombo. It shows Camera and Preset with
                ' captions, whereas NORVAR, JP and the fallback hide both.
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_ID").Hidden = True
                ' NEN opens with the same hidden columns as NORVAR and JP, ContractNumber,
                ' JobNumber, VCRNumber1 and Present included.
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_Section_ID").Hidden = True
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_InspName").Hidden = True
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_InspectionDir").Hidden = True
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_Operator").Hidden = True
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_ContractNumber").Hidden = True
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_JobNumber").Hidden = True
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_InspDate").Hidden = True
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_InspectionStartTime").Hidden = True
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_VCRNumber1").Hidden = True
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_Present").Hidden = True
                ' The reason column gets a caption but no list under NEN, so its cells take plain
                ' input.
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_ReasonOfInspection").Header.Caption = langSettings.SI_ReasonOfInspection.Caption
                ' Width minus 70 percent leaves 30 percent of the grid's width for the reason
                ' column. A 1000 pixel grid gives 1000 - 700 = 300.
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_ReasonOfInspection").Width = UltraGrid7.Width - UltraGrid7.Width * 0.7
                ' BENEFillCombo is called with the key SI_Cleaned. Cleaned is visible here,
                ' whereas NORVAR and JP hide it.
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_Cleaned").Header.Caption = langSettings.SI_Cleaned.Caption
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_Cleaned").ValueList = d_struct.BENEFillCombo("SI_Cleaned")
                ' Weather and Vehicle are hidden, which leaves Camera and Preset as the equipment
                ' columns on show.
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_Weather").Hidden = True
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_Vehicle").Hidden = True
                ' Camera and Preset get captions but no width, so both keep the grid's default
                ' width.
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_Camera").Header.Caption = langSettings.SI_Camera.Caption
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_Preset").Header.Caption = langSettings.SI_Preset.Caption
                ' InspectedLength and Memo are both hidden. Under NEN the reason column, at 30
                ' percent of the grid, is the widest text column.
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_InspectedLength").Hidden = True
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_Memo").Hidden = True
            Else
                ' This is the fallback for every Standard value not matched above, including an
                ' empty one. It is the only branch that shows and sizes the VCR number, Present,
                ' Weather and Vehicle columns together, and its lists come from UKFillCombo.
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_ID").Hidden = True
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_Section_ID").Hidden = True
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_InspName").Hidden = True
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_InspectionDir").Hidden = True
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_Operator").Hidden = True
                ' ContractNumber and JobNumber are hidden in the fallback, just as under NORVAR,
                ' JP and NEN.
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_ContractNumber").Hidden = True
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_JobNumber").Hidden = True
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_InspDate").Hidden = True
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_InspectionStartTime").Hidden = True
                ' The VCR number and Present columns are shown here at 80 pixels each. NORVAR, JP
                ' and NEN share much of this layout but hide both columns.
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_VCRNumber1").Header.Caption = langSettings.SI_VCRNumber1.Caption
                ' 80 pixels is a fixed size, so on a narrow grid these two columns take the same
                ' room as on a wide one.
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_VCRNumber1").Width = 80
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_Present").Header.Caption = langSettings.SI_Present.Caption
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_Present").Width = 80
                ' The reason column is hidden in the fallback, so no UKFillCombo list is fetched
                ' for it.
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_ReasonOfInspection").Hidden = True
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_Cleaned").Header.Caption = langSettings.SI_Cleaned.Caption
                ' UKFillCombo supplies the Cleaned list. The 120 pixel width here differs from the
                ' 130 most other branches give Cleaned.
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_Cleaned").ValueList = d_struct.UKFillCombo("SI_Cleaned")
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_Cleaned").Width = 120
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_Weather").Header.Caption = langSettings.SI_Weather.Caption
                ' The Weather list comes from the same d_struct instance with the key SI_Weather,
                ' and its width is set to 100.
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_Weather").ValueList = d_struct.UKFillCombo("SI_Weather")
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_Weather").Width = 100
                ' Vehicle gets a caption and 100 pixels but no list. In the fallback, only Cleaned
                ' and Weather get dropdowns.
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_Vehicle").Header.Caption = langSettings.SI_Vehicle.Caption
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_Vehicle").Width = 100
                ' The fallback hides Camera, Preset, InspectedLength and Memo. A standard that
                ' needs any of these columns needs its own branch above.
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_Camera").Hidden = True
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_Preset").Hidden = True
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_InspectedLength").Hidden = True
                UltraGrid7.DisplayLayout.Bands(0).Columns("SI_Memo").Hidden = True

            End If
        Catch ex As Exception
        End Try

    End Sub
#End Region
End Class

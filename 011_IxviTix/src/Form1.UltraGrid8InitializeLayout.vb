' Sets up the columns of UltraGrid8 when the grid raises its InitializeLayout event, and picks one
' of three layouts by the form's Standard string. For the long list of standards the whole grid is
' hidden. For "JP" a fixed set of columns is hidden and a few headers are relabelled from
' langSettings. For any other value a different set is hidden, and the pipe and location columns
' get captions, widths and value lists built by clsStrings. All changes apply to band 0, and any
' exception is caught and discarded.
Imports TORLATIX.WinCanCOMM_V4
Imports TORLATIX.Core
Imports TORLATIX.Core.WinCan
Imports TORLATIX.WinCanCOMM_V4.WinCanDatabase
Imports Infragistics.Win.UltraWinToolbars
Imports System.ServiceModel
Imports System.IO.Ports
Imports System.Drawing.Printing
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinEditors

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region "Variables"
#End Region
#Region "Grids"
    ''' <summary>
    ''' Infragistics raises this event when the grid builds its layout, usually after a data source
    ''' is bound, so the settings here are applied again on each rebind.
    ''' </summary>
    Private Sub UltraGrid8_InitializeLayout(sender As Object, e As Infragistics.Win.UltraWinGrid.InitializeLayoutEventArgs) Handles UltraGrid8.InitializeLayout
        ' Only the final branch uses this helper, to build the drop-down value lists, but it is
        ' created for every standard.
        Dim pvLang As New clsStrings
        Try
            ' Plain Or evaluates every comparison, and each comparison must match exactly. For
            ' example, "DWA149" hides the grid, but "DWA149 " with a trailing space matches
            ' nothing here and falls through to the default layout.
            If Standard = "Norsok" Or Standard = "NORVAR" Or Standard = "RUSSIA" Or Standard = "SERB" Or Standard = "NEN" Or Standard = "POLDWA" Or Standard = "EN13508_Spain" Or Standard = "TK" _
                Or Standard = "ENSLOV" Or Standard = "PES" Or Standard = "AZL" Or Standard = "ISY_XML" Or Standard = "ISY96" _
                Or Standard = "AZL" Or Standard = "DWA149" Or Standard = "ENFR" Or Standard = "TV3" Or Standard = "PACP4" Or Standard = "AC" Or Standard = "POR" _
                Or Standard = "DECH" Or Standard = "ENITA" Or Standard = "Dandas" Or Standard = "FIN" Or Standard = "WSA2008" Then
                ' Hiding the grid skips all column setup, so the columns keep whatever defaults
                ' the bound schema gives them.
                UltraGrid8.Visible = False
            ElseIf Standard = "JP" Then
                ' Each column is looked up by key. If a lookup throws, the Catch ends the method
                ' and every column after that point keeps its previous state, so the order of
                ' these lines matters.
                UltraGrid8.DisplayLayout.Bands(0).Columns("S_Sectionname").Hidden = True
                UltraGrid8.DisplayLayout.Bands(0).Columns("S_ID").Hidden = True
                UltraGrid8.DisplayLayout.Bands(0).Columns("S_Sectionname").Hidden = True
                UltraGrid8.DisplayLayout.Bands(0).Columns("S_StartStreet").Hidden = True
                UltraGrid8.DisplayLayout.Bands(0).Columns("S_SectionUse").Hidden = True
                UltraGrid8.DisplayLayout.Bands(0).Columns("S_PipeDia").Hidden = True
                UltraGrid8.DisplayLayout.Bands(0).Columns("S_PipeWidth").Hidden = True
                UltraGrid8.DisplayLayout.Bands(0).Columns("S_PipeShape").Hidden = True
                UltraGrid8.DisplayLayout.Bands(0).Columns("S_StartNode").Hidden = True
                UltraGrid8.DisplayLayout.Bands(0).Columns("S_Spare2").Hidden = True
                UltraGrid8.DisplayLayout.Bands(0).Columns("S_Spare3").Hidden = True
                UltraGrid8.DisplayLayout.Bands(0).Columns("S_Spare4").Hidden = True
                UltraGrid8.DisplayLayout.Bands(0).Columns("S_Spare5").Hidden = True
                UltraGrid8.DisplayLayout.Bands(0).Columns("S_StartInvertAlt").Hidden = True
                ' In this layout the visible columns are the ones that get captions, such as end
                ' invert altitude, PLR, year laid, location details, MH info and memo, plus any
                ' columns not named here.
                UltraGrid8.DisplayLayout.Bands(0).Columns("S_EndInvertAlt").Header.Caption = langSettings.S_EndInvertAlt.Caption
                UltraGrid8.DisplayLayout.Bands(0).Columns("S_EndNode").Hidden = True
                UltraGrid8.DisplayLayout.Bands(0).Columns("S_PLR").Header.Caption = langSettings.S_PLR.Caption
                UltraGrid8.DisplayLayout.Bands(0).Columns("S_PipeMaterial").Hidden = True
                UltraGrid8.DisplayLayout.Bands(0).Columns("S_Lining").Hidden = True
                UltraGrid8.DisplayLayout.Bands(0).Columns("S_PipeLength").Hidden = True
                UltraGrid8.DisplayLayout.Bands(0).Columns("S_Sectionlength").Hidden = True
                UltraGrid8.DisplayLayout.Bands(0).Columns("S_YearLayedText").Header.Caption = langSettings.S_YearLayedText.Caption
                UltraGrid8.DisplayLayout.Bands(0).Columns("S_SectionType").Hidden = True
                ' The width is stored even though the column is hidden, so it takes effect only if
                ' the column is shown later.
                UltraGrid8.DisplayLayout.Bands(0).Columns("S_SectionType").Width = 100
                UltraGrid8.DisplayLayout.Bands(0).Columns("S_Location").Hidden = True
                UltraGrid8.DisplayLayout.Bands(0).Columns("S_LocationDetails").Header.Caption = langSettings.S_LocationDetails.Caption
                UltraGrid8.DisplayLayout.Bands(0).Columns("S_MHInfo1").Header.Caption = langSettings.S_MHInfo1.Caption
                UltraGrid8.DisplayLayout.Bands(0).Columns("S_Memo").Header.Caption = langSettings.S_Memo.Caption
            Else
                ' Default branch for every Standard value not matched above. The visible set here
                ' differs from the "JP" layout: pipe dimensions, shape and location are shown
                ' instead of altitude, PLR and memo.
                UltraGrid8.DisplayLayout.Bands(0).Columns("S_Sectionname").Hidden = True
                UltraGrid8.DisplayLayout.Bands(0).Columns("S_ID").Hidden = True
                UltraGrid8.DisplayLayout.Bands(0).Columns("S_City").Hidden = True
                UltraGrid8.DisplayLayout.Bands(0).Columns("S_StartStreet").Hidden = True
                UltraGrid8.DisplayLayout.Bands(0).Columns("S_Catchment").Hidden = True
                UltraGrid8.DisplayLayout.Bands(0).Columns("S_Division").Hidden = True
                UltraGrid8.DisplayLayout.Bands(0).Columns("S_Spare1").Hidden = True
                UltraGrid8.DisplayLayout.Bands(0).Columns("S_SectionUse").Hidden = True
                ' Captions come from langSettings, so the header text follows the active language
                ' settings and not the column key.
                UltraGrid8.DisplayLayout.Bands(0).Columns("S_PipeDia").Header.Caption = langSettings.S_PipeDia.Caption
                UltraGrid8.DisplayLayout.Bands(0).Columns("S_PipeDia").Width = 110
                UltraGrid8.DisplayLayout.Bands(0).Columns("S_PipeWidth").Header.Caption = langSettings.S_PipeWidth.Caption
                UltraGrid8.DisplayLayout.Bands(0).Columns("S_PipeWidth").Width = 100
                UltraGrid8.DisplayLayout.Bands(0).Columns("S_PipeShape").Header.Caption = langSettings.S_PipeShape.Caption
                ' Binding a ValueList keyed by the column name turns the cell into a drop-down of
                ' the entries that UKFillCombo returns for "S_PipeShape".
                UltraGrid8.DisplayLayout.Bands(0).Columns("S_PipeShape").ValueList = pvLang.UKFillCombo("S_PipeShape")
                UltraGrid8.DisplayLayout.Bands(0).Columns("S_PipeShape").Width = 100
                UltraGrid8.DisplayLayout.Bands(0).Columns("S_StartNode").Hidden = True
                UltraGrid8.DisplayLayout.Bands(0).Columns("S_Spare2").Hidden = True
                UltraGrid8.DisplayLayout.Bands(0).Columns("S_Spare3").Hidden = True
                UltraGrid8.DisplayLayout.Bands(0).Columns("S_Spare4").Hidden = True
                UltraGrid8.DisplayLayout.Bands(0).Columns("S_Spare5").Hidden = True
                UltraGrid8.DisplayLayout.Bands(0).Columns("S_StartInvertAlt").Hidden = True
                UltraGrid8.DisplayLayout.Bands(0).Columns("S_EndInvertAlt").Hidden = True
                UltraGrid8.DisplayLayout.Bands(0).Columns("S_EndNode").Hidden = True
                UltraGrid8.DisplayLayout.Bands(0).Columns("S_PLR").Hidden = True
                UltraGrid8.DisplayLayout.Bands(0).Columns("S_PipeMaterial").Hidden = True
                UltraGrid8.DisplayLayout.Bands(0).Columns("S_Lining").Hidden = True
                UltraGrid8.DisplayLayout.Bands(0).Columns("S_PipeLength").Hidden = True
                UltraGrid8.DisplayLayout.Bands(0).Columns("S_Sectionlength").Hidden = True
                UltraGrid8.DisplayLayout.Bands(0).Columns("S_YearLayedText").Hidden = True
                UltraGrid8.DisplayLayout.Bands(0).Columns("S_SectionType").Hidden = True
                ' Location works like pipe shape: a localized caption, a value list built from the
                ' same helper with its own key, and a fixed width.
                UltraGrid8.DisplayLayout.Bands(0).Columns("S_Location").Header.Caption = langSettings.S_Location.Caption
                UltraGrid8.DisplayLayout.Bands(0).Columns("S_Location").ValueList = pvLang.UKFillCombo("S_Location")
                UltraGrid8.DisplayLayout.Bands(0).Columns("S_Location").Width = 100
                UltraGrid8.DisplayLayout.Bands(0).Columns("S_LocationDetails").Header.Caption = langSettings.S_LocationDetails.Caption
                ' This is the last setting. Any column not named in this branch keeps its default
                ' visibility and width.
                UltraGrid8.DisplayLayout.Bands(0).Columns("S_LocationDetails").Width = 100
            End If
        Catch ex As Exception
        End Try
    End Sub
#End Region
End Class

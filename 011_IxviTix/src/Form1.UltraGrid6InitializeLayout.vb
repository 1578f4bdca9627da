' Lays out the top band of UltraGrid6 when the grid raises InitializeLayout, choosing one layout
' from the form-level Standard string. One group of standards hides the whole grid. Each other
' named standard, and the fallback Else branch, hides a set of columns by key, gives other columns
' captions from langSettings and sets fixed widths. Only the fallback branch attaches drop-down
' value lists, built by a clsStrings instance through UKFillCombo. All steps share one Try block
' with an empty Catch, so a failure part way through keeps the settings applied so far and skips
' the rest.
Imports Infragistics
Imports Commons
Imports TORLATIX.Tech.CS

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Every column is looked up by key in Bands(0), so each key used by the branch that runs must
    ''' exist in the grid's top band. Hiding a column only affects display; its data stays in the
    ''' bound row.
    ''' </summary>
    Private Sub UltraGrid6_InitializeLayout(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.InitializeLayoutEventArgs) Handles UltraGrid6.InitializeLayout
        ' Used only by the fallback Else branch, where UKFillCombo is called with a column key and
        ' its result is assigned as that column's ValueList.
        Dim clsUK As New clsStrings

        ' Any exception raised below, such as from a column lookup or a UKFillCombo call, is
        ' caught and discarded without a message. Every setting made before the failing line stays
        ' in effect, and every later line is skipped.
        Try

            ' The branches are tested in order and only the first match runs. Or, unlike OrElse,
            ' evaluates every comparison, which has no side effect here because each one is a
            ' plain string test. For example, Standard = "TV3" matches this list and hides the
            ' grid, while Standard = "JP" matches none of these values and falls through to the JP
            ' branch below.
            If Standard = "Norsok" Or Standard = "NORVAR" _
                        Or Standard = "SERB" Or Standard = "RUSSIA" Or Standard = "POLDWA" Or Standard = "Dandas" Or Standard = "TK" _
                        Or Standard = "NEN" Or Standard = "EN13508_Spain" Or Standard = "ENSLOV" Or Standard = "PES" Or Standard = "ENFR" Or Standard = "TV3" _
                        Or Standard = "WSA2008" Or Standard = "PACP4" Or Standard = "POR" Or Standard = "ISY_XML" Or Standard = "DWA149" Or Standard = "DECH" Or Standard = "ENITA" _
                        Or Standard = "FIN" Or Standard = "AZL" Then
                ' The grid is hidden as a whole and no column settings are changed, so its columns
                ' keep whatever layout they already had.
                UltraGrid6.Visible = False
            ElseIf Standard = "ISY_XML" Or Standard = "DECH" Then
                ' This layout hides the name, ID, location and start-street columns, gives
                ' captions to Spare3, Spare4, Lining and PipeLength, and hides the type, size,
                ' shape, node, lining-method and material columns.
                UltraGrid6.DisplayLayout.Bands(0).Columns("S_Sectionname").Hidden = True
                UltraGrid6.DisplayLayout.Bands(0).Columns("S_ID").Hidden = True
                UltraGrid6.DisplayLayout.Bands(0).Columns("S_Location").Hidden = True
                UltraGrid6.DisplayLayout.Bands(0).Columns("S_StartStreet").Hidden = True

                ' Spare3 is widened to 140 and Spare4 keeps its existing width; only their header
                ' text comes from langSettings.
                UltraGrid6.DisplayLayout.Bands(0).Columns("S_Spare3").Header.Caption = langSettings.S_Spare3.Caption
                UltraGrid6.DisplayLayout.Bands(0).Columns("S_Spare3").Width = 140
                UltraGrid6.DisplayLayout.Bands(0).Columns("S_Spare4").Header.Caption = langSettings.S_Spare4.Caption

                ' The type, dimension and node columns are hidden together, so none of a section's
                ' start or end node details show in this layout.
                UltraGrid6.DisplayLayout.Bands(0).Columns("S_SectionType").Hidden = True
                UltraGrid6.DisplayLayout.Bands(0).Columns("S_Type").Hidden = True
                UltraGrid6.DisplayLayout.Bands(0).Columns("S_PipeDia").Hidden = True
                UltraGrid6.DisplayLayout.Bands(0).Columns("S_PipeWidth").Hidden = True
                UltraGrid6.DisplayLayout.Bands(0).Columns("S_PipeShape").Hidden = True
                UltraGrid6.DisplayLayout.Bands(0).Columns("S_StartNode").Hidden = True
                UltraGrid6.DisplayLayout.Bands(0).Columns("S_StartNodeType").Hidden = True
                UltraGrid6.DisplayLayout.Bands(0).Columns("S_EndNode").Hidden = True
                UltraGrid6.DisplayLayout.Bands(0).Columns("S_EndNodeType").Hidden = True

                ' Lining and PipeLength stay visible with translated captions and a width of 120
                ' each.
                UltraGrid6.DisplayLayout.Bands(0).Columns("S_Lining").Header.Caption = langSettings.S_Lining.Caption
                UltraGrid6.DisplayLayout.Bands(0).Columns("S_Lining").Width = 120

                UltraGrid6.DisplayLayout.Bands(0).Columns("S_LiningMethod").Hidden = True
                UltraGrid6.DisplayLayout.Bands(0).Columns("S_PipeMaterial").Hidden = True

                UltraGrid6.DisplayLayout.Bands(0).Columns("S_PipeLength").Header.Caption = langSettings.S_PipeLength.Caption
                UltraGrid6.DisplayLayout.Bands(0).Columns("S_PipeLength").Width = 120

            ElseIf Standard = "JP" Then

                ' The JP layout hides a larger set than the other branches, including PLR,
                ' material, lining, both length columns, the year text, location details, MHInfo1
                ' and Memo.
                UltraGrid6.DisplayLayout.Bands(0).Columns("S_Sectionname").Hidden = True
                UltraGrid6.DisplayLayout.Bands(0).Columns("S_ID").Hidden = True
                UltraGrid6.DisplayLayout.Bands(0).Columns("S_Sectionname").Hidden = True
                UltraGrid6.DisplayLayout.Bands(0).Columns("S_StartStreet").Hidden = True
                UltraGrid6.DisplayLayout.Bands(0).Columns("S_SectionUse").Hidden = True

                UltraGrid6.DisplayLayout.Bands(0).Columns("S_PipeDia").Hidden = True
                UltraGrid6.DisplayLayout.Bands(0).Columns("S_PipeWidth").Hidden = True
                UltraGrid6.DisplayLayout.Bands(0).Columns("S_PipeShape").Hidden = True
                UltraGrid6.DisplayLayout.Bands(0).Columns("S_StartNode").Hidden = True
                ' Spare2 to Spare5 and StartInvertAlt are the columns left visible with captions
                ' from langSettings. EndInvertAlt is hidden just below, so only the start invert
                ' value shows.
                UltraGrid6.DisplayLayout.Bands(0).Columns("S_Spare2").Header.Caption = langSettings.S_Spare2.Caption
                UltraGrid6.DisplayLayout.Bands(0).Columns("S_Spare3").Header.Caption = langSettings.S_Spare3.Caption
                UltraGrid6.DisplayLayout.Bands(0).Columns("S_Spare4").Header.Caption = langSettings.S_Spare4.Caption
                UltraGrid6.DisplayLayout.Bands(0).Columns("S_Spare5").Header.Caption = langSettings.S_Spare5.Caption
                UltraGrid6.DisplayLayout.Bands(0).Columns("S_StartInvertAlt").Header.Caption = langSettings.S_StartInvertAlt.Caption
                UltraGrid6.DisplayLayout.Bands(0).Columns("S_EndInvertAlt").Hidden = True
                UltraGrid6.DisplayLayout.Bands(0).Columns("S_EndNode").Hidden = True
                UltraGrid6.DisplayLayout.Bands(0).Columns("S_PLR").Hidden = True
                UltraGrid6.DisplayLayout.Bands(0).Columns("S_PipeMaterial").Hidden = True
                UltraGrid6.DisplayLayout.Bands(0).Columns("S_Lining").Hidden = True
                UltraGrid6.DisplayLayout.Bands(0).Columns("S_PipeLength").Hidden = True
                UltraGrid6.DisplayLayout.Bands(0).Columns("S_Sectionlength").Hidden = True
                UltraGrid6.DisplayLayout.Bands(0).Columns("S_YearLayedText").Hidden = True

                ' S_SectionType is hidden first and then given a width of 100. The width is kept
                ' by the column but has no visible effect while it stays hidden.
                UltraGrid6.DisplayLayout.Bands(0).Columns("S_SectionType").Hidden = True
                UltraGrid6.DisplayLayout.Bands(0).Columns("S_SectionType").Width = 100
                UltraGrid6.DisplayLayout.Bands(0).Columns("S_Location").Hidden = True
                UltraGrid6.DisplayLayout.Bands(0).Columns("S_LocationDetails").Hidden = True
                UltraGrid6.DisplayLayout.Bands(0).Columns("S_MHInfo1").Hidden = True
                UltraGrid6.DisplayLayout.Bands(0).Columns("S_Memo").Hidden = True

            ElseIf Standard = "ISY96" Then

                ' ISY96 applies exactly the same hidden columns, captions and widths as the
                ' ISY_XML/DECH branch and the AZL and DWA149 branches below. A change meant for
                ' all of these layouts has to be repeated in each block.
                UltraGrid6.DisplayLayout.Bands(0).Columns("S_Sectionname").Hidden = True
                UltraGrid6.DisplayLayout.Bands(0).Columns("S_ID").Hidden = True
                UltraGrid6.DisplayLayout.Bands(0).Columns("S_Location").Hidden = True
                UltraGrid6.DisplayLayout.Bands(0).Columns("S_StartStreet").Hidden = True

                UltraGrid6.DisplayLayout.Bands(0).Columns("S_Spare3").Header.Caption = langSettings.S_Spare3.Caption
                UltraGrid6.DisplayLayout.Bands(0).Columns("S_Spare3").Width = 140
                UltraGrid6.DisplayLayout.Bands(0).Columns("S_Spare4").Header.Caption = langSettings.S_Spare4.Caption

                UltraGrid6.DisplayLayout.Bands(0).Columns("S_SectionType").Hidden = True
                UltraGrid6.DisplayLayout.Bands(0).Columns("S_Type").Hidden = True
                UltraGrid6.DisplayLayout.Bands(0).Columns("S_PipeDia").Hidden = True
                UltraGrid6.DisplayLayout.Bands(0).Columns("S_PipeWidth").Hidden = True
                UltraGrid6.DisplayLayout.Bands(0).Columns("S_PipeShape").Hidden = True
                UltraGrid6.DisplayLayout.Bands(0).Columns("S_StartNode").Hidden = True
                UltraGrid6.DisplayLayout.Bands(0).Columns("S_StartNodeType").Hidden = True
                UltraGrid6.DisplayLayout.Bands(0).Columns("S_EndNode").Hidden = True
                UltraGrid6.DisplayLayout.Bands(0).Columns("S_EndNodeType").Hidden = True

                UltraGrid6.DisplayLayout.Bands(0).Columns("S_Lining").Header.Caption = langSettings.S_Lining.Caption
                UltraGrid6.DisplayLayout.Bands(0).Columns("S_Lining").Width = 120

                UltraGrid6.DisplayLayout.Bands(0).Columns("S_LiningMethod").Hidden = True
                UltraGrid6.DisplayLayout.Bands(0).Columns("S_PipeMaterial").Hidden = True

                UltraGrid6.DisplayLayout.Bands(0).Columns("S_PipeLength").Header.Caption = langSettings.S_PipeLength.Caption
                UltraGrid6.DisplayLayout.Bands(0).Columns("S_PipeLength").Width = 120

            ElseIf Standard = "AZL" Then

                ' Same settings as the ISY96 branch: name, ID, location and street hidden, then
                ' Spare3 with width 140, Spare4, Lining and PipeLength with captions.
                UltraGrid6.DisplayLayout.Bands(0).Columns("S_Sectionname").Hidden = True
                UltraGrid6.DisplayLayout.Bands(0).Columns("S_ID").Hidden = True
                UltraGrid6.DisplayLayout.Bands(0).Columns("S_Location").Hidden = True
                UltraGrid6.DisplayLayout.Bands(0).Columns("S_StartStreet").Hidden = True

                UltraGrid6.DisplayLayout.Bands(0).Columns("S_Spare3").Header.Caption = langSettings.S_Spare3.Caption
                UltraGrid6.DisplayLayout.Bands(0).Columns("S_Spare3").Width = 140
                UltraGrid6.DisplayLayout.Bands(0).Columns("S_Spare4").Header.Caption = langSettings.S_Spare4.Caption

                UltraGrid6.DisplayLayout.Bands(0).Columns("S_SectionType").Hidden = True
                UltraGrid6.DisplayLayout.Bands(0).Columns("S_Type").Hidden = True
                UltraGrid6.DisplayLayout.Bands(0).Columns("S_PipeDia").Hidden = True
                UltraGrid6.DisplayLayout.Bands(0).Columns("S_PipeWidth").Hidden = True
                UltraGrid6.DisplayLayout.Bands(0).Columns("S_PipeShape").Hidden = True
                UltraGrid6.DisplayLayout.Bands(0).Columns("S_StartNode").Hidden = True
                UltraGrid6.DisplayLayout.Bands(0).Columns("S_StartNodeType").Hidden = True
                UltraGrid6.DisplayLayout.Bands(0).Columns("S_EndNode").Hidden = True
                UltraGrid6.DisplayLayout.Bands(0).Columns("S_EndNodeType").Hidden = True

                UltraGrid6.DisplayLayout.Bands(0).Columns("S_Lining").Header.Caption = langSettings.S_Lining.Caption
                UltraGrid6.DisplayLayout.Bands(0).Columns("S_Lining").Width = 120

                UltraGrid6.DisplayLayout.Bands(0).Columns("S_LiningMethod").Hidden = True
                UltraGrid6.DisplayLayout.Bands(0).Columns("S_PipeMaterial").Hidden = True

                UltraGrid6.DisplayLayout.Bands(0).Columns("S_PipeLength").Header.Caption = langSettings.S_PipeLength.Caption
                UltraGrid6.DisplayLayout.Bands(0).Columns("S_PipeLength").Width = 120

            ElseIf Standard = "DWA149" Then

                ' Same settings as the ISY96 branch, line for line.
                UltraGrid6.DisplayLayout.Bands(0).Columns("S_Sectionname").Hidden = True
                UltraGrid6.DisplayLayout.Bands(0).Columns("S_ID").Hidden = True
                UltraGrid6.DisplayLayout.Bands(0).Columns("S_Location").Hidden = True
                UltraGrid6.DisplayLayout.Bands(0).Columns("S_StartStreet").Hidden = True

                UltraGrid6.DisplayLayout.Bands(0).Columns("S_Spare3").Header.Caption = langSettings.S_Spare3.Caption
                UltraGrid6.DisplayLayout.Bands(0).Columns("S_Spare3").Width = 140
                UltraGrid6.DisplayLayout.Bands(0).Columns("S_Spare4").Header.Caption = langSettings.S_Spare4.Caption

                UltraGrid6.DisplayLayout.Bands(0).Columns("S_SectionType").Hidden = True
                UltraGrid6.DisplayLayout.Bands(0).Columns("S_Type").Hidden = True
                UltraGrid6.DisplayLayout.Bands(0).Columns("S_PipeDia").Hidden = True
                UltraGrid6.DisplayLayout.Bands(0).Columns("S_PipeWidth").Hidden = True
                UltraGrid6.DisplayLayout.Bands(0).Columns("S_PipeShape").Hidden = True
                UltraGrid6.DisplayLayout.Bands(0).Columns("S_StartNode").Hidden = True
                UltraGrid6.DisplayLayout.Bands(0).Columns("S_StartNodeType").Hidden = True
                UltraGrid6.DisplayLayout.Bands(0).Columns("S_EndNode").Hidden = True
                UltraGrid6.DisplayLayout.Bands(0).Columns("S_EndNodeType").Hidden = True

                UltraGrid6.DisplayLayout.Bands(0).Columns("S_Lining").Header.Caption = langSettings.S_Lining.Caption
                UltraGrid6.DisplayLayout.Bands(0).Columns("S_Lining").Width = 120

                UltraGrid6.DisplayLayout.Bands(0).Columns("S_LiningMethod").Hidden = True
                UltraGrid6.DisplayLayout.Bands(0).Columns("S_PipeMaterial").Hidden = True

                UltraGrid6.DisplayLayout.Bands(0).Columns("S_PipeLength").Header.Caption = langSettings.S_PipeLength.Caption
                UltraGrid6.DisplayLayout.Bands(0).Columns("S_PipeLength").Width = 120

            ElseIf Standard = "AC" Then

                ' The AC layout is the only one that leaves S_Sectionname visible. It hides ID,
                ' street and city instead.
                UltraGrid6.DisplayLayout.Bands(0).Columns("S_ID").Hidden = True
                UltraGrid6.DisplayLayout.Bands(0).Columns("S_StartStreet").Hidden = True
                UltraGrid6.DisplayLayout.Bands(0).Columns("S_City").Hidden = True

                ' Section type, location details and use are hidden, along with the dimension and
                ' node columns below.
                UltraGrid6.DisplayLayout.Bands(0).Columns("S_SectionType").Hidden = True
                UltraGrid6.DisplayLayout.Bands(0).Columns("S_LocationDetails").Hidden = True
                UltraGrid6.DisplayLayout.Bands(0).Columns("S_SectionUse").Hidden = True

                UltraGrid6.DisplayLayout.Bands(0).Columns("S_PipeDia").Hidden = True
                UltraGrid6.DisplayLayout.Bands(0).Columns("S_PipeWidth").Hidden = True
                UltraGrid6.DisplayLayout.Bands(0).Columns("S_PipeShape").Hidden = True
                UltraGrid6.DisplayLayout.Bands(0).Columns("S_StartNode").Hidden = True
                UltraGrid6.DisplayLayout.Bands(0).Columns("S_EndNode").Hidden = True

                ' Spare1 to Spare4 are all hidden, and only Spare5 stays visible, with a caption
                ' and a width of 130. Memo keeps its column and gets a translated caption.
                UltraGrid6.DisplayLayout.Bands(0).Columns("S_Spare1").Hidden = True
                UltraGrid6.DisplayLayout.Bands(0).Columns("S_Spare2").Hidden = True
                UltraGrid6.DisplayLayout.Bands(0).Columns("S_Spare3").Hidden = True
                UltraGrid6.DisplayLayout.Bands(0).Columns("S_Spare4").Hidden = True
                UltraGrid6.DisplayLayout.Bands(0).Columns("S_Memo").Header.Caption = langSettings.S_Memo.Caption

                UltraGrid6.DisplayLayout.Bands(0).Columns("S_Spare5").Header.Caption = langSettings.S_Spare5.Caption
                UltraGrid6.DisplayLayout.Bands(0).Columns("S_Spare5").Width = 130

            Else
                ' The fallback runs for any Standard value not listed above, including an empty
                ' one. It hides identity, address, catchment, division, spare, invert, node and
                ' PLR columns. It then shows material, lining, lengths, year and section type with
                ' captions and widths.
                UltraGrid6.DisplayLayout.Bands(0).Columns("S_Sectionname").Hidden = True
                UltraGrid6.DisplayLayout.Bands(0).Columns("S_ID").Hidden = True
                UltraGrid6.DisplayLayout.Bands(0).Columns("S_City").Hidden = True
                UltraGrid6.DisplayLayout.Bands(0).Columns("S_StartStreet").Hidden = True
                UltraGrid6.DisplayLayout.Bands(0).Columns("S_Catchment").Hidden = True
                UltraGrid6.DisplayLayout.Bands(0).Columns("S_Division").Hidden = True
                UltraGrid6.DisplayLayout.Bands(0).Columns("S_Spare1").Hidden = True
                UltraGrid6.DisplayLayout.Bands(0).Columns("S_SectionUse").Hidden = True
                UltraGrid6.DisplayLayout.Bands(0).Columns("S_PipeDia").Hidden = True
                UltraGrid6.DisplayLayout.Bands(0).Columns("S_PipeWidth").Hidden = True
                UltraGrid6.DisplayLayout.Bands(0).Columns("S_PipeShape").Hidden = True
                UltraGrid6.DisplayLayout.Bands(0).Columns("S_StartNode").Hidden = True
                UltraGrid6.DisplayLayout.Bands(0).Columns("S_Spare2").Hidden = True
                UltraGrid6.DisplayLayout.Bands(0).Columns("S_Spare3").Hidden = True
                UltraGrid6.DisplayLayout.Bands(0).Columns("S_Spare4").Hidden = True
                UltraGrid6.DisplayLayout.Bands(0).Columns("S_Spare5").Hidden = True
                UltraGrid6.DisplayLayout.Bands(0).Columns("S_StartInvertAlt").Hidden = True
                UltraGrid6.DisplayLayout.Bands(0).Columns("S_EndInvertAlt").Hidden = True
                UltraGrid6.DisplayLayout.Bands(0).Columns("S_EndNode").Hidden = True
                UltraGrid6.DisplayLayout.Bands(0).Columns("S_PLR").Hidden = True
                ' Material, Lining and SectionType each get their ValueList from UKFillCombo,
                ' called with the column's own key. The cell then offers the entries of that list,
                ' so these three columns are edited through a drop-down in this layout only.
                UltraGrid6.DisplayLayout.Bands(0).Columns("S_PipeMaterial").Header.Caption = langSettings.S_PipeMaterial.Caption
                UltraGrid6.DisplayLayout.Bands(0).Columns("S_PipeMaterial").ValueList = clsUK.UKFillCombo("S_PipeMaterial")
                UltraGrid6.DisplayLayout.Bands(0).Columns("S_PipeMaterial").Width = 100

                UltraGrid6.DisplayLayout.Bands(0).Columns("S_Lining").Header.Caption = langSettings.S_Lining.Caption
                UltraGrid6.DisplayLayout.Bands(0).Columns("S_Lining").ValueList = clsUK.UKFillCombo("S_Lining")
                UltraGrid6.DisplayLayout.Bands(0).Columns("S_Lining").Width = 100

                ' Both PipeLength and Sectionlength are shown at width 110, with captions from
                ' langSettings. S_Sectionlength uses a lowercase "l" in the column key but
                ' langSettings.S_SectionLength for the caption.
                UltraGrid6.DisplayLayout.Bands(0).Columns("S_PipeLength").Header.Caption = langSettings.S_PipeLength.Caption
                UltraGrid6.DisplayLayout.Bands(0).Columns("S_PipeLength").Width = 110
                UltraGrid6.DisplayLayout.Bands(0).Columns("S_Sectionlength").Header.Caption = langSettings.S_SectionLength.Caption
                UltraGrid6.DisplayLayout.Bands(0).Columns("S_Sectionlength").Width = 110
                ' The laid year is shown from the text column S_YearLayedText, with a width of
                ' 100.
                UltraGrid6.DisplayLayout.Bands(0).Columns("S_YearLayedText").Header.Caption = langSettings.S_YearLayedText.Caption
                UltraGrid6.DisplayLayout.Bands(0).Columns("S_YearLayedText").Width = 100

                ' SectionType is visible here, with a value list and a width of 130. In the other
                ' branches it is hidden.
                UltraGrid6.DisplayLayout.Bands(0).Columns("S_SectionType").Header.Caption = langSettings.S_SectionType.Caption
                UltraGrid6.DisplayLayout.Bands(0).Columns("S_SectionType").ValueList = clsUK.UKFillCombo("S_SectionType")
                UltraGrid6.DisplayLayout.Bands(0).Columns("S_SectionType").Width = 130

                ' Location and its details are hidden last. If an earlier line in this branch
                ' throws, these two columns stay in whatever state they had before.
                UltraGrid6.DisplayLayout.Bands(0).Columns("S_Location").Hidden = True
                UltraGrid6.DisplayLayout.Bands(0).Columns("S_LocationDetails").Hidden = True

            End If

        Catch ex As Exception
        End Try
    End Sub
End Class

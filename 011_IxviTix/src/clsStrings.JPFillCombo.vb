' Builds a new Infragistics UltraCombo drop-down from a fixed code list picked by a field key.
' Each list is loaded into a two-column string DataTable. The table is bound to the combo, so the
' hidden ID is the stored value and the Value text is what the user sees. Every call returns a
' fresh control with the same large bold layout, whichever list was chosen.
Partial Public Class clsStrings

    ''' <summary>
    ''' An unmatched field key falls through the Select Case with no rows added, so the caller gets
    ''' an empty combo that still has both columns and the full layout applied.
    ''' </summary>
    Function JP_FillCombo(ByVal field As String) As Infragistics.Win.UltraWinGrid.UltraCombo
        Dim o_combo As New Infragistics.Win.UltraWinGrid.UltraCombo
        ' Both columns are strings, and their names must match the ValueMember, DisplayMember and
        ' Bands(0).Columns lookups below, or those lines will fail.
        Dim dt As New DataTable
        dt.Columns.Add("ID", GetType(String))
        dt.Columns.Add("Value", GetType(String))
        ' The key must match one of the literal Case strings exactly; there is no Case Else.
        Select Case field
            Case "S_SectionUse"
                dt.Rows.Add("C", "Combined")
                dt.Rows.Add("F", "Foul")
                dt.Rows.Add("S", "Surface Water")
                dt.Rows.Add("T", "Trade Effluent")
                dt.Rows.Add("W", "Watercourse (effluent)")
                dt.Rows.Add("X", "Other (State in Comments field)")
                dt.Rows.Add("Z", "Not known")
            ' In this list and in the material list, ID and display text are the same string, so
            ' the stored value is the full text rather than a short code.
            Case "S_PipeShape"
                dt.Rows.Add("約", "約")
                dt.Rows.Add("矩形管", "矩形管")
                dt.Rows.Add("卵形管", "卵形管")
                dt.Rows.Add("他のフォームは、注を参照してください", "他のフォームは、注を参照してください")
            Case "S_PipeMaterial"
                dt.Rows.Add("コンクリート", "コンクリート")
                dt.Rows.Add("塩ビ管", "塩ビ管")
                dt.Rows.Add("陶管", "陶管")
                dt.Rows.Add("鋼管", "鋼管")
                dt.Rows.Add("ヒューム管", "ヒューム管")
                dt.Rows.Add("その他", "その他")
            ' Widths are kept as strings, so a caller that compares or sorts them must convert
            ' first; as text, "1000" would order before "200".
            Case "S_PipeWidth"
                dt.Rows.Add("75", "75")
                dt.Rows.Add("90", "90")
                dt.Rows.Add("100", "100")
                dt.Rows.Add("110", "110")
                dt.Rows.Add("125", "125")
                dt.Rows.Add("150", "150")
                dt.Rows.Add("160", "160")
                dt.Rows.Add("180", "180")
                dt.Rows.Add("200", "200")
                dt.Rows.Add("225", "225")
                dt.Rows.Add("230", "230")
                dt.Rows.Add("250", "250")
                dt.Rows.Add("300", "300")
                dt.Rows.Add("315", "315")
                dt.Rows.Add("350", "350")
                dt.Rows.Add("375", "375")
                dt.Rows.Add("380", "380")
                dt.Rows.Add("400", "400")
                dt.Rows.Add("450", "450")
                dt.Rows.Add("500", "500")
                dt.Rows.Add("600", "600")
                dt.Rows.Add("700", "700")
                dt.Rows.Add("800", "800")
                dt.Rows.Add("900", "900")
                dt.Rows.Add("1000", "1000")
                dt.Rows.Add("1100", "1100")
                dt.Rows.Add("1200", "1200")
                dt.Rows.Add("1300", "1300")
                dt.Rows.Add("1600", "1600")
                dt.Rows.Add("1800", "1800")
                dt.Rows.Add("2000", "2000")
            ' This list holds exactly the same entries as S_PipeWidth, so any change to one should
            ' be checked against the other.
            Case "S_PipeDia"
                dt.Rows.Add("75", "75")
                dt.Rows.Add("90", "90")
                dt.Rows.Add("100", "100")
                dt.Rows.Add("110", "110")
                dt.Rows.Add("125", "125")
                dt.Rows.Add("150", "150")
                dt.Rows.Add("160", "160")
                dt.Rows.Add("180", "180")
                dt.Rows.Add("200", "200")
                dt.Rows.Add("225", "225")
                dt.Rows.Add("230", "230")
                dt.Rows.Add("250", "250")
                dt.Rows.Add("300", "300")
                dt.Rows.Add("315", "315")
                dt.Rows.Add("350", "350")
                dt.Rows.Add("375", "375")
                dt.Rows.Add("380", "380")
                dt.Rows.Add("400", "400")
                dt.Rows.Add("450", "450")
                dt.Rows.Add("500", "500")
                dt.Rows.Add("600", "600")
                dt.Rows.Add("700", "700")
                dt.Rows.Add("800", "800")
                dt.Rows.Add("900", "900")
                dt.Rows.Add("1000", "1000")
                dt.Rows.Add("1100", "1100")
                dt.Rows.Add("1200", "1200")
                dt.Rows.Add("1300", "1300")
                dt.Rows.Add("1600", "1600")
                dt.Rows.Add("1800", "1800")
                dt.Rows.Add("2000", "2000")
            ' Codes mix two-letter and one-letter forms, so a consumer cannot assume a fixed code
            ' length.
            Case "S_SectionType"
                dt.Rows.Add("AF", "Avløp felles")
                dt.Rows.Add("OV", "Overvann")
                dt.Rows.Add("SP", "Spillvann")
                dt.Rows.Add("VL", "Vannledning")
                dt.Rows.Add("C", "Avløp")
                dt.Rows.Add("D", "Industriavløp")
                dt.Rows.Add("E", "Stikkrenne")
                dt.Rows.Add("Z", "Andre, se anmerkningsfelt")
            Case "S_Location"
                dt.Rows.Add("A", "Main road - urban")
                dt.Rows.Add("B", "Main road - suburban")
                dt.Rows.Add("C", "Light Road")
                dt.Rows.Add("D", "Footpath or verger")
                dt.Rows.Add("E", "Fields")
            Case "S_Lining"
                dt.Rows.Add("BL", "Bitumen")
                dt.Rows.Add("CL", "Cement")
                dt.Rows.Add("IS", "Soft inversion type liner")
                dt.Rows.Add("PL", "Plastic")
                dt.Rows.Add("RL", "Resin")
                dt.Rows.Add("XXX", "Other")
                dt.Rows.Add("ZZZ", "Not known")
            ' Only two codes exist here, U and D; a stored value outside these has no matching
            ' row.
            Case "SI_InspectionDir"
                dt.Rows.Add("U", "下流方向")
                dt.Rows.Add("D", "上流方向")
            Case "SI_ReasonOfInspection"
                dt.Rows.Add("A", "Sluttkontroll for nyanlegg")
                dt.Rows.Add("B", "Kontroll ved garantitidens utløp")
                dt.Rows.Add("C", "Rutinekontroll ved garantitidens utløp")
                dt.Rows.Add("D", "Mistanke om materialtekniske problemer")
                dt.Rows.Add("E", "Mistanke om driftsmessige problemer")
                dt.Rows.Add("F", "Mistanke om innlekkingsproblemer")
                dt.Rows.Add("G", "Sluttkontroll etter rehabilitering eller reparasjo")
                dt.Rows.Add("H", "Eierskifte")
                dt.Rows.Add("I", "Invisteringsplanlegging")
                dt.Rows.Add("J", "Stikkprøve Undersøkelse")
                dt.Rows.Add("Z", "Andre, se anmerkningsfelt")
            Case "SI_Cleaned"
                dt.Rows.Add("Y", "Yes")
                dt.Rows.Add("N", "No")
                dt.Rows.Add("Z", "Not known")
            ' Codes are the digit strings "1" to "5", not integers.
            Case "SI_Weather"
                dt.Rows.Add("1", "Dry")
                dt.Rows.Add("2", "Heavy Rain")
                dt.Rows.Add("3", "Light Rain")
                dt.Rows.Add("4", "Showers")
                dt.Rows.Add("5", "Snow")
        End Select
        ' Marks every added row as Unchanged, so the bound table carries no pending additions.
        dt.AcceptChanges()
        ' Binding with a Nothing data member binds the table itself. Band 0 takes its columns from
        ' it, which is why the band lookups can only come after this call.
        o_combo.SetDataBinding(dt, Nothing)
        ' After this, the combo's Value returns the ID column, for example "F" when the user picks
        ' "Foul".
        o_combo.ValueMember = "ID"
        o_combo.DisplayMember = "Value"
        ' Hides the code column in the drop-down so that only the description is listed.
        o_combo.DisplayLayout.Bands(0).Columns("ID").Hidden = True
        ' A fixed width of 400 plus an empty header makes the list look like a single captionless
        ' column.
        o_combo.DisplayLayout.Bands(0).Columns("Value").Width = 400
        o_combo.DisplayLayout.Bands(0).Columns("Value").Header.Caption = ""
        ' These font settings apply to the whole layout, so they affect every list alike.
        o_combo.DisplayLayout.Appearance.FontData.Bold = Infragistics.Win.DefaultableBoolean.True
        o_combo.DisplayLayout.Appearance.FontData.SizeInPoints = 25
        ' The combo is returned without a parent, so the caller must place it on a form and take
        ' care of disposing it.
        Return o_combo
    End Function
End Class

' Builds a fresh Infragistics UltraCombo for a named inspection field, filled with that field's
' fixed list of code/label pairs. Each call creates its own DataTable and combo, so callers get an
' independent control that no other call shares. The field name picks the rows, the table is bound
' to the combo, and the layout is then styled so that only the large bold label column shows while
' the hidden code is the value.
Partial Public Class clsStrings

    ''' <summary>
    ''' Returns a new combo whose Value is the short code from the ID column and whose visible text
    ''' is the Value label. A field name that matches no Case still returns a working combo bound to
    ''' a table with both columns but no rows, so the dropdown is empty rather than an error.
    ''' </summary>
    Function NorsokFillCombo(ByVal field As String) As Infragistics.Win.UltraWinGrid.UltraCombo
        Dim OF_Combo As New Infragistics.Win.UltraWinGrid.UltraCombo
        Dim OF_dt As New DataTable

        ' Both columns are String, even for numeric-looking codes such as pipe sizes or weather,
        ' so the combo's Value is the text "150" or "1", not a number.
        OF_dt.Columns.Add("ID", GetType(System.String))
        OF_dt.Columns.Add("Value", GetType(System.String))

        ' Each branch adds rows in display order, and the dropdown shows them in that order, since
        ' nothing here sorts the table.
        Select Case field
            Case "S_SectionUse"
                OF_dt.Rows.Add("C", "Combined")
                OF_dt.Rows.Add("F", "Foul")
                OF_dt.Rows.Add("S", "Surface Water")
                OF_dt.Rows.Add("T", "Trade Effluent")
                OF_dt.Rows.Add("W", "Watercourse (effluent)")
                OF_dt.Rows.Add("X", "Other (State in Comments field)")
                OF_dt.Rows.Add("Z", "Not known")
            Case "S_PipeShape"
                OF_dt.Rows.Add("S", "sirkulært")
                OF_dt.Rows.Add("R", "rektangulært")
                OF_dt.Rows.Add("F", "firkantet")
                OF_dt.Rows.Add("E", "eggformet")
                OF_dt.Rows.Add("Z", "Andre, se anmerkningsfelt")
            Case "S_PipeMaterial"
                OF_dt.Rows.Add("BET", "Betong")
                OF_dt.Rows.Add("BAB", "Betong andre betegn.")
                OF_dt.Rows.Add("BKA", "Betong kanal")
                OF_dt.Rows.Add("BMU", "Betong mufferør")
                OF_dt.Rows.Add("BTR", "Betong trykkrør")
                OF_dt.Rows.Add("PLA", "Plast")
                OF_dt.Rows.Add("PPP", "Polypropylen")
                OF_dt.Rows.Add("PVC", "Polyvinylklorid")
                OF_dt.Rows.Add("LER", "Leirrør")
                OF_dt.Rows.Add("TEG", "Teglstein")
                OF_dt.Rows.Add("AGT", "Glaserte teglrør")
                OF_dt.Rows.Add("ATK", "Teglstein kanal")
                OF_dt.Rows.Add("SJ", "Støpejern")
                OF_dt.Rows.Add("SJG", "Støpejern, grått")
                OF_dt.Rows.Add("SJK", "Støpejern, duktilt")
                OF_dt.Rows.Add("MGA", "Galvanisiert stål")
                OF_dt.Rows.Add("MST", "Stål")
                OF_dt.Rows.Add("GUP", "Glassfib. arm. ume.")
                OF_dt.Rows.Add("AAS", "Asbest - sement")
                OF_dt.Rows.Add("ABS", "ABS - rør")
                OF_dt.Rows.Add("ATF", "Tjærefibre")
                OF_dt.Rows.Add("ATR", "Trerør")
                OF_dt.Rows.Add("AND", "Andre")
            ' Codes and labels are identical here, so the selected value equals the shown text.
            ' Row order is ascending by size: 75, 90, 100 and on up to 530.
            Case "S_PipeDia"
                OF_dt.Rows.Add("75", "75")
                OF_dt.Rows.Add("90", "90")
                OF_dt.Rows.Add("100", "100")
                OF_dt.Rows.Add("110", "110")
                OF_dt.Rows.Add("125", "125")
                OF_dt.Rows.Add("150", "150")
                OF_dt.Rows.Add("160", "160")
                OF_dt.Rows.Add("180", "180")
                OF_dt.Rows.Add("200", "200")
                OF_dt.Rows.Add("225", "225")
                OF_dt.Rows.Add("230", "230")
                OF_dt.Rows.Add("250", "250")
                OF_dt.Rows.Add("300", "300")
                OF_dt.Rows.Add("315", "315")
                OF_dt.Rows.Add("350", "350")
                OF_dt.Rows.Add("375", "375")
                OF_dt.Rows.Add("380", "380")
                OF_dt.Rows.Add("400", "400")
                OF_dt.Rows.Add("415", "415")
                OF_dt.Rows.Add("430", "430")
                OF_dt.Rows.Add("450", "450")
                OF_dt.Rows.Add("480", "480")
                OF_dt.Rows.Add("500", "500")
                OF_dt.Rows.Add("530", "530")
            ' Holds the same 24 sizes as S_PipeDia, in the same order, so a change to one list
            ' does not carry over to the other.
            Case "S_PipeWidth"
                OF_dt.Rows.Add("75", "75")
                OF_dt.Rows.Add("90", "90")
                OF_dt.Rows.Add("100", "100")
                OF_dt.Rows.Add("110", "110")
                OF_dt.Rows.Add("125", "125")
                OF_dt.Rows.Add("150", "150")
                OF_dt.Rows.Add("160", "160")
                OF_dt.Rows.Add("180", "180")
                OF_dt.Rows.Add("200", "200")
                OF_dt.Rows.Add("225", "225")
                OF_dt.Rows.Add("230", "230")
                OF_dt.Rows.Add("250", "250")
                OF_dt.Rows.Add("300", "300")
                OF_dt.Rows.Add("315", "315")
                OF_dt.Rows.Add("350", "350")
                OF_dt.Rows.Add("375", "375")
                OF_dt.Rows.Add("380", "380")
                OF_dt.Rows.Add("400", "400")
                OF_dt.Rows.Add("415", "415")
                OF_dt.Rows.Add("430", "430")
                OF_dt.Rows.Add("450", "450")
                OF_dt.Rows.Add("480", "480")
                OF_dt.Rows.Add("500", "500")
                OF_dt.Rows.Add("530", "530")
            ' A, B and C display as themselves, and only Z gets a descriptive label.
            Case "S_SectionType"
                OF_dt.Rows.Add("A", "A")
                OF_dt.Rows.Add("B", "B")
                OF_dt.Rows.Add("C", "C")
                OF_dt.Rows.Add("Z", "Not known")
            Case "S_Location"
                OF_dt.Rows.Add("A", "Main road - urban")
                OF_dt.Rows.Add("B", "Main road - suburban")
                OF_dt.Rows.Add("C", "Light Road")
                OF_dt.Rows.Add("D", "Footpath or verger")
                OF_dt.Rows.Add("E", "Fields")
            Case "S_Lining"
                OF_dt.Rows.Add("BL", "Bitumen")
                OF_dt.Rows.Add("CL", "Cement")
                OF_dt.Rows.Add("IS", "Soft inversion type liner")
                OF_dt.Rows.Add("PL", "Plastic")
                OF_dt.Rows.Add("RL", "Resin")
                OF_dt.Rows.Add("XXX", "Other")
                OF_dt.Rows.Add("ZZZ", "Not known")
            Case "SI_InspectionDir"
                OF_dt.Rows.Add("U", "Motstrøms")
                OF_dt.Rows.Add("D", "Medstrøms")
            Case "SI_ReasonOfInspection"
                OF_dt.Rows.Add("A", "Specific problems on the sewer system related to strucutral or service condition defects")
                OF_dt.Rows.Add("B", "Specific problems on the sewer system related to infiltration")
                OF_dt.Rows.Add("C", "Assessment of complete remedial or renovation works")
                OF_dt.Rows.Add("D", "Pre-adoption - normally new sewers for adoption (SfA)")
                OF_dt.Rows.Add("E", "Pre-acceptance - new sewers (direct contract) costructed by sewerage undertakers")
                OF_dt.Rows.Add("F", "Sample survey to determine asset condition")
                OF_dt.Rows.Add("G", "Associated with future capital scheme including Drainage Area Planning")
                OF_dt.Rows.Add("H", "REsurvey for any reason")
                OF_dt.Rows.Add("X", "Other (state in Comments)")
                OF_dt.Rows.Add("Z", "Not known")
            Case "SI_Cleaned"
                OF_dt.Rows.Add("Y", "Yes")
                OF_dt.Rows.Add("N", "No")
                OF_dt.Rows.Add("Z", "Not known")
            ' Weather codes are the strings "1" to "5". Choosing "Heavy Rain", for example, gives
            ' the value "2".
            Case "SI_Weather"
                OF_dt.Rows.Add("1", "Dry")
                OF_dt.Rows.Add("2", "Heavy Rain")
                OF_dt.Rows.Add("3", "Light Rain")
                OF_dt.Rows.Add("4", "Showers")
                OF_dt.Rows.Add("5", "Snow")
        End Select

        ' Marks every added row as Unchanged, so the table reports no pending changes to anything
        ' that checks its row states.
        OF_dt.AcceptChanges()
        ' The band's columns are generated from this bound table, so the layout lines below that
        ' look up "ID" and "Value" by name must run after binding.
        OF_Combo.SetDataBinding(OF_dt, Nothing)

        ' With these members set, the control stores the hidden code and shows the label. For
        ' S_Lining, picking "Cement" sets the value to "CL".
        OF_Combo.ValueMember = "ID"
        OF_Combo.DisplayMember = "Value"
        ' Hides the code column, so the dropdown lists only the labels.
        OF_Combo.DisplayLayout.Bands(0).Columns("ID").Hidden = True
        ' Widens the label column to 400 so that longer entries have room, such as the
        ' SI_ReasonOfInspection descriptions.
        OF_Combo.DisplayLayout.Bands(0).Columns("Value").Width = 400
        ' An empty caption keeps a header label from appearing above the single visible column.
        OF_Combo.DisplayLayout.Bands(0).Columns("Value").Header.Caption = ""
        ' Bold text and the 25-point size below are set on the layout's shared appearance, so they
        ' apply to the whole dropdown display rather than to one column.
        OF_Combo.DisplayLayout.Appearance.FontData.Bold = Infragistics.Win.DefaultableBoolean.True
        OF_Combo.DisplayLayout.Appearance.FontData.SizeInPoints = 25
        ' The caller receives the combo fully bound and styled, and still has to place it on a
        ' form or grid itself.
        Return OF_Combo
    End Function

End Class

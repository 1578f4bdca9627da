' Builds a drop-down control for one named data-entry field, filled with a fixed list of code and
' description pairs for that field. A single function picks the list with a Select Case on the
' field name and loads the rows into a new two-column DataTable. It then binds that table to a new
' UltraCombo, so the stored value is the code and the visible text is the description. It also
' sets the column layout and font. Each call builds a new table and control that share no state
' with other calls, so the caller owns the returned combo and must place or dispose of it.
Imports System.Data.OleDb
Imports Infragistics.Win.UltraWinGrid
Imports TORLATIX.Tech.Std.Sewage.NO

Partial Public Class clsStrings

    ''' <summary>
    ''' Returns a combo for any field name; a name that matches no Case gets an empty table with
    ''' both columns, so the binding and column lookups below still find "ID" and "Value" and do not
    ''' fail.
    ''' </summary>
    Public Function NORVAR_FillCombo(ByVal field As String) As Infragistics.Win.UltraWinGrid.UltraCombo
        Dim dropDownEdit As New Infragistics.Win.UltraWinGrid.UltraCombo
        ' Both columns are String, including numeric-looking codes such as "20", so the combo's
        ' value is always text and callers should compare it as a string.
        Dim dt As New DataTable
        dt.Columns.Add("ID", GetType(String))
        dt.Columns.Add("Value", GetType(String))

        ' Each Case only appends rows, in the order written, and that order is the order they
        ' reach the bound table; the Cases do not fall through, so one field never mixes lists.
        Select Case field
            ' Codes are short letters that go into the ID column and the bound value, while the
            ' second argument is only display text, so descriptions can be reworded without
            ' changing stored data.
            Case "S_SectionUse"
                dt.Rows.Add("C", "Combined")
                dt.Rows.Add("F", "Foul")
                dt.Rows.Add("S", "Surface Water")
                dt.Rows.Add("T", "Trade Effluent")
                dt.Rows.Add("W", "Watercourse (effluent)")
                dt.Rows.Add("X", "Other (State in Comments field)")
                dt.Rows.Add("Z", "Not known")

            ' In this list and several that follow, the descriptions are Norwegian while the codes
            ' stay single letters or short abbreviations, for example "S" for the first shape
            ' entry.
            Case "S_PipeShape"
                dt.Rows.Add("S", "sirkulært")
                dt.Rows.Add("R", "rektangulært")
                dt.Rows.Add("F", "firkantet")
                dt.Rows.Add("E", "eggformet")
                dt.Rows.Add("Z", "Andre, se anmerkningsfelt")

            Case "S_PipeMaterial"
                dt.Rows.Add("BET", "Betong")
                dt.Rows.Add("BAB", "Betong andre betegn.")
                dt.Rows.Add("BKA", "Betong kanal")
                dt.Rows.Add("BMU", "Betong mufferør")
                dt.Rows.Add("BTR", "Betong trykkrør")
                dt.Rows.Add("PLA", "Plast")
                dt.Rows.Add("PPP", "Polypropylen")
                dt.Rows.Add("PVC", "Polyvinylklorid")
                dt.Rows.Add("LER", "Leirrør")
                dt.Rows.Add("TEG", "Teglstein")
                dt.Rows.Add("AGT", "Glaserte teglrør")
                dt.Rows.Add("ATK", "Teglstein kanal")
                dt.Rows.Add("SJ", "Støpejern")
                dt.Rows.Add("SJG", "Støpejern, grått")
                dt.Rows.Add("SJK", "Støpejern, duktilt")
                dt.Rows.Add("MGA", "Galvanisiert stål")
                dt.Rows.Add("MST", "Stål")
                dt.Rows.Add("GUP", "Glassfib. arm. ume.")
                dt.Rows.Add("AAS", "Asbest - sement")
                dt.Rows.Add("ABS", "ABS - rør")
                dt.Rows.Add("ATF", "Tjærefibre")
                dt.Rows.Add("ATR", "Trerør")
                dt.Rows.Add("AND", "Andre")

            ' Code and description are the same string here, so the stored value equals the text
            ' shown, for example "150" stored and shown as "150".
            Case "S_PipeWidth"
                dt.Rows.Add("20", "20")
                dt.Rows.Add("32", "32")
                dt.Rows.Add("40", "40")
                dt.Rows.Add("50", "50")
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

            ' Holds the same entries in the same order as the S_PipeWidth list, so a change to one
            ' does not reach the other unless both are edited.
            Case "S_PipeDia"
                dt.Rows.Add("20", "20")
                dt.Rows.Add("32", "32")
                dt.Rows.Add("40", "40")
                dt.Rows.Add("50", "50")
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

            ' Only two choices are offered, and the codes "U" and "D" are what the combo's value
            ' will hold after a pick.
            Case "SI_InspectionDir"
                dt.Rows.Add("U", "Motstrøms")
                dt.Rows.Add("D", "Medstrøms")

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

            ' Codes here are the digits "1" to "5" stored as strings, so a picked value of "2"
            ' shows its description while the bound value stays "2".
            Case "SI_Weather"
                dt.Rows.Add("1", "Dry")
                dt.Rows.Add("2", "Heavy Rain")
                dt.Rows.Add("3", "Light Rain")
                dt.Rows.Add("4", "Showers")
                dt.Rows.Add("5", "Snow")

        End Select

        ' Marks every added row Unchanged, so the table starts with no pending Added rows and any
        ' later change tracking on it sees only later edits.
        dt.AcceptChanges()

        ' Passing Nothing as the data member binds straight to the table's rows, which gives the
        ' combo a single band.
        dropDownEdit.SetDataBinding(dt, Nothing)
        ' ValueMember and DisplayMember split what is stored from what is shown: picking the row
        ' ("F", "Foul") gives the value "F" and displays "Foul".
        dropDownEdit.ValueMember = "ID"
        dropDownEdit.DisplayMember = "Value"

        ' Bands(0) is the only band because the table is flat; hiding ID leaves just the
        ' descriptions in the drop-down list while ID still supplies the value.
        dropDownEdit.DisplayLayout.Bands(0).Columns("ID").Hidden = True
        dropDownEdit.DisplayLayout.Bands(0).Columns("Value").Width = 400
        ' The empty caption removes the header text above the one visible column, and the 400
        ' width above sets that column's width so longer descriptions have room.
        dropDownEdit.DisplayLayout.Bands(0).Columns("Value").Header.Caption = ""

        ' These font settings apply to the whole layout, so every row in the list is drawn bold at
        ' 25 points.
        dropDownEdit.DisplayLayout.Appearance.FontData.Bold = Infragistics.Win.DefaultableBoolean.True
        dropDownEdit.DisplayLayout.Appearance.FontData.SizeInPoints = 25

        ' The control is returned unparented; the caller must add it to a form or attach it to a
        ' grid before it is shown.
        Return dropDownEdit
    End Function


End Class

' Builds Infragistics UltraCombo drop-downs for coded inspection fields, so a user picks a
' readable label while the control's value stays the short code. RUSSIA_FillCombo takes a field
' name and fills a two-column string table with the code/label pairs for that field. It then binds
' the table to a new combo and styles its layout before returning it. Each call creates a fresh
' table and control, so nothing is shared between calls and the caller owns the returned combo. A
' field name with no matching case still yields a working combo, only with an empty list.
Partial Public Class clsStrings

#Region "---Combo---"

    '= Вспомогательные функции ==================================================================================================================================
    Function RUSSIA_FillCombo(ByVal field As String) As Infragistics.Win.UltraWinGrid.UltraCombo
        ' The combo is created here and is not added to any form; the caller must place or use it,
        ' and each call returns a new instance.
        Dim Combo As New Infragistics.Win.UltraWinGrid.UltraCombo
        Dim p_check As New clsValuelist
        ' Holds the code/label pairs for one field only; after binding it is the combo's data
        ' source for as long as the combo uses it.
        Dim myTable As New DataTable

        ' Both columns are strings, so even numeric-looking codes such as the diameters "80" or
        ' "1000" come back from the combo's Value as text, and the caller must convert them before
        ' arithmetic or numeric comparison.
        myTable.Columns.Add("ID", GetType(System.String))
        ' The names "ID" and "Value" must match ValueMember, DisplayMember and the band column
        ' lookups below; renaming one without the others breaks the binding or fails at the column
        ' lookup.
        myTable.Columns.Add("Value", GetType(System.String))

        ' A field name that matches no case leaves the table with its two columns but no rows, so
        ' the later column lookups still succeed and the returned combo simply shows an empty
        ' list.
        Select Case field
            '= Структурные =========================================================================================================================================
            Case "S_SectionType"
                ' The first argument is the code stored as the combo's value and the second is the
                ' label shown; for example, choosing "подключение к зданию" sets the value to "B".
                myTable.Rows.Add("A", "участок сети")
                myTable.Rows.Add("B", "подключение к зданию")
            Case "S_Type"
                myTable.Rows.Add("A", "участок сети")
                myTable.Rows.Add("B", "подключение к зданию")
            Case "S_PipeShape"
                ' Rows keep their insertion order in the list, so the entries appear with codes 0
                ' to 3 as written here.
                myTable.Rows.Add("0", "круглый")
                myTable.Rows.Add("1", "яйцевидное сечение")
                myTable.Rows.Add("2", "лотковое сечение")
                myTable.Rows.Add("3", "прямоугольный")
            Case "S_PipeMaterial"
                myTable.Rows.Add("AZ", "асбестоцемент")
                myTable.Rows.Add("B", "бетон")
                myTable.Rows.Add("CNS", "высококачественная сталь")
                myTable.Rows.Add("GG", "чугун")
                myTable.Rows.Add("MA", "каменная кладка")
                myTable.Rows.Add("PVC", "поливинилхлорид")
                myTable.Rows.Add("X", "другое")
            Case "S_Lining"
                myTable.Rows.Add("AIBITR", "Bitumenanstrich im gesamten Raum")          ' Auskleidung innen Bitumen | Raum
                myTable.Rows.Add("AIBITS", "Bitumenanstrich an der Sohle")              ' Auskleidung innen Bitumen | Sohle
                myTable.Rows.Add("AIBITW", "Bitumenanstrich im Bereich der Wandung")    ' Auskleidung innen Bitumen | Wand
                myTable.Rows.Add("AIKHR", "Kunstharzbeschichtung im gesamten Innenraum")
                myTable.Rows.Add("AIKHS", "Kunstharzbeschichtung im Bereich der Sohle")
                myTable.Rows.Add("AIKHW", "Kunstharzbeschichtung im Bereich der Wandung")
                myTable.Rows.Add("KKR", "Auskleidung mit Kanalklinkern")
                myTable.Rows.Add("ZMR", "Zementmörtelauskleidung")
            Case "S_LiningMethod"
                myTable.Rows.Add("1", "Auskleidung werksseitig eingebracht")
                myTable.Rows.Add("2", "Spritzwasserauskleidung")
                myTable.Rows.Add("3", "Vor-Ort-Auskleidung")
                myTable.Rows.Add("4", "Abschnittsweise Auskleidung")
                myTable.Rows.Add("5", "Auskleidung mittels einzelner Rohre")
                myTable.Rows.Add("6", "Schlauchrelining")
                myTable.Rows.Add("7", "Auskleidung mittels Endlosrohren")
                myTable.Rows.Add("8", "Close-Fit-Auskleidung")
                myTable.Rows.Add("9", "Wickelrohrrelining")
            Case "S_Spare4"
                myTable.Rows.Add("1", "aus Plänen")
                myTable.Rows.Add("2", "aus Stammdaten")
                myTable.Rows.Add("3", "Feststellung von Ort")
            Case "S_Spare3"
                myTable.Rows.Add("1", "aus Plänen")
                myTable.Rows.Add("2", "aus Stammdaten")
                myTable.Rows.Add("3", "Gemessen am Knoten")
                myTable.Rows.Add("4", "Querschnittsvermessung")
            Case "S_StartNodeType"
                myTable.Rows.Add("0", "Schacht")
                myTable.Rows.Add("1", "Anschlussbauwerk")
                myTable.Rows.Add("2", "Bauwerk")
            Case "S_EndNodeType"
                myTable.Rows.Add("0", "Schacht")
                myTable.Rows.Add("1", "Anschlussbauwerk")
                myTable.Rows.Add("2", "Bauwerk")
            Case "S_PipeDia"
                ' Code and label are identical, so the displayed text is also the stored value;
                ' the sizes appear in ascending order only because they are added that way and the
                ' table is never sorted.
                myTable.Rows.Add("80", "80")
                myTable.Rows.Add("100", "100")
                myTable.Rows.Add("125", "125")
                myTable.Rows.Add("150", "150")
                myTable.Rows.Add("200", "200")
                myTable.Rows.Add("250", "250")
                myTable.Rows.Add("300", "300")
                myTable.Rows.Add("350", "350")
                myTable.Rows.Add("400", "400")
                myTable.Rows.Add("450", "450")
                myTable.Rows.Add("500", "500")
                myTable.Rows.Add("600", "600")
                myTable.Rows.Add("700", "700")
                myTable.Rows.Add("800", "800")
                myTable.Rows.Add("900", "900")
                myTable.Rows.Add("1000", "1000")
            Case "S_PipeWidth"
                myTable.Rows.Add("80", "80")
                myTable.Rows.Add("100", "100")
                myTable.Rows.Add("125", "125")
                myTable.Rows.Add("150", "150")
                myTable.Rows.Add("200", "200")
                myTable.Rows.Add("250", "250")
                myTable.Rows.Add("300", "300")
                myTable.Rows.Add("350", "350")
                myTable.Rows.Add("400", "400")
                myTable.Rows.Add("450", "450")
                myTable.Rows.Add("500", "500")
                myTable.Rows.Add("600", "600")
                myTable.Rows.Add("700", "700")
                myTable.Rows.Add("800", "800")
                myTable.Rows.Add("900", "900")
                myTable.Rows.Add("1000", "1000")

                '= Ситуационные ===========================================================================================================================================
            Case "SI_Cleaned"
                ' "1" is added before "0", so "да" appears first in the list even though its code
                ' is higher.
                myTable.Rows.Add("1", "да")
                myTable.Rows.Add("0", "нет")
            Case "S_SectionType"
                myTable.Rows.Add("A", "A")
                myTable.Rows.Add("B", "B")
                myTable.Rows.Add("C", "C")
                myTable.Rows.Add("Z", "Not known")
            Case "S_Location"
                myTable.Rows.Add("A", "Main road - urban")
                myTable.Rows.Add("B", "Main road - suburban")
                myTable.Rows.Add("C", "Light Road")
                myTable.Rows.Add("D", "Footpath or verger")
                myTable.Rows.Add("E", "Fields")
            Case "SI_InspectionDir"
                myTable.Rows.Add("U", "против течения")
                myTable.Rows.Add("D", "по течению")
            Case "SI_ReasonOfInspection"
                myTable.Rows.Add("1", "первичный осмотр")
                myTable.Rows.Add("2", "регулярный осмотр")
                myTable.Rows.Add("3", "приёмка")
                myTable.Rows.Add("4", "конец гарантии")
                myTable.Rows.Add("5", "повторное обследование")
                myTable.Rows.Add("6", "до ремонта")
                myTable.Rows.Add("7", "после ремонта")
                myTable.Rows.Add("8", "теленаблюдение при проверке герметичности")
                myTable.Rows.Add("X", "другое")
            Case "SI_Weather"
                myTable.Rows.Add("1", "Dry")
                myTable.Rows.Add("2", "Heavy Rain")
                myTable.Rows.Add("3", "Light Rain")
                myTable.Rows.Add("4", "Showers")
                myTable.Rows.Add("5", "Snow")
            Case "SI_TapeLocation"
                ' Codes need not be consecutive; only "3", "4" and "6" are offered, so no other
                ' code for this field can be picked from this list.
                myTable.Rows.Add("3", "CD-ROM")
                myTable.Rows.Add("4", "DVD-ROM")
                myTable.Rows.Add("6", "Sonst. Datenträger")
            Case "SI_Spare3"
                myTable.Rows.Add("0", "Satellitenkamera")
                myTable.Rows.Add("1", "Schiebekamera")
                myTable.Rows.Add("2", "selbstfahrende Kamera")
                myTable.Rows.Add("3", "andere Kameratechnik")
            Case "SI_AxialRef"
                myTable.Rows.Add("1", "Mittelpunkt des Startschachtes")
                myTable.Rows.Add("2", "Innenseite der Wand am Anfangsknoten")
                myTable.Rows.Add("3", "Scheitel des Haltungsendes innerhalb des Anfangsknotens")
                myTable.Rows.Add("4", "Mittelpunk zwischen der ankommenden und abgehenden Leitung, gemessen entlang des Gerinnes")
            Case "SI_WaterDrainage"
                myTable.Rows.Add("1", "keine Massnahmen getroffen")
                myTable.Rows.Add("2", "Zufluss von oberhalb gesperrt")
                myTable.Rows.Add("3", "Zufluss von oberhalb teilweise gesperrt")
                myTable.Rows.Add("4", "Seitenzuläufe abgesperrt")
                myTable.Rows.Add("5", "Zufluss von unterhalb gesperrt (Rückstau)")
                myTable.Rows.Add("6", "andere Massnahme getroffen")
        End Select

        ' Marks every added row as Unchanged, so if the bound table is later checked for changes,
        ' these seeded entries do not show up as new rows.
        myTable.AcceptChanges()

        ' Passing Nothing as the data member binds directly to the table's own rows, which gives a
        ' single band.
        Combo.SetDataBinding(myTable, Nothing)
        ' With ValueMember "ID" the combo's Value is the code, while its displayed text comes from
        ' the "Value" column.
        Combo.ValueMember = "ID"
        Combo.DisplayMember = "Value"

        ' Bands(0) is the only band a flat table produces; hiding "ID" leaves the label as the
        ' only visible column in the drop-down.
        Combo.DisplayLayout.Bands(0).Columns("ID").Hidden = True
        Combo.DisplayLayout.Bands(0).Columns("Value").Width = 400
        ' An empty caption removes the header text above the single visible column.
        Combo.DisplayLayout.Bands(0).Columns("Value").Header.Caption = ""
        ' This is set on the whole layout, so every row of the list is drawn bold at 25 points,
        ' alongside the 400-pixel label column set above.
        Combo.DisplayLayout.Appearance.FontData.Bold = Infragistics.Win.DefaultableBoolean.True
        Combo.DisplayLayout.Appearance.FontData.SizeInPoints = 25

        ' The caller receives the bound, styled combo; its data source remains the table built
        ' above.
        Return Combo
    End Function

#End Region
End Class

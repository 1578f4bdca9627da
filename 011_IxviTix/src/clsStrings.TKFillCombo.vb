' Builds a ready-to-use Infragistics UltraCombo whose drop-down list comes from hard-coded lookup
' tables, chosen by the name of the field passed in. Each call creates a new two-column DataTable
' of string pairs (ID, Value) and fills it with the rows for that field name. It then binds the
' table to a new combo, stores the ID while showing the Value, and applies a large bold layout.
' Nothing is read from a database, and no state is shared between calls, so every caller receives
' its own table and control.
Imports System.Data.SqlClient
Partial Public Class clsStrings
    ''' <summary>
    ''' The field name selects the row set. If no Case matches, the table keeps its two columns but
    ''' has zero rows, and the caller still gets a bound, empty combo rather than an error. Under
    ''' the default Option Compare Binary, the name must match a Case label exactly, including
    ''' letter case.
    ''' </summary>
    Public Function TK_FillCombo(ByVal field As String) As Infragistics.Win.UltraWinGrid.UltraCombo
        Dim ucb As New Infragistics.Win.UltraWinGrid.UltraCombo
        Dim vList As New clsValuelist
        ' Both columns are created before the Select Case, so the later layout lines that look up
        ' "ID" and "Value" find them even when no rows were added.
        Dim dt As DataTable
        dt = New DataTable
        dt.Columns.Add("ID", GetType(String))
        dt.Columns.Add("Value", GetType(String))

        ' Each Case adds rows in display order. The combo shows them in the order they were added,
        ' since nothing below sorts the table.
        Select Case field
            Case "S_SectionType"
                ' In these rows the ID is a short code and the Value is the readable label.
                ' Picking the label "Mischwasserleitung" gives the combo a Value of "DM", so data
                ' stored through this combo holds the code, not the text.
                dt.Rows.Add("DA", "andere Abwasserleitung")
                dt.Rows.Add("DM", "Mischwasserleitung")
                dt.Rows.Add("DR", "Regenwasserleitung")
                dt.Rows.Add("DS", "Schmutzwasserleitung")
                dt.Rows.Add("KA", "anderer Abwasserkanal")
                dt.Rows.Add("KM", "Mischwasserkanal")
                dt.Rows.Add("KR", "Regenwasserkanal")
                dt.Rows.Add("KS", "Schmutzwasserkanal")
            Case "S_Type"
                ' In this list the ID and the Value are the same text, so the stored value is the
                ' displayed label itself. Renaming a label here changes what gets stored, and rows
                ' saved under the old label will no longer match an entry.
                dt.Rows.Add("Birlesik,Kombine", "Birlesik,Kombine")
                dt.Rows.Add("Kirli", "Kirli")
                dt.Rows.Add("Su Yüzeyi", "Su Yüzeyi")
                dt.Rows.Add("Endüstriyel Atik", "Endüstriyel Atik")
                dt.Rows.Add("Su kanali", "Su kanali")
                dt.Rows.Add("Diger", "Diger")
                dt.Rows.Add("Bilinmiyor", "Bilinmiyor")
            Case "S_PipeShape"
                'Tabelle: Haltungsquerschnitte
                dt.Rows.Add("Dairesel", "Dairesel")
                dt.Rows.Add("Yumurta seklinde", "Yumurta seklinde")
                dt.Rows.Add("Dikdörtgen", "Dikdörtgen")
                dt.Rows.Add("Kare", "Kare")
                dt.Rows.Add("Yamuk", "Yamuk")
                dt.Rows.Add("diger", "diger")
            Case "S_PipeMaterial"
                'Tabelle: Material
                dt.Rows.Add("Polietilen", "Polietilen")
                dt.Rows.Add("Asbestli Çimento", "Asbestli Çimento")
                dt.Rows.Add("Tugla", "Tugla")
                dt.Rows.Add("Font", "Font")
                dt.Rows.Add("Spun iron", "Spun iron")
                dt.Rows.Add("Beton", "Beton")
                dt.Rows.Add("Beton daire parçasi (civatali)", "Beton daire parçasi (civatali)")
                dt.Rows.Add("Beton daire parçasi (civatasiz)", "Beton daire parçasi (civatasiz)")
                dt.Rows.Add("Beton Menfez", "Beton Menfez")
                dt.Rows.Add("Ductil Boru", "Ductil Boru")
                dt.Rows.Add("Kuvvetlendirilmis çimento", "Kuvvetlendirilmis çimento")
                dt.Rows.Add("Kuvvetlendirilmis plastik", "Kuvvetlendirilmis plastik")
                dt.Rows.Add("Plastik/çelik komposite", "Plastik/çelik komposite")
                dt.Rows.Add("Polivinil Klorür", "Polivinil Klorür")
                dt.Rows.Add("Betonarme plastik matris", "Betonarme plastik matris")
                dt.Rows.Add("Çelik", "Çelik")
                dt.Rows.Add("Kagir Düzenli", "Kagir Düzenli")
                dt.Rows.Add("Kagir Düzensiz", "Kagir Düzensiz")
                dt.Rows.Add("Diger", "Diger")
                dt.Rows.Add("Bilinmiyor", "Bilinmiyor")
            Case "S_Lining"
                'Tabelle: Innenauskleidung (S_Lining)
                dt.Rows.Add("AIBITR", "Bitumenanstrich im gesamten Raum")
                dt.Rows.Add("AIBITS", "Bitumenanstrich an der Sohle")
                dt.Rows.Add("AIBITW", "Bitumenanstrich im Bereich der Wandung")
                dt.Rows.Add("AIKHR", "Kunstharzbeschichtung im gesamten Innenraum")
                dt.Rows.Add("AIKHS", "Kunstharzbeschichtung im Bereich der Sohle")
                dt.Rows.Add("AIKHW", "Kunstharzbeschichtung im Bereich der Wandung")
                dt.Rows.Add("KKR", "Auskleidung mit Kanalklinkern")
                dt.Rows.Add("ZMR", "Zementmörtelauskleidung")
            Case "S_LiningMethod"
                ' These codes are digits, but they are held as strings because the ID column is
                ' typed String. A selected entry yields "3", not the integer 3.
                dt.Rows.Add("1", "Auskleidung werksseitig eingebracht")
                dt.Rows.Add("2", "Spritzwasserauskleidung")
                dt.Rows.Add("3", "Vor-Ort-Auskleidung")
                dt.Rows.Add("4", "Abschnittsweise Auskleidung")
                dt.Rows.Add("5", "Auskleidung mittels einzelner Rohre")
                dt.Rows.Add("6", "Schlauchrelining")
                dt.Rows.Add("7", "Auskleidung mittels Endlosrohren")
                dt.Rows.Add("8", "Close-Fit-Auskleidung")
                dt.Rows.Add("9", "Wickelrohrrelining")
            Case "SI_ReasonOfInspection"
                dt.Rows.Add("Yapim Hatalari", "Yapim Hatalari")                    'Tabelle: Inspektionsgrund
                dt.Rows.Add("Önceden kabul", "Önceden kabul")
                dt.Rows.Add("Faydali Durumlar", "Faydali Durumlar")
                dt.Rows.Add("Yeniden", "Yeniden")
                dt.Rows.Add("Önceden Seçim", "Önceden Seçim")
                dt.Rows.Add("Yenilenme Islemleri", "Yenilenme Islemleri")
                dt.Rows.Add("Sizma Problemleri", "Sizma Problemleri")
                dt.Rows.Add("Diger", "Diger")
                dt.Rows.Add("Bilinmiyor", "Bilinmiyor")
            Case "S_PipeDia"
                'Tabelle: Nennweiten 
                dt.Rows.Add("80", "80")
                dt.Rows.Add("100", "100")
                dt.Rows.Add("125", "125")
                dt.Rows.Add("150", "150")
                dt.Rows.Add("200", "200")
                dt.Rows.Add("250", "250")
                dt.Rows.Add("300", "300")
                dt.Rows.Add("350", "350")
                dt.Rows.Add("400", "400")
                dt.Rows.Add("450", "450")
                dt.Rows.Add("500", "500")
                dt.Rows.Add("600", "600")
                dt.Rows.Add("700", "700")
                dt.Rows.Add("800", "800")
                dt.Rows.Add("900", "900")
                dt.Rows.Add("1000", "1000")
            Case "S_PipeWidth"
                ' This list of widths repeats the diameter list entry for entry, so a change to
                ' one size range needs the same edit here.
                dt.Rows.Add("80", "80")
                dt.Rows.Add("100", "100")
                dt.Rows.Add("125", "125")
                dt.Rows.Add("150", "150")
                dt.Rows.Add("200", "200")
                dt.Rows.Add("250", "250")
                dt.Rows.Add("300", "300")
                dt.Rows.Add("350", "350")
                dt.Rows.Add("400", "400")
                dt.Rows.Add("450", "450")
                dt.Rows.Add("500", "500")
                dt.Rows.Add("600", "600")
                dt.Rows.Add("700", "700")
                dt.Rows.Add("800", "800")
                dt.Rows.Add("900", "900")
                dt.Rows.Add("1000", "1000")
            Case "SI_Cleaned"
                dt.Rows.Add("Evet", "Evet")
                dt.Rows.Add("Hayir", "Hayir")
                dt.Rows.Add("Bilinmiyor", "Bilinmiyor")
            Case "S_SectionType"
                dt.Rows.Add("A", "A")
                dt.Rows.Add("B", "B")
                dt.Rows.Add("C", "C")
                dt.Rows.Add("Z", "Not known")
            Case "S_Location"
                dt.Rows.Add("A", "Main road - urban")
                dt.Rows.Add("B", "Main road - suburban")
                dt.Rows.Add("C", "Light Road")
                dt.Rows.Add("D", "Footpath or verger")
                dt.Rows.Add("E", "Fields")
            Case "SI_InspectionDir" 'Richtung
                dt.Rows.Add("D", "Akış yönünde")
                dt.Rows.Add("U", "Akış yönüne karşı")
            Case "SI_ReasonOfInspection"
                dt.Rows.Add("Yapim Hatalari", "Yapim Hatalari")
                dt.Rows.Add("Sizma Problemleri", "Sizma Problemleri")
                dt.Rows.Add("Yenilenme Islemleri", "Yenilenme Islemleri")
                dt.Rows.Add("Önceden Seçim", "Önceden Seçim")
                dt.Rows.Add("Önceden kabul", "Önceden kabul")
                dt.Rows.Add("Faydali Durumlar", "Faydali Durumlar")
                dt.Rows.Add("Future capital", "Future capital")
                dt.Rows.Add("Yeniden", "Yeniden")
                dt.Rows.Add("Diger", "Diger")
                dt.Rows.Add("Bilinmiyor", "Bilinmiyor")
            Case "SI_Weather"
                dt.Rows.Add("1", "Dry")
                dt.Rows.Add("2", "Heavy Rain")
                dt.Rows.Add("3", "Light Rain")
                dt.Rows.Add("4", "Showers")
                dt.Rows.Add("5", "Snow")
            Case "SI_TapeLocation"
                dt.Rows.Add("3", "CD-ROM")
                dt.Rows.Add("4", "DVD-ROM")
                dt.Rows.Add("6", "Sonst. Datenträger")
            Case "SI_Spare3"
                dt.Rows.Add("0", "Satellitenkamera")
                dt.Rows.Add("1", "Schiebekamera")
                dt.Rows.Add("2", "selbstfahrende Kamera")
                dt.Rows.Add("3", "andere Kameratechnik")
            Case "SI_AxialRef"
                dt.Rows.Add("1", "Mittelpunkt des Startschachtes")
                dt.Rows.Add("2", "Innenseite der Wand am Anfangsknoten")
                dt.Rows.Add("3", "Scheitel des Haltungsendes innerhalb des Anfangsknotens")
                dt.Rows.Add("4", "Mittelpunk zwischen der ankommenden und abgehenden Leitung, gemessen entlang des Gerinnes")
            Case "SI_WaterDrainage"
                dt.Rows.Add("1", "keine Massnahmen getroffen")
                dt.Rows.Add("2", "Zufluss von oberhalb gesperrt")
                dt.Rows.Add("3", "Zufluss von oberhalb teilweise gesperrt")
                dt.Rows.Add("4", "Seitenzuläufe abgesperrt")
                dt.Rows.Add("5", "Zufluss von unterhalb gesperrt (Rückstau)")
                dt.Rows.Add("6", "andere Massnahme getroffen")
        End Select
        ' Marks all added rows as Unchanged, so the bound table does not report them as pending
        ' additions if its changes are later inspected.
        dt.AcceptChanges()
        ' Binds the whole table with no data member. The combo's single band, Bands(0), then takes
        ' its columns from dt.
        ucb.SetDataBinding(dt, Nothing)
        ' ValueMember and DisplayMember must name columns that exist in dt exactly. The selected
        ' item then returns the ID, for example "KR", while the text box shows the matching Value.
        ucb.ValueMember = "ID"
        ucb.DisplayMember = "Value"
        ' Hides the ID column so the drop-down list shows only the labels, while the ID still
        ' serves as the value.
        ucb.DisplayLayout.Bands(0).Columns("ID").Hidden = True
        ' A fixed width of 400 leaves room for the longest labels, such as the SI_AxialRef
        ' descriptions. The empty header caption removes the column title above the list.
        ucb.DisplayLayout.Bands(0).Columns("Value").Width = 400
        ucb.DisplayLayout.Bands(0).Columns("Value").Header.Caption = ""
        ' Bold text at 25 points is applied through DisplayLayout.Appearance, so it affects the
        ' whole drop-down layout rather than a single column.
        ucb.DisplayLayout.Appearance.FontData.Bold = Infragistics.Win.DefaultableBoolean.True
        ucb.DisplayLayout.Appearance.FontData.SizeInPoints = 25 'Schriftgröße einstellen
        Return ucb
    End Function
End Class

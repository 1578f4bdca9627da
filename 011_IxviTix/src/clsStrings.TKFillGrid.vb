' Builds small two-column lookup tables of fixed choices for named grid or combo fields, with one
' set of rows per field name. The caller passes a field name and gets back a new DataTable with
' string columns Key and Value, filled by the Select Case branch whose label matches that name.
' Some branches use a short code as Key and a readable text as Value, while others repeat the same
' text in both columns. Each call builds a fresh table, so callers can change the result without
' affecting later calls. A name that matches no branch still yields a table with both columns but
' no rows, and the rows are committed with AcceptChanges before the table is returned.
Partial Public Class clsStrings

    '#####################################################
    'Fields for Section - Tabel 1
    '#####################################################

    '#####################################################
    'Fields for Inspection - Tabel 2
    '#####################################################


    Public Function TK_FillGrid(ByVal field As String) As DataTable

        Dim dbGridUltraCombobox As New Infragistics.Win.UltraWinGrid.UltraCombo
        Dim cVL As New clsValuelist
        ' A new table is built on every call, so each caller owns its result and no table is
        ' shared between fields or calls.
        Dim dt As New DataTable
        ' Both columns are typed as String, including the numeric-looking sizes and codes further
        ' down, so callers must compare or parse them as text.
        dt.Columns.Add("Key", GetType(String))
        dt.Columns.Add("Value", GetType(String))

        ' Only the matching branch adds rows; if no label matches, no branch runs and the table
        ' keeps its two empty columns.
        Select Case field
            ' These rows pair a two-letter code with its readable text, so a bound control can
            ' store the Key and show the Value.
            Case "S_SectionType"
                dt.Rows.Add("DA", "andere Abwasserleitung")
                dt.Rows.Add("DM", "Mischwasserleitung")
                dt.Rows.Add("DR", "Regenwasserleitung")
                dt.Rows.Add("DS", "Schmutzwasserleitung")
                dt.Rows.Add("KA", "anderer Abwasserkanal")
                dt.Rows.Add("KM", "Mischwasserkanal")
                dt.Rows.Add("KR", "Regenwasserkanal")
                dt.Rows.Add("KS", "Schmutzwasserkanal")

            ' Here Key and Value hold the same text, so the stored value is the displayed text
            ' itself rather than a short code.
            Case "S_Type"
                dt.Rows.Add("Birlesik,Kombine", "Birlesik,Kombine")
                dt.Rows.Add("Kirli", "Kirli")
                dt.Rows.Add("Su Yüzeyi", "Su Yüzeyi")
                dt.Rows.Add("Endüstriyel Atik", "Endüstriyel Atik")
                dt.Rows.Add("Su kanali", "Su kanali")
                dt.Rows.Add("Diger", "Diger")
                dt.Rows.Add("Bilinmiyor", "Bilinmiyor")

            ' As with the type list, each shape's text serves as both the stored value and the
            ' displayed value.
            Case "S_PipeShape"
                dt.Rows.Add("Dairesel", "Dairesel")
                dt.Rows.Add("Yumurta seklinde", "Yumurta seklinde")
                dt.Rows.Add("Dikdörtgen", "Dikdörtgen")
                dt.Rows.Add("Kare", "Kare")
                dt.Rows.Add("Yamuk", "Yamuk")
                dt.Rows.Add("diger", "diger")

            ' This is the longest list, with twenty entries, and again uses the same text as both
            ' Key and Value.
            Case "S_PipeMaterial"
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

            ' Keys here are letter codes of different lengths, from three to six characters, each
            ' paired with a longer description.
            Case "S_Lining"
                dt.Rows.Add("AIBITR", "Bitumenanstrich im gesamten Raum")
                dt.Rows.Add("AIBITS", "Bitumenanstrich an der Sohle")
                dt.Rows.Add("AIBITW", "Bitumenanstrich im Bereich der Wandung")
                dt.Rows.Add("AIKHR", "Kunstharzbeschichtung im gesamten Innenraum")
                dt.Rows.Add("AIKHS", "Kunstharzbeschichtung im Bereich der Sohle")
                dt.Rows.Add("AIKHW", "Kunstharzbeschichtung im Bereich der Wandung")
                dt.Rows.Add("KKR", "Auskleidung mit Kanalklinkern")
                dt.Rows.Add("ZMR", "Zementmörtelauskleidung")


            ' The list ends with two catch-all entries, so a user can still choose something when
            ' no specific reason applies.
            Case "SI_ReasonOfInspection"
                dt.Rows.Add("Yapim Hatalari", "Yapim Hatalari")
                dt.Rows.Add("Önceden kabul", "Önceden kabul")
                dt.Rows.Add("Faydali Durumlar", "Faydali Durumlar")
                dt.Rows.Add("Yeniden", "Yeniden")
                dt.Rows.Add("Önceden Seçim", "Önceden Seçim")
                dt.Rows.Add("Yenilenme Islemleri", "Yenilenme Islemleri")
                dt.Rows.Add("Sizma Problemleri", "Sizma Problemleri")
                dt.Rows.Add("Diger", "Diger")
                dt.Rows.Add("Bilinmiyor", "Bilinmiyor")

            ' The sizes are added in ascending numeric order, but as strings they would sort as
            ' text if a bound control sorts them, so "1000" would come before "125".
            Case "S_PipeDia"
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

            ' This list has the same sixteen sizes as the diameter list, in the same order and
            ' also as strings.
            Case "S_PipeWidth"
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

            ' Offers three answers, including an unknown option, so the field is not limited to a
            ' plain yes or no.
            Case "SI_Cleaned"
                dt.Rows.Add("Evet", "Evet")
                dt.Rows.Add("Hayir", "Hayir")
                dt.Rows.Add("Bilinmiyor", "Bilinmiyor")

            Case "S_SectionType"
                dt.Rows.Add("A", "A")
                dt.Rows.Add("B", "B")
                dt.Rows.Add("C", "C")
                dt.Rows.Add("Z", "Not known")


            ' Single-letter keys A to E map to location descriptions; a stored letter outside this
            ' range has no matching row in the table.
            Case "S_Location"
                dt.Rows.Add("A", "Main road - urban")
                dt.Rows.Add("B", "Main road - suburban")
                dt.Rows.Add("C", "Light Road")
                dt.Rows.Add("D", "Footpath or verger")
                dt.Rows.Add("E", "Fields")

            ' The key D or U is the stored code for the inspection direction, and the Value holds
            ' the text shown for it.
            Case "SI_InspectionDir"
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

            ' The keys are digit strings from 1 to 5, so a stored weather value is a number held
            ' as text, and the description is looked up from it.
            Case "SI_Weather"
                dt.Rows.Add("1", "Dry")
                dt.Rows.Add("2", "Heavy Rain")
                dt.Rows.Add("3", "Light Rain")
                dt.Rows.Add("4", "Showers")
                dt.Rows.Add("5", "Snow")

            ' The keys 3, 4 and 6 are not consecutive, so callers must match the exact key string
            ' rather than assume a position in the list.
            Case "SI_TapeLocation"
                dt.Rows.Add("3", "CD-ROM")
                dt.Rows.Add("4", "DVD-ROM")
                dt.Rows.Add("6", "Sonst. Datenträger")

            ' This list's keys start at 0 rather than 1, unlike the other numbered lists in this
            ' method.
            Case "SI_Spare3"
                dt.Rows.Add("0", "Satellitenkamera")
                dt.Rows.Add("1", "Schiebekamera")
                dt.Rows.Add("2", "selbstfahrende Kamera")
                dt.Rows.Add("3", "andere Kameratechnik")

            ' The four numbered keys stand for reference points for axial measurement, each
            ' described in the Value column.
            Case "SI_AxialRef"
                dt.Rows.Add("1", "Mittelpunkt des Startschachtes")
                dt.Rows.Add("2", "Innenseite der Wand am Anfangsknoten")
                dt.Rows.Add("3", "Scheitel des Haltungsendes innerhalb des Anfangsknotens")
                dt.Rows.Add("4", "Mittelpunk zwischen der ankommenden und abgehenden Leitung, gemessen entlang des Gerinnes")

            ' The six keys run from 1 to 6, and the last entry covers any measure not listed above
            ' it.
            Case "SI_WaterDrainage"
                dt.Rows.Add("1", "keine Massnahmen getroffen")
                dt.Rows.Add("2", "Zufluss von oberhalb gesperrt")
                dt.Rows.Add("3", "Zufluss von oberhalb teilweise gesperrt")
                dt.Rows.Add("4", "Seitenzuläufe abgesperrt")
                dt.Rows.Add("5", "Zufluss von unterhalb gesperrt (Rückstau)")
                dt.Rows.Add("6", "andere Massnahme getroffen")

        End Select
        ' AcceptChanges marks every added row as Unchanged, so a later GetChanges or adapter
        ' update on the returned table does not report these fixed rows as new inserts.
        dt.AcceptChanges()
        ' The table is returned with its rows committed, or empty but with both columns for an
        ' unknown field name.
        Return dt
    End Function
End Class

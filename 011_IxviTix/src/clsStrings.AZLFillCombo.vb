' Builds a ready-made lookup dropdown for one named field of a pipe section or its inspection. A
' Select Case on the field name fills a two-column string table of codes and display texts. That
' table is then bound to a new UltraCombo whose value is the code and whose visible text is the
' description. Each call creates its own table and combo, so nothing is shared between calls and
' the caller owns the returned control.
Imports System.Data.SqlClient

Partial Public Class clsStrings

    ''' <summary>
    ''' The field argument is only used as the key of the Select Case below. The returned combo is
    ''' not placed on any form here, so the caller must add or assign it.
    ''' </summary>
    Public Function AZL_FillCombo(ByVal field As String) As Infragistics.Win.UltraWinGrid.UltraCombo
        Dim _dt As DataTable
        Dim _combo As New Infragistics.Win.UltraWinGrid.UltraCombo
        Dim _valuelist As New clsValuelist

        ' Both columns are typed String, so numeric-looking codes such as "99" or "1000" are
        ' stored and bound as text, not as numbers.
        _dt = New DataTable
        _dt.Columns.Add("ID", GetType(String))
        _dt.Columns.Add("Value", GetType(String))

        ' There is no Case Else, so an unrecognised field name adds no rows. The combo is still
        ' bound and returned, with its two columns but an empty list.
        Select Case field

            ' Rows are added in the order shown and are not sorted here, so this order is the
            ' order the dropdown lists them in.
            Case "S_SectionType"
                _dt.Rows.Add(New Object() {"DM", "Mischwasserleitung"})
                _dt.Rows.Add(New Object() {"DR", "Regenwasserleitung"})
                _dt.Rows.Add(New Object() {"DS", "Schmutzwasserleitung"})
                _dt.Rows.Add(New Object() {"KM", "Mischwasserkanal"})
                _dt.Rows.Add(New Object() {"KR", "Regenwasserkanal"})
                _dt.Rows.Add(New Object() {"KS", "Schmutzwasserkanal"})
                _dt.Rows.Add(New Object() {"KB", "Verrohrter Bachlauf"})
                _dt.Rows.Add(New Object() {"KG", "Verrohrter Graben"})
                _dt.Rows.Add(New Object() {"KME", "Regenentlastungskanal vom Mischwasserkanal kommend"})
                _dt.Rows.Add(New Object() {"KD", "Drainage"})
                _dt.Rows.Add(New Object() {"KME", "Meteorabwasserkanal"})
                _dt.Rows.Add(New Object() {"KD", "Sonderkanäle"})

            ' Example: for "S_Type" the table gets two rows, and picking "Anschlussleitung" makes
            ' the combo's value the string "2".
            Case "S_Type"
                _dt.Rows.Add(New Object() {"1", "Haltung"})
                _dt.Rows.Add(New Object() {"2", "Anschlussleitung"})

            ' The codes are deliberately out of numeric order (1, 3, 4, 2, 5, 99), so the list
            ' order follows the descriptions as written, not the code values.
            Case "S_PipeShape"
                _dt.Rows.Add(New Object() {"1", "Kreisprofil"})
                _dt.Rows.Add(New Object() {"3", "Eiprofil (3/2)"})
                _dt.Rows.Add(New Object() {"4", "Maulprofil (1,66/2)"})
                _dt.Rows.Add(New Object() {"2", "Rechteck (geschlossen)"})
                _dt.Rows.Add(New Object() {"5", "Sonderprofil"})
                _dt.Rows.Add(New Object() {"99", "nicht erfasst"})

            Case "S_PipeMaterial"
                _dt.Rows.Add(New Object() {"KST", "Kunststoff"})
                _dt.Rows.Add(New Object() {"AZ", "Asbestzement"})
                _dt.Rows.Add(New Object() {"B", "Beton"})
                _dt.Rows.Add(New Object() {"CNS", "Edelstahl"})
                _dt.Rows.Add(New Object() {"FZ", "Faserzement"})
                _dt.Rows.Add(New Object() {"GFK", "Glasfaserverstärkter Kunststoff"})
                _dt.Rows.Add(New Object() {"GG", "Grauguss"})
                _dt.Rows.Add(New Object() {"GGG", "Dutkiles Gusseisen"})
                _dt.Rows.Add(New Object() {"MA", "Mauerwerk"})
                _dt.Rows.Add(New Object() {"OB", "Ortbeton"})
                _dt.Rows.Add(New Object() {"PE", "Polyethylen"})
                _dt.Rows.Add(New Object() {"PEHD", "Polyethylen (High Density)"})
                _dt.Rows.Add(New Object() {"PH", "Polyesterharz"})
                _dt.Rows.Add(New Object() {"PVC", "PVC"})
                _dt.Rows.Add(New Object() {"KG", "KG-Rohr (PVC-U)"})
                _dt.Rows.Add(New Object() {"PVCU", "PVC Hart"})
                _dt.Rows.Add(New Object() {"SB", "Stahlbeton"})
                _dt.Rows.Add(New Object() {"ST", "Stahl"})
                _dt.Rows.Add(New Object() {"STZ", "Steinzeug"})
                _dt.Rows.Add(New Object() {"NE", "Nichtidentifizierter Werkstoff"})


            Case "S_Lining"
                _dt.Rows.Add(New Object() {"AIBITR", "Bitumenanstrich im gesamten Raum"})
                _dt.Rows.Add(New Object() {"AIBITS", "Bitumenanstrich an der Sohle"})
                _dt.Rows.Add(New Object() {"AIBITW", "Bitumenanstrich im Bereich der Wandung"})
                _dt.Rows.Add(New Object() {"AIKHR", "Kunstharzbeschichtung im gesamten Innenraum"})
                _dt.Rows.Add(New Object() {"AIKHS", "Kunstharzbeschichtung im Bereich der Sohle"})
                _dt.Rows.Add(New Object() {"AIKHW", "Kunstharzbeschichtung im Bereich der Wandung"})
                _dt.Rows.Add(New Object() {"KKR", "Auskleidung mit Kanalklinkern"})
                _dt.Rows.Add(New Object() {"ZMR", "Zementmörtelauskleidung"})

            ' Codes run "1" to "9" as strings. A caller comparing the selected value must compare
            ' text, not integers.
            Case "S_LiningMethod"
                _dt.Rows.Add(New Object() {"1", "Auskleidung werksseitig eingebracht"})
                _dt.Rows.Add(New Object() {"2", "Spritzwasserauskleidung"})
                _dt.Rows.Add(New Object() {"3", "Vor-Ort-Auskleidung"})
                _dt.Rows.Add(New Object() {"4", "Abschnittsweise Auskleidung"})
                _dt.Rows.Add(New Object() {"5", "Auskleidung mittels einzelner Rohre"})
                _dt.Rows.Add(New Object() {"6", "Schlauchrelining"})
                _dt.Rows.Add(New Object() {"7", "Auskleidung mittels Endlosrohren"})
                _dt.Rows.Add(New Object() {"8", "Close-Fit-Auskleidung"})
                _dt.Rows.Add(New Object() {"9", "Wickelrohrrelining"})

            Case "S_Spare4"
                _dt.Rows.Add(New Object() {"1", "aus Plänen"})
                _dt.Rows.Add(New Object() {"2", "aus Stammdaten"})
                _dt.Rows.Add(New Object() {"3", "Feststellung von Ort"})

            Case "S_Spare3"
                _dt.Rows.Add(New Object() {"1", "aus Plänen"})
                _dt.Rows.Add(New Object() {"2", "aus Stammdaten"})
                _dt.Rows.Add(New Object() {"3", "Gemessen am Knoten"})
                _dt.Rows.Add(New Object() {"4", "Querschnittsvermessung"})

            ' Same three codes and texts as S_EndNodeType below, but kept as a separate list, so
            ' editing one does not change the other.
            Case "S_StartNodeType"
                _dt.Rows.Add(New Object() {"0", "Schacht"})
                _dt.Rows.Add(New Object() {"1", "Anschlussbauwerk"})
                _dt.Rows.Add(New Object() {"2", "Bauwerk"})

            Case "S_EndNodeType"
                _dt.Rows.Add(New Object() {"0", "Schacht"})
                _dt.Rows.Add(New Object() {"1", "Anschlussbauwerk"})
                _dt.Rows.Add(New Object() {"2", "Bauwerk"})

            ' Here the ID is the same text as the description, so the selected value is the whole
            ' word, such as "Neuabnahme", rather than a short code.
            Case "SI_ReasonOfInspection"
                _dt.Rows.Add(New Object() {"Neuabnahme", "Neuabnahme"})
                _dt.Rows.Add(New Object() {"allg. Zustandskontrolle", "allg. Zustandskontrolle"})
                _dt.Rows.Add(New Object() {"Garantieabnahme", "Garantieabnahme"})
                _dt.Rows.Add(New Object() {"Innensanierung", "Innensanierung"})
                _dt.Rows.Add(New Object() {"Zulaufeinmessung", "Zulaufeinmessung"})

            ' ID and display text are identical, so the stored value is exactly the diameter text
            ' the user sees.
            Case "S_PipeDia"
                _dt.Rows.Add(New Object() {"80", "80"})
                _dt.Rows.Add(New Object() {"100", "100"})
                _dt.Rows.Add(New Object() {"125", "125"})
                _dt.Rows.Add(New Object() {"150", "150"})
                _dt.Rows.Add(New Object() {"200", "200"})
                _dt.Rows.Add(New Object() {"250", "250"})
                _dt.Rows.Add(New Object() {"300", "300"})
                _dt.Rows.Add(New Object() {"350", "350"})
                _dt.Rows.Add(New Object() {"400", "400"})
                _dt.Rows.Add(New Object() {"450", "450"})
                _dt.Rows.Add(New Object() {"500", "500"})
                _dt.Rows.Add(New Object() {"600", "600"})
                _dt.Rows.Add(New Object() {"700", "700"})
                _dt.Rows.Add(New Object() {"800", "800"})
                _dt.Rows.Add(New Object() {"900", "900"})
                _dt.Rows.Add(New Object() {"1000", "1000"})

            ' Same values as S_PipeDia but a separate list, so the two must be edited together to
            ' stay in step.
            Case "S_PipeWidth"
                _dt.Rows.Add(New Object() {"80", "80"})
                _dt.Rows.Add(New Object() {"100", "100"})
                _dt.Rows.Add(New Object() {"125", "125"})
                _dt.Rows.Add(New Object() {"150", "150"})
                _dt.Rows.Add(New Object() {"200", "200"})
                _dt.Rows.Add(New Object() {"250", "250"})
                _dt.Rows.Add(New Object() {"300", "300"})
                _dt.Rows.Add(New Object() {"350", "350"})
                _dt.Rows.Add(New Object() {"400", "400"})
                _dt.Rows.Add(New Object() {"450", "450"})
                _dt.Rows.Add(New Object() {"500", "500"})
                _dt.Rows.Add(New Object() {"600", "600"})
                _dt.Rows.Add(New Object() {"700", "700"})
                _dt.Rows.Add(New Object() {"800", "800"})
                _dt.Rows.Add(New Object() {"900", "900"})
                _dt.Rows.Add(New Object() {"1000", "1000"})

            ' The code "1" is listed before "0", so the dropdown shows "Ja" first.
            Case "SI_Cleaned"
                _dt.Rows.Add(New Object() {"1", "Ja"})
                _dt.Rows.Add(New Object() {"0", "Nein"})

            Case "S_SectionType"
                _dt.Rows.Add(New Object() {"A", "A"})
                _dt.Rows.Add(New Object() {"B", "B"})
                _dt.Rows.Add(New Object() {"C", "C"})
                _dt.Rows.Add(New Object() {"Z", "Not known"})

            ' There is no blank line before the next Case, but each Case still ends where the next
            ' one starts.
            Case "S_Location"
                _dt.Rows.Add(New Object() {"A", "Main road - urban"})
                _dt.Rows.Add(New Object() {"B", "Main road - suburban"})
                _dt.Rows.Add(New Object() {"C", "Light Road"})
                _dt.Rows.Add(New Object() {"D", "Footpath or verger"})
                _dt.Rows.Add(New Object() {"E", "Fields"})
            ' Two single-letter codes give the direction of travel, "D" for with the flow and "U"
            ' for against it.
            Case "SI_InspectionDir"
                _dt.Rows.Add(New Object() {"D", "von oben, in Fliessrichtung"})
                _dt.Rows.Add(New Object() {"U", "von unten, gegen Fliessrichtung"})

            Case "SI_ReasonOfInspection"
                _dt.Rows.Add(New Object() {"A", "Specific problems on the sewer system related to strucutral or service condition defects"})
                _dt.Rows.Add(New Object() {"B", "Specific problems on the sewer system related to infiltration"})
                _dt.Rows.Add(New Object() {"C", "Assessment of complete remedial or renovation works"})
                _dt.Rows.Add(New Object() {"D", "Pre-adoption - normally new sewers for adoption (SfA)"})
                _dt.Rows.Add(New Object() {"E", "Pre-acceptance - new sewers (direct contract) costructed by sewerage undertakers"})
                _dt.Rows.Add(New Object() {"F", "Sample survey to determine asset condition"})
                _dt.Rows.Add(New Object() {"G", "Associated with future capital scheme including Drainage Area Planning"})
                _dt.Rows.Add(New Object() {"H", "REsurvey for any reason"})
                _dt.Rows.Add(New Object() {"X", "Other (state in Comments)"})
                _dt.Rows.Add(New Object() {"Z", "Not known"})


            Case "SI_Weather"
                _dt.Rows.Add(New Object() {"1", "Dry"})
                _dt.Rows.Add(New Object() {"2", "Heavy Rain"})
                _dt.Rows.Add(New Object() {"3", "Light Rain"})
                _dt.Rows.Add(New Object() {"4", "Showers"})
                _dt.Rows.Add(New Object() {"5", "Snow"})


            ' The codes are not consecutive ("3", "4", "6"), so only these three values can be
            ' picked from this list.
            Case "SI_TapeLocation"
                _dt.Rows.Add(New Object() {"3", "CD-ROM"})
                _dt.Rows.Add(New Object() {"4", "DVD-ROM"})
                _dt.Rows.Add(New Object() {"6", "Sonst. Datenträger"})

            ' This is a different key from S_Spare3 above: the "SI_" prefix selects this list, so
            ' the two never overlap.
            Case "SI_Spare3"
                _dt.Rows.Add(New Object() {"0", "Satellitenkamera"})
                _dt.Rows.Add(New Object() {"1", "Schiebekamera"})
                _dt.Rows.Add(New Object() {"2", "selbstfahrende Kamera"})
                _dt.Rows.Add(New Object() {"3", "andere Kameratechnik"})


            ' Four reference points, coded "1" to "4", from which axial positions along the
            ' section are counted.
            Case "SI_AxialRef"
                _dt.Rows.Add(New Object() {"1", "Mittelpunkt des Startschachtes"})
                _dt.Rows.Add(New Object() {"2", "Innenseite der Wand am Anfangsknoten"})
                _dt.Rows.Add(New Object() {"3", "Scheitel des Haltungsendes innerhalb des Anfangsknotens"})
                _dt.Rows.Add(New Object() {"4", "Mittelpunk zwischen der ankommenden und abgehenden Leitung, gemessen entlang des Gerinnes"})

            ' Six measures, coded "1" to "6". Code "6" covers any measure not listed.
            Case "SI_WaterDrainage"
                _dt.Rows.Add(New Object() {"1", "keine Massnahmen getroffen"})
                _dt.Rows.Add(New Object() {"2", "Zufluss von oberhalb gesperrt"})
                _dt.Rows.Add(New Object() {"3", "Zufluss von oberhalb teilweise gesperrt"})
                _dt.Rows.Add(New Object() {"4", "Seitenzuläufe abgesperrt"})
                _dt.Rows.Add(New Object() {"5", "Zufluss von unterhalb gesperrt (Rückstau)"})
                _dt.Rows.Add(New Object() {"6", "andere Massnahme getroffen"})

        End Select


        ' Marks every added row as Unchanged, so the bound table starts with no pending additions.
        ' Without it, GetChanges or a later save would treat all lookup rows as new.
        _dt.AcceptChanges()

        ' Binds the table itself, because no data member is given. The band and column layout set
        ' on the following lines only exists after this binding, so this call must come first.
        _combo.SetDataBinding(_dt, Nothing)
        ' ValueMember and DisplayMember must match the column names added at the top of the
        ' method. Renaming a column there without changing these strings breaks the lookup.
        _combo.ValueMember = "ID"
        _combo.DisplayMember = "Value"

        ' Band 0 is the bound table's only band. Hiding "ID" makes the dropdown show only the
        ' description, while the code stays available as the combo's value. The key lookup fails
        ' at run time if the column name differs.
        _combo.DisplayLayout.Bands(0).Columns("ID").Hidden = True
        ' The wide 400-pixel column and the empty header give one unlabelled, wide column of
        ' descriptions.
        _combo.DisplayLayout.Bands(0).Columns("Value").Width = 400
        _combo.DisplayLayout.Bands(0).Columns("Value").Header.Caption = ""
        ' Bold, 25-point text is applied to the whole layout, so both the dropdown rows and the
        ' edit portion use the large font.
        _combo.DisplayLayout.Appearance.FontData.Bold = Infragistics.Win.DefaultableBoolean.True
        _combo.DisplayLayout.Appearance.FontData.SizeInPoints = 25.0F

        ' Every path reaches this line, including unknown field names. The caller therefore always
        ' gets a configured combo and cannot tell from a null return that a field had no list.
        Return _combo

    End Function

End Class

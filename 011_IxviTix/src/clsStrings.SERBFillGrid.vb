' Builds fixed lookup lists of codes and descriptions for pipe-section and inspection fields, so
' that a grid or combo editor can bind to them. SERB_FillGrid creates a new two-column string
' table, Key and Value, on each call. It adds the rows for the field name it is given, then
' commits them before returning. A Key is either a short code whose Value is a readable
' description, or the same text repeated in both columns. A field name that matches no case yields
' the same two columns with no rows.
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win
Imports System.Windows.Forms
Partial Public Class clsStrings


    ''' <summary>
    ''' The field argument picks a list by matching a Case label below. Any name with no matching
    ''' label leaves the table with its two columns and zero rows. Callers therefore get an empty
    ''' list rather than Nothing and can bind it without a null check.
    ''' </summary>
    Public Function SERB_FillGrid(ByVal field As String) As DataTable

        Dim cbo As New Infragistics.Win.UltraWinGrid.UltraCombo
        Dim vl As New clsValuelist
        Dim dt As DataTable

        ' The table is created fresh on each call and nothing is kept between calls, so a caller
        ' that edits or disposes the result does not affect later calls.
        dt = New DataTable
        ' Both columns are typed String, so numeric-looking codes such as "1" or "80" are stored
        ' as text. A caller comparing them with an Integer must convert first.
        dt.Columns.Add("Key", GetType(String))
        dt.Columns.Add("Value", GetType(String))

        ' tu dolje ima preksoèenja !!!!!!!!!!
        Select Case field
            ' Select Case tests field against each Case label from the top and runs only the first
            ' one that matches, with no fall-through. Each Object array gives Key then Value, in
            ' the column order set above. In this list both hold the same text, so the stored key
            ' is the visible label itself.
            Case "S_SectionType"
                dt.Rows.Add(New Object() {"fekalna kanalizacija", "fekalna kanalizacija"})
                dt.Rows.Add(New Object() {"oborinska kanalizacija", "oborinska kanalizacija"})
                dt.Rows.Add(New Object() {"industrijska kanalizacija", "industrijska kanalizacija"})
                dt.Rows.Add(New Object() {"mješoviti sustav", "mješoviti sustav"})
            ' Here Key is a numeric code and Value its description. An editor that stores Key
            ' would save "2" when the user picks Anschlussleitung.
            Case "S_Type"
                dt.Rows.Add(New Object() {"1", "Haltung"})
                dt.Rows.Add(New Object() {"2", "Anschlussleitung"})
            Case "S_PipeShape"
                dt.Rows.Add(New Object() {"okrugal", "okrugal"})
                dt.Rows.Add(New Object() {"kuadrat", "kuadrat"})
                dt.Rows.Add(New Object() {"jaje", "jaje"})
                dt.Rows.Add(New Object() {"specijalni profil", "specijalni profil"})
                dt.Rows.Add(New Object() {"nepoznat", "nepoznat"})
            Case "S_PipeMaterial"
                dt.Rows.Add(New Object() {"Azbest cement", "Azbest cement"})
                dt.Rows.Add(New Object() {"Beton", "Beton"})
                dt.Rows.Add(New Object() {"Betonska cijevi", "Betonska cijevi"})
                dt.Rows.Add(New Object() {"Polietilen", "Polietilen"})
                dt.Rows.Add(New Object() {"Polipropilen", "Polipropilen"})
                dt.Rows.Add(New Object() {"Polivinil klorid", "Polivinil klorid"})
                dt.Rows.Add(New Object() {"Keramika", "Keramika"})
            Case "S_Lining"
                ' Keys are letter codes rather than numbers, and Value carries the long
                ' description shown for each code.
                dt.Rows.Add(New Object() {"AIBITR", "Bitumenanstrich im gesamten Raum"})
                dt.Rows.Add(New Object() {"AIBITS", "Bitumenanstrich an der Sohle"})
                dt.Rows.Add(New Object() {"AIBITW", "Bitumenanstrich im Bereich der Wandung"})
                dt.Rows.Add(New Object() {"AIKHR", "Kunstharzbeschichtung im gesamten Innenraum"})
                dt.Rows.Add(New Object() {"AIKHS", "Kunstharzbeschichtung im Bereich der Sohle"})
                dt.Rows.Add(New Object() {"AIKHW", "Kunstharzbeschichtung im Bereich der Wandung"})
                dt.Rows.Add(New Object() {"KKR", "Auskleidung mit Kanalklinkern"})
                dt.Rows.Add(New Object() {"ZMR", "Zementmörtelauskleidung"})
            Case "S_LiningMethod"
                ' Codes run from "1" to "9" in order, one row per method.
                dt.Rows.Add(New Object() {"1", "Auskleidung werksseitig eingebracht"})
                dt.Rows.Add(New Object() {"2", "Spritzwasserauskleidung"})
                dt.Rows.Add(New Object() {"3", "Vor-Ort-Auskleidung"})
                dt.Rows.Add(New Object() {"4", "Abschnittsweise Auskleidung"})
                dt.Rows.Add(New Object() {"5", "Auskleidung mittels einzelner Rohre"})
                dt.Rows.Add(New Object() {"6", "Schlauchrelining"})
                dt.Rows.Add(New Object() {"7", "Auskleidung mittels Endlosrohren"})
                dt.Rows.Add(New Object() {"8", "Close-Fit-Auskleidung"})
                dt.Rows.Add(New Object() {"9", "Wickelrohrrelining"})
            ' S_Spare4 and S_Spare3 share keys "1" and "2" with identical texts but differ at "3",
            ' and S_Spare3 adds "4". A stored code must be read against the list it was chosen
            ' from.
            Case "S_Spare4"
                dt.Rows.Add(New Object() {"1", "aus Plänen"})
                dt.Rows.Add(New Object() {"2", "aus Stammdaten"})
                dt.Rows.Add(New Object() {"3", "Feststellung von Ort"})
            Case "S_Spare3"
                dt.Rows.Add(New Object() {"1", "aus Plänen"})
                dt.Rows.Add(New Object() {"2", "aus Stammdaten"})
                dt.Rows.Add(New Object() {"3", "Gemessen am Knoten"})
                dt.Rows.Add(New Object() {"4", "Querschnittsvermessung"})
            ' Node-type codes start at "0", unlike most lists here. The end-node list below
            ' repeats the same three rows, so a change to one should be mirrored in the other.
            Case "S_StartNodeType"
                dt.Rows.Add(New Object() {"0", "Schacht"})
                dt.Rows.Add(New Object() {"1", "Anschlussbauwerk"})
                dt.Rows.Add(New Object() {"2", "Bauwerk"})
            Case "S_EndNodeType"
                dt.Rows.Add(New Object() {"0", "Schacht"})
                dt.Rows.Add(New Object() {"1", "Anschlussbauwerk"})
                dt.Rows.Add(New Object() {"2", "Bauwerk"})
            Case "SI_ReasonOfInspection"
                dt.Rows.Add(New Object() {"novo ispitivanje", "novo ispitivanje"})
                dt.Rows.Add(New Object() {"ispitivanje opæeg stanja", "ispitivanje opæeg stanja"})
                dt.Rows.Add(New Object() {"jamstveno ispitivanje", "jamstveno ispitivanje"})
                dt.Rows.Add(New Object() {"kontrola popravaka", "kontrola popravaka"})
                dt.Rows.Add(New Object() {"pregled promjena", "pregled promjena"})
            ' The diameters are inserted in ascending numeric order. Because Key is a string, any
            ' sort on that column compares text, so "1000" would come before "125" and "80" would
            ' come last.
            Case "S_PipeDia"
                dt.Rows.Add(New Object() {"80", "80"})
                dt.Rows.Add(New Object() {"100", "100"})
                dt.Rows.Add(New Object() {"125", "125"})
                dt.Rows.Add(New Object() {"150", "150"})
                dt.Rows.Add(New Object() {"200", "200"})
                dt.Rows.Add(New Object() {"250", "250"})
                dt.Rows.Add(New Object() {"300", "300"})
                dt.Rows.Add(New Object() {"350", "350"})
                dt.Rows.Add(New Object() {"400", "400"})
                dt.Rows.Add(New Object() {"450", "450"})
                dt.Rows.Add(New Object() {"500", "500"})
                dt.Rows.Add(New Object() {"600", "600"})
                dt.Rows.Add(New Object() {"700", "700"})
                dt.Rows.Add(New Object() {"800", "800"})
                dt.Rows.Add(New Object() {"900", "900"})
                dt.Rows.Add(New Object() {"1000", "1000"})
            ' The width list repeats the same sixteen values as the diameter list, from "80" to
            ' "1000".
            Case "S_PipeWidth"
                dt.Rows.Add(New Object() {"80", "80"})
                dt.Rows.Add(New Object() {"100", "100"})
                dt.Rows.Add(New Object() {"125", "125"})
                dt.Rows.Add(New Object() {"150", "150"})
                dt.Rows.Add(New Object() {"200", "200"})
                dt.Rows.Add(New Object() {"250", "250"})
                dt.Rows.Add(New Object() {"300", "300"})
                dt.Rows.Add(New Object() {"350", "350"})
                dt.Rows.Add(New Object() {"400", "400"})
                dt.Rows.Add(New Object() {"450", "450"})
                dt.Rows.Add(New Object() {"500", "500"})
                dt.Rows.Add(New Object() {"600", "600"})
                dt.Rows.Add(New Object() {"700", "700"})
                dt.Rows.Add(New Object() {"800", "800"})
                dt.Rows.Add(New Object() {"900", "900"})
                dt.Rows.Add(New Object() {"1000", "1000"})
            Case "SI_Cleaned"
                ' Key and Value are identical here too, giving two choices.
                dt.Rows.Add(New Object() {"Ne čistiti", "Ne čistiti"})
                dt.Rows.Add(New Object() {"Očistiti", "Očistiti"})
            Case "S_SectionType"
                dt.Rows.Add(New Object() {"A", "A"})
                dt.Rows.Add(New Object() {"B", "B"})
                dt.Rows.Add(New Object() {"C", "C"})
                dt.Rows.Add(New Object() {"Z", "Not known"})

            ' Locations use single-letter keys "A" to "E".
            Case "S_Location"
                dt.Rows.Add(New Object() {"A", "Main road - urban"})
                dt.Rows.Add(New Object() {"B", "Main road - suburban"})
                dt.Rows.Add(New Object() {"C", "Light Road"})
                dt.Rows.Add(New Object() {"D", "Footpath or verger"})
                dt.Rows.Add(New Object() {"E", "Fields"})

            Case "SI_InspectionDir"
                ' Only two direction codes exist, "D" and "U", each paired with a description of
                ' the viewing direction.
                dt.Rows.Add(New Object() {"D", "von oben, in Fliessrichtung"})
                dt.Rows.Add(New Object() {"U", "von unten, gegen Fliessrichtung"})

            Case "SI_ReasonOfInspection"
                dt.Rows.Add(New Object() {"A", "Specific problems on the sewer system related to strucutral or service condition defects"})
                dt.Rows.Add(New Object() {"B", "Specific problems on the sewer system related to infiltration"})
                dt.Rows.Add(New Object() {"C", "Assessment of complete remedial or renovation works"})
                dt.Rows.Add(New Object() {"D", "Pre-adoption - normally new sewers for adoption (SfA)"})
                dt.Rows.Add(New Object() {"E", "Pre-acceptance - new sewers (direct contract) costructed by sewerage undertakers"})
                dt.Rows.Add(New Object() {"F", "Sample survey to determine asset condition"})
                dt.Rows.Add(New Object() {"G", "Associated with future capital scheme including Drainage Area Planning"})
                dt.Rows.Add(New Object() {"H", "REsurvey for any reason"})
                dt.Rows.Add(New Object() {"X", "Other (state in Comments)"})
                dt.Rows.Add(New Object() {"Z", "Not known"})

            Case "SI_Weather"
                ' Weather codes run from "1" to "5".
                dt.Rows.Add(New Object() {"1", "Dry"})
                dt.Rows.Add(New Object() {"2", "Heavy Rain"})
                dt.Rows.Add(New Object() {"3", "Light Rain"})
                dt.Rows.Add(New Object() {"4", "Showers"})
                dt.Rows.Add(New Object() {"5", "Snow"})

            Case "SI_TapeLocation"
                ' These keys are "3", "4" and "6", which are not consecutive. Code must not assume
                ' a row's position in the table equals its key.
                dt.Rows.Add(New Object() {"3", "CD-ROM"})
                dt.Rows.Add(New Object() {"4", "DVD-ROM"})
                dt.Rows.Add(New Object() {"6", "Sonst. Datenträger"})

            Case "SI_Spare3"
                ' Camera codes start at "0" and run to "3".
                dt.Rows.Add(New Object() {"0", "Satellitenkamera"})
                dt.Rows.Add(New Object() {"1", "Schiebekamera"})
                dt.Rows.Add(New Object() {"2", "selbstfahrende Kamera"})
                dt.Rows.Add(New Object() {"3", "andere Kameratechnik"})

            Case "SI_AxialRef"
                ' Reference-point codes run from "1" to "4".
                dt.Rows.Add(New Object() {"1", "Mittelpunkt des Startschachtes"})
                dt.Rows.Add(New Object() {"2", "Innenseite der Wand am Anfangsknoten"})
                dt.Rows.Add(New Object() {"3", "Scheitel des Haltungsendes innerhalb des Anfangsknotens"})
                dt.Rows.Add(New Object() {"4", "Mittelpunk zwischen der ankommenden und abgehenden Leitung, gemessen entlang des Gerinnes"})

            Case "SI_WaterDrainage"
                ' Codes "1" to "6" cover each drainage measure, with "6" for any other measure.
                dt.Rows.Add(New Object() {"1", "keine Massnahmen getroffen"})
                dt.Rows.Add(New Object() {"2", "Zufluss von oberhalb gesperrt"})
                dt.Rows.Add(New Object() {"3", "Zufluss von oberhalb teilweise gesperrt"})
                dt.Rows.Add(New Object() {"4", "Seitenzuläufe abgesperrt"})
                dt.Rows.Add(New Object() {"5", "Zufluss von unterhalb gesperrt (Rückstau)"})
                dt.Rows.Add(New Object() {"6", "andere Massnahme getroffen"})

        End Select

        ' AcceptChanges marks every added row as Unchanged. As a result, GetChanges on the
        ' returned table reports nothing until a caller edits it, and RejectChanges cannot remove
        ' these rows.
        dt.AcceptChanges()
        ' The caller receives the table with all rows committed, or with no rows when field
        ' matched nothing.
        Return dt

    End Function


End Class

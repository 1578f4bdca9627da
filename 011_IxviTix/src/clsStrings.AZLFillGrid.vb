' Supplies fixed lookup lists for bulk-load fields as tables that map a code to a label. The
' single function takes a field name and picks the matching branch of a Select Case. That branch
' adds one row per allowed code, with the code in Key and the shown text in Value. A new table is
' built on every call and no state is shared between calls, so callers can change the result
' without affecting later lookups. Nothing is read from a database; every list is written out in
' the code below, mostly with German labels and a few English ones.
Imports System.Data.SqlClient
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics
Imports WinCan.DBData
Imports wincan.main

Partial Public Class clsStrings
#Region "Fields for bulkload"

    ''' <summary>
    ''' Returns a Key/Value table for the given field name. A name that matches no Case still
    ''' returns a table with both columns and zero rows, so callers can bind it without a null
    ''' check. Rows appear in the order they are added, not sorted by key.
    ''' </summary>
    Public Function AZL_FillGrid(ByVal field As String) As DataTable
        Dim myValueList As New Infragistics.Win.UltraWinGrid.UltraCombo
        Dim myNewValueList As New clsValuelist

        ' Each call creates its own table, so a caller that edits or disposes it cannot affect
        ' another caller's list.
        Dim Table As New DataTable
        ' Both columns are typed String, even for numeric codes such as pipe diameters, so callers
        ' compare keys as text: "080" would not match "80".
        Table.Columns.Add("Key", GetType(String))
        Table.Columns.Add("Value", GetType(String))
        ' The field name must match a Case label as a whole string; a partial or differently
        ' spelled name falls through to the empty table.
        Select Case field
            Case "S_SectionType"
                Table.Rows.Add("DM", "Mischwasserleitung")
                Table.Rows.Add("DR", "Regenwasserleitung")
                Table.Rows.Add("DS", "Schmutzwasserleitung")
                Table.Rows.Add("KM", "Mischwasserkanal")
                Table.Rows.Add("KR", "Regenwasserkanal")
                Table.Rows.Add("KS", "Schmutzwasserkanal")
                Table.Rows.Add("KB", "Verrohrter Bachlauf")
                Table.Rows.Add("KG", "Verrohrter Graben")
                Table.Rows.Add("KME", "Regenentlastungskanal vom Mischwasserkanal kommend")
                Table.Rows.Add("KD", "Drainage")
                Table.Rows.Add("KME", "Meteorabwasserkanal")
                Table.Rows.Add("KD", "Sonderkanäle")

            Case "S_Type"
                Table.Rows.Add("1", "Haltung")
                Table.Rows.Add("2", "Anschlussleitung")

            ' Keys are added out of numeric order (1, 3, 4, 2, 5, 99), so a bound list shows the
            ' rectangular shape after the egg and mouth shapes.
            Case "S_PipeShape"
                Table.Rows.Add("1", "Kreisprofil")
                Table.Rows.Add("3", "Eiprofil (3/2)")
                Table.Rows.Add("4", "Maulprofil (1,66/2)")
                Table.Rows.Add("2", "Rechteck (geschlossen)")
                Table.Rows.Add("5", "Sonderprofil")
                Table.Rows.Add("99", "nicht erfasst")

            ' Material codes are short abbreviations of varying length, from "B" to "PEHD", and
            ' the text is the full material name.
            Case "S_PipeMaterial"
                Table.Rows.Add("KST", "Kunststoff")
                Table.Rows.Add("AZ", "Asbestzement")
                Table.Rows.Add("B", "Beton")
                Table.Rows.Add("CNS", "Edelstahl")
                Table.Rows.Add("FZ", "Faserzement")
                Table.Rows.Add("GFK", "Glasfaserverstärkter Kunststoff")
                Table.Rows.Add("GG", "Grauguss")
                Table.Rows.Add("GGG", "Dutkiles Gusseisen")
                Table.Rows.Add("MA", "Mauerwerk")
                Table.Rows.Add("OB", "Ortbeton")
                Table.Rows.Add("PE", "Polyethylen")
                Table.Rows.Add("PEHD", "Polyethylen (High Density)")
                Table.Rows.Add("PH", "Polyesterharz")
                Table.Rows.Add("PVC", "PVC")
                Table.Rows.Add("KG", "KG-Rohr (PVC-U)")
                Table.Rows.Add("PVCU", "PVC Hart")
                Table.Rows.Add("SB", "Stahlbeton")
                Table.Rows.Add("ST", "Stahl")
                Table.Rows.Add("STZ", "Steinzeug")
                Table.Rows.Add("NE", "Nichtidentifizierter Werkstoff")

            ' Every code in this list begins with the lining type it belongs to, for example AIBIT
            ' for bitumen coating followed by R, S or W for the area covered.
            Case "S_Lining"
                Table.Rows.Add("AIBITR", "Bitumenanstrich im gesamten Raum")
                Table.Rows.Add("AIBITS", "Bitumenanstrich an der Sohle")
                Table.Rows.Add("AIBITW", "Bitumenanstrich im Bereich der Wandung")
                Table.Rows.Add("AIKHR", "Kunstharzbeschichtung im gesamten Innenraum")
                Table.Rows.Add("AIKHS", "Kunstharzbeschichtung im Bereich der Sohle")
                Table.Rows.Add("AIKHW", "Kunstharzbeschichtung im Bereich der Wandung")
                Table.Rows.Add("KKR", "Auskleidung mit Kanalklinkern")
                Table.Rows.Add("ZMR", "Zementmörtelauskleidung")

            ' Codes 1 to 9 are consecutive here, so the list order matches the numeric key order.
            Case "S_LiningMethod"
                Table.Rows.Add("1", "Auskleidung werksseitig eingebracht")
                Table.Rows.Add("2", "Spritzwasserauskleidung")
                Table.Rows.Add("3", "Vor-Ort-Auskleidung")
                Table.Rows.Add("4", "Abschnittsweise Auskleidung")
                Table.Rows.Add("5", "Auskleidung mittels einzelner Rohre")
                Table.Rows.Add("6", "Schlauchrelining")
                Table.Rows.Add("7", "Auskleidung mittels Endlosrohren")
                Table.Rows.Add("8", "Close-Fit-Auskleidung")
                Table.Rows.Add("9", "Wickelrohrrelining")

            ' S_Spare4 and S_Spare3 share codes 1 and 2 with identical labels but differ from code
            ' 3 onward, so they cannot be merged into one branch.
            Case "S_Spare4"
                Table.Rows.Add("1", "aus Plänen")
                Table.Rows.Add("2", "aus Stammdaten")
                Table.Rows.Add("3", "Feststellung von Ort")

            Case "S_Spare3"
                Table.Rows.Add("1", "aus Plänen")
                Table.Rows.Add("2", "aus Stammdaten")
                Table.Rows.Add("3", "Gemessen am Knoten")
                Table.Rows.Add("4", "Querschnittsvermessung")

            ' Start and end node types use the same three codes starting at 0, so a value taken
            ' from one field is valid for the other.
            Case "S_StartNodeType"
                Table.Rows.Add("0", "Schacht")
                Table.Rows.Add("1", "Anschlussbauwerk")
                Table.Rows.Add("2", "Bauwerk")

            Case "S_EndNodeType"
                Table.Rows.Add("0", "Schacht")
                Table.Rows.Add("1", "Anschlussbauwerk")
                Table.Rows.Add("2", "Bauwerk")

            ' Key and Value are the same text here, so the stored value is the readable reason
            ' itself rather than a short code.
            Case "SI_ReasonOfInspection"
                Table.Rows.Add("Neuabnahme", "Neuabnahme")
                Table.Rows.Add("allg. Zustandskontrolle", "allg. Zustandskontrolle")
                Table.Rows.Add("Garantieabnahme", "Garantieabnahme")
                Table.Rows.Add("Innensanierung", "Innensanierung")
                Table.Rows.Add("Zulaufeinmessung", "Zulaufeinmessung")

            ' Diameters run from 80 to 1000 with uneven steps (25 up to 150, then 50, then 100
            ' from 500), and key equals label.
            Case "S_PipeDia"
                Table.Rows.Add("80", "80")
                Table.Rows.Add("100", "100")
                Table.Rows.Add("125", "125")
                Table.Rows.Add("150", "150")
                Table.Rows.Add("200", "200")
                Table.Rows.Add("250", "250")
                Table.Rows.Add("300", "300")
                Table.Rows.Add("350", "350")
                Table.Rows.Add("400", "400")
                Table.Rows.Add("450", "450")
                Table.Rows.Add("500", "500")
                Table.Rows.Add("600", "600")
                Table.Rows.Add("700", "700")
                Table.Rows.Add("800", "800")
                Table.Rows.Add("900", "900")
                Table.Rows.Add("1000", "1000")
            ' Width uses exactly the same sixteen values as diameter, so a change to one list does
            ' not carry over to the other.
            Case "S_PipeWidth"
                Table.Rows.Add("80", "80")
                Table.Rows.Add("100", "100")
                Table.Rows.Add("125", "125")
                Table.Rows.Add("150", "150")
                Table.Rows.Add("200", "200")
                Table.Rows.Add("250", "250")
                Table.Rows.Add("300", "300")
                Table.Rows.Add("350", "350")
                Table.Rows.Add("400", "400")
                Table.Rows.Add("450", "450")
                Table.Rows.Add("500", "500")
                Table.Rows.Add("600", "600")
                Table.Rows.Add("700", "700")
                Table.Rows.Add("800", "800")
                Table.Rows.Add("900", "900")
                Table.Rows.Add("1000", "1000")
            ' Cleaned is stored as "1" or "0" text, displayed as yes or no.
            Case "SI_Cleaned"
                Table.Rows.Add("1", "Ja")
                Table.Rows.Add("0", "Nein")
            Case "S_SectionType"
                Table.Rows.Add("A", "A")
                Table.Rows.Add("B", "B")
                Table.Rows.Add("C", "C")
                Table.Rows.Add("Z", "Not known")
            ' Location codes are letters A to E with English labels, unlike most lists above.
            Case "S_Location"
                Table.Rows.Add("A", "Main road - urban")
                Table.Rows.Add("B", "Main road - suburban")
                Table.Rows.Add("C", "Light Road")
                Table.Rows.Add("D", "Footpath or verger")
                Table.Rows.Add("E", "Fields")
            ' Inspection direction uses the single letters D and U, for downstream and upstream
            ' relative to the flow.
            Case "SI_InspectionDir"
                Table.Rows.Add("D", "von oben, in Fliessrichtung")
                Table.Rows.Add("U", "von unten, gegen Fliessrichtung")
            Case "SI_ReasonOfInspection"
                Table.Rows.Add("A", "Specific problems on the sewer system related to strucutral or service condition defects")
                Table.Rows.Add("B", "Specific problems on the sewer system related to infiltration")
                Table.Rows.Add("C", "Assessment of complete remedial or renovation works")
                Table.Rows.Add("D", "Pre-adoption - normally new sewers for adoption (SfA)")
                Table.Rows.Add("E", "Pre-acceptance - new sewers (direct contract) costructed by sewerage undertakers")
                Table.Rows.Add("F", "Sample survey to determine asset condition")
                Table.Rows.Add("G", "Associated with future capital scheme including Drainage Area Planning")
                Table.Rows.Add("H", "REsurvey for any reason")
                Table.Rows.Add("X", "Other (state in Comments)")
                Table.Rows.Add("Z", "Not known")
            ' Weather codes run from 1 to 5 as text keys.
            Case "SI_Weather"
                Table.Rows.Add("1", "Dry")
                Table.Rows.Add("2", "Heavy Rain")
                Table.Rows.Add("3", "Light Rain")
                Table.Rows.Add("4", "Showers")
                Table.Rows.Add("5", "Snow")
            ' Storage media codes skip values, giving only 3, 4 and 6, so a key cannot be derived
            ' from a row's position.
            Case "SI_TapeLocation"
                Table.Rows.Add("3", "CD-ROM")
                Table.Rows.Add("4", "DVD-ROM")
                Table.Rows.Add("6", "Sonst. Datenträger")
            ' Camera type codes start at 0, so the first entry's key is "0" and not "1".
            Case "SI_Spare3"
                Table.Rows.Add("0", "Satellitenkamera")
                Table.Rows.Add("1", "Schiebekamera")
                Table.Rows.Add("2", "selbstfahrende Kamera")
                Table.Rows.Add("3", "andere Kameratechnik")
            ' Each axial reference code names a different zero point for distances measured along
            ' the section.
            Case "SI_AxialRef"
                Table.Rows.Add("1", "Mittelpunkt des Startschachtes")
                Table.Rows.Add("2", "Innenseite der Wand am Anfangsknoten")
                Table.Rows.Add("3", "Scheitel des Haltungsendes innerhalb des Anfangsknotens")
                Table.Rows.Add("4", "Mittelpunk zwischen der ankommenden und abgehenden Leitung, gemessen entlang des Gerinnes")
            ' Water handling codes 1 to 6 end with a catch-all entry for other measures taken.
            Case "SI_WaterDrainage"
                Table.Rows.Add("1", "keine Massnahmen getroffen")
                Table.Rows.Add("2", "Zufluss von oberhalb gesperrt")
                Table.Rows.Add("3", "Zufluss von oberhalb teilweise gesperrt")
                Table.Rows.Add("4", "Seitenzuläufe abgesperrt")
                Table.Rows.Add("5", "Zufluss von unterhalb gesperrt (Rückstau)")
                Table.Rows.Add("6", "andere Massnahme getroffen")

        End Select
        ' Marks every added row as Unchanged, so a caller that later calls GetChanges or checks
        ' RowState sees only its own edits and not these fixed entries.
        Table.AcceptChanges()
        ' The table is returned even when no Case matched; in that case it holds the two columns
        ' and no rows.
        Return Table

    End Function

#End Region

End Class

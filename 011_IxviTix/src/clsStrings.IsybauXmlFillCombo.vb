' Builds dropdown lookup lists for ISYBAU XML fields. ISYBAU_XMLFillCombo takes a field name and
' fills a two-column string table with stored codes and their display texts. It binds that table
' to a new UltraCombo, styles it and returns it. Two values read from Form1 on each call choose
' the code set: Standard equal to "DECH" together with databaseversion 1 or 2 selects the first
' set of lists, and any other combination selects the second. Within the first set,
' databaseversion 1 and 2 give different section-type and pipe-material lists. Apart from those
' two Form1 values, nothing is kept or shared between calls, because every call builds its own
' table and combo.
Imports System.Data.OleDb
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinToolbars
Imports Infragistics.Win
Imports System.Windows.Forms
Imports System.Security.AccessControl

Partial Public Class clsStrings





#Region "Verwendete Valuelists"
    ''' <summary>
    ''' Returns a new combo whose hidden "ID" column holds the code written back for the field and
    ''' whose "Value" column holds the text the user sees. A field name that matches no Case leaves
    ''' the table with both columns but no rows. The combo then comes back empty rather than
    ''' failing, and the layout steps at the end still work because the columns exist.
    ''' </summary>
    Public Function ISYBAU_XMLFillCombo(ByVal field As String) As Infragistics.Win.UltraWinGrid.UltraCombo
        ' A new control is made on every call, so the caller owns the returned combo and decides
        ' where it is placed. Repeated calls for the same field give separate, independent
        ' controls.
        Dim xCombo As Infragistics.Win.UltraWinGrid.UltraCombo = New Infragistics.Win.UltraWinGrid.UltraCombo
        Dim xvallist As New clsValuelist
        ' Both columns are typed String, so numeric-looking codes such as "0", "13" or "80" are
        ' kept as text, not numbers. Code that reads the selected value gets a string and must
        ' convert it itself where a number is needed.
        Dim xTable As DataTable = New DataTable
        xTable.Columns.Add("ID", GetType(String))
        xTable.Columns.Add("Value", GetType(String))
        ' Both parts must hold for the first set. For example, Standard "DECH" with
        ' databaseversion 3, or any other Standard with databaseversion 1, goes to the Else branch
        ' further down.
        If Form1.Standard = "DECH" And (Form1.databaseversion = 1 Or Form1.databaseversion = 2) Then
            'True gibt es nur noch in der DB2002
            Select Case field
                ' Inside this branch databaseversion can only be 1 or 2, so the Else below always
                ' handles version 2. Version 1 uses two-letter codes: the first letter separates
                ' the D entries (Leitung) from the K entries (Kanal), and the second gives the
                ' water type. For example, choosing "Mischwasserkanal" stores "KM".
                Case "S_SectionType"
                    If Form1.databaseversion = 1 Then
                        'Hier handelt es sich um die DB2002
                        xTable.Rows.Add("DA", "andere Abwasserleitung")
                        xTable.Rows.Add("DM", "Mischwasserleitung")
                        xTable.Rows.Add("DR", "Regenwasserleitung")
                        xTable.Rows.Add("DS", "Schmutzwasserleitung")
                        xTable.Rows.Add("KA", "anderer Abwasserkanal")
                        xTable.Rows.Add("KM", "Mischwasserkanal")
                        xTable.Rows.Add("KR", "Regenwasserkanal")
                        xTable.Rows.Add("KS", "Schmutzwasserkanal")
                    Else
                        'Die DB1999
                        xTable.Rows.Add("andere", "andere")
                        xTable.Rows.Add("Bachwasser", "Bachwasser")
                        xTable.Rows.Add("Entlastetes_Mischabwasser", "entlastetes Mischabwasser")
                        xTable.Rows.Add("Industrieabwasser", "Industrieabwasser")
                        xTable.Rows.Add("Mischabwasser", "Mischabwasser")
                        xTable.Rows.Add("Regenabwasser", "Regenabwasser")
                        xTable.Rows.Add("Reinabwasser", "Reinabwasser")
                        xTable.Rows.Add("Schmutzabwasser", "Schmutzabwasser")
                        xTable.Rows.Add("unbekannt", "unbekannt")
                    End If
                ' The same two codes appear in both branches: "0" for Haltung and "1" for
                ' Anschlussleitung. A value saved under either Standard therefore finds its row in
                ' both.
                Case "S_Type"
                    xTable.Rows.Add("0", "Haltung")
                    xTable.Rows.Add("1", "Anschlussleitung")
                ' In this branch the stored value is the profile name itself. The other branch
                ' stores the numeric codes "0" to "13" for the shape, so a saved shape matches
                ' only the list it was written with.
                Case "S_PipeShape"
                    xTable.Rows.Add("Kreisprofil", "Kreisprofil")
                    xTable.Rows.Add("Eiprofil", "Eiprofil")
                    xTable.Rows.Add("Maulprofil", "Maulprofil")
                    xTable.Rows.Add("offenes Profil", "offenes Profil")
                    xTable.Rows.Add("Spezialprofil", "Spezialprofil")
                    xTable.Rows.Add("unbekanntes Profil", "unbekanntes Profil")
                ' Both versions store the material name itself as the ID. The version 1 list
                ' follows in the If part, and the version 2 list in the Else part.
                Case "S_PipeMaterial"
                    If Form1.databaseversion = 1 Then
                        'Hier handelt es sich um die DB 2002
                        xTable.Rows.Add("Asbestzement", "Asbestzement")
                        xTable.Rows.Add("Beton", "Beton")
                        xTable.Rows.Add("Ortsbeton", "Ortsbeton")
                        xTable.Rows.Add("Pressrohrbeton", "Pressrohrbeton")
                        xTable.Rows.Add("Spezialbeton", "Spezialbeton")
                        xTable.Rows.Add("Beton", "Beton")
                        xTable.Rows.Add("Faserzement", "Faserzement")
                        xTable.Rows.Add("Gebrannte Steine", "Gebrannte Steine")
                        xTable.Rows.Add("Duktiler Guss", "Duktiler Guss")
                        xTable.Rows.Add("Grauguss", "Grauguss")
                        xTable.Rows.Add("Epoxydharz", "Epoxydharz")
                        xTable.Rows.Add("Hartpolyethylen", "Hartpolyethylen")
                        xTable.Rows.Add("Polyester GUP", "Polyester GUP")
                        xTable.Rows.Add("Polyethylen", "Polyethylen")
                        xTable.Rows.Add("Polypropylen", "Polypropylen")
                        xTable.Rows.Add("Polyvinchlorid", "Polyvinchlorid")
                        xTable.Rows.Add("Kunststoff unbekannt", "Kunststoff unbekannt")
                        xTable.Rows.Add("Stahl", "Stahl")
                        xTable.Rows.Add("Rostfreier Stahl", "Rostfreier Stahl")
                        xTable.Rows.Add("Steinzeug", "Steinzeug")
                        xTable.Rows.Add("Ton", "Ton")
                        xTable.Rows.Add("unbekanntes Material", "unbekanntes Material")
                        xTable.Rows.Add("Zement", "Zement")
                    Else
                        'Hier handelt es sich um die DB 1999
                        xTable.Rows.Add("Asbestzement", "Asbestzement")
                        xTable.Rows.Add("Normalbeton", "Normalbeton")
                        xTable.Rows.Add("Ortsbeton", "Ortsbeton")
                        xTable.Rows.Add("Pressrohrbeton", "Pressrohrbeton")
                        xTable.Rows.Add("Spezialbeton", "Spezialbeton")
                        xTable.Rows.Add("Beton", "Beton")
                        xTable.Rows.Add("Faserzement", "Faserzement")
                        xTable.Rows.Add("Gebrannte Steine", "Gebrannte Steine")
                        xTable.Rows.Add("Duktiler Guss", "Duktiler Guss")
                        xTable.Rows.Add("Grauguss", "Grauguss")
                        xTable.Rows.Add("Epoxydharz", "Epoxydharz")
                        xTable.Rows.Add("Hartpolyethylen", "Hartpolyethylen")
                        xTable.Rows.Add("Polyester GUP", "Polyester GUP")
                        xTable.Rows.Add("Polyethylen", "Polyethylen")
                        xTable.Rows.Add("Polypropylen", "Polypropylen")
                        xTable.Rows.Add("Polyvinchlorid", "Polyvinchlorid")
                        xTable.Rows.Add("Kunststoff unbekannt", "Kunststoff unbekannt")
                        xTable.Rows.Add("Stahl", "Stahl")
                        xTable.Rows.Add("Rostfreier Stahl", "Rostfreier Stahl")
                        xTable.Rows.Add("Steinzeug", "Steinzeug")
                        xTable.Rows.Add("Ton", "Ton")
                        xTable.Rows.Add("unbekanntes Material", "unbekanntes Material")
                        xTable.Rows.Add("Zement", "Zement")
                        xTable.Rows.Add("GFK-Liner", "GFK-Liner")
                        xTable.Rows.Add("Inliner", "Inliner")
                        xTable.Rows.Add("Key-Rohr", "Key-Rohr")
                    End If
                ' Codes are abbreviations that the display texts spell out, with "Z" meaning
                ' Unbekannt and "KI" meaning no lining. The other branch uses a partly different
                ' set (for example "KKIR" and "AIR"), so a code such as "KKS", valid here, has no
                ' matching row there.
                Case "S_Lining"
                    xTable.Rows.Add("AIBITR", "Bitumenanstrich im gesamten Raum")
                    xTable.Rows.Add("AIBITS", "Bitumenanstrich an der Sohle")
                    xTable.Rows.Add("AIBITW", "Bitumenanstrich im Bereich der Wandung")
                    xTable.Rows.Add("AIKHR", "Kunstharzbeschichtung im gesamten Innenraum")
                    xTable.Rows.Add("AIKHS", "Kunstharzbeschichtung im Bereich der Sohle")
                    xTable.Rows.Add("AIKHW", "Kunstharzbeschichtung im Bereich der Wandung")
                    xTable.Rows.Add("KI", "Kein Innenschutz")
                    xTable.Rows.Add("KKIW", "Kanalklinkern im Bereich der Wandung")
                    xTable.Rows.Add("KKR", "Kanalklinkern, Innenraum")
                    xTable.Rows.Add("KKS", "Kanalklinkern, Sohle")
                    xTable.Rows.Add("Z", "Unbekannt")
                    xTable.Rows.Add("ZMR", "Zementmörtelauskleidung, Innenraum")
                    xTable.Rows.Add("ZMS", "Zementmörtelauskleidung, Sohle")
                    xTable.Rows.Add("ZMW", "Zementmörtelauskleidung, Wandung")
                ' Codes "1" to "9" and their texts are the same in both branches.
                Case "S_LiningMethod"
                    xTable.Rows.Add("1", "Auskleidung werksseitig eingebracht")
                    xTable.Rows.Add("2", "Spritzwasserauskleidung")
                    xTable.Rows.Add("3", "Vor-Ort-Auskleidung")
                    xTable.Rows.Add("4", "Abschnittsweise Auskleidung")
                    xTable.Rows.Add("5", "Auskleidung mittels einzelner Rohre")
                    xTable.Rows.Add("6", "Schlauchrelining")
                    xTable.Rows.Add("7", "Auskleidung mittels Endlosrohren")
                    xTable.Rows.Add("8", "Close-Fit-Auskleidung")
                    xTable.Rows.Add("9", "Wickelrohrrelining")
                ' S_Spare4 and S_Spare3 agree on codes "1" and "2" but differ from code "3"
                ' onward. S_Spare3 also has a fourth entry for cross-section measurement.
                Case "S_Spare4"
                    xTable.Rows.Add("1", "aus Plänen")
                    xTable.Rows.Add("2", "aus Stammdaten")
                    xTable.Rows.Add("3", "Feststellung von Ort")
                Case "S_Spare3"
                    xTable.Rows.Add("1", "aus Plänen")
                    xTable.Rows.Add("2", "aus Stammdaten")
                    xTable.Rows.Add("3", "Gemessen am Knoten")
                    xTable.Rows.Add("4", "Querschnittsvermessung")
                ' Start and end node types use the same three codes, "0" to "2", in both branches.
                Case "S_StartNodeType"
                    xTable.Rows.Add("0", "Schacht")
                    xTable.Rows.Add("1", "Anschlussbauwerk")
                    xTable.Rows.Add("2", "Bauwerk")
                Case "S_EndNodeType"
                    xTable.Rows.Add("0", "Schacht")
                    xTable.Rows.Add("1", "Anschlussbauwerk")
                    xTable.Rows.Add("2", "Bauwerk")
                ' Four codes here. The other branch reuses "1" to "4" with different meanings and
                ' adds "5" to "8". The same stored code therefore reads differently depending on
                ' the active branch: for example, "3" shows as Sanierungsabnahme here but as
                ' Abnahme there.
                Case "SI_ReasonOfInspection"
                    xTable.Rows.Add("1", "Garantieabnahme")
                    xTable.Rows.Add("2", "Neubauabnahme")
                    xTable.Rows.Add("3", "Sanierungsabnahme")
                    xTable.Rows.Add("4", "Zustandskontrolle")
                ' Sixteen nominal sizes from 80 to 1000, shown in the order they are added. A
                ' stored value outside these sixteen, such as "175", has no matching row.
                Case "S_PipeDia"
                    xTable.Rows.Add("80", "80")
                    xTable.Rows.Add("100", "100")
                    xTable.Rows.Add("125", "125")
                    xTable.Rows.Add("150", "150")
                    xTable.Rows.Add("200", "200")
                    xTable.Rows.Add("250", "250")
                    xTable.Rows.Add("300", "300")
                    xTable.Rows.Add("350", "350")
                    xTable.Rows.Add("400", "400")
                    xTable.Rows.Add("450", "450")
                    xTable.Rows.Add("500", "500")
                    xTable.Rows.Add("600", "600")
                    xTable.Rows.Add("700", "700")
                    xTable.Rows.Add("800", "800")
                    xTable.Rows.Add("900", "900")
                    xTable.Rows.Add("1000", "1000")
                ' The same sixteen values as S_PipeDia, in the same order.
                Case "S_PipeWidth"
                    xTable.Rows.Add("80", "80")
                    xTable.Rows.Add("100", "100")
                    xTable.Rows.Add("125", "125")
                    xTable.Rows.Add("150", "150")
                    xTable.Rows.Add("200", "200")
                    xTable.Rows.Add("250", "250")
                    xTable.Rows.Add("300", "300")
                    xTable.Rows.Add("350", "350")
                    xTable.Rows.Add("400", "400")
                    xTable.Rows.Add("450", "450")
                    xTable.Rows.Add("500", "500")
                    xTable.Rows.Add("600", "600")
                    xTable.Rows.Add("700", "700")
                    xTable.Rows.Add("800", "800")
                    xTable.Rows.Add("900", "900")
                    xTable.Rows.Add("1000", "1000")
                ' Ja is listed before Nein even though its code is "1". The dropdown order comes
                ' from the order rows are added, not from the codes.
                Case "SI_Cleaned"
                    xTable.Rows.Add("1", "Ja")
                    xTable.Rows.Add("0", "Nein")
                ' Here the IDs are the German location names themselves. The other branch uses the
                ' letters "A" to "E" with English texts, so a location saved under one branch
                ' matches no row in the other.
                Case "S_Location"
                    xTable.Rows.Add("Autobahn", "Autobahn")
                    xTable.Rows.Add("Brücke", "Brücke")
                    xTable.Rows.Add("Fussgängerzone", "Fussgängerzone")
                    xTable.Rows.Add("Geh- oder Radweg", "Geh- oder Radweg")
                    xTable.Rows.Add("Gehwegbereich", "Gehwegbereich")
                    xTable.Rows.Add("Grünstreifen", "Grünstreifen")
                    xTable.Rows.Add("Hauptstrasse", "Hauptstrasse")
                    xTable.Rows.Add("keine Angabe", "keine Angabe")
                    xTable.Rows.Add("Kreuzungsbereich", "Kreuzungsbereich")
                    xTable.Rows.Add("Kulturland", "Kulturland")
                    xTable.Rows.Add("Landstrasse", "Landstrasse")
                    xTable.Rows.Add("Nationalstrasse", "Nationalstrasse")
                    xTable.Rows.Add("Nebenstrasse", "Nebenstrasse")
                    xTable.Rows.Add("Parkplatzbereich", "Parkplatzbereich")
                    xTable.Rows.Add("Privatgelände", "Privatgelände")
                    xTable.Rows.Add("Schienenbereich", "Schienenbereich")
                    xTable.Rows.Add("Strassenbereich", "Strassenbereich")
                    xTable.Rows.Add("Strassenrand", "Strassenrand")
                ' "D" and "U", the same in both branches.
                Case "SI_InspectionDir"
                    xTable.Rows.Add("D", "von oben, in Fliessrichtung")
                    xTable.Rows.Add("U", "von unten, gegen Fliessrichtung")
                ' This branch stores weather descriptions as text IDs such as "schoen_trocken".
                ' The other branch stores "1" to "3" instead.
                Case "SI_Weather"
                    xTable.Rows.Add("Regen", "Regen")
                    xTable.Rows.Add("Schneefall", "Schneefall")
                    xTable.Rows.Add("schoen_trocken", "schoen_trocken")
                    xTable.Rows.Add("Nieselregen", "Nieselregen")
                    xTable.Rows.Add("bedeckt_regnerisch", "bedeckt_regnerisch")
                ' The letters "A" to "C" here; the other branch uses the numbers "3", "4" and "6".
                Case "SI_TapeLocation"
                    xTable.Rows.Add("A", "Standaufnahme")
                    xTable.Rows.Add("B", "digitale Standaufnahme auf Computer gespeichert")
                    xTable.Rows.Add("C", "anderes Speichermedium")
                ' Camera type codes "0" to "3", the same in both branches.
                Case "SI_Spare3"
                    xTable.Rows.Add("0", "Satellitenkamera")
                    xTable.Rows.Add("1", "Schiebekamera")
                    xTable.Rows.Add("2", "selbstfahrende Kamera")
                    xTable.Rows.Add("3", "andere Kameratechnik")
                ' Four axial reference points with codes "1" to "4", the same in both branches.
                Case "SI_AxialRef"
                    xTable.Rows.Add("1", "Mittelpunkt des Startschachtes")
                    xTable.Rows.Add("2", "Innenseite der Wand am Anfangsknoten")
                    xTable.Rows.Add("3", "Scheitel des Haltungsendes innerhalb des Anfangsknotens")
                    xTable.Rows.Add("4", "Mittelpunk zwischen der ankommenden und abgehenden Leitung, gemessen entlang des Gerinnes")
                ' Six measure codes, "1" to "6", the same in both branches.
                Case "SI_WaterDrainage"
                    xTable.Rows.Add("1", "keine Massnahmen getroffen")
                    xTable.Rows.Add("2", "Zufluss von oberhalb gesperrt")
                    xTable.Rows.Add("3", "Zufluss von oberhalb teilweise gesperrt")
                    xTable.Rows.Add("4", "Seitenzuläufe abgesperrt")
                    xTable.Rows.Add("5", "Zufluss von unterhalb gesperrt (Rückstau)")
                    xTable.Rows.Add("6", "andere Massnahme getroffen")
            End Select
        Else
            ' Reached for any Standard other than "DECH", or for "DECH" with a databaseversion
            ' other than 1 or 2. This set has no further version split, so every field has one
            ' fixed list.
            Select Case field
                ' Eleven two-letter codes. The first letter is K for a closed profile, D for
                ' pressure flow or G for an open profile. The second letter is R, S, M or W for
                ' the water system. For example, "GW" is Fliessgewässer in an open profile, and
                ' there is no "DW".
                Case "S_SectionType"
                    xTable.Rows.Add("KR", "Regenwassersystem (im geschlossenen Profil)")
                    xTable.Rows.Add("KS", "Schmutzwassersystem (im geschlossenen Profil)")
                    xTable.Rows.Add("KM", "Mischwassersystem (im geschlossenen Profil)")
                    xTable.Rows.Add("KW", "Fliessgewässer (im geschlossenen Profil)")
                    xTable.Rows.Add("DR", "Druckabfluss, Regenwassersystem")
                    xTable.Rows.Add("DS", "Druckabfluss, Schmutzwassersystem")
                    xTable.Rows.Add("DM", "Druckabfluss, Mischwassersystem")
                    xTable.Rows.Add("GR", "Regenwassersystem (im offenen Profil)")
                    xTable.Rows.Add("GS", "Schmutzwassersystem (im offenen Profil)")
                    xTable.Rows.Add("GM", "Mischwassersystem (im offenen Profil)")
                    xTable.Rows.Add("GW", "Fliessgewässer (im offenen Profil)")
                Case "S_Type"
                    xTable.Rows.Add("0", "Haltung")
                    xTable.Rows.Add("1", "Anschlussleitung")
                ' Numeric codes "0" to "13" as strings, with "13" as the catch-all for any other
                ' profile type.
                Case "S_PipeShape"
                    xTable.Rows.Add("0", "Kreisprofil")
                    xTable.Rows.Add("1", "Eiprofil (3/2)")
                    xTable.Rows.Add("2", "Maulprofil (1,66/2)")
                    xTable.Rows.Add("3", "Rechteck (geschlossen)")
                    xTable.Rows.Add("4", "Kreis (doppelwandig)")
                    xTable.Rows.Add("5", "Rechteck (offen)")
                    xTable.Rows.Add("6", "Eiprofil (ungleich 3/2)")
                    xTable.Rows.Add("7", "Maul (ungleich 1,66/2)")
                    xTable.Rows.Add("8", "Trapez")
                    xTable.Rows.Add("9", "Doppeltrapez")
                    xTable.Rows.Add("10", "U-Förmig")
                    xTable.Rows.Add("11", "Bogenförmig")
                    xTable.Rows.Add("12", "oval")
                    xTable.Rows.Add("13", "andere Profilart")
                ' Abbreviation codes for the materials. "EIS" and "W" cover unidentified iron or
                ' steel and unidentified material, for when the pipe material cannot be
                ' determined.
                Case "S_PipeMaterial"
                    xTable.Rows.Add("AZ", "Asbestzement")
                    xTable.Rows.Add("B", "Beton")
                    xTable.Rows.Add("CNS", "Edelstahl")
                    xTable.Rows.Add("EIS", "Nichtidentifiziertes Eisen und Stahl")
                    xTable.Rows.Add("FZ", "Faserzement")
                    xTable.Rows.Add("GFK", "Glasfaserverstärkter Kunststoff")
                    xTable.Rows.Add("GG", "Grauguss")
                    xTable.Rows.Add("GGG", "Dutkiles Gusseisen")
                    xTable.Rows.Add("MA", "Mauerwerk")
                    xTable.Rows.Add("OB", "Ortbeton")
                    xTable.Rows.Add("P", "Porosit")
                    xTable.Rows.Add("PC", "Polymerbeton")
                    xTable.Rows.Add("PCC", "Polymermodifizierter Zementbeton")
                    xTable.Rows.Add("PE", "Polyethyleen")
                    xTable.Rows.Add("PH", "Polyesterharz")
                    xTable.Rows.Add("PHB", "Polyesterharzbeton")
                    xTable.Rows.Add("PP", "Polypropylen")
                    xTable.Rows.Add("PVC", "PVC")
                    xTable.Rows.Add("PVCU", "PVC Hart")
                    xTable.Rows.Add("SFB", "Stahlfaserbeton")
                    xTable.Rows.Add("SB", "Stahlbeton")
                    xTable.Rows.Add("ST", "Stahl")
                    xTable.Rows.Add("STZ", "Steinzeug")
                    xTable.Rows.Add("SZB", "Spritzbeton")
                    xTable.Rows.Add("W", "Nichtidentifizierter Werkstoff")
                    xTable.Rows.Add("ZG", "Ziegelwerk")
                ' Eleven codes. The first three (AIR, AIS, AIW) are general coating codes that the
                ' first branch does not offer.
                Case "S_Lining"
                    xTable.Rows.Add("AIR", "Anstrich oder Beschichtung im gesamten Innenraum")
                    xTable.Rows.Add("AIS", "Anstrich oder Beschichtung im Bereich der Sohle")
                    xTable.Rows.Add("AIW", "Anstrich oder Beschichtung im Bereich der Wandung")
                    xTable.Rows.Add("AIBITR", "Bitumenanstrich im gesamten Raum")
                    xTable.Rows.Add("AIBITS", "Bitumenanstrich an der Sohle")
                    xTable.Rows.Add("AIBITW", "Bitumenanstrich im Bereich der Wandung")
                    xTable.Rows.Add("AIKHR", "Kunstharzbeschichtung im gesamten Innenraum")
                    xTable.Rows.Add("AIKHS", "Kunstharzbeschichtung im Bereich der Sohle")
                    xTable.Rows.Add("AIKHW", "Kunstharzbeschichtung im Bereich der Wandung")
                    xTable.Rows.Add("KKIR", "Auskleidung mit Kanalklinkern")
                    xTable.Rows.Add("ZMR", "Zementmörtelauskleidung")
                Case "S_LiningMethod"
                    xTable.Rows.Add("1", "Auskleidung werksseitig eingebracht")
                    xTable.Rows.Add("2", "Spritzwasserauskleidung")
                    xTable.Rows.Add("3", "Vor-Ort-Auskleidung")
                    xTable.Rows.Add("4", "Abschnittsweise Auskleidung")
                    xTable.Rows.Add("5", "Auskleidung mittels einzelner Rohre")
                    xTable.Rows.Add("6", "Schlauchrelining")
                    xTable.Rows.Add("7", "Auskleidung mittels Endlosrohren")
                    xTable.Rows.Add("8", "Close-Fit-Auskleidung")
                    xTable.Rows.Add("9", "Wickelrohrrelining")
                Case "S_Spare4"
                    xTable.Rows.Add("1", "aus Plänen")
                    xTable.Rows.Add("2", "aus Stammdaten")
                    xTable.Rows.Add("3", "Feststellung von Ort")
                Case "S_Spare3"
                    xTable.Rows.Add("1", "aus Plänen")
                    xTable.Rows.Add("2", "aus Stammdaten")
                    xTable.Rows.Add("3", "Gemessen am Knoten")
                    xTable.Rows.Add("4", "Querschnittsvermessung")
                Case "S_StartNodeType"
                    xTable.Rows.Add("0", "Schacht")
                    xTable.Rows.Add("1", "Anschlussbauwerk")
                    xTable.Rows.Add("2", "Bauwerk")
                Case "S_EndNodeType"
                    xTable.Rows.Add("0", "Schacht")
                    xTable.Rows.Add("1", "Anschlussbauwerk")
                    xTable.Rows.Add("2", "Bauwerk")
                ' Eight codes. Codes "1" to "4" mean something different here than in the first
                ' branch.
                Case "SI_ReasonOfInspection"
                    xTable.Rows.Add("1", "Ersterfassung")
                    xTable.Rows.Add("2", "Turnusmässige Inspektion")
                    xTable.Rows.Add("3", "Abnahme")
                    xTable.Rows.Add("4", "Ende der Gewährleistung")
                    xTable.Rows.Add("5", "Nachuntersuchung")
                    xTable.Rows.Add("6", "Voruntersuchung Sanierung")
                    xTable.Rows.Add("7", "Nachuntersuchung Sanierung")
                    xTable.Rows.Add("8", "TV-Überwachung bei Dichtigkeitsprüfung")
                Case "S_PipeDia"
                    xTable.Rows.Add("80", "80")
                    xTable.Rows.Add("100", "100")
                    xTable.Rows.Add("125", "125")
                    xTable.Rows.Add("150", "150")
                    xTable.Rows.Add("200", "200")
                    xTable.Rows.Add("250", "250")
                    xTable.Rows.Add("300", "300")
                    xTable.Rows.Add("350", "350")
                    xTable.Rows.Add("400", "400")
                    xTable.Rows.Add("450", "450")
                    xTable.Rows.Add("500", "500")
                    xTable.Rows.Add("600", "600")
                    xTable.Rows.Add("700", "700")
                    xTable.Rows.Add("800", "800")
                    xTable.Rows.Add("900", "900")
                    xTable.Rows.Add("1000", "1000")
                Case "S_PipeWidth"
                    xTable.Rows.Add("80", "80")
                    xTable.Rows.Add("100", "100")
                    xTable.Rows.Add("125", "125")
                    xTable.Rows.Add("150", "150")
                    xTable.Rows.Add("200", "200")
                    xTable.Rows.Add("250", "250")
                    xTable.Rows.Add("300", "300")
                    xTable.Rows.Add("350", "350")
                    xTable.Rows.Add("400", "400")
                    xTable.Rows.Add("450", "450")
                    xTable.Rows.Add("500", "500")
                    xTable.Rows.Add("600", "600")
                    xTable.Rows.Add("700", "700")
                    xTable.Rows.Add("800", "800")
                    xTable.Rows.Add("900", "900")
                    xTable.Rows.Add("1000", "1000")
                Case "SI_Cleaned"
                    xTable.Rows.Add("1", "Ja")
                    xTable.Rows.Add("0", "Nein")
                Case "S_SectionType"
                    xTable.Rows.Add("A", "A")
                    xTable.Rows.Add("B", "B")
                    xTable.Rows.Add("C", "C")
                    xTable.Rows.Add("Z", "Not known")
                ' The letters "A" to "E" with English display texts, unlike the German names in
                ' the first branch.
                Case "S_Location"
                    xTable.Rows.Add("A", "Main road - urban")
                    xTable.Rows.Add("B", "Main road - suburban")
                    xTable.Rows.Add("C", "Light Road")
                    xTable.Rows.Add("D", "Footpath or verger")
                    xTable.Rows.Add("E", "Fields")
                Case "SI_InspectionDir"
                    xTable.Rows.Add("D", "von oben, in Fliessrichtung")
                    xTable.Rows.Add("U", "von unten, gegen Fliessrichtung")
                ' Codes "1" to "3" for no precipitation, rain and snow.
                Case "SI_Weather"
                    xTable.Rows.Add("1", "kein Niederschlag")
                    xTable.Rows.Add("2", "Regen")
                    xTable.Rows.Add("3", "Schnee")
                ' Only codes "3", "4" and "6" exist, so a stored "1", "2" or "5" has no matching
                ' row.
                Case "SI_TapeLocation"
                    xTable.Rows.Add("3", "CD-ROM")
                    xTable.Rows.Add("4", "DVD-ROM")
                    xTable.Rows.Add("6", "Sonst. Datenträger")
                Case "SI_Spare3"
                    xTable.Rows.Add("0", "Satellitenkamera")
                    xTable.Rows.Add("1", "Schiebekamera")
                    xTable.Rows.Add("2", "selbstfahrende Kamera")
                    xTable.Rows.Add("3", "andere Kameratechnik")
                Case "SI_AxialRef"
                    xTable.Rows.Add("1", "Mittelpunkt des Startschachtes")
                    xTable.Rows.Add("2", "Innenseite der Wand am Anfangsknoten")
                    xTable.Rows.Add("3", "Scheitel des Haltungsendes innerhalb des Anfangsknotens")
                    xTable.Rows.Add("4", "Mittelpunk zwischen der ankommenden und abgehenden Leitung, gemessen entlang des Gerinnes")
                Case "SI_WaterDrainage"
                    xTable.Rows.Add("1", "keine Massnahmen getroffen")
                    xTable.Rows.Add("2", "Zufluss von oberhalb gesperrt")
                    xTable.Rows.Add("3", "Zufluss von oberhalb teilweise gesperrt")
                    xTable.Rows.Add("4", "Seitenzuläufe abgesperrt")
                    xTable.Rows.Add("5", "Zufluss von unterhalb gesperrt (Rückstau)")
                    xTable.Rows.Add("6", "andere Massnahme getroffen")
            End Select
        End If
        ' Marks every added row as Unchanged, so the table reports no pending changes. Without
        ' this step, GetChanges or RowState checks would treat every list entry as a new row.
        xTable.AcceptChanges()
        ' Binds to the table itself. Passing Nothing as the data member means the table's rows
        ' form band 0, which the column lookups below index into.
        xCombo.SetDataBinding(xTable, Nothing)
        ' The ID column becomes the combo's Value, so the code is what gets stored while the text
        ' is only shown. Swapping ValueMember and DisplayMember would write display texts into the
        ' data instead of codes.
        xCombo.ValueMember = "ID"
        xCombo.DisplayMember = "Value"
        ' Columns are looked up by the names given in the table definition above, so both places
        ' must use the same names. Hiding "ID" leaves only the text column visible in the
        ' dropdown.
        xCombo.DisplayLayout.Bands(0).Columns("ID").Hidden = True
        ' A width of 400 and an empty header caption give one wide, unlabelled text column, which
        ' suits long entries such as the axial reference descriptions.
        xCombo.DisplayLayout.Bands(0).Columns("Value").Width = 400
        xCombo.DisplayLayout.Bands(0).Columns("Value").Header.Caption = ""
        ' Bold text at 25 points is set on the layout's appearance, so it applies to the dropdown
        ' as a whole rather than to a single column.
        xCombo.DisplayLayout.Appearance.FontData.Bold = Infragistics.Win.DefaultableBoolean.True
        xCombo.DisplayLayout.Appearance.FontData.SizeInPoints = 25
        ' The combo is returned already bound and styled; the caller only needs to place it and
        ' read or set its Value.
        Return xCombo
    End Function
#End Region

End Class

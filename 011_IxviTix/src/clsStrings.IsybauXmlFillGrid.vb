' Builds a fresh two-column DataTable of fixed Key/Value string pairs for the field name it is
' given, as part of the partial class clsStrings. Which list comes back depends on the field name
' and on two values read from Form1 at call time: Standard and databaseversion. When Standard is
' "DECH" and databaseversion is 1 or 2, the first Select Case supplies the lists, and section
' types and pipe materials are split again by version. Every other combination falls to the second
' Select Case, whose keys often differ for the same field. A field name that matches no Case
' yields the two columns with no rows, and the table is marked unchanged before it is returned.
Imports System
Partial Public Class clsStrings


#Region "Functions for ISYBAU-XML"

    ''' <summary>
    ''' A new table is built on every call, so a caller may add, remove or reorder rows without
    ''' touching another caller's copy. The same field can give different keys depending on Form1
    ''' state. For example, "S_PipeShape" returns the key "Kreisprofil" under the first branch but
    ''' "0" for the same shape under the second.
    ''' </summary>
    Public Function ISYBAU_XMLFillGrid(ByVal field As String) As DataTable
        Dim cmb_Value As New Infragistics.Win.UltraWinGrid.UltraCombo
        Dim WCTTools As New clsValuelist
        Dim dt As New DataTable

        ' The columns must exist before any row is added, because each Rows.Add call below fills
        ' values by position: the first argument goes to Key and the second to Value. Both columns
        ' are strings, so codes that look numeric, such as "80" or "0", are stored and compared as
        ' text.
        dt.Columns.Add("Key", GetType(String))
        dt.Columns.Add("Value", GetType(String))

        ' Both Form1 values are read each time the method runs, so a table built before either
        ' value changes keeps the old list. For example, Standard "DECH" with databaseversion 2
        ' takes this branch. Standard "DECH" with databaseversion 3, or any other Standard with
        ' databaseversion 1, goes to the second Select Case.
        If Form1.Standard = "DECH" And (Form1.databaseversion = 1 Or Form1.databaseversion = 2) Then
            ' There is no Case Else, so an unrecognised or empty field name leaves dt with its two
            ' columns and zero rows instead of raising an error.
            Select Case field
                Case "S_SectionType"
                    ' Inside this branch databaseversion is already 1 or 2, so the Else below
                    ' serves version 2 only. Version 1 uses two-letter codes such as "DM" with a
                    ' description. Version 2 uses the description word itself as the key, such as
                    ' "Mischabwasser", so the two key sets share no entry.
                    If Form1.databaseversion = 1 Then
                        dt.Rows.Add("DA", "andere Abwasserleitung")
                        dt.Rows.Add("DM", "Mischwasserleitung")
                        dt.Rows.Add("DR", "Regenwasserleitung")
                        dt.Rows.Add("DS", "Schmutzwasserleitung")
                        dt.Rows.Add("KA", "anderer Abwasserkanal")
                        dt.Rows.Add("KM", "Mischwasserkanal")
                        dt.Rows.Add("KR", "Regenwasserkanal")
                        dt.Rows.Add("KS", "Schmutzwasserkanal")
                    Else
                        dt.Rows.Add("andere", "andere")
                        dt.Rows.Add("Bachwasser", "Bachwasser")
                        dt.Rows.Add("Entlastetes_Mischabwasser", "entlastetes Mischabwasser")
                        dt.Rows.Add("Industrieabwasser", "Industrieabwasser")
                        dt.Rows.Add("Mischabwasser", "Mischabwasser")
                        dt.Rows.Add("Regenabwasser", "Regenabwasser")
                        dt.Rows.Add("Reinabwasser", "Reinabwasser")
                        dt.Rows.Add("Schmutzabwasser", "Schmutzabwasser")
                        dt.Rows.Add("unbekannt", "unbekannt")
                    End If

                ' These are the same two rows as in the second branch: key "0" pairs with
                ' "Haltung" and key "1" with "Anschlussleitung".
                Case "S_Type"
                    'Haltung oder Anschlussleitung
                    dt.Rows.Add("0", "Haltung")
                    dt.Rows.Add("1", "Anschlussleitung")
                ' In this branch each shape's key is its full label text. A stored value here
                ' therefore reads "Eiprofil", while the second branch stores "1" for that shape.
                Case "S_PipeShape"
                    'Kreisprofil
                    dt.Rows.Add("Kreisprofil", "Kreisprofil")
                    'Eiprofil
                    dt.Rows.Add("Eiprofil", "Eiprofil")
                    'Maulprofil
                    dt.Rows.Add("Maulprofil", "Maulprofil")
                    'offenes Profil
                    dt.Rows.Add("offenes Profil", "offenes Profil")
                    'Spezialprofil
                    dt.Rows.Add("Spezialprofil", "Spezialprofil")
                    'unbekanntes Profil
                    dt.Rows.Add("unbekanntes Profil", "unbekanntes Profil")
                ' Versions 1 and 2 share most entries and their order, and in both the key and the
                ' label are the same string. Version 2 lists "Normalbeton" in second place where
                ' version 1 lists "Beton", and it appends "GFK-Liner", "Inliner" and "Key-Rohr" at
                ' the end.
                Case "S_PipeMaterial"
                    ' This uses the same version split as S_SectionType: the Else below applies
                    ' only when databaseversion is 2.
                    If Form1.databaseversion = 1 Then
                        'Asbestzement
                        dt.Rows.Add("Asbestzement", "Asbestzement")
                        'Beton
                        dt.Rows.Add("Beton", "Beton")
                        'Ortsbeton
                        dt.Rows.Add("Ortsbeton", "Ortsbeton")
                        'Pressrohrbeton
                        dt.Rows.Add("Pressrohrbeton", "Pressrohrbeton")
                        'Spezialbeton
                        dt.Rows.Add("Spezialbeton", "Spezialbeton")
                        'Beton
                        dt.Rows.Add("Beton", "Beton")
                        'Faserzement
                        dt.Rows.Add("Faserzement", "Faserzement")
                        'Gebrannte Steine
                        dt.Rows.Add("Gebrannte Steine", "Gebrannte Steine")
                        'Duktiler Guss
                        dt.Rows.Add("Duktiler Guss", "Duktiler Guss")
                        'Grauguss
                        dt.Rows.Add("Grauguss", "Grauguss")
                        'Epoxydharz
                        dt.Rows.Add("Epoxydharz", "Epoxydharz")
                        'Hartpolyethylen
                        dt.Rows.Add("Hartpolyethylen", "Hartpolyethylen")
                        'Polyester GUP
                        dt.Rows.Add("Polyester GUP", "Polyester GUP")
                        'Polyethylen
                        dt.Rows.Add("Polyethylen", "Polyethylen")
                        'Polypropylen
                        dt.Rows.Add("Polypropylen", "Polypropylen")
                        'Polyvinchlorid
                        dt.Rows.Add("Polyvinchlorid", "Polyvinchlorid")
                        'Kunststoff unbekannt
                        dt.Rows.Add("Kunststoff unbekannt", "Kunststoff unbekannt")
                        'Stahl
                        dt.Rows.Add("Stahl", "Stahl")
                        'Rostfreier Stahl
                        dt.Rows.Add("Rostfreier Stahl", "Rostfreier Stahl")
                        'Steinzeug
                        dt.Rows.Add("Steinzeug", "Steinzeug")
                        'Ton
                        dt.Rows.Add("Ton", "Ton")
                        'unbekanntes Material
                        dt.Rows.Add("unbekanntes Material", "unbekanntes Material")
                        'Zement
                        dt.Rows.Add("Zement", "Zement")
                    Else
                        'Asbestzement
                        dt.Rows.Add("Asbestzement", "Asbestzement")
                        'Normalbeton
                        dt.Rows.Add("Normalbeton", "Normalbeton")
                        'Ortsbeton
                        dt.Rows.Add("Ortsbeton", "Ortsbeton")
                        'Pressrohrbeton
                        dt.Rows.Add("Pressrohrbeton", "Pressrohrbeton")
                        'Spezialbeton
                        dt.Rows.Add("Spezialbeton", "Spezialbeton")
                        'Beton
                        dt.Rows.Add("Beton", "Beton")
                        'Faserzement
                        dt.Rows.Add("Faserzement", "Faserzement")
                        'Gebrannte Steine
                        dt.Rows.Add("Gebrannte Steine", "Gebrannte Steine")
                        'Duktiler Guss
                        dt.Rows.Add("Duktiler Guss", "Duktiler Guss")
                        'Grauguss
                        dt.Rows.Add("Grauguss", "Grauguss")
                        'Epoxydharz
                        dt.Rows.Add("Epoxydharz", "Epoxydharz")
                        'Hartpolyethylen
                        dt.Rows.Add("Hartpolyethylen", "Hartpolyethylen")
                        'Polyester GUP
                        dt.Rows.Add("Polyester GUP", "Polyester GUP")
                        'Polyethylen
                        dt.Rows.Add("Polyethylen", "Polyethylen")
                        'Polypropylen
                        dt.Rows.Add("Polypropylen", "Polypropylen")
                        'Polyvinchlorid
                        dt.Rows.Add("Polyvinchlorid", "Polyvinchlorid")
                        'Kunststoff unbekannt
                        dt.Rows.Add("Kunststoff unbekannt", "Kunststoff unbekannt")
                        'Stahl
                        dt.Rows.Add("Stahl", "Stahl")
                        'Rostfreier Stahl
                        dt.Rows.Add("Rostfreier Stahl", "Rostfreier Stahl")
                        'Steinzeug
                        dt.Rows.Add("Steinzeug", "Steinzeug")
                        'Ton
                        dt.Rows.Add("Ton", "Ton")
                        'unbekanntes Material
                        dt.Rows.Add("unbekanntes Material", "unbekanntes Material")
                        'Zement
                        dt.Rows.Add("Zement", "Zement")
                        'GFK-Liner
                        dt.Rows.Add("GFK-Liner", "GFK-Liner")
                        'Inliner
                        dt.Rows.Add("Inliner", "Inliner")
                        'Key-Rohr
                        dt.Rows.Add("Key-Rohr", "Key-Rohr")
                    End If

                ' Keys are letter codes. Entries such as "KI", "KKIW", "KKR", "KKS", "Z", "ZMS"
                ' and "ZMW" exist only in this branch. A value saved here, such as "ZMS",
                ' therefore has no matching row when the second branch builds S_Lining.
                Case "S_Lining"
                    dt.Rows.Add("AIBITR", "Bitumenanstrich im gesamten Raum")
                    dt.Rows.Add("AIBITS", "Bitumenanstrich an der Sohle")
                    dt.Rows.Add("AIBITW", "Bitumenanstrich im Bereich der Wandung")
                    dt.Rows.Add("AIKHR", "Kunstharzbeschichtung im gesamten Innenraum")
                    dt.Rows.Add("AIKHS", "Kunstharzbeschichtung im Bereich der Sohle")
                    dt.Rows.Add("AIKHW", "Kunstharzbeschichtung im Bereich der Wandung")
                    dt.Rows.Add("KI", "Kein Innenschutz")
                    dt.Rows.Add("KKIW", "Kanalklinkern im Bereich der Wandung")
                    dt.Rows.Add("KKR", "Kanalklinkern, Innenraum")
                    dt.Rows.Add("KKS", "Kanalklinkern, Sohle")
                    dt.Rows.Add("Z", "Unbekannt")
                    dt.Rows.Add("ZMR", "Zementmörtelauskleidung, Innenraum")
                    dt.Rows.Add("ZMS", "Zementmörtelauskleidung, Sohle")
                    dt.Rows.Add("ZMW", "Zementmörtelauskleidung, Wandung")
                ' The same nine rows, keyed "1" to "9", are repeated in the second branch. The two
                ' copies are separate code, so an edit to one is not reflected in the other.
                Case "S_LiningMethod"
                    dt.Rows.Add("1", "Auskleidung werksseitig eingebracht")
                    dt.Rows.Add("2", "Spritzwasserauskleidung")
                    dt.Rows.Add("3", "Vor-Ort-Auskleidung")
                    dt.Rows.Add("4", "Abschnittsweise Auskleidung")
                    dt.Rows.Add("5", "Auskleidung mittels einzelner Rohre")
                    dt.Rows.Add("6", "Schlauchrelining")
                    dt.Rows.Add("7", "Auskleidung mittels Endlosrohren")
                    dt.Rows.Add("8", "Close-Fit-Auskleidung")
                    dt.Rows.Add("9", "Wickelrohrrelining")
                ' S_Spare4 and S_Spare3 share keys "1" and "2" with the same labels but differ
                ' from key "3" on, and only S_Spare3 has key "4". Both lists reappear unchanged in
                ' the second branch.
                Case "S_Spare4"
                    dt.Rows.Add("1", "aus Plänen")
                    dt.Rows.Add("2", "aus Stammdaten")
                    dt.Rows.Add("3", "Feststellung von Ort")
                Case "S_Spare3"
                    dt.Rows.Add("1", "aus Plänen")
                    dt.Rows.Add("2", "aus Stammdaten")
                    dt.Rows.Add("3", "Gemessen am Knoten")
                    dt.Rows.Add("4", "Querschnittsvermessung")
                ' S_StartNodeType and S_EndNodeType build the same three rows here and in the
                ' second branch. A value of "2" therefore reads "Bauwerk" at either end of a
                ' section.
                Case "S_StartNodeType"
                    dt.Rows.Add("0", "Schacht")
                    dt.Rows.Add("1", "Anschlussbauwerk")
                    dt.Rows.Add("2", "Bauwerk")
                Case "S_EndNodeType"
                    dt.Rows.Add("0", "Schacht")
                    dt.Rows.Add("1", "Anschlussbauwerk")
                    dt.Rows.Add("2", "Bauwerk")
                ' Unlike most lists, the reason codes differ between branches. Here "1" to "4" run
                ' from "Garantieabnahme" to "Zustandskontrolle", while the second branch uses "1"
                ' to "8" with other labels. A stored "3" reads "Sanierungsabnahme" here but
                ' "Abnahme" there.
                Case "SI_ReasonOfInspection"
                    dt.Rows.Add("1", "Garantieabnahme")
                    dt.Rows.Add("2", "Neubauabnahme")
                    dt.Rows.Add("3", "Sanierungsabnahme")
                    dt.Rows.Add("4", "Zustandskontrolle")
                ' Sixteen sizes from "80" to "1000" are listed, each with key equal to label.
                ' Because they are strings, a text sort of the Key column would give "100",
                ' "1000", "125" and so on. The rows sit in numeric order only because they are
                ' added in that order.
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
                ' This repeats the S_PipeDia list row for row. The two lists are separate code, so
                ' extending one size range leaves the other unchanged.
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
                ' Key "1" is added first, so "Ja" comes before "Nein" in the table even though its
                ' key sorts higher as text.
                Case "SI_Cleaned"
                    dt.Rows.Add("1", "Ja")
                    dt.Rows.Add("0", "Nein")
                ' Eighteen location labels serve as their own keys. The second branch uses letter
                ' keys "A" to "E" instead, so a value stored under one branch matches no key of
                ' the other.
                Case "S_Location"
                    dt.Rows.Add("Autobahn", "Autobahn")
                    dt.Rows.Add("Brücke", "Brücke")
                    dt.Rows.Add("Fussgängerzone", "Fussgängerzone")
                    dt.Rows.Add("Geh- oder Radweg", "Geh- oder Radweg")
                    dt.Rows.Add("Gehwegbereich", "Gehwegbereich")
                    dt.Rows.Add("Grünstreifen", "Grünstreifen")
                    dt.Rows.Add("Hauptstrasse", "Hauptstrasse")
                    dt.Rows.Add("keine Angabe", "keine Angabe")
                    dt.Rows.Add("Kreuzungsbereich", "Kreuzungsbereich")
                    dt.Rows.Add("Kulturland", "Kulturland")
                    dt.Rows.Add("Landstrasse", "Landstrasse")
                    dt.Rows.Add("Nationalstrasse", "Nationalstrasse")
                    dt.Rows.Add("Nebenstrasse", "Nebenstrasse")
                    dt.Rows.Add("Parkplatzbereich", "Parkplatzbereich")
                    dt.Rows.Add("Privatgelände", "Privatgelände")
                    dt.Rows.Add("Schienenbereich", "Schienenbereich")
                    dt.Rows.Add("Strassenbereich", "Strassenbereich")
                    dt.Rows.Add("Strassenrand", "Strassenrand")
                ' These two rows are the same in both branches: "D" pairs with the description in
                ' flow direction and "U" with the one against it.
                Case "SI_InspectionDir"
                    dt.Rows.Add("D", "von oben, in Fliessrichtung")
                    dt.Rows.Add("U", "von unten, gegen Fliessrichtung")
                ' Key and label are the same string here, kept with its underscores and mixed
                ' case, such as "schoen_trocken". The second branch instead keys weather by "1" to
                ' "3".
                Case "SI_Weather"
                    dt.Rows.Add("Regen", "Regen")
                    dt.Rows.Add("Schneefall", "Schneefall")
                    dt.Rows.Add("schoen_trocken", "schoen_trocken")
                    dt.Rows.Add("Nieselregen", "Nieselregen")
                    dt.Rows.Add("bedeckt_regnerisch", "bedeckt_regnerisch")
                ' Keys here are "A" to "C". The second branch uses "3", "4" and "6", so the two
                ' sets never overlap.
                Case "SI_TapeLocation"
                    dt.Rows.Add("A", "Standaufnahme")
                    dt.Rows.Add("B", "digitale Standaufnahme auf Computer gespeichert")
                    dt.Rows.Add("C", "anderes Speichermedium")
                ' These keys start at "0", unlike the S_Spare lists, which start at "1". The same
                ' four rows appear in the second branch.
                Case "SI_Spare3"
                    dt.Rows.Add("0", "Satellitenkamera")
                    dt.Rows.Add("1", "Schiebekamera")
                    dt.Rows.Add("2", "selbstfahrende Kamera")
                    dt.Rows.Add("3", "andere Kameratechnik")
                ' The same four rows, keyed "1" to "4", are built in both branches.
                Case "SI_AxialRef"
                    dt.Rows.Add("1", "Mittelpunkt des Startschachtes")
                    dt.Rows.Add("2", "Innenseite der Wand am Anfangsknoten")
                    dt.Rows.Add("3", "Scheitel des Haltungsendes innerhalb des Anfangsknotens")
                    dt.Rows.Add("4", "Mittelpunk zwischen der ankommenden und abgehenden Leitung, gemessen entlang des Gerinnes")
                ' The same six rows, keyed "1" to "6", are built in both branches.
                Case "SI_WaterDrainage"
                    dt.Rows.Add("1", "keine Massnahmen getroffen")
                    dt.Rows.Add("2", "Zufluss von oberhalb gesperrt")
                    dt.Rows.Add("3", "Zufluss von oberhalb teilweise gesperrt")
                    dt.Rows.Add("4", "Seitenzuläufe abgesperrt")
                    dt.Rows.Add("5", "Zufluss von unterhalb gesperrt (Rückstau)")
                    dt.Rows.Add("6", "andere Massnahme getroffen")
            End Select

        Else

            ' This branch is reached when Standard is not "DECH", or when it is but
            ' databaseversion is neither 1 nor 2. Like the first Select Case it has no Case Else,
            ' so an unknown field name returns an empty two-column table.
            Select Case field
                ' Several codes from the first branch's version 1 list are reused here, namely
                ' "KR", "KS", "KM", "DR", "DS" and "DM", but with other descriptions. "KW" and the
                ' "G" codes are added, while "KA" and "DA" have no row here.
                Case "S_SectionType"

                    dt.Rows.Add("KR", "Regenwassersystem (im geschlossenen Profil)")
                    dt.Rows.Add("KS", "Schmutzwassersystem (im geschlossenen Profil)")
                    dt.Rows.Add("KM", "Mischwassersystem (im geschlossenen Profil)")
                    dt.Rows.Add("KW", "Fliessgewässer (im geschlossenen Profil)")
                    dt.Rows.Add("DR", "Druckabfluss, Regenwassersystem")
                    dt.Rows.Add("DS", "Druckabfluss, Schmutzwassersystem")
                    dt.Rows.Add("DM", "Druckabfluss, Mischwassersystem")
                    dt.Rows.Add("GR", "Regenwassersystem (im offenen Profil)")
                    dt.Rows.Add("GS", "Schmutzwassersystem (im offenen Profil)")
                    dt.Rows.Add("GM", "Mischwassersystem (im offenen Profil)")
                    dt.Rows.Add("GW", "Fliessgewässer (im offenen Profil)")
                Case "S_Type"
                    'Haltung oder Anschlussleitung
                    dt.Rows.Add("0", "Haltung")
                    dt.Rows.Add("1", "Anschlussleitung")
                ' Keys are the strings "0" to "13", assigned in the order the shapes are listed,
                ' so the key is a numeric code rather than the label used in the first branch.
                Case "S_PipeShape"
                    'Kreisprofil
                    dt.Rows.Add("0", "Kreisprofil")
                    'Eiprofil
                    dt.Rows.Add("1", "Eiprofil (3/2)")
                    'Maulprofil
                    dt.Rows.Add("2", "Maulprofil (1,66/2)")
                    'Rechteck (geschlossen)
                    dt.Rows.Add("3", "Rechteck (geschlossen)")
                    'Kreis (doppelwandig)
                    dt.Rows.Add("4", "Kreis (doppelwandig)")
                    'Rechteck (offen)
                    dt.Rows.Add("5", "Rechteck (offen)")
                    'Eiprofil (ungleich 3/2)
                    dt.Rows.Add("6", "Eiprofil (ungleich 3/2)")
                    'Maul (ungleich 1,66/2)
                    dt.Rows.Add("7", "Maul (ungleich 1,66/2)")
                    'Trapez
                    dt.Rows.Add("8", "Trapez")
                    'Doppeltrapez
                    dt.Rows.Add("9", "Doppeltrapez")
                    'U-Förmig
                    dt.Rows.Add("10", "U-Förmig")
                    'Bogenförmig
                    dt.Rows.Add("11", "Bogenförmig")
                    'oval
                    dt.Rows.Add("12", "oval")
                    'andere Profilart
                    dt.Rows.Add("13", "andere Profilart")
                ' Material keys here are short letter codes such as "AZ" or "STZ", where the first
                ' branch uses the full label. Every key in this list is distinct.
                Case "S_PipeMaterial"
                    'Asbestzement
                    dt.Rows.Add("AZ", "Asbestzement")
                    'Beton
                    dt.Rows.Add("B", "Beton")
                    'Edelstahl
                    dt.Rows.Add("CNS", "Edelstahl")
                    'Nichtidentifiziertes Eisen und Stahl
                    dt.Rows.Add("EIS", "Nichtidentifiziertes Eisen und Stahl")
                    'Faserzement
                    dt.Rows.Add("FZ", "Faserzement")
                    'Glasfaserverstärkter Kunststoff
                    dt.Rows.Add("GFK", "Glasfaserverstärkter Kunststoff")
                    'Grauguss
                    dt.Rows.Add("GG", "Grauguss")
                    'Dutkiles Gusseisen
                    dt.Rows.Add("GGG", "Dutkiles Gusseisen")
                    'Mauerwerk
                    dt.Rows.Add("MA", "Mauerwerk")
                    'Ortbeton
                    dt.Rows.Add("OB", "Ortbeton")
                    'Porosit
                    dt.Rows.Add("P", "Porosit")
                    'Polymerbeton
                    dt.Rows.Add("PC", "Polymerbeton")
                    'Polymermodifizierter Zementbeton
                    dt.Rows.Add("PCC", "Polymermodifizierter Zementbeton")
                    'Polyethyleen
                    dt.Rows.Add("PE", "Polyethyleen")
                    'Polyesterharz
                    dt.Rows.Add("PH", "Polyesterharz")
                    'Polyesterharzbeton
                    dt.Rows.Add("PHB", "Polyesterharzbeton")
                    'Polypropylen
                    dt.Rows.Add("PP", "Polypropylen")
                    'PVC
                    dt.Rows.Add("PVC", "PVC")
                    'PVC Hart
                    dt.Rows.Add("PVCU", "PVC Hart")
                    'Stahlfaserbeton
                    dt.Rows.Add("SFB", "Stahlfaserbeton")
                    'Stahlbeton
                    dt.Rows.Add("SB", "Stahlbeton")
                    'Stahl
                    dt.Rows.Add("ST", "Stahl")
                    'Steinzeug
                    dt.Rows.Add("STZ", "Steinzeug")
                    'Spritzbeton
                    dt.Rows.Add("SZB", "Spritzbeton")
                    'Nichtidentifizierter Werkstoff
                    dt.Rows.Add("W", "Nichtidentifizierter Werkstoff")
                    'Ziegelwerk
                    dt.Rows.Add("ZG", "Ziegelwerk")

                ' This list has eleven rows. The first three keys, "AIR", "AIS" and "AIW", name
                ' only the area coated. Clinker and mortar lining appear once each, as "KKIR" and
                ' "ZMR", without the separate floor and wall codes found in the first branch.
                Case "S_Lining"
                    'Anstrich oder Beschichtung im gesamten Innenraum
                    dt.Rows.Add("AIR", "Anstrich oder Beschichtung im gesamten Innenraum")
                    'Anstrich oder Beschichtung im Bereich der Sohle
                    dt.Rows.Add("AIS", "Anstrich oder Beschichtung im Bereich der Sohle")
                    'Anstrich oder Beschichtung im Bereich der Wandung
                    dt.Rows.Add("AIW", "Anstrich oder Beschichtung im Bereich der Wandung")
                    'Bitumenanstrich im gesamten Raum
                    dt.Rows.Add("AIBITR", "Bitumenanstrich im gesamten Raum")
                    'Bitumenanstrich an der Sohle
                    dt.Rows.Add("AIBITS", "Bitumenanstrich an der Sohle")
                    'Bitumenanstrich im Bereich der Wandung
                    dt.Rows.Add("AIBITW", "Bitumenanstrich im Bereich der Wandung")
                    'Kunstharzbeschichtung im gesamten Innenraum
                    dt.Rows.Add("AIKHR", "Kunstharzbeschichtung im gesamten Innenraum")
                    'Kunstharzbeschichtung im Bereich der Sohle
                    dt.Rows.Add("AIKHS", "Kunstharzbeschichtung im Bereich der Sohle")
                    'Kunstharzbeschichtung im Bereich der Wandung
                    dt.Rows.Add("AIKHW", "Kunstharzbeschichtung im Bereich der Wandung")
                    'Auskleidung mit Kanalklinkern
                    dt.Rows.Add("KKIR", "Auskleidung mit Kanalklinkern")
                    'Zementmörtelauskleidung
                    dt.Rows.Add("ZMR", "Zementmörtelauskleidung")
                Case "S_LiningMethod"
                    dt.Rows.Add("1", "Auskleidung werksseitig eingebracht")
                    dt.Rows.Add("2", "Spritzwasserauskleidung")
                    dt.Rows.Add("3", "Vor-Ort-Auskleidung")
                    dt.Rows.Add("4", "Abschnittsweise Auskleidung")
                    dt.Rows.Add("5", "Auskleidung mittels einzelner Rohre")
                    dt.Rows.Add("6", "Schlauchrelining")
                    dt.Rows.Add("7", "Auskleidung mittels Endlosrohren")
                    dt.Rows.Add("8", "Close-Fit-Auskleidung")
                    dt.Rows.Add("9", "Wickelrohrrelining")
                Case "S_Spare4"
                    dt.Rows.Add("1", "aus Plänen")
                    dt.Rows.Add("2", "aus Stammdaten")
                    dt.Rows.Add("3", "Feststellung von Ort")
                Case "S_Spare3"
                    dt.Rows.Add("1", "aus Plänen")
                    dt.Rows.Add("2", "aus Stammdaten")
                    dt.Rows.Add("3", "Gemessen am Knoten")
                    dt.Rows.Add("4", "Querschnittsvermessung")
                Case "S_StartNodeType"
                    dt.Rows.Add("0", "Schacht")
                    dt.Rows.Add("1", "Anschlussbauwerk")
                    dt.Rows.Add("2", "Bauwerk")
                Case "S_EndNodeType"
                    dt.Rows.Add("0", "Schacht")
                    dt.Rows.Add("1", "Anschlussbauwerk")
                    dt.Rows.Add("2", "Bauwerk")
                ' Eight reasons are keyed "1" to "8". Keys "1" to "4" carry different labels from
                ' the same keys in the first branch.
                Case "SI_ReasonOfInspection"
                    dt.Rows.Add("1", "Ersterfassung")
                    dt.Rows.Add("2", "Turnusmässige Inspektion")
                    dt.Rows.Add("3", "Abnahme")
                    dt.Rows.Add("4", "Ende der Gewährleistung")
                    dt.Rows.Add("5", "Nachuntersuchung")
                    dt.Rows.Add("6", "Voruntersuchung Sanierung")
                    dt.Rows.Add("7", "Nachuntersuchung Sanierung")
                    dt.Rows.Add("8", "TV-Überwachung bei Dichtigkeitsprüfung")
                ' This is the same sixteen-row list as in the first branch, with key equal to
                ' label.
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
                Case "SI_Cleaned"
                    dt.Rows.Add("1", "Ja")
                    dt.Rows.Add("0", "Nein")
                ' Keys are the letters "A" to "E", and the labels are English rather than German.
                Case "S_Location"
                    dt.Rows.Add("A", "Main road - urban")
                    dt.Rows.Add("B", "Main road - suburban")
                    dt.Rows.Add("C", "Light Road")
                    dt.Rows.Add("D", "Footpath or verger")
                    dt.Rows.Add("E", "Fields")
                Case "SI_InspectionDir"
                    dt.Rows.Add("D", "von oben, in Fliessrichtung")
                    dt.Rows.Add("U", "von unten, gegen Fliessrichtung")
                ' Three conditions are keyed "1" to "3", against the five word keys the first
                ' branch uses for the same field.
                Case "SI_Weather"
                    dt.Rows.Add("1", "kein Niederschlag")
                    dt.Rows.Add("2", "Regen")
                    dt.Rows.Add("3", "Schnee")
                ' The keys "3", "4" and "6" skip "5" and do not start at "1". Code must compare
                ' against these strings and not treat a key as a row position.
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
                ' The same six rows appear as in the first branch, so a stored drainage code reads
                ' the same under either branch.
                Case "SI_WaterDrainage"
                    dt.Rows.Add("1", "keine Massnahmen getroffen")
                    dt.Rows.Add("2", "Zufluss von oberhalb gesperrt")
                    dt.Rows.Add("3", "Zufluss von oberhalb teilweise gesperrt")
                    dt.Rows.Add("4", "Seitenzuläufe abgesperrt")
                    dt.Rows.Add("5", "Zufluss von unterhalb gesperrt (Rückstau)")
                    dt.Rows.Add("6", "andere Massnahme getroffen")
            End Select
        End If

        ' AcceptChanges turns each added row from Added to Unchanged. As a result, GetChanges on
        ' the returned table returns Nothing, and a later RejectChanges keeps these rows instead
        ' of removing them. Only edits made after this call count as changes.
        dt.AcceptChanges()
        Return dt
    End Function

#End Region

End Class

Option Strict Off
Option Explicit On

Imports TORLATIX.Tech.CS.clsGeneralTools
Imports System.io
Imports Microsoft.VisualBasic.compilerservices
Imports System.xml
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports Infragistics.Win

Partial Public Class clsStrings


    ''' <summary>
    ''' Returns a new two-column table of code (Key) and display text (Value) for the given field
    ''' name, using the code set chosen by Form1.DWA_NEU. A field name with no matching Case returns
    ''' the table with both columns and no rows, not Nothing. Row order is insertion order, and that
    ''' is the order the pick list shows unless the caller sorts.
    ''' </summary>
    Public Function DWA149_FillGrid(ByVal field As String) As DataTable

        ' Every call builds its own UltraCombo and clsValuelist instance, and neither one takes
        ' part in filling the table, so changes to either type's constructor run each time a pick
        ' list is requested.
        Dim Combo_From As New UltraWinGrid.UltraCombo
        Dim tmpValuelist As New clsValuelist

        ' Assigning to the function name makes this table the return value; every row added below
        ' goes into it.
        DWA149_FillGrid = New DataTable
        ' Both columns are String and the table has no primary key, so numeric codes compare as
        ' text and a repeated key is kept as a further row rather than rejected.
        DWA149_FillGrid.Columns.Add("Key", Type.GetType("System.String"))
        ' Rows.Add below matches its arguments to columns by position, so the first argument
        ' always lands in Key and the second in Value; swapping these two Add calls would swap
        ' codes and labels in every row of every list.
        DWA149_FillGrid.Columns.Add("Value", Type.GetType("System.String"))


        ' Only the exact value "1" selects this code set; every other setting value falls through
        ' to the Else branch. Keys for the same field differ between the two sets (S_Type is A,
        ' DN, EI, Z here but 0, 1 there), so a code stored under one setting may have no matching
        ' row after the setting changes.
        If Form1.DWA_NEU = "1" Then

            ' Within this block every Case label is distinct, so each field name reaches at most
            ' one block. S_Spare3 and SI_Spare3 are separate labels with different lists, so the
            ' exact spelling of the field decides which list is used.
            Select Case field
                '<STypes of Sections>
                Case "S_Type"
                    ' Keys are only unique within one field's table: "DN" and "EI" also appear as
                    ' keys in S_PipeShape below with a different meaning, so a stored code is only
                    ' meaningful together with its field name.
                    DWA149_FillGrid.Rows.Add("A", "Kanal")
                    DWA149_FillGrid.Rows.Add("DN", "Anschlussleitung")
                    DWA149_FillGrid.Rows.Add("EI", "Entlastungsleitung")
                    DWA149_FillGrid.Rows.Add("Z", "Sonstige")
                    '<SProfile Types>
                Case "S_PipeShape"
                    ' Ten shapes, all keyed by two letters except "U". Sorting on Key gives BO,
                    ' DN, EI, GR, MA, OV, RE, RI, U, Z, which happens to match the insertion order
                    ' here.
                    DWA149_FillGrid.Rows.Add("BO", "Bogenförmig")
                    DWA149_FillGrid.Rows.Add("DN", "Kreisförmig")
                    DWA149_FillGrid.Rows.Add("EI", "Eiförmig")
                    DWA149_FillGrid.Rows.Add("GR", "Offener Graben")
                    DWA149_FillGrid.Rows.Add("MA", "Maulquerschnitt")
                    DWA149_FillGrid.Rows.Add("OV", "Oval")
                    DWA149_FillGrid.Rows.Add("RE", "Rechteckig")
                    DWA149_FillGrid.Rows.Add("RI", "Rinnenquerschnitt")
                    DWA149_FillGrid.Rows.Add("U", "förmig")
                    DWA149_FillGrid.Rows.Add("Z", "Sonstige Profilart")
                Case "S_PipeMaterial"
                    ' Twenty-three materials with keys from one to four characters. Insertion
                    ' order is not fully alphabetical: "STZ" is added before "ST", so a caller
                    ' sorting on Key would show ST first and STZ second.
                    DWA149_FillGrid.Rows.Add("AZ", "Asbestzement")
                    DWA149_FillGrid.Rows.Add("B", "Beton")
                    DWA149_FillGrid.Rows.Add("BIT", "Bitumen")
                    DWA149_FillGrid.Rows.Add("BS", "Betonsegmente")
                    DWA149_FillGrid.Rows.Add("BSK", "Betonsegmente kunststoffmodifiziert")
                    DWA149_FillGrid.Rows.Add("CN", "Edelstahl")
                    DWA149_FillGrid.Rows.Add("EIS", "Nichtidentifiziertes Metall")
                    DWA149_FillGrid.Rows.Add("EPX", "Epoxydharz")
                    DWA149_FillGrid.Rows.Add("FZ", "Faserzement")
                    DWA149_FillGrid.Rows.Add("GFK", "Glasfaserverstärkter Kunststoff")
                    DWA149_FillGrid.Rows.Add("GG", "Grauguß")
                    DWA149_FillGrid.Rows.Add("GGG", "Gusseisen")
                    DWA149_FillGrid.Rows.Add("KST", "Nichtidentifizierter Kunststoff")
                    DWA149_FillGrid.Rows.Add("MA", "Mauerwerk")
                    DWA149_FillGrid.Rows.Add("OB", "Ortbeton")
                    DWA149_FillGrid.Rows.Add("PC", "Polymerbeton")
                    DWA149_FillGrid.Rows.Add("PE", "Polyethylen")
                    DWA149_FillGrid.Rows.Add("PH", "Polyesterharz")
                    DWA149_FillGrid.Rows.Add("PVCU", "Polyvinylchlorid hart")
                    DWA149_FillGrid.Rows.Add("SFB", "Stahlfaserbeton")
                    DWA149_FillGrid.Rows.Add("STZ", "Steinzeug")
                    DWA149_FillGrid.Rows.Add("ST", "Stahl")
                    DWA149_FillGrid.Rows.Add("Z", "anderer Werkstoff")
                Case "S_Lining"
                    ' These eleven lining rows appear unchanged in the S_Lining case of the other
                    ' code set. The two copies have to be edited together, or the same stored code
                    ' would show different text depending on the setting.
                    DWA149_FillGrid.Rows.Add("AIR", "Anstrich oder Beschichtung im gesamten Innenraum")
                    DWA149_FillGrid.Rows.Add("AIS", "Anstrich oder Beschichtung im Bereich der Sohle")
                    DWA149_FillGrid.Rows.Add("AIW", "Anstrich oder Beschichtung im Bereich der Wandung")
                    DWA149_FillGrid.Rows.Add("AIBITR", "Bitumenanstrich im gesamten Raum")
                    DWA149_FillGrid.Rows.Add("AIBITS", "Bitumenanstrich an der Sohle")
                    DWA149_FillGrid.Rows.Add("AIBITW", "Bitumenanstrich im Bereich der Wandung")
                    DWA149_FillGrid.Rows.Add("AIKHR", "Kunstharzbeschichtung im gesamten Innenraum")
                    DWA149_FillGrid.Rows.Add("AIKHS", "Kunstharzbeschichtung im Bereich der Sohle")
                    DWA149_FillGrid.Rows.Add("AIKHW", "Kunstharzbeschichtung im Bereich der Wandung")
                    DWA149_FillGrid.Rows.Add("KKIR", "Auskleidung mit Kanalklinkern")
                    DWA149_FillGrid.Rows.Add("ZMR", "Zementmörtelauskleidung")
                Case "S_LiningMethod"
                    ' Keys run from "1" to "9" as single characters, so a text sort on Key gives
                    ' the same order as a numeric one. That is not true of the S_PipeDia and
                    ' S_PipeWidth lists further down.
                    DWA149_FillGrid.Rows.Add("1", "Auskleidung werksseitig eingebracht")
                    DWA149_FillGrid.Rows.Add("2", "Spritzwasserauskleidung")
                    DWA149_FillGrid.Rows.Add("3", "Vor-Ort-Auskleidung")
                    DWA149_FillGrid.Rows.Add("4", "Abschnittsweise Auskleidung")
                    DWA149_FillGrid.Rows.Add("5", "Auskleidung mittels einzelner Rohre")
                    DWA149_FillGrid.Rows.Add("6", "Schlauchrelining")
                    DWA149_FillGrid.Rows.Add("7", "Auskleidung mittels Endlosrohren")
                    DWA149_FillGrid.Rows.Add("8", "Close-Fit-Auskleidung")
                    DWA149_FillGrid.Rows.Add("9", "Wickelrohrrelining")
                Case "S_Spare4"
                    ' S_Spare4 and S_Spare3 share keys 1 and 2 with identical labels, but key "3"
                    ' means "Feststellung von Ort" here and "Gemessen am Knoten" in S_Spare3. Rows
                    ' cannot be copied between the two cases by key alone.
                    DWA149_FillGrid.Rows.Add("1", "aus Plänen")
                    DWA149_FillGrid.Rows.Add("2", "aus Stammdaten")
                    DWA149_FillGrid.Rows.Add("3", "Feststellung von Ort")
                Case "S_Spare3"
                    ' Four rows, one more than S_Spare4. Key "4" exists only in this list, so a
                    ' value of 4 stored for S_Spare4 has no description there.
                    DWA149_FillGrid.Rows.Add("1", "aus Plänen")
                    DWA149_FillGrid.Rows.Add("2", "aus Stammdaten")
                    DWA149_FillGrid.Rows.Add("3", "Gemessen am Knoten")
                    DWA149_FillGrid.Rows.Add("4", "Querschnittsvermessung")
                    '</SProfile Types>

                    '<SNode Types>
                Case "S_StartNodeType"
                    ' The start and end node lists carry the same three codes; editing only one of
                    ' them lets the two node fields accept different codes.
                    DWA149_FillGrid.Rows.Add("0", "Schacht")
                    DWA149_FillGrid.Rows.Add("1", "Anschlussbauwerk")
                    DWA149_FillGrid.Rows.Add("2", "Bauwerk")
                Case "S_EndNodeType"
                    DWA149_FillGrid.Rows.Add("0", "Schacht")
                    DWA149_FillGrid.Rows.Add("1", "Anschlussbauwerk")
                    DWA149_FillGrid.Rows.Add("2", "Bauwerk")

                ' Keys are text, so sorting on the Key column gives "100", "1000", "125", "150"
                ' and puts "80" last; only the insertion order here keeps the sizes in numeric
                ' order.
                Case "S_PipeDia"
                    DWA149_FillGrid.Rows.Add("80", "80")
                    DWA149_FillGrid.Rows.Add("100", "100")
                    DWA149_FillGrid.Rows.Add("125", "125")
                    DWA149_FillGrid.Rows.Add("150", "150")
                    DWA149_FillGrid.Rows.Add("200", "200")
                    DWA149_FillGrid.Rows.Add("250", "250")
                    DWA149_FillGrid.Rows.Add("300", "300")
                    DWA149_FillGrid.Rows.Add("350", "350")
                    DWA149_FillGrid.Rows.Add("400", "400")
                    DWA149_FillGrid.Rows.Add("450", "450")
                    DWA149_FillGrid.Rows.Add("500", "500")
                    DWA149_FillGrid.Rows.Add("600", "600")
                    DWA149_FillGrid.Rows.Add("700", "700")
                    DWA149_FillGrid.Rows.Add("800", "800")
                    DWA149_FillGrid.Rows.Add("900", "900")
                    DWA149_FillGrid.Rows.Add("1000", "1000")
                ' Same sixteen values as S_PipeDia, but the two lists are separate, so a size
                ' added to one is not offered for the other.
                Case "S_PipeWidth"
                    DWA149_FillGrid.Rows.Add("80", "80")
                    DWA149_FillGrid.Rows.Add("100", "100")
                    DWA149_FillGrid.Rows.Add("125", "125")
                    DWA149_FillGrid.Rows.Add("150", "150")
                    DWA149_FillGrid.Rows.Add("200", "200")
                    DWA149_FillGrid.Rows.Add("250", "250")
                    DWA149_FillGrid.Rows.Add("300", "300")
                    DWA149_FillGrid.Rows.Add("350", "350")
                    DWA149_FillGrid.Rows.Add("400", "400")
                    DWA149_FillGrid.Rows.Add("450", "450")
                    DWA149_FillGrid.Rows.Add("500", "500")
                    DWA149_FillGrid.Rows.Add("600", "600")
                    DWA149_FillGrid.Rows.Add("700", "700")
                    DWA149_FillGrid.Rows.Add("800", "800")
                    DWA149_FillGrid.Rows.Add("900", "900")
                    DWA149_FillGrid.Rows.Add("1000", "1000")

                ' Only two rows, with no row for an unset value. A field stored as empty text, or
                ' as any letter other than J or N, finds no matching description in this list.
                Case "SI_Cleaned"
                    DWA149_FillGrid.Rows.Add("J", "Wurde vor der Inspektion gereinigt")
                    DWA149_FillGrid.Rows.Add("N", "Wurde vor der Inspektion nicht gereinigt")
                    '</SNode Types>

                    '<SInspection>
                Case "S_SectionType"
                    ' Five codes. The same letter means something different under the other
                    ' setting: "B" here is "Bach (Gewässer)", while the other set's first
                    ' S_SectionType block maps "B" to "Regenwasser". A stored "B" therefore
                    ' changes meaning when the setting changes.
                    DWA149_FillGrid.Rows.Add("B", "Bach (Gewässer)")
                    DWA149_FillGrid.Rows.Add("M", "Mischwasser")
                    DWA149_FillGrid.Rows.Add("R", "Regenwasser")
                    DWA149_FillGrid.Rows.Add("S", "Schmutzwasser")
                    DWA149_FillGrid.Rows.Add("Z", "Sondernutzung")
                Case "S_Location"
                    ' These five rows, keyed A to E, match the other set's S_Location list key for
                    ' key and text for text. A stored location code therefore keeps its
                    ' description whichever setting is active.
                    DWA149_FillGrid.Rows.Add("A", "Main road - urban")
                    DWA149_FillGrid.Rows.Add("B", "Main road - suburban")
                    DWA149_FillGrid.Rows.Add("C", "Light Road")
                    DWA149_FillGrid.Rows.Add("D", "Footpath or verger")
                    DWA149_FillGrid.Rows.Add("E", "Fields")
                Case "SI_InspectionDir"
                    ' Both sets use the same keys D and U for this field but different labels.
                    ' Stored direction codes stay valid across the setting, and only the text
                    ' shown next to them changes.
                    DWA149_FillGrid.Rows.Add("D", "In Fliessrichtung")
                    DWA149_FillGrid.Rows.Add("U", "Gegen Fliessrichtung")
                Case "SI_ReasonOfInspection"
                    ' Eight reasons keyed by single letters in alphabetical order. Only "A" and
                    ' "Z" keep a similar meaning in the other set. "G" is "Gewährleistung" here
                    ' but "Abnahme einer Renovation oder Reparatur" there, so a stored "G" is read
                    ' differently.
                    DWA149_FillGrid.Rows.Add("A", "Abnahme")
                    DWA149_FillGrid.Rows.Add("E", "Ersterfassung")
                    DWA149_FillGrid.Rows.Add("G", "Gewährleistung")
                    DWA149_FillGrid.Rows.Add("K", "Eigenkontrollverordnung")
                    DWA149_FillGrid.Rows.Add("N", "Nachuntersuchung")
                    DWA149_FillGrid.Rows.Add("S", "Nach Sanierung")
                    DWA149_FillGrid.Rows.Add("V", "Vor Sanierung")
                    DWA149_FillGrid.Rows.Add("Z", "Sonstige")
                Case "SI_Weather"
                    ' The keys 1 to 5 and the English labels are identical in both sets, so
                    ' weather codes keep their descriptions across the setting.
                    DWA149_FillGrid.Rows.Add("1", "Dry")
                    DWA149_FillGrid.Rows.Add("2", "Heavy Rain")
                    DWA149_FillGrid.Rows.Add("3", "Light Rain")
                    DWA149_FillGrid.Rows.Add("4", "Showers")
                    DWA149_FillGrid.Rows.Add("5", "Snow")
                ' Keys are the stored codes, not row positions, so there are no rows for 1, 2 or 5
                ' and a stored value of those finds no description here.
                Case "SI_TapeLocation"
                    DWA149_FillGrid.Rows.Add("3", "CD-ROM")
                    DWA149_FillGrid.Rows.Add("4", "DVD-ROM")
                    DWA149_FillGrid.Rows.Add("6", "Sonst. Datenträger")
                Case "SI_Spare3"
                    ' Two rows keyed B and C, with no row for A. A stored "A" finds no
                    ' description. This list is the same in both code sets.
                    DWA149_FillGrid.Rows.Add("B", "selbstfahrende Kamera")
                    DWA149_FillGrid.Rows.Add("C", "Inspektion vom Schacht aus")
                Case "SI_AxialRef"
                    ' Four axial reference points keyed 1 to 4, repeated unchanged in the other
                    ' set. An added reference point has to be added to both copies to appear under
                    ' either setting.
                    DWA149_FillGrid.Rows.Add("1", "Mittelpunkt des Startschachtes")
                    DWA149_FillGrid.Rows.Add("2", "Innenseite der Wand am Anfangsknoten")
                    DWA149_FillGrid.Rows.Add("3", "Scheitel des Haltungsendes innerhalb des Anfangsknotens")
                    DWA149_FillGrid.Rows.Add("4", "Mittelpunk zwischen der ankommenden und abgehenden Leitung, gemessen entlang des Gerinnes")
                Case "SI_WaterDrainage"
                    ' Keys A, B, C and Z, the same in both sets. Z is kept apart from the
                    ' consecutive letters as the catch-all, so a new measure added as "D" would
                    ' sort before it on the Key column.
                    DWA149_FillGrid.Rows.Add("A", "keine Massnahmen getroffen")
                    DWA149_FillGrid.Rows.Add("B", "Zufluss von oberhalb gesperrt")
                    DWA149_FillGrid.Rows.Add("C", "Zufluss von oberhalb teilweise gesperrt")
                    DWA149_FillGrid.Rows.Add("Z", "andere Massnahme getroffen")
                    '</SInspection>
            End Select

        Else 'DWA 149
            ' Select Case runs only the first Case whose label matches, so where a field name
            ' appears in more than one Case here, only the earliest block fills the table.
            Select Case field
                    '<STypes of Sections>
                Case "S_SectionType"
                    ' This block fills S_SectionType under this setting with six rows, A to E plus
                    ' Z. Key "A" exists only here, because the other set starts its section types
                    ' at "B".
                    DWA149_FillGrid.Rows.Add("A", "Schmutzwasser")
                    DWA149_FillGrid.Rows.Add("B", "Regenwasser")
                    DWA149_FillGrid.Rows.Add("C", "Mischwassersystem")
                    DWA149_FillGrid.Rows.Add("D", "Gewerbliches Abwasser")
                    DWA149_FillGrid.Rows.Add("E", "durchgeleiteter Wasserlauf")
                    DWA149_FillGrid.Rows.Add("Z", "andere Benutzung")

                ' This set has only two section types, keyed 0 and 1, against four letter codes in
                ' the other set.
                Case "S_Type"
                    DWA149_FillGrid.Rows.Add("0", "Haltung")
                    DWA149_FillGrid.Rows.Add("1", "Anschlussleitung")
                     '</STypes of Sections>

                '<SProfile Types>
                Case "S_PipeShape"
                    ' Seven shapes keyed A to F plus Z. The other set keys a circular profile as
                    ' "DN" and an egg profile as "EI", so shape codes stored under setting "1"
                    ' have no matching row in this list, and the reverse is also true.
                    DWA149_FillGrid.Rows.Add("A", "Kreisprofil")
                    DWA149_FillGrid.Rows.Add("B", "Rechteck (geschlossen)")
                    DWA149_FillGrid.Rows.Add("C", "Eiprofil (3/2)")
                    DWA149_FillGrid.Rows.Add("D", "U-Förmig")
                    DWA149_FillGrid.Rows.Add("E", "Bogenförmig")
                    DWA149_FillGrid.Rows.Add("F", "oval")
                    DWA149_FillGrid.Rows.Add("Z", "andere Form (-> als Anmerkung)")
                Case "S_PipeMaterial"
                    ' Twenty-four materials keyed AA to AX plus Z, with no "AS" row, so a stored
                    ' "AS" finds no description. Only "Z" ("anderer Werkstoff") has the same key
                    ' and label in both sets; a material saved as "B" under the other set does not
                    ' appear here.
                    DWA149_FillGrid.Rows.Add("AA", "Asbestzement")
                    DWA149_FillGrid.Rows.Add("AB", "Bitumen")
                    DWA149_FillGrid.Rows.Add("AC", "Teerfaser")
                    DWA149_FillGrid.Rows.Add("AD", "Ziegelwerk")
                    DWA149_FillGrid.Rows.Add("AE", "Steinzeug")
                    DWA149_FillGrid.Rows.Add("AF", "Zementmörtel")
                    DWA149_FillGrid.Rows.Add("AG", "Beton")
                    DWA149_FillGrid.Rows.Add("AH", "Stahlbeton")
                    DWA149_FillGrid.Rows.Add("AI", "Spritzbeton")
                    DWA149_FillGrid.Rows.Add("AJ", "Betonsegmente")
                    DWA149_FillGrid.Rows.Add("AK", "Faserzement")
                    DWA149_FillGrid.Rows.Add("AL", "faserverstärkter Kunststoff")
                    DWA149_FillGrid.Rows.Add("AM", "Gusseisen")
                    DWA149_FillGrid.Rows.Add("AN", "Grauguss")
                    DWA149_FillGrid.Rows.Add("AO", "duktiles Gusseisen")
                    DWA149_FillGrid.Rows.Add("AP", "Stahl")
                    DWA149_FillGrid.Rows.Add("AQ", "nicht identifizierte Eisen- oder Stahlart")
                    DWA149_FillGrid.Rows.Add("AR", "Mauerwerk")
                    DWA149_FillGrid.Rows.Add("AT", "Epoxid")
                    DWA149_FillGrid.Rows.Add("AU", "Polyester")
                    DWA149_FillGrid.Rows.Add("AV", "PE")
                    DWA149_FillGrid.Rows.Add("AW", "PP")
                    DWA149_FillGrid.Rows.Add("AX", "PVC-U")
                    DWA149_FillGrid.Rows.Add("Z", "anderer Werkstoff")
                Case "S_Lining"
                    ' This is an exact copy of the other set's S_Lining list, so lining codes and
                    ' their labels do not depend on Form1.DWA_NEU.
                    DWA149_FillGrid.Rows.Add("AIR", "Anstrich oder Beschichtung im gesamten Innenraum")
                    DWA149_FillGrid.Rows.Add("AIS", "Anstrich oder Beschichtung im Bereich der Sohle")
                    DWA149_FillGrid.Rows.Add("AIW", "Anstrich oder Beschichtung im Bereich der Wandung")
                    DWA149_FillGrid.Rows.Add("AIBITR", "Bitumenanstrich im gesamten Raum")
                    DWA149_FillGrid.Rows.Add("AIBITS", "Bitumenanstrich an der Sohle")
                    DWA149_FillGrid.Rows.Add("AIBITW", "Bitumenanstrich im Bereich der Wandung")
                    DWA149_FillGrid.Rows.Add("AIKHR", "Kunstharzbeschichtung im gesamten Innenraum")
                    DWA149_FillGrid.Rows.Add("AIKHS", "Kunstharzbeschichtung im Bereich der Sohle")
                    DWA149_FillGrid.Rows.Add("AIKHW", "Kunstharzbeschichtung im Bereich der Wandung")
                    DWA149_FillGrid.Rows.Add("KKIR", "Auskleidung mit Kanalklinkern")
                    DWA149_FillGrid.Rows.Add("ZMR", "Zementmörtelauskleidung")
                Case "S_LiningMethod"
                    ' These nine lining methods are the same as in the other set. A text sort on
                    ' Key keeps them in numeric order because every key is a single digit.
                    DWA149_FillGrid.Rows.Add("1", "Auskleidung werksseitig eingebracht")
                    DWA149_FillGrid.Rows.Add("2", "Spritzwasserauskleidung")
                    DWA149_FillGrid.Rows.Add("3", "Vor-Ort-Auskleidung")
                    DWA149_FillGrid.Rows.Add("4", "Abschnittsweise Auskleidung")
                    DWA149_FillGrid.Rows.Add("5", "Auskleidung mittels einzelner Rohre")
                    DWA149_FillGrid.Rows.Add("6", "Schlauchrelining")
                    DWA149_FillGrid.Rows.Add("7", "Auskleidung mittels Endlosrohren")
                    DWA149_FillGrid.Rows.Add("8", "Close-Fit-Auskleidung")
                    DWA149_FillGrid.Rows.Add("9", "Wickelrohrrelining")
                Case "S_Spare4"
                    ' This list is the same as the other set's S_Spare4: three rows, with key "3"
                    ' meaning "Feststellung von Ort".
                    DWA149_FillGrid.Rows.Add("1", "aus Plänen")
                    DWA149_FillGrid.Rows.Add("2", "aus Stammdaten")
                    DWA149_FillGrid.Rows.Add("3", "Feststellung von Ort")
                Case "S_Spare3"
                    ' This list is the same as the other set's S_Spare3: four rows, where key "3"
                    ' means "Gemessen am Knoten" rather than the S_Spare4 meaning.
                    DWA149_FillGrid.Rows.Add("1", "aus Plänen")
                    DWA149_FillGrid.Rows.Add("2", "aus Stammdaten")
                    DWA149_FillGrid.Rows.Add("3", "Gemessen am Knoten")
                    DWA149_FillGrid.Rows.Add("4", "Querschnittsvermessung")
                    '</SProfile Types>

                    '<SNode Types>
                Case "S_StartNodeType"
                    ' Start and end node lists carry the same three codes 0, 1 and 2 in both sets.
                    ' A new node type has to be added in four places to be offered for both node
                    ' fields under both settings.
                    DWA149_FillGrid.Rows.Add("0", "Schacht")
                    DWA149_FillGrid.Rows.Add("1", "Anschlussbauwerk")
                    DWA149_FillGrid.Rows.Add("2", "Bauwerk")
                Case "S_EndNodeType"
                    DWA149_FillGrid.Rows.Add("0", "Schacht")
                    DWA149_FillGrid.Rows.Add("1", "Anschlussbauwerk")
                    DWA149_FillGrid.Rows.Add("2", "Bauwerk")

                Case "S_PipeDia"
                    ' Sixteen sizes from 80 to 1000, the same as the other set. A stored size
                    ' outside this list, such as 1200 or 90, finds no row, so the pick list offers
                    ' only these sixteen values.
                    DWA149_FillGrid.Rows.Add("80", "80")
                    DWA149_FillGrid.Rows.Add("100", "100")
                    DWA149_FillGrid.Rows.Add("125", "125")
                    DWA149_FillGrid.Rows.Add("150", "150")
                    DWA149_FillGrid.Rows.Add("200", "200")
                    DWA149_FillGrid.Rows.Add("250", "250")
                    DWA149_FillGrid.Rows.Add("300", "300")
                    DWA149_FillGrid.Rows.Add("350", "350")
                    DWA149_FillGrid.Rows.Add("400", "400")
                    DWA149_FillGrid.Rows.Add("450", "450")
                    DWA149_FillGrid.Rows.Add("500", "500")
                    DWA149_FillGrid.Rows.Add("600", "600")
                    DWA149_FillGrid.Rows.Add("700", "700")
                    DWA149_FillGrid.Rows.Add("800", "800")
                    DWA149_FillGrid.Rows.Add("900", "900")
                    DWA149_FillGrid.Rows.Add("1000", "1000")
                Case "S_PipeWidth"
                    ' This is the width list, built separately from S_PipeDia with the same
                    ' sixteen values. As with the other set, "80" sorts last if a caller sorts the
                    ' text keys.
                    DWA149_FillGrid.Rows.Add("80", "80")
                    DWA149_FillGrid.Rows.Add("100", "100")
                    DWA149_FillGrid.Rows.Add("125", "125")
                    DWA149_FillGrid.Rows.Add("150", "150")
                    DWA149_FillGrid.Rows.Add("200", "200")
                    DWA149_FillGrid.Rows.Add("250", "250")
                    DWA149_FillGrid.Rows.Add("300", "300")
                    DWA149_FillGrid.Rows.Add("350", "350")
                    DWA149_FillGrid.Rows.Add("400", "400")
                    DWA149_FillGrid.Rows.Add("450", "450")
                    DWA149_FillGrid.Rows.Add("500", "500")
                    DWA149_FillGrid.Rows.Add("600", "600")
                    DWA149_FillGrid.Rows.Add("700", "700")
                    DWA149_FillGrid.Rows.Add("800", "800")
                    DWA149_FillGrid.Rows.Add("900", "900")
                    DWA149_FillGrid.Rows.Add("1000", "1000")

                ' These keys are A and B where the other set uses J and N, so a cleaned flag saved
                ' under one setting is not found in this list under the other.
                Case "SI_Cleaned"
                    DWA149_FillGrid.Rows.Add("A", "Ja")
                    DWA149_FillGrid.Rows.Add("B", "Nein")
                    '</SNode Types>

                    '<SInspection>
                Case "S_SectionType"
                    DWA149_FillGrid.Rows.Add("A", "A")
                    DWA149_FillGrid.Rows.Add("B", "B")
                    DWA149_FillGrid.Rows.Add("C", "C")
                    DWA149_FillGrid.Rows.Add("Z", "Not known")
                Case "S_Location"
                    ' Identical to the other set's S_Location rows, so location codes A to E show
                    ' the same English labels under either setting.
                    DWA149_FillGrid.Rows.Add("A", "Main road - urban")
                    DWA149_FillGrid.Rows.Add("B", "Main road - suburban")
                    DWA149_FillGrid.Rows.Add("C", "Light Road")
                    DWA149_FillGrid.Rows.Add("D", "Footpath or verger")
                    DWA149_FillGrid.Rows.Add("E", "Fields")
                Case "SI_InspectionDir"
                    ' Same keys D and U as the other set but longer labels. A direction stored
                    ' under one setting is still found under the other, with different text beside
                    ' it.
                    DWA149_FillGrid.Rows.Add("D", "von oben, in Fliessrichtung")
                    DWA149_FillGrid.Rows.Add("U", "von unten, gegen Fliessrichtung")
                Case "SI_ReasonOfInspection"
                    ' Rows are shown in insertion order, so "C" comes first here even though the
                    ' remaining keys run alphabetically.
                    DWA149_FillGrid.Rows.Add("C", "Turnusmässige Inspektion")
                    DWA149_FillGrid.Rows.Add("A", "Abnahme")
                    DWA149_FillGrid.Rows.Add("B", "Ende der Gewährleistung")
                    DWA149_FillGrid.Rows.Add("D", "Verdacht auf bauliche Probleme")
                    DWA149_FillGrid.Rows.Add("E", "Verdacht auf betriebliche Probleme")
                    DWA149_FillGrid.Rows.Add("F", "Verdacht auf Infiltration")
                    DWA149_FillGrid.Rows.Add("G", "Abnahme einer Renovation oder Reparatur")
                    DWA149_FillGrid.Rows.Add("J", "Stichprobenartige Überprüfung")
                    DWA149_FillGrid.Rows.Add("Z", "anderer zweck")
                Case "SI_Weather"
                    ' These weather rows match the other set, keyed 1 to 5 with English labels.
                    DWA149_FillGrid.Rows.Add("1", "Dry")
                    DWA149_FillGrid.Rows.Add("2", "Heavy Rain")
                    DWA149_FillGrid.Rows.Add("3", "Light Rain")
                    DWA149_FillGrid.Rows.Add("4", "Showers")
                    DWA149_FillGrid.Rows.Add("5", "Snow")
                Case "SI_TapeLocation"
                    ' The keys 3, 4 and 6 match the other set, so a stored medium code keeps its
                    ' description across the setting, and codes 1, 2 and 5 find no row under
                    ' either setting.
                    DWA149_FillGrid.Rows.Add("3", "CD-ROM")
                    DWA149_FillGrid.Rows.Add("4", "DVD-ROM")
                    DWA149_FillGrid.Rows.Add("6", "Sonst. Datenträger")
                Case "SI_Spare3"
                    ' Same two rows as the other set, keyed B and C with no row for A.
                    DWA149_FillGrid.Rows.Add("B", "selbstfahrende Kamera")
                    DWA149_FillGrid.Rows.Add("C", "Inspektion vom Schacht aus")
                Case "SI_AxialRef"
                    ' The axial reference rows match the other set key for key, so distances
                    ' measured from a stored reference keep the same description after the setting
                    ' changes.
                    DWA149_FillGrid.Rows.Add("1", "Mittelpunkt des Startschachtes")
                    DWA149_FillGrid.Rows.Add("2", "Innenseite der Wand am Anfangsknoten")
                    DWA149_FillGrid.Rows.Add("3", "Scheitel des Haltungsendes innerhalb des Anfangsknotens")
                    DWA149_FillGrid.Rows.Add("4", "Mittelpunk zwischen der ankommenden und abgehenden Leitung, gemessen entlang des Gerinnes")
                Case "SI_WaterDrainage"
                    ' These drainage measures match the other set. Z remains the catch-all after
                    ' A, B and C.
                    DWA149_FillGrid.Rows.Add("A", "keine Massnahmen getroffen")
                    DWA149_FillGrid.Rows.Add("B", "Zufluss von oberhalb gesperrt")
                    DWA149_FillGrid.Rows.Add("C", "Zufluss von oberhalb teilweise gesperrt")
                    DWA149_FillGrid.Rows.Add("Z", "andere Massnahme getroffen")
                    '</SInspection>
            End Select
        End If

        ' AcceptChanges puts every added row in the Unchanged state, so GetChanges on the returned
        ' table yields nothing and any change tracking by the caller starts from this filled list
        ' rather than treating each code as a new row.
        DWA149_FillGrid.AcceptChanges()
        ' Each call builds a fresh table, so a caller may edit or bind it without affecting the
        ' lists handed to other fields.
        Return (DWA149_FillGrid)
    End Function


End Class

' Builds small lookup tables of code and description pairs for ISY 96 section and inspection
' fields, choosing the list by field name. A single function fills a fresh two-column DataTable on
' each call, so no state is shared between calls and a caller may change its copy freely. Keys
' stay strings even where they look numeric, and most labels are German display text, with a few
' English ones.
Option Strict Off
Option Explicit On

Imports System.ServiceModel
Imports System.Data.OleDb
Imports Microsoft.VisualBasic.FileIO.FileSystem

Imports Infragistics.Win.UltraWinGrid
Imports Microsoft.VisualBasic.FileIO

Partial Public Class clsStrings

#Region "ISY 96 Parser"

    ''' <summary>
    ''' Returns a new DataTable with Key and Value string columns for the given field name, where
    ''' Key carries the code and Value its description. A field name that matches no case in the
    ''' Select Case yields the same two columns with zero rows rather than an error.
    ''' </summary>
    Public Function ISY96_FillGrid(ByVal field As String) As DataTable

        Dim ultraCombo As New UltraCombo
        Dim clsValuelist As New clsValuelist
        ' Both columns are typed String, so numeric codes such as "0" or "80" compare and sort as
        ' text; if a consumer sorts this column, "1000" comes before "80".
        Dim dt As New DataTable
        dt.Columns.Add("Key", GetType(String))
        dt.Columns.Add("Value", GetType(String))


        ' Each case appends rows in the order written, and that order is the row order of the
        ' returned table; nothing here sorts the rows or checks for duplicate keys.
        Select Case field
            Case "S_SectionType"
                dt.Rows.Add("DA", "andere Abwasserleitung")
                dt.Rows.Add("DM", "Mischwasserleitung")
                dt.Rows.Add("DR", "Regenwasserleitung")
                dt.Rows.Add("DS", "Schmutzwasserleitung")
                dt.Rows.Add("KA", "anderer Abwasserkanal")
                dt.Rows.Add("KM", "Mischwasserkanal")
                dt.Rows.Add("KR", "Regenwasserkanal")
                dt.Rows.Add("KS", "Schmutzwasserkanal")
            Case "S_Type"
                dt.Rows.Add("1", "Haltung")
                dt.Rows.Add("2", "Anschlussleitung")
            ' Shape codes run from 0 to 4, unlike S_Type and S_LiningMethod, whose codes start at
            ' 1.
            Case "S_PipeShape"
                dt.Rows.Add("0", "Kreisprofil")
                dt.Rows.Add("1", "Eiprofil (3/2)")
                dt.Rows.Add("2", "Maulprofil (1,66/2)")
                dt.Rows.Add("3", "Rechteck (geschlossen)")
                dt.Rows.Add("4", "Kreis (doppelwandig)")
            Case "S_PipeMaterial"
                dt.Rows.Add("AZ", "Asbestzement")
                dt.Rows.Add("B", "Beton")
                dt.Rows.Add("CNS", "Edelstahl")
                dt.Rows.Add("FZ", "Faserzement")
                dt.Rows.Add("GFK", "Glasfaserverstärkter Kunststoff")
                dt.Rows.Add("GG", "Grauguss")
                dt.Rows.Add("GGG", "Dutkiles Gusseisen")
                dt.Rows.Add("MA", "Mauerwerk")
                dt.Rows.Add("OB", "Ortbeton")
                dt.Rows.Add("P", "Porosit")
                dt.Rows.Add("PC", "Polymerbeton")
                dt.Rows.Add("PCC", "Polymermodifizierter Zementbeton")
                dt.Rows.Add("PEHD", "Polyethyleen")
                dt.Rows.Add("PH", "Polyesterharz")
                dt.Rows.Add("PHB", "Polyesterharzbeton")
                dt.Rows.Add("PP", "Polypropylen")
                dt.Rows.Add("PVC", "PVC")
                dt.Rows.Add("PVCU", "PVC Hart")
                dt.Rows.Add("SFB", "Stahlfaserbeton")
                dt.Rows.Add("SB", "Stahlbeton")
                dt.Rows.Add("ST", "Stahl")
                dt.Rows.Add("STZ", "Steinzeug")
                dt.Rows.Add("SZB", "Spritzbeton")
                dt.Rows.Add("W", "Nichtidentifizierter Werkstoff")

            Case "S_Lining"
                dt.Rows.Add("AIBITR", "Bitumenanstrich im gesamten Raum")
                dt.Rows.Add("AIBITS", "Bitumenanstrich an der Sohle")
                dt.Rows.Add("AIBITW", "Bitumenanstrich im Bereich der Wandung")
                dt.Rows.Add("AIKHR", "Kunstharzbeschichtung im gesamten Innenraum")
                dt.Rows.Add("AIKHS", "Kunstharzbeschichtung im Bereich der Sohle")
                dt.Rows.Add("AIKHW", "Kunstharzbeschichtung im Bereich der Wandung")
                dt.Rows.Add("KKR", "Auskleidung mit Kanalklinkern")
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

            ' S_Spare4 and S_Spare3 share codes 1 and 2 with the same labels but differ from 3 on,
            ' so a value of "3" reads as a different source depending on which field it belongs
            ' to.
            Case "S_Spare4"
                dt.Rows.Add("1", "aus Plänen")
                dt.Rows.Add("2", "aus Stammdaten")
                dt.Rows.Add("3", "Feststellung von Ort")
            Case "S_Spare3"
                dt.Rows.Add("1", "aus Plänen")
                dt.Rows.Add("2", "aus Stammdaten")
                dt.Rows.Add("3", "Gemessen am Knoten")
                dt.Rows.Add("4", "Querschnittsvermessung")
            ' Start and end node types use identical code sets, so the same code resolves to the
            ' same label at either end of a section.
            Case "S_StartNodeType"
                dt.Rows.Add("0", "Schacht")
                dt.Rows.Add("1", "Anschlussbauwerk")
                dt.Rows.Add("2", "Bauwerk")
            Case "S_EndNodeType"
                dt.Rows.Add("0", "Schacht")
                dt.Rows.Add("1", "Anschlussbauwerk")
                dt.Rows.Add("2", "Bauwerk")

            ' Here Key and Value are identical, so the stored value is the full German text itself
            ' rather than a short code.
            Case "SI_ReasonOfInspection"
                dt.Rows.Add("Neuabnahme", "Neuabnahme")
                dt.Rows.Add("allg. Zustandskontrolle", "allg. Zustandskontrolle")
                dt.Rows.Add("Garantieabnahme", "Garantieabnahme")
                dt.Rows.Add("Innensanierung", "Innensanierung")
                dt.Rows.Add("Zulaufeinmessung", "Zulaufeinmessung")
            ' Diameter and width offer the same sixteen sizes, from 80 to 1000, as both key and
            ' label; a size outside this list, such as 1200, has no matching row.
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
            ' Yes is listed before No, so row 0 holds code "1" and row 1 holds code "0"; the code
            ' and the row index are reversed.
            Case "SI_Cleaned"
                dt.Rows.Add("1", "Ja")
                dt.Rows.Add("0", "Nein")
            Case "S_Location"
                dt.Rows.Add("A", "Main road - urban")
                dt.Rows.Add("B", "Main road - suburban")
                dt.Rows.Add("C", "Light Road")
                dt.Rows.Add("D", "Footpath or verger")
                dt.Rows.Add("E", "Fields")
            Case "SI_InspectionDir"
                dt.Rows.Add("D", "von oben, in Fliessrichtung")
                dt.Rows.Add("U", "von unten, gegen Fliessrichtung")
            Case "SI_Weather"
                dt.Rows.Add("1", "Dry")
                dt.Rows.Add("2", "Heavy Rain")
                dt.Rows.Add("3", "Light Rain")
                dt.Rows.Add("4", "Showers")
                dt.Rows.Add("5", "Snow")
            ' These codes are not contiguous (3, 4 and 6), so the key cannot be used as a row
            ' index; rows must be looked up by key.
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

        ' AcceptChanges marks every added row as Unchanged, so a later GetChanges returns nothing
        ' and a data adapter would not treat these lookup rows as new inserts.
        dt.AcceptChanges()

        ' Each call builds its own table, so changes one caller makes to the returned rows do not
        ' reach any other caller.
        Return dt
    End Function
#End Region
End Class

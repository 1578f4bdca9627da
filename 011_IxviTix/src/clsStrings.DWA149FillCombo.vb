' Builds a ready-to-use Infragistics dropdown of code/description pairs for one named pipe or
' inspection field. The caller passes a field key, and the method reads Form1.DWA_NEU to choose
' between two code catalogues. It fills a two-column string table with the rows for that key,
' binds the table to a new UltraCombo and styles it. The selected code is read back through the
' combo's value, while users see only the description. Nothing is cached or shared between calls:
' each call builds its own table and control.
#Region "Imports"

Imports iTextSharp.text
Imports iTextSharp.text.pdf
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win
Imports System.Math
Imports ZedGraph
Imports Infragistics.Win.UltraWinToolbars
Imports TORLATIXTech

#End Region


Partial Public Class clsStrings


    ''' <summary>
    ''' Returns a new UltraCombo whose ValueMember is the short code and whose DisplayMember is the
    ''' description. A key that matches no Case label, including an empty string or Nothing, adds no
    ''' rows. The combo is then returned bound to a table that has both columns but no entries,
    ''' rather than raising an error.
    ''' </summary>
    Function DWA149_FillCombo(ByVal field As String) As UltraCombo

        ' A new control is created on every call, so the caller is responsible for placing it on a
        ' form or grid and for disposing it.
        Dim cb As New Infragistics.Win.UltraWinGrid.UltraCombo
        Dim valuelist As New clsValuelist
        ' Both columns are strings, even for numeric-looking codes such as pipe diameters. The
        ' combo's value therefore comes back as text like "300" and must be converted by the
        ' caller before it is used as a number.
        Dim data As New DataTable
        data.Columns.Add("ID", GetType(System.String))
        data.Columns.Add("Value", GetType(System.String))

        ' Compares the flag on Form1 as a string: only the exact text "1" selects the first
        ' catalogue, and "0", an empty string, Nothing or any other value falls through to the
        ' second. Several fields use different code sets in the two catalogues, so a stored code
        ' only makes sense under the flag value it was chosen with. For example, Steinzeug is
        ' "STZ" in the first branch but "AE" in the second.
        If Form1.DWA_NEU = "1" Then

            ' Each Case adds its rows in the order written, and that insertion order is the order
            ' of the bound table the dropdown shows.
            Select Case field
                ' Codes here are letters (A, DN, EI, Z), whereas the other catalogue uses "0" and
                ' "1" for the same field.
                Case "S_Type"
                    data.Rows.Add("A", "Kanal")
                    data.Rows.Add("DN", "Anschlussleitung")
                    data.Rows.Add("EI", "Entlastungsleitung")
                    data.Rows.Add("Z", "Sonstige")
                ' The same code can appear under different fields, as DN and EI do here and in
                ' S_Type. This is possible because each call loads only one field's list, so an ID
                ' only has to be unique within its own Case.
                Case "S_PipeShape"
                    data.Rows.Add("BO", "Bogenförmig")
                    data.Rows.Add("DN", "Kreisförmig")
                    data.Rows.Add("EI", "Eiförmig")
                    data.Rows.Add("GR", "Offener Graben")
                    data.Rows.Add("MA", "Maulquerschnitt")
                    data.Rows.Add("OV", "Oval")
                    data.Rows.Add("RE", "Rechteckig")
                    data.Rows.Add("RI", "Rinnenquerschnitt")
                    data.Rows.Add("U", "förmig")
                    data.Rows.Add("Z", "Sonstige Profilart")
                ' Rows are listed alphabetically by code except that ST follows STZ, with the
                ' catch-all Z last. That order is the order the user sees.
                Case "S_PipeMaterial"
                    data.Rows.Add("AZ", "Asbestzement")
                    data.Rows.Add("B", "Beton")
                    data.Rows.Add("BIT", "Bitumen")
                    data.Rows.Add("BS", "Betonsegmente")
                    data.Rows.Add("BSK", "Betonsegmente kunststoffmodifiziert")
                    data.Rows.Add("CN", "Edelstahl")
                    data.Rows.Add("EIS", "Nichtidentifiziertes Metall")
                    data.Rows.Add("EPX", "Epoxydharz")
                    data.Rows.Add("FZ", "Faserzement")
                    data.Rows.Add("GFK", "Glasfaserverstärkter Kunststoff")
                    data.Rows.Add("GG", "Grauguß")
                    data.Rows.Add("GGG", "Gusseisen")
                    data.Rows.Add("KST", "Nichtidentifizierter Kunststoff")
                    data.Rows.Add("MA", "Mauerwerk")
                    data.Rows.Add("OB", "Ortbeton")
                    data.Rows.Add("PC", "Polymerbeton")
                    data.Rows.Add("PE", "Polyethylen")
                    data.Rows.Add("PH", "Polyesterharz")
                    data.Rows.Add("PVCU", "Polyvinylchlorid hart")
                    data.Rows.Add("SFB", "Stahlfaserbeton")
                    data.Rows.Add("STZ", "Steinzeug")
                    data.Rows.Add("ST", "Stahl")
                    data.Rows.Add("Z", "anderer Werkstoff")
                ' The lining list is identical in both catalogues. Its six-character codes
                ' (AIBITR, AIBITS, AIBITW) are the longest IDs any list here produces, which
                ' matters for whatever stores the selected value.
                Case "S_Lining"
                    data.Rows.Add("AIR", "Anstrich oder Beschichtung im gesamten Innenraum")
                    data.Rows.Add("AIS", "Anstrich oder Beschichtung im Bereich der Sohle")
                    data.Rows.Add("AIW", "Anstrich oder Beschichtung im Bereich der Wandung")
                    data.Rows.Add("AIBITR", "Bitumenanstrich im gesamten Raum")
                    data.Rows.Add("AIBITS", "Bitumenanstrich an der Sohle")
                    data.Rows.Add("AIBITW", "Bitumenanstrich im Bereich der Wandung")
                    data.Rows.Add("AIKHR", "Kunstharzbeschichtung im gesamten Innenraum")
                    data.Rows.Add("AIKHS", "Kunstharzbeschichtung im Bereich der Sohle")
                    data.Rows.Add("AIKHW", "Kunstharzbeschichtung im Bereich der Wandung")
                    data.Rows.Add("KKIR", "Auskleidung mit Kanalklinkern")
                    data.Rows.Add("ZMR", "Zementmörtelauskleidung")
                ' Method codes 1 to 9 and their texts are the same in both catalogues, so
                ' S_LiningMethod values mean the same thing in either mode.
                Case "S_LiningMethod"
                    data.Rows.Add("1", "Auskleidung werksseitig eingebracht")
                    data.Rows.Add("2", "Spritzwasserauskleidung")
                    data.Rows.Add("3", "Vor-Ort-Auskleidung")
                    data.Rows.Add("4", "Abschnittsweise Auskleidung")
                    data.Rows.Add("5", "Auskleidung mittels einzelner Rohre")
                    data.Rows.Add("6", "Schlauchrelining")
                    data.Rows.Add("7", "Auskleidung mittels Endlosrohren")
                    data.Rows.Add("8", "Close-Fit-Auskleidung")
                    data.Rows.Add("9", "Wickelrohrrelining")
                ' S_Spare4 and S_Spare3 share codes 1 and 2 with identical texts but differ from 3
                ' on, and S_Spare3 has a fourth entry. The same ID "3" therefore means something
                ' different depending on which field it was picked for.
                Case "S_Spare4" 'Hinweis für Maße oder Längen
                    data.Rows.Add("1", "aus Plänen")
                    data.Rows.Add("2", "aus Stammdaten")
                    data.Rows.Add("3", "Feststellung von Ort")
                Case "S_Spare3" 'Primärdaten von Ort
                    data.Rows.Add("1", "aus Plänen")
                    data.Rows.Add("2", "aus Stammdaten")
                    data.Rows.Add("3", "Gemessen am Knoten")
                    data.Rows.Add("4", "Querschnittsvermessung")
                ' Start and end node types use one identical three-entry list, codes 0 to 2, in
                ' both catalogues.
                Case "S_StartNodeType"
                    data.Rows.Add("0", "Schacht")
                    data.Rows.Add("1", "Anschlussbauwerk")
                    data.Rows.Add("2", "Bauwerk")
                Case "S_EndNodeType"
                    data.Rows.Add("0", "Schacht")
                    data.Rows.Add("1", "Anschlussbauwerk")
                    data.Rows.Add("2", "Bauwerk")
                ' For diameter and width the ID equals the displayed text, so the value read back
                ' is exactly what the user saw. Sixteen sizes from 80 to 1000 are offered.
                Case "S_PipeDia"
                    data.Rows.Add("80", "80")
                    data.Rows.Add("100", "100")
                    data.Rows.Add("125", "125")
                    data.Rows.Add("150", "150")
                    data.Rows.Add("200", "200")
                    data.Rows.Add("250", "250")
                    data.Rows.Add("300", "300")
                    data.Rows.Add("350", "350")
                    data.Rows.Add("400", "400")
                    data.Rows.Add("450", "450")
                    data.Rows.Add("500", "500")
                    data.Rows.Add("600", "600")
                    data.Rows.Add("700", "700")
                    data.Rows.Add("800", "800")
                    data.Rows.Add("900", "900")
                    data.Rows.Add("1000", "1000")
                Case "S_PipeWidth"
                    data.Rows.Add("80", "80")
                    data.Rows.Add("100", "100")
                    data.Rows.Add("125", "125")
                    data.Rows.Add("150", "150")
                    data.Rows.Add("200", "200")
                    data.Rows.Add("250", "250")
                    data.Rows.Add("300", "300")
                    data.Rows.Add("350", "350")
                    data.Rows.Add("400", "400")
                    data.Rows.Add("450", "450")
                    data.Rows.Add("500", "500")
                    data.Rows.Add("600", "600")
                    data.Rows.Add("700", "700")
                    data.Rows.Add("800", "800")
                    data.Rows.Add("900", "900")
                    data.Rows.Add("1000", "1000")
                ' Cleaned uses J/N here but A/B in the other catalogue, so this yes/no value
                ' cannot be exchanged between the two modes.
                Case "SI_Cleaned"
                    data.Rows.Add("J", "Wurde vor der Inspektion gereinigt")
                    data.Rows.Add("N", "Wurde vor der Inspektion nicht gereinigt")
                ' This catalogue uses B, M, R, S and Z, while the other uses A to E plus Z with
                ' different meanings. For example, "B" is a watercourse here but Regenwasser
                ' there.
                Case "S_SectionType"
                    data.Rows.Add("B", "Bach (Gewässer)")
                    data.Rows.Add("M", "Mischwasser")
                    data.Rows.Add("R", "Regenwasser")
                    data.Rows.Add("S", "Schmutzwasser")
                    data.Rows.Add("Z", "Sondernutzung")
                ' S_Location, SI_Weather and SI_TapeLocation have the same entries in both
                ' branches.
                Case "S_Location"
                    data.Rows.Add("A", "Main road - urban")
                    data.Rows.Add("B", "Main road - suburban")
                    data.Rows.Add("C", "Light Road")
                    data.Rows.Add("D", "Footpath or verger")
                    data.Rows.Add("E", "Fields")
                ' Both catalogues use D and U for the direction, and only the wording differs, so
                ' stored direction codes carry over between modes.
                Case "SI_InspectionDir"
                    data.Rows.Add("D", "In Fliessrichtung")
                    data.Rows.Add("U", "Gegen Fliessrichtung")
                ' Reasons are listed in code order here. A and Z are the codes the other catalogue
                ' shares with the same meaning. E and G also occur there but stand for different
                ' reasons.
                Case "SI_ReasonOfInspection"
                    data.Rows.Add("A", "Abnahme")
                    data.Rows.Add("E", "Ersterfassung")
                    data.Rows.Add("G", "Gewährleistung")
                    data.Rows.Add("K", "Eigenkontrollverordnung")
                    data.Rows.Add("N", "Nachuntersuchung")
                    data.Rows.Add("S", "Nach Sanierung")
                    data.Rows.Add("V", "Vor Sanierung")
                    data.Rows.Add("Z", "Sonstige")
                Case "SI_Weather"
                    data.Rows.Add("1", "Dry")
                    data.Rows.Add("2", "Heavy Rain")
                    data.Rows.Add("3", "Light Rain")
                    data.Rows.Add("4", "Showers")
                    data.Rows.Add("5", "Snow")
                ' The tape-location IDs are 3, 4 and 6 with gaps between them, so only these three
                ' codes can come from this list.
                Case "SI_TapeLocation"
                    data.Rows.Add("3", "CD-ROM")
                    data.Rows.Add("4", "DVD-ROM")
                    data.Rows.Add("6", "Sonst. Datenträger")
                Case "SI_Spare3" 'Gerätetyp
                    data.Rows.Add("B", "selbstfahrende Kamera")
                    data.Rows.Add("C", "Inspektion vom Schacht aus")
                ' Axial reference points 1 to 4 are the same in both catalogues. Their long texts
                ' are why the display column is made wide further down.
                Case "SI_AxialRef"
                    data.Rows.Add("1", "Mittelpunkt des Startschachtes")
                    data.Rows.Add("2", "Innenseite der Wand am Anfangsknoten")
                    data.Rows.Add("3", "Scheitel des Haltungsendes innerhalb des Anfangsknotens")
                    data.Rows.Add("4", "Mittelpunk zwischen der ankommenden und abgehenden Leitung, gemessen entlang des Gerinnes")
                ' Water drainage uses A, B, C and Z identically in both branches.
                Case "SI_WaterDrainage"
                    data.Rows.Add("A", "keine Massnahmen getroffen")
                    data.Rows.Add("B", "Zufluss von oberhalb gesperrt")
                    data.Rows.Add("C", "Zufluss von oberhalb teilweise gesperrt")
                    data.Rows.Add("Z", "andere Massnahme getroffen")
            End Select
        Else
            ' The second catalogue is used whenever DWA_NEU is not "1". Several keys reuse the
            ' first catalogue's lists unchanged, while S_SectionType, S_Type, S_PipeShape,
            ' S_PipeMaterial, SI_Cleaned and SI_ReasonOfInspection use different codes.
            Select Case field
                Case "S_SectionType"
                    data.Rows.Add("A", "Schmutzwasser")
                    data.Rows.Add("B", "Regenwasser")
                    data.Rows.Add("C", "Mischwassersystem")
                    data.Rows.Add("D", "Gewerbliches Abwasser")
                    data.Rows.Add("E", "durchgeleiteter Wasserlauf")
                    data.Rows.Add("Z", "andere Benutzung")
                ' Only two types exist here, 0 and 1, against four letter codes in the other
                ' catalogue.
                Case "S_Type"
                    data.Rows.Add("0", "Haltung")
                    data.Rows.Add("1", "Anschlussleitung")
                ' Shapes use the single letters A to F plus Z, while the other catalogue uses
                ' mostly two-letter codes for the same field.
                Case "S_PipeShape"
                    data.Rows.Add("A", "Kreisprofil")
                    data.Rows.Add("B", "Rechteck (geschlossen)")
                    data.Rows.Add("C", "Eiprofil (3/2)")
                    data.Rows.Add("D", "U-Förmig")
                    data.Rows.Add("E", "Bogenförmig")
                    data.Rows.Add("F", "oval")
                    data.Rows.Add("Z", "andere Form (-> als Anmerkung)")
                ' Material codes are two-letter sequences starting at AA, with Z last. Some of the
                ' same strings would be read differently in the other catalogue, for example MA,
                ' which is Mauerwerk there.
                Case "S_PipeMaterial"
                    data.Rows.Add("AA", "Asbestzement")
                    data.Rows.Add("AB", "Bitumen")
                    data.Rows.Add("AC", "Teerfaser")
                    data.Rows.Add("AD", "Ziegelwerk")
                    data.Rows.Add("AE", "Steinzeug")
                    data.Rows.Add("AF", "Zementmörtel")
                    data.Rows.Add("AG", "Beton")
                    data.Rows.Add("AH", "Stahlbeton")
                    data.Rows.Add("AI", "Spritzbeton")
                    data.Rows.Add("AJ", "Betonsegmente")
                    data.Rows.Add("AK", "Faserzement")
                    data.Rows.Add("AL", "faserverstärkter Kunststoff")
                    data.Rows.Add("AM", "Gusseisen")
                    data.Rows.Add("AN", "Grauguss")
                    data.Rows.Add("AO", "duktiles Gusseisen")
                    data.Rows.Add("AP", "Stahl")
                    data.Rows.Add("AQ", "nicht identifizierte Eisen- oder Stahlart")
                    data.Rows.Add("AR", "Mauerwerk")
                    data.Rows.Add("AT", "Epoxid")
                    data.Rows.Add("AU", "Polyester")
                    data.Rows.Add("AV", "PE")
                    data.Rows.Add("AW", "PP")
                    data.Rows.Add("AX", "PVC-U")
                    data.Rows.Add("Z", "anderer Werkstoff")
                Case "S_Lining"
                    data.Rows.Add("AIR", "Anstrich oder Beschichtung im gesamten Innenraum")
                    data.Rows.Add("AIS", "Anstrich oder Beschichtung im Bereich der Sohle")
                    data.Rows.Add("AIW", "Anstrich oder Beschichtung im Bereich der Wandung")
                    data.Rows.Add("AIBITR", "Bitumenanstrich im gesamten Raum")
                    data.Rows.Add("AIBITS", "Bitumenanstrich an der Sohle")
                    data.Rows.Add("AIBITW", "Bitumenanstrich im Bereich der Wandung")
                    data.Rows.Add("AIKHR", "Kunstharzbeschichtung im gesamten Innenraum")
                    data.Rows.Add("AIKHS", "Kunstharzbeschichtung im Bereich der Sohle")
                    data.Rows.Add("AIKHW", "Kunstharzbeschichtung im Bereich der Wandung")
                    data.Rows.Add("KKIR", "Auskleidung mit Kanalklinkern")
                    data.Rows.Add("ZMR", "Zementmörtelauskleidung")
                Case "S_LiningMethod"
                    data.Rows.Add("1", "Auskleidung werksseitig eingebracht")
                    data.Rows.Add("2", "Spritzwasserauskleidung")
                    data.Rows.Add("3", "Vor-Ort-Auskleidung")
                    data.Rows.Add("4", "Abschnittsweise Auskleidung")
                    data.Rows.Add("5", "Auskleidung mittels einzelner Rohre")
                    data.Rows.Add("6", "Schlauchrelining")
                    data.Rows.Add("7", "Auskleidung mittels Endlosrohren")
                    data.Rows.Add("8", "Close-Fit-Auskleidung")
                    data.Rows.Add("9", "Wickelrohrrelining")
                Case "S_Spare4" 'Hinweis für Maße oder Längen
                    data.Rows.Add("1", "aus Plänen")
                    data.Rows.Add("2", "aus Stammdaten")
                    data.Rows.Add("3", "Feststellung von Ort")
                Case "S_Spare3" 'Primärdaten von Ort
                    data.Rows.Add("1", "aus Plänen")
                    data.Rows.Add("2", "aus Stammdaten")
                    data.Rows.Add("3", "Gemessen am Knoten")
                    data.Rows.Add("4", "Querschnittsvermessung")
                Case "S_StartNodeType"
                    data.Rows.Add("0", "Schacht")
                    data.Rows.Add("1", "Anschlussbauwerk")
                    data.Rows.Add("2", "Bauwerk")
                Case "S_EndNodeType"
                    data.Rows.Add("0", "Schacht")
                    data.Rows.Add("1", "Anschlussbauwerk")
                    data.Rows.Add("2", "Bauwerk")
                Case "S_PipeDia"
                    data.Rows.Add("80", "80")
                    data.Rows.Add("100", "100")
                    data.Rows.Add("125", "125")
                    data.Rows.Add("150", "150")
                    data.Rows.Add("200", "200")
                    data.Rows.Add("250", "250")
                    data.Rows.Add("300", "300")
                    data.Rows.Add("350", "350")
                    data.Rows.Add("400", "400")
                    data.Rows.Add("450", "450")
                    data.Rows.Add("500", "500")
                    data.Rows.Add("600", "600")
                    data.Rows.Add("700", "700")
                    data.Rows.Add("800", "800")
                    data.Rows.Add("900", "900")
                    data.Rows.Add("1000", "1000")
                Case "S_PipeWidth"
                    data.Rows.Add("80", "80")
                    data.Rows.Add("100", "100")
                    data.Rows.Add("125", "125")
                    data.Rows.Add("150", "150")
                    data.Rows.Add("200", "200")
                    data.Rows.Add("250", "250")
                    data.Rows.Add("300", "300")
                    data.Rows.Add("350", "350")
                    data.Rows.Add("400", "400")
                    data.Rows.Add("450", "450")
                    data.Rows.Add("500", "500")
                    data.Rows.Add("600", "600")
                    data.Rows.Add("700", "700")
                    data.Rows.Add("800", "800")
                    data.Rows.Add("900", "900")
                    data.Rows.Add("1000", "1000")
                Case "SI_Cleaned"
                    data.Rows.Add("A", "Ja")
                    data.Rows.Add("B", "Nein")
                Case "S_SectionType"
                    data.Rows.Add("A", "A")
                    data.Rows.Add("B", "B")
                    data.Rows.Add("C", "C")
                    data.Rows.Add("Z", "Not known")
                Case "S_Location"
                    data.Rows.Add("A", "Main road - urban")
                    data.Rows.Add("B", "Main road - suburban")
                    data.Rows.Add("C", "Light Road")
                    data.Rows.Add("D", "Footpath or verger")
                    data.Rows.Add("E", "Fields")
                Case "SI_InspectionDir"
                    data.Rows.Add("D", "von oben, in Fliessrichtung")
                    data.Rows.Add("U", "von unten, gegen Fliessrichtung")
                ' C is added first, so it appears at the top of the dropdown ahead of A and B.
                Case "SI_ReasonOfInspection"
                    data.Rows.Add("C", "Turnusmässige Inspektion")
                    data.Rows.Add("A", "Abnahme")
                    data.Rows.Add("B", "Ende der Gewährleistung")
                    data.Rows.Add("D", "Verdacht auf bauliche Probleme")
                    data.Rows.Add("E", "Verdacht auf betriebliche Probleme")
                    data.Rows.Add("F", "Verdacht auf Infiltration")
                    data.Rows.Add("G", "Abnahme einer Renovation oder Reparatur")
                    data.Rows.Add("J", "Stichprobenartige Überprüfung")
                    data.Rows.Add("Z", "anderer zweck")
                Case "SI_Weather"
                    data.Rows.Add("1", "Dry")
                    data.Rows.Add("2", "Heavy Rain")
                    data.Rows.Add("3", "Light Rain")
                    data.Rows.Add("4", "Showers")
                    data.Rows.Add("5", "Snow")
                Case "SI_TapeLocation"
                    data.Rows.Add("3", "CD-ROM")
                    data.Rows.Add("4", "DVD-ROM")
                    data.Rows.Add("6", "Sonst. Datenträger")
                Case "SI_Spare3" 'Gerätetyp
                    data.Rows.Add("B", "selbstfahrende Kamera")
                    data.Rows.Add("C", "Inspektion vom Schacht aus")
                Case "SI_AxialRef"
                    data.Rows.Add("1", "Mittelpunkt des Startschachtes")
                    data.Rows.Add("2", "Innenseite der Wand am Anfangsknoten")
                    data.Rows.Add("3", "Scheitel des Haltungsendes innerhalb des Anfangsknotens")
                    data.Rows.Add("4", "Mittelpunk zwischen der ankommenden und abgehenden Leitung, gemessen entlang des Gerinnes")
                Case "SI_WaterDrainage"
                    data.Rows.Add("A", "keine Massnahmen getroffen")
                    data.Rows.Add("B", "Zufluss von oberhalb gesperrt")
                    data.Rows.Add("C", "Zufluss von oberhalb teilweise gesperrt")
                    data.Rows.Add("Z", "andere Massnahme getroffen")
            End Select

        End If


        ' Marks every added row as Unchanged, so the bound table carries no pending additions.
        ' Code that checks RowState or calls GetChanges on this table finds nothing new.
        data.AcceptChanges()
        ' Binds the combo to the DataTable itself with no data member. The layout's band and its
        ' ID and Value columns are created from this binding, so the column settings below rely on
        ' it having run first.
        cb.SetDataBinding(data, Nothing)
        ' Value reports the ID of the chosen row, while the text shown comes from the Value column
        ' named by DisplayMember.
        cb.ValueMember = "ID"
        cb.DisplayMember = "Value"
        ' Hiding ID leaves only the description visible in the dropdown, while the code is still
        ' what the combo's value returns.
        cb.DisplayLayout.Bands(0).Columns("ID").Hidden = True
        ' The wide column and empty header caption let the dropdown show the long descriptions
        ' without a column title.
        cb.DisplayLayout.Bands(0).Columns("Value").Width = 400
        cb.DisplayLayout.Bands(0).Columns("Value").Header.Caption = ""
        ' Bold and the 25-point size are set on the layout appearance rather than on one column.
        cb.DisplayLayout.Appearance.FontData.Bold = DefaultableBoolean.True
        cb.DisplayLayout.Appearance.FontData.SizeInPoints = 25

        ' The caller receives the only reference to the control, which holds the bound table;
        ' nothing here keeps either for reuse.
        Return cb

    End Function

End Class

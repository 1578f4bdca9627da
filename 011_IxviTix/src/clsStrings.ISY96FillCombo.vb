' Builds a ready-to-use Infragistics drop-down list whose choices depend on the field name passed
' in. A Select Case on that name fills a two-column table of code and display text, one row per
' choice. The table is then bound to a new UltraCombo, so the code becomes the selected value and
' the text is what the user sees. Each call creates its own table and combo, so nothing is shared
' between calls and the caller owns the returned control. A name that matches no Case still yields
' a working combo, just with no rows.
Partial Public Class clsStrings

#Region "ISY96"
    ''' <summary>
    ''' The field argument only selects which rows go into the table. The binding and layout steps
    ''' after End Select run for every call, so an unmatched name returns an empty but fully set-up
    ''' combo rather than failing.
    ''' </summary>
    Public Function ISY96_FillCombo(ByVal field As String) As Infragistics.Win.UltraWinGrid.UltraCombo
        Dim combo As New Infragistics.Win.UltraWinGrid.UltraCombo
        Dim v As New clsValuelist
        Dim dt As New DataTable
        ' Both columns are String, since GetType(String) and Type.GetType("System.String") name
        ' the same type. Numeric codes such as 80 or 1000 are therefore stored and compared as
        ' text, not numbers.
        dt.Columns.Add("ID", GetType(String))
        dt.Columns.Add("Value", System.Type.GetType("System.String"))

        ' Each branch adds rows as a two-element array in column order, code first and label
        ' second. The list shows rows in the order they are added here.
        Select Case field

            ' Codes here are letter pairs, so the combo's Value is the pair, e.g. KS, while the
            ' user sees the long label.
            Case "S_SectionType"
                dt.Rows.Add({"DA", "andere Abwasserleitung"})
                dt.Rows.Add({"DM", "Mischwasserleitung"})
                dt.Rows.Add({"DR", "Regenwasserleitung"})
                dt.Rows.Add({"DS", "Schmutzwasserleitung"})
                dt.Rows.Add({"KA", "anderer Abwasserkanal"})
                dt.Rows.Add({"KM", "Mischwasserkanal"})
                dt.Rows.Add({"KR", "Regenwasserkanal"})
                dt.Rows.Add({"KS", "Schmutzwasserkanal"})

            Case "S_Type"
                dt.Rows.Add({"1", "Haltung"})
                dt.Rows.Add({"2", "Anschlussleitung"})

            ' Codes are digit strings starting at "0", so the first choice has the code "0" rather
            ' than an empty value.
            Case "S_PipeShape"
                dt.Rows.Add({"0", "Kreisprofil"})
                dt.Rows.Add({"1", "Eiprofil (3/2)"})
                dt.Rows.Add({"2", "Maulprofil (1,66/2)"})
                dt.Rows.Add({"3", "Rechteck (geschlossen)"})
                dt.Rows.Add({"4", "Kreis (doppelwandig)"})

            Case "S_PipeMaterial"
                dt.Rows.Add({"AZ", "Asbestzement"})
                dt.Rows.Add({"B", "Beton"})
                dt.Rows.Add({"CNS", "Edelstahl"})
                dt.Rows.Add({"FZ", "Faserzement"})
                dt.Rows.Add({"GFK", "Glasfaserverstärkter Kunststoff"})
                dt.Rows.Add({"GG", "Grauguss"})
                dt.Rows.Add({"GGG", "Dutkiles Gusseisen"})
                dt.Rows.Add({"MA", "Mauerwerk"})
                dt.Rows.Add({"OB", "Ortbeton"})
                dt.Rows.Add({"P", "Porosit"})
                dt.Rows.Add({"PC", "Polymerbeton"})
                dt.Rows.Add({"PCC", "Polymermodifizierter Zementbeton"})
                dt.Rows.Add({"PEHD", "Polyethyleen"})
                dt.Rows.Add({"PH", "Polyesterharz"})
                dt.Rows.Add({"PHB", "Polyesterharzbeton"})
                dt.Rows.Add({"PP", "Polypropylen"})
                dt.Rows.Add({"PVC", "PVC"})
                dt.Rows.Add({"PVCU", "PVC Hart"})
                dt.Rows.Add({"SFB", "Stahlfaserbeton"})
                dt.Rows.Add({"SB", "Stahlbeton"})
                dt.Rows.Add({"ST", "Stahl"})
                dt.Rows.Add({"STZ", "Steinzeug"})
                dt.Rows.Add({"SZB", "Spritzbeton"})
                dt.Rows.Add({"W", "Nichtidentifizierter Werkstoff"})

            Case "S_Lining"
                dt.Rows.Add({"AIBITR", "Bitumenanstrich im gesamten Raum"})
                dt.Rows.Add({"AIBITS", "Bitumenanstrich an der Sohle"})
                dt.Rows.Add({"AIBITW", "Bitumenanstrich im Bereich der Wandung"})
                dt.Rows.Add({"AIKHR", "Kunstharzbeschichtung im gesamten Innenraum"})
                dt.Rows.Add({"AIKHS", "Kunstharzbeschichtung im Bereich der Sohle"})
                dt.Rows.Add({"AIKHW", "Kunstharzbeschichtung im Bereich der Wandung"})
                dt.Rows.Add({"KKR", "Auskleidung mit Kanalklinkern"})
                dt.Rows.Add({"ZMR", "Zementmörtelauskleidung"})

            Case "S_LiningMethod"
                dt.Rows.Add({"1", "Auskleidung werksseitig eingebracht"})
                dt.Rows.Add({"2", "Spritzwasserauskleidung"})
                dt.Rows.Add({"3", "Vor-Ort-Auskleidung"})
                dt.Rows.Add({"4", "Abschnittsweise Auskleidung"})
                dt.Rows.Add({"5", "Auskleidung mittels einzelner Rohre"})
                dt.Rows.Add({"6", "Schlauchrelining"})
                dt.Rows.Add({"7", "Auskleidung mittels Endlosrohren"})
                dt.Rows.Add({"8", "Close-Fit-Auskleidung"})
                dt.Rows.Add({"9", "Wickelrohrrelining"})

            Case "S_Spare4"
                dt.Rows.Add({"1", "aus Plänen"})
                dt.Rows.Add({"2", "aus Stammdaten"})
                dt.Rows.Add({"3", "Feststellung von Ort"})

            Case "S_Spare3"
                dt.Rows.Add({"1", "aus Plänen"})
                dt.Rows.Add({"2", "aus Stammdaten"})
                dt.Rows.Add({"3", "Gemessen am Knoten"})
                dt.Rows.Add({"4", "Querschnittsvermessung"})

            ' S_StartNodeType and S_EndNodeType build identical lists, so a given code names the
            ' same node kind at either end.
            Case "S_StartNodeType"
                dt.Rows.Add({"0", "Schacht"})
                dt.Rows.Add({"1", "Anschlussbauwerk"})
                dt.Rows.Add({"2", "Bauwerk"})

            Case "S_EndNodeType"
                dt.Rows.Add({"0", "Schacht"})
                dt.Rows.Add({"1", "Anschlussbauwerk"})
                dt.Rows.Add({"2", "Bauwerk"})

            ' Code and label are the same text here, so the value returned through ValueMember is
            ' the whole label, e.g. Neuabnahme.
            Case "SI_ReasonOfInspection"
                dt.Rows.Add({"Neuabnahme", "Neuabnahme"})
                dt.Rows.Add({"allg. Zustandskontrolle", "allg. Zustandskontrolle"})
                dt.Rows.Add({"Garantieabnahme", "Garantieabnahme"})
                dt.Rows.Add({"Innensanierung", "Innensanierung"})
                dt.Rows.Add({"Zulaufeinmessung", "Zulaufeinmessung"})

            ' This list and S_PipeWidth below carry the same sixteen sizes from 80 to 1000, with
            ' code equal to label. Ordered as text, "1000" would come before "125", so the
            ' ascending order shown depends on insertion order.
            Case "S_PipeDia"
                dt.Rows.Add({"80", "80"})
                dt.Rows.Add({"100", "100"})
                dt.Rows.Add({"125", "125"})
                dt.Rows.Add({"150", "150"})
                dt.Rows.Add({"200", "200"})
                dt.Rows.Add({"250", "250"})
                dt.Rows.Add({"300", "300"})
                dt.Rows.Add({"350", "350"})
                dt.Rows.Add({"400", "400"})
                dt.Rows.Add({"450", "450"})
                dt.Rows.Add({"500", "500"})
                dt.Rows.Add({"600", "600"})
                dt.Rows.Add({"700", "700"})
                dt.Rows.Add({"800", "800"})
                dt.Rows.Add({"900", "900"})
                dt.Rows.Add({"1000", "1000"})

            Case "S_PipeWidth"
                dt.Rows.Add({"80", "80"})
                dt.Rows.Add({"100", "100"})
                dt.Rows.Add({"125", "125"})
                dt.Rows.Add({"150", "150"})
                dt.Rows.Add({"200", "200"})
                dt.Rows.Add({"250", "250"})
                dt.Rows.Add({"300", "300"})
                dt.Rows.Add({"350", "350"})
                dt.Rows.Add({"400", "400"})
                dt.Rows.Add({"450", "450"})
                dt.Rows.Add({"500", "500"})
                dt.Rows.Add({"600", "600"})
                dt.Rows.Add({"700", "700"})
                dt.Rows.Add({"800", "800"})
                dt.Rows.Add({"900", "900"})
                dt.Rows.Add({"1000", "1000"})

            ' Yes is added before No, so "1" Ja appears above "0" Nein even though its code is
            ' larger.
            Case "SI_Cleaned"
                dt.Rows.Add({"1", "Ja"})
                dt.Rows.Add({"0", "Nein"})

            Case "S_SectionType"
                dt.Rows.Add({"A", "A"})
                dt.Rows.Add({"B", "B"})
                dt.Rows.Add({"C", "C"})
                dt.Rows.Add({"Z", "Not known"})

            Case "S_Location"
                dt.Rows.Add({"A", "Main road - urban"})
                dt.Rows.Add({"B", "Main road - suburban"})
                dt.Rows.Add({"C", "Light Road"})
                dt.Rows.Add({"D", "Footpath or verger"})
                dt.Rows.Add({"E", "Fields"})

            Case "SI_InspectionDir"
                dt.Rows.Add({"D", "von oben, in Fliessrichtung"})
                dt.Rows.Add({"U", "von unten, gegen Fliessrichtung"})

            Case "SI_ReasonOfInspection"
                dt.Rows.Add({"A", "Specific problems on the sewer system related to strucutral or service condition defects"})
                dt.Rows.Add({"B", "Specific problems on the sewer system related to infiltration"})
                dt.Rows.Add({"C", "Assessment of complete remedial or renovation works"})
                dt.Rows.Add({"D", "Pre-adoption - normally new sewers for adoption (SfA)"})
                dt.Rows.Add({"E", "Pre-acceptance - new sewers (direct contract) costructed by sewerage undertakers"})
                dt.Rows.Add({"F", "Sample survey to determine asset condition"})
                dt.Rows.Add({"G", "Associated with future capital scheme including Drainage Area Planning"})
                dt.Rows.Add({"H", "REsurvey for any reason"})
                dt.Rows.Add({"X", "Other (state in Comments)"})
                dt.Rows.Add({"Z", "Not known"})

            Case "SI_Weather"
                dt.Rows.Add({"1", "Dry"})
                dt.Rows.Add({"2", "Heavy Rain"})
                dt.Rows.Add({"3", "Light Rain"})
                dt.Rows.Add({"4", "Showers"})
                dt.Rows.Add({"5", "Snow"})

            ' Only the codes 3, 4 and 6 are offered; the numbers in between have no entry in this
            ' list.
            Case "SI_TapeLocation"
                dt.Rows.Add({"3", "CD-ROM"})
                dt.Rows.Add({"4", "DVD-ROM"})
                dt.Rows.Add({"6", "Sonst. Datenträger"})
            ' Codes start at "0", unlike the neighbouring lists that start at "1".
            Case "SI_Spare3"
                dt.Rows.Add({"0", "Satellitenkamera"})
                dt.Rows.Add({"1", "Schiebekamera"})
                dt.Rows.Add({"2", "selbstfahrende Kamera"})
                dt.Rows.Add({"3", "andere Kameratechnik"})
            Case "SI_AxialRef"
                dt.Rows.Add({"1", "Mittelpunkt des Startschachtes"})
                dt.Rows.Add({"2", "Innenseite der Wand am Anfangsknoten"})
                dt.Rows.Add({"3", "Scheitel des Haltungsendes innerhalb des Anfangsknotens"})
                dt.Rows.Add({"4", "Mittelpunk zwischen der ankommenden und abgehenden Leitung, gemessen entlang des Gerinnes"})
            ' Six handling options are offered, coded "1" to "6" in list order.
            Case "SI_WaterDrainage"
                dt.Rows.Add({"1", "keine Massnahmen getroffen"})
                dt.Rows.Add({"2", "Zufluss von oberhalb gesperrt"})
                dt.Rows.Add({"3", "Zufluss von oberhalb teilweise gesperrt"})
                dt.Rows.Add({"4", "Seitenzuläufe abgesperrt"})
                dt.Rows.Add({"5", "Zufluss von unterhalb gesperrt (Rückstau)"})
                dt.Rows.Add({"6", "andere Massnahme getroffen"})
        End Select
        ' Marks every added row as Unchanged, so the table starts with no pending changes. Without
        ' it, RowState checks or GetChanges on the bound table would report all list entries as
        ' new edits.
        dt.AcceptChanges()
        ' Binding to the table with no data member makes band 0 the table's rows, which the column
        ' lookups below rely on. ID and Value exist there because they were created above, even
        ' when no rows were added.
        combo.SetDataBinding(dt, Nothing)
        ' With these two members, the combo's Value reports the code and its displayed text shows
        ' the label. For example, picking Schacht yields the value "0".
        combo.ValueMember = "ID"
        combo.DisplayMember = "Value"
        ' Hiding the code column leaves the label as the only visible column in the drop-down.
        combo.DisplayLayout.Bands(0).Columns("ID").Hidden = True
        ' A fixed width of 400 and an empty caption make the drop-down a single wide column with
        ' no visible header text.
        combo.DisplayLayout.Bands(0).Columns("Value").Width = 400
        combo.DisplayLayout.Bands(0).Columns("Value").Header.Caption = ""
        ' The bold 25-point font is set on the whole layout's appearance, so it affects every
        ' visible cell, not just one column.
        combo.DisplayLayout.Appearance.FontData.Bold = Infragistics.Win.DefaultableBoolean.True
        combo.DisplayLayout.Appearance.FontData.SizeInPoints = 25

        ' The new control is not added to any form or parent here; the caller has to place it and
        ' dispose of it.
        Return combo
    End Function
#End Region

End Class

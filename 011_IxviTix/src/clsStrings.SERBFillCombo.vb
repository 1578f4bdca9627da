' Builds a drop-down combo preloaded with a fixed pick-list for one sewer pipe or inspection
' field. The caller passes a field key, and the function fills a two-column DataTable with
' code/text pairs chosen by that key. It then binds the table to a new UltraCombo, so the hidden
' ID column is the stored value and the Value column is what the user sees, styles the dropdown
' and returns it. No state is kept between calls: each call builds its own table and control.
Imports Infragistics.Win
Partial Public Class clsStrings

#Region "SEWERAGE ENGINEERING - EN - [Rev 03.09.07]"

    '+++ Beschreibung der Haltung +++ Pipe (Duct; Channel) Data +++

    '+++ Details der Inspektion +++ Inspection Details +++

#End Region

#Region "SEWER-ENGINEERING - DE - [Rev. 03.09.07]"
    '++++ SERB ++++

    Public Function SERB_FillCombo(ByVal field As String) As Infragistics.Win.UltraWinGrid.UltraCombo
        ' A new control is created on every call and handed back unattached, so the caller owns it
        ' and must place it on a form or in a grid itself.
        Dim cmbSERB As New Infragistics.Win.UltraWinGrid.UltraCombo
        Dim _valuelist As New clsValuelist
        ' The table has exactly two string columns, and both names are looked up again by key when
        ' the combo is configured below, so renaming either one here breaks the ValueMember,
        ' DisplayMember and column lookups at the end.
        Dim dt As System.Data.DataTable
        dt = New System.Data.DataTable
        dt.Columns.Add("ID", GetType(System.String))
        dt.Columns.Add("Value", GetType(System.String))
        ' The key picks which rows are added; a key that matches no Case leaves the table with its
        ' two columns but no rows, and the combo comes back empty rather than raising an error.
        Select Case field
            ' Here and in several lists below the ID repeats the visible text, so the value stored
            ' for a pick is the text itself, and changing its wording changes the stored value.
            Case "S_SectionType"
                dt.Rows.Add(New Object() {"fekalna kanalizacija", "fekalna kanalizacija"})
                dt.Rows.Add(New Object() {"oborinska kanalizacija", "oborinska kanalizacija"})
                dt.Rows.Add(New Object() {"industrijska kanalizacija", "industrijska kanalizacija"})
                dt.Rows.Add(New Object() {"mješoviti sustav", "mješoviti sustav"})
            ' Numeric codes are stored as strings, so picking "Anschlussleitung" yields the value
            ' "2", not the number 2.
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
            ' Short letter codes are the stored values, while the longer descriptions are only
            ' shown in the list.
            Case "S_Lining"
                dt.Rows.Add(New Object() {"AIBITR", "Bitumenanstrich im gesamten Raum"})
                dt.Rows.Add(New Object() {"AIBITS", "Bitumenanstrich an der Sohle"})
                dt.Rows.Add(New Object() {"AIBITW", "Bitumenanstrich im Bereich der Wandung"})
                dt.Rows.Add(New Object() {"AIKHR", "Kunstharzbeschichtung im gesamten Innenraum"})
                dt.Rows.Add(New Object() {"AIKHS", "Kunstharzbeschichtung im Bereich der Sohle"})
                dt.Rows.Add(New Object() {"AIKHW", "Kunstharzbeschichtung im Bereich der Wandung"})
                dt.Rows.Add(New Object() {"KKR", "Auskleidung mit Kanalklinkern"})
                dt.Rows.Add(New Object() {"ZMR", "Zementmörtelauskleidung"})
            ' The nine methods are coded "1" to "9" in the order they are added, which is also the
            ' order they appear in the dropdown.
            Case "S_LiningMethod"
                dt.Rows.Add(New Object() {"1", "Auskleidung werksseitig eingebracht"})
                dt.Rows.Add(New Object() {"2", "Spritzwasserauskleidung"})
                dt.Rows.Add(New Object() {"3", "Vor-Ort-Auskleidung"})
                dt.Rows.Add(New Object() {"4", "Abschnittsweise Auskleidung"})
                dt.Rows.Add(New Object() {"5", "Auskleidung mittels einzelner Rohre"})
                dt.Rows.Add(New Object() {"6", "Schlauchrelining"})
                dt.Rows.Add(New Object() {"7", "Auskleidung mittels Endlosrohren"})
                dt.Rows.Add(New Object() {"8", "Close-Fit-Auskleidung"})
                dt.Rows.Add(New Object() {"9", "Wickelrohrrelining"})
            ' This list and the S_Spare3 list share codes "1" and "2" with the same text, but code
            ' "3" means something different in each, so a stored "3" must be read against its own
            ' field.
            Case "S_Spare4"
                dt.Rows.Add(New Object() {"1", "aus Plänen"})
                dt.Rows.Add(New Object() {"2", "aus Stammdaten"})
                dt.Rows.Add(New Object() {"3", "Feststellung von Ort"})
            Case "S_Spare3"
                dt.Rows.Add(New Object() {"1", "aus Plänen"})
                dt.Rows.Add(New Object() {"2", "aus Stammdaten"})
                dt.Rows.Add(New Object() {"3", "Gemessen am Knoten"})
                dt.Rows.Add(New Object() {"4", "Querschnittsvermessung"})
            ' Node-type codes start at "0", unlike most lists here, and the end-node list below
            ' repeats these same three rows.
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
            ' Diameters are stored as text, so they keep the order they were added in, and any
            ' comparison on the stored value is a string comparison, not a numeric one.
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
            ' The width list holds the same sixteen sizes as the diameter list above, entry for
            ' entry.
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
            ' Two entries only; the ID equals the shown text here too.
            Case "SI_Cleaned"
                dt.Rows.Add(New Object() {"Ne čistiti", "Ne čistiti"})
                dt.Rows.Add(New Object() {"Očistiti", "Očistiti"})
            Case "S_SectionType"
                dt.Rows.Add(New Object() {"A", "A"})
                dt.Rows.Add(New Object() {"B", "B"})
                dt.Rows.Add(New Object() {"C", "C"})
                dt.Rows.Add(New Object() {"Z", "Not known"})
            ' Location codes run from "A" to "E", one letter per description.
            Case "S_Location"
                dt.Rows.Add(New Object() {"A", "Main road - urban"})
                dt.Rows.Add(New Object() {"B", "Main road - suburban"})
                dt.Rows.Add(New Object() {"C", "Light Road"})
                dt.Rows.Add(New Object() {"D", "Footpath or verger"})
                dt.Rows.Add(New Object() {"E", "Fields"})
            ' Single letters are the stored values for the two viewing directions.
            Case "SI_InspectionDir"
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
            ' Weather codes "1" to "5" follow the order the rows are added.
            Case "SI_Weather"
                dt.Rows.Add(New Object() {"1", "Dry"})
                dt.Rows.Add(New Object() {"2", "Heavy Rain"})
                dt.Rows.Add(New Object() {"3", "Light Rain"})
                dt.Rows.Add(New Object() {"4", "Showers"})
                dt.Rows.Add(New Object() {"5", "Snow"})
            ' The codes skip "1", "2" and "5", so the stored value is not the row position:
            ' picking "Sonst. Datenträger", the third row, stores "6".
            Case "SI_TapeLocation"
                dt.Rows.Add(New Object() {"3", "CD-ROM"})
                dt.Rows.Add(New Object() {"4", "DVD-ROM"})
                dt.Rows.Add(New Object() {"6", "Sonst. Datenträger"})
            ' Camera codes start at "0", so the fourth row stores "3".
            Case "SI_Spare3"
                dt.Rows.Add(New Object() {"0", "Satellitenkamera"})
                dt.Rows.Add(New Object() {"1", "Schiebekamera"})
                dt.Rows.Add(New Object() {"2", "selbstfahrende Kamera"})
                dt.Rows.Add(New Object() {"3", "andere Kameratechnik"})
            ' Four reference points coded "1" to "4"; the stored code is what later reads of this
            ' field see.
            Case "SI_AxialRef"
                dt.Rows.Add(New Object() {"1", "Mittelpunkt des Startschachtes"})
                dt.Rows.Add(New Object() {"2", "Innenseite der Wand am Anfangsknoten"})
                dt.Rows.Add(New Object() {"3", "Scheitel des Haltungsendes innerhalb des Anfangsknotens"})
                dt.Rows.Add(New Object() {"4", "Mittelpunk zwischen der ankommenden und abgehenden Leitung, gemessen entlang des Gerinnes"})
            ' Six measures coded "1" to "6" in list order.
            Case "SI_WaterDrainage"
                dt.Rows.Add(New Object() {"1", "keine Massnahmen getroffen"})
                dt.Rows.Add(New Object() {"2", "Zufluss von oberhalb gesperrt"})
                dt.Rows.Add(New Object() {"3", "Zufluss von oberhalb teilweise gesperrt"})
                dt.Rows.Add(New Object() {"4", "Seitenzuläufe abgesperrt"})
                dt.Rows.Add(New Object() {"5", "Zufluss von unterhalb gesperrt (Rückstau)"})
                dt.Rows.Add(New Object() {"6", "andere Massnahme getroffen"})
        End Select
        ' Marks every added row as Unchanged instead of Added, so the table has no pending changes
        ' when it is bound, and GetChanges on it returns nothing.
        dt.AcceptChanges()
        ' Passing Nothing as the data member binds the table itself, which gives a single flat
        ' band; that is why the column settings below only touch Bands(0).
        cmbSERB.SetDataBinding(dt, Nothing)
        ' The value read back from the combo comes from ID, and the text shown in the edit portion
        ' comes from Value.
        cmbSERB.ValueMember = "ID"
        cmbSERB.DisplayMember = "Value"
        ' Hiding ID leaves only the description column visible in the dropdown, although ID still
        ' supplies the value.
        cmbSERB.DisplayLayout.Bands(0).Columns("ID").Hidden = True
        cmbSERB.DisplayLayout.Bands(0).Columns("Value").Width = 400
        ' An empty caption leaves the lone visible column with no header text.
        cmbSERB.DisplayLayout.Bands(0).Columns("Value").Header.Caption = ""
        ' Bold and 25-point text is set on the layout appearance, so it applies to the dropdown
        ' rows this layout draws.
        cmbSERB.DisplayLayout.Appearance.FontData.Bold = DefaultableBoolean.True
        cmbSERB.DisplayLayout.Appearance.FontData.SizeInPoints = 25
        Return cmbSERB
    End Function

#End Region

End Class

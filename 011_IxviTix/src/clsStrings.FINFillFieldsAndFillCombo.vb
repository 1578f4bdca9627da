' Sets up Finnish field definitions and dropdown lists on the shared clsStrings state.
' FIN_fillFields writes the language and the default template and catalog names into class-level
' members. It then rebuilds arrClsField and gives each field object a key, caption, maximum length
' and type tag. FIN_FillCombo takes a field key and returns a new UltraCombo bound to a two-column
' table of codes and display texts. The Key strings set in FIN_fillFields are the same strings
' FIN_FillCombo matches, so a caller can pass a field's Key to get its list. FIN_FillCombo reads
' none of the state FIN_fillFields writes, so the two can be called in either order.
Imports System.Data.OleDb
Imports Nini.Config
Imports Nini
Imports System.Globalization.CultureInfo
Imports System.Security.Permissions
Imports System.Runtime.InteropServices
Imports System.Data.Odbc
Imports System.Resources
Imports System.Reflection.Assembly


Partial Public Class clsStrings

    'fields for VB.Net

    'fields for ValvaRia database


    'other variables

    Public Sub FIN_fillFields()

        ' The three template defaults and SI_InspTemplate all get the same section name, and the
        ' MH catalog is the only catalog default that differs from the others.
        P_Language = "finland"
        P_DefTemplateSection = "KIINTEISTÖ"
        P_DefCatalogSection = "obs_finnish.mdb"
        P_DefTemplateSat = "KIINTEISTÖ"
        P_DefCatalogSat = "obs_finnish.mdb"
        P_DefTemplateMH = "KIINTEISTÖ"
        P_DefCatalogMH = "MH.mdb"

        ' SI_CatName and SI_InspTemplate repeat the section defaults set just above.
        SI_CatName = "obs_finnish.mdb"
        SI_InspTemplate = "KIINTEISTÖ"


        ' ReDim without Preserve drops any earlier contents and gives indexes 0 to 19, which is
        ' twenty slots; the assignments below fill indexes 0 through 18.
        ReDim arrClsField(19)

        'Finland
        arrClsField(0) = S_City
        ' Each Key is the field's own name as a string, and FIN_FillCombo uses the same strings as
        ' its Case labels, so passing Key returns that field's list.
        S_City.Key = "S_City"
        S_City.Caption = "Kaupunki / paikkakunta"
        S_City.Length = 50
        S_City.Type = "String"

        arrClsField(1) = S_Situation
        S_Situation.Key = "S_Situation"
        S_Situation.Caption = "Sijainti"
        S_Situation.Length = 50
        S_Situation.Type = "String"

        arrClsField(2) = S_StartStreet
        S_StartStreet.Key = "S_StartStreet"
        S_StartStreet.Caption = "Katu"
        S_StartStreet.Length = 50
        S_StartStreet.Type = "String"

        arrClsField(3) = S_Sectionname
        S_Sectionname.Key = "S_Sectionname"
        S_Sectionname.Caption = "Putken Tunnus"
        S_Sectionname.Length = 10
        S_Sectionname.Type = "String"

        arrClsField(4) = S_PipeDia
        S_PipeDia.Key = "S_PipeDia"
        S_PipeDia.Caption = "Koko [mm]"
        ' Length 4 fits the longest entry in this key's combo list, "2000", and the type tag is
        ' "Int" even though the combo stores its sizes as strings.
        S_PipeDia.Length = 4
        S_PipeDia.Type = "Int"

        arrClsField(5) = S_PipeWidth
        S_PipeWidth.Key = "S_PipeWidth"
        S_PipeWidth.Caption = "Leveys [mm]"
        S_PipeWidth.Length = 4
        S_PipeWidth.Type = "Int"

        arrClsField(6) = S_StartNode
        S_StartNode.Key = "S_StartNode"
        S_StartNode.Caption = "Aloituspiste"
        S_StartNode.Length = 10
        S_StartNode.Type = "String"

        arrClsField(7) = S_PipeShape
        S_PipeShape.Key = "S_PipeShape"
        S_PipeShape.Caption = "Muoto"
        ' Length 17 equals the longest shape entry, "Pisaran muotoinen", which is 7 letters, a
        ' space and 9 letters.
        S_PipeShape.Length = 17
        S_PipeShape.Type = "List"

        arrClsField(8) = S_EndNode
        S_EndNode.Key = "S_EndNode"
        S_EndNode.Caption = "Lopetuspiste"
        S_EndNode.Length = 10
        S_EndNode.Type = "String"

        arrClsField(9) = S_PipeMaterial
        S_PipeMaterial.Key = "S_PipeMaterial"
        S_PipeMaterial.Caption = "Materiaali"
        ' Length 11 matches "Pinnoitettu", the longest material name in this key's list.
        S_PipeMaterial.Length = 11
        S_PipeMaterial.Type = "List"

        arrClsField(10) = S_SectionType
        S_SectionType.Key = "S_SectionType"
        S_SectionType.Caption = "Putken käyttö"
        S_SectionType.Length = 1
        S_SectionType.Type = "String"

        arrClsField(11) = SI_InspName
        SI_InspName.Key = "SI_InspName"
        SI_InspName.Caption = "Insp. #"
        SI_InspName.Length = 1
        SI_InspName.Type = "String"

        arrClsField(12) = SI_InspectionDir
        SI_InspectionDir.Key = "SI_InspectionDir"
        SI_InspectionDir.Caption = "Tutkimuksen suunta"
        ' Length 1 fits the one-letter codes U and D that FIN_FillCombo stores as the value for
        ' this key.
        SI_InspectionDir.Length = 1
        SI_InspectionDir.Type = "List"

        arrClsField(13) = SI_Operator
        SI_Operator.Key = "SI_Operator"
        SI_Operator.Caption = "Yritys / kuvaaja"
        SI_Operator.Length = 12
        SI_Operator.Type = "String"

        arrClsField(14) = SI_InspDate
        SI_InspDate.Key = "SI_InspDate"
        SI_InspDate.Caption = "PVM."
        SI_InspDate.Length = 6
        SI_InspDate.Type = "Date"

        arrClsField(15) = SI_InspectionStartTime
        SI_InspectionStartTime.Key = "SI_InspectionStartTime"
        SI_InspectionStartTime.Caption = "Aloitusaika"
        SI_InspectionStartTime.Length = 4
        SI_InspectionStartTime.Type = "Time"

        arrClsField(16) = SI_ReasonOfInspection
        SI_ReasonOfInspection.Key = "SI_ReasonOfInspection"
        SI_ReasonOfInspection.Caption = "Inspeksjonsformål"
        ' Length 1 fits the single-letter codes A to J and Z in the ID column of this key's list.
        SI_ReasonOfInspection.Length = 1
        SI_ReasonOfInspection.Type = "String"

        arrClsField(17) = SI_Memo
        SI_Memo.Key = "SI_Memo"
        SI_Memo.Caption = "Huomautus"
        SI_Memo.Length = 500
        SI_Memo.Type = "String"

        ' This is the last slot assigned here, index 18.
        arrClsField(18) = SI_Cleaned
        SI_Cleaned.Key = "SI_Cleaned"
        SI_Cleaned.Caption = "Puhdistettu"
        SI_Cleaned.Length = 500
        SI_Cleaned.Type = "String"

    End Sub

    ''' <summary>
    ''' Builds a new UltraCombo and a new table on every call, so no two callers share a control or
    ''' its data. The combo returns the ID column and shows the Value column. If the key matches no
    ''' Case, the combo is still bound to the empty two-column table, so the column setup at the end
    ''' still finds "ID" and "Value".
    ''' </summary>
    Public Function FIN_FillCombo(ByVal field As String) As Infragistics.Win.UltraWinGrid.UltraCombo

        'Finland
        FIN_FillCombo = New Infragistics.Win.UltraWinGrid.UltraCombo

        ' Both columns hold strings, so entries that look numeric, such as "75", stay text.
        Dim combodata As New DataTable
        combodata.Columns.Add(New DataColumn("ID", GetType(System.String)))
        combodata.Columns.Add(New DataColumn("Value", GetType(System.String)))

        ' Each Case adds rows in the order they appear in the dropdown. In most lists ID and Value
        ' are the same, so the stored value is the visible text. Code lists such as
        ' SI_InspectionDir store a short code instead: choosing "Myötävirtaan" yields "D".
        Select Case field

            ' "S_SectionUse", "SI_Camera" and "SI_Weather" have no entry in arrClsField; these
            ' lists are built only when a caller passes those strings directly.
            Case "S_SectionUse"
                combodata.Rows.Add("C", "Combined")
                combodata.Rows.Add("F", "Foul")
                combodata.Rows.Add("S", "Surface Water")
                combodata.Rows.Add("T", "Trade Effluent")
                combodata.Rows.Add("W", "Watercourse (effluent)")
                combodata.Rows.Add("X", "Other (State in Comments field)")
                combodata.Rows.Add("Z", "Not known")

            Case "S_PipeShape"
                combodata.Rows.Add("Pyöreä", "Pyöreä")
                combodata.Rows.Add("Munan muotoinen", "Munan muotoinen")
                combodata.Rows.Add("Pisaran muotoinen", "Pisaran muotoinen")
                combodata.Rows.Add("Suorakaide", "Suorakaide")
                combodata.Rows.Add("Muu", "Muu")
            Case "SI_Camera"
                combodata.Rows.Add("Ridgid", "Ridgid")
                combodata.Rows.Add("Zoom TV", "Zoom TV")

            Case "S_PipeMaterial"
                combodata.Rows.Add("Betoni", "Betoni")
                combodata.Rows.Add("Ruukku", "Ruukku")
                combodata.Rows.Add("Muovi", "Muovi")
                combodata.Rows.Add("Pinnoitettu", "Pinnoitettu")
                combodata.Rows.Add("Valurauta", "Valurauta")
                combodata.Rows.Add("Teräs", "Teräs")
                combodata.Rows.Add("Tiili", "Tiili")
                combodata.Rows.Add("Rosteri", "Rosteri")
                combodata.Rows.Add("Kupari", "Kupari")

            ' S_PipeWidth and S_PipeDia carry the same 31 sizes, from 75 to 2000, so a change to
            ' one list needs the same change to the other to keep them alike.
            Case "S_PipeWidth"
                combodata.Rows.Add("75", "75")
                combodata.Rows.Add("90", "90")
                combodata.Rows.Add("100", "100")
                combodata.Rows.Add("110", "110")
                combodata.Rows.Add("125", "125")
                combodata.Rows.Add("150", "150")
                combodata.Rows.Add("160", "160")
                combodata.Rows.Add("180", "180")
                combodata.Rows.Add("200", "200")
                combodata.Rows.Add("225", "225")
                combodata.Rows.Add("230", "230")
                combodata.Rows.Add("250", "250")
                combodata.Rows.Add("300", "300")
                combodata.Rows.Add("315", "315")
                combodata.Rows.Add("350", "350")
                combodata.Rows.Add("375", "375")
                combodata.Rows.Add("380", "380")
                combodata.Rows.Add("400", "400")
                combodata.Rows.Add("450", "450")
                combodata.Rows.Add("500", "500")
                combodata.Rows.Add("600", "600")
                combodata.Rows.Add("700", "700")
                combodata.Rows.Add("800", "800")
                combodata.Rows.Add("900", "900")
                combodata.Rows.Add("1000", "1000")
                combodata.Rows.Add("1100", "1100")
                combodata.Rows.Add("1200", "1200")
                combodata.Rows.Add("1300", "1300")
                combodata.Rows.Add("1600", "1600")
                combodata.Rows.Add("1800", "1800")
                combodata.Rows.Add("2000", "2000")
            Case "S_PipeDia"
                combodata.Rows.Add("75", "75")
                combodata.Rows.Add("90", "90")
                combodata.Rows.Add("100", "100")
                combodata.Rows.Add("110", "110")
                combodata.Rows.Add("125", "125")
                combodata.Rows.Add("150", "150")
                combodata.Rows.Add("160", "160")
                combodata.Rows.Add("180", "180")
                combodata.Rows.Add("200", "200")
                combodata.Rows.Add("225", "225")
                combodata.Rows.Add("230", "230")
                combodata.Rows.Add("250", "250")
                combodata.Rows.Add("300", "300")
                combodata.Rows.Add("315", "315")
                combodata.Rows.Add("350", "350")
                combodata.Rows.Add("375", "375")
                combodata.Rows.Add("380", "380")
                combodata.Rows.Add("400", "400")
                combodata.Rows.Add("450", "450")
                combodata.Rows.Add("500", "500")
                combodata.Rows.Add("600", "600")
                combodata.Rows.Add("700", "700")
                combodata.Rows.Add("800", "800")
                combodata.Rows.Add("900", "900")
                combodata.Rows.Add("1000", "1000")
                combodata.Rows.Add("1100", "1100")
                combodata.Rows.Add("1200", "1200")
                combodata.Rows.Add("1300", "1300")
                combodata.Rows.Add("1600", "1600")
                combodata.Rows.Add("1800", "1800")
                combodata.Rows.Add("2000", "2000")


            ' Every entry here uses the same text for ID and Value, so the stored value is the
            ' full word.
            Case "S_SectionType"
                combodata.Rows.Add("Jätevesi", "Jätevesi")
                combodata.Rows.Add("Sadevesi", "Sadevesi")
                combodata.Rows.Add("Salaoja", "Salaoja")
                combodata.Rows.Add("Sekavesi", "Sekavesi")
                combodata.Rows.Add("Hulevesi", "Hulevesi")
                combodata.Rows.Add("Vesijohto", "Vesijohto")
                combodata.Rows.Add("Raakavesi", "Raakavesi")

            Case "S_Situation"
                combodata.Rows.Add("Tie", "Tie")
                combodata.Rows.Add("Kävelytie", "Kävelytie")
                combodata.Rows.Add("Nurmikko", "Nurmikko")
                combodata.Rows.Add("Pihaalue", "Pihaalue")
                combodata.Rows.Add("Pelto", "Pelto")
                combodata.Rows.Add("Rataalue", "Rataalue")


            ' Only two rows exist here, so the stored value is always "U" or "D" when the user
            ' picks from this list.
            Case "SI_InspectionDir"
                combodata.Rows.Add("U", "Vastavirtaan")
                combodata.Rows.Add("D", "Myötävirtaan")

            ' Eleven entries, each keyed by a single letter, with Z used for the last choice.
            Case "SI_ReasonOfInspection"
                combodata.Rows.Add("A", "Sluttkontroll for nyanlegg")
                combodata.Rows.Add("B", "Kontroll ved garantitidens utløp")
                combodata.Rows.Add("C", "Rutinekontroll ved garantitidens utløp")
                combodata.Rows.Add("D", "Mistanke om materialtekniske problemer")
                combodata.Rows.Add("E", "Mistanke om driftsmessige problemer")
                combodata.Rows.Add("F", "Mistanke om innlekkingsproblemer")
                combodata.Rows.Add("G", "Sluttkontroll etter rehabilitering eller reparasjo")
                combodata.Rows.Add("H", "Eierskifte")
                combodata.Rows.Add("I", "Invisteringsplanlegging")
                combodata.Rows.Add("J", "Stikkprøve Undersøkelse")
                combodata.Rows.Add("Z", "Andre, se anmerkningsfelt")

            ' The stored value is one of the letters Y, N or Z, not the displayed word.
            Case "SI_Cleaned"
                combodata.Rows.Add("Y", "Kyllä")
                combodata.Rows.Add("N", "Ei")
                combodata.Rows.Add("Z", "Ei tietoa")

            Case "SI_Weather"
                combodata.Rows.Add("1", "Dry")
                combodata.Rows.Add("2", "Heavy Rain")
                combodata.Rows.Add("3", "Light Rain")
                combodata.Rows.Add("4", "Showers")
                combodata.Rows.Add("5", "Snow")

        End Select

        ' AcceptChanges marks the added rows as unchanged, so the bound table starts with no
        ' pending row states.
        combodata.AcceptChanges()
        ' Passing Nothing as the data member binds the table itself. ValueMember and DisplayMember
        ' name the two columns created above, so renaming a column means changing these strings
        ' and the Bands(0) lookups as well.
        FIN_FillCombo.SetDataBinding(combodata, Nothing)
        FIN_FillCombo.ValueMember = "ID"
        FIN_FillCombo.DisplayMember = "Value"
        ' Bands(0) is the single band of the flat table. Hiding ID leaves only the text column
        ' visible in the dropdown, which has a blank header, is 400 wide and is drawn in 25 point
        ' bold.
        FIN_FillCombo.DisplayLayout.Bands(0).Columns("ID").Hidden = True
        FIN_FillCombo.DisplayLayout.Bands(0).Columns("Value").Width = 400
        FIN_FillCombo.DisplayLayout.Bands(0).Columns("Value").Header.Caption = ""
        FIN_FillCombo.DisplayLayout.Appearance.FontData.Bold = Infragistics.Win.DefaultableBoolean.True
        FIN_FillCombo.DisplayLayout.Appearance.FontData.SizeInPoints = 25

    End Function


End Class

' Supplies the data behind an entry screen for pipe-section and inspection records. NorsokFillGrid
' turns a field key into a two-column Key/Value table of allowed codes and their display text.
' ESfillFields rebuilds the shared arrClsField array and sets the key, caption, length and type of
' each field object stored in it. The two halves meet through the key strings: every field that
' ESfillFields marks with Type "List" has a Key that matches a Case label in NorsokFillGrid, so a
' caller can pass that Key straight in to get its choices. S_PipeDia and S_PipeWidth also have
' code tables, although their Type is "Int".
Partial Public Class clsStrings

    ''' <summary>
    ''' Builds a new table on each call, so a caller can edit or bind the result without changing
    ''' what later calls return. A key that matches no Case still yields a table with both columns
    ''' but zero rows, not an error.
    ''' </summary>
    Public Function NorsokFillGrid(ByVal field As String) As DataTable
        Dim dt As New DataTable
        ' Both columns are String, so codes that look numeric, such as the diameters or weather
        ' digits, are stored and compared as text: "80", not 80.
        dt.Columns.Add("Key", GetType(String))
        dt.Columns.Add("Value", GetType(String))

        ' Rows are added in the order written below, and that insertion order is the row order of
        ' the returned table.
        Select Case field
            Case "S_SectionUse"
                dt.Rows.Add("C", "Combined")
                dt.Rows.Add("F", "Foul")
                dt.Rows.Add("S", "Surface Water")
                dt.Rows.Add("T", "Trade Effluent")
                dt.Rows.Add("W", "Watercourse (effluent)")
                dt.Rows.Add("X", "Other (State in Comments field)")
                dt.Rows.Add("Z", "Not known")
            Case "S_PipeShape"
                ' Each shape code is a single letter, which fits the Length of 1 that ESfillFields
                ' gives S_PipeShape.
                dt.Rows.Add("S", "sirkulært")
                dt.Rows.Add("R", "rektangulært")
                dt.Rows.Add("F", "firkantet")
                dt.Rows.Add("E", "eggformet")
                dt.Rows.Add("Z", "Andre, se anmerkningsfelt")
            Case "S_PipeMaterial"
                ' Material codes are two or three letters, for example "SJ" and "BET". All fit
                ' within the Length of 3 that ESfillFields sets on S_PipeMaterial.
                dt.Rows.Add("BET", "Betong")
                dt.Rows.Add("BAB", "Betong andre betegn.")
                dt.Rows.Add("BKA", "Betong kanal")
                dt.Rows.Add("BMU", "Betong mufferør")
                dt.Rows.Add("BTR", "Betong trykkrør")
                dt.Rows.Add("PLA", "Plast")
                dt.Rows.Add("PPP", "Polypropylen")
                dt.Rows.Add("PVC", "Polyvinylklorid")
                dt.Rows.Add("LER", "Leirrør")
                dt.Rows.Add("TEG", "Teglstein")
                dt.Rows.Add("AGT", "Glaserte teglrør")
                dt.Rows.Add("ATK", "Teglstein kanal")
                dt.Rows.Add("SJ", "Støpejern")
                dt.Rows.Add("SJG", "Støpejern, grått")
                dt.Rows.Add("SJK", "Støpejern, duktilt")
                dt.Rows.Add("MGA", "Galvanisiert stål")
                dt.Rows.Add("MST", "Stål")
                dt.Rows.Add("GUP", "Glassfib. arm. ume.")
                dt.Rows.Add("AAS", "Asbest - sement")
                dt.Rows.Add("ABS", "ABS - rør")
                dt.Rows.Add("ATF", "Tjærefibre")
                dt.Rows.Add("ATR", "Trerør")
                dt.Rows.Add("AND", "Andre")
            Case "S_PipeDia"
                ' Key and Value are identical in this list, so a lookup returns the size itself as
                ' text. The widest entry, "1000", has four characters, which matches the Length of
                ' 4 on S_PipeDia.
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
                ' These are the same sixteen sizes as S_PipeDia, held as a separate copy, so a
                ' size added to one list does not appear in the other unless both are edited.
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
            Case "S_SectionType"
                ' A, B and C display as themselves; only Z carries descriptive text.
                dt.Rows.Add("A", "A")
                dt.Rows.Add("B", "B")
                dt.Rows.Add("C", "C")
                dt.Rows.Add("Z", "Not known")
            Case "S_Location"
                dt.Rows.Add("A", "Main road - urban")
                dt.Rows.Add("B", "Main road - suburban")
                dt.Rows.Add("C", "Light Road")
                dt.Rows.Add("D", "Footpath or verger")
                dt.Rows.Add("E", "Fields")
            Case "S_Lining"
                ' Two-letter codes sit beside the three-letter XXX and ZZZ, and all of them fit
                ' the Length of 3 set on S_Lining.
                dt.Rows.Add("BL", "Bitumen")
                dt.Rows.Add("CL", "Cement")
                dt.Rows.Add("IS", "Soft inversion type liner")
                dt.Rows.Add("PL", "Plastic")
                dt.Rows.Add("RL", "Resin")
                dt.Rows.Add("XXX", "Other")
                dt.Rows.Add("ZZZ", "Not known")
                'inspection
            Case "SI_InspectionDir"
                ' U and D are the only two values offered for SI_InspectionDir, which matches that
                ' field's Length of 1.
                dt.Rows.Add("U", "Motstrøms")
                dt.Rows.Add("D", "Medstrøms")
                'surveys
            Case "SI_ReasonOfInspection"
                dt.Rows.Add("A", "Specific problems on the sewer system related to strucutral or service condition defects")
                dt.Rows.Add("B", "Specific problems on the sewer system related to infiltration")
                dt.Rows.Add("C", "Assessment of complete remedial or renovation works")
                dt.Rows.Add("D", "Pre-adoption - normally new sewers for adoption (SfA)")
                dt.Rows.Add("E", "Pre-acceptance - new sewers (direct contract) costructed by sewerage undertakers")
                dt.Rows.Add("F", "Sample survey to determine asset condition")
                dt.Rows.Add("G", "Associated with future capital scheme including Drainage Area Planning")
                dt.Rows.Add("H", "REsurvey for any reason")
                dt.Rows.Add("X", "Other (state in Comments)")
                dt.Rows.Add("Z", "Not known")
            Case "SI_Cleaned"
                ' Z gives an unknown answer besides Y and N, so the choice has three outcomes
                ' despite the caption "Pre-Cleaned (Y/N)" set on SI_Cleaned.
                dt.Rows.Add("Y", "Yes")
                dt.Rows.Add("N", "No")
                dt.Rows.Add("Z", "Not known")
            Case "SI_Weather"
                ' The weather codes are the digits 1 to 5, kept as strings like every other key.
                dt.Rows.Add("1", "Dry")
                dt.Rows.Add("2", "Heavy Rain")
                dt.Rows.Add("3", "Light Rain")
                dt.Rows.Add("4", "Showers")
                dt.Rows.Add("5", "Snow")
        End Select

        ' AcceptChanges marks every added row as Unchanged. A caller that checks RowState or calls
        ' GetChanges therefore sees only its own later edits, not these built-in entries.
        dt.AcceptChanges()

        Return dt
    End Function

    ''' <summary>
    ''' Assigns each field object to a fixed array index and then sets its Key, Caption, Length and
    ''' Type. NorsokFillGrid switches on these Key strings, so renaming a Key without renaming the
    ''' matching Case leaves that list field with an empty choice table.
    ''' </summary>
    Public Sub ESfillFields()

        ' ReDim without Preserve replaces the array, so the method starts from a fresh array each
        ' time it runs and must run before code reads arrClsField. Upper bound 44 gives 45 slots,
        ' and this method assigns indices 0 through 42.
        ReDim arrClsField(44)

        '#Survey
        '#SiteName
        arrClsField(0) = S_City
        S_City.Key = "S_City"
        S_City.Caption = "Lugar/Ciudad"
        S_City.Length = 50
        S_City.Type = "String"
        '#SiteStreet
        arrClsField(1) = S_StartStreet
        S_StartStreet.Key = "S_StartStreet"
        S_StartStreet.Caption = "Calle"
        S_StartStreet.Length = 50
        S_StartStreet.Type = "String"
        '#SiteContract (No., Customer)
        arrClsField(2) = S_Catchment
        S_Catchment.Key = "S_Catchment"
        S_Catchment.Caption = "Catchment"
        S_Catchment.Length = 10
        S_Catchment.Type = "String"
        '#SiteCustomer
        arrClsField(3) = S_Division
        S_Division.Key = "S_Division"
        S_Division.Caption = "Division"
        S_Division.Length = 1
        S_Division.Type = "Int"
        '#SiteDivision
        arrClsField(4) = S_Spare1
        S_Spare1.Key = "S_Spare1"
        S_Spare1.Caption = "District"
        S_Spare1.Length = 3
        S_Spare1.Type = "String"
        '#SiteSurveyor
        arrClsField(5) = S_SectionUse
        S_SectionUse.Key = "S_SectionUse"
        S_SectionUse.Caption = "Use"
        S_SectionUse.Length = 1
        ' Type "List" pairs with the "S_SectionUse" Case in NorsokFillGrid, whose codes are all
        ' single letters, matching Length 1.
        S_SectionUse.Type = "List"
        '#SiteEasting
        arrClsField(6) = S_PipeDia
        S_PipeDia.Key = "S_PipeDia"
        S_PipeDia.Caption = "Diámetro [mm]"
        S_PipeDia.Length = 4
        S_PipeDia.Type = "Int"
        '#SiteNorthing
        arrClsField(7) = S_PipeWidth
        S_PipeWidth.Key = "S_PipeWidth"
        S_PipeWidth.Caption = "Anchura [mm]"
        S_PipeWidth.Length = 4
        S_PipeWidth.Type = "Int"
        '#StartManHole
        arrClsField(8) = S_StartNode
        S_StartNode.Key = "S_StartNode"
        S_StartNode.Caption = "Pozo initio"
        S_StartNode.Length = 10
        S_StartNode.Type = "String"
        '#shape
        arrClsField(9) = S_PipeShape
        S_PipeShape.Key = "S_PipeShape"
        S_PipeShape.Caption = "Forma"
        S_PipeShape.Length = 1
        S_PipeShape.Type = "List"
        '#StartManHole depth
        arrClsField(10) = S_Spare2
        S_Spare2.Key = "S_Spare2"
        S_Spare2.Caption = "US MH Depth [m]"
        S_Spare2.Length = 4
        S_Spare2.Type = "Double"
        '#StartCover
        arrClsField(11) = S_Spare3
        S_Spare3.Key = "S_Spare3"
        S_Spare3.Caption = "US cover [m]"
        S_Spare3.Length = 5
        S_Spare3.Type = "Double"
        '#StartLevel
        arrClsField(12) = S_StartInvertAlt
        S_StartInvertAlt.Key = "S_StartInvertAlt"
        S_StartInvertAlt.Caption = "US Invert [m]"
        S_StartInvertAlt.Length = 5
        S_StartInvertAlt.Type = "Double"
        '#EndManHole
        arrClsField(13) = S_EndNode
        S_EndNode.Key = "S_EndNode"
        S_EndNode.Caption = "Pozo final"
        S_EndNode.Length = 10
        S_EndNode.Type = "String"
        '#EndManHole Depth
        arrClsField(14) = S_Spare4
        S_Spare4.Key = "S_Spare4"
        S_Spare4.Caption = "DS MH Depth [m]"
        S_Spare4.Length = 4
        S_Spare4.Type = "Double"
        '#EndCover
        arrClsField(15) = S_Spare5
        S_Spare5.Key = "S_Spare5"
        S_Spare5.Caption = "DS Cover [m]"
        S_Spare5.Length = 5
        S_Spare5.Type = "Double"
        '#EndLevel
        arrClsField(16) = S_EndInvertAlt
        S_EndInvertAlt.Key = "S_EndInvertAlt"
        S_EndInvertAlt.Caption = "DS Invert [m]"
        S_EndInvertAlt.Length = 5
        S_EndInvertAlt.Type = "Double"
        '#SiteGradient (=PelicanLocationReference)
        arrClsField(17) = S_PLR
        S_PLR.Key = "S_PLR"
        S_PLR.Caption = "PLR"
        S_PLR.Length = 11
        S_PLR.Type = "String"
        '#MainsMaterial
        arrClsField(18) = S_PipeMaterial
        S_PipeMaterial.Key = "S_PipeMaterial"
        S_PipeMaterial.Caption = "Material"
        S_PipeMaterial.Length = 3
        S_PipeMaterial.Type = "List"
        '#SiteStreet2
        arrClsField(19) = S_Lining
        S_Lining.Key = "S_Lining"
        S_Lining.Caption = "Lining"
        S_Lining.Length = 3
        S_Lining.Type = "List"
        '#Pipe Length
        arrClsField(20) = S_PipeLength
        S_PipeLength.Key = "S_PipeLength"
        S_PipeLength.Caption = "Pipe Length [m]"
        S_PipeLength.Length = 2
        S_PipeLength.Type = "Int"
        '#Length of Section
        arrClsField(21) = S_SectionLength
        S_SectionLength.Key = "S_SectionLength"
        S_SectionLength.Caption = "Sectionlength [m]"
        S_SectionLength.Length = 4
        S_SectionLength.Type = "Double"
        '#year laid
        arrClsField(22) = S_YearLayedText
        S_YearLayedText.Key = "S_YearLayedText"
        S_YearLayedText.Caption = "Year laid"
        S_YearLayedText.Length = 4
        S_YearLayedText.Type = "Int"
        ' Indices 23 to 25 have no marker comment. S_SectionType and S_Location are both List
        ' fields whose codes come from NorsokFillGrid.
        arrClsField(23) = S_SectionType
        S_SectionType.Key = "S_SectionType"
        S_SectionType.Caption = "Sewer Category"
        S_SectionType.Length = 1
        S_SectionType.Type = "List"
        arrClsField(24) = S_Location
        S_Location.Key = "S_Location"
        S_Location.Caption = "Lugar 2"
        S_Location.Length = 1
        S_Location.Type = "List"

        arrClsField(25) = S_Sectionname
        S_Sectionname.Key = "S_Sectionname"
        S_Sectionname.Caption = "Seccíon"
        S_Sectionname.Length = 50
        S_Sectionname.Type = "String"

        '##Insp
        'SI_InspName defPipeNumber
        arrClsField(26) = SI_InspName
        ' Index 26 starts the inspection fields, whose keys use the SI_ prefix rather than S_.
        SI_InspName.Key = "SI_InspName"
        SI_InspName.Caption = "Insp. #"
        SI_InspName.Length = 1
        SI_InspName.Type = "String"
        arrClsField(27) = SI_InspectionDir
        SI_InspectionDir.Key = "SI_InspectionDir"
        SI_InspectionDir.Caption = "Dir. Insp."
        SI_InspectionDir.Length = 1
        SI_InspectionDir.Type = "List"
        '#SystemType not needed
        '#VideoFormat not needed
        '#Operator
        arrClsField(28) = SI_Operator
        SI_Operator.Key = "SI_Operator"
        SI_Operator.Caption = "Operador"
        SI_Operator.Length = 12
        SI_Operator.Type = "String"
        '#Client
        arrClsField(29) = SI_ContractNumber
        SI_ContractNumber.Key = "SI_ContractNumber"
        SI_ContractNumber.Caption = "Contract #"
        SI_ContractNumber.Length = 8
        SI_ContractNumber.Type = "String"
        '#VideoReference
        arrClsField(30) = SI_JobNumber
        SI_JobNumber.Key = "SI_JobNumber"
        SI_JobNumber.Caption = "Job #"
        SI_JobNumber.Length = 10
        SI_JobNumber.Type = "String"
        '#Job
        arrClsField(31) = SI_InspDate
        SI_InspDate.Key = "SI_InspDate"
        SI_InspDate.Caption = "Fecha"
        SI_InspDate.Length = 6
        ' SI_InspDate has Type "Date" with Length 6, and SI_InspectionStartTime below has Type
        ' "Time" with Length 4. These are the only fields here with those two types.
        SI_InspDate.Type = "Date"
        '#StartDateTime
        arrClsField(32) = SI_InspectionStartTime
        SI_InspectionStartTime.Key = "SI_InspectionStartTime"
        SI_InspectionStartTime.Caption = "Hora"
        SI_InspectionStartTime.Length = 4
        SI_InspectionStartTime.Type = "Time"
        '#VideoNo
        arrClsField(33) = SI_VCRNumber1
        SI_VCRNumber1.Key = "SI_VCRNumber1"
        SI_VCRNumber1.Caption = "Tape #"
        SI_VCRNumber1.Length = 5
        SI_VCRNumber1.Type = "Int"
        '#Purpose
        arrClsField(34) = SI_Present
        SI_Present.Key = "SI_Present"
        SI_Present.Caption = "Present"
        SI_Present.Length = 100
        SI_Present.Type = "String"

        arrClsField(35) = SI_ReasonOfInspection
        SI_ReasonOfInspection.Key = "SI_ReasonOfInspection"
        SI_ReasonOfInspection.Caption = "Purpose"
        SI_ReasonOfInspection.Length = 1
        ' Under the caption "Purpose" this field draws the ten reason codes A to H, X and Z from
        ' NorsokFillGrid. Length 1 matches their single letters.
        SI_ReasonOfInspection.Type = "List"
        '#Surcharged leave
        arrClsField(36) = SI_Cleaned
        SI_Cleaned.Key = "SI_Cleaned"
        SI_Cleaned.Caption = "Pre-Cleaned (Y/N)"
        SI_Cleaned.Length = 1
        SI_Cleaned.Type = "List"
        '#weather as a suplier
        arrClsField(37) = SI_Weather
        SI_Weather.Key = "SI_Weather"
        SI_Weather.Caption = "Weather"
        SI_Weather.Length = 1
        SI_Weather.Type = "List"

        arrClsField(38) = SI_Vehicle
        SI_Vehicle.Key = "SI_Vehicle"
        SI_Vehicle.Caption = "Vehicle"
        SI_Vehicle.Length = 100
        SI_Vehicle.Type = "String"

        arrClsField(39) = SI_Camera
        SI_Camera.Key = "SI_Camera"
        SI_Camera.Caption = "Camera"
        SI_Camera.Length = "100"
        SI_Camera.Type = "String"

        arrClsField(40) = SI_Preset
        SI_Preset.Key = "SI_Preset"
        SI_Preset.Caption = "Preset"
        SI_Preset.Length = 6
        ' SI_Preset and SI_InspectedLength are both Double with Length 6, wider than the Length of
        ' 4 used for S_SectionLength.
        SI_Preset.Type = "Double"

        arrClsField(41) = SI_InspectedLength
        SI_InspectedLength.Key = "SI_InspectedLength"
        SI_InspectedLength.Caption = "Inspected Length"
        SI_InspectedLength.Length = 6
        SI_InspectedLength.Type = "Double"

        ' Index 42 is the last slot assigned here, and at 500 it has the largest Length of any
        ' field in this method.
        arrClsField(42) = SI_Memo
        SI_Memo.Key = "SI_Memo"
        SI_Memo.Caption = "observation general"
        SI_Memo.Length = 500
        SI_Memo.Type = "String"

    End Sub

End Class

' Sets up the Norwegian NORSOK profile for clsStrings. It stores a language label, default
' template and catalog names for the section, sat and MH settings, and the SI_ catalog and
' inspection template. It then rebuilds arrClsField as an ordered table of field descriptors. Each
' descriptor is placed at a fixed index and given a Key equal to its own variable name, a display
' caption, a length and a type tag. The tag is one of String, Int, Double, List, Date or Time.
' Anything reading arrClsField sees this layout only after the method has run.
Partial Public Class clsStrings

    ''' <summary>
    ''' Every value assigned here is a constant, so calling the method again overwrites earlier
    ''' profile settings with the same result.
    ''' </summary>
    Public Sub NorsokfillFields()

        P_Language = "Norway"

        ' The section and sat settings share one name, and each catalog is that template name with
        ' .mdb appended.
        P_DefTemplateSection = "ISO14001_NORSOK_NOR_NO_SEC"
        P_DefCatalogSection = "ISO14001_NORSOK_NOR_NO_SEC.mdb"
        P_DefTemplateSat = "ISO14001_NORSOK_NOR_NO_SEC"
        P_DefCatalogSat = "ISO14001_NORSOK_NOR_NO_SEC.mdb"
        P_DefTemplateMH = "ISO14001_NORSOK_NOR_NO_SEC"
        ' MH reuses the shared template name but points at its own catalog file, MH.mdb, unlike
        ' the section and sat catalogs.
        P_DefCatalogMH = "MH.mdb"

        ' These repeat the section defaults, so renaming the profile means editing every
        ' assignment that carries this name, seven in all.
        SI_CatName = "ISO14001_NORSOK_NOR_NO_SEC.mdb"
        SI_InspTemplate = "ISO14001_NORSOK_NOR_NO_SEC"

        ' An upper bound of 44 gives 45 slots, and without Preserve any earlier contents are
        ' dropped; this method fills indices 0 through 42.
        ReDim arrClsField(44)

        ' Each block follows the same order: store the descriptor at its index, then set Key,
        ' Caption, Length and Type. Across all 43 blocks the Key string matches the variable name
        ' exactly.
        arrClsField(0) = S_City
        S_City.Key = "S_City"
        S_City.Caption = "Place (F1)"
        S_City.Length = 50
        S_City.Type = "String"

        arrClsField(1) = S_StartStreet
        S_StartStreet.Key = "S_StartStreet"
        S_StartStreet.Caption = "Isonr."
        S_StartStreet.Length = 50
        S_StartStreet.Type = "String"

        arrClsField(2) = S_Catchment
        S_Catchment.Key = "S_Catchment"
        S_Catchment.Caption = "Test-/Rørsystemnr."
        S_Catchment.Length = 10
        S_Catchment.Type = "String"

        arrClsField(3) = S_Division
        S_Division.Key = "S_Division"
        S_Division.Caption = "Division"
        S_Division.Length = 1
        S_Division.Type = "Int"

        ' The Spare keys have no meaning of their own; the caption decides what each one holds,
        ' here the liquid type.
        arrClsField(4) = S_Spare1
        S_Spare1.Key = "S_Spare1"
        S_Spare1.Caption = "Væsketype"
        S_Spare1.Length = 3
        S_Spare1.Type = "String"

        arrClsField(5) = S_SectionUse
        S_SectionUse.Key = "S_SectionUse"
        S_SectionUse.Caption = "Use"
        S_SectionUse.Length = 1
        S_SectionUse.Type = "List"

        arrClsField(6) = S_PipeDia
        S_PipeDia.Key = "S_PipeDia"
        S_PipeDia.Caption = "Diameter/Høyde [mm]"
        S_PipeDia.Length = 4
        S_PipeDia.Type = "Int"

        arrClsField(7) = S_PipeWidth
        S_PipeWidth.Key = "S_PipeWidth"
        S_PipeWidth.Caption = "Bredde [mm]"
        S_PipeWidth.Length = 4
        S_PipeWidth.Type = "Int"

        ' The upstream group is node, depth, cover and invert at indices 8, 10, 11 and 12, with
        ' PipeShape at 9 between them.
        arrClsField(8) = S_StartNode
        S_StartNode.Key = "S_StartNode"
        S_StartNode.Caption = "Motstrøms"
        S_StartNode.Length = 10
        S_StartNode.Type = "String"

        arrClsField(9) = S_PipeShape
        S_PipeShape.Key = "S_PipeShape"
        S_PipeShape.Caption = "Rørform"
        S_PipeShape.Length = 1
        S_PipeShape.Type = "List"

        ' S_Spare2 and S_Spare3 hold upstream depth and cover, and S_Spare4 and S_Spare5 later
        ' hold the matching downstream pair.
        arrClsField(10) = S_Spare2
        S_Spare2.Key = "S_Spare2"
        S_Spare2.Caption = "US MH Depth [m]"
        S_Spare2.Length = 4
        S_Spare2.Type = "Double"

        arrClsField(11) = S_Spare3
        S_Spare3.Key = "S_Spare3"
        S_Spare3.Caption = "US cover [m]"
        S_Spare3.Length = 5
        S_Spare3.Type = "Double"

        arrClsField(12) = S_StartInvertAlt
        S_StartInvertAlt.Key = "S_StartInvertAlt"
        S_StartInvertAlt.Caption = "US Invert [m]"
        S_StartInvertAlt.Length = 5
        S_StartInvertAlt.Type = "Double"

        ' The downstream group runs contiguously as node, depth, cover and invert at indices 13
        ' through 16, so it does not mirror the upstream spacing.
        arrClsField(13) = S_EndNode
        S_EndNode.Key = "S_EndNode"
        S_EndNode.Caption = "Medstrøms"
        S_EndNode.Length = 10
        S_EndNode.Type = "String"

        arrClsField(14) = S_Spare4
        S_Spare4.Key = "S_Spare4"
        S_Spare4.Caption = "DS MH Depth [m]"
        S_Spare4.Length = 4
        S_Spare4.Type = "Double"

        arrClsField(15) = S_Spare5
        S_Spare5.Key = "S_Spare5"
        S_Spare5.Caption = "DS Cover [m]"
        S_Spare5.Length = 5
        S_Spare5.Type = "Double"

        arrClsField(16) = S_EndInvertAlt
        S_EndInvertAlt.Key = "S_EndInvertAlt"
        S_EndInvertAlt.Caption = "DS Invert [m]"
        S_EndInvertAlt.Length = 5
        S_EndInvertAlt.Type = "Double"

        arrClsField(17) = S_PLR
        S_PLR.Key = "S_PLR"
        S_PLR.Caption = "PLR"
        S_PLR.Length = 11
        S_PLR.Type = "String"

        ' Material and lining are List fields of length 3, while the other List fields in this
        ' table use length 1.
        arrClsField(18) = S_PipeMaterial
        S_PipeMaterial.Key = "S_PipeMaterial"
        S_PipeMaterial.Caption = "Rørmateriale"
        S_PipeMaterial.Length = 3
        S_PipeMaterial.Type = "List"

        arrClsField(19) = S_Lining
        S_Lining.Key = "S_Lining"
        S_Lining.Caption = "Lining"
        S_Lining.Length = 3
        S_Lining.Type = "List"

        arrClsField(20) = S_PipeLength
        S_PipeLength.Key = "S_PipeLength"
        S_PipeLength.Caption = "Pipe Length [m]"
        S_PipeLength.Length = 2
        S_PipeLength.Type = "Int"

        ' Section length is a Double of length 4, whereas pipe length just above is an Int of
        ' length 2.
        arrClsField(21) = S_SectionLength
        S_SectionLength.Key = "S_SectionLength"
        S_SectionLength.Caption = "Sectionlength [m]"
        S_SectionLength.Length = 4
        S_SectionLength.Type = "Double"

        arrClsField(22) = S_YearLayedText
        S_YearLayedText.Key = "S_YearLayedText"
        S_YearLayedText.Caption = "Year laid"
        S_YearLayedText.Length = 4
        S_YearLayedText.Type = "Int"

        arrClsField(23) = S_SectionType
        S_SectionType.Key = "S_SectionType"
        S_SectionType.Caption = "Type Rørsystem"
        S_SectionType.Length = 1
        S_SectionType.Type = "String"

        arrClsField(24) = S_Location
        S_Location.Key = "S_Location"
        S_Location.Caption = "Location code"
        S_Location.Length = 1
        S_Location.Type = "List"

        arrClsField(25) = S_Sectionname
        S_Sectionname.Key = "S_Sectionname"
        S_Sectionname.Caption = "Oppdragssted"
        S_Sectionname.Length = 50
        S_Sectionname.Type = "String"

        ' From here on the entries come from the SI_ set, so indices 0 through 25 are S_
        ' descriptors and 26 through 42 are SI_ descriptors.
        arrClsField(26) = SI_InspName
        SI_InspName.Key = "SI_InspName"
        SI_InspName.Caption = "Insp. #"
        SI_InspName.Length = 1
        SI_InspName.Type = "String"

        arrClsField(27) = SI_InspectionDir
        SI_InspectionDir.Key = "SI_InspectionDir"
        SI_InspectionDir.Caption = "Inspeksjonsretning"
        SI_InspectionDir.Length = 1
        SI_InspectionDir.Type = "List"

        arrClsField(28) = SI_Operator
        SI_Operator.Key = "SI_Operator"
        SI_Operator.Caption = "Operatør"
        SI_Operator.Length = 12
        SI_Operator.Type = "String"

        arrClsField(29) = SI_ContractNumber
        SI_ContractNumber.Key = "SI_ContractNumber"
        SI_ContractNumber.Caption = "Contract #"
        SI_ContractNumber.Length = 8
        SI_ContractNumber.Type = "String"

        arrClsField(30) = SI_JobNumber
        SI_JobNumber.Key = "SI_JobNumber"
        SI_JobNumber.Caption = "Job #"
        SI_JobNumber.Length = 10
        SI_JobNumber.Type = "String"

        ' Date and time are the only entries tagged Date and Time, with lengths 6 and 4.
        arrClsField(31) = SI_InspDate
        SI_InspDate.Key = "SI_InspDate"
        SI_InspDate.Caption = "Inspeksjonsdato"
        SI_InspDate.Length = 6
        SI_InspDate.Type = "Date"

        arrClsField(32) = SI_InspectionStartTime
        SI_InspectionStartTime.Key = "SI_InspectionStartTime"
        SI_InspectionStartTime.Caption = "Starttid"
        SI_InspectionStartTime.Length = 4
        SI_InspectionStartTime.Type = "Time"

        arrClsField(33) = SI_VCRNumber1
        SI_VCRNumber1.Key = "SI_VCRNumber1"
        SI_VCRNumber1.Caption = "Tape #"
        SI_VCRNumber1.Length = 5
        SI_VCRNumber1.Type = "Int"

        ' Present and Vehicle both allow length 100, among the longest text fields in the table.
        arrClsField(34) = SI_Present
        SI_Present.Key = "SI_Present"
        SI_Present.Caption = "Present"
        SI_Present.Length = 100
        SI_Present.Type = "String"

        arrClsField(35) = SI_ReasonOfInspection
        SI_ReasonOfInspection.Key = "SI_ReasonOfInspection"
        SI_ReasonOfInspection.Caption = "Inspeksjonsårsak"
        SI_ReasonOfInspection.Length = 1
        SI_ReasonOfInspection.Type = "String"

        arrClsField(36) = SI_Cleaned
        SI_Cleaned.Key = "SI_Cleaned"
        SI_Cleaned.Caption = "Pre-Cleaned (Y/N)"
        SI_Cleaned.Length = 1
        SI_Cleaned.Type = "List"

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

        ' Preset and inspected length share type Double and length 6, wider than the depth and
        ' cover fields of length 4 or 5.
        arrClsField(40) = SI_Preset
        SI_Preset.Key = "SI_Preset"
        SI_Preset.Caption = "Preset"
        SI_Preset.Length = 6
        SI_Preset.Type = "Double"

        arrClsField(41) = SI_InspectedLength
        SI_InspectedLength.Key = "SI_InspectedLength"
        SI_InspectedLength.Caption = "Inspected Length"
        SI_InspectedLength.Length = 6
        SI_InspectedLength.Type = "Double"

        ' The memo is the last entry set, at index 42, and has the largest length in the table,
        ' 500.
        arrClsField(42) = SI_Memo
        SI_Memo.Key = "SI_Memo"
        SI_Memo.Caption = "Kommentar"
        SI_Memo.Length = 500
        SI_Memo.Type = "String"

    End Sub

End Class

' Fills in the Japanese version of the field catalogue. It sets the language tag and the default
' template and catalog file names for the section, Sat, MH and SI records. It then rebuilds
' arrClsField with one field object per entry, each given a Key, a Caption, a Length and a Type
' tag. The Type tags used are String, List, Int, Double, Date and Time. The method only writes
' members of clsStrings, so code that reads arrClsField or these defaults sees the Japanese values
' only after it has run, and running it again replaces the array.
Option Explicit On
Partial Public Class clsStrings

    ''' <summary>
    ''' There are no branches or input. Each call writes the same members with the same values, so
    ''' repeated calls leave the same state.
    ''' </summary>
    Sub JP_fillFields()

        ' The language is stored as the country string "Japan" rather than a language code.
        P_Language = "Japan"
        P_DefTemplateSection = "145_2005"
        P_DefCatalogSection = "NORVAR_rapport_nr_145_2005.mdb"

        ' The Sat defaults repeat the section template and catalog name, so both record kinds
        ' point at the same .mdb file.
        P_DefTemplateSat = "145_2005"
        P_DefCatalogSat = "NORVAR_rapport_nr_145_2005.mdb"

        ' MH keeps the shared template name "145_2005" but uses its own catalog file, MH.mdb.
        P_DefTemplateMH = "145_2005"
        P_DefCatalogMH = "MH.mdb"

        ' These SI values copy the section defaults as separate literals, so changing one set does
        ' not update the other.
        SI_CatName = "NORVAR_rapport_nr_145_2005.mdb"
        SI_InspTemplate = "145_2005"

        ' ReDim without Preserve throws away any earlier array and creates 42 slots, numbered 0 to
        ' 41. The code below fills slots 0 to 40, so slot 41 keeps the element type's default
        ' value (Nothing for a reference type), and any loop that runs up to UBound will reach it.
        ReDim arrClsField(41)

        ' Each slot is filled before its properties are set. For a reference type the slot and the
        ' variable are the same object, so the property assignments that follow also show in the
        ' array.
        arrClsField(0) = S_Location
        S_Location.Key = "S_Location"
        S_Location.Caption = "場所"
        S_Location.Length = 50
        S_Location.Type = "String"


        arrClsField(1) = S_StartStreet
        S_StartStreet.Key = "S_StartStreet"
        S_StartStreet.Caption = "通り"
        S_StartStreet.Length = 50
        S_StartStreet.Type = "String"

        arrClsField(2) = S_Sectionname
        S_Sectionname.Key = "S_Sectionname"
        S_Sectionname.Caption = "調査路線名"
        S_Sectionname.Length = 10
        S_Sectionname.Type = "String"

        arrClsField(3) = S_SectionUse
        S_SectionUse.Key = "S_SectionUse"
        S_SectionUse.Caption = "調査路線の用途"
        S_SectionUse.Length = 1
        S_SectionUse.Type = "List"

        ' Numeric fields pair a Type tag with a Length. Here the tag is Int with Length 4, and the
        ' caption gives the unit as millimetres.
        arrClsField(4) = S_PipeDia
        S_PipeDia.Key = "S_PipeDia"
        S_PipeDia.Caption = "直径 [mm]"
        S_PipeDia.Length = 4
        S_PipeDia.Type = "Int"

        arrClsField(5) = S_PipeWidth
        S_PipeWidth.Key = "S_PipeWidth"
        S_PipeWidth.Caption = "管径（幅 [mm]"
        S_PipeWidth.Length = 4
        S_PipeWidth.Type = "Int"

        arrClsField(6) = S_StartNode
        S_StartNode.Key = "S_StartNode"
        S_StartNode.Caption = "上流人孔"
        S_StartNode.Length = 10
        S_StartNode.Type = "String"

        arrClsField(7) = S_PipeShape
        S_PipeShape.Key = "S_PipeShape"
        S_PipeShape.Caption = "管形状"
        S_PipeShape.Length = 1
        S_PipeShape.Type = "List"

        arrClsField(8) = S_Spare2
        S_Spare2.Key = "S_Spare2"
        S_Spare2.Caption = "上流人孔深"
        S_Spare2.Length = 4
        S_Spare2.Type = "Double"

        arrClsField(9) = S_StartInvertAlt
        S_Spare3.Key = "S_StartInvertAlt"
        S_Spare3.Caption = "上流人孔サイズ"
        S_Spare3.Length = 5
        S_Spare3.Type = "Double"

        arrClsField(10) = S_Spare3
        S_StartInvertAlt.Key = "S_Spare3"
        S_StartInvertAlt.Caption = "上流人孔サイズ"
        S_StartInvertAlt.Length = 5
        S_StartInvertAlt.Type = "Double"

        arrClsField(11) = S_EndNode
        S_EndNode.Key = "S_EndNode"
        S_EndNode.Caption = "下流人孔"
        S_EndNode.Length = 10
        S_EndNode.Type = "String"

        arrClsField(12) = S_Spare4
        S_Spare4.Key = "S_Spare4"
        S_Spare4.Caption = "下流人孔深"
        S_Spare4.Length = 4
        S_Spare4.Type = "Double"

        arrClsField(13) = S_EndInvertAlt
        S_Spare5.Key = "S_EndInvertAlt"
        S_Spare5.Caption = "下流人孔サイズ"
        S_Spare5.Length = 5
        S_Spare5.Type = "Double"

        arrClsField(14) = S_Spare5
        S_EndInvertAlt.Key = "S_Spare5"
        S_EndInvertAlt.Caption = "下流人孔サイズ"
        S_EndInvertAlt.Length = 5
        S_EndInvertAlt.Type = "Double"

        arrClsField(15) = S_PLR
        S_PLR.Key = "S_PLR"
        S_PLR.Caption = "上流足掛け本数"
        S_PLR.Length = 11
        S_PLR.Type = "String"

        arrClsField(16) = S_PipeMaterial
        S_PipeMaterial.Key = "S_PipeMaterial"
        S_PipeMaterial.Caption = "管材質"
        S_PipeMaterial.Length = 3
        S_PipeMaterial.Type = "List"

        arrClsField(17) = S_Lining
        S_Lining.Key = "S_Lining"
        S_Lining.Caption = "ライニング"
        S_Lining.Length = 3
        S_Lining.Type = "List"

        arrClsField(18) = S_PipeLength
        S_PipeLength.Key = "S_PipeLength"
        S_PipeLength.Caption = "調査延長 [m]"
        S_PipeLength.Length = 2
        S_PipeLength.Type = "Int"

        ' This caption is English text, unlike most captions in this method. The same is true of
        ' slots 28, 29, 33 and 37 to 39.
        arrClsField(19) = S_SectionLength
        S_SectionLength.Key = "S_SectionLength"
        S_SectionLength.Caption = "Sectionlength [m]"
        S_SectionLength.Length = 4
        S_SectionLength.Type = "Double"

        arrClsField(20) = S_YearLayedText
        S_YearLayedText.Key = "S_YearLayedText"
        S_YearLayedText.Caption = "上流腐食足掛け本数"
        S_YearLayedText.Length = 4
        S_YearLayedText.Type = "Int"

        arrClsField(21) = S_SectionType
        S_SectionType.Key = "S_SectionType"
        S_SectionType.Caption = "検査区間の種類"
        S_SectionType.Length = 1
        S_SectionType.Type = "String"

        arrClsField(22) = S_LocationDetails
        S_LocationDetails.Key = "S_LocationDetails"
        S_LocationDetails.Caption = "下流足掛け本数"
        S_LocationDetails.Length = 1
        S_LocationDetails.Type = "String"

        arrClsField(23) = S_MHInfo1
        S_MHInfo1.Key = "S_MHInfo1"
        S_MHInfo1.Caption = "下流足掛け本数"
        S_MHInfo1.Length = 1
        S_MHInfo1.Type = "String"


        arrClsField(24) = S_Memo
        S_Memo.Key = "S_Memo"
        S_Memo.Caption = "備考"
        S_Memo.Length = 1
        S_Memo.Type = "String"


        ' From slot 25 on, the entries carry the SI_ prefix instead of S_. Index 25 is therefore
        ' where the two groups divide in arrClsField.
        arrClsField(25) = SI_InspName
        SI_InspName.Key = "SI_InspName"
        SI_InspName.Caption = "検査名"
        SI_InspName.Length = 1
        SI_InspName.Type = "String"

        arrClsField(26) = SI_InspectionDir
        SI_InspectionDir.Key = "SI_InspectionDir"
        SI_InspectionDir.Caption = "調査方向"
        SI_InspectionDir.Length = 1
        SI_InspectionDir.Type = "List"

        arrClsField(27) = SI_Operator
        SI_Operator.Key = "SI_Operator"
        SI_Operator.Caption = "オペレーター名"
        SI_Operator.Length = 12
        SI_Operator.Type = "String"

        arrClsField(28) = SI_ContractNumber
        SI_ContractNumber.Key = "SI_ContractNumber"
        SI_ContractNumber.Caption = "Contract #"
        SI_ContractNumber.Length = 8
        SI_ContractNumber.Type = "String"

        arrClsField(29) = SI_JobNumber
        SI_JobNumber.Key = "SI_JobNumber"
        SI_JobNumber.Caption = "Job #"
        SI_JobNumber.Length = 10
        SI_JobNumber.Type = "String"

        ' Slots 30 and 31 are the only entries tagged Date and Time, with Lengths 6 and 4.
        arrClsField(30) = SI_InspDate
        SI_InspDate.Key = "SI_InspDate"
        SI_InspDate.Caption = "日付"
        SI_InspDate.Length = 6
        SI_InspDate.Type = "Date"

        arrClsField(31) = SI_InspectionStartTime
        SI_InspectionStartTime.Key = "SI_InspectionStartTime"
        SI_InspectionStartTime.Caption = "調査開始時間"
        SI_InspectionStartTime.Length = 4
        SI_InspectionStartTime.Type = "Time"

        arrClsField(32) = SI_VCRNumber1
        SI_VCRNumber1.Key = "SI_VCRNumber1"
        SI_VCRNumber1.Caption = "ビデオレコーディング No."
        SI_VCRNumber1.Length = 5
        SI_VCRNumber1.Type = "Int"

        arrClsField(33) = SI_Present
        SI_Present.Key = "SI_Present"
        SI_Present.Caption = "Present"
        SI_Present.Length = 100
        SI_Present.Type = "String"

        ' Slots 34 to 36 mix Type tags: the reason is String, while Cleaned and Weather are List,
        ' each with Length 1.
        arrClsField(34) = SI_ReasonOfInspection
        SI_ReasonOfInspection.Key = "SI_ReasonOfInspection"
        SI_ReasonOfInspection.Caption = "調査理由"
        SI_ReasonOfInspection.Length = 1
        SI_ReasonOfInspection.Type = "String"

        arrClsField(35) = SI_Cleaned
        SI_Cleaned.Key = "SI_Cleaned"
        SI_Cleaned.Caption = "洗浄 (Y/N)"
        SI_Cleaned.Length = 1
        SI_Cleaned.Type = "List"

        arrClsField(36) = SI_Weather
        SI_Weather.Key = "SI_Weather"
        SI_Weather.Caption = "天気"
        SI_Weather.Length = 1
        SI_Weather.Type = "List"

        arrClsField(37) = SI_Vehicle
        SI_Vehicle.Key = "SI_Vehicle"
        SI_Vehicle.Caption = "Vehicle"
        SI_Vehicle.Length = 100
        SI_Vehicle.Type = "String"

        arrClsField(38) = SI_Camera
        SI_Camera.Key = "SI_Camera"
        SI_Camera.Caption = "Camera"
        SI_Camera.Length = "100"
        SI_Camera.Type = "String"

        arrClsField(39) = SI_InspectedLength
        SI_InspectedLength.Key = "SI_InspectedLength"
        SI_InspectedLength.Caption = "Inspected Length"
        SI_InspectedLength.Length = 6
        SI_InspectedLength.Type = "Double"

        ' This is the last filled slot, index 40. Its Length of 500 is the largest in the array;
        ' the next largest are the 100s used for Present, Vehicle and Camera.
        arrClsField(40) = SI_Memo
        SI_Memo.Key = "SI_Memo"
        SI_Memo.Caption = "コメント"
        SI_Memo.Length = 500
        SI_Memo.Type = "String"

    End Sub

End Class

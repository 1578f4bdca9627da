' Configures the WSA 2008 profile by setting the language, the default template and catalog names
' for section, satellite and manhole records, and the inspection catalog and template, then
' rebuilding arrClsField as an ordered table of field descriptors. Each descriptor is stored into
' its array slot and given a Key, Caption, Length and Type string, and each Key repeats the
' member's own name. Array order is field order: section (S_) fields come first, then inspection
' (SI_) fields. Calling the method again replaces the array and reassigns the same values.
Partial Public Class clsStrings

    Public Sub WSA2008_fillFields()

        ' Section, satellite and manhole defaults all point to one template and one catalog file,
        ' and SI_CatName and SI_InspTemplate below repeat the same two names.
        P_Language = "Australia"
        P_DefTemplateSection = "WSA_08"
        P_DefCatalogSection = "obs_WSA_05_2008.mdb"
        P_DefTemplateSat = "WSA_08"
        P_DefCatalogSat = "obs_WSA_05_2008.mdb"
        P_DefTemplateMH = "WSA_08"
        P_DefCatalogMH = "obs_WSA_05_2008.mdb"

        SI_CatName = "obs_WSA_05_2008.mdb"
        SI_InspTemplate = "WSA_08"

        ' ReDim without Preserve discards the previous descriptor array and creates slots at
        ' indexes 0 to 24, which the blocks below fill from index 0 upward.
        ReDim arrClsField(24)

        ' Each block stores a field at the next index and then sets its Key, Caption, Length and
        ' Type, so the index fixes the field's position in the table.
        arrClsField(0) = S_Sectionname
        S_Sectionname.Key = "S_Sectionname"
        S_Sectionname.Caption = "Pipe Asset ID"
        S_Sectionname.Length = 50
        S_Sectionname.Type = "String"
        arrClsField(1) = S_City
        S_City.Key = "S_City"
        S_City.Caption = "City/Suburb"
        S_City.Length = 1
        S_City.Type = "String"
        arrClsField(2) = S_StartStreet
        S_StartStreet.Key = "S_StartStreet"
        S_StartStreet.Caption = "Street"
        S_StartStreet.Length = 50
        S_StartStreet.Type = "String"
        arrClsField(3) = S_StartNode
        S_StartNode.Key = "S_StartNode"
        S_StartNode.Caption = "Upstream MH"
        S_StartNode.Length = 10
        S_StartNode.Type = "String"
        arrClsField(4) = S_EndNode
        S_EndNode.Key = "S_EndNode"
        S_EndNode.Caption = "Downstream MH"
        S_EndNode.Length = 10
        S_EndNode.Type = "String"
        ' Diameter and width are the only Int fields, both with length 4, unlike the String fields
        ' around them.
        arrClsField(5) = S_PipeDia
        S_PipeDia.Key = "S_PipeDia"
        S_PipeDia.Caption = "Diameter"
        S_PipeDia.Length = 4
        S_PipeDia.Type = "Int"
        arrClsField(6) = S_PipeWidth
        S_PipeWidth.Key = "S_PipeWidth"
        S_PipeWidth.Caption = "Width"
        S_PipeWidth.Length = 4
        S_PipeWidth.Type = "Int"
        ' Shape, material and use have Type List, as does inspection direction later, which sets
        ' them apart from the String entries.
        arrClsField(7) = S_PipeShape
        S_PipeShape.Key = "S_PipeShape"
        S_PipeShape.Caption = "Shape"
        S_PipeShape.Length = 1
        S_PipeShape.Type = "List"
        arrClsField(8) = S_PipeMaterial
        S_PipeMaterial.Key = "S_PipeMaterial"
        S_PipeMaterial.Caption = "Material"
        S_PipeMaterial.Length = 30
        S_PipeMaterial.Type = "List"
        arrClsField(9) = S_SectionUse
        S_SectionUse.Key = "S_SectionUse"
        S_SectionUse.Caption = "Use of Conduit"
        S_SectionUse.Length = 20
        S_SectionUse.Type = "List"
        arrClsField(10) = S_LocationCode
        S_LocationCode.Key = "S_LocationCode"
        S_LocationCode.Caption = "Location"
        S_LocationCode.Length = 30
        S_LocationCode.Type = "String"
        arrClsField(11) = S_SectionType
        S_SectionType.Key = "S_SectionType"
        S_SectionType.Caption = "Operation of Conduit"
        S_SectionType.Length = 30
        S_SectionType.Type = "String"
        ' The inspection (SI_) descriptors start here and continue the index sequence after the
        ' twelve section fields at 0 to 11.
        arrClsField(12) = SI_InspName
        SI_InspName.Key = "SI_InspName"
        SI_InspName.Caption = "Inspection name"
        SI_InspName.Length = 1
        SI_InspName.Type = "String"
        arrClsField(13) = SI_InspectionDir
        SI_InspectionDir.Key = "SI_InspectionDir"
        SI_InspectionDir.Caption = "Inspection Dir."
        SI_InspectionDir.Length = 1
        SI_InspectionDir.Type = "List"
        arrClsField(14) = SI_Operator
        SI_Operator.Key = "SI_Operator"
        SI_Operator.Caption = "Surveyor's Name"
        SI_Operator.Length = 12
        SI_Operator.Type = "String"
        arrClsField(15) = SI_InspDate
        SI_InspDate.Key = "SI_InspDate"
        SI_InspDate.Caption = "Date"
        SI_InspDate.Length = 6
        SI_InspDate.Type = "Date"
        arrClsField(16) = SI_InspectionStartTime
        SI_InspectionStartTime.Key = "SI_InspectionStartTime"
        SI_InspectionStartTime.Caption = "Time"
        SI_InspectionStartTime.Length = 4
        SI_InspectionStartTime.Type = "Time"
        ' Inspected length is the only Double field in the table.
        arrClsField(17) = SI_InspectedLength
        SI_InspectedLength.Key = "SI_InspectedLength"
        SI_InspectedLength.Caption = "Inspected Length"
        SI_InspectedLength.Length = 6
        SI_InspectedLength.Type = "Double"
        arrClsField(18) = SI_Cleaned
        SI_Cleaned.Key = "SI_Cleaned"
        SI_Cleaned.Caption = "Cleaning"
        SI_Cleaned.Length = 20
        SI_Cleaned.Type = "String"
        arrClsField(19) = SI_VCRNumber1
        SI_VCRNumber1.Key = "SI_VCRNumber1"
        SI_VCRNumber1.Caption = "Tape / Media #"
        SI_VCRNumber1.Length = 20
        SI_VCRNumber1.Type = "String"
        arrClsField(20) = SI_JobNumber
        SI_JobNumber.Key = "SI_JobNumber"
        SI_JobNumber.Caption = "Job Nr."
        SI_JobNumber.Length = 20
        SI_JobNumber.Type = "String"
        arrClsField(21) = SI_WaterDrainage
        SI_WaterDrainage.Key = "SI_WaterDrainage"
        SI_WaterDrainage.Caption = "Flow Control"
        SI_WaterDrainage.Length = 20
        SI_WaterDrainage.Type = "String"
        arrClsField(22) = SI_ReasonOfInspection
        SI_ReasonOfInspection.Key = "SI_ReasonOfInspection"
        SI_ReasonOfInspection.Caption = "Purpose of insp."
        SI_ReasonOfInspection.Length = 20
        SI_ReasonOfInspection.Type = "String"
        ' Remark fills index 23, the last slot set here, and has the largest length in the table,
        ' 500.
        arrClsField(23) = SI_Memo
        SI_Memo.Key = "SI_Memo"
        SI_Memo.Caption = "Remark"
        SI_Memo.Length = 500
        SI_Memo.Type = "String"
    End Sub

End Class

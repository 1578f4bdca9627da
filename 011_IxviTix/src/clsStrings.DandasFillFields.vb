' Loads the Danish profile into clsStrings by setting the default template and catalog names for
' the section, Sat and MH cases and then building arrClsField, the ordered table of field
' descriptors. Each descriptor gets a Key, a display caption, a Length and a Type tag. The array
' index is the display order, with the S_ fields first and the SI_ fields after. Calling
' Dandas_fillFields again rebuilds the table from scratch and resets every setting shown here.
Partial Public Class clsStrings

    Public Sub Dandas_fillFields()
        ' The section and Sat defaults use different template names but point at the same catalog
        ' file, while the MH case has its own template and catalog.
        P_Language = "Denmark"
        P_DefTemplateSection = "DanDas_2_4_6"
        P_DefCatalogSection = "obs_danish_DANDAS_2_4_6.mdb"

        P_DefTemplateSat = "DanDas_Sat_2_4_6"
        P_DefCatalogSat = "obs_danish_DANDAS_2_4_6.mdb"

        P_DefTemplateMH = "DanDas_2_4_6_MH"
        P_DefCatalogMH = "obs_MH_DanDas_2_4_6.mdb"

        ' SI_CatName and SI_InspTemplate repeat the section catalog and template values, so
        ' changing the section defaults means editing both places.
        SI_CatName = "obs_danish_DANDAS_2_4_6.mdb"
        SI_InspTemplate = "DanDas_2_4_6"
        ' ReDim without Preserve discards any earlier contents and allocates 32 slots, indexes 0
        ' to 31; the blocks below fill indexes 0 through 30 in order.
        ReDim arrClsField(31)

        ' Each entry is stored in arrClsField before its properties are set, so the array slot and
        ' the named field must refer to the same object for these settings to be visible through
        ' the array. Every Key string equals the name of the field it describes.
        arrClsField(0) = S_Sectionname
        S_Sectionname.Key = "S_Sectionname"
        S_Sectionname.Caption = "Stræknings ID"
        S_Sectionname.Length = 50
        S_Sectionname.Type = "String"

        arrClsField(1) = S_Location
        S_Location.Key = "S_Location"
        S_Location.Caption = "By"
        S_Location.Length = 1
        S_Location.Type = "String"

        arrClsField(2) = S_StartStreet
        S_StartStreet.Key = "S_StartStreet"
        S_StartStreet.Caption = "Adresse opstrøms knude"
        S_StartStreet.Length = 50
        S_StartStreet.Type = "String"

        arrClsField(3) = S_StartNode
        S_StartNode.Key = "S_StartNode"
        S_StartNode.Caption = "Opstrøms Knude Nr."
        S_StartNode.Length = 10
        S_StartNode.Type = "String"

        arrClsField(4) = S_StartNodeType
        S_StartNodeType.Key = "S_StartNodeType"
        S_StartNodeType.Caption = "Opstrøms Knude Type"
        S_StartNodeType.Length = 15
        S_StartNodeType.Type = "String"

        arrClsField(5) = S_EndNode
        S_EndNode.Key = "S_EndNode"
        S_EndNode.Caption = "Nedstrøms Knude Nr."
        S_EndNode.Length = 10
        S_EndNode.Type = "String"

        arrClsField(6) = S_EndNodeType
        S_EndNodeType.Key = "S_EndNodeType"
        S_EndNodeType.Caption = "Nedstrøms Knude Type"
        S_EndNodeType.Length = 15
        S_EndNodeType.Type = "String"

        ' Type tags in this table are "String", "Int", "List", "Date" and "Time"; the numeric pipe
        ' sizes are the only "Int" entries and are limited to Length 4.
        arrClsField(7) = S_PipeDia
        S_PipeDia.Key = "S_PipeDia"
        S_PipeDia.Caption = "Diameter[mm]"
        S_PipeDia.Length = 4
        S_PipeDia.Type = "Int"

        arrClsField(8) = S_PipeWidth
        S_PipeWidth.Key = "S_PipeWidth"
        S_PipeWidth.Caption = "Bredd[mm]"
        S_PipeWidth.Length = 4
        S_PipeWidth.Type = "Int"

        ' "List" marks fields such as profile, material and inspection direction, in contrast to
        ' the free "String" entries.
        arrClsField(9) = S_PipeShape
        S_PipeShape.Key = "S_PipeShape"
        S_PipeShape.Caption = "Lednings Profil"
        S_PipeShape.Length = 1
        S_PipeShape.Type = "List"

        arrClsField(10) = S_PipeMaterial
        S_PipeMaterial.Key = "S_PipeMaterial"
        S_PipeMaterial.Caption = "Lednings Materiale"
        S_PipeMaterial.Length = 30
        S_PipeMaterial.Type = "List"

        arrClsField(11) = S_System
        S_System.Key = "S_System"
        S_System.Caption = "System"
        S_System.Length = 20
        S_System.Type = "String"


        ' This is the last S_ entry at index 12; from index 13 on, every entry is an SI_ field.
        arrClsField(12) = S_SectionLength
        S_SectionLength.Key = "S_SectionLength"
        S_SectionLength.Caption = "Inspiceret længde"
        S_SectionLength.Length = 20
        S_SectionLength.Type = "String"

        arrClsField(13) = SI_InspName
        SI_InspName.Key = "SI_InspName"
        SI_InspName.Caption = "Inspektions Navn"
        SI_InspName.Length = 1
        SI_InspName.Type = "String"

        arrClsField(14) = SI_InspectionDir
        SI_InspectionDir.Key = "SI_InspectionDir"
        SI_InspectionDir.Caption = "Insp. retning"
        SI_InspectionDir.Length = 1
        SI_InspectionDir.Type = "List"

        arrClsField(15) = SI_Operator
        SI_Operator.Key = "SI_Operator"
        SI_Operator.Caption = "TV-Operatør"
        SI_Operator.Length = 12
        SI_Operator.Type = "String"

        ' Date and start time are the only entries tagged "Date" and "Time", with Lengths of 6 and
        ' 4.
        arrClsField(16) = SI_InspDate
        SI_InspDate.Key = "SI_InspDate"
        SI_InspDate.Caption = "Insp. Dato"
        SI_InspDate.Length = 6
        SI_InspDate.Type = "Date"

        arrClsField(17) = SI_InspectionStartTime
        SI_InspectionStartTime.Key = "SI_InspectionStartTime"
        SI_InspectionStartTime.Caption = "Start tid"
        SI_InspectionStartTime.Length = 4
        SI_InspectionStartTime.Type = "Time"

        arrClsField(18) = SI_Memo
        SI_Memo.Key = "SI_Memo"
        SI_Memo.Caption = "Bemærkning"
        SI_Memo.Length = 500
        SI_Memo.Type = "String"

        ' From here through index 30, every SI_ entry gets Length 500 and Type "String", whatever
        ' its caption.
        arrClsField(19) = SI_Spare9
        SI_Spare9.Key = "SI_Spare9"
        SI_Spare9.Caption = "Dim. BST"
        SI_Spare9.Length = 500
        SI_Spare9.Type = "String"

        arrClsField(20) = SI_Spare8
        SI_Spare8.Key = "SI_Spare8"
        SI_Spare8.Caption = "Mat. BST"
        SI_Spare8.Length = 500
        SI_Spare8.Type = "String"

        arrClsField(21) = SI_InspMethod
        SI_InspMethod.Key = "SI_InspMethod"
        SI_InspMethod.Caption = "Insp.  Metode"
        SI_InspMethod.Length = 500
        SI_InspMethod.Type = "String"

        arrClsField(22) = SI_InUse
        SI_InUse.Key = "SI_InUse"
        SI_InUse.Caption = "I Brug"
        SI_InUse.Length = 500
        SI_InUse.Type = "String"

        arrClsField(23) = SI_Cleaned
        SI_Cleaned.Key = "SI_Cleaned"
        SI_Cleaned.Caption = "Spulet"
        SI_Cleaned.Length = 500
        SI_Cleaned.Type = "String"

        arrClsField(24) = SI_Weather
        SI_Weather.Key = "SI_Weather"
        SI_Weather.Caption = "Vejrlig"
        SI_Weather.Length = 500
        SI_Weather.Type = "String"

        arrClsField(25) = SI_RapportNumber
        SI_RapportNumber.Key = "SI_RapportNumber"
        SI_RapportNumber.Caption = "Rapport nr."
        SI_RapportNumber.Length = 500
        SI_RapportNumber.Type = "String"

        arrClsField(26) = SI_ReasonOfInspection
        SI_ReasonOfInspection.Key = "SI_ReasonOfInspection"
        SI_ReasonOfInspection.Caption = "Insp. Årsag"
        SI_ReasonOfInspection.Length = 500
        SI_ReasonOfInspection.Type = "String"

        arrClsField(27) = SI_MediaNumber1
        SI_MediaNumber1.Key = "SI_MediaNumber1"
        SI_MediaNumber1.Caption = "Medie ID"
        SI_MediaNumber1.Length = 500
        SI_MediaNumber1.Type = "String"

        ' This caption matches S_PipeMaterial's, SI_Spare2 repeats S_PipeShape's "Lednings
        ' Profil", and SI_Dimension nearly repeats S_PipeDia's, so captions do not identify
        ' entries uniquely and Key has to be used for lookups.
        arrClsField(28) = SI_Material
        SI_Material.Key = "SI_Material"
        SI_Material.Caption = "Lednings Materiale"
        SI_Material.Length = 500
        SI_Material.Type = "String"

        arrClsField(29) = SI_Spare2
        SI_Spare2.Key = "SI_Spare2"
        SI_Spare2.Caption = "Lednings Profil"
        SI_Spare2.Length = 500
        SI_Spare2.Type = "String"

        ' Index 30 is the last slot filled; index 31 from the ReDim is not assigned by this
        ' method.
        arrClsField(30) = SI_Dimension
        SI_Dimension.Key = "SI_Dimension"
        SI_Dimension.Caption = "Diameter [mm]"
        SI_Dimension.Length = 500
        SI_Dimension.Type = "String"



    End Sub


End Class

' Configures a clsStrings instance for one field layout. It first assigns default language,
' template and catalog names, then rebuilds arrClsField as an ordered table of 33 field
' descriptors. Each descriptor is a member of the class that receives a Key equal to its own
' member name, a German caption, a Length and a Type tag such as String, Int, List, Date, Time or
' Double. Array position fixes field order: the S_ members fill indices 0 to 17 and the SI_
' members fill 18 to 32.
Imports TORLATIX.Tech.CS.Maths

Imports System.Resources
Imports System.ServiceModel
Imports System.ServiceModel.Description
Imports iTextSharp
Imports iTextSharp.text
Imports iTextSharp.text.pdf


Partial Public Class clsStrings

    'NEW GE/FL
    Public Sub AZL_fillFields()

        ' The section and Sat defaults share one template and one catalog, while MH keeps the same
        ' template but its own catalog.
        Me.P_Language = "Suisse_GE"
        Me.P_DefTemplateSection = "start_KanalTVLI"
        Me.P_DefCatalogSection = "obs_QUAVATIX_FL.mdb"
        Me.P_DefTemplateSat = "start_KanalTVLI"
        Me.P_DefCatalogSat = "obs_QUAVATIX_FL.mdb"
        Me.P_DefTemplateMH = "start_KanalTVLI"
        Me.P_DefCatalogMH = "obs_MH_ISY2001.mdb"
        ' SI_CatName and SI_InspTemplate repeat the section catalog and template, so all of these
        ' defaults point at the same pair except the MH catalog.
        Me.SI_CatName = "obs_QUAVATIX_FL.mdb"
        Me.SI_InspTemplate = "start_KanalTVLI"

        ' ReDim with upper bound 32 gives 33 slots, numbered 0 to 32, and discards whatever the
        ' array held before, so each call builds the table from scratch.
        ReDim Me.arrClsField(32)

        ' Every block below follows one pattern: place the member in its slot, then set Key to the
        ' member's own name, a caption, a Length and a Type tag.
        Me.arrClsField(0) = Me.S_Sectionname
        Me.S_Sectionname.Key = "S_Sectionname"
        Me.S_Sectionname.Caption = "Haltungsname"
        Me.S_Sectionname.Length = 50
        Me.S_Sectionname.Type = "String"

        Me.arrClsField(1) = Me.S_Type
        Me.S_Type.Key = "S_Type"
        Me.S_Type.Caption = "Leitungstyp"
        Me.S_Type.Length = 1
        Me.S_Type.Type = "String"

        Me.arrClsField(2) = Me.S_Location
        Me.S_Location.Key = "S_Location"
        Me.S_Location.Caption = "Ort"
        Me.S_Location.Length = 1
        Me.S_Location.Type = "String"

        Me.arrClsField(3) = Me.S_StartStreet
        Me.S_StartStreet.Key = "S_StartStreet"
        Me.S_StartStreet.Caption = "Strasse"
        Me.S_StartStreet.Length = 50
        Me.S_StartStreet.Type = "String"

        Me.arrClsField(4) = Me.S_StartNode
        Me.S_StartNode.Key = "S_StartNode"
        Me.S_StartNode.Caption = "Schacht oben"
        Me.S_StartNode.Length = 10
        Me.S_StartNode.Type = "String"

        Me.arrClsField(5) = Me.S_StartNodeType
        Me.S_StartNodeType.Key = "S_StartNodeType"
        Me.S_StartNodeType.Caption = "Schacht Oben Typ"
        Me.S_StartNodeType.Length = 15
        Me.S_StartNodeType.Type = "String"

        Me.arrClsField(6) = Me.S_EndNode
        Me.S_EndNode.Key = "S_EndNode"
        Me.S_EndNode.Caption = "Schacht unten"
        Me.S_EndNode.Length = 10
        Me.S_EndNode.Type = "String"

        Me.arrClsField(7) = Me.S_EndNodeType
        Me.S_EndNodeType.Key = "S_EndNodeType"
        Me.S_EndNodeType.Caption = "Schacht Unten Typ"
        Me.S_EndNodeType.Length = 15
        Me.S_EndNodeType.Type = "String"

        ' The spare member S_Spare3 gets a real caption and a 30-character String length in this
        ' layout, placed between the node types and the profile sizes.
        Me.arrClsField(8) = Me.S_Spare3
        Me.S_Spare3.Key = "S_Spare3"
        Me.S_Spare3.Caption = "Herkunft Profilmasse"
        Me.S_Spare3.Length = 30
        Me.S_Spare3.Type = "String"

        ' Profile height and width are both Int with Length 4, which leaves room for a
        ' four-character value such as 1200.
        Me.arrClsField(9) = Me.S_PipeDia
        Me.S_PipeDia.Key = "S_PipeDia"
        Me.S_PipeDia.Caption = "Profilhöhe[mm]"
        Me.S_PipeDia.Length = 4
        Me.S_PipeDia.Type = "Int"

        Me.arrClsField(10) = Me.S_PipeWidth
        Me.S_PipeWidth.Key = "S_PipeWidth"
        Me.S_PipeWidth.Caption = "Profilbreite[mm]"
        Me.S_PipeWidth.Length = 4
        Me.S_PipeWidth.Type = "Int"

        Me.arrClsField(11) = Me.S_PipeShape
        Me.S_PipeShape.Key = "S_PipeShape"
        Me.S_PipeShape.Caption = "Profilart"
        Me.S_PipeShape.Length = 1
        ' Type List is set on exactly six descriptors: S_PipeShape, S_PipeMaterial, S_Lining,
        ' S_LiningMethod, SI_InspectionDir and SI_Cleaned.
        Me.S_PipeShape.Type = "List"

        Me.arrClsField(12) = Me.S_Spare4
        Me.S_Spare4.Key = "S_Spare4"
        Me.S_Spare4.Caption = "Herkunft Rohrwerkstoff"
        Me.S_Spare4.Length = 40
        Me.S_Spare4.Type = "String"

        Me.arrClsField(13) = Me.S_PipeMaterial
        Me.S_PipeMaterial.Key = "S_PipeMaterial"
        Me.S_PipeMaterial.Caption = "Rohrmaterial"
        Me.S_PipeMaterial.Length = 30
        Me.S_PipeMaterial.Type = "List"

        Me.arrClsField(14) = Me.S_Lining
        Me.S_Lining.Key = "S_Lining"
        Me.S_Lining.Caption = "Rohrinnenschutz"
        Me.S_Lining.Length = 30
        Me.S_Lining.Type = "List"

        Me.arrClsField(15) = Me.S_PipeLength
        Me.S_PipeLength.Key = "S_PipeLength"
        ' S_PipeLength is the shortest Int field, with Length 2.
        Me.S_PipeLength.Caption = "Regeleinzelrohrlänge[m]"
        Me.S_PipeLength.Length = 2
        Me.S_PipeLength.Type = "Int"

        Me.arrClsField(16) = Me.S_LiningMethod
        Me.S_LiningMethod.Key = "S_LiningMethod"
        Me.S_LiningMethod.Caption = "Auskleidung"
        Me.S_LiningMethod.Length = 20
        Me.S_LiningMethod.Type = "List"

        Me.arrClsField(17) = Me.S_SectionType
        Me.S_SectionType.Key = "S_SectionType"
        Me.S_SectionType.Caption = "Kanalart"
        Me.S_SectionType.Length = 20
        Me.S_SectionType.Type = "String"

        ' Index 18 is the first SI_ member; SI_InspName keeps Length 1 like S_Type and S_Location.
        Me.arrClsField(18) = Me.SI_InspName
        Me.SI_InspName.Key = "SI_InspName"
        Me.SI_InspName.Caption = "Insp. #"
        Me.SI_InspName.Length = 1
        Me.SI_InspName.Type = "String"

        Me.arrClsField(19) = Me.SI_InspectionDir
        Me.SI_InspectionDir.Key = "SI_InspectionDir"
        Me.SI_InspectionDir.Caption = "Inspektionsrichtung"
        Me.SI_InspectionDir.Length = 1
        Me.SI_InspectionDir.Type = "List"

        Me.arrClsField(20) = Me.SI_Operator
        Me.SI_Operator.Key = "SI_Operator"
        Me.SI_Operator.Caption = "Operator"
        Me.SI_Operator.Length = 12
        Me.SI_Operator.Type = "String"

        Me.arrClsField(21) = Me.SI_Cleaned
        Me.SI_Cleaned.Key = "SI_Cleaned"
        Me.SI_Cleaned.Caption = "Gereinigt (J/N)"
        Me.SI_Cleaned.Length = 1
        Me.SI_Cleaned.Type = "List"

        Me.arrClsField(22) = Me.SI_WaterDrainage
        Me.SI_WaterDrainage.Key = "SI_WaterDrainage"
        Me.SI_WaterDrainage.Caption = "Wasserhaltung"
        Me.SI_WaterDrainage.Length = 60
        Me.SI_WaterDrainage.Type = "String"

        ' The Date tag uses Length 6 and the Time tag on the next descriptor uses Length 4; each
        ' tag appears once in the table.
        Me.arrClsField(23) = Me.SI_InspDate
        Me.SI_InspDate.Key = "SI_InspDate"
        Me.SI_InspDate.Caption = "Datum"
        Me.SI_InspDate.Length = 6
        Me.SI_InspDate.Type = "Date"

        Me.arrClsField(24) = Me.SI_InspectionStartTime
        Me.SI_InspectionStartTime.Key = "SI_InspectionStartTime"
        Me.SI_InspectionStartTime.Caption = "Zeit"
        Me.SI_InspectionStartTime.Length = 4
        Me.SI_InspectionStartTime.Type = "Time"

        Me.arrClsField(25) = Me.SI_Spare3
        Me.SI_Spare3.Key = "SI_Spare3"
        Me.SI_Spare3.Caption = "Inspektionsart"
        Me.SI_Spare3.Length = 20
        Me.SI_Spare3.Type = "String"

        ' SI_InspectedLength is the only Double descriptor, with Length 6.
        Me.arrClsField(26) = Me.SI_InspectedLength
        Me.SI_InspectedLength.Key = "SI_InspectedLength"
        Me.SI_InspectedLength.Caption = "Inspektionslänge"
        Me.SI_InspectedLength.Length = 6
        Me.SI_InspectedLength.Type = "Double"

        ' SI_Memo, SI_TapeLocation, SI_MediaNumber1 and SI_AxialRef all take Length 500, the
        ' largest value in the table.
        Me.arrClsField(27) = Me.SI_Memo
        Me.SI_Memo.Key = "SI_Memo"
        Me.SI_Memo.Caption = "Bemerkung"
        Me.SI_Memo.Length = 500
        Me.SI_Memo.Type = "String"

        Me.arrClsField(28) = Me.SI_TapeLocation
        Me.SI_TapeLocation.Key = "SI_TapeLocation"
        Me.SI_TapeLocation.Caption = "Videomedium"
        Me.SI_TapeLocation.Length = 500
        Me.SI_TapeLocation.Type = "String"


        Me.arrClsField(29) = Me.SI_MediaNumber1
        Me.SI_MediaNumber1.Key = "SI_MediaNumber1"
        Me.SI_MediaNumber1.Caption = "Videoablageref."
        Me.SI_MediaNumber1.Length = 500
        Me.SI_MediaNumber1.Type = "String"

        Me.arrClsField(30) = Me.SI_AxialRef
        Me.SI_AxialRef.Key = "SI_AxialRef"
        Me.SI_AxialRef.Caption = "Bez. Punkt"
        Me.SI_AxialRef.Length = 500
        Me.SI_AxialRef.Type = "String"

        ' SI_Spare4, like SI_Spare3, carries a real caption in this layout, with a 20-character
        ' limit.
        Me.arrClsField(31) = Me.SI_Spare4
        Me.SI_Spare4.Key = "SI_Spare4"
        Me.SI_Spare4.Caption = "Art der Videoreferenz"
        Me.SI_Spare4.Length = 20
        Me.SI_Spare4.Type = "String"

        ' Index 32 is the last slot ReDim created. A field added after it needs the bound raised
        ' first; otherwise the assignment throws IndexOutOfRangeException.
        Me.arrClsField(32) = Me.SI_ReasonOfInspection
        Me.SI_ReasonOfInspection.Key = "SI_ReasonOfInspection"
        Me.SI_ReasonOfInspection.Caption = "Inspektionszweck"
        Me.SI_ReasonOfInspection.Length = 20
        Me.SI_ReasonOfInspection.Type = "String"

    End Sub

End Class

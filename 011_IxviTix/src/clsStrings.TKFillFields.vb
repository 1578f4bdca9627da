' Chooses default template and catalog names for sections, satellites and manholes from
' Form1.Standard. It then rebuilds arrClsField as a table of field descriptors, giving each one a
' key, caption, length and type name. Each descriptor's key is the same text as the member it
' comes from, and its array index fixes the field order. The captions are the same whichever
' standard is chosen.
Imports System.Windows.Forms
Imports Nini
Imports Nini.Config
Imports System.Collections.Generic

Partial Public Class clsStrings

    ''' <summary>
    ''' Form1.Standard must be set before this is called, since it decides the defaults; the ReDim
    ''' below discards whatever arrClsField held before.
    ''' </summary>
    Public Sub TK_fillFields()

        ' Only the exact text "TK" picks the Turkey set; any other value, including an empty or
        ' differently cased one, falls to the Germany set.
        If (Form1.Standard = "TK") Then

            P_Language = "Turkey"

            P_DefTemplateSection = "start"
            ' In each branch, sections and satellites share one catalog, while manholes get their
            ' own.
            P_DefCatalogSection = "Turkey.mdb"

            P_DefTemplateSat = "start"
            P_DefCatalogSat = "Turkey.mdb"

            P_DefTemplateMH = "start"
            P_DefCatalogMH = "MH.mdb"

            SI_CatName = "Turkey.mdb"
            SI_InspTemplate = "start"
        Else
            P_Language = "Germany"

            P_DefTemplateSection = "ISY_96"
            P_DefCatalogSection = "obs_DWA_M_149_2.mdb"

            P_DefTemplateSat = "Isybau_2006_XML"
            P_DefCatalogSat = "obs_DWA_M_149_2.mdb"

            P_DefTemplateMH = "Isybau_2006_XML"
            P_DefCatalogMH = "obs_MH_DWA_M_149_2.mdb"

            ' In this branch the inspection catalog differs from the section catalog, whereas
            ' under TK both are Turkey.mdb.
            SI_CatName = "obs_isy_96.mdb"
            SI_InspTemplate = "ISY_96"
        End If

        ' ReDim with an upper bound of 17 makes 18 slots, indices 0 through 17; the code below
        ' fills 0 to 16, so slot 17 keeps its default value.
        ReDim arrClsField(17)

        arrClsField(0) = S_Sectionname
        S_Sectionname.Key = "S_Sectionname"
        S_Sectionname.Caption = "Bölüm adi"
        ' Length is written as a Double even where the value is a whole number.
        S_Sectionname.Length = 50.0
        S_Sectionname.Type = "String"

        arrClsField(1) = S_Type
        S_Type.Key = "S_Type"
        S_Type.Caption = "Bölüm cinsi"
        S_Type.Length = 1.0
        S_Type.Type = "String"

        arrClsField(2) = S_Location
        S_Location.Key = "S_Location"
        S_Location.Caption = "Sehir"
        S_Location.Length = 1.0
        S_Location.Type = "String"

        arrClsField(3) = S_StartStreet
        S_StartStreet.Key = "S_StartStreet"
        S_StartStreet.Caption = "Cadde"
        S_StartStreet.Length = 50.0
        S_StartStreet.Type = "String"

        arrClsField(4) = S_StartNode
        S_StartNode.Key = "S_StartNode"
        S_StartNode.Caption = "baslat MH1"
        S_StartNode.Length = 10.0
        S_StartNode.Type = "String"

        arrClsField(5) = S_EndNode
        S_EndNode.Key = "S_EndNode"
        S_EndNode.Caption = "son MH2"
        S_EndNode.Length = 10.0
        S_EndNode.Type = "String"

        arrClsField(6) = S_PipeDia
        S_PipeDia.Key = "S_PipeDia"
        S_PipeDia.Caption = "Çapi/Sekli [mm]"
        S_PipeDia.Length = 4.0
        ' The Type values set in this method are the plain strings String, Int, List, Date and
        ' Time.
        S_PipeDia.Type = "Int"

        arrClsField(7) = S_PipeShape
        S_PipeShape.Key = "S_PipeShape"
        S_PipeShape.Caption = "Boru şekilli"
        S_PipeShape.Length = 1.0
        S_PipeShape.Type = "List"

        arrClsField(8) = S_PipeMaterial
        S_PipeMaterial.Key = "S_PipeMaterial"
        S_PipeMaterial.Caption = "Malzeme"
        S_PipeMaterial.Length = 30.0
        S_PipeMaterial.Type = "List"

        ' From index 9 on, the entries come from SI_ members rather than S_ members.
        arrClsField(9) = SI_InspName
        SI_InspName.Key = "SI_InspName"
        SI_InspName.Caption = "Insp. #"
        SI_InspName.Length = 1.0
        SI_InspName.Type = "String"

        arrClsField(10) = SI_InspectionDir
        SI_InspectionDir.Key = "SI_InspectionDir"
        SI_InspectionDir.Caption = "Muayene faturası"
        SI_InspectionDir.Length = 1.0
        SI_InspectionDir.Type = "List"

        arrClsField(11) = SI_Operator
        SI_Operator.Key = "SI_Operator"
        SI_Operator.Caption = "Teknisyen"
        SI_Operator.Length = 12.0
        SI_Operator.Type = "String"

        arrClsField(12) = SI_Cleaned
        SI_Cleaned.Key = "SI_Cleaned"
        SI_Cleaned.Caption = "Temizlenmis"
        SI_Cleaned.Length = 1.0
        SI_Cleaned.Type = "List"

        arrClsField(13) = SI_InspDate
        SI_InspDate.Key = "SI_InspDate"
        SI_InspDate.Caption = "Tarih"
        SI_InspDate.Length = 6.0
        SI_InspDate.Type = "Date"

        arrClsField(14) = SI_InspectionStartTime
        SI_InspectionStartTime.Key = "SI_InspectionStartTime"
        SI_InspectionStartTime.Caption = "Zaman"
        SI_InspectionStartTime.Length = 4.0
        SI_InspectionStartTime.Type = "Time"

        arrClsField(15) = SI_Memo
        SI_Memo.Key = "SI_Memo"
        SI_Memo.Caption = "Not"
        SI_Memo.Length = 500.0
        SI_Memo.Type = "String"

        arrClsField(16) = SI_ReasonOfInspection
        SI_ReasonOfInspection.Key = "SI_ReasonOfInspection"
        SI_ReasonOfInspection.Caption = "Muayene Nedeni"
        SI_ReasonOfInspection.Length = 20.0
        ' This is the last filled entry; a new field takes index 17, and any field after that
        ' needs a larger ReDim bound.
        SI_ReasonOfInspection.Type = "String"
    End Sub

End Class

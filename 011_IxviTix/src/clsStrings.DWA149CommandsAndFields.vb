' Prepares the data access and the field layout for one inspection profile. DWA149_createCommands
' points five class-level OleDb select commands at the given connection and writes their SQL. Two
' of those queries embed the current section's or inspection's ID as a quoted literal.
' DWA149_fillFields picks default template and catalog names depending on Form1.DWA_NEU. It then
' rebuilds arrClsField as a 33-slot table giving each section and inspection column a key, German
' caption, length and type tag. Because the IDs are fixed into the command text, createCommands
' must run again whenever cs points to another section or inspection.
Option Strict Off
Option Explicit On

Imports System.Data.OleDb

Partial Public Class clsStrings




    Public Sub DWA149_createCommands(myOleDbConnection As OleDbConnection, cs As currentSection)

        Dim myCI As System.Globalization.CultureInfo = System.Globalization.CultureInfo.CurrentCulture

        ' The commands are only bound to the passed connection here, so each one runs against
        ' whichever connection the latest call supplied.
        myOleDbSelectCommand25.Connection = myOleDbConnection
        myOleDbSelectCommand.Connection = myOleDbConnection
        myOleDbSelectCommand2.Connection = myOleDbConnection
        myOleDbSelectCommand3.Connection = myOleDbConnection
        myOleDbSelectCommandInspectionGrid.Connection = myOleDbConnection


        ' The comma join with S_ID=SI_Section_ID acts as an inner join. A section with no
        ' inspection row is left out, and a section with two inspections appears twice, both
        ' ordered by S_Counter.
        myOleDbSelectCommand.CommandText = "SELECT S_Counter, S_Catchment,S_StartStreet,SI_ID,S_ID,S_Division, S_PLR,S_StartNode, SI_InspectionDir," & _
                                         " S_EndNode,S_ID, S_Sectionlength,S_Sectionname, S_SectionlengthFeet, S_City, S_Profile, S_PipeMaterial, S_Type," & _
                                           "S_SectionUse, S_SectionType,S_PipeShape,S_PipeDia, S_PipeWidth, S_YearLayed, S_Spare1, S_Spare2,S_LocationDetails, S_Lining" & _
                                         " FROM S_T, SI_T where S_ID=SI_Section_ID  order by S_Counter;"

        ' Single quotes in the ID are doubled, so an ID such as A'1 becomes 'A''1' and does not
        ' end the literal early. The ID is copied into the text now, so later changes to
        ' cs.sectionID have no effect until this method runs again.
        myOleDbSelectCommand25.CommandText = "SELECT S_ID, S_Sectionname, S_Type, S_Location, S_StartStreet, S_StartNode, S_StartNodeType, S_EndNode," & _
                                            " S_EndNodeType,  S_Spare3, S_PipeDia, S_PipeWidth, S_PipeShape, S_Spare4, S_PipeMaterial, S_Lining, S_PipeLength," & _
                                            " S_LiningMethod, S_SectionType" & _
                                         " FROM S_T  where S_ID ='" & Replace(cs.sectionID, "'", "''") & "' order by S_Counter;"

        ' Unlike the section and grid queries, this one has no WHERE clause and returns every SO_T
        ' row, sorted by SO_Counter.
        myOleDbSelectCommand2.CommandText = "SELECT SO_ID, SO_Inspecs_ID, SO_Counter, SO_Position,SO_OpCode, SO_Text, SO_PhotoFilename1, SO_ClipFileName1 ," & _
            " SO_MaintGrade, SO_ClipFlag1, SO_PhotoFlag1" & _
                                             "   FROM SO_T  ORDER by SO_Counter;"

        ' This query has neither a filter nor an ORDER BY, so the query itself does not fix the
        ' row order.
        myOleDbSelectCommand3.CommandText = "SELECT SI_ID, SI_Section_ID, SI_InspectionDir, SI_Operator, SI_Weather, SI_Vehicle, SI_Camera," & _
                                          " SI_Cleaned, SI_JobNumber, SI_ContractNumber" & _
                                         " FROM SI_T;"
        ' The same quote doubling is applied to cs.sectionInspectionID. The result is limited to
        ' rows of that one inspection, and its columns cover every SI_ key registered in
        ' DWA149_fillFields.
        myOleDbSelectCommandInspectionGrid.CommandText = "SELECT SI_ID, SI_Section_ID, SI_InspName, SI_InspectionDir, SI_Operator, SI_InspDate," & _
                                         " SI_InspectionStartTime, SI_Cleaned, SI_WaterDrainage, SI_TapeLocation, SI_MediaNumber1, SI_AxialRef,SI_Spare3," & _
           " SI_Spare4, SI_ReasonOfInspection, SI_Memo, SI_InspectedLength" & _
                                         " FROM SI_T where SI_ID= '" & Replace(cs.sectionInspectionID, "'", "''") & "';"
    End Sub
    ''' <summary>
    ''' Sets the default template and catalog names, then fills arrClsField in a fixed index order
    ''' with the metadata for each editable column.
    ''' </summary>
    Public Sub DWA149_fillFields()


        ' Only the exact value "1" selects the TYP_B templates. The two branches differ only in
        ' the section, satellite and SI templates; language, catalogs and the MH template are the
        ' same in both.
        If Form1.DWA_NEU = "1" Then
            P_Language = "Germany"
            P_DefTemplateSection = "DWA_M_149_2_TYP_B"
            P_DefCatalogSection = "obs_DWA_M_149_2.mdb"

            P_DefTemplateSat = "DWA_M_149_2_TYP_B"
            P_DefCatalogSat = "obs_DWA_M_149_2.mdb"

            P_DefTemplateMH = "DWA_M_149_2"
            P_DefCatalogMH = "obs_MH_DWA_M_149_2.mdb"

            SI_CatName = "obs_DWA_M_149_2.mdb"
            SI_InspTemplate = "DWA_M_149_2_TYP_B"
        Else
            P_Language = "Germany"
            P_DefTemplateSection = "DWA_M_149_2"
            P_DefCatalogSection = "obs_DWA_M_149_2.mdb"

            P_DefTemplateSat = "DWA_M_149_2"
            P_DefCatalogSat = "obs_DWA_M_149_2.mdb"

            P_DefTemplateMH = "DWA_M_149_2"
            P_DefCatalogMH = "obs_MH_DWA_M_149_2.mdb"

            SI_CatName = "obs_DWA_M_149_2.mdb"
            SI_InspTemplate = "DWA_M_149_2"

        End If
        ' ReDim without Preserve discards any earlier contents and creates indices 0 to 32, which
        ' is 33 slots. Every slot is assigned below, so adding a field means raising this bound.
        ReDim arrClsField(32)


        ' Indices 0 to 17 follow the column order of the S_T query in DWA149_createCommands,
        ' leaving out its leading S_ID. S_Sectionname is index 0, and S_SectionType is index 17.
        arrClsField(0) = S_Sectionname
        S_Sectionname.Key = "S_Sectionname"
        S_Sectionname.Caption = "Haltungsname"
        S_Sectionname.Length = 50
        S_Sectionname.Type = "String"

        arrClsField(1) = S_Type
        S_Type.Key = "S_Type"
        S_Type.Caption = "Leitungstyp"
        S_Type.Length = 1
        S_Type.Type = "String"


        arrClsField(2) = S_Location
        S_Location.Key = "S_Location"
        S_Location.Caption = "Ort"
        S_Location.Length = 1
        S_Location.Type = "String"

        arrClsField(3) = S_StartStreet
        S_StartStreet.Key = "S_StartStreet"
        S_StartStreet.Caption = "Strasse"
        S_StartStreet.Length = 50
        S_StartStreet.Type = "String"



        arrClsField(4) = S_StartNode
        S_StartNode.Key = "S_StartNode"
        S_StartNode.Caption = "Schacht oben"
        S_StartNode.Length = 10
        S_StartNode.Type = "String"


        arrClsField(5) = S_StartNodeType
        S_StartNodeType.Key = "S_StartNodeType"
        S_StartNodeType.Caption = "Schacht Oben Typ"
        S_StartNodeType.Length = 15
        S_StartNodeType.Type = "String"


        arrClsField(6) = S_EndNode
        S_EndNode.Key = "S_EndNode"
        S_EndNode.Caption = "Schacht unten"
        S_EndNode.Length = 10
        S_EndNode.Type = "String"

        arrClsField(7) = S_EndNodeType
        S_EndNodeType.Key = "S_EndNodeType"
        S_EndNodeType.Caption = "Schacht Unten Typ"
        S_EndNodeType.Length = 15
        S_EndNodeType.Type = "String"


        arrClsField(8) = S_Spare3
        S_Spare3.Key = "S_Spare3"
        S_Spare3.Caption = "Herkunft Profilmasse"
        S_Spare3.Length = 30
        S_Spare3.Type = "String"

        arrClsField(9) = S_PipeDia
        S_PipeDia.Key = "S_PipeDia"
        S_PipeDia.Caption = "Profilhöhe[mm]"
        S_PipeDia.Length = 4
        ' Type holds a text tag rather than a .NET type. The tags used in this table are "String",
        ' "Int", "List", "Date", "Time" and "Double".
        S_PipeDia.Type = "Int"


        arrClsField(10) = S_PipeWidth
        S_PipeWidth.Key = "S_PipeWidth"
        S_PipeWidth.Caption = "Profilbreite[mm]"
        S_PipeWidth.Length = 4
        S_PipeWidth.Type = "Int"

        arrClsField(11) = S_PipeShape
        S_PipeShape.Key = "S_PipeShape"
        S_PipeShape.Caption = "Profilart"
        S_PipeShape.Length = 1
        ' "List" marks the fields whose type tag differs from free text or numbers. These are
        ' S_PipeShape here, plus S_PipeMaterial, S_Lining, SI_InspectionDir and SI_Cleaned.
        S_PipeShape.Type = "List"

        arrClsField(12) = S_Spare4
        S_Spare4.Key = "S_Spare4"
        S_Spare4.Caption = "Herkunft Rohrwerkstoff"
        S_Spare4.Length = 40
        S_Spare4.Type = "String"


        arrClsField(13) = S_PipeMaterial
        S_PipeMaterial.Key = "S_PipeMaterial"
        S_PipeMaterial.Caption = "Rohrmaterial"
        S_PipeMaterial.Length = 30
        S_PipeMaterial.Type = "List"

        arrClsField(14) = S_Lining
        S_Lining.Key = "S_Lining"
        S_Lining.Caption = "Rohrinnenschutz"
        S_Lining.Length = 30
        S_Lining.Type = "List"



        arrClsField(15) = S_PipeLength
        S_PipeLength.Key = "S_PipeLength"
        S_PipeLength.Caption = "Regeleinzelrohrlänge[m]"
        S_PipeLength.Length = 2
        S_PipeLength.Type = "Int"


        arrClsField(16) = S_LiningMethod
        S_LiningMethod.Key = "S_LiningMethod"
        S_LiningMethod.Caption = "Auskleidung"
        S_LiningMethod.Length = 20
        S_LiningMethod.Type = "Int"


        arrClsField(17) = S_SectionType
        S_SectionType.Key = "S_SectionType"
        S_SectionType.Caption = "Kanalart"
        S_SectionType.Length = 20
        S_SectionType.Type = "String"

        ' From index 18 on, the entries are SI_ inspection columns, all drawn from the inspection
        ' grid query rather than the section query.
        arrClsField(18) = SI_InspName
        SI_InspName.Key = "SI_InspName"
        SI_InspName.Caption = "Insp. #"
        SI_InspName.Length = 1
        SI_InspName.Type = "String"

        arrClsField(19) = SI_InspectionDir
        SI_InspectionDir.Key = "SI_InspectionDir"
        SI_InspectionDir.Caption = "Inspektionsrichtung"
        SI_InspectionDir.Length = 1
        SI_InspectionDir.Type = "List"

        arrClsField(20) = SI_Operator
        SI_Operator.Key = "SI_Operator"
        SI_Operator.Caption = "Operator"
        SI_Operator.Length = 12
        SI_Operator.Type = "String"

        arrClsField(21) = SI_Cleaned
        SI_Cleaned.Key = "SI_Cleaned"
        ' The caption shows J/N as the expected answers, and Length 1 matches a single-letter
        ' value.
        SI_Cleaned.Caption = "Gereinigt (J/N)"
        SI_Cleaned.Length = 1
        SI_Cleaned.Type = "List"

        arrClsField(22) = SI_WaterDrainage
        SI_WaterDrainage.Key = "SI_WaterDrainage"
        SI_WaterDrainage.Caption = "Wasserhaltung"
        SI_WaterDrainage.Length = 60
        SI_WaterDrainage.Type = "String"

        arrClsField(23) = SI_InspDate
        SI_InspDate.Key = "SI_InspDate"
        SI_InspDate.Caption = "Datum"
        SI_InspDate.Length = 6
        ' Date and time are stored as separate entries with lengths 6 and 4. These are the only
        ' entries using the "Date" and "Time" tags.
        SI_InspDate.Type = "Date"

        arrClsField(24) = SI_InspectionStartTime
        SI_InspectionStartTime.Key = "SI_InspectionStartTime"
        SI_InspectionStartTime.Caption = "Zeit"
        SI_InspectionStartTime.Length = 4
        SI_InspectionStartTime.Type = "Time"

        arrClsField(25) = SI_Spare3
        SI_Spare3.Key = "SI_Spare3"
        SI_Spare3.Caption = "Inspektionsart"
        SI_Spare3.Length = 20
        SI_Spare3.Type = "String"

        arrClsField(26) = SI_InspectedLength
        SI_InspectedLength.Key = "SI_InspectedLength"
        SI_InspectedLength.Caption = "Inspektionslänge"
        SI_InspectedLength.Length = 6
        ' SI_InspectedLength is the only entry tagged "Double". The other numeric entries use
        ' "Int".
        SI_InspectedLength.Type = "Double"

        arrClsField(27) = SI_Memo
        SI_Memo.Key = "SI_Memo"
        SI_Memo.Caption = "Bemerkung"
        ' SI_Memo shares the largest length in the table, 500, with the three video reference
        ' fields that follow.
        SI_Memo.Length = 500
        SI_Memo.Type = "String"

        arrClsField(28) = SI_TapeLocation
        SI_TapeLocation.Key = "SI_TapeLocation"
        SI_TapeLocation.Caption = "Videomedium"
        SI_TapeLocation.Length = 500
        SI_TapeLocation.Type = "String"


        arrClsField(29) = SI_MediaNumber1
        SI_MediaNumber1.Key = "SI_MediaNumber1"
        SI_MediaNumber1.Caption = "Videoablageref."
        SI_MediaNumber1.Length = 500
        SI_MediaNumber1.Type = "String"

        arrClsField(30) = SI_AxialRef
        SI_AxialRef.Key = "SI_AxialRef"
        SI_AxialRef.Caption = "Bez. Punkt"
        SI_AxialRef.Length = 500
        SI_AxialRef.Type = "String"

        arrClsField(31) = SI_Spare4
        SI_Spare4.Key = "SI_Spare4"
        SI_Spare4.Caption = "Art der Videoreferenz"
        SI_Spare4.Length = 20
        SI_Spare4.Type = "String"

        ' Index 32 is the last slot made by the ReDim above. Any further field needs both a new
        ' index and a larger bound.
        arrClsField(32) = SI_ReasonOfInspection
        SI_ReasonOfInspection.Key = "SI_ReasonOfInspection"
        SI_ReasonOfInspection.Caption = "Inspektionszweck"
        SI_ReasonOfInspection.Length = 20
        SI_ReasonOfInspection.Type = "String"

    End Sub
End Class

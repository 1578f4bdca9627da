' Configures a Polish-language profile for this class by setting up its OleDb select commands and
' field descriptors. The commands read from the section table S_T, the inspection table SI_T and
' the observation table SO_T. POLDWA_createCommands binds five command objects to one connection
' and sets their SQL, and two of them are parameterized with IDs taken from a currentSection.
' POLDWA_fillFields sets the language, template and catalog defaults, then fills arrClsField with
' 33 field objects, each given a key, a Polish caption, a length and a type name. Both methods
' return nothing and work only by writing to class-level members.
Imports System.Globalization
Imports System.Data.OleDb

Partial Public Class clsStrings

    ''' <summary>
    ''' The ID parameters are stored as values at the time of the call, so if cs later points at a
    ''' different section or inspection, this method has to run again to refresh the filtered
    ''' commands.
    ''' </summary>
    Public Sub POLDWA_createCommands(myOleDbConnection As OleDb.OleDbConnection, cs As currentSection)
        Dim provider As CultureInfo
        provider = CultureInfo.CurrentCulture

        ' All five commands share the same connection object, so every query below runs against
        ' the same database.
        myOleDbSelectCommand25.Connection = myOleDbConnection
        myOleDbSelectCommand.Connection = myOleDbConnection
        myOleDbSelectCommand2.Connection = myOleDbConnection
        myOleDbSelectCommand3.Connection = myOleDbConnection
        myOleDbSelectCommandInspectionGrid.Connection = myOleDbConnection


        ' The implicit join on S_ID = SI_Section_ID returns one row per inspection, so a section
        ' with two inspections appears twice and a section with no inspection does not appear;
        ' rows come back in S_Counter order.
        myOleDbSelectCommand.CommandText = "SELECT S_Counter, S_Catchment,S_StartStreet,SI_ID,S_ID,S_Division, S_PLR,S_StartNode, SI_InspectionDir, S_EndNode,S_ID, S_Sectionlength,S_Sectionname, S_SectionlengthFeet, S_City, S_Profile, S_PipeMaterial, S_Type,S_SectionUse, S_SectionType,S_PipeShape,S_PipeDia, S_PipeWidth, S_YearLayed, S_Spare1, S_Spare2,S_LocationDetails, S_Lining FROM S_T, SI_T where S_ID=SI_Section_ID  order by S_Counter;"
        ' OleDb binds '?' placeholders by position, not by name, so the "@S_ID" name below is only
        ' a label and the order of added parameters is what matters.
        myOleDbSelectCommand25.CommandText = "SELECT S_ID, S_Sectionname, S_Type, S_Location, S_StartStreet, S_StartNode, S_StartNodeType, S_EndNode, S_EndNodeType,  S_Spare3, S_PipeDia, S_PipeWidth, S_PipeShape, S_Spare4, S_PipeMaterial, S_Lining, S_PipeLength, S_LiningMethod, S_SectionType FROM S_T  where S_ID = ? order by S_Counter;"
        ' Clearing first keeps repeated calls from stacking extra parameters onto the single
        ' placeholder.
        myOleDbSelectCommand25.Parameters.Clear()
        ' A missing section ID is bound as an empty string rather than Nothing, so the parameter
        ' always carries a string value.
        myOleDbSelectCommand25.Parameters.AddWithValue("@S_ID", If(cs.sectionID, ""))
        ' Every observation row in SO_T is loaded with no filter, ordered by SO_Counter.
        myOleDbSelectCommand2.CommandText = "SELECT SO_ID, SO_Inspecs_ID, SO_Counter, SO_Position,SO_OpCode, SO_Text, SO_PhotoFilename1, SO_ClipFileName1 , SO_MaintGrade, SO_ClipFlag1, SO_PhotoFlag1   FROM SO_T  ORDER by SO_Counter;"
        ' Every inspection row is loaded with no filter and no ORDER BY, so the row order is
        ' whatever the provider returns.
        myOleDbSelectCommand3.CommandText = "SELECT SI_ID, SI_Section_ID, SI_InspectionDir, SI_Operator, SI_Weather, SI_Vehicle, SI_Camera, SI_Cleaned, SI_JobNumber, SI_ContractNumber FROM SI_T;"

        ' Same pattern as the section query: a single positional placeholder filters SI_T to one
        ' inspection by SI_ID.
        myOleDbSelectCommandInspectionGrid.CommandText = "SELECT SI_ID, SI_Section_ID, SI_InspName, SI_InspectionDir, SI_Operator, SI_InspDate, SI_InspectionStartTime, SI_Cleaned, SI_WaterDrainage, SI_TapeLocation, SI_MediaNumber1, SI_AxialRef,SI_Spare3, SI_Spare4, SI_ReasonOfInspection, SI_Memo, SI_InspectedLength FROM SI_T where SI_ID= ?;"
        myOleDbSelectCommandInspectionGrid.Parameters.Clear()
        ' A missing inspection ID is bound as an empty string, the same way as the section ID
        ' above.
        myOleDbSelectCommandInspectionGrid.Parameters.AddWithValue("@SI_ID", If(cs.sectionInspectionID, ""))
    End Sub

    Public Sub POLDWA_fillFields()
        ' The values set here replace any language and default settings that were stored before.
        P_Language = "Poland"


        P_DefTemplateSection = "start"
        ' The three template/catalog default pairs all get the same values, "start" and the Polish
        ' EN13508 catalog file.
        P_DefCatalogSection = "EN13508_polish.mdb"
        P_DefTemplateSat = "start"
        P_DefCatalogSat = "EN13508_polish.mdb"
        P_DefTemplateMH = "start"
        P_DefCatalogMH = "EN13508_polish.mdb"

        ' These inspection-level catalog and template values match the defaults set just above.
        SI_CatName = "EN13508_polish.mdb"
        SI_InspTemplate = "start"

        ' In VB the bound 32 is the upper index, so this array holds 33 slots (0 to 32), and every
        ' slot is filled below; adding a field means raising this bound and appending at index 33.
        arrClsField = New clsField(32) {}

        ' Indices 0 to 17 describe section columns from S_T, and indices 18 to 32 describe
        ' inspection columns from SI_T; the order of the slots sets the order of the array.
        arrClsField(0) = S_Sectionname
        S_Sectionname.Key = "S_Sectionname"
        S_Sectionname.Caption = "Nazwa sekcji"
        S_Sectionname.Length = 50
        S_Sectionname.Type = "String"

        arrClsField(1) = S_Type
        S_Type.Key = "S_Type"
        S_Type.Caption = "Rodzaj przewodu"
        S_Type.Length = 1
        S_Type.Type = "String"

        arrClsField(2) = S_Location
        S_Location.Key = "S_Location"
        S_Location.Caption = "Miasto lub wieś"
        S_Location.Length = 1
        S_Location.Type = "String"

        arrClsField(3) = S_StartStreet
        S_StartStreet.Key = "S_StartStreet"
        S_StartStreet.Caption = "Ulica"
        S_StartStreet.Length = 50
        S_StartStreet.Type = "String"

        arrClsField(4) = S_StartNode
        S_StartNode.Key = "S_StartNode"
        S_StartNode.Caption = "Górna studnia"
        S_StartNode.Length = 10
        S_StartNode.Type = "String"

        arrClsField(5) = S_StartNodeType
        S_StartNodeType.Key = "S_StartNodeType"
        S_StartNodeType.Caption = "Typ górnej studni"
        S_StartNodeType.Length = 15
        S_StartNodeType.Type = "String"

        arrClsField(6) = S_EndNode
        S_EndNode.Key = "S_EndNode"
        S_EndNode.Caption = "Dolna studnia"
        S_EndNode.Length = 10
        S_EndNode.Type = "String"

        arrClsField(7) = S_EndNodeType
        S_EndNodeType.Key = "S_EndNodeType"
        S_EndNodeType.Caption = "Typ dolnej studni"
        S_EndNodeType.Length = 15
        S_EndNodeType.Type = "String"

        arrClsField(8) = S_Spare3
        S_Spare3.Key = "S_Spare3"
        S_Spare3.Caption = "Pochodzenie wymiarów profili"
        S_Spare3.Length = 30
        S_Spare3.Type = "String"

        arrClsField(9) = S_PipeDia
        S_PipeDia.Key = "S_PipeDia"
        S_PipeDia.Caption = "Wysokość profilu[mm]"
        S_PipeDia.Length = 4
        ' The Type strings used in this method are "String", "Int", "List", "Date", "Time" and
        ' "Double"; the diameter and width here are "Int" with a Length of 4.
        S_PipeDia.Type = "Int"

        arrClsField(10) = S_PipeWidth
        S_PipeWidth.Key = "S_PipeWidth"
        S_PipeWidth.Caption = "Szerokość profilu[mm]"
        S_PipeWidth.Length = 4
        S_PipeWidth.Type = "Int"

        arrClsField(11) = S_PipeShape
        S_PipeShape.Key = "S_PipeShape"
        S_PipeShape.Caption = "Rodzaj profilu"
        S_PipeShape.Length = 1
        ' Shape, material, lining, inspection direction and cleaned flag are the fields given the
        ' "List" type, unlike the free-text "String" fields.
        S_PipeShape.Type = "List"

        arrClsField(12) = S_Spare4
        S_Spare4.Key = "S_Spare4"
        S_Spare4.Caption = "Pochodzenie materiału przewodu"
        S_Spare4.Length = 40
        S_Spare4.Type = "String"

        arrClsField(13) = S_PipeMaterial
        S_PipeMaterial.Key = "S_PipeMaterial"
        S_PipeMaterial.Caption = "Materiał przewodu"
        S_PipeMaterial.Length = 30
        S_PipeMaterial.Type = "List"

        arrClsField(14) = S_Lining
        S_Lining.Key = "S_Lining"
        S_Lining.Caption = "Materiał okładziny"
        S_Lining.Length = 30
        S_Lining.Type = "List"

        arrClsField(15) = S_PipeLength
        S_PipeLength.Key = "S_PipeLength"
        S_PipeLength.Caption = "Długość przewodu[m]"
        S_PipeLength.Length = 2
        S_PipeLength.Type = "Int"
        arrClsField(16) = S_LiningMethod
        S_LiningMethod.Key = "S_LiningMethod"
        S_LiningMethod.Caption = "Rodzaj okładziny"
        S_LiningMethod.Length = 20
        S_LiningMethod.Type = "String"

        arrClsField(17) = S_SectionType
        S_SectionType.Key = "S_SectionType"
        S_SectionType.Caption = "Rodzaj sekcji"
        S_SectionType.Length = 20
        S_SectionType.Type = "String"
        ''''''''''''''''''''''Inspection'''''''''''''''''''''''''''
        arrClsField(18) = SI_InspName
        ' From here on the keys use the SI_ prefix and match columns selected by the inspection
        ' grid command, for example SI_InspName, SI_InspDate and SI_Memo.
        SI_InspName.Key = "SI_InspName"
        SI_InspName.Caption = "Insp. #"
        SI_InspName.Length = 1
        SI_InspName.Type = "String"
        arrClsField(19) = SI_InspectionDir
        SI_InspectionDir.Key = "SI_InspectionDir"
        SI_InspectionDir.Caption = "Kierunek inspekcji"
        SI_InspectionDir.Length = 1
        SI_InspectionDir.Type = "List"
        arrClsField(20) = SI_Operator
        SI_Operator.Key = "SI_Operator"
        SI_Operator.Caption = "Operator"
        SI_Operator.Length = 12
        SI_Operator.Type = "String"

        arrClsField(21) = SI_Cleaned
        SI_Cleaned.Key = "SI_Cleaned"
        ' The caption gives the Polish yes/no letters T/N, which fits the Length of 1 for this
        ' list field.
        SI_Cleaned.Caption = "Wyczyszczone (T/N)"
        SI_Cleaned.Length = 1
        SI_Cleaned.Type = "List"

        arrClsField(22) = SI_WaterDrainage
        SI_WaterDrainage.Key = "SI_WaterDrainage"
        SI_WaterDrainage.Caption = "Odprowadzenie wody"
        SI_WaterDrainage.Length = 60
        SI_WaterDrainage.Type = "String"
        arrClsField(23) = SI_InspDate
        SI_InspDate.Key = "SI_InspDate"
        SI_InspDate.Caption = "Data"
        SI_InspDate.Length = 6
        ' The date field has Length 6 and the start time below has Length 4, and they are the only
        ' fields typed "Date" and "Time".
        SI_InspDate.Type = "Date"
        arrClsField(24) = SI_InspectionStartTime
        SI_InspectionStartTime.Key = "SI_InspectionStartTime"
        SI_InspectionStartTime.Caption = "Czas"
        SI_InspectionStartTime.Length = 4
        SI_InspectionStartTime.Type = "Time"

        arrClsField(25) = SI_Spare3
        SI_Spare3.Key = "SI_Spare3"
        SI_Spare3.Caption = "Rodzaj inspekcji"
        SI_Spare3.Length = 20
        SI_Spare3.Type = "String"
        arrClsField(26) = SI_InspectedLength
        SI_InspectedLength.Key = "SI_InspectedLength"
        SI_InspectedLength.Caption = "Długość inspekcji"
        SI_InspectedLength.Length = 6
        ' The inspected length is the only field typed "Double".
        SI_InspectedLength.Type = "Double"
        arrClsField(27) = SI_Memo
        SI_Memo.Key = "SI_Memo"
        SI_Memo.Caption = "Komentarz"
        ' The memo, tape location, media number and axial reference fields all get the largest
        ' Length in this method, 500.
        SI_Memo.Length = 500
        SI_Memo.Type = "String"
        arrClsField(28) = SI_TapeLocation
        SI_TapeLocation.Key = "SI_TapeLocation"
        SI_TapeLocation.Caption = "Nośnik wideo"
        SI_TapeLocation.Length = 500
        SI_TapeLocation.Type = "String"
        arrClsField(29) = SI_MediaNumber1
        SI_MediaNumber1.Key = "SI_MediaNumber1"
        SI_MediaNumber1.Caption = "Numer nośnika"
        SI_MediaNumber1.Length = 500
        SI_MediaNumber1.Type = "String"
        arrClsField(30) = SI_AxialRef
        SI_AxialRef.Key = "SI_AxialRef"
        SI_AxialRef.Caption = "Punkt odniesienia"
        SI_AxialRef.Length = 500
        SI_AxialRef.Type = "String"
        arrClsField(31) = SI_Spare4
        SI_Spare4.Key = "SI_Spare4"
        SI_Spare4.Caption = "Rodzaj odniesienia wideo"
        SI_Spare4.Length = 20
        SI_Spare4.Type = "String"

        ' Index 32 is the array's upper bound, so this is the last field that fits without
        ' resizing arrClsField.
        arrClsField(32) = SI_ReasonOfInspection
        SI_ReasonOfInspection.Key = "SI_ReasonOfInspection"
        SI_ReasonOfInspection.Caption = "Cel inspekcji"
        SI_ReasonOfInspection.Length = 20
        SI_ReasonOfInspection.Type = "String"

    End Sub
End Class

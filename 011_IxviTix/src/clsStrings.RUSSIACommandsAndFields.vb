' Holds the Russian-language setup for the shared database commands and the field descriptors.
' RUSSIA_createCommands binds the class's shared OleDb select commands to the supplied connection
' and sets their SQL text. The two filtered commands take their parameter values from the given
' currentSection, so that section's IDs must be set before the call. RUSSIA_fillFields sets the
' default template and catalog names and fills arrClsField with the key, caption, length and type
' of each field shown for a section or inspection.
Option Strict On
Option Explicit On
Imports System
Imports System.data
Imports System.Collections.Generic
Imports System.Data.OleDb
Imports System.Globalization

Partial Public Class clsStrings

    Sub RUSSIA_createCommands(ByVal myOleDbConnection As System.Data.OleDb.OleDbConnection, ByVal cs As currentSection)
        'This Subroutine is used to create sql queries from the database to retrieve the requested data
        Dim nfi As Globalization.CultureInfo = CultureInfo.CurrentCulture

        ' The command objects are class-level and shared, so each call rebinds all five to the
        ' connection passed in before any of them is executed.
        myOleDbSelectCommand25.Connection = myOleDbConnection
        myOleDbSelectCommand.Connection = myOleDbConnection
        myOleDbSelectCommand2.Connection = myOleDbConnection
        myOleDbSelectCommand3.Connection = myOleDbConnection
        myOleDbSelectCommandInspectionGrid.Connection = myOleDbConnection

        ' Joins sections to inspections through the WHERE condition S_ID = SI_Section_ID. The
        ' result has one row per inspection, and a section with no inspection row does not appear,
        ' sorted by S_Counter.
        myOleDbSelectCommand.CommandText = "SELECT S_Counter, S_Catchment,S_StartStreet,SI_ID,S_ID,S_Division, S_PLR,S_StartNode, SI_InspectionDir, S_SectionFlow , S_EndNode,S_ID, S_Sectionlength,S_Sectionname, S_SectionlengthFeet, S_City, S_Profile, S_PipeMaterial, S_Type,S_SectionUse, S_SectionType,S_PipeShape,S_PipeDia, S_PipeWidth, S_YearLayed, S_Spare1, S_Spare2,S_LocationDetails, S_Lining FROM S_T, SI_T where S_ID=SI_Section_ID " & _
                                            " order by S_Counter;"

        ' Fetches the descriptive columns of one section. OleDb parameters are positional, so the
        ' single "?" is filled by the first parameter in the collection, whatever its name.
        myOleDbSelectCommand25.CommandText = "SELECT S_ID, S_Sectionname, S_Type, S_Location, S_StartStreet, S_StartNode, S_StartNodeType, S_SectionFlow, S_EndNode, S_EndNodeType,  S_Spare3, S_PipeDia, S_PipeWidth, S_PipeShape, S_Spare4, S_PipeMaterial, S_Lining, S_PipeLength, S_LiningMethod, S_SectionType FROM S_T " & _
                                             " where S_ID = ? order by S_Counter;"
        ' The command is reused on every call, so clearing first keeps exactly one parameter for
        ' the one placeholder. Without the clear, a second call would leave two values bound.
        myOleDbSelectCommand25.Parameters.Clear()
        ' The two-argument If returns its second operand only when the converted section ID is
        ' Nothing. In that case an empty string is bound, so the parameter always receives a
        ' value.
        myOleDbSelectCommand25.Parameters.AddWithValue("@S_ID", If(CStr(cs.sectionID), String.Empty))

        'If need to query fields other than those in S_T or SI_T, have to add properties in clsCurrentsection (code exists already in case of S_PipeMaterial and S_Lining)
        myOleDbSelectCommand2.CommandText = "SELECT SO_ID, SO_Inspecs_ID, SO_Counter, SO_Position,SO_OpCode, SO_Text, SO_PhotoFilename1, SO_ClipFileName1 , SO_MaintGrade, SO_ClipFlag1, SO_PhotoFlag1   FROM SO_T " & _
                                                " ORDER by SO_Counter;"


        ' Has no WHERE clause, so it returns every inspection row in SI_T, not just those of the
        ' current section.
        myOleDbSelectCommand3.CommandText = "SELECT SI_ID, SI_Section_ID, SI_InspectionDir, SI_Operator, SI_Weather, SI_Vehicle, SI_Camera, SI_Cleaned, SI_JobNumber, SI_ContractNumber FROM SI_T;"

        ' Selects the grid columns for a single inspection, with its ID supplied positionally
        ' through the "?" placeholder.
        myOleDbSelectCommandInspectionGrid.CommandText = "SELECT SI_ID, SI_Section_ID, SI_InspName, SI_InspectionDir, SI_Operator, SI_InspDate, SI_InspectionStartTime, SI_Cleaned, SI_WaterDrainage, SI_TapeLocation, SI_MediaNumber1, SI_AxialRef,SI_Spare3, SI_Spare4, SI_ReasonOfInspection, SI_Memo, SI_InspectedLength" & _
                                                        " FROM SI_T" & _
                                                        " where SI_ID= ?;"
        ' Cleared and refilled for the same reason as the section command, so the one placeholder
        ' gets the current section's inspection ID.
        myOleDbSelectCommandInspectionGrid.Parameters.Clear()
        myOleDbSelectCommandInspectionGrid.Parameters.AddWithValue("@SI_ID", If(CStr(cs.sectionInspectionID), String.Empty))

    End Sub
    Sub RUSSIA_fillFields()
        ' The section, satellite and manhole templates share one value. The section and satellite
        ' catalogs share a file, while the manhole catalog and SI_CatName each name a different
        ' file.
        P_Language = "Russia"
        P_DefTemplateSection = "russian_xml"
        P_DefCatalogSection = "obs_russian.mdb"
        P_DefTemplateSat = "russian_xml"
        P_DefCatalogSat = "obs_russian.mdb"
        P_DefTemplateMH = "russian_xml"
        P_DefCatalogMH = "Russia_MH.mdb"
        SI_CatName = "obs_Russia.mdb"
        SI_InspTemplate = "start"

        ' ReDim with upper bound 19 creates twenty slots, indices 0 to 19. The blocks below fill
        ' indices 0 to 18 in order, and each numbered comment gives the one-based position of its
        ' block.
        ReDim arrClsField(19)
        '1
        arrClsField(0) = S_Sectionname
        S_Sectionname.Key = "S_Sectionname"
        S_Sectionname.Caption = "Название участка"
        S_Sectionname.Length = 50
        S_Sectionname.Type = "String"

        '2
        arrClsField(1) = S_Location
        S_Location.Key = "S_Location"
        S_Location.Caption = "Город"
        S_Location.Length = 1
        S_Location.Type = "String"
        '3
        arrClsField(2) = S_StartStreet
        S_StartStreet.Key = "S_StartStreet"
        S_StartStreet.Caption = "Расположение / название улицы"
        S_StartStreet.Length = 50
        S_StartStreet.Type = "String"
        '4
        arrClsField(3) = S_StartNode
        S_StartNode.Key = "S_StartNode"
        S_StartNode.Caption = "Колодец вверху"
        S_StartNode.Length = 10
        S_StartNode.Type = "String"
        '5
        arrClsField(4) = S_EndNode
        S_EndNode.Key = "S_EndNode"
        S_EndNode.Caption = "Колодец внизу"
        S_EndNode.Length = 10
        S_EndNode.Type = "String"
        '6
        arrClsField(5) = S_PipeDia
        S_PipeDia.Key = "S_PipeDia"
        S_PipeDia.Caption = "Высота (мм)"
        S_PipeDia.Length = 4
        S_PipeDia.Type = "Int"
        '7
        arrClsField(6) = S_PipeWidth
        S_PipeWidth.Key = "S_PipeWidth"
        S_PipeWidth.Caption = "Ширина (мм)"
        S_PipeWidth.Length = 4
        S_PipeWidth.Type = "Int"
        '8
        arrClsField(7) = S_PipeShape
        S_PipeShape.Key = "S_PipeShape"
        S_PipeShape.Caption = "Профиль"
        S_PipeShape.Length = 1
        S_PipeShape.Type = "List"
        '9
        arrClsField(8) = S_PipeMaterial
        S_PipeMaterial.Key = "S_PipeMaterial"
        S_PipeMaterial.Caption = "Материал"
        S_PipeMaterial.Length = 30
        S_PipeMaterial.Type = "List"
        '10
        arrClsField(9) = S_SectionType
        S_SectionType.Key = "S_SectionType"
        S_SectionType.Caption = "Тип трубопровода"
        S_SectionType.Length = 20
        S_SectionType.Type = "String"

        '11
        arrClsField(10) = SI_InspName
        SI_InspName.Key = "SI_InspName"
        SI_InspName.Caption = "Insp. #"
        SI_InspName.Length = 1
        SI_InspName.Type = "String"
        '12
        arrClsField(11) = SI_InspectionDir
        SI_InspectionDir.Key = "SI_InspectionDir"
        SI_InspectionDir.Caption = "Направление обхода"
        SI_InspectionDir.Length = 1
        SI_InspectionDir.Type = "List"
        '13
        arrClsField(12) = SI_Operator
        SI_Operator.Key = "SI_Operator"
        SI_Operator.Caption = "Оператор"
        SI_Operator.Length = 12
        SI_Operator.Type = "String"
        '14
        arrClsField(13) = SI_Cleaned
        SI_Cleaned.Key = "SI_Cleaned"
        SI_Cleaned.Caption = "Прочистка"
        SI_Cleaned.Length = 1
        SI_Cleaned.Type = "List"
        '15
        arrClsField(14) = SI_InspDate
        SI_InspDate.Key = "SI_InspDate"
        SI_InspDate.Caption = "Дата"
        SI_InspDate.Length = 6
        SI_InspDate.Type = "Date"
        '16
        arrClsField(15) = SI_InspectionStartTime
        SI_InspectionStartTime.Key = "SI_InspectionStartTime"
        SI_InspectionStartTime.Caption = "Время"
        SI_InspectionStartTime.Length = 4
        SI_InspectionStartTime.Type = "Time"
        '17
        arrClsField(16) = SI_Memo
        SI_Memo.Key = "SI_Memo"
        SI_Memo.Caption = "Примечания"
        SI_Memo.Length = 500
        SI_Memo.Type = "String"

        '18
        arrClsField(17) = SI_ReasonOfInspection
        SI_ReasonOfInspection.Key = "SI_ReasonOfInspection"
        SI_ReasonOfInspection.Caption = "Цель осмотра"
        SI_ReasonOfInspection.Length = 20
        SI_ReasonOfInspection.Type = "String"
        '19
        arrClsField(18) = S_SectionFlow
        S_SectionFlow.Key = "S_SectionFlow"
        ' This field keeps its key, length and type, but its caption is set to an empty string,
        ' unlike every other field in the array.
        S_SectionFlow.Caption = ""
        S_SectionFlow.Length = 20
        S_SectionFlow.Type = "String"

    End Sub

End Class

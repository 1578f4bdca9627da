' Sets up the NORVAR profile for clsStrings. One routine attaches a shared OleDb connection to
' five select commands, writes their SQL, and binds the current section and inspection IDs taken
' from a currentSection object. The other routine sets the template and catalog names and builds
' arrClsField, the ordered list of section and inspection field definitions. The field keys are
' the column names returned by myOleDbSelectCommand25 and myOleDbSelectCommandInspectionGrid, so a
' column that is added or renamed has to be changed in both routines. The IDs are bound at call
' time, so NORVAR_createCommands has to run again whenever the chosen section or inspection
' changes.
Imports System.Data.OleDb
Imports IxviTix.clsFunctions
Imports Infragistics.Win.UltraWinGrid
Imports TORLATIX.Tech.CS.CDLFile
Imports System.Globalization
Partial Public Class clsStrings


 
    ' Create the OleDb SQL commands
    Public Sub NORVAR_createCommands(ByVal myOleDbConnection As OleDbConnection, ByVal cs As currentSection)
        Dim MyCultureInfo As CultureInfo = CultureInfo.CurrentCulture
        ' All five commands share the caller's connection. This routine neither opens nor closes
        ' it, so the connection's state stays in the caller's hands.
        myOleDbSelectCommand25.Connection = myOleDbConnection
        myOleDbSelectCommand.Connection = myOleDbConnection
        myOleDbSelectCommand2.Connection = myOleDbConnection
        myOleDbSelectCommand3.Connection = myOleDbConnection
        myOleDbSelectCommandInspectionGrid.Connection = myOleDbConnection

        ' The comma join with S_ID=SI_Section_ID works as an inner join. Each section appears once
        ' per inspection, sections with no SI_T row are left out, and rows come back in S_Counter
        ' order.
        myOleDbSelectCommand.CommandText = _
            "SELECT S_Counter, S_Catchment,S_StartStreet,SI_ID,S_ID,S_Location, S_PLR,S_StartNode, SI_InspectionDir, S_EndNode,S_ID, S_Sectionlength,S_Sectionname, S_SectionlengthFeet, S_City, S_Profile, S_PipeMaterial, S_Type,S_SectionUse, S_SectionType,S_PipeShape,S_PipeDia, S_PipeWidth, S_YearLayed, S_Spare1, S_Spare2,S_LocationDetails, S_Lining FROM S_T, SI_T where S_ID=SI_Section_ID  order by S_Counter;"


        ' Selects every column keyed in arrClsField indices 0 to 21, plus S_ID and
        ' S_LocationDetails. The single ? is a positional OleDb placeholder that is filled by the
        ' parameter added below.
        myOleDbSelectCommand25.CommandText = _
            "SELECT S_ID, S_Location, S_StartStreet, S_Sectionname, S_SectionUse, S_PipeDia, S_PipeWidth, S_PipeShape, S_StartNode, S_Spare2, " & _
            "S_Spare3, S_StartInvertAlt, S_EndNode, S_Spare4, S_Spare5, S_EndInvertAlt, S_PLR, S_PipeMaterial, S_Lining, S_PipeLength, " & _
            "S_SectionLength, S_YearLayedText, S_SectionType, S_LocationDetails FROM S_T  where S_ID = ? order by S_Counter;"
        ' Clearing first keeps exactly one parameter when this routine runs more than once. OleDb
        ' matches parameters to ? marks by position, not by the @S_ID name.
        myOleDbSelectCommand25.Parameters.Clear()
        ' cs.sectionID is read now, so a later change to cs has no effect on this command until
        ' this routine is called again.
        myOleDbSelectCommand25.Parameters.AddWithValue("@S_ID", cs.sectionID)

        ' There is no WHERE clause, so every observation row in SO_T comes back across all
        ' inspections, in SO_Counter order. Narrowing to one inspection through the selected
        ' SO_Inspecs_ID is left to the code that reads the rows.
        myOleDbSelectCommand2.CommandText = _
            "SELECT SO_ID, SO_Inspecs_ID, SO_Counter, SO_Position,SO_OpCode, SO_Text, SO_PhotoFilename1, SO_ClipFileName1 , SO_MaintGrade, SO_ClipFlag1, SO_PhotoFlag1  FROM SO_T  ORDER by SO_Counter;"

        ' Returns every inspection row. With no ORDER BY, the row order is whatever the provider
        ' yields.
        myOleDbSelectCommand3.CommandText = _
             "SELECT SI_ID, SI_Section_ID, SI_InspectionDir, SI_Operator, SI_Weather, SI_Vehicle, SI_Camera, SI_Cleaned, SI_JobNumber, SI_ContractNumber FROM SI_T;"

        ' After SI_ID and SI_Section_ID, the columns come in the same order as arrClsField entries
        ' 22 to 38.
        myOleDbSelectCommandInspectionGrid.CommandText = _
           "SELECT SI_ID, SI_Section_ID, SI_InspName, SI_InspectionDir, SI_Operator, SI_ContractNumber, SI_JobNumber, SI_InspDate, SI_InspectionStartTime, SI_VCRNumber1, SI_Present, SI_ReasonOfInspection," & _
           "SI_Cleaned, SI_Weather, SI_Vehicle, SI_Camera, SI_Preset, SI_InspectedLength, SI_Memo FROM SI_T where SI_ID= ?;"
        myOleDbSelectCommandInspectionGrid.Parameters.Clear()
        ' Same pattern as the section command: the parameters are cleared, then bound to the
        ' inspection ID current at the time of the call.
        myOleDbSelectCommandInspectionGrid.Parameters.AddWithValue("@SI_ID", cs.sectionInspectionID)
    End Sub

    ' Fill the Database Fields and source table definitions, order is important here as that order they will appear in the fields grids
    Public Sub NORVAR_fillFields()

        P_Language = "Norway" ' # Important: this variable needs to be set for NS
        ' Section and Sat use the same template and catalog file. MH shares the template but
        ' points at a separate catalog, and SI_CatName and SI_InspTemplate repeat the section pair
        ' for inspections.
        P_DefTemplateSection = "145_2005"
        P_DefCatalogSection = "NORVAR_rapport_nr_145_2005.mdb"
        P_DefTemplateSat = "145_2005"
        P_DefCatalogSat = "NORVAR_rapport_nr_145_2005.mdb"
        P_DefTemplateMH = "145_2005"
        P_DefCatalogMH = "MH.mdb"
        SI_CatName = "NORVAR_rapport_nr_145_2005.mdb"
        SI_InspTemplate = "145_2005"


        ' ReDim without Preserve drops any earlier array and creates 40 slots (0 to 39). Only 0 to
        ' 38 are assigned below, so slot 39 stays Nothing, and a loop that runs to UBound meets
        ' one empty entry.
        ReDim arrClsField(39)
        ' Section fields take indices 0 to 21 and inspection fields take 22 to 38. Each slot is
        ' filled with the field object first, then its Key, Caption, Length and Type are set. Key
        ' matches the column name as it appears in the select commands.
        arrClsField(0) = S_Location
        With S_Location
            .Key = "S_Location"
            ' Caption is only display text, and this profile mixes Norwegian and English captions.
            ' Changing a caption leaves Key, and so the database link, untouched.
            .Caption = "By/Sted"
            .Length = 50
            ' The Type strings used in this routine are String, List, Int, Double, Date and Time.
            ' List is used only on the codes whose Length is 1 or 3.
            .Type = "String"
        End With
        arrClsField(1) = S_StartStreet
        With S_StartStreet
            .Key = "S_StartStreet"
            .Caption = "Fra gate/vei"
            .Length = 50
            .Type = "String"
        End With
        arrClsField(2) = S_Sectionname
        With S_Sectionname
            .Key = "S_Sectionname"
            .Caption = "Ledningsidentitet"
            .Length = 10
            .Type = "String"
        End With
        arrClsField(3) = S_SectionUse
        With S_SectionUse
            .Key = "S_SectionUse"
            .Caption = "Use"
            .Length = 1
            .Type = "List"
        End With
        arrClsField(4) = S_PipeDia
        With S_PipeDia
            .Key = "S_PipeDia"
            .Caption = "Diameter/Høyde [mm]"
            .Length = 4
            .Type = "Int"
        End With
        arrClsField(5) = S_PipeWidth
        With S_PipeWidth
            .Key = "S_PipeWidth"
            .Caption = "Bredde [mm]"
            .Length = 4
            .Type = "Int"
        End With
        ' S_StartNode is placed before S_PipeShape here, the reverse of the order in the
        ' myOleDbSelectCommand25 select list. Per the note above this routine, the grid follows
        ' this array's order, not the SQL order.
        arrClsField(6) = S_StartNode
        With S_StartNode
            .Key = "S_StartNode"
            .Caption = "Oppstrøms"
            .Length = 10
            .Type = "String"
        End With
        arrClsField(7) = S_PipeShape
        With S_PipeShape
            .Key = "S_PipeShape"
            .Caption = "Rørform"
            .Length = 1
            .Type = "List"
        End With
        ' The spare columns get meaning only through their captions here. S_Spare2 and S_Spare3
        ' carry the US depth and cover, S_Spare4 and S_Spare5 at indices 12 and 13 carry the DS
        ' pair, and all four are typed Double.
        arrClsField(8) = S_Spare2
        With S_Spare2
            .Key = "S_Spare2"
            .Caption = "US MH Depth [m]"
            .Length = 4
            .Type = "Double"
        End With
        arrClsField(9) = S_Spare3
        With S_Spare3
            .Key = "S_Spare3"
            .Caption = "US cover [m]"
            .Length = 5
            .Type = "Double"
        End With
        arrClsField(10) = S_StartInvertAlt
        With S_StartInvertAlt
            .Key = "S_StartInvertAlt"
            .Caption = "US Invert [m]"
            .Length = 5
            .Type = "Double"
        End With
        arrClsField(11) = S_EndNode
        With S_EndNode
            .Key = "S_EndNode"
            .Caption = "Nedstrøms"
            .Length = 10
            .Type = "String"
        End With
        arrClsField(12) = S_Spare4
        With S_Spare4
            .Key = "S_Spare4"
            .Caption = "DS MH Depth [m]"
            .Length = 4
            .Type = "Double"
        End With
        arrClsField(13) = S_Spare5
        With S_Spare5
            .Key = "S_Spare5"
            .Caption = "DS Cover [m]"
            .Length = 5
            .Type = "Double"
        End With
        arrClsField(14) = S_EndInvertAlt
        With S_EndInvertAlt
            .Key = "S_EndInvertAlt"
            .Caption = "DS Invert [m]"
            .Length = 5
            .Type = "Double"
        End With
        arrClsField(15) = S_PLR
        With S_PLR
            .Key = "S_PLR"
            .Caption = "PLR"
            .Length = 11
            .Type = "String"
        End With
        arrClsField(16) = S_PipeMaterial
        With S_PipeMaterial
            .Key = "S_PipeMaterial"
            .Caption = "Rørmateriale"
            .Length = 3
            .Type = "List"
        End With
        arrClsField(17) = S_Lining
        With S_Lining
            .Key = "S_Lining"
            .Caption = "Lining"
            .Length = 3
            .Type = "List"
        End With
        ' S_PipeLength is one of the few Int fields. Its Length of 2 is the smallest given to any
        ' numeric field in the array.
        arrClsField(18) = S_PipeLength
        With S_PipeLength
            .Key = "S_PipeLength"
            .Caption = "Pipe Length [m]"
            .Length = 2
            .Type = "Int"
        End With
        arrClsField(19) = S_SectionLength
        With S_SectionLength
            .Key = "S_SectionLength"
            .Caption = "Sectionlength [m]"
            .Length = 4
            .Type = "Double"
        End With
        arrClsField(20) = S_YearLayedText
        With S_YearLayedText
            .Key = "S_YearLayedText"
            .Caption = "Year laid"
            .Length = 4
            .Type = "Int"
        End With
        arrClsField(21) = S_SectionType
        With S_SectionType
            .Key = "S_SectionType"
            .Caption = "Ledningstype"
            .Length = 1
            .Type = "String"
        End With
        ' Inspection fields start here at index 22. Their keys and order match the inspection grid
        ' query, which makes the grid and the query line up column by column.
        arrClsField(22) = SI_InspName
        With SI_InspName
            .Key = "SI_InspName"
            .Caption = "Insp. #"
            .Length = 1
            .Type = "String"
        End With
        arrClsField(23) = SI_InspectionDir
        With SI_InspectionDir
            .Key = "SI_InspectionDir"
            .Caption = "Inspeksjonsretning"
            .Length = 1
            .Type = "List"
        End With
        arrClsField(24) = SI_Operator
        With SI_Operator
            .Key = "SI_Operator"
            .Caption = "Operatør"
            .Length = 12
            .Type = "String"
        End With
        arrClsField(25) = SI_ContractNumber
        With SI_ContractNumber
            .Key = "SI_ContractNumber"
            .Caption = "Contract #"
            .Length = 8
            .Type = "String"
        End With
        arrClsField(26) = SI_JobNumber
        With SI_JobNumber
            .Key = "SI_JobNumber"
            .Caption = "Job #"
            .Length = 10
            .Type = "String"
        End With

        ' SI_InspDate and SI_InspectionStartTime are the only entries typed Date and Time, so any
        ' code that handles those types only meets these two fields.
        arrClsField(27) = SI_InspDate
        With SI_InspDate
            .Key = "SI_InspDate"
            .Caption = "Inspeksjonsdato"
            .Length = 6
            .Type = "Date"
        End With
    
        arrClsField(28) = SI_InspectionStartTime
        With SI_InspectionStartTime
            .Key = "SI_InspectionStartTime"
            .Caption = "Starttid"
            .Length = 4
            .Type = "Time"
        End With
        arrClsField(29) = SI_VCRNumber1
        With SI_VCRNumber1
            .Key = "SI_VCRNumber1"
            .Caption = "Tape #"
            .Length = 5
            .Type = "Int"
        End With
        arrClsField(30) = SI_Present
        With SI_Present
            .Key = "SI_Present"
            .Caption = "Present"
            .Length = 100
            .Type = "String"
        End With
        arrClsField(31) = SI_ReasonOfInspection
        With SI_ReasonOfInspection
            .Key = "SI_ReasonOfInspection"
            .Caption = "Inspeksjonsformål"
            .Length = 1
            .Type = "String"
        End With
        ' SI_Cleaned and SI_Weather are single-character List fields, like SI_InspectionDir and
        ' the section codes. Their allowed values therefore come from a list rather than free
        ' text.
        arrClsField(32) = SI_Cleaned
        With SI_Cleaned
            .Key = "SI_Cleaned"
            .Caption = "Pre-Cleaned (Y/N)"
            .Length = 1
            .Type = "List"
        End With
        arrClsField(33) = SI_Weather
        With SI_Weather
            .Key = "SI_Weather"
            .Caption = "Weather"
            .Length = 1
            .Type = "List"
        End With
        arrClsField(34) = SI_Vehicle
        With SI_Vehicle
            .Key = "SI_Vehicle"
            .Caption = "Vehicle"
            .Length = 100
            .Type = "String"
        End With
        arrClsField(35) = SI_Camera
        With SI_Camera
            .Key = "SI_Camera"
            .Caption = "Camera"
            .Length = "100"
            .Type = "String"
        End With
        arrClsField(36) = SI_Preset
        With SI_Preset
            .Key = "SI_Preset"
            .Caption = "Preset"
            .Length = 6
            .Type = "Double"
        End With
        arrClsField(37) = SI_InspectedLength
        With SI_InspectedLength
            .Key = "SI_InspectedLength"
            .Caption = "Inspected Length"
            .Length = 6
            .Type = "Double"
        End With
        ' SI_Memo is the last assigned entry, at index 38. Its Length of 500 is the largest in the
        ' array.
        arrClsField(38) = SI_Memo
        With SI_Memo
            .Key = "SI_Memo"
            .Caption = "Kommentar"
            .Length = 500
            .Type = "String"
        End With

    End Sub


End Class

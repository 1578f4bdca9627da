' Sets up the UK variant of section and inspection data access. UKcreateCommands points five OleDb
' select commands at one connection and gives each its SQL. UKfillFields sets the UK template and
' catalog defaults and builds arrClsField, a table of field descriptors, each with a key, caption,
' length and type. The descriptor keys are the column names those queries select: section columns
' from S_T fill slots 0 to 26 and inspection columns from SI_T fill slots 27 to 43. The two
' filtered commands read their IDs from the currentSection at call time, so UKcreateCommands has
' to run again whenever the selected section or inspection changes.
Partial Public Class clsStrings

    ''' <summary>
    ''' Filled only by UKfillFields. Slots 0 to 26 hold section descriptors (S_ keys) and 27 to 43
    ''' hold inspection descriptors (SI_ keys), so code that walks the array can split the two
    ''' groups by index.
    ''' </summary>
    Public arrClsField() As clsField
    'fields

    'INSPECTION TABLE
    'parameters

    Public Sub UKcreateCommands(ByVal myOleDbConnection As OleDb.OleDbConnection, ByVal cs As currentSection)
        Dim cultNfo As System.Globalization.CultureInfo = System.Globalization.CultureInfo.CurrentCulture

        ' All five commands share this one connection. Nothing here opens or closes it, so the
        ' caller must open it before running any of them.
        myOleDbSelectCommand25.Connection = myOleDbConnection
        myOleDbSelectCommand.Connection = myOleDbConnection
        myOleDbSelectCommand2.Connection = myOleDbConnection
        myOleDbSelectCommand3.Connection = myOleDbConnection
        myOleDbSelectCommandInspectionGrid.Connection = myOleDbConnection


        ' The implicit inner join on S_ID = SI_Section_ID returns one row per inspection, so a
        ' section with two inspections appears twice and a section with none is left out. Rows
        ' come sorted by S_Counter.
        myOleDbSelectCommand.CommandText = "SELECT S_Counter, S_Catchment,S_StartStreet,SI_ID,S_ID,S_Division, " & _
          "S_PLR,S_StartNode, SI_InspectionDir, S_EndNode,S_ID, " & _
           "S_Sectionlength,S_Sectionname, S_SectionlengthFeet, S_City, S_Profile, S_PipeMaterial, S_Type,S_SectionUse, S_SectionType,S_PipeShape" & _
          ",S_PipeDia, S_PipeWidth, S_YearLayed, S_Spare1, S_Spare2" & _
          ",S_LocationDetails, S_Lining FROM S_T, SI_T where S_ID=SI_Section_ID  order by S_Counter;"

        ' Returns one section row. Its column list covers every key that UKfillFields puts in
        ' arrClsField(0) to (26), plus S_ID.
        myOleDbSelectCommand25.CommandText = "SELECT S_ID,S_Sectionname,S_City, S_StartStreet, S_Catchment, S_Division, S_Spare1, S_SectionUse, S_PipeDia, S_PipeWidth" &
        ", S_PipeShape, S_StartNode, S_Spare2, S_Spare3, S_StartInvertAlt, S_EndNode, S_Spare4, S_Spare5, S_EndInvertAlt, S_PLR, S_PipeMaterial, S_Lining, S_PipeLength" &
         ", S_SectionLength, S_YearLayedText, S_SectionType, S_Location, S_LocationDetails FROM S_T  where S_ID = ? order by S_Counter;"
        ' OleDb matches parameters by position, not by name, so the "@S_ID" label is ignored.
        ' Clearing first matters because calling this method again would otherwise leave an old
        ' value bound to the single "?".
        myOleDbSelectCommand25.Parameters.Clear()
        ' If cs.sectionID is Nothing, an empty string is bound instead, so the parameter always
        ' has a value. The value is copied at this call, and later changes to cs do not affect it.
        myOleDbSelectCommand25.Parameters.AddWithValue("@S_ID", If(cs.sectionID, String.Empty))

        ' Unfiltered, this returns the observations of every inspection, ordered by SO_Counter.
        ' Any narrowing to one inspection must happen after the rows are loaded.
        myOleDbSelectCommand2.CommandText = "SELECT SO_ID, SO_Inspecs_ID, SO_Counter, SO_Position,SO_OpCode, SO_Text, SO_PhotoFilename1, SO_ClipFileName1 , SO_MaintGrade, SO_ClipFlag1, SO_PhotoFlag1   FROM SO_T  ORDER by SO_Counter;"

        ' With no WHERE or ORDER BY, this returns every inspection row in whatever order the
        ' provider yields them.
        myOleDbSelectCommand3.CommandText = "SELECT SI_ID, SI_Section_ID, SI_InspectionDir, SI_Operator, SI_Weather, SI_Vehicle, SI_Camera, " & _
        "SI_Cleaned, SI_JobNumber, SI_ContractNumber FROM SI_T;"

        ' After SI_ID and SI_Section_ID, the columns follow the same order as the inspection
        ' descriptors in arrClsField(27) to (43), from SI_InspName through SI_Memo.
        myOleDbSelectCommandInspectionGrid.CommandText = "SELECT SI_ID, SI_Section_ID, SI_InspName, SI_InspectionDir, SI_Operator, SI_ContractNumber, SI_JobNumber," & _
       " SI_InspDate, SI_InspectionStartTime, SI_VCRNumber1, SI_Present, SI_ReasonOfInspection,SI_Cleaned, SI_Weather, SI_Vehicle, SI_Camera, SI_Preset, SI_InspectedLength, SI_Memo" & _
       " FROM SI_T where SI_ID= ?;"
        myOleDbSelectCommandInspectionGrid.Parameters.Clear()
        ' Works like the section parameter: Clear keeps only one value bound to the single "?",
        ' and a Nothing cs.sectionInspectionID becomes an empty string.
        myOleDbSelectCommandInspectionGrid.Parameters.AddWithValue("@SI_ID", If(cs.sectionInspectionID, String.Empty))

    End Sub

    ''' <summary>
    ''' Sets the language and default template and catalog names, then rebuilds arrClsField from
    ''' scratch. Key, Caption, Length and Type are set on each shared field object right after it is
    ''' placed in its slot.
    ''' </summary>
    Public Sub UKfillFields()
        ' The section and satellite defaults use the same template and the same catalog file. The
        ' MH defaults keep that template but use the separate catalog "MH.mdb".
        P_Language = "UK"
        P_DefTemplateSection = "WRC_MSCC_3"
        P_DefCatalogSection = "obs_WRC_MSCC_3.mdb"
        P_DefTemplateSat = "WRC_MSCC_3"
        P_DefCatalogSat = "obs_WRC_MSCC_3.mdb"
        P_DefTemplateMH = "WRC_MSCC_3"
        P_DefCatalogMH = "MH.mdb"

        ' The inspection-level catalog and template repeat the section defaults set just above.
        SI_CatName = "obs_WRC_MSCC_3.mdb"
        SI_InspTemplate = "WRC_MSCC_3"

        ' ReDim without Preserve throws away any earlier contents and makes 45 slots, numbered 0
        ' to 44. Only 0 to 43 are filled below, so slot 44 stays Nothing and any loop over the
        ' array must allow for it.
        ReDim arrClsField(44)

        ' Type is a plain string. The values set in this method are "String", "Int", "List",
        ' "Double", "Date" and "Time", so any code reading Type must compare against exactly these
        ' spellings.
        arrClsField(0) = S_City
        S_City.Key = "S_City"
        S_City.Caption = "Place"
        S_City.Length = 50
        S_City.Type = "String"

        arrClsField(1) = S_StartStreet
        S_StartStreet.Key = "S_StartStreet"
        S_StartStreet.Caption = "Road"
        S_StartStreet.Length = 50
        S_StartStreet.Type = "String"

        arrClsField(2) = S_Catchment
        S_Catchment.Key = "S_Catchment"
        S_Catchment.Caption = "Catchment"
        S_Catchment.Length = 10
        S_Catchment.Type = "String"

        arrClsField(3) = S_Division
        S_Division.Key = "S_Division"
        S_Division.Caption = "Division"
        S_Division.Length = 1
        S_Division.Type = "Int"

        ' The spare columns S_Spare1 to S_Spare5 get their meaning here only through the caption:
        ' District, then the depth and cover values for each end.
        arrClsField(4) = S_Spare1
        S_Spare1.Key = "S_Spare1"
        S_Spare1.Caption = "District"
        S_Spare1.Length = 3
        S_Spare1.Type = "String"

        ' "List" fields are given lengths of only 1 or 3, for example 1 for Use and 3 for Material
        ' and Lining.
        arrClsField(5) = S_SectionUse
        S_SectionUse.Key = "S_SectionUse"
        S_SectionUse.Caption = "Use"
        S_SectionUse.Length = 1
        S_SectionUse.Type = "List"

        arrClsField(6) = S_PipeDia
        S_PipeDia.Key = "S_PipeDia"
        S_PipeDia.Caption = "Dia/Height [mm]"
        S_PipeDia.Length = 4
        S_PipeDia.Type = "Int"

        arrClsField(7) = S_PipeWidth
        S_PipeWidth.Key = "S_PipeWidth"
        S_PipeWidth.Caption = "Width [mm]"
        S_PipeWidth.Length = 4
        S_PipeWidth.Type = "Int"

        arrClsField(8) = S_StartNode
        S_StartNode.Key = "S_StartNode"
        S_StartNode.Caption = "US MH"
        S_StartNode.Length = 10
        S_StartNode.Type = "String"

        arrClsField(9) = S_PipeShape
        S_PipeShape.Key = "S_PipeShape"
        S_PipeShape.Caption = "Pipe Shape"
        S_PipeShape.Length = 1
        S_PipeShape.Type = "List"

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

        arrClsField(13) = S_EndNode
        S_EndNode.Key = "S_EndNode"
        S_EndNode.Caption = "DS MH"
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

        arrClsField(18) = S_PipeMaterial
        S_PipeMaterial.Key = "S_PipeMaterial"
        S_PipeMaterial.Caption = "Material"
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
        S_SectionType.Caption = "Sewer Category"
        S_SectionType.Length = 1
        S_SectionType.Type = "List"

        arrClsField(24) = S_Location
        S_Location.Key = "S_Location"
        S_Location.Caption = "Location code"
        S_Location.Length = 1
        S_Location.Type = "List"

        arrClsField(25) = S_LocationDetails
        S_LocationDetails.Key = "S_LocationDetails"
        S_LocationDetails.Caption = "Further Location Details"
        S_LocationDetails.Length = 48
        S_LocationDetails.Type = "String"

        arrClsField(26) = S_Sectionname
        S_Sectionname.Key = "S_Sectionname"
        S_Sectionname.Caption = "Sectionname"
        S_Sectionname.Length = 50
        S_Sectionname.Type = "String"

        ' Inspection descriptors begin here and follow the column order of the inspection grid
        ' query.
        arrClsField(27) = SI_InspName
        SI_InspName.Key = "SI_InspName"
        SI_InspName.Caption = "Inspection Name"
        SI_InspName.Length = 1
        SI_InspName.Type = "String"

        arrClsField(28) = SI_InspectionDir
        SI_InspectionDir.Key = "SI_InspectionDir"
        SI_InspectionDir.Caption = "Insp. Direction"
        SI_InspectionDir.Length = 1
        SI_InspectionDir.Type = "List"

        arrClsField(29) = SI_Operator
        SI_Operator.Key = "SI_Operator"
        SI_Operator.Caption = "Operator"
        SI_Operator.Length = 12
        SI_Operator.Type = "String"

        arrClsField(30) = SI_ContractNumber
        SI_ContractNumber.Key = "SI_ContractNumber"
        SI_ContractNumber.Caption = "Contract #"
        SI_ContractNumber.Length = 8
        SI_ContractNumber.Type = "String"

        arrClsField(31) = SI_JobNumber
        SI_JobNumber.Key = "SI_JobNumber"
        SI_JobNumber.Caption = "Job #"
        SI_JobNumber.Length = 10
        SI_JobNumber.Type = "String"

        ' The date field gets length 6 and the time field length 4, kept separate from the numeric
        ' and text fields by their own Type values.
        arrClsField(32) = SI_InspDate
        SI_InspDate.Key = "SI_InspDate"
        SI_InspDate.Caption = "Insp. Date"
        SI_InspDate.Length = 6
        SI_InspDate.Type = "Date"

        arrClsField(33) = SI_InspectionStartTime
        SI_InspectionStartTime.Key = "SI_InspectionStartTime"
        SI_InspectionStartTime.Caption = "Insp. Time"
        SI_InspectionStartTime.Length = 4
        SI_InspectionStartTime.Type = "Time"

        arrClsField(34) = SI_VCRNumber1
        SI_VCRNumber1.Key = "SI_VCRNumber1"
        SI_VCRNumber1.Caption = "Tape #"
        SI_VCRNumber1.Length = 5
        SI_VCRNumber1.Type = "Int"

        arrClsField(35) = SI_Present
        SI_Present.Key = "SI_Present"
        SI_Present.Caption = "Present"
        SI_Present.Length = 100
        SI_Present.Type = "String"

        arrClsField(36) = SI_ReasonOfInspection
        SI_ReasonOfInspection.Key = "SI_ReasonOfInspection"
        SI_ReasonOfInspection.Caption = "Purpose"
        SI_ReasonOfInspection.Length = 1
        SI_ReasonOfInspection.Type = "List"

        arrClsField(37) = SI_Cleaned
        SI_Cleaned.Key = "SI_Cleaned"
        SI_Cleaned.Caption = "Pre-Cleaned (Y/N)"
        SI_Cleaned.Length = 1
        SI_Cleaned.Type = "List"

        arrClsField(38) = SI_Weather
        SI_Weather.Key = "SI_Weather"
        SI_Weather.Caption = "Weather"
        SI_Weather.Length = 1
        SI_Weather.Type = "List"

        arrClsField(39) = SI_Vehicle
        SI_Vehicle.Key = "SI_Vehicle"
        SI_Vehicle.Caption = "Vehicle"
        SI_Vehicle.Length = 100
        SI_Vehicle.Type = "String"

        arrClsField(40) = SI_Camera
        SI_Camera.Key = "SI_Camera"
        SI_Camera.Caption = "Camera"
        SI_Camera.Length = "100"
        SI_Camera.Type = "String"

        arrClsField(41) = SI_Preset
        SI_Preset.Key = "SI_Preset"
        SI_Preset.Caption = "Preset"
        SI_Preset.Length = 6
        SI_Preset.Type = "Double"

        arrClsField(42) = SI_InspectedLength
        SI_InspectedLength.Key = "SI_InspectedLength"
        SI_InspectedLength.Caption = "Inspected Length"
        SI_InspectedLength.Length = 6
        SI_InspectedLength.Type = "Double"

        ' This is the last slot assigned, index 43, with the longest length in the table at 500.
        arrClsField(43) = SI_Memo
        SI_Memo.Key = "SI_Memo"
        SI_Memo.Caption = "Remarks"
        SI_Memo.Length = 500
        SI_Memo.Type = "String"


    End Sub


End Class

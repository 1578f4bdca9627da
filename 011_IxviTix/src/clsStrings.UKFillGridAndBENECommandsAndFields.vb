' Supplies the lookup lists, database queries and field descriptors used to show and edit one
' section and its inspection. UKFillGrid turns a field key into a two-column Key/Value table of
' codes and their descriptions. BENEcreateCommands points the class's OleDb select commands at a
' connection and binds two of them to the section and inspection IDs held in a currentSection.
' BENEfillFields fills arrClsField with one descriptor per field. The three meet on the field key:
' each Key set in BENEfillFields names a column returned by myOleDbSelectCommand25 or
' myOleDbSelectCommandInspectionGrid, and List fields whose key has a case in UKFillGrid take
' their codes from there.
Imports System
Imports Nini.Config
Imports System.Data.OleDb


Partial Public Class clsStrings


    ''' <summary>
    ''' Builds a new table on every call, with string columns Key (the code) and Value (its
    ''' description), and fills it according to field, which must match one of the cases exactly;
    ''' any other value, including Nothing, yields the two columns with no rows. Rows keep the order
    ''' written here rather than being sorted, so for S_PipeMaterial "AK" comes before "AC".
    ''' </summary>
    Public Function UKFillGrid(ByVal field As String) As DataTable
        Dim dtIt As New DataTable

        dtIt.Columns.Add("Key", GetType(String))
        dtIt.Columns.Add("Value", GetType(String))

        Select Case field
            ' Codes here are single characters, which matches the Length of 1 that BENEfillFields
            ' gives S_SectionUse.
            Case "S_SectionUse"
                dtIt.Rows.Add(New Object() {"C", "Combined"})
                dtIt.Rows.Add(New Object() {"F", "Foul"})
                dtIt.Rows.Add(New Object() {"S", "Surface Water"})
                dtIt.Rows.Add(New Object() {"T", "Trade Effluent"})
                dtIt.Rows.Add(New Object() {"W", "Watercourse (effluent)"})
                dtIt.Rows.Add(New Object() {"X", "Other (State in Comments field)"})
                dtIt.Rows.Add(New Object() {"Z", "Not known"}) 'Z	Not known
            Case "S_PipeShape"
                dtIt.Rows.Add(New Object() {"A", "Arched (with flat bottom)"})
                dtIt.Rows.Add(New Object() {"B", "Barrel (e.g. beer barrel shape)"})
                dtIt.Rows.Add(New Object() {"C", "Circular"})
                dtIt.Rows.Add(New Object() {"E", "Egg shaped"})
                dtIt.Rows.Add(New Object() {"H", "Horseshoe (i.e. inverted U)"})
                dtIt.Rows.Add(New Object() {"O", "Oval"})
                dtIt.Rows.Add(New Object() {"R", "Rectangular"})
                dtIt.Rows.Add(New Object() {"S", "Square"})
                dtIt.Rows.Add(New Object() {"T", "Trapezoidal"})
                dtIt.Rows.Add(New Object() {"U", "U-shaped with flat top"})
                dtIt.Rows.Add(New Object() {"X", "Other"})
            ' Material codes run from two to three characters, for example "CSB" and "XXX";
            ' BENEfillFields sets S_PipeMaterial.Length to 3, the longest of them, so a longer
            ' code added here would need that length raised as well.
            Case "S_PipeMaterial"
                dtIt.Rows.Add(New Object() {"AK", "Alkathene"})
                dtIt.Rows.Add(New Object() {"AC", "Asbestos Cement"})
                dtIt.Rows.Add(New Object() {"BR", "Brick"})
                dtIt.Rows.Add(New Object() {"CI", "Cast Iron"})
                dtIt.Rows.Add(New Object() {"SI", "Spun (grey) iron"})
                dtIt.Rows.Add(New Object() {"CO", "Concrete"})
                dtIt.Rows.Add(New Object() {"CSB", "Concrete Segments (bolted)"})
                dtIt.Rows.Add(New Object() {"CSU", "Concrete Segments (unbolted)"})
                dtIt.Rows.Add(New Object() {"CC", "Concrete box culvert"})
                dtIt.Rows.Add(New Object() {"DI", "Ductile Iron"})
                dtIt.Rows.Add(New Object() {"GRC", "Glass reinforced cement"})
                dtIt.Rows.Add(New Object() {"GRP", "Glass reinforced plastic"})
                dtIt.Rows.Add(New Object() {"PSC", "Plastic/steel composite"})
                dtIt.Rows.Add(New Object() {"PVC", "Polyvinyl chloride"})
                dtIt.Rows.Add(New Object() {"PE", "Polyethylene"})
                dtIt.Rows.Add(New Object() {"RPM", "Reinforced Plastic Matrix"})
                dtIt.Rows.Add(New Object() {"ST", "Steel"})
                dtIt.Rows.Add(New Object() {"VC", "Vitrified Clay"})
                dtIt.Rows.Add(New Object() {"PP", "Polypropylene"})
                dtIt.Rows.Add(New Object() {"PF", "Pitch fibre"})
                dtIt.Rows.Add(New Object() {"MAC", "Masonry - in regular courses"})
                dtIt.Rows.Add(New Object() {"MAR", "Masonry - randomly coursed"})
                dtIt.Rows.Add(New Object() {"XXX", "Other (state in Comments)"})
                dtIt.Rows.Add(New Object() {"ZZZ", "Not known"})
            ' The first three codes are their own descriptions; only "Z" carries text of its own.
            Case "S_SectionType"
                dtIt.Rows.Add(New Object() {"A", "A"})
                dtIt.Rows.Add(New Object() {"B", "B"})
                dtIt.Rows.Add(New Object() {"C", "C"})
                dtIt.Rows.Add(New Object() {"Z", "Not known"})
        Case "S_Location"
                dtIt.Rows.Add(New Object() {"A", "Main road - urban"})
                dtIt.Rows.Add(New Object() {"B", "Main road - suburban"})
                dtIt.Rows.Add(New Object() {"C", "Light Road"})
                dtIt.Rows.Add(New Object() {"D", "Footpath or verger"})
                dtIt.Rows.Add(New Object() {"E", "Fields"})
        ' Like S_PipeMaterial, lining codes reach three characters ("XXX", "ZZZ"), matching
        ' S_Lining.Length = 3 in BENEfillFields.
        Case "S_Lining"
                dtIt.Rows.Add(New Object() {"BL", "Bitumen"})
                dtIt.Rows.Add(New Object() {"CL", "Cement"})
                dtIt.Rows.Add(New Object() {"IS", "Soft inversion type liner"})
                dtIt.Rows.Add(New Object() {"PL", "Plastic"})
                dtIt.Rows.Add(New Object() {"RL", "Resin"})
                dtIt.Rows.Add(New Object() {"XXX", "Other"})
                dtIt.Rows.Add(New Object() {"ZZZ", "Not known"})

            ' Keys from here on name columns of SI_T, which myOleDbSelectCommandInspectionGrid
            ' reads, while the keys above name columns of S_T.
            Case "SI_InspectionDir"
                dtIt.Rows.Add(New Object() {"U", "Upstream"})
                dtIt.Rows.Add(New Object() {"D", "Downstream"})
            Case "SI_ReasonOfInspection"
                dtIt.Rows.Add(New Object() {"A", "Specific problems on the sewer system related to strucutral or service condition defects"})
                dtIt.Rows.Add(New Object() {"B", "Specific problems on the sewer system related to infiltration"})
                dtIt.Rows.Add(New Object() {"C", "Assessment of complete remedial or renovation works"})
                dtIt.Rows.Add(New Object() {"D", "Pre-adoption - normally new sewers for adoption (SfA)"})
                dtIt.Rows.Add(New Object() {"E", "Pre-acceptance - new sewers (direct contract) costructed by sewerage undertakers"})
                dtIt.Rows.Add(New Object() {"F", "Sample survey to determine asset condition"})
                dtIt.Rows.Add(New Object() {"G", "Associated with future capital scheme including Drainage Area Planning"})
                dtIt.Rows.Add(New Object() {"H", "REsurvey for any reason"})
                dtIt.Rows.Add(New Object() {"X", "Other (state in Comments)"})
                dtIt.Rows.Add(New Object() {"Z", "Not known"})
            Case "SI_Cleaned"
                dtIt.Rows.Add(New Object() {"Y", "Yes"})
                dtIt.Rows.Add(New Object() {"N", "No"})
                dtIt.Rows.Add(New Object() {"Z", "Not known"})
            ' Weather codes are digits but are still held as strings in the Key column, like every
            ' other code in this method.
            Case "SI_Weather"
                dtIt.Rows.Add(New Object() {"1", "Dry"})
                dtIt.Rows.Add(New Object() {"2", "Heavy Rain"})
                dtIt.Rows.Add(New Object() {"3", "Light Rain"})
                dtIt.Rows.Add(New Object() {"4", "Showers"})
                dtIt.Rows.Add(New Object() {"5", "Snow"})
        End Select
        ' AcceptChanges marks every added row as Unchanged, so the table starts with no pending
        ' edits and a later GetChanges or adapter update sees only rows changed after it is
        ' returned.
        dtIt.AcceptChanges()
        Return dtIt
    End Function

    ''' <summary>
    ''' Prepares the class's five select commands for the given connection and section; it neither
    ''' opens the connection nor runs any query. The two parameterised commands take their values
    ''' from cs at this moment, so the sub must be called again after cs changes, or they keep
    ''' selecting the old section and inspection.
    ''' </summary>
    Public Sub BENEcreateCommands(ByVal myOleDbConnection As OleDbConnection, ByVal cs As currentSection)

        Dim myCultureInfo As System.Globalization.CultureInfo = System.Globalization.CultureInfo.CurrentCulture


        ' All five commands share the one connection passed in, so opening and closing it is left
        ' to the caller.
        Me.myOleDbSelectCommand25.Connection = myOleDbConnection
        Me.myOleDbSelectCommand.Connection = myOleDbConnection
        Me.myOleDbSelectCommand2.Connection = myOleDbConnection
        Me.myOleDbSelectCommand3.Connection = myOleDbConnection
        Me.myOleDbSelectCommandInspectionGrid.Connection = myOleDbConnection

        ' Lists sections joined to their inspections through S_ID = SI_Section_ID, ordered by
        ' S_Counter. As an inner join it returns one row per section-inspection pair: a section
        ' with two inspections appears twice, and one with none does not appear at all.
        Me.myOleDbSelectCommand.CommandText = "SELECT S_Counter, S_Catchment,S_StartStreet,SI_ID,S_ID,S_Division, " & _
         "S_PLR,S_StartNode, S_SectionFlow, S_EndNode,S_ID, S_Sectionlength," & _
        "S_Sectionname, S_SectionlengthFeet, S_City, S_Profile, " & _
        "S_PipeMaterial, S_Type,S_SectionUse, S_SectionType,S_PipeShape,S_PipeDia, S_PipeWidth, " & _
        "S_YearLayed, S_Spare1, S_Spare2,S_LocationDetails, S_Lining " & _
        "FROM S_T, SI_T where S_ID=SI_Section_ID  order by S_Counter;"

        ' Selects the section rows whose S_ID equals cs.sectionID. Its column list includes every
        ' S_ key that BENEfillFields registers, so renaming a column here means renaming the
        ' matching Key there too.
        Me.myOleDbSelectCommand25.CommandText = "SELECT S_ID,S_Sectionname,S_City, S_StartStreet, S_Catchment, S_Division, S_Spare1, S_SectionUse, S_PipeDia, S_PipeWidth, " & _
                                                "S_PipeShape, S_StartNode,S_SectionFlow , S_Spare2, S_Spare3, S_StartInvertAlt, S_EndNode, S_Spare4, S_Spare5, S_EndInvertAlt, S_PLR, " & _
                                                "S_PipeMaterial, S_Lining, S_PipeLength, S_SectionLength, S_YearLayedText, S_SectionType, S_Location, S_LocationDetails " & _
                                                "FROM S_T  where S_ID = ? order by S_Counter;"
        ' Parameters are cleared first because the same command object is reused on each call;
        ' without this, every call would append another parameter. OleDb binds ? placeholders by
        ' position, so the "?" name plays no part in matching.
        Me.myOleDbSelectCommand25.Parameters.Clear()
        ' The binary If substitutes String.Empty when cs.sectionID is Nothing, so the parameter
        ' always holds a string rather than Nothing.
        Me.myOleDbSelectCommand25.Parameters.AddWithValue("?", If(cs.sectionID, String.Empty))

        ' Neither this command nor myOleDbSelectCommand3 has a WHERE clause or parameters, so both
        ' read every row of their table; SO_T rows come back ordered by SO_Counter.
        Me.myOleDbSelectCommand2.CommandText = "SELECT SO_ID, SO_Inspecs_ID, SO_Counter, SO_Position,SO_OpCode, SO_Text, SO_PhotoFilename1, " & _
         "SO_ClipFileName1 , SO_MaintGrade, SO_ClipFlag1, SO_PhotoFlag1   FROM SO_T  ORDER by SO_Counter;"

        Me.myOleDbSelectCommand3.CommandText = "SELECT SI_ID, SI_Section_ID, SI_InspectionDir, SI_Operator, SI_Weather, SI_Vehicle, SI_Camera, " & _
            "SI_Cleaned, SI_JobNumber, SI_ContractNumber " & _
        "FROM SI_T;"

        ' Fetches the inspection whose own SI_ID equals cs.sectionInspectionID, not all
        ' inspections of the section through SI_Section_ID. It returns the columns behind every
        ' SI_ descriptor in BENEfillFields.
        Me.myOleDbSelectCommandInspectionGrid.CommandText = "SELECT SI_ID, SI_Section_ID, SI_InspName, SI_InspectionDir, " & _
                "SI_Operator, SI_ContractNumber, SI_JobNumber, SI_InspDate, SI_InspectionStartTime, SI_VCRNumber1, SI_Present, SI_ReasonOfInspection,SI_Cleaned, SI_Weather, SI_Vehicle, " & _
                "SI_Camera, SI_Preset, SI_InspectedLength, SI_Memo FROM SI_T where SI_ID= ?;"
        ' As with the section command, the parameters are cleared before one is added, and a
        ' Nothing ID is replaced by String.Empty.
        Me.myOleDbSelectCommandInspectionGrid.Parameters.Clear()
        Me.myOleDbSelectCommandInspectionGrid.Parameters.AddWithValue("?", If(cs.sectionInspectionID, String.Empty))

    End Sub

    ''' <summary>
    ''' Rebuilds the field descriptor list: for each field it stores the descriptor in its slot of
    ''' arrClsField and sets Key, Caption, Length and Type. Key is the column name used in the
    ''' queries and in UKFillGrid. Type is one of the tags String, Int, Double, List, Date or Time.
    ''' For List fields, Length equals the longest code that UKFillGrid offers for that key, for
    ''' example 3 for S_PipeMaterial.
    ''' </summary>
    Public Sub BENEfillFields()

        ' ReDim without Preserve discards the previous array, so the list is rebuilt from scratch
        ' on each call; the upper bound of 44 gives 45 slots, of which this method assigns indexes
        ' 0 to 42 in order.
        ReDim arrClsField(44)

        arrClsField(0) = S_City
        S_City.Key = "S_City"
        S_City.Caption = "Plaats"
        S_City.Length = 50
        S_City.Type = "String"

        arrClsField(1) = S_StartStreet
        S_StartStreet.Key = "S_StartStreet"
        S_StartStreet.Caption = "Locatie"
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

        ' S_Spare1 here, and S_Spare2 to S_Spare5 below, get their meaning only from the captions
        ' set in this method, such as District, because their keys are generic.
        arrClsField(4) = S_Spare1
        S_Spare1.Key = "S_Spare1"
        S_Spare1.Caption = "District"
        S_Spare1.Length = 3
        S_Spare1.Type = "String"

        arrClsField(5) = S_SectionUse
        S_SectionUse.Key = "S_SectionUse"
        S_SectionUse.Caption = "Leidingsoort"
        S_SectionUse.Length = 1
        S_SectionUse.Type = "List"

        arrClsField(6) = S_PipeDia
        S_PipeDia.Key = "S_PipeDia"
        S_PipeDia.Caption = "Buisdia [mm]"
        S_PipeDia.Length = 4
        S_PipeDia.Type = "Int"

        arrClsField(7) = S_PipeWidth
        S_PipeWidth.Key = "S_PipeWidth"
        S_PipeWidth.Caption = "Breedte [mm]"
        S_PipeWidth.Length = 4
        S_PipeWidth.Type = "Int"

        arrClsField(8) = S_StartNode
        S_StartNode.Key = "S_StartNode"
        S_StartNode.Caption = "Beginpunt"
        S_StartNode.Length = 10
        S_StartNode.Type = "String"

        arrClsField(9) = S_PipeShape
        S_PipeShape.Key = "S_PipeShape"
        S_PipeShape.Caption = "Buisvorm"
        S_PipeShape.Length = 1
        S_PipeShape.Type = "List"

        ' The upstream depth, cover and invert fields (indexes 10 to 12) mirror the downstream
        ' ones at 14 to 16, with matching lengths of 4, 5 and 5.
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
        S_EndNode.Caption = "Eindpunt"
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
        S_PipeMaterial.Caption = "Materiaal"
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

        ' The key is S_YearLayedText, the column that myOleDbSelectCommand25 returns, even though
        ' the descriptor is typed Int; myOleDbSelectCommand selects S_YearLayed instead.
        arrClsField(22) = S_YearLayedText
        S_YearLayedText.Key = "S_YearLayedText"
        S_YearLayedText.Caption = "Year laid"
        S_YearLayedText.Length = 4
        S_YearLayedText.Type = "Int"

        arrClsField(23) = S_SectionType
        S_SectionType.Key = "S_SectionType"
        S_SectionType.Caption = "Soort Leiding"
        S_SectionType.Length = 1
        S_SectionType.Type = "List"

        arrClsField(24) = S_Location
        S_Location.Key = "S_Location"
        S_Location.Caption = "Wijk/Deelgemeente"
        S_Location.Length = 1
        S_Location.Type = "List"

        arrClsField(25) = S_Sectionname
        S_Sectionname.Key = "S_Sectionname"
        S_Sectionname.Caption = "Streng ref."
        S_Sectionname.Length = 50
        S_Sectionname.Type = "String"


        ' From index 26 on, the entries are SI_ columns read by
        ' myOleDbSelectCommandInspectionGrid, except S_SectionFlow at index 27, which comes from
        ' S_T.
        arrClsField(26) = SI_InspName
        SI_InspName.Key = "SI_InspName"
        SI_InspName.Caption = "Insp. #"
        SI_InspName.Length = 1
        SI_InspName.Type = "String"

        arrClsField(27) = S_SectionFlow
        S_SectionFlow.Key = "S_SectionFlow"
        S_SectionFlow.Caption = "Stromingsr."
        S_SectionFlow.Length = 1
        S_SectionFlow.Type = "List"


        arrClsField(28) = SI_Operator
        SI_Operator.Key = "SI_Operator"
        SI_Operator.Caption = "Operator"
        SI_Operator.Length = 12
        SI_Operator.Type = "String"

        arrClsField(29) = SI_ContractNumber
        SI_ContractNumber.Key = "SI_ContractNumber"
        SI_ContractNumber.Caption = "Contract #"
        SI_ContractNumber.Length = 8
        SI_ContractNumber.Type = "String"

        arrClsField(30) = SI_JobNumber
        SI_JobNumber.Key = "SI_JobNumber"
        SI_JobNumber.Caption = "Job #"
        SI_JobNumber.Length = 10
        SI_JobNumber.Type = "String"

        ' SI_InspDate and SI_InspectionStartTime are the only descriptors typed Date and Time.
        arrClsField(31) = SI_InspDate
        SI_InspDate.Key = "SI_InspDate"
        SI_InspDate.Caption = "Datum"
        SI_InspDate.Length = 6
        SI_InspDate.Type = "Date"

        arrClsField(32) = SI_InspectionStartTime
        SI_InspectionStartTime.Key = "SI_InspectionStartTime"
        SI_InspectionStartTime.Caption = "Starttijd"
        SI_InspectionStartTime.Length = 4
        SI_InspectionStartTime.Type = "Time"

        arrClsField(33) = SI_VCRNumber1
        SI_VCRNumber1.Key = "SI_VCRNumber1"
        SI_VCRNumber1.Caption = "Tape #"
        SI_VCRNumber1.Length = 5
        SI_VCRNumber1.Type = "Int"

        arrClsField(34) = SI_Present
        SI_Present.Key = "SI_Present"
        SI_Present.Caption = "Present"
        SI_Present.Length = 100
        SI_Present.Type = "String"

        ' SI_ReasonOfInspection, SI_Cleaned and SI_Weather are List fields whose codes in
        ' UKFillGrid are all one character long, hence Length 1.
        arrClsField(35) = SI_ReasonOfInspection
        SI_ReasonOfInspection.Key = "SI_ReasonOfInspection"
        SI_ReasonOfInspection.Caption = "Reden inspectie"
        SI_ReasonOfInspection.Length = 1
        SI_ReasonOfInspection.Type = "List"


        arrClsField(36) = SI_Cleaned
        SI_Cleaned.Key = "SI_Cleaned"
        SI_Cleaned.Caption = "Reiniging"
        SI_Cleaned.Length = 1
        SI_Cleaned.Type = "List"

        arrClsField(37) = SI_Weather
        SI_Weather.Key = "SI_Weather"
        SI_Weather.Caption = "Weather"
        SI_Weather.Length = 1
        SI_Weather.Type = "List"

        arrClsField(38) = SI_Vehicle
        SI_Vehicle.Key = "SI_Vehicle"
        SI_Vehicle.Caption = "Vehicle"
        SI_Vehicle.Length = 100
        SI_Vehicle.Type = "String"

        arrClsField(39) = SI_Camera
        SI_Camera.Key = "SI_Camera"
        SI_Camera.Caption = "Camera"
        SI_Camera.Length = "100"
        SI_Camera.Type = "String"

        arrClsField(40) = SI_Preset
        SI_Preset.Key = "SI_Preset"
        SI_Preset.Caption = "Afstand vd rooilijn [m]"
        SI_Preset.Length = 6
        SI_Preset.Type = "Double"

        arrClsField(41) = SI_InspectedLength
        SI_InspectedLength.Key = "SI_InspectedLength"
        SI_InspectedLength.Caption = "Inspected Length"
        SI_InspectedLength.Length = 6
        SI_InspectedLength.Type = "Double"

        ' Index 42 is the last slot filled; its Length of 500 is the largest in the list.
        arrClsField(42) = SI_Memo
        SI_Memo.Key = "SI_Memo"
        SI_Memo.Caption = "Opmerking"
        SI_Memo.Length = 500
        SI_Memo.Type = "String"
    End Sub

End Class

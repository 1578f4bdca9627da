' Prepares the Serbian setup of clsStrings in two steps: SERB_createCommands points the shared
' OleDb select commands at one connection and gives them their SQL and parameters, and
' SERB_fillFields sets the default templates and catalogs and builds the field descriptor array.
' SERB_createCommands must run before any of those commands execute. The two keyed queries read
' their parameter values from the currentSection at call time, so the routine has to be called
' again after the current section or inspection changes. The Key of each descriptor matches a
' column name used in the SQL.
Partial Public Class clsStrings

    Public Sub SERB_createCommands(ByVal myOleDbConnection As System.Data.OleDb.OleDbConnection, ByVal cs As currentSection)


        Dim ci As System.Globalization.CultureInfo
        ci = System.Globalization.CultureInfo.CurrentCulture
        ' All five commands share the one connection passed in; opening it is left to the caller.
        myOleDbSelectCommand25.Connection = myOleDbConnection

        myOleDbSelectCommand.Connection = myOleDbConnection
        myOleDbSelectCommand2.Connection = myOleDbConnection
        myOleDbSelectCommand3.Connection = myOleDbConnection
        ' The main section command below joins S_T to SI_T through S_ID = SI_Section_ID, so a
        ' section gives one row per inspection, and a section with no inspection row gives none.
        myOleDbSelectCommandInspectionGrid.Connection = myOleDbConnection


        'this command loads all the display and related data of the sections in the 
        'report generator
        myOleDbSelectCommand.CommandText = "SELECT S_Counter, S_Catchment,S_StartStreet,SI_ID,S_ID,S_Division, S_PLR,S_StartNode, SI_InspectionDir, S_SectionFlow , S_EndNode,S_ID, S_Sectionlength,S_Sectionname, S_SectionlengthFeet, S_City, S_Profile, S_PipeMaterial, S_Type,S_SectionUse, S_SectionType,S_PipeShape,S_PipeDia, S_PipeWidth, S_YearLayed, S_Spare1, S_Spare2,S_LocationDetails, S_Lining FROM S_T, SI_T where S_ID=SI_Section_ID  order by S_Counter;"
        'fill the global vars for the section
        myOleDbSelectCommand25.CommandText = "SELECT S_ID, S_Sectionname, S_Type, S_Location, S_StartStreet, S_StartNode, S_StartNodeType, S_SectionFlow, S_EndNode, S_EndNodeType,  S_Spare3, S_PipeDia, S_PipeWidth, S_PipeShape, S_Spare4, S_PipeMaterial, S_Lining, S_PipeLength, S_LiningMethod, S_SectionType FROM S_T  where S_ID = ? order by S_Counter;"
        ' Clearing first keeps repeated calls from piling up parameters. OleDb binds ?
        ' placeholders by position, so "@S_ID" is only a label and the order of adding is what
        ' counts.
        myOleDbSelectCommand25.Parameters.Clear()
        ' If() passes an empty string instead of Nothing, so the parameter always carries a value.
        ' The value is taken now, so a later change to cs.sectionID has no effect until this
        ' method runs again.
        myOleDbSelectCommand25.Parameters.AddWithValue("@S_ID", If(cs.sectionID, ""))

        'this sql command fills the global vars for the observations in the report generator
        myOleDbSelectCommand2.CommandText = "SELECT SO_ID, SO_Inspecs_ID, SO_Counter, SO_Position,SO_OpCode, SO_Text, SO_PhotoFilename1, SO_ClipFileName1 , SO_MaintGrade, SO_ClipFlag1, SO_PhotoFlag1   FROM SO_T  ORDER by SO_Counter;"

        'this sql command fills all the global vars for the inspections in the report generator
        myOleDbSelectCommand3.CommandText = "SELECT SI_ID, SI_Section_ID, SI_InspectionDir, SI_Operator, SI_Weather, SI_Vehicle, SI_Camera, SI_Cleaned, SI_JobNumber, SI_ContractNumber FROM SI_T;"


        'this sql statement fills the inspection report generator grid
        myOleDbSelectCommandInspectionGrid.CommandText = "SELECT SI_ID, SI_Section_ID, SI_InspName, SI_InspectionDir, SI_Operator, SI_InspDate, SI_InspectionStartTime, SI_Cleaned, SI_WaterDrainage, SI_TapeLocation, SI_MediaNumber1, SI_AxialRef,SI_Spare3, SI_Spare4, SI_ReasonOfInspection, SI_Memo, SI_InspectedLength FROM SI_T where SI_ID = ?;"
        myOleDbSelectCommandInspectionGrid.Parameters.Clear()
        ' Same pattern as the section query: the inspection ID is captured now, with an empty
        ' string when it is Nothing.
        myOleDbSelectCommandInspectionGrid.Parameters.AddWithValue("@SI_ID", If(cs.sectionInspectionID, ""))



    End Sub
    ''' <summary>
    ''' All templates are "start". Sections, satellites and the inspection catalog share one
    ''' observation catalog, while manholes use a separate catalog.
    ''' </summary>
    Public Sub SERB_fillFields()
        Me.P_Language = "Serbia"
        Me.P_DefTemplateSection = "start"
        Me.P_DefCatalogSection = "obs_Serbia.mdb"
        Me.P_DefTemplateSat = "start"
        Me.P_DefCatalogSat = "obs_Serbia.mdb"
        Me.P_DefTemplateMH = "start"
        Me.P_DefCatalogMH = "SERBIA_MH.mdb"
        Me.SI_CatName = "obs_Serbia.mdb"
        Me.SI_InspTemplate = "start"


        ' ReDim with 19 gives 20 slots, indices 0 to 19. Only 0 through 18 are assigned below, so
        ' slot 19 stays Nothing.
        ReDim Me.arrClsField(19)

        ' Every entry follows the same two steps: put the field object in its slot, then set Key
        ' (the database column name), Caption (the Serbian label), Length and Type in a With
        ' block.
        Me.arrClsField(0) = Me.S_Sectionname
        With Me.S_Sectionname
            .Key = "S_Sectionname"
            .Caption = "Naziv inspekcije"
            .Length = 50
            .Type = "String"

        End With
        Me.arrClsField(1) = Me.S_Location
        With Me.S_Location
            .Key = "S_Location"
            .Caption = "Mjesto"
            .Length = 1
            .Type = "String"
        End With
        Me.arrClsField(2) = Me.S_StartStreet
        With Me.S_StartStreet
            .Key = "S_StartStreet"
            .Caption = "Ulica"
            .Length = 50
            .Type = "String"
        End With
        Me.arrClsField(3) = Me.S_StartNode
        With Me.S_StartNode
            .Key = "S_StartNode"
            .Caption = "Višlje okno"
            .Length = 10
            .Type = "String"

        End With
        Me.arrClsField(4) = Me.S_EndNode
        With Me.S_EndNode
            .Key = "S_EndNode"
            .Caption = "Niže okno"
            .Length = 10
            .Type = "String"

        End With
        ' Type takes the values "String", "Int", "List", "Date" and "Time" in this method. The two
        ' pipe size fields are the only "Int" ones.
        Me.arrClsField(5) = Me.S_PipeDia 'S_PipeDia
        With Me.S_PipeDia
            .Key = "S_PipeDia"
            .Caption = "Veličina profila [mm]"
            .Length = 4
            .Type = "Int"
        End With
        Me.arrClsField(6) = Me.S_PipeWidth
        With Me.S_PipeWidth
            .Key = "S_PipeWidth"
            .Caption = "Širina [mm]"
            .Length = 4
            .Type = "Int"
        End With
        ' "List" marks the fields for shape, material, inspection direction and cleaning, unlike
        ' the free "String" fields.
        Me.arrClsField(7) = Me.S_PipeShape
        With Me.S_PipeShape
            .Key = "S_PipeShape"
            .Caption = "Oblik profila"
            .Length = 1
            .Type = "List"

        End With
        Me.arrClsField(8) = Me.S_PipeMaterial
        With Me.S_PipeMaterial
            .Key = "S_PipeMaterial"
            .Caption = "Materijal"
            .Length = 30
            .Type = "List"

        End With
        Me.arrClsField(9) = Me.S_SectionType

        With Me.S_SectionType
            .Key = "S_SectionType"
            .Caption = "Vrsta odvodnje"
            .Length = 20
            .Type = "String"

        End With
        ' Slots 10 to 17 hold inspection (SI_) columns; slots 0 to 9 and 18 hold section (S_)
        ' columns.
        Me.arrClsField(10) = Me.SI_InspName
        With Me.SI_InspName
            .Key = "SI_InspName"
            .Caption = "Insp. #"
            .Length = 1
            .Type = "String"
        End With
        Me.arrClsField(11) = Me.SI_InspectionDir
        With Me.SI_InspectionDir
            .Key = "SI_InspectionDir"
            .Caption = "Smer pregleda"
            .Length = 1
            .Type = "List"

        End With
        Me.arrClsField(12) = Me.SI_Operator
        With Me.SI_Operator
            .Key = "SI_Operator"
            .Caption = "Operator"
            .Length = 12
            .Type = "String"

        End With
        Me.arrClsField(13) = Me.SI_Cleaned
        With Me.SI_Cleaned
            .Key = "SI_Cleaned"
            .Caption = "Očistiti"
            .Length = 1
            .Type = "List"

        End With
        ' Date and time are the only fields typed "Date" and "Time", with lengths 6 and 4.
        Me.arrClsField(14) = Me.SI_InspDate
        With Me.SI_InspDate
            .Key = "SI_InspDate"
            .Caption = "Datum"
            .Length = 6
            .Type = "Date"

        End With
        Me.arrClsField(15) = Me.SI_InspectionStartTime
        With Me.SI_InspectionStartTime
            .Key = "SI_InspectionStartTime"
            .Caption = "Vreme"
            .Length = 4
            .Type = "Time"

        End With


        Me.arrClsField(16) = Me.SI_Memo
        With Me.SI_Memo
            .Key = "SI_Memo"
            .Caption = "Komentar"
            .Length = 500
            .Type = "String"

        End With

        Me.arrClsField(17) = Me.SI_ReasonOfInspection
        With Me.SI_ReasonOfInspection
            .Key = "SI_ReasonOfInspection"
            .Caption = "Razlog pregleda"
            .Length = 20
            .Type = "String"

        End With

        ' S_SectionFlow is the only field here with an empty caption.
        Me.arrClsField(18) = Me.S_SectionFlow
        With Me.S_SectionFlow
            .Key = "S_SectionFlow"
            .Caption = ""
            .Length = 20
            .Type = "String"


        End With

    End Sub


End Class

' Prepares the OleDb select commands and the field metadata table used for ISY-96 section and
' inspection data. ISY96_createCommands attaches five shared commands to one connection, loads
' their SQL and binds the current section and inspection IDs as the only parameters.
' ISY96_fillFields sets the template and catalog defaults for the active standard, then rebuilds
' arrClsField with one entry per editable column. The two methods are linked by column names:
' every Key stored in arrClsField is a column that one of the two parameterized queries selects.
' The parameter values are read from cs when ISY96_createCommands runs, so it must be called again
' after the current section or inspection changes.
Imports System.Globalization
Imports TORLATIX.Tech.Assistant
Imports System.Net.Mail
Imports IxviTix.Form1.ExportCatalogSections
Imports IxviTix.Form1.ImportCatalogSections
Imports TORLATIX.TECH.CS.CS_XMLStream
Imports IxviTix.Form1.clsEN13508
Imports System.Data.OleDb
Imports IxviTix.clsStrings

Partial Public Class clsStrings

    ''' <summary>
    ''' The same command objects are reused on every call, so each call overwrites their connection,
    ''' SQL text and parameter values.
    ''' </summary>
    Sub ISY96_createCommands(ByVal myOleDbConnection As OleDbConnection, _
                             ByVal cs As currentSection
                            )
        Dim MyCuVar2 As CultureInfo = System.Globalization.CultureInfo.CurrentCulture

        ' All five commands share the single connection passed in, so that connection must stay
        ' alive for as long as any of them is executed.
        myOleDbSelectCommand25.Connection = myOleDbConnection
        myOleDbSelectCommand.Connection = myOleDbConnection
        myOleDbSelectCommand2.Connection = myOleDbConnection
        myOleDbSelectCommand3.Connection = myOleDbConnection
        myOleDbSelectCommandInspectionGrid.Connection = myOleDbConnection

        ' Joins S_T and SI_T through S_ID = SI_Section_ID, so a section yields one row per
        ' matching inspection and a section with no inspection yields no row. No parameter is
        ' bound, so every section is read, ordered by S_Counter.
        myOleDbSelectCommand.CommandText = "SELECT S_Counter, S_Catchment,S_StartStreet,SI_ID,S_ID,S_Division, S_PLR,S_StartNode, SI_InspectionDir, S_EndNode,S_ID, S_Sectionlength,S_Sectionname, S_SectionlengthFeet, S_City, S_Profile, S_PipeMaterial, S_Type,S_SectionUse, S_SectionType,S_PipeShape,S_PipeDia, S_PipeWidth, S_YearLayed, S_Spare1, S_Spare2,S_LocationDetails, S_Lining FROM S_T, SI_T where S_ID=SI_Section_ID  order by S_Counter;"
        ' Apart from the leading S_ID, the columns are in the same order as slots 0 to 17 of
        ' arrClsField. For example, S_PipeDia is column 10 here and slot 9 there, so column index
        ' = slot + 1.
        myOleDbSelectCommand25.CommandText = "SELECT S_ID, S_Sectionname, S_Type, S_Location, S_StartStreet, S_StartNode, S_StartNodeType, S_EndNode, S_EndNodeType,  S_Spare3, S_PipeDia, S_PipeWidth, S_PipeShape, S_Spare4, S_PipeMaterial, S_Lining, S_PipeLength, S_LiningMethod, S_SectionType FROM S_T " & _
                                        " where S_ID = ? order by S_Counter;"
        ' OleDb binds parameters by position against the "?" placeholders. The "@S_ID" name is
        ' only a label. Clearing first keeps a repeated call from leaving two values for the
        ' single placeholder.
        myOleDbSelectCommand25.Parameters.Clear()
        ' When cs.sectionID is Nothing the empty string is bound instead, so the parameter always
        ' holds a string value.
        myOleDbSelectCommand25.Parameters.AddWithValue("@S_ID", If(cs.sectionID, ""))
        ' The observation and inspection listings take no parameters and return every row of SO_T
        ' and SI_T. SO_T rows come back in SO_Counter order, while SI_T rows come back in no
        ' defined order.
        myOleDbSelectCommand2.CommandText = "SELECT SO_ID, SO_Inspecs_ID, SO_Counter, SO_Position,SO_OpCode, SO_Text, SO_PhotoFilename1, SO_ClipFileName1 , SO_MaintGrade, SO_ClipFlag1, SO_PhotoFlag1   FROM SO_T  ORDER by SO_Counter;"
        myOleDbSelectCommand3.CommandText = "SELECT SI_ID, SI_Section_ID, SI_InspectionDir, SI_Operator, SI_Weather, SI_Vehicle, SI_Camera, SI_Cleaned, SI_JobNumber, SI_ContractNumber FROM SI_T;"
        ' After SI_ID and SI_Section_ID, this query selects the same fifteen columns that fill
        ' slots 18 to 32 of arrClsField, but in a different order. For example, SI_InspDate is its
        ' sixth column but sits in slot 23, so these columns cannot be matched to slots by
        ' position.
        myOleDbSelectCommandInspectionGrid.CommandText = "SELECT SI_ID, SI_Section_ID, SI_InspName, SI_InspectionDir, SI_Operator, SI_InspDate, SI_InspectionStartTime, SI_Cleaned, SI_WaterDrainage, SI_TapeLocation, SI_MediaNumber1, SI_AxialRef,SI_Spare3, SI_Spare4, SI_ReasonOfInspection, SI_Memo, SI_InspectedLength FROM SI_T where SI_ID= ?;"
        myOleDbSelectCommandInspectionGrid.Parameters.Clear()
        ' As with the section query, the parameter is cleared and re-added on each call, and a
        ' Nothing inspection ID is bound as an empty string.
        myOleDbSelectCommandInspectionGrid.Parameters.AddWithValue("@SI_ID", If(cs.sectionInspectionID, ""))
    End Sub

    ''' <summary>
    ''' Sets the default templates and catalog files for the active standard, then rebuilds the
    ''' field table from scratch. Each slot receives a field object together with its column key,
    ''' caption, maximum length and type tag.
    ''' </summary>
    Sub ISY96_fillFields()
        ' The comparison is against the exact text "DECH". Any other value of Form1.Standard,
        ' including Nothing, takes the second branch.
        If Form1.Standard = "DECH" Then        'swiss
            P_Language = "Suisse_GE"
            P_DefTemplateSection = "EN_13508"
            P_DefCatalogSection = "obs_isy_96.mdb"
            P_DefTemplateSat = "ISY_96"
            P_DefCatalogSat = "obs_isy_96.mdb"
            P_DefTemplateMH = "ISY_96"
            P_DefCatalogMH = "obs_MH_ISY96.mdb"

            ' In this branch the inspection catalog and template (SI_CatName, SI_InspTemplate)
            ' differ from the section defaults set just above. In the other branch the inspection
            ' catalog is the section catalog of this branch.
            SI_CatName = "obs_EN13508_Swiss.mdb"
            SI_InspTemplate = "EN_13508"
        Else                                    'germany
            P_Language = "Germany"
            P_DefTemplateSection = "ISY_96"
            P_DefCatalogSection = "obs_DWA_M_149_2.mdb"
            P_DefTemplateSat = "Isybau_2006_XML"
            P_DefCatalogSat = "obs_DWA_M_149_2.mdb"
            P_DefTemplateMH = "Isybau_2006_XML"
            P_DefCatalogMH = "obs_MH_DWA_M_149_2.mdb"

            SI_CatName = "obs_isy_96.mdb"
            SI_InspTemplate = "ISY_96"
        End If

        ' ReDim without Preserve discards any earlier entries and creates 33 slots, indexes 0 to
        ' 32. That is one slot for each assignment below, with 0 to 17 holding section fields and
        ' 18 to 32 holding inspection fields.
        ReDim arrClsField(32)

        '####################################################################################
        '#
        '#                                             Sections
        '#
        '####################################################################################


        '########################### ID ###########################
        arrClsField(0) = S_Sectionname
        ' Each Key repeats the database column name exactly, which is what ties the entry to the
        ' columns selected in ISY96_createCommands.
        S_Sectionname.Key = "S_Sectionname"
        S_Sectionname.Caption = "Haltungsname"
        S_Sectionname.Length = 50
        S_Sectionname.Type = "String"


        '########################### Type ###########################
        arrClsField(1) = S_Type
        S_Type.Key = "S_Type"
        S_Type.Caption = "Leitungstyp"
        S_Type.Length = 1
        S_Type.Type = "String"

        '########################### Location ###########################
        arrClsField(2) = S_Location
        S_Location.Key = "S_Location"
        S_Location.Caption = "Ort"
        S_Location.Length = 1
        S_Location.Type = "String"

        '########################### StartStreet ###########################
        arrClsField(3) = S_StartStreet
        S_StartStreet.Key = "S_StartStreet"
        S_StartStreet.Caption = "Strasse"
        S_StartStreet.Length = 50
        S_StartStreet.Type = "String"

        '########################### StartNode ###########################
        arrClsField(4) = S_StartNode
        S_StartNode.Key = "S_StartNode"
        S_StartNode.Caption = "Schacht oben"
        S_StartNode.Length = 10
        S_StartNode.Type = "String"

        '########################### StartNodeType ###########################
        arrClsField(5) = S_StartNodeType
        S_StartNodeType.Key = "S_StartNodeType"
        S_StartNodeType.Caption = "Schacht Oben Typ"
        S_StartNodeType.Length = 15
        S_StartNodeType.Type = "String"

        '########################### EndNode ###########################
        arrClsField(6) = S_EndNode
        S_EndNode.Key = "S_EndNode"
        S_EndNode.Caption = "Schacht unten"
        S_EndNode.Length = 10
        S_EndNode.Type = "String"

        '########################### EndNodeType ###########################
        arrClsField(7) = S_EndNodeType
        S_EndNodeType.Key = "S_EndNodeType"
        S_EndNodeType.Caption = "Schacht Unten Typ"
        S_EndNodeType.Length = 15
        S_EndNodeType.Type = "String"

        '########################### Spare3 ###########################
        arrClsField(8) = S_Spare3
        S_Spare3.Key = "S_Spare3"
        S_Spare3.Caption = "Herkunft Profilmasse"
        S_Spare3.Length = 30
        S_Spare3.Type = "String"

        '########################### PipeDia ###########################
        arrClsField(9) = S_PipeDia
        ' The type tags used in this table are "String", "Int", "List", "Date", "Time" and
        ' "Double". For the numeric entries, Length is a character width, so 4 here allows values
        ' of up to four digits.
        S_PipeDia.Key = "S_PipeDia"
        S_PipeDia.Caption = "Profilhöhe[mm]"
        S_PipeDia.Length = 4
        S_PipeDia.Type = "Int"

        '########################### PipeWidth ###########################
        arrClsField(10) = S_PipeWidth
        S_PipeWidth.Key = "S_PipeWidth"
        S_PipeWidth.Caption = "Profilbreite[mm]"
        S_PipeWidth.Length = 4
        S_PipeWidth.Type = "Int"

        '########################### PipeShape ###########################
        arrClsField(11) = S_PipeShape
        ' "List" marks a field whose Length is 1 in most cases here (pipe shape, inspection
        ' direction, cleaned flag), while pipe material and lining are also "List" but with Length
        ' 30.
        S_PipeShape.Key = "S_PipeShape"
        S_PipeShape.Caption = "Profilart"
        S_PipeShape.Length = 1
        S_PipeShape.Type = "List"

        '########################### Spare4 ###########################
        arrClsField(12) = S_Spare4
        S_Spare4.Key = "S_Spare4"
        S_Spare4.Caption = "Herkunft Rohrwerkstoff"
        S_Spare4.Length = 40
        S_Spare4.Type = "String"

        '########################### PipeMaterial ###########################
        arrClsField(13) = S_PipeMaterial
        S_PipeMaterial.Key = "S_PipeMaterial"
        S_PipeMaterial.Caption = "Rohrmaterial"
        S_PipeMaterial.Length = 30
        S_PipeMaterial.Type = "List"

        '########################### Lining ###########################
        arrClsField(14) = S_Lining
        S_Lining.Key = "S_Lining"
        S_Lining.Caption = "Rohrinnenschutz"
        S_Lining.Length = 30
        S_Lining.Type = "List"

        '########################### PipeLength ###########################
        arrClsField(15) = S_PipeLength
        S_PipeLength.Key = "S_PipeLength"
        S_PipeLength.Caption = "Regeleinzelrohrlänge[m]"
        S_PipeLength.Length = 2
        S_PipeLength.Type = "Int"

        '########################### LiningMethod ###########################
        arrClsField(16) = S_LiningMethod
        S_LiningMethod.Key = "S_LiningMethod"
        S_LiningMethod.Caption = "Auskleidung"
        S_LiningMethod.Length = 20
        S_LiningMethod.Type = "Int"

        '########################### SectionType ###########################
        arrClsField(17) = S_SectionType
        S_SectionType.Key = "S_SectionType"
        S_SectionType.Caption = "Kanalart"
        S_SectionType.Length = 20
        S_SectionType.Type = "String"


        '####################################################################################
        '#
        '#                                             Inspection
        '#
        '####################################################################################
        '########################### SID ###########################
        arrClsField(18) = SI_InspName
        ' From this slot on, every entry uses an SI_ key, matching the columns of
        ' myOleDbSelectCommandInspectionGrid rather than the section query.
        SI_InspName.Key = "SI_InspName"
        SI_InspName.Caption = "Insp. #"
        SI_InspName.Length = 1
        SI_InspName.Type = "String"


        '########################### InspDir ###########################
        arrClsField(19) = SI_InspectionDir
        SI_InspectionDir.Key = "SI_InspectionDir"
        SI_InspectionDir.Caption = "Inspektionsrichtung"
        SI_InspectionDir.Length = 1
        SI_InspectionDir.Type = "List"

        '########################### Operator ###########################
        arrClsField(20) = SI_Operator
        SI_Operator.Key = "SI_Operator"
        SI_Operator.Caption = "Operator"
        SI_Operator.Length = 12
        SI_Operator.Type = "String"


        '########################### Cleaned ###########################
        arrClsField(21) = SI_Cleaned
        SI_Cleaned.Key = "SI_Cleaned"
        SI_Cleaned.Caption = "Gereinigt (J/N)"
        SI_Cleaned.Length = 1
        SI_Cleaned.Type = "List"

        '########################### WaterDrainage ###########################
        arrClsField(22) = SI_WaterDrainage
        SI_WaterDrainage.Key = "SI_WaterDrainage"
        SI_WaterDrainage.Caption = "Wasserhaltung"
        SI_WaterDrainage.Length = 60
        SI_WaterDrainage.Type = "String"

        '########################### InspDate ###########################
        arrClsField(23) = SI_InspDate
        ' Date and time are the only entries using the "Date" and "Time" tags, with widths of 6
        ' and 4 characters respectively.
        SI_InspDate.Key = "SI_InspDate"
        SI_InspDate.Caption = "Datum"
        SI_InspDate.Length = 6
        SI_InspDate.Type = "Date"

        '########################### InspectionStartTime ###########################
        arrClsField(24) = SI_InspectionStartTime
        SI_InspectionStartTime.Key = "SI_InspectionStartTime"
        SI_InspectionStartTime.Caption = "Zeit"
        SI_InspectionStartTime.Length = 4
        SI_InspectionStartTime.Type = "Time"

        '########################### Spare3 ###########################
        arrClsField(25) = SI_Spare3
        SI_Spare3.Key = "SI_Spare3"
        SI_Spare3.Caption = "Inspektionsart"
        SI_Spare3.Length = 20
        SI_Spare3.Type = "String"

        '########################### InspectedLength ###########################
        arrClsField(26) = SI_InspectedLength
        ' This is the only entry with the "Double" tag, so it is the only field whose value may
        ' carry a fractional part.
        SI_InspectedLength.Key = "SI_InspectedLength"
        SI_InspectedLength.Caption = "Inspektionslänge"
        SI_InspectedLength.Length = 6
        SI_InspectedLength.Type = "Double"

        '########################### Memo ###########################
        arrClsField(27) = SI_Memo
        SI_Memo.Key = "SI_Memo"
        SI_Memo.Caption = "Bemerkung"
        SI_Memo.Length = 500
        SI_Memo.Type = "String"

        '########################### TapeLocation ###########################
        arrClsField(28) = SI_TapeLocation
        ' The memo, tape location, media number and axial reference entries all allow 500
        ' characters, the largest width in the table.
        SI_TapeLocation.Key = "SI_TapeLocation"
        SI_TapeLocation.Caption = "Videomedium"
        SI_TapeLocation.Length = 500
        SI_TapeLocation.Type = "String"

        '########################### MediaNumber1 ###########################
        arrClsField(29) = SI_MediaNumber1
        SI_MediaNumber1.Key = "SI_MediaNumber1"
        SI_MediaNumber1.Caption = "Videoablageref."
        SI_MediaNumber1.Length = 500
        SI_MediaNumber1.Type = "String"

        '########################### AxialRef ###########################
        arrClsField(30) = SI_AxialRef
        SI_AxialRef.Key = "SI_AxialRef"
        SI_AxialRef.Caption = "Bez. Punkt"
        SI_AxialRef.Length = 500
        SI_AxialRef.Type = "String"

        '########################### Spare4 ###########################
        arrClsField(31) = SI_Spare4
        SI_Spare4.Key = "SI_Spare4"
        SI_Spare4.Caption = "Art der Videoreferenz"
        SI_Spare4.Length = 20
        SI_Spare4.Type = "String"

        '########################### ReasonOfInspection ##################
        arrClsField(32) = SI_ReasonOfInspection
        ' Slot 32 is the last index created by the ReDim above. Adding a field requires enlarging
        ' that ReDim bound, or the assignment will fail with an index out of range.
        SI_ReasonOfInspection.Key = "SI_ReasonOfInspection"
        SI_ReasonOfInspection.Caption = "Inspektionszweck"
        SI_ReasonOfInspection.Length = 20
        SI_ReasonOfInspection.Type = "String"

    End Sub
End Class

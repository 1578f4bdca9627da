' Supplies the lookup lists, SQL select commands and field descriptors used when a section
' inspection is handled under the Italian EN_13508 template. POR_FillGrid turns a field key into a
' two-column Key/Value table of allowed codes. ENITA_createCommands binds five shared OleDb select
' commands to one connection and writes their queries, two of them filtered by the current section
' and inspection IDs. ENITA_fillFields sets the template and catalog names and fills arrClsField
' with nineteen field descriptors. Their keys match column names in the queries and, for several
' fields, cases in POR_FillGrid.
Imports IxviTix.PAPPLibrary.Base

Imports TORLATIX.Data.Standards

Partial Public Class clsStrings

#Region "TABLES field and command definition"


#End Region


#Region "PROTOCOLLI OBS"



#End Region

#Region "POR_FillGrid"
    '*************************************************************
    'POR FillGrid
    '---------------------------------------------------------------------------------------
    ' Date        : 18/10/2010
    ' Function    : Public Function POR_FillGrid(ByVal field as string)
    '
    ' @field      : key of the field whose value list is returned
    ' @rvalue     : table with Key and Value columns
    '
    ' Updates
    ' 240314 weather added 5   
    '********************************************************************
    Public Function POR_FillGrid(ByVal field As String) As DataTable
        ' The table always gets the same two string columns, so a caller can bind Key as the
        ' stored code and Value as the shown text even when no rows follow.
        Dim myDt As New DataTable
        myDt.Columns.Add("Key", GetType(String))
        myDt.Columns.Add("Value", GetType(String))

        ' A key with no matching case falls through the Select, and the caller gets the two
        ' columns with zero rows.
        Select Case field
            Case "S_SectionUse"
                myDt.Rows.Add("A", "Rede mista (fecais/pluviais)")
                myDt.Rows.Add("B", "Rede de fecais")
                myDt.Rows.Add("C", "Rede de pluviais")
                myDt.Rows.Add("D", "Rede de drenagem")
                myDt.Rows.Add("E", "Culverted watercourse")
                myDt.Rows.Add("F", "Rede de água potável")
            Case "S_PipeShape"
                myDt.Rows.Add("C", "Rodada")
                myDt.Rows.Add("O", "Oval")
                myDt.Rows.Add("R", "Oblongo")
                myDt.Rows.Add("T", "ovóide")
            Case "S_PipeMaterial"
                myDt.Rows.Add("B", "aço")
                myDt.Rows.Add("C", "cimento")
                myDt.Rows.Add("D", "fibrocimento")
                myDt.Rows.Add("E", "fundição")
                myDt.Rows.Add("F", "fundição grês")
                myDt.Rows.Add("G", "grês")
                myDt.Rows.Add("H", "betão")
                myDt.Rows.Add("I", "betão armado")
                myDt.Rows.Add("J", "alvenaria")
                myDt.Rows.Add("K", "plástico revestido")
                myDt.Rows.Add("L", "PVC")
            ' Diameters are stored as strings with the key equal to the text: 24 sizes from 75 to
            ' 530.
            Case "S_PipeDia"
                myDt.Rows.Add("75", "75")
                myDt.Rows.Add("90", "90")
                myDt.Rows.Add("100", "100")
                myDt.Rows.Add("110", "110")
                myDt.Rows.Add("125", "125")
                myDt.Rows.Add("150", "150")
                myDt.Rows.Add("160", "160")
                myDt.Rows.Add("180", "180")
                myDt.Rows.Add("200", "200")
                myDt.Rows.Add("225", "225")
                myDt.Rows.Add("230", "230")
                myDt.Rows.Add("250", "250")
                myDt.Rows.Add("300", "300")
                myDt.Rows.Add("315", "315")
                myDt.Rows.Add("350", "350")
                myDt.Rows.Add("375", "375")
                myDt.Rows.Add("380", "380")
                myDt.Rows.Add("400", "400")
                myDt.Rows.Add("415", "415")
                myDt.Rows.Add("430", "430")
                myDt.Rows.Add("450", "450")
                myDt.Rows.Add("480", "480")
                myDt.Rows.Add("500", "500")
                myDt.Rows.Add("530", "530")
            ' Width is a separate copy of the 24 diameter values, so editing one list does not
            ' change the other.
            Case "S_PipeWidth"
                myDt.Rows.Add("75", "75")
                myDt.Rows.Add("90", "90")
                myDt.Rows.Add("100", "100")
                myDt.Rows.Add("110", "110")
                myDt.Rows.Add("125", "125")
                myDt.Rows.Add("150", "150")
                myDt.Rows.Add("160", "160")
                myDt.Rows.Add("180", "180")
                myDt.Rows.Add("200", "200")
                myDt.Rows.Add("225", "225")
                myDt.Rows.Add("230", "230")
                myDt.Rows.Add("250", "250")
                myDt.Rows.Add("300", "300")
                myDt.Rows.Add("315", "315")
                myDt.Rows.Add("350", "350")
                myDt.Rows.Add("375", "375")
                myDt.Rows.Add("380", "380")
                myDt.Rows.Add("400", "400")
                myDt.Rows.Add("415", "415")
                myDt.Rows.Add("430", "430")
                myDt.Rows.Add("450", "450")
                myDt.Rows.Add("480", "480")
                myDt.Rows.Add("500", "500")
                myDt.Rows.Add("530", "530")
            ' Only Z has a label different from its code, for the unknown case.
            Case "S_SectionType"
                myDt.Rows.Add("A", "A")
                myDt.Rows.Add("B", "B")
                myDt.Rows.Add("C", "C")
                myDt.Rows.Add("Z", "Not known")
            Case "S_Location"
                myDt.Rows.Add("A", "Main road - urban")
                myDt.Rows.Add("B", "Main road - suburban")
                myDt.Rows.Add("C", "Light Road")
                myDt.Rows.Add("D", "Footpath or verger")
                myDt.Rows.Add("E", "Fields")
            ' Most codes here are two letters, but XXX and ZZZ are three, so the stored code can
            ' be up to three characters long.
            Case "S_Lining"
                myDt.Rows.Add("BL", "Bitumen")
                myDt.Rows.Add("CL", "Cement")
                myDt.Rows.Add("IS", "Soft inversion type liner")
                myDt.Rows.Add("PL", "Plastic")
                myDt.Rows.Add("RL", "Resin")
                myDt.Rows.Add("XXX", "Other")
                myDt.Rows.Add("ZZZ", "Not known")
            ' One-letter codes U and D mark inspection against or along the flow.
            Case "SI_InspectionDir"
                myDt.Rows.Add("U", "contra o fluxo")
                myDt.Rows.Add("D", "na direcção do fluxo")

            Case "SI_ReasonOfInspection"
                myDt.Rows.Add("A", "Specific problems on the sewer system related to strucutral or service condition defects")
                myDt.Rows.Add("B", "Specific problems on the sewer system related to infiltration")
                myDt.Rows.Add("C", "Assessment of complete remedial or renovation works")
                myDt.Rows.Add("D", "Pre-adoption - normally new sewers for adoption (SfA)")
                myDt.Rows.Add("E", "Pre-acceptance - new sewers (direct contract) costructed by sewerage undertakers")
                myDt.Rows.Add("F", "Sample survey to determine asset condition")
                myDt.Rows.Add("G", "Associated with future capital scheme including Drainage Area Planning")
                myDt.Rows.Add("H", "REsurvey for any reason")
                myDt.Rows.Add("X", "Other (state in Comments)")
                myDt.Rows.Add("Z", "Not known")

            Case "SI_Cleaned"
                myDt.Rows.Add("Y", "Yes")
                myDt.Rows.Add("N", "No")
                myDt.Rows.Add("Z", "Not known")
            ' Weather keys are the digit strings "1" to "5", compared and stored as text.
            Case "SI_Weather"
                myDt.Rows.Add("1", "Dry")
                myDt.Rows.Add("2", "Heavy Rain")
                myDt.Rows.Add("3", "Light Rain")
                myDt.Rows.Add("4", "Showers")
                myDt.Rows.Add("5", "Snow")

        End Select

        ' AcceptChanges marks every added row Unchanged, so GetChanges returns Nothing and a data
        ' adapter Update would not try to insert these lookup rows.
        myDt.AcceptChanges()
        Return myDt

    End Function
#End Region

    ''' <summary>
    ''' Assigns the connection and query text to five shared select commands but executes none of
    ''' them. cs must already hold the section and inspection IDs that two of the queries embed.
    ''' </summary>
    Public Sub ENITA_createCommands(ByVal myOleDbConnection As System.Data.OleDb.OleDbConnection, ByVal cs As currentSection)

        Dim culture As System.Globalization.CultureInfo = System.Globalization.CultureInfo.CurrentCulture

#Region "TABLES fields and commands creation"

        ' All five commands share the caller's connection, and this method neither opens nor
        ' closes it.
        myOleDbSelectCommand25.Connection = myOleDbConnection
        myOleDbSelectCommand.Connection = myOleDbConnection
        myOleDbSelectCommand2.Connection = myOleDbConnection
        myOleDbSelectCommand3.Connection = myOleDbConnection
        myOleDbSelectCommandInspectionGrid.Connection = myOleDbConnection


        ' The comma join with S_ID=SI_Section_ID acts as an inner join. A section without an
        ' inspection gives no row, and a section with two inspections gives two rows, all ordered
        ' by S_Counter.
        myOleDbSelectCommand.CommandText = "SELECT S_Counter, S_Catchment,S_StartStreet,SI_ID,S_ID,S_Division, " _
                & "S_PLR,S_StartNode, SI_InspectionDir, S_EndNode,S_ID, " _
                & "S_Sectionlength,S_Sectionname, S_SectionlengthFeet, S_City, S_Profile, " _
                & "S_PipeMaterial, S_Type,S_SectionUse, S_SectionType,S_PipeShape,S_PipeDia, " _
                & "S_PipeWidth, S_YearLayed, S_Spare1, S_Spare2,S_LocationDetails, S_Lining " _
                & "FROM S_T, SI_T " _
                & "where S_ID=SI_Section_ID  " _
                & "order by S_Counter;"


        ' The section ID goes in as a quoted literal. Replace doubles each single quote, so an ID
        ' AB'1 becomes 'AB''1', which the SQL parser reads back as AB'1 without ending the literal
        ' early.
        myOleDbSelectCommand25.CommandText = "SELECT S_ID, S_Sectionname, S_Location, S_StartStreet, S_StartNode, S_EndNode, " _
                & " S_PipeDia, S_PipeWidth, S_PipeShape,  S_PipeMaterial, S_SectionType, S_SectionUse " _
                & "FROM S_T  where S_ID ='" + Replace(cs.sectionID, "'", "''") + "' order by S_Counter;"

        ' Has no filter, so it returns every observation row in SO_T across all inspections,
        ' ordered by SO_Counter. SO_Inspecs_ID is selected so rows can be matched to their
        ' inspection afterwards.
        myOleDbSelectCommand2.CommandText = "SELECT SO_ID, SO_Inspecs_ID, SO_Counter, SO_Position," _
                & "SO_OpCode, SO_Text, SO_PhotoFilename1, SO_ClipFileName1 , SO_MaintGrade, SO_ClipFlag1, SO_PhotoFlag1 " _
                & "  FROM SO_T  ORDER by SO_Counter;"

        ' Also unfiltered and with no ORDER BY, so the row order is whatever the provider returns.
        myOleDbSelectCommand3.CommandText = "SELECT SI_ID, SI_Section_ID, SI_InspectionDir, SI_Operator, SI_Weather," _
                & " SI_Vehicle, SI_Camera, SI_Cleaned FROM SI_T;"

        ' Restricts the inspection grid to the current inspection ID, embedded with the same quote
        ' doubling as the section query.
        myOleDbSelectCommandInspectionGrid.CommandText = "SELECT SI_ID, SI_Section_ID, SI_InspName, SI_InspectionDir, " _
                & "SI_Operator, SI_InspDate, SI_InspectionStartTime, SI_Cleaned, SI_Memo, SI_InspectedLength " _
                & "FROM SI_T where SI_ID= '" + Replace(cs.sectionInspectionID, "'", "''") + "';"

#End Region

    End Sub


    ''' <summary>
    ''' Sets the EN_13508 template and catalog names for section, Sat and MH, then rebuilds
    ''' arrClsField from scratch with the section (S_) and inspection (SI_) field descriptors.
    ''' </summary>
    Public Sub ENITA_fillFields()

        P_Language = "Italy"
        P_DefTemplateSection = "EN_13508"
        ' Section and Sat share one catalog file, while MH uses MH.mdb.
        P_DefCatalogSection = "obs_section_EN_13508_Italy.mdb"
        P_DefTemplateSat = "EN_13508"
        P_DefCatalogSat = "obs_section_EN_13508_Italy.mdb"
        P_DefTemplateMH = "EN_13508"
        P_DefCatalogMH = "MH.mdb"


        ' The inspection catalog and template repeat the section defaults set above.
        SI_CatName = "obs_section_EN_13508_Italy.mdb"
        SI_InspTemplate = "EN_13508"


        ' ReDim without Preserve discards any earlier contents and gives indices 0 to 18, all
        ' filled below. Adding a field needs this bound raised.
        ReDim arrClsField(18)


        '**********************************************************
        'S fields

        arrClsField(0) = S_Sectionname
        S_Sectionname.Key = "S_Sectionname"
        S_Sectionname.Caption = "Nome sezione"
        S_Sectionname.Length = 50
        S_Sectionname.Type = "String"

        ' Length 1 fits the one-letter codes A to E that POR_FillGrid lists for S_Location.
        arrClsField(1) = S_Location
        S_Location.Key = "S_Location"
        S_Location.Caption = "Comune/Distritto"
        S_Location.Length = 1
        S_Location.Type = "String"

        arrClsField(2) = S_StartStreet
        S_StartStreet.Key = "S_StartStreet"
        S_StartStreet.Caption = "Strada"
        S_StartStreet.Length = 50
        S_StartStreet.Type = "String"


        arrClsField(3) = S_StartNode
        S_StartNode.Key = "S_StartNode"
        S_StartNode.Caption = "Pozzetto a monte"
        S_StartNode.Length = 10
        S_StartNode.Type = "String"


        arrClsField(4) = S_EndNode
        S_EndNode.Key = "S_EndNode"
        S_EndNode.Caption = "Pozzetto a valle"
        S_EndNode.Length = 10
        S_EndNode.Type = "String"

        ' Typed Int although POR_FillGrid supplies the diameter sizes as strings. S_PipeWidth
        ' below follows the same pattern.
        arrClsField(5) = S_PipeDia
        S_PipeDia.Key = "S_PipeDia"
        S_PipeDia.Caption = "Diametro[mm]"
        S_PipeDia.Length = 4
        S_PipeDia.Type = "Int"

        arrClsField(6) = S_PipeWidth
        S_PipeWidth.Key = "S_PipeWidth"
        S_PipeWidth.Caption = "Larghezza[mm]"
        S_PipeWidth.Length = 4
        S_PipeWidth.Type = "Int"


        ' A List field whose key matches the S_PipeShape case in POR_FillGrid, with one-letter
        ' codes that fit Length 1.
        arrClsField(7) = S_PipeShape
        S_PipeShape.Key = "S_PipeShape"
        S_PipeShape.Caption = "Profilo"
        S_PipeShape.Length = 1
        S_PipeShape.Type = "List"

        ' Also a List field, backed by the S_PipeMaterial case of POR_FillGrid.
        arrClsField(8) = S_PipeMaterial
        S_PipeMaterial.Key = "S_PipeMaterial"
        S_PipeMaterial.Caption = "Materiale"
        S_PipeMaterial.Length = 30
        S_PipeMaterial.Type = "List"

        arrClsField(9) = S_SectionUse
        S_SectionUse.Key = "S_SectionUse"
        S_SectionUse.Caption = "Utilizzo del rete"
        S_SectionUse.Length = 20
        S_SectionUse.Type = "String"


        arrClsField(10) = S_SectionType
        S_SectionType.Key = "S_SectionType"
        S_SectionType.Caption = "Scopo della tubazione"
        S_SectionType.Length = 20
        S_SectionType.Type = "String"


        '*********************************************************
        'SI FIELD
        arrClsField(11) = SI_InspName
        SI_InspName.Key = "SI_InspName"
        SI_InspName.Caption = "Nome dell'ispezione"
        SI_InspName.Length = 1
        SI_InspName.Type = "String"

        ' A List field backed by the U/D codes of the SI_InspectionDir case.
        arrClsField(12) = SI_InspectionDir
        SI_InspectionDir.Key = "SI_InspectionDir"
        SI_InspectionDir.Caption = "Direzione dell'ispezione"
        SI_InspectionDir.Length = 1
        SI_InspectionDir.Type = "List"

        arrClsField(13) = SI_Operator
        SI_Operator.Key = "SI_Operator"
        SI_Operator.Caption = "Operatore"
        SI_Operator.Length = 12
        SI_Operator.Type = "String"

        ' A List field backed by the Y, N and Z codes of the SI_Cleaned case.
        arrClsField(14) = SI_Cleaned
        SI_Cleaned.Key = "SI_Cleaned"
        SI_Cleaned.Caption = "Pulito (S/N)"
        SI_Cleaned.Length = 1
        SI_Cleaned.Type = "List"

        ' The Date and Time type strings are used only by this field and SI_InspectionStartTime.
        ' Both columns are selected by the inspection grid query.
        arrClsField(15) = SI_InspDate
        SI_InspDate.Key = "SI_InspDate"
        SI_InspDate.Caption = "Data"
        SI_InspDate.Length = 6
        SI_InspDate.Type = "Date"


        arrClsField(16) = SI_InspectionStartTime
        SI_InspectionStartTime.Key = "SI_InspectionStartTime"
        SI_InspectionStartTime.Caption = "Ora"
        SI_InspectionStartTime.Length = 4
        SI_InspectionStartTime.Type = "Time"

        ' SI_InspectedLength is one of the columns the inspection grid query selects.
        arrClsField(17) = SI_InspectedLength
        SI_InspectedLength.Key = "SI_InspectedLength"
        SI_InspectedLength.Caption = "Lunghezza ispezionato"
        SI_InspectedLength.Length = 4
        SI_InspectedLength.Type = "String"

        ' This fills the last slot, index 18, which equals the ReDim bound.
        arrClsField(18) = SI_Memo
        SI_Memo.Key = "SI_Memo"
        SI_Memo.Caption = "Nota"
        SI_Memo.Length = 500
        SI_Memo.Type = "String"


    End Sub
End Class

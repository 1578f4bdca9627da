' Sets up two inspection profiles, TV3 and ENSLOV, each with its own default template and catalog
' names. For each profile it builds the ordered field array arrClsField, where every field gets a
' key, a caption, a length and a type. It also supplies the fixed pick lists for TV3's list
' fields, either bound to an UltraCombo or as a plain DataTable, and prepares the OleDb select
' commands on a caller's connection. The fillFields methods share arrClsField, and whichever runs
' last decides its size and contents. ENSLOV_createCommands must run before those commands
' execute, because only it assigns their connection and binds the current section's IDs.
Imports System.Data.SqlClient.SqlException
Imports System.Data.SqlClient.SqlDataReader
Imports System.Data.SqlClient.SqlCommand
Imports System.Data.SqlClient.SqlConnection
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports System.Drawing.Imaging
Imports System.Globalization

Partial Public Class clsStrings

    'Select commands to fill gridControls

#Region "Fields"


#End Region
#Region "TV3"

    ''' <summary>
    ''' Rebuilds arrClsField for TV3 with 17 entries: 10 section fields followed by 7 inspection
    ''' fields, including SI_Cleaned. The ReDim has no Preserve, so anything an earlier fillFields
    ''' call stored is discarded.
    ''' </summary>
    Public Sub TV3_fillFields()
        P_Language = "Sweden"
        P_DefTemplateSection = "TV3"
        P_DefCatalogSection = "TV3.mdb"
        P_DefTemplateSat = "TV3"
        P_DefCatalogSat = "TV3.mdb"
        P_DefTemplateMH = "TV3"
        P_DefCatalogMH = "mh.mdb"
        SI_CatName = "TV3.mdb"
        SI_InspTemplate = "TV3"

        '////////////////sections
        ReDim Me.arrClsField(16)
        ' ReDim (16) gives indices 0 to 16, one per assignment below. The index order is the field
        ' order, and the captions are Swedish.
        Me.arrClsField(0) = Me.S_Sectionname
        Me.S_Sectionname.Key = "S_Sectionname"
        Me.S_Sectionname.Caption = "Nr. / ID"
        Me.S_Sectionname.Length = 50
        Me.S_Sectionname.Type = "String"

        Me.arrClsField(1) = Me.S_Location
        Me.S_Location.Key = "S_Location"
        Me.S_Location.Caption = "Ort"
        Me.S_Location.Length = 1
        Me.S_Location.Type = "String"

        Me.arrClsField(2) = Me.S_StartStreet
        Me.S_StartStreet.Key = "S_StartStreet"
        Me.S_StartStreet.Caption = "Adress"
        Me.S_StartStreet.Length = 50
        Me.S_StartStreet.Type = "String"

        Me.arrClsField(3) = Me.S_StartNode
        Me.S_StartNode.Key = "S_StartNode"
        Me.S_StartNode.Caption = "Uppströms"
        Me.S_StartNode.Length = 10
        Me.S_StartNode.Type = "String"

        Me.arrClsField(4) = Me.S_EndNode
        Me.S_EndNode.Key = "S_EndNode"
        Me.S_EndNode.Caption = "Nedströms"
        Me.S_EndNode.Length = 10
        Me.S_EndNode.Type = "String"

        Me.arrClsField(5) = Me.S_PipeDia
        Me.S_PipeDia.Key = "S_PipeDia"
        Me.S_PipeDia.Caption = "Diameter[mm]"
        Me.S_PipeDia.Length = 4
        Me.S_PipeDia.Type = "Int"

        Me.arrClsField(6) = Me.S_PipeWidth
        Me.S_PipeWidth.Key = "S_PipeWidth"
        Me.S_PipeWidth.Caption = "Bredd[mm]"
        Me.S_PipeWidth.Length = 4
        Me.S_PipeWidth.Type = "Int"

        Me.arrClsField(7) = Me.S_PipeShape
        Me.S_PipeShape.Key = "S_PipeShape"
        Me.S_PipeShape.Caption = "Rörtvärsnitt"
        Me.S_PipeShape.Length = 1
        ' S_PipeShape, S_PipeMaterial, SI_InspectionDir and SI_Cleaned are typed "List", and each
        ' has a matching case in TV3_FillCombo and TV3_FillGrid.
        Me.S_PipeShape.Type = "List"

        Me.arrClsField(8) = Me.S_PipeMaterial
        Me.S_PipeMaterial.Key = "S_PipeMaterial"
        Me.S_PipeMaterial.Caption = "Rörmaterial"
        Me.S_PipeMaterial.Length = 30
        Me.S_PipeMaterial.Type = "List"

        Me.arrClsField(9) = Me.S_SectionType
        Me.S_SectionType.Key = "S_SectionType"
        Me.S_SectionType.Caption = "Flodestyp"
        Me.S_SectionType.Length = 20
        Me.S_SectionType.Type = "String"

        '27.09.2011 added inspection parameters

        Me.arrClsField(10) = Me.SI_InspName
        Me.SI_InspName.Key = "SI_InspName"
        Me.SI_InspName.Caption = "Nom de l'inspection"
        Me.SI_InspName.Length = 1
        Me.SI_InspName.Type = "String"

        '27.09.2011 added inspection parameters
        Me.arrClsField(11) = Me.SI_InspectionDir
        Me.SI_InspectionDir.Key = "SI_InspectionDir"
        Me.SI_InspectionDir.Caption = "Inspektionsriktning"
        Me.SI_InspectionDir.Length = 1
        Me.SI_InspectionDir.Type = "List"

        Me.arrClsField(12) = Me.SI_Operator
        Me.SI_Operator.Key = "SI_Operator"
        Me.SI_Operator.Caption = "Inspektör"
        Me.SI_Operator.Length = 12
        Me.SI_Operator.Type = "String"

        Me.arrClsField(13) = Me.SI_InspDate
        Me.SI_InspDate.Key = "SI_InspDate"
        Me.SI_InspDate.Caption = "Datum"
        Me.SI_InspDate.Length = 6
        Me.SI_InspDate.Type = "Date"

        Me.arrClsField(14) = Me.SI_InspectionStartTime
        Me.SI_InspectionStartTime.Key = "SI_InspectionStartTime"
        Me.SI_InspectionStartTime.Caption = "Starttid"
        Me.SI_InspectionStartTime.Length = 4
        Me.SI_InspectionStartTime.Type = "Time"

        ' SI_Cleaned exists only in the TV3 profile, which is why TV3's array is one slot longer
        ' than ENSLOV's.
        Me.arrClsField(15) = Me.SI_Cleaned
        Me.SI_Cleaned.Key = "SI_Cleaned"
        Me.SI_Cleaned.Caption = "Spolning"
        Me.SI_Cleaned.Length = 6
        Me.SI_Cleaned.Type = "List"

        Me.arrClsField(16) = Me.SI_Memo
        Me.SI_Memo.Key = "SI_Memo"
        Me.SI_Memo.Caption = "Kommentar"
        Me.SI_Memo.Length = 500
        Me.SI_Memo.Type = "String"
    End Sub

    ''' <summary>
    ''' Builds a new UltraCombo from a two-column table, where ID is the stored value and Value is
    ''' the text shown. The rows are the fixed options for the field key passed in. For example,
    ''' "SI_Cleaned" yields rows ("J","Ja") and ("N","Nej"), so choosing "Ja" stores "J". An
    ''' unmatched key leaves the table empty but its columns still exist, so the Bands(0).Columns
    ''' lookups below still find "ID" and "Value".
    ''' </summary>
    Public Function TV3_FillCombo(ByVal field As String) As Infragistics.Win.UltraWinGrid.UltraCombo
        Dim FillCombo As New Infragistics.Win.UltraWinGrid.UltraCombo()
        Dim myValuelist As New clsValuelist

        Dim dt As DataTable
        dt = New DataTable
        dt.Columns.Add(New DataColumn("ID", GetType(String)))
        dt.Columns.Add(New DataColumn("Value", GetType(String)))


        ' These option lists are duplicated in TV3_FillGrid, so any change here must be made there
        ' as well or the combo and grid will offer different choices.
        Select Case field

            Case "S_SectionType" 'Flodestyp
                dt.Rows.Add("Spillvatten", "Spillvatten")
                dt.Rows.Add("Dagvatten", "Dagvatten")
                dt.Rows.Add("Kombinerad", "Kombinerad")
                dt.Rows.Add("Medialedning", "Medialedning")
                dt.Rows.Add("Annan", "Annan")
            Case "SI_Cleaned" 'Renare
                dt.Rows.Add("J", "Ja")
                dt.Rows.Add("N", "Nej")
            Case "S_PipeShape"
                dt.Rows.Add("Cirkulär", "Cirkulär")
                dt.Rows.Add("Rekangulär", "Rekangulär")
                dt.Rows.Add("Äggformad", "Äggformad")
                dt.Rows.Add("Annan", "Annan")
            Case "S_PipeMaterial"
                dt.Rows.Add("Betong", "Betong")
                dt.Rows.Add("Gjutärn", "Gjutärn")
                dt.Rows.Add("Lera", "Lera")
                dt.Rows.Add("Plast", "Plast")
                dt.Rows.Add("Tegel", "Tegel")
                dt.Rows.Add("Annan", "Annan")
            ' The direction codes "D" and "U" are what gets stored; the Swedish words are shown
            ' only through DisplayMember.
            Case "SI_InspectionDir"
                dt.Rows.Add("D", "Medstöms")
                dt.Rows.Add("U", "Motströms")

        End Select

        ' AcceptChanges marks the freshly added rows as unchanged, so the bound table does not
        ' report them as pending additions.
        dt.AcceptChanges()

        ' The binding is set before ValueMember and DisplayMember, because those members name
        ' columns of the bound table.
        FillCombo.SetDataBinding(dt, Nothing)
        FillCombo.ValueMember = "ID"
        FillCombo.DisplayMember = "Value"

        ' Hiding ID leaves only the readable text visible, while the combo's value is still the
        ' code from the ID column.
        FillCombo.DisplayLayout.Bands(0).Columns("ID").Hidden = True
        FillCombo.DisplayLayout.Bands(0).Columns("Value").Width = 400
        FillCombo.DisplayLayout.Bands(0).Columns("Value").Header.Caption = ""

        ' Bold 25-point text makes the drop-down entries large.
        FillCombo.DisplayLayout.Appearance.FontData.Bold = Infragistics.Win.DefaultableBoolean.True
        FillCombo.DisplayLayout.Appearance.FontData.SizeInPoints = 25

        Return FillCombo
    End Function

    ''' <summary>
    ''' Returns the same option rows as TV3_FillCombo, but as a bare DataTable with columns "Key"
    ''' and "Value" rather than "ID" and "Value". Callers must therefore use "Key" for the code. The
    ''' result is built in the function-name variable and returned when the function ends. An
    ''' unmatched field key returns an empty two-column table.
    ''' </summary>
    Public Function TV3_FillGrid(ByVal field As String) As DataTable

        Dim FillCombo As New Infragistics.Win.UltraWinGrid.UltraCombo()
        Dim myValuelist As New clsValuelist

        TV3_FillGrid = New DataTable
        TV3_FillGrid.Columns.Add(New DataColumn("Key", GetType(String)))
        TV3_FillGrid.Columns.Add(New DataColumn("Value", GetType(String)))


        Select Case field

            Case "S_SectionType" 'Flodestyp
                TV3_FillGrid.Rows.Add("Spillvatten", "Spillvatten")
                TV3_FillGrid.Rows.Add("Dagvatten", "Dagvatten")
                TV3_FillGrid.Rows.Add("Kombinerad", "Kombinerad")
                TV3_FillGrid.Rows.Add("Medialedning", "Medialedning")
                TV3_FillGrid.Rows.Add("Annan", "Annan")
            Case "SI_Cleaned" 'Renare
                TV3_FillGrid.Rows.Add("J", "Ja")
                TV3_FillGrid.Rows.Add("N", "Nej")
            Case "S_PipeShape"
                TV3_FillGrid.Rows.Add("Cirkulär", "Cirkulär")
                TV3_FillGrid.Rows.Add("Rekangulär", "Rekangulär")
                TV3_FillGrid.Rows.Add("Äggformad", "Äggformad")
                TV3_FillGrid.Rows.Add("Annan", "Annan")
            Case "S_PipeMaterial"
                TV3_FillGrid.Rows.Add("Betong", "Betong")
                TV3_FillGrid.Rows.Add("Gjutärn", "Gjutärn")
                TV3_FillGrid.Rows.Add("Lera", "Lera")
                TV3_FillGrid.Rows.Add("Plast", "Plast")
                TV3_FillGrid.Rows.Add("Tegel", "Tegel")
                TV3_FillGrid.Rows.Add("Annan", "Annan")
            Case "SI_InspectionDir"
                TV3_FillGrid.Rows.Add("D", "Medstöms")
                TV3_FillGrid.Rows.Add("U", "Motströms")

        End Select

        ' AcceptChanges leaves every row in the unchanged state, so the caller receives the
        ' options as loaded data rather than additions.
        TV3_FillGrid.AcceptChanges()


    End Function
#End Region
#Region "Enslov"

    ''' <summary>
    ''' Points all five shared commands at the given connection and sets their SQL. The two
    ''' single-row queries get their parameter values from cs at this moment, so the method must be
    ''' called again whenever the current section or inspection changes. If cs is Nothing, the
    ''' parameter lines throw.
    ''' </summary>
    Public Sub ENSLOV_createCommands(ByVal myOleDbConnection As OleDbConnection, ByVal cs As currentSection)
        Dim ci As CultureInfo = CultureInfo.CurrentCulture
        myOleDbSelectCommand25.Connection = myOleDbConnection
        myOleDbSelectCommand.Connection = myOleDbConnection
        myOleDbSelectCommand2.Connection = myOleDbConnection
        myOleDbSelectCommand3.Connection = myOleDbConnection
        myOleDbSelectCommandInspectionGrid.Connection = myOleDbConnection


        ' Joins S_T to SI_T on S_ID = SI_Section_ID without a JOIN keyword, which acts as an inner
        ' join. A section therefore appears once per inspection, and sections with no inspection
        ' are left out. The rows come back in S_Counter order.
        Me.myOleDbSelectCommand.CommandText = "SELECT S_Counter, S_Catchment,S_StartStreet,SI_ID,S_ID,S_Division, " _
        + "S_PLR,S_StartNode, SI_InspectionDir, S_EndNode,S_ID, S_Sectionlength,S_Sectionname, S_SectionlengthFeet, " _
        + "S_City, S_Profile, S_PipeMaterial, S_Type,S_SectionUse, S_SectionType,S_PipeShape,S_PipeDia, " _
        + "S_PipeWidth, S_YearLayed, S_Spare1, S_Spare2,S_LocationDetails, S_Lining FROM S_T, SI_T where S_ID=SI_Section_ID " _
        + " order by S_Counter;"

        ' Returns one section by S_ID. After S_ID, its columns match arrClsField indices 0 to 9 in
        ' the same order, from S_Sectionname through S_SectionType.
        Me.myOleDbSelectCommand25.CommandText = "SELECT S_ID, S_Sectionname, S_Location, S_StartStreet, S_StartNode, S_EndNode, " _
        + "S_PipeDia, S_PipeWidth, S_PipeShape, S_PipeMaterial, S_SectionType FROM S_T  where S_ID = ? order by S_Counter;"
        ' OleDb binds "?" placeholders by position, not by name. Clearing first stops repeated
        ' calls from piling up parameters, which would leave the placeholder bound to the first,
        ' stale value.
        Me.myOleDbSelectCommand25.Parameters.Clear()
        ' If(...,"") passes an empty string when sectionID is Nothing, so the placeholder always
        ' receives a value.
        Me.myOleDbSelectCommand25.Parameters.AddWithValue("@S_ID", If(cs.sectionID, ""))

        ' Loads all observation rows from SO_T with no filter, ordered by SO_Counter. The
        ' observations are not limited to the current inspection.
        Me.myOleDbSelectCommand2.CommandText = "SELECT SO_ID, SO_Inspecs_ID, SO_Counter, SO_Position,SO_OpCode, SO_Text, " _
        + "SO_PhotoFilename1, SO_ClipFileName1 , " _
        + "SO_MaintGrade, SO_ClipFlag1, SO_PhotoFlag1   FROM SO_T  ORDER by SO_Counter;"

        ' Loads every inspection row from SI_T, unfiltered and unordered.
        Me.myOleDbSelectCommand3.CommandText = "SELECT SI_ID, SI_Section_ID, SI_InspectionDir, SI_Operator, SI_Weather, SI_Vehicle, " _
        + "SI_Camera, SI_Cleaned, SI_JobNumber, SI_ContractNumber FROM SI_T;"

        ' Returns one inspection by SI_ID. Besides the IDs, it selects the six inspection fields
        ' that ENSLOV_fillFields defines, from SI_InspName through SI_Memo.
        Me.myOleDbSelectCommandInspectionGrid.CommandText = "SELECT SI_ID, SI_Section_ID, SI_InspName, SI_InspectionDir, SI_Operator, SI_InspDate, SI_InspectionStartTime, SI_Memo FROM SI_T " _
        + "where SI_ID = ?;"
        Me.myOleDbSelectCommandInspectionGrid.Parameters.Clear()
        ' This uses the same clear-then-add pattern as the section query, for the same positional
        ' binding reason, with sectionInspectionID falling back to an empty string.
        Me.myOleDbSelectCommandInspectionGrid.Parameters.AddWithValue("@SI_ID", If(cs.sectionInspectionID, ""))


    End Sub

    ''' <summary>
    ''' Rebuilds arrClsField for ENSLOV with 16 entries, indices 0 to 15, and Slovenian captions. It
    ''' uses the same keys, order, lengths and types as TV3 except that SI_Cleaned is dropped. As a
    ''' result, SI_Memo sits at index 15 here but at 16 under TV3, so code should look fields up by
    ''' Key rather than by position.
    ''' </summary>
    Public Sub ENSLOV_fillFields()
        P_Language = "Slovenia"
        P_DefTemplateSection = "Isybau_2006_XML_slo"
        P_DefCatalogSection = "obs_isybau_xml_200_slo.mdb"
        P_DefTemplateSat = "Isybau_2006_XML_slo"
        P_DefCatalogSat = "obs_isybau_xml_200_slo.mdb"
        P_DefTemplateMH = "Isybau_2006_XML_slo"
        P_DefCatalogMH = "mh.mdb"
        SI_CatName = "obs_isybau_xml_200_slo.mdb"
        SI_InspTemplate = "Isybau_2006_XML_slo"

        '////////////////sections
        ReDim Me.arrClsField(15)
        Me.arrClsField(0) = Me.S_Sectionname
        Me.S_Sectionname.Key = "S_Sectionname"
        Me.S_Sectionname.Caption = "Oddelek ime"
        Me.S_Sectionname.Length = 50
        Me.S_Sectionname.Type = "String"

        Me.arrClsField(1) = Me.S_Location
        Me.S_Location.Key = "S_Location"
        Me.S_Location.Caption = "Kraj"
        Me.S_Location.Length = 1
        Me.S_Location.Type = "String"

        Me.arrClsField(2) = Me.S_StartStreet
        Me.S_StartStreet.Key = "S_StartStreet"
        Me.S_StartStreet.Caption = "Naslov"
        Me.S_StartStreet.Length = 50
        Me.S_StartStreet.Type = "String"

        Me.arrClsField(3) = Me.S_StartNode
        Me.S_StartNode.Key = "S_StartNode"
        Me.S_StartNode.Caption = "Jašek zgoraj"
        Me.S_StartNode.Length = 10
        Me.S_StartNode.Type = "String"

        Me.arrClsField(4) = Me.S_EndNode
        Me.S_EndNode.Key = "S_EndNode"
        Me.S_EndNode.Caption = "Jašek spodaj"
        Me.S_EndNode.Length = 10
        Me.S_EndNode.Type = "String"

        Me.arrClsField(5) = Me.S_PipeDia
        Me.S_PipeDia.Key = "S_PipeDia"
        Me.S_PipeDia.Caption = "Višina [mm]"
        Me.S_PipeDia.Length = 4
        Me.S_PipeDia.Type = "Int"

        Me.arrClsField(6) = Me.S_PipeWidth
        Me.S_PipeWidth.Key = "S_PipeWidth"
        Me.S_PipeWidth.Caption = "Širina [mm]"
        Me.S_PipeWidth.Length = 4
        Me.S_PipeWidth.Type = "Int"

        Me.arrClsField(7) = Me.S_PipeShape
        Me.S_PipeShape.Key = "S_PipeShape"
        Me.S_PipeShape.Caption = "Vrsta profila"
        Me.S_PipeShape.Length = 1
        Me.S_PipeShape.Type = "List"

        Me.arrClsField(8) = Me.S_PipeMaterial
        Me.S_PipeMaterial.Key = "S_PipeMaterial"
        Me.S_PipeMaterial.Caption = "Material"
        Me.S_PipeMaterial.Length = 30
        Me.S_PipeMaterial.Type = "List"

        Me.arrClsField(9) = Me.S_SectionType
        Me.S_SectionType.Key = "S_SectionType"
        Me.S_SectionType.Caption = "Vrsta kanala"
        Me.S_SectionType.Length = 20
        Me.S_SectionType.Type = "String"

        '27.09.2011 added inspection parameters
        Me.arrClsField(10) = Me.SI_InspName
        Me.SI_InspName.Key = "SI_InspName"
        Me.SI_InspName.Caption = "Nom de l'inspection"
        Me.SI_InspName.Length = 1
        Me.SI_InspName.Type = "String"

        '27.09.2011 added inspection parameters
        Me.arrClsField(11) = Me.SI_InspectionDir
        Me.SI_InspectionDir.Key = "SI_InspectionDir"
        Me.SI_InspectionDir.Caption = "Smer pregleda"
        Me.SI_InspectionDir.Length = 1
        Me.SI_InspectionDir.Type = "List"

        Me.arrClsField(12) = Me.SI_Operator
        Me.SI_Operator.Key = "SI_Operator"
        Me.SI_Operator.Caption = "Operater"
        Me.SI_Operator.Length = 12
        Me.SI_Operator.Type = "String"

        Me.arrClsField(13) = Me.SI_InspDate
        Me.SI_InspDate.Key = "SI_InspDate"
        Me.SI_InspDate.Caption = "Datum"
        Me.SI_InspDate.Length = 6
        Me.SI_InspDate.Type = "Date"

        Me.arrClsField(14) = Me.SI_InspectionStartTime
        Me.SI_InspectionStartTime.Key = "SI_InspectionStartTime"
        Me.SI_InspectionStartTime.Caption = "Ura"
        Me.SI_InspectionStartTime.Length = 4
        Me.SI_InspectionStartTime.Type = "Time"

        ' SI_Memo is the last entry, and its 500-character length is the same as in the TV3
        ' profile.
        Me.arrClsField(15) = Me.SI_Memo
        Me.SI_Memo.Key = "SI_Memo"
        Me.SI_Memo.Caption = "Komentar"
        Me.SI_Memo.Length = 500
        Me.SI_Memo.Type = "String"
    End Sub

#End Region
End Class

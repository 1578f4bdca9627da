' Builds code and label lists for coded fields, prepares the data access, and sets up field
' definitions for the template and catalog names set in PACP4_fillFields, as part of clsStrings.
' ENSLOV_FillCombo and ENSLOV_FillGrid produce the same pairs for a given field key: the first
' wraps them in a bound drop-down and the second returns them as a plain DataTable.
' PACP4_createCommands attaches the class's OleDb select commands to a connection and sets their
' SQL and positional parameters from the current section, but does not run them. PACP4_fillFields
' sets template and catalog file names and refills arrClsField with section and inspection field
' definitions in a fixed order.
Imports TORLATIX.WinCanCOMM_V4
Imports System.Data.Odbc
Imports TORLATIX.PhotoAssistant
Imports TORLATIX.Tech.CS
Imports TORLATIX.WinCanCOMM_V4.clsDataTechnic
Imports TORLATIX.Data.Standards
Imports System.Globalization
Imports Infragistics.Win

Partial Public Class clsStrings




    ''' <summary>
    ''' Returns a new UltraCombo bound to a two-column table of stored code and shown label for the
    ''' given field key. A key that matches no case still yields a bound combo, just with no rows.
    ''' The lists duplicate those in ENSLOV_FillGrid, so any edit here must be repeated there to
    ''' keep the combo and the grid in step.
    ''' </summary>
    Function ENSLOV_FillCombo(ByVal field As String) As UltraWinGrid.UltraCombo

        Dim UltraCombo1 As New UltraWinGrid.UltraCombo

        Dim AutoUpdate As New clsValuelist

        Dim table As New DataTable
        ' ID holds the value written back to the record and Value holds the label the user sees.
        ' Both are strings, so numeric codes such as the pipe shapes are stored as "1", "2" and
        ' "3", not as numbers.
        table.Columns.Add("ID", GetType(System.String))
        table.Columns.Add("Value", GetType(System.String))

        '' Filling combo

        With Me

            Select Case field

                ' Key and label are identical here, so the stored value is the full word itself.
                Case "S_SectionType"
                    table.Rows.Add("Sanitarna", "Sanitarna")
                    table.Rows.Add("Meteorna", "Meteorna")
                    table.Rows.Add("Mešana", "Mešana")
                    table.Rows.Add("Tehnološka", "Tehnološka")

                ' Only the single letter is stored; picking "Ja" stores "J".
                Case "SI_Cleaned"
                    table.Rows.Add("J", "Ja")
                    table.Rows.Add("N", "Nej")

                ' Rows are added in the order the drop-down will list them, since no sort is set
                ' here.
                Case "S_PipeShape"
                    table.Rows.Add("1", "Krog")
                    table.Rows.Add("2", "Jajčast")
                    table.Rows.Add("3", "Pravokotnik")

                Case "S_PipeMaterial"
                    table.Rows.Add("AZ", "beton z dodatki azbesta")
                    table.Rows.Add("B", "beton")
                    table.Rows.Add("BS", "betonski segmenti")
                    table.Rows.Add("CNS", "jeklo")
                    table.Rows.Add("EIS", "neznano železo in jeklo")
                    table.Rows.Add("FZ", "vlaknati beton")
                    table.Rows.Add("GFK", "umetna masa ojaaèana s steklenimi vlakni")
                    table.Rows.Add("GG", "siva litina")
                    table.Rows.Add("GGG", "duktilna litina")
                    table.Rows.Add("KST", "neznana umetna snov")
                    table.Rows.Add("MA", "zidovje")
                    table.Rows.Add("OB", "beton na licu mesta")
                    table.Rows.Add("P", "Porosit")
                    table.Rows.Add("PC", "Polimerni beton")
                    table.Rows.Add("PCC", "Polimerno spremenjen cementni beton")
                    table.Rows.Add("PE", "Polietilen")
                    table.Rows.Add("PEHD", "Polietilen visoke gostote")
                    table.Rows.Add("PH", "Poliesterna smola")
                    table.Rows.Add("PHB", "Poliester smolni beton")
                    table.Rows.Add("PP", "Polipropilen")
                    table.Rows.Add("PVC", "Polivinilklorid")
                    table.Rows.Add("PVCU", "Polivinilklorid trdi")
                    table.Rows.Add("SFB", "Železo armiran beton")
                    table.Rows.Add("SPB", "Prednapeti beton")
                    table.Rows.Add("SP", "Železobeton")
                    table.Rows.Add("ST", "Železo")
                    table.Rows.Add("STZ", "Kamenina")
                    table.Rows.Add("SZB", "Brizgan beton")
                    table.Rows.Add("W", "neznani material")
                    table.Rows.Add("ZG", "opečni material")
                    table.Rows.Add("MIX", "različni materiali")
                    table.Rows.Add("BOD", "neutrjena podlaga")
                    table.Rows.Add("RAS", "trava")
                    table.Rows.Add("PFL", "tlakovci")


                ' The stored direction is "D" or "U".
                Case "SI_InspectionDir"
                    table.Rows.Add("D", "V smeri toka")
                    table.Rows.Add("U", "Proti smeri toka")

            End Select

            ' AcceptChanges marks the added rows as Unchanged, so the table reports no pending
            ' additions to code that checks row states or calls GetChanges.
            table.AcceptChanges()

            ' Passing Nothing as the data member makes the table itself the source. Because the
            ' table's columns already exist, ValueMember and DisplayMember can name them below.
            UltraCombo1.SetDataBinding(table, Nothing)

            UltraCombo1.ValueMember = "ID"
            UltraCombo1.DisplayMember = "Value"

            ' Set the first column to hide and the second column width to fill the drop down list area
            UltraCombo1.DisplayLayout.Bands(0).Columns("ID").Hidden = True
            ' Band 0 is the only band, because the table has no child relations.
            UltraCombo1.DisplayLayout.Bands(0).Columns("Value").Width = 400

            ' An empty caption removes the header text above the label column.
            UltraCombo1.DisplayLayout.Bands(0).Columns("Value").Header.Caption = ""

            ' The bold 25-point font is set on the layout appearance, so it applies to the
            ' drop-down rows as a whole.
            UltraCombo1.DisplayLayout.Appearance.FontData.Bold = Infragistics.Win.DefaultableBoolean.True
            UltraCombo1.DisplayLayout.Appearance.FontData.SizeInPoints = 25

            Return UltraCombo1

        End With

    End Function

    ''' <summary>
    ''' Uses the same field keys and rows as ENSLOV_FillCombo but returns the bare DataTable. The
    ''' code column is named "Key" here instead of "ID", so anything binding this table must use
    ''' "Key" as its value column.
    ''' </summary>
    Function ENSLOV_FillGrid(ByVal field As String) As DataTable

        Dim UltraCombo1 As New UltraWinGrid.UltraCombo

        Dim AutoUpdate As New clsValuelist

        Dim table As New DataTable
        table.Columns.Add("Key", GetType(System.String))
        table.Columns.Add("Value", GetType(System.String))

        ' Filling combo

        With Me

            Select Case field

                Case "S_SectionType"
                    table.Rows.Add("Sanitarna", "Sanitarna")
                    table.Rows.Add("Meteorna", "Meteorna")
                    table.Rows.Add("Mešana", "Mešana")
                    table.Rows.Add("Tehnološka", "Tehnološka")

                Case "SI_Cleaned"
                    table.Rows.Add("J", "Ja")
                    table.Rows.Add("N", "Nej")

                Case "S_PipeShape"
                    table.Rows.Add("1", "Krog")
                    table.Rows.Add("2", "Jajčast")
                    table.Rows.Add("3", "Pravokotnik")

                Case "S_PipeMaterial"
                    table.Rows.Add("AZ", "beton z dodatki azbesta")
                    table.Rows.Add("B", "beton")
                    table.Rows.Add("BS", "betonski segmenti")
                    table.Rows.Add("CNS", "jeklo")
                    table.Rows.Add("EIS", "neznano železo in jeklo")
                    table.Rows.Add("FZ", "vlaknati beton")
                    table.Rows.Add("GFK", "umetna masa ojaaèana s steklenimi vlakni")
                    table.Rows.Add("GG", "siva litina")
                    table.Rows.Add("GGG", "duktilna litina")
                    table.Rows.Add("KST", "neznana umetna snov")
                    table.Rows.Add("MA", "zidovje")
                    table.Rows.Add("OB", "beton na licu mesta")
                    table.Rows.Add("P", "Porosit")
                    table.Rows.Add("PC", "Polimerni beton")
                    table.Rows.Add("PCC", "Polimerno spremenjen cementni beton")
                    table.Rows.Add("PE", "Polietilen")
                    table.Rows.Add("PEHD", "Polietilen visoke gostote")
                    table.Rows.Add("PH", "Poliesterna smola")
                    table.Rows.Add("PHB", "Poliester smolni beton")
                    table.Rows.Add("PP", "Polipropilen")
                    table.Rows.Add("PVC", "Polivinilklorid")
                    table.Rows.Add("PVCU", "Polivinilklorid trdi")
                    table.Rows.Add("SFB", "Železo armiran beton")
                    table.Rows.Add("SPB", "Prednapeti beton")
                    table.Rows.Add("SP", "Železobeton")
                    table.Rows.Add("ST", "Železo")
                    table.Rows.Add("STZ", "Kamenina")
                    table.Rows.Add("SZB", "Brizgan beton")
                    table.Rows.Add("W", "neznani material")
                    table.Rows.Add("ZG", "opečni material")
                    table.Rows.Add("MIX", "različni materiali")
                    table.Rows.Add("BOD", "neutrjena podlaga")
                    table.Rows.Add("RAS", "trava")
                    table.Rows.Add("PFL", "tlakovci")

                Case "SI_InspectionDir"
                    table.Rows.Add("D", "V smeri toka")
                    table.Rows.Add("U", "Proti smeri toka")

            End Select

            ' Added rows are marked Unchanged, just as in ENSLOV_FillCombo.
            table.AcceptChanges()

            Return table

        End With

    End Function

    ''' <summary>
    ''' Sets the connection, SQL and parameters on five select commands; executing or filling from
    ''' them is left to the caller. Two commands take their parameter value from cs at call time, so
    ''' this must be called again whenever the current section or inspection changes.
    ''' </summary>
    Public Sub PACP4_createCommands(ByVal myOleDbConnection As OleDb.OleDbConnection, ByVal cs As currentSection)

        Dim cult As CultureInfo = CultureInfo.CurrentCulture

        myOleDbSelectCommand25.Connection = myOleDbConnection


        myOleDbSelectCommand.Connection = myOleDbConnection
        myOleDbSelectCommand2.Connection = myOleDbConnection
        myOleDbSelectCommand3.Connection = myOleDbConnection
        myOleDbSelectCommandInspectionGrid.Connection = myOleDbConnection

        ' Listing both tables with S_ID=SI_Section_ID acts as an inner join. A section appears
        ' once per matching inspection row, and sections with no inspection are left out. S_ID
        ' appears twice in the column list.
        myOleDbSelectCommand.CommandText = "SELECT S_Counter, S_Catchment,S_StartStreet,SI_ID,S_ID,S_Division, S_PLR,S_StartNode, SI_InspectionDir, S_EndNode,S_ID, S_Sectionlength,S_Sectionname, S_SectionlengthFeet, S_City, S_Profile, S_PipeMaterial, S_Type,S_SectionUse, S_SectionType,S_PipeShape,S_PipeDia, S_PipeWidth, S_YearLayed, S_Spare1, S_Spare2,S_LocationDetails, S_Lining FROM S_T, SI_T where S_ID=SI_Section_ID  order by S_Counter;"
        myOleDbSelectCommand25.CommandText = "SELECT S_ID, S_Sectionname, S_City, S_StartStreet, S_StartNode, S_EndNode, S_PipeShape, S_PipeDia, S_PipeWidth, S_PipeMaterial, S_SectionUse, S_Situation FROM S_T  where S_ID = ? order by S_Counter;"
        ' Clearing first keeps repeated calls from stacking extra parameters onto the same command
        ' object. OleDb binds each ? by position, not by the "@S_ID" name, so the order of
        ' AddWithValue calls must follow the order of ? in the text.
        myOleDbSelectCommand25.Parameters.Clear()
        ' Concatenating with "" converts the ID to a String, and turns a Nothing ID into "", so
        ' the parameter always receives a string value.
        myOleDbSelectCommand25.Parameters.AddWithValue("@S_ID", cs.sectionID & "")

        ' There is no WHERE clause, so this command reads every observation row of every
        ' inspection, ordered by SO_Counter.
        myOleDbSelectCommand2.CommandText = "SELECT SO_ID, SO_Inspecs_ID, SO_Counter, SO_Position,SO_OpCode, SO_Text, SO_PhotoFilename1, SO_ClipFileName1 , SO_MaintGrade, SO_ClipFlag1, SO_PhotoFlag1   FROM SO_T  ORDER by SO_Counter;"

        ' This command returns every inspection row, with no filter and no ORDER BY.
        myOleDbSelectCommand3.CommandText = "SELECT SI_ID, SI_Section_ID, SI_InspectionDir, SI_Operator, SI_Weather, SI_Vehicle, SI_Camera, SI_Cleaned, SI_JobNumber, SI_ContractNumber FROM SI_T;"

        myOleDbSelectCommandInspectionGrid.CommandText = "SELECT SI_ID, SI_Section_ID, SI_InspName, SI_InspectionDir, SI_Operator, SI_AddInfo, SI_InspDate, SI_InspectionStartTime, SI_Cleaned, SI_VCRNumber1, SI_Memo, SI_InspectedLength FROM SI_T where SI_ID = ?;"
        myOleDbSelectCommandInspectionGrid.Parameters.Clear()
        ' The value is converted the same way as for command 25 and fills the single ? on SI_ID.
        myOleDbSelectCommandInspectionGrid.Parameters.AddWithValue("@SI_ID", cs.sectionInspectionID & "")

    End Sub

    ''' <summary>
    ''' Sets the Sat and MH template and catalog file names, then rebuilds the field-definition
    ''' array from scratch.
    ''' </summary>
    Public Sub PACP4_fillFields()

        ' Each group pairs a template name with a catalog .mdb file. SI_CatName and
        ' SI_InspTemplate repeat the section pair set just above.
        P_Language = "USA"
        P_DefTemplateSection = "pacp_4_4"
        P_DefCatalogSection = "obs_pacp_4_4.mdb"

        P_DefTemplateSat = "lacp_4_4"
        P_DefCatalogSat = "obs_lacp_4_4.mdb"

        P_DefTemplateMH = "pacp"
        P_DefCatalogMH = "MH.mdb"

        SI_CatName = "obs_pacp_4_4.mdb"
        SI_InspTemplate = "pacp_4_4"


        ' ReDim without Preserve discards any earlier contents and allocates indexes 0 to 21.
        ' Indexes 0 to 20 are filled below.
        ReDim arrClsField(21)


        ' Each entry is stored in the array, and its Key, Caption, Length and Type are then set on
        ' the same line. Key repeats the column name used in the SQL of PACP4_createCommands.
        arrClsField(0) = S_Sectionname
        S_Sectionname.Key = "S_Sectionname" : S_Sectionname.Caption = "Pipe ID" : S_Sectionname.Length = 50 : S_Sectionname.Type = "String"
        arrClsField(1) = S_City
        S_City.Key = "S_City" : S_City.Caption = "City" : S_City.Length = 1 : S_City.Type = "String"
        arrClsField(2) = S_StartStreet
        S_StartStreet.Key = "S_StartStreet" : S_StartStreet.Caption = "Street" : S_StartStreet.Length = 50 : S_StartStreet.Type = "String"
        arrClsField(3) = S_StartNode
        S_StartNode.Key = "S_StartNode" : S_StartNode.Caption = "Upstream MH" : S_StartNode.Length = 10 : S_StartNode.Type = "String"
        arrClsField(4) = S_EndNode
        S_EndNode.Key = "S_EndNode" : S_EndNode.Caption = "Downstream MH" : S_EndNode.Length = 10 : S_EndNode.Type = "String"
        arrClsField(5) = S_PipeDia
        S_PipeDia.Key = "S_PipeDia" : S_PipeDia.Caption = "Diameter" : S_PipeDia.Length = 4 : S_PipeDia.Type = "Int"
        arrClsField(6) = S_PipeWidth
        S_PipeWidth.Key = "S_PipeWidth" : S_PipeWidth.Caption = "Width" : S_PipeWidth.Length = 4 : S_PipeWidth.Type = "Int"
        arrClsField(7) = S_PipeShape
        ' The List type is given to S_PipeShape, S_PipeMaterial and SI_InspectionDir, which are
        ' three of the keys ENSLOV_FillCombo has lists for.
        S_PipeShape.Key = "S_PipeShape" : S_PipeShape.Caption = "Shape" : S_PipeShape.Length = 1 : S_PipeShape.Type = "List"
        arrClsField(8) = S_PipeMaterial
        S_PipeMaterial.Key = "S_PipeMaterial" : S_PipeMaterial.Caption = "Material" : S_PipeMaterial.Length = 30 : S_PipeMaterial.Type = "List"
        arrClsField(9) = S_SectionUse
        S_SectionUse.Key = "S_SectionUse" : S_SectionUse.Caption = "Use of Sewer" : S_SectionUse.Length = 20 : S_SectionUse.Type = "Int"
        arrClsField(10) = S_Situation
        S_Situation.Key = "S_Situation" : S_Situation.Caption = "Location" : S_Situation.Length = 30 : S_Situation.Type = "String"

        ' From index 11 onward the entries are SI_ inspection fields, while 0 to 10 are S_ section
        ' fields.
        arrClsField(11) = SI_InspName
        SI_InspName.Key = "SI_InspName" : SI_InspName.Caption = "Nom de l'inspection" : SI_InspName.Length = 1 : SI_InspName.Type = "String"
        arrClsField(12) = SI_InspectionDir
        SI_InspectionDir.Key = "SI_InspectionDir" : SI_InspectionDir.Caption = "Inspection Dir." : SI_InspectionDir.Length = 1 : SI_InspectionDir.Type = "List"
        arrClsField(13) = SI_Operator
        SI_Operator.Key = "SI_Operator" : SI_Operator.Caption = "Surveyor's Name" : SI_Operator.Length = 12 : SI_Operator.Type = "String"
        arrClsField(14) = SI_InspDate
        ' Date and Time appear only on these two inspection entries. The other types used in the
        ' array are String, Int, List and Double.
        SI_InspDate.Key = "SI_InspDate" : SI_InspDate.Caption = "Date" : SI_InspDate.Length = 6 : SI_InspDate.Type = "Date"
        arrClsField(15) = SI_InspectionStartTime
        SI_InspectionStartTime.Key = "SI_InspectionStartTime" : SI_InspectionStartTime.Caption = "Time" : SI_InspectionStartTime.Length = 4 : SI_InspectionStartTime.Type = "Time"
        arrClsField(16) = SI_InspectedLength
        SI_InspectedLength.Key = "SI_InspectedLength" : SI_InspectedLength.Caption = "Inspected Length" : SI_InspectedLength.Length = 6 : SI_InspectedLength.Type = "Double"
        arrClsField(17) = SI_Cleaned
        SI_Cleaned.Key = "SI_Cleaned" : SI_Cleaned.Caption = "Pre-Cleaned" : SI_Cleaned.Length = 20 : SI_Cleaned.Type = "String"
        arrClsField(18) = SI_VCRNumber1
        SI_VCRNumber1.Key = "SI_VCRNumber1" : SI_VCRNumber1.Caption = "Tape / Media #" : SI_VCRNumber1.Length = 20 : SI_VCRNumber1.Type = "String"
        arrClsField(19) = SI_AddInfo
        SI_AddInfo.Key = "SI_AddInfo" : SI_AddInfo.Caption = "Certificate #" : SI_AddInfo.Length = 20 : SI_AddInfo.Type = "String"
        arrClsField(20) = SI_Memo
        SI_Memo.Key = "SI_Memo" : SI_Memo.Caption = "Remark" : SI_Memo.Length = 500 : SI_Memo.Type = "String"

    End Sub


End Class

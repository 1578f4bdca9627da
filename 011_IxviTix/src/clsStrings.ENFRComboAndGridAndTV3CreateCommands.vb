' Builds code-to-label lookup lists for section and inspection fields, and prepares the OleDb
' select commands that read sections, inspections and observations. ENFR_FillCombo and
' ENFR_FillGrid hold the same field-to-rows mapping. The combo version binds the rows into a
' styled UltraCombo, and the grid version returns the bare DataTable. TV3_createCommands attaches
' one connection to five command fields and rebinds the two parameterised ones from the current
' section, so it has to run before those commands are executed.
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinGrid
Imports System.Globalization

Partial Public Class clsStrings

    ''' <summary>
    ''' Creates a fresh combo for each call, bound to a two-column table of code (ID) and label
    ''' (Value). An unrecognised field name matches no Case, so the combo is bound to a table with
    ''' its columns but zero rows.
    ''' </summary>
    Public Function ENFR_FillCombo(ByVal field As String) As UltraWinGrid.UltraCombo
        Dim combo As New UltraWinGrid.UltraCombo
        Dim cltemp As New clsValuelist
        Dim dtValues As New DataTable
        dtValues.Columns.Add("ID", GetType(String))
        dtValues.Columns.Add("Value", GetType(String))

        ' Rows are added in display order, and each code stored through ValueMember is the first
        ' argument. For example, selecting "PVC" under S_PipeMaterial yields the value "AX".
        Select Case field
            Case "S_SectionType"
                dtValues.Rows.Add("A", "branchement")
                dtValues.Rows.Add("B", "conduite de relèvement")
            Case "S_SectionUse"
                dtValues.Rows.Add("A", "eaux usée uniquement")
                dtValues.Rows.Add("B", "eaux de surface uniquement")
                dtValues.Rows.Add("C", "type unitaire")
                dtValues.Rows.Add("D", "eaux usées industrielles")
                dtValues.Rows.Add("E", "cours d'eau avec ponceau")
                dtValues.Rows.Add("Z", "autre")
            Case "S_PipeShape"
                dtValues.Rows.Add("A", "circulaire")
                dtValues.Rows.Add("B", "rectangulair")
                dtValues.Rows.Add("C", "ovoïde")
                dtValues.Rows.Add("D", "en U")
                dtValues.Rows.Add("E", "en arc")
                dtValues.Rows.Add("F", "ovale")
                dtValues.Rows.Add("Z", "autre")
            Case "S_PipeMaterial"
                dtValues.Rows.Add("AG", "béton")
                dtValues.Rows.Add("AX", "PVC")
                dtValues.Rows.Add("AP", "acier")
                dtValues.Rows.Add("AR", "maçonnerie")
                dtValues.Rows.Add("AM", "fonte")
                dtValues.Rows.Add("AT", "époxy")
                dtValues.Rows.Add("AE", "grès")
                dtValues.Rows.Add("AD", "briquetage")
                dtValues.Rows.Add("Z", "autre")
            ' Here the code and the label are the same string, so picking 315 stores "315" as
            ' text, not as a number.
            Case "S_PipeDia"
                dtValues.Rows.Add("32", "32")
                dtValues.Rows.Add("40", "40")
                dtValues.Rows.Add("50", "50")
                dtValues.Rows.Add("60", "60")
                dtValues.Rows.Add("75", "75")
                dtValues.Rows.Add("90", "90")
                dtValues.Rows.Add("100", "100")
                dtValues.Rows.Add("110", "110")
                dtValues.Rows.Add("125", "125")
                dtValues.Rows.Add("150", "150")
                dtValues.Rows.Add("200", "200")
                dtValues.Rows.Add("250", "250")
                dtValues.Rows.Add("300", "300")
                dtValues.Rows.Add("315", "315")
                dtValues.Rows.Add("350", "350")
            ' This list is identical to the S_PipeDia list, so a change to one normally belongs in
            ' the other and in ENFR_FillGrid too.
            Case "S_PipeWidth"
                dtValues.Rows.Add("32", "32")
                dtValues.Rows.Add("40", "40")
                dtValues.Rows.Add("50", "50")
                dtValues.Rows.Add("60", "60")
                dtValues.Rows.Add("75", "75")
                dtValues.Rows.Add("90", "90")
                dtValues.Rows.Add("100", "100")
                dtValues.Rows.Add("110", "110")
                dtValues.Rows.Add("125", "125")
                dtValues.Rows.Add("150", "150")
                dtValues.Rows.Add("200", "200")
                dtValues.Rows.Add("250", "250")
                dtValues.Rows.Add("300", "300")
                dtValues.Rows.Add("315", "315")
                dtValues.Rows.Add("350", "350")
            Case "SI_Cleaned"
                dtValues.Rows.Add("1", "Ja")
                dtValues.Rows.Add("0", "Nein")
            Case "S_Location"
                dtValues.Rows.Add("A", "Main road - urban")
                dtValues.Rows.Add("B", "Main road - suburban")
                dtValues.Rows.Add("C", "Light Road")
                dtValues.Rows.Add("D", "Footpath or verger")
                dtValues.Rows.Add("E", "Fields")
            Case "SI_InspectionDir"
                dtValues.Rows.Add("D", "Dans le sens de l’écoulement")
                dtValues.Rows.Add("U", "Contre le sens de l’écoulement")
        End Select
        ' Marks the freshly added rows as Unchanged, so the bound table carries no pending Added
        ' row state.
        dtValues.AcceptChanges()

        ' Passing Nothing as the data member binds the table itself as band 0, which the column
        ' lookups below depend on.
        combo.SetDataBinding(dtValues, Nothing)
        ' ValueMember and DisplayMember must match the column names created above. Renaming either
        ' column would break both the binding and the Columns("...") lookups that follow.
        combo.ValueMember = ("ID")
        combo.DisplayMember = ("Value")


        ' Hiding ID leaves only the label visible. The 400-wide blank-headed column and the
        ' 25-point bold font give a single large text column in the dropdown.
        combo.DisplayLayout.Bands(0).Columns("ID").Hidden = True
        combo.DisplayLayout.Bands(0).Columns("Value").Width = 400
        combo.DisplayLayout.Bands(0).Columns("Value").Header.Caption = ""
        combo.DisplayLayout.Appearance.FontData.Bold = Infragistics.Win.DefaultableBoolean.True
        combo.DisplayLayout.Appearance.FontData.SizeInPoints = 25


        Return combo
    End Function
    ''' <summary>
    ''' Returns the same rows as ENFR_FillCombo, except that the code column is named "Key" instead
    ''' of "ID". Callers binding this table must use "Key". An unknown field name returns the two
    ''' columns with no rows.
    ''' </summary>
    Public Function ENFR_FillGrid(ByVal field As String) As System.Data.DataTable
        Dim combo As New UltraWinGrid.UltraCombo
        Dim cltemp As New clsValuelist
        Dim dtValues As New DataTable
        dtValues.Columns.Add("Key", GetType(String))
        dtValues.Columns.Add("Value", GetType(String))

        Select Case field
            Case "S_SectionType"
                dtValues.Rows.Add("A", "branchement")
                dtValues.Rows.Add("B", "conduite de relèvement")
            Case "S_SectionUse"
                dtValues.Rows.Add("A", "eaux usée uniquement")
                dtValues.Rows.Add("B", "eaux de surface uniquement")
                dtValues.Rows.Add("C", "type unitaire")
                dtValues.Rows.Add("D", "eaux usées industrielles")
                dtValues.Rows.Add("E", "cours d'eau avec ponceau")
                dtValues.Rows.Add("Z", "autre")
            Case "S_PipeShape"
                dtValues.Rows.Add("A", "circulaire")
                dtValues.Rows.Add("B", "rectangulair")
                dtValues.Rows.Add("C", "ovoïde")
                dtValues.Rows.Add("D", "en U")
                dtValues.Rows.Add("E", "en arc")
                dtValues.Rows.Add("F", "ovale")
                dtValues.Rows.Add("Z", "autre")
            Case "S_PipeMaterial"
                dtValues.Rows.Add("AG", "béton")
                dtValues.Rows.Add("AX", "PVC")
                dtValues.Rows.Add("AP", "acier")
                dtValues.Rows.Add("AR", "maçonnerie")
                dtValues.Rows.Add("AM", "fonte")
                dtValues.Rows.Add("AT", "époxy")
                dtValues.Rows.Add("AE", "grès")
                dtValues.Rows.Add("AD", "briquetage")
                dtValues.Rows.Add("Z", "autre")
            Case "S_PipeDia"
                dtValues.Rows.Add("32", "32")
                dtValues.Rows.Add("40", "40")
                dtValues.Rows.Add("50", "50")
                dtValues.Rows.Add("60", "60")
                dtValues.Rows.Add("75", "75")
                dtValues.Rows.Add("90", "90")
                dtValues.Rows.Add("100", "100")
                dtValues.Rows.Add("110", "110")
                dtValues.Rows.Add("125", "125")
                dtValues.Rows.Add("150", "150")
                dtValues.Rows.Add("200", "200")
                dtValues.Rows.Add("250", "250")
                dtValues.Rows.Add("300", "300")
                dtValues.Rows.Add("315", "315")
                dtValues.Rows.Add("350", "350")
            Case "S_PipeWidth"
                dtValues.Rows.Add("32", "32")
                dtValues.Rows.Add("40", "40")
                dtValues.Rows.Add("50", "50")
                dtValues.Rows.Add("60", "60")
                dtValues.Rows.Add("75", "75")
                dtValues.Rows.Add("90", "90")
                dtValues.Rows.Add("100", "100")
                dtValues.Rows.Add("110", "110")
                dtValues.Rows.Add("125", "125")
                dtValues.Rows.Add("150", "150")
                dtValues.Rows.Add("200", "200")
                dtValues.Rows.Add("250", "250")
                dtValues.Rows.Add("300", "300")
                dtValues.Rows.Add("315", "315")
                dtValues.Rows.Add("350", "350")
            Case "SI_Cleaned"
                dtValues.Rows.Add("1", "Ja")
                dtValues.Rows.Add("0", "Nein")
            Case "S_Location"
                dtValues.Rows.Add("A", "Main road - urban")
                dtValues.Rows.Add("B", "Main road - suburban")
                dtValues.Rows.Add("C", "Light Road")
                dtValues.Rows.Add("D", "Footpath or verger")
                dtValues.Rows.Add("E", "Fields")
            Case "SI_InspectionDir"
                dtValues.Rows.Add("D", "Dans le sens de l’écoulement")
                dtValues.Rows.Add("U", "Contre le sens de l’écoulement")
        End Select
        ' Leaves every row in the Unchanged state, so the returned table reports no pending
        ' changes to the caller.
        dtValues.AcceptChanges()

        Return dtValues
    End Function

    ''' <summary>
    ''' Sets the connection and SQL text on five command fields, and re-creates the parameters of
    ''' the two filtered commands from cs. Calling it again with another section replaces the
    ''' earlier parameter values.
    ''' </summary>
    Public Sub TV3_createCommands(ByVal myOleDbConnection As System.Data.OleDb.OleDbConnection, ByVal cs As currentSection)
        Dim enus As System.Globalization.CultureInfo = CultureInfo.CurrentCulture
        ' All five commands share this one connection object, so they follow its open or closed
        ' state.
        myOleDbSelectCommand25.Connection = myOleDbConnection
        myOleDbSelectCommand.Connection = myOleDbConnection
        myOleDbSelectCommand2.Connection = myOleDbConnection
        myOleDbSelectCommand3.Connection = myOleDbConnection
        myOleDbSelectCommandInspectionGrid.Connection = myOleDbConnection

        ' The WHERE clause joins S_T and SI_T on S_ID = SI_Section_ID. A section with no
        ' inspection row is therefore left out, and a section with two inspection rows appears
        ' twice. The result is ordered by S_Counter.
        Me.myOleDbSelectCommand.CommandText = "SELECT S_Counter, S_Catchment,S_StartStreet,SI_ID,S_ID,S_Division, S_PLR,S_StartNode, SI_InspectionDir, S_EndNode,S_ID, S_Sectionlength,S_Sectionname, S_SectionlengthFeet, S_City, S_Profile, S_PipeMaterial, S_Type,S_SectionUse, S_SectionType,S_PipeShape,S_PipeDia, S_PipeWidth, S_YearLayed, S_Spare1, S_Spare2,S_LocationDetails, S_Lining FROM S_T, SI_T where S_ID=SI_Section_ID  order by S_Counter;"
        ' OleDb binds parameters by position, not by name. The single ? is filled by the first
        ' parameter in the collection, and the "@S_ID" name plays no part in matching.
        Me.myOleDbSelectCommand25.CommandText = "SELECT S_ID, S_Sectionname, S_Location, S_StartStreet, S_StartNode, S_EndNode, S_PipeDia, S_PipeWidth, S_PipeShape, S_PipeMaterial, S_SectionType FROM S_T  where S_ID = ? order by S_Counter;"
        ' Clearing first keeps exactly one parameter for the one placeholder when this method runs
        ' again.
        Me.myOleDbSelectCommand25.Parameters.Clear()
        ' When cs.sectionID is Nothing, the If operator substitutes an empty string. The query
        ' then returns only sections whose S_ID equals that empty string.
        Me.myOleDbSelectCommand25.Parameters.AddWithValue("@S_ID", If(cs.sectionID, String.Empty))
        ' Reads every observation row with no filter, ordered by SO_Counter. Any link to an
        ' inspection through SO_Inspecs_ID is left to whatever consumes the result.
        Me.myOleDbSelectCommand2.CommandText = "SELECT SO_ID, SO_Inspecs_ID, SO_Counter, SO_Position,SO_OpCode, SO_Text, SO_PhotoFilename1, SO_ClipFileName1 , SO_MaintGrade, SO_ClipFlag1, SO_PhotoFlag1   FROM SO_T  ORDER by SO_Counter;"
        ' Reads all inspection rows unfiltered and unordered, including the SI_Cleaned code that
        ' the "1"/"0" lookup list above labels.
        Me.myOleDbSelectCommand3.CommandText = "SELECT SI_ID, SI_Section_ID, SI_InspectionDir, SI_Operator, SI_Weather, SI_Vehicle, SI_Camera, SI_Cleaned, SI_JobNumber, SI_ContractNumber FROM SI_T;"
        ' Same positional pattern as the section command: the one ? takes the first parameter, and
        ' the result is at most the rows whose SI_ID matches.
        Me.myOleDbSelectCommandInspectionGrid.CommandText = "SELECT SI_ID, SI_Section_ID, SI_InspName, SI_InspectionDir, SI_Operator, SI_InspDate, SI_InspectionStartTime, SI_Memo, SI_Cleaned FROM SI_T where SI_ID = ?;"
        ' Cleared for the same reason as the section command, so each call leaves exactly one
        ' parameter for the single placeholder.
        Me.myOleDbSelectCommandInspectionGrid.Parameters.Clear()
        ' A missing sectionInspectionID becomes an empty string, so the inspection query then
        ' matches only rows whose SI_ID equals that empty string.
        Me.myOleDbSelectCommandInspectionGrid.Parameters.AddWithValue("@SI_ID", If(cs.sectionInspectionID, String.Empty))
    End Sub
End Class

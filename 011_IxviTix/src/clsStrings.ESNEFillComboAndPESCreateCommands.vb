' Builds drop-down lists of coded values for section and inspection fields, and prepares OleDb
' select commands over the section (S_T), inspection (SI_T) and observation (SO_T) tables.
' ESNEFillCombo picks a fixed set of code/label pairs by field name and returns a new UltraCombo
' bound to them, so the control stores the code while showing the label. PES_createCommands
' attaches the class's shared command objects to the caller's connection and sets their SQL. It
' binds two of them to IDs taken from a currentSection. It has to be called before those commands
' run, and again whenever the current section or inspection changes, because the parameter values
' are fixed when it is called.
Imports IxviTix.modMain_WinCanPro
Imports TORLATIX.WinCanCOMM_V4
Imports System.Data.OleDb
Imports System.Globalization
Imports Infragistics.Win.UltraWinGrid

Partial Public Class clsStrings

 
    ''' <summary>
    ''' The field name chooses which list is loaded. An unrecognised name matches no Case, so the
    ''' returned combo is still fully configured, with both columns, but has no rows.
    ''' </summary>
    Public Function ESNEFillCombo(ByVal field As String) As UltraCombo
        Dim uc As New UltraCombo
        Dim dat As New DataTable
        ' Both columns are strings, so numeric-looking codes such as "80" or "1" stay text, and
        ' the combo's Value comes back as a string, not a number.
        dat.Columns.Add("ID", GetType(String))
        dat.Columns.Add("Value", GetType(String))

        Select Case field
            Case "S_SectionUse" 'Use
                dat.Rows.Add("C", "Combined")
                dat.Rows.Add("F", "Foul")
                dat.Rows.Add("S", "Surface Water")
                dat.Rows.Add("T", "Trade Effluent")
                dat.Rows.Add("W", "Watercourse (effluent)")
                dat.Rows.Add("X", "Other (State in Comments field)")
                dat.Rows.Add("Z", "Not known")

            Case "S_PipeShape" 'Shape
                dat.Rows.Add("A", "circular")
                dat.Rows.Add("B", "rectangular")
                dat.Rows.Add("C", "huevo")
                dat.Rows.Add("D", "U-hilo")
                dat.Rows.Add("E", "arco")
                dat.Rows.Add("F", "Oval")
                dat.Rows.Add("Z", "otra")


            ' Rows appear in the order they are added, not sorted by code. "Z" sits among the
            ' two-letter codes, so code width is not uniform within this list.
            Case "S_PipeMaterial" 'Material
                dat.Rows.Add("AA", "Amianto - cemento")
                dat.Rows.Add("AX", "PVC-U")
                dat.Rows.Add("AE", "Arcilla")
                dat.Rows.Add("AB", "Bitumen")
                dat.Rows.Add("AD", "Ladrillos")
                dat.Rows.Add("Z", "Otros materiales")
                dat.Rows.Add("AG", "Mormigón")
                dat.Rows.Add("AC", "Fibra de alquitrán")
                dat.Rows.Add("AF", "Mortero de cemento")
                dat.Rows.Add("AH", "Hormigón armado")
                dat.Rows.Add("AI", "Hormigón pulverizado")
                dat.Rows.Add("AJ", "Segmentos de hormigón")
                dat.Rows.Add("AK", "Cemento reforzado con fibra")
                dat.Rows.Add("AL", "Plásticos reforzados con fibra")
                dat.Rows.Add("AM", "Fundición")
                dat.Rows.Add("AP", "Acero")
                dat.Rows.Add("AT", "Epoxi")
                dat.Rows.Add("AU", "Poliéster")
                dat.Rows.Add("AV", "Polietileno")
                dat.Rows.Add("AW", "Polipropileno")
                dat.Rows.Add("AZ", "Material no identificado")


            ' The ID equals the label here, so the value stored is the displayed size itself, e.g.
            ' choosing "300" stores "300".
            Case "S_PipeDia" 'Diameter
                dat.Rows.Add("80", "80")
                dat.Rows.Add("100", "100")
                dat.Rows.Add("125", "125")
                dat.Rows.Add("150", "150")
                dat.Rows.Add("200", "200")
                dat.Rows.Add("250", "250")
                dat.Rows.Add("300", "300")
                dat.Rows.Add("350", "350")
                dat.Rows.Add("400", "400")
                dat.Rows.Add("450", "450")
                dat.Rows.Add("500", "500")
                dat.Rows.Add("600", "600")
                dat.Rows.Add("700", "700")
                dat.Rows.Add("800", "800")
                dat.Rows.Add("900", "900")
                dat.Rows.Add("1000", "1000")


            ' Same entries as the diameter list.
            Case "S_PipeWidth" 'Width
                dat.Rows.Add("80", "80")
                dat.Rows.Add("100", "100")
                dat.Rows.Add("125", "125")
                dat.Rows.Add("150", "150")
                dat.Rows.Add("200", "200")
                dat.Rows.Add("250", "250")
                dat.Rows.Add("300", "300")
                dat.Rows.Add("350", "350")
                dat.Rows.Add("400", "400")
                dat.Rows.Add("450", "450")
                dat.Rows.Add("500", "500")
                dat.Rows.Add("600", "600")
                dat.Rows.Add("700", "700")
                dat.Rows.Add("800", "800")
                dat.Rows.Add("900", "900")
                dat.Rows.Add("1000", "1000")


            Case "S_SectionType" 'SectionType
                dat.Rows.Add("A", "A")
                dat.Rows.Add("B", "B")
                dat.Rows.Add("C", "C")
                dat.Rows.Add("Z", "Not known")


            Case "S_Location" 'Location
                dat.Rows.Add("A", "Main road - urban")
                dat.Rows.Add("B", "Main road - suburban")
                dat.Rows.Add("C", "Light Road")
                dat.Rows.Add("D", "Footpath or verger")
                dat.Rows.Add("E", "Fields")

            ' Codes here mix two and three letters, so storage for this field must allow at least
            ' three characters.
            Case "S_Lining" 'LiningMethod
                dat.Rows.Add("BL", "Bitumen")
                dat.Rows.Add("CL", "Cement")
                dat.Rows.Add("IS", "Soft inversion type liner")
                dat.Rows.Add("PL", "Plastic")
                dat.Rows.Add("RL", "Resin")
                dat.Rows.Add("XXX", "Other")
                dat.Rows.Add("ZZZ", "Not known")

            Case "SI_InspectionDir" 'Direction
                dat.Rows.Add("D", "Dirección del flujo")
                dat.Rows.Add("U", "Dirección contraria al flujo")

            Case "SI_ReasonOfInspection" 'Reason
                dat.Rows.Add("A", "Specific problems on the sewer system related to strucutral or service condition defects")
                dat.Rows.Add("B", "Specific problems on the sewer system related to infiltration")
                dat.Rows.Add("C", "Assessment of complete remedial or renovation works")
                dat.Rows.Add("D", "Pre-adoption - normally new sewers for adoption (SfA)")
                dat.Rows.Add("E", "Pre-acceptance - new sewers (direct contract) costructed by sewerage undertakers")
                dat.Rows.Add("F", "Sample survey to determine asset condition")
                dat.Rows.Add("G", "Associated with future capital scheme including Drainage Area Planning")
                dat.Rows.Add("H", "REsurvey for any reason")
                dat.Rows.Add("X", "Other (state in Comments)")
                dat.Rows.Add("Z", "Not known")

            Case "SI_Cleaned"
                dat.Rows.Add("Y", "Yes")
                dat.Rows.Add("N", "No")
                dat.Rows.Add("Z", "Not known")

            Case "SI_Weather"
                dat.Rows.Add("1", "Dry")
                dat.Rows.Add("2", "Heavy Rain")
                dat.Rows.Add("3", "Light Rain")
                dat.Rows.Add("4", "Showers")
                dat.Rows.Add("5", "Snow")

        End Select

        ' Marks every added row as unchanged, so the table starts with no pending additions.
        dat.AcceptChanges()
        ' Binding with no data member makes the table itself band 0, which is why Bands(0) below
        ' exposes the "ID" and "Value" columns.
        uc.SetDataBinding(dat, Nothing)
        uc.ValueMember = "ID"
        uc.DisplayMember = "Value"
        ' With ID hidden, the drop-down shows only labels, while ValueMember still makes the
        ' selected code the combo's value.
        uc.DisplayLayout.Bands(0).Columns("ID").Hidden = True

        uc.DisplayLayout.Bands(0).Columns("Value").Width = 400

        ' The empty caption leaves the single visible column with a blank header.
        uc.DisplayLayout.Bands(0).Columns("Value").Header.Caption = ""
        uc.DisplayLayout.Appearance.FontData.Bold = Infragistics.Win.DefaultableBoolean.True
        uc.DisplayLayout.Appearance.FontData.SizeInPoints = 25

        Return uc
    End Function
    ''' <summary>
    ''' Points each shared command at the given connection and sets its SQL. The commands are only
    ''' prepared here, never executed.
    ''' </summary>
    Public Sub PES_createCommands(ByVal myOleDbConnection As OleDb.OleDbConnection, ByVal cs As currentSection)
        Dim nfo As CultureInfo = CultureInfo.CurrentCulture

        myOleDbSelectCommand25.Connection = myOleDbConnection
        myOleDbSelectCommand.Connection = myOleDbConnection
        myOleDbSelectCommand2.Connection = myOleDbConnection
        myOleDbSelectCommand3.Connection = myOleDbConnection
        myOleDbSelectCommandInspectionGrid.Connection = myOleDbConnection

        ' The comma join with S_ID=SI_Section_ID yields one row per inspection. A section with two
        ' inspections therefore appears twice, and a section with none is left out.
        myOleDbSelectCommand.CommandText = "SELECT S_Counter, S_Catchment,S_StartStreet,SI_ID,S_ID,S_Division, S_PLR,S_StartNode, SI_InspectionDir, S_EndNode,S_ID, S_Sectionlength,S_Sectionname, S_SectionlengthFeet, S_City, S_Profile, S_PipeMaterial, S_Type,S_SectionUse, S_SectionType,S_PipeShape,S_PipeDia, S_PipeWidth, S_YearLayed, S_Spare1, S_Spare2,S_LocationDetails, S_Lining FROM S_T, SI_T where S_ID=SI_Section_ID  order by S_Counter;"
        ' Fetches a single section. The "?" placeholder is matched by position, not by name, so
        ' exactly one parameter must be present.
        myOleDbSelectCommand25.CommandText = "SELECT S_ID,S_City, S_StartStreet, S_Catchment, S_Division, S_Spare1, S_SectionUse, S_PipeDia, S_PipeWidth, S_PipeShape, S_StartNode, S_Spare2, S_Spare3, S_StartInvertAlt, S_EndNode, S_Spare4, S_Spare5, S_EndInvertAlt, S_Sectionname, S_PLR, S_PipeMaterial, S_Lining, S_PipeLength, S_SectionLength, S_YearLayedText, S_SectionType, S_Location, S_LocationDetails FROM S_T  where S_ID = ? order by S_Counter;"
        ' Clearing first stops repeated calls from piling up parameters, which would otherwise
        ' send extra values to a query with one placeholder.
        myOleDbSelectCommand25.Parameters.Clear()
        ' Concatenating with an empty string passes the ID as text, e.g. 42 becomes "42". A
        ' Nothing ID becomes an empty string rather than a null parameter.
        myOleDbSelectCommand25.Parameters.AddWithValue("?", "" & cs.sectionID)
        ' Loads every observation in the table, unfiltered, in SO_Counter order. Any narrowing to
        ' one inspection has to happen on the returned rows.
        myOleDbSelectCommand2.CommandText = "SELECT SO_ID, SO_Inspecs_ID, SO_Counter, SO_Position,SO_OpCode, SO_Text, SO_PhotoFilename1, SO_ClipFileName1 , SO_MaintGrade  FROM SO_T  ORDER by SO_Counter;"
        ' Loads every inspection, unfiltered and in no stated order.
        myOleDbSelectCommand3.CommandText = "SELECT SI_ID, SI_Section_ID, SI_InspectionDir, SI_Operator, SI_Weather, SI_Vehicle, SI_Camera, SI_Cleaned, SI_JobNumber, SI_ContractNumber FROM SI_T;"
        ' Filters on SI_ID, the inspection's own ID, not on the section ID used by the section
        ' query above.
        myOleDbSelectCommandInspectionGrid.CommandText = "SELECT SI_ID, SI_Section_ID, SI_InspName, SI_InspectionDir, SI_Operator, SI_ContractNumber, SI_JobNumber, SI_InspDate, SI_InspectionStartTime, SI_VCRNumber1, SI_Present, SI_ReasonOfInspection,SI_Cleaned, SI_Weather, SI_Vehicle, SI_Camera, SI_Preset, SI_InspectedLength, SI_Memo FROM SI_T where SI_ID= ?;"
        myOleDbSelectCommandInspectionGrid.Parameters.Clear()
        ' Same text conversion and clearing pattern as the section query, using the inspection ID
        ' from the same currentSection.
        myOleDbSelectCommandInspectionGrid.Parameters.AddWithValue("?", "" & cs.sectionInspectionID)

    End Sub
End Class

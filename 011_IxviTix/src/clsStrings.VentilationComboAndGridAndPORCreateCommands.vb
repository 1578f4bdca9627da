' Builds lookup lists for ventilation inspection fields and prepares the OLE DB select commands
' for sections, inspections and observations. The two list builders each start from an empty
' two-column string DataTable and pick rows by the field name passed in. One returns a bound,
' styled UltraCombo and the other returns the bare table. An unknown field name yields an empty
' list rather than an error. POR_createCommands only attaches a connection, SQL text and
' positional parameters to command fields of the class and executes nothing, so it must run before
' those commands are used and again whenever the current section or inspection changes.
Partial Public Class clsStrings

#Region "combo box filling"

    ''' <summary>
    ''' Returns a new, unparented combo on every call, so each caller gets its own instance and data
    ''' source. For "S_PipeShape" the list holds two rows, and picking "Rund" makes the combo's
    ''' Value "C".
    ''' </summary>
    Function VentilationFillCombo(ByVal field As String) As Infragistics.Win.UltraWinGrid.UltraCombo
        Dim outputCombo As New Infragistics.Win.UltraWinGrid.UltraCombo

        'DataTable erstellen und füllen

        Dim outputTable As New DataTable
        ' Both columns are added before the Select Case so that the Columns("ID") and
        ' Columns("Value") lookups below still succeed when the field name matches no case and the
        ' table stays empty.
        outputTable.Columns.Add("ID", System.Type.GetType("System.String"))
        outputTable.Columns.Add("Value", System.Type.GetType("System.String"))
        ' Field names are compared case-sensitively, so "s_pipeshape" falls through every case.
        ' The codes here differ from the grid lists for the same field names (S_PipeShape C/R here
        ' against S/R/F/E/Z there), so values from one list do not map onto the other.
        Select Case field
            Case "S_PipeShape"
                outputTable.Rows.Add("C", "Rund")
                outputTable.Rows.Add("R", "Rechteckig")

            Case "SI_InspectionDir"
                outputTable.Rows.Add("U", "Von Oben ausgehend")
                outputTable.Rows.Add("D", "Von Unten ausgehend")

            Case "SI_Cleaned"
                outputTable.Rows.Add("Bürsten", "Bürsten")
                outputTable.Rows.Add("Düsen", "Düsen")
                outputTable.Rows.Add("Scorpion", "Scorpion")
                outputTable.Rows.Add("Absaugung", "Absaugung")
                outputTable.Rows.Add("Fett", "Fett")
        End Select
        ' Marks the filled rows as Unchanged, so GetChanges or a later update does not treat the
        ' fixed list entries as newly added rows.
        outputTable.AcceptChanges()
        ' A Nothing data member binds the combo to the table itself, which produces the single
        ' band, Bands(0), that the layout lines below address.
        outputCombo.SetDataBinding(outputTable, Nothing)

        ' The hidden ID column is what the combo reports as its value, while the user sees only
        ' the Value text, shown in 25-point bold type in a 400-wide column with an empty header.
        outputCombo.ValueMember = "ID"
        outputCombo.DisplayMember = "Value"
        outputCombo.DisplayLayout.Bands(0).Columns("ID").Hidden = True
        outputCombo.DisplayLayout.Bands(0).Columns("Value").Width = 400
        outputCombo.DisplayLayout.Bands(0).Columns("Value").Header.Caption = ""
        outputCombo.DisplayLayout.Appearance.FontData.Bold = Infragistics.Win.DefaultableBoolean.True
        outputCombo.DisplayLayout.Appearance.FontData.SizeInPoints = 25


        Return outputCombo
    End Function

    ''' <summary>
    ''' Returns the plain table rather than a control, and the caller decides how to bind it. Its
    ''' key column is named "Key", not "ID" as in VentilationFillCombo, so any binding must use that
    ''' name.
    ''' </summary>
    Function VentilationFillGrid(ByVal field As String) As DataTable


        'DataTable erstellen und füllen

        Dim outputTable As New DataTable
        outputTable.Columns.Add("Key", System.Type.GetType("System.String"))
        outputTable.Columns.Add("Value", System.Type.GetType("System.String"))

        ' Each case appends rows in the order written, and that order is the order the list
        ' appears in until something sorts it.
        Select Case field
            Case "S_SectionUse"
                outputTable.Rows.Add("C", "Combined")
                outputTable.Rows.Add("F", "Foul")
                outputTable.Rows.Add("S", "Surface Water")
                outputTable.Rows.Add("T", "Trade Effluent")
                outputTable.Rows.Add("W", "Watercourse (effluent)")
                outputTable.Rows.Add("X", "Other (State in Comments field)")
                outputTable.Rows.Add("Z", "Not known")

            Case "S_PipeShape"

                outputTable.Rows.Add("S", "sirkulært")
                outputTable.Rows.Add("R", "rektangulært")
                outputTable.Rows.Add("F", "firkantet")
                outputTable.Rows.Add("E", "eggformet")
                outputTable.Rows.Add("Z", "Andre, se anmerkningsfelt")

            Case "S_PipeMaterial"

                outputTable.Rows.Add("BET", "Betong")
                outputTable.Rows.Add("BAB", "Betong andre betegn.")
                outputTable.Rows.Add("BKA", "Betong kanal")
                outputTable.Rows.Add("BMU", "Betong mufferør")
                outputTable.Rows.Add("BTR", "Betong trykkrør")
                outputTable.Rows.Add("PLA", "Plast")
                outputTable.Rows.Add("PPP", "Polypropylen")
                outputTable.Rows.Add("PVC", "Polyvinylklorid")
                outputTable.Rows.Add("LER", "Leirrør")
                outputTable.Rows.Add("TEG", "Teglstein")
                outputTable.Rows.Add("AGT", "Glaserte teglrør")
                outputTable.Rows.Add("ATK", "Teglstein kanal")
                outputTable.Rows.Add("SJ", "Støpejern")
                outputTable.Rows.Add("SJG", "Støpejern, grått")
                outputTable.Rows.Add("SJK", "Støpejern, duktilt")
                outputTable.Rows.Add("MGA", "Galvanisiert stål")
                outputTable.Rows.Add("MST", "Stål")
                outputTable.Rows.Add("GUP", "Glassfib. arm. ume.")
                outputTable.Rows.Add("AAS", "Asbest - sement")
                outputTable.Rows.Add("ABS", "ABS - rør")
                outputTable.Rows.Add("ATF", "Tjærefibre")
                outputTable.Rows.Add("ATR", "Trerør")
                outputTable.Rows.Add("AND", "Andre")
            ' S_PipeDia and S_PipeWidth carry the same 24 sizes, with each key equal to its
            ' display text. Because both columns are strings, a string-based sort would put "100"
            ' before "75".
            Case "S_PipeDia"
                outputTable.Rows.Add("75", "75")
                outputTable.Rows.Add("90", "90")
                outputTable.Rows.Add("100", "100")
                outputTable.Rows.Add("110", "110")
                outputTable.Rows.Add("125", "125")
                outputTable.Rows.Add("150", "150")
                outputTable.Rows.Add("160", "160")
                outputTable.Rows.Add("180", "180")
                outputTable.Rows.Add("200", "200")
                outputTable.Rows.Add("225", "225")
                outputTable.Rows.Add("230", "230")
                outputTable.Rows.Add("250", "250")
                outputTable.Rows.Add("300", "300")
                outputTable.Rows.Add("315", "315")
                outputTable.Rows.Add("350", "350")
                outputTable.Rows.Add("375", "375")
                outputTable.Rows.Add("380", "380")
                outputTable.Rows.Add("400", "400")
                outputTable.Rows.Add("415", "415")
                outputTable.Rows.Add("430", "430")
                outputTable.Rows.Add("450", "450")
                outputTable.Rows.Add("480", "480")
                outputTable.Rows.Add("500", "500")
                outputTable.Rows.Add("530", "530")
            Case "S_PipeWidth"
                outputTable.Rows.Add("75", "75")
                outputTable.Rows.Add("90", "90")
                outputTable.Rows.Add("100", "100")
                outputTable.Rows.Add("110", "110")
                outputTable.Rows.Add("125", "125")
                outputTable.Rows.Add("150", "150")
                outputTable.Rows.Add("160", "160")
                outputTable.Rows.Add("180", "180")
                outputTable.Rows.Add("200", "200")
                outputTable.Rows.Add("225", "225")
                outputTable.Rows.Add("230", "230")
                outputTable.Rows.Add("250", "250")
                outputTable.Rows.Add("300", "300")
                outputTable.Rows.Add("315", "315")
                outputTable.Rows.Add("350", "350")
                outputTable.Rows.Add("375", "375")
                outputTable.Rows.Add("380", "380")
                outputTable.Rows.Add("400", "400")
                outputTable.Rows.Add("415", "415")
                outputTable.Rows.Add("430", "430")
                outputTable.Rows.Add("450", "450")
                outputTable.Rows.Add("480", "480")
                outputTable.Rows.Add("500", "500")
                outputTable.Rows.Add("530", "530")
            Case "S_SectionType"

                outputTable.Rows.Add("A", "A")
                outputTable.Rows.Add("B", "B")
                outputTable.Rows.Add("C", "C")
                outputTable.Rows.Add("Z", "Not known")
            Case "S_Location"

                outputTable.Rows.Add("A", "Main road - urban")
                outputTable.Rows.Add("B", "Main road - suburban")
                outputTable.Rows.Add("C", "Light Road")
                outputTable.Rows.Add("D", "Footpath or verger")
                outputTable.Rows.Add("E", "Fields")
            Case "S_Lining"
                outputTable.Rows.Add("BL", "Bitumen")
                outputTable.Rows.Add("CL", "Cement")
                outputTable.Rows.Add("IS", "Soft inversion type liner")
                outputTable.Rows.Add("PL", "Plastic")
                outputTable.Rows.Add("RL", "Resin")
                outputTable.Rows.Add("XXX", "Other")
                outputTable.Rows.Add("ZZZ", "Not known")

                'Inspection variables

            Case "SI_InspectionDir"
                outputTable.Rows.Add("U", "Motstrøms")
                outputTable.Rows.Add("D", "Medstrøms")
            Case "SI_ReasonOfInspection"
                outputTable.Rows.Add("A", "Specific problems on the sewer system related to strucutral or service condition defects")
                outputTable.Rows.Add("B", "Specific problems on the sewer system related to infiltration")
                outputTable.Rows.Add("C", "Assessment of complete remedial or renovation works")
                outputTable.Rows.Add("D", "Pre-adoption - normally new sewers for adoption (SfA)")
                outputTable.Rows.Add("E", "Pre-acceptance - new sewers (direct contract) costructed by sewerage undertakers")
                outputTable.Rows.Add("F", "Sample survey to determine asset condition")
                outputTable.Rows.Add("G", "Associated with future capital scheme including Drainage Area Planning")
                outputTable.Rows.Add("H", "REsurvey for any reason")
                outputTable.Rows.Add("X", "Other (state in Comments)")
                outputTable.Rows.Add("Z", "Not known")

            ' These codes are Y/N/Z, whereas the combo version of SI_Cleaned stores free-text
            ' method names as both ID and Value.
            Case "SI_Cleaned"
                outputTable.Rows.Add("Y", "Yes")
                outputTable.Rows.Add("N", "No")
                outputTable.Rows.Add("Z", "Not known")

            Case "SI_Weather"

                outputTable.Rows.Add("1", "Dry")
                outputTable.Rows.Add("2", "Heavy Rain")
                outputTable.Rows.Add("3", "Light Rain")
                outputTable.Rows.Add("4", "Showers")
                outputTable.Rows.Add("5", "Snow")

        End Select

        ' An unmatched field name reaches this point with zero rows, so the caller receives an
        ' empty two-column table, not Nothing.
        outputTable.AcceptChanges()
        Return outputTable
    End Function

#End Region

    'load all Project and inspection tables
    Sub POR_createCommands(ByVal myOleDbConnection As System.Data.OleDb.OleDbConnection, ByVal cs As currentSection)
        Dim nfi1 As Globalization.CultureInfo = Globalization.CultureInfo.CurrentCulture

        ' All five commands share the one connection passed in. The connection is not opened here,
        ' so opening it and executing the commands is up to the caller.
        myOleDbSelectCommand25.Connection = myOleDbConnection
        myOleDbSelectCommand.Connection = myOleDbConnection
        myOleDbSelectCommand2.Connection = myOleDbConnection
        myOleDbSelectCommand3.Connection = myOleDbConnection
        myOleDbSelectCommandInspectionGrid.Connection = myOleDbConnection


        ' Joins S_T to SI_T through the WHERE clause, which gives one row per inspection. A
        ' section with no inspection is left out, and a section inspected twice appears twice,
        ' ordered by S_Counter.
        myOleDbSelectCommand.CommandText = "SELECT S_Counter, S_Catchment,S_StartStreet,SI_ID,S_ID,S_Division, S_PLR,S_StartNode, SI_InspectionDir, S_EndNode,S_ID, S_Sectionlength,S_Sectionname, " & _
         "S_SectionlengthFeet, S_City, S_Profile, S_PipeMaterial, S_Type,S_SectionUse, S_SectionType,S_PipeShape,S_PipeDia, S_PipeWidth, S_YearLayed, S_Spare1, S_Spare2," & _
                        "S_LocationDetails, S_Lining FROM S_T, SI_T where S_ID=SI_Section_ID  order by S_Counter;"
        'select all columns where section_ID equals ID of selectedsection in Project tree

        myOleDbSelectCommand25.CommandText = "SELECT S_ID, S_Sectionname, S_City, S_StartStreet, S_SectionUse, S_PipeDia, S_PipeWidth, S_PipeShape, S_StartNode, " & _
        " S_EndNode,  S_PipeMaterial, S_Zone FROM S_T  where S_ID = ? order by S_Counter;"
        ' Clearing first keeps repeated calls from stacking extra parameters onto the single "?"
        ' placeholder. OLE DB binds by position, so the "@S_ID" name is only a label.
        myOleDbSelectCommand25.Parameters.Clear()
        ' The value is copied into the parameter when this line runs, so a later change to
        ' cs.sectionID has no effect until this method is called again. When sectionID is Nothing,
        ' an empty string is bound instead.
        myOleDbSelectCommand25.Parameters.AddWithValue("@S_ID", If(cs.sectionID, ""))

        ' There is no WHERE clause, so this command returns every SO_T row in SO_Counter order,
        ' whichever section or inspection is current.
        myOleDbSelectCommand2.CommandText = "SELECT SO_ID, SO_Inspecs_ID, SO_Counter, SO_Position,SO_OpCode, SO_Text, SO_PhotoFilename1, SO_ClipFileName1 ," & _
         " SO_ClipFlag1, SO_PhotoFlag1 , SO_MaintGrade  FROM SO_T  ORDER by SO_Counter;"

        ' This command is likewise unfiltered and returns all SI_T rows with no ordering.
        myOleDbSelectCommand3.CommandText = "SELECT SI_ID, SI_Section_ID, SI_InspectionDir, SI_Operator, SI_Weather, SI_Vehicle, SI_Camera, SI_Cleaned, SI_JobNumber, SI_ContractNumber FROM SI_T;"

        myOleDbSelectCommandInspectionGrid.CommandText = "SELECT SI_ID, SI_Section_ID, SI_InspName, SI_InspectionDir, SI_Operator, SI_InspDate, SI_InspectionStartTime, SI_Cleaned, SI_Weather, " & _
        " SI_InspectedLength, SI_Memo FROM SI_T where SI_ID= ?;"
        myOleDbSelectCommandInspectionGrid.Parameters.Clear()
        ' As with the section command, the inspection ID is captured now. A Nothing
        ' sectionInspectionID is sent as an empty string and matched against SI_ID as such.
        myOleDbSelectCommandInspectionGrid.Parameters.AddWithValue("@SI_ID", If(cs.sectionInspectionID, ""))


    End Sub

End Class

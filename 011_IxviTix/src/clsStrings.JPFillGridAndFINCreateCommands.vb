' Builds small lookup tables of code and description pairs for a named field, and prepares the
' class-level OleDb select commands for the sections, observations and inspections tables.
' JP_FillGrid creates a new two-column table on every call, so callers never share rows.
' FIN_createCommands only assigns connections, SQL text and parameter values; it neither opens the
' connection nor runs a query. The parameter values are read from the given currentSection when
' the method runs, so it has to be called again after the current section or inspection changes
' and before the filtered commands are executed.
Imports System
Imports System.IO.Ports
Imports System.Data
Imports System.Data.OleDb
Imports TORLATIX.ValvaRiaCOMM_V4
Imports System.Math
Imports System.Globalization
Imports ValvaRia_V22
Partial Public Class clsStrings


    ''' <summary>
    ''' Picks the row list by exact, case-sensitive field name; a name with no matching Case returns
    ''' a table with the Key and Value columns but no rows. Rows come back in the order they are
    ''' added.
    ''' </summary>
    Public Function JP_FillGrid(ByVal field As String) As DataTable

        Dim dt As New DataTable

        ' Rows.Add fills columns by position, so the first argument of each call below goes into
        ' Key (the stored code) and the second into Value (the shown text).
        dt.Columns.Add("Key", GetType(String))
        dt.Columns.Add("Value", GetType(String))
        'Insert list of field values below
        Select Case field

            ' Each code here is one letter that pairs with its description, for example "F" with
            ' "Foul".
            Case "S_SectionUse"
                dt.Rows.Add("C", "Combined")
                dt.Rows.Add("F", "Foul")
                dt.Rows.Add("S", "Surface Water")
                dt.Rows.Add("T", "Trade Effluent")
                dt.Rows.Add("W", "Watercourse (effluent)")
                dt.Rows.Add("X", "Other (State in Comments field)")
                dt.Rows.Add("Z", "Not known")

            ' The pipe shape codes are single letters, and "Z" marks an entry whose details go in
            ' the comments field.
            Case "S_PipeShape"
                dt.Rows.Add("S", "sirkulært")
                dt.Rows.Add("R", "rektangulært")
                dt.Rows.Add("F", "firkantet")
                dt.Rows.Add("E", "eggformet")
                dt.Rows.Add("Z", "Andre, se anmerkningsfelt")

            ' Material codes vary in length, from the two-letter "SJ" to three-letter codes such
            ' as "SJG", so callers must not assume a fixed width.
            Case "S_PipeMaterial"
                dt.Rows.Add("BET", "Betong")
                dt.Rows.Add("BAB", "Betong andre betegn.")
                dt.Rows.Add("BKA", "Betong kanal")
                dt.Rows.Add("BMU", "Betong mufferør")
                dt.Rows.Add("BTR", "Betong trykkrør")
                dt.Rows.Add("PLA", "Plast")
                dt.Rows.Add("PPP", "Polypropylen")
                dt.Rows.Add("PVC", "Polyvinylklorid")
                dt.Rows.Add("LER", "Leirrør")
                dt.Rows.Add("TEG", "Teglstein")
                dt.Rows.Add("AGT", "Glaserte teglrør")
                dt.Rows.Add("ATK", "Teglstein kanal")
                dt.Rows.Add("SJ", "Støpejern")
                dt.Rows.Add("SJG", "Støpejern, grått")
                dt.Rows.Add("SJK", "Støpejern, duktilt")
                dt.Rows.Add("MGA", "Galvanisiert stål")
                dt.Rows.Add("MST", "Stål")
                dt.Rows.Add("GUP", "Glassfib. arm. ume.")
                dt.Rows.Add("AAS", "Asbest - sement")
                dt.Rows.Add("ABS", "ABS - rør")
                dt.Rows.Add("ATF", "Tjærefibre")
                dt.Rows.Add("ATR", "Trerør")
                dt.Rows.Add("AND", "Andre")

            ' Width and diameter share one list, so both offer the same sizes. Key and Value are
            ' the same numeric text, so the stored code equals what is shown, for example "300"
            ' and "300". Both columns are strings, so any comparison between them is textual and
            ' not numeric.
            Case "S_PipeWidth", "S_PipeDia"
                dt.Rows.Add("75", "75")
                dt.Rows.Add("90", "90")
                dt.Rows.Add("100", "100")
                dt.Rows.Add("110", "110")
                dt.Rows.Add("125", "125")
                dt.Rows.Add("150", "150")
                dt.Rows.Add("160", "160")
                dt.Rows.Add("180", "180")
                dt.Rows.Add("200", "200")
                dt.Rows.Add("225", "225")
                dt.Rows.Add("230", "230")
                dt.Rows.Add("250", "250")
                dt.Rows.Add("300", "300")
                dt.Rows.Add("315", "315")
                dt.Rows.Add("350", "350")
                dt.Rows.Add("375", "375")
                dt.Rows.Add("380", "380")
                dt.Rows.Add("400", "400")
                dt.Rows.Add("450", "450")
                dt.Rows.Add("500", "500")
                dt.Rows.Add("600", "600")
                dt.Rows.Add("700", "700")
                dt.Rows.Add("800", "800")
                dt.Rows.Add("900", "900")
                dt.Rows.Add("1000", "1000")
                dt.Rows.Add("1100", "1100")
                dt.Rows.Add("1200", "1200")
                dt.Rows.Add("1300", "1300")
                dt.Rows.Add("1600", "1600")
                dt.Rows.Add("1800", "1800")
                dt.Rows.Add("2000", "2000")
            ' One-letter and two-letter codes are mixed in this list, for example "C" next to
            ' "AF".
            Case "S_SectionType"
                dt.Rows.Add("AF", "Avløp felles")
                dt.Rows.Add("OV", "Overvann")
                dt.Rows.Add("SP", "Spillvann")
                dt.Rows.Add("VL", "Vannledning")
                dt.Rows.Add("C", "Avløp")
                dt.Rows.Add("D", "Industriavløp")
                dt.Rows.Add("E", "Stikkrenne")
                dt.Rows.Add("Z", "Andre, se anmerkningsfelt")

            Case "S_Location"
                dt.Rows.Add("A", "Main road - urban")
                dt.Rows.Add("B", "Main road - suburban")
                dt.Rows.Add("C", "Light Road")
                dt.Rows.Add("D", "Footpath or verger")
                dt.Rows.Add("E", "Fields")

            ' "XXX" and "ZZZ" are three letters long, while the other lining codes have two.
            Case "S_Lining"
                dt.Rows.Add("BL", "Bitumen")
                dt.Rows.Add("CL", "Cement")
                dt.Rows.Add("IS", "Soft inversion type liner")
                dt.Rows.Add("PL", "Plastic")
                dt.Rows.Add("RL", "Resin")
                dt.Rows.Add("XXX", "Other")
                dt.Rows.Add("ZZZ", "Not known")

            ' Only two direction codes exist, "U" and "D", so a field that uses this list holds
            ' one of these two values.
            Case "SI_InspectionDir"
                dt.Rows.Add("U", "Motstrøms")
                dt.Rows.Add("D", "Medstrøms")

            Case "SI_ReasonOfInspection"
                dt.Rows.Add("A", "Sluttkontroll for nyanlegg")
                dt.Rows.Add("B", "Kontroll ved garantitidens utløp")
                dt.Rows.Add("C", "Rutinekontroll ved garantitidens utløp")
                dt.Rows.Add("D", "Mistanke om materialtekniske problemer")
                dt.Rows.Add("E", "Mistanke om driftsmessige problemer")
                dt.Rows.Add("F", "Mistanke om innlekkingsproblemer")
                dt.Rows.Add("G", "Sluttkontroll etter rehabilitering eller reparasjo")
                dt.Rows.Add("H", "Eierskifte")
                dt.Rows.Add("I", "Invisteringsplanlegging")
                dt.Rows.Add("J", "Stikkprøve Undersøkelse")
                dt.Rows.Add("Z", "Andre, se anmerkningsfelt")


            Case "SI_Cleaned"
                dt.Rows.Add("Y", "Yes")
                dt.Rows.Add("N", "No")
                dt.Rows.Add("Z", "Not known")


            ' Weather codes are digit strings from "1" to "5" and are stored as text, not as
            ' integers.
            Case "SI_Weather"
                dt.Rows.Add("1", "Dry")
                dt.Rows.Add("2", "Heavy Rain")
                dt.Rows.Add("3", "Light Rain")
                dt.Rows.Add("4", "Showers")
                dt.Rows.Add("5", "Snow")

        End Select
        ' AcceptChanges marks every added row as Unchanged, so GetChanges or a RowState check on
        ' the returned table shows no pending additions. Without it, every row would report Added.
        dt.AcceptChanges()
        Return dt

    End Function

    Public Sub FIN_createCommands(ByVal myOleDbConnection As OleDbConnection, ByVal cs As currentSection)
        '*********************************************************************
        '*  Commands are used to communication with the database. Each table *
        '*  has its own commands.                                            *
        '*********************************************************************
        Dim Culture = CultureInfo.CurrentCulture
        ' All five commands use the connection passed in. Opening and closing it is left to the
        ' caller.
        myOleDbSelectCommand25.Connection = myOleDbConnection
        myOleDbSelectCommand.Connection = myOleDbConnection
        myOleDbSelectCommand2.Connection = myOleDbConnection
        myOleDbSelectCommand3.Connection = myOleDbConnection
        myOleDbSelectCommandInspectionGrid.Connection = myOleDbConnection

        ' The WHERE clause is an inner join between S_T and SI_T. Sections with no matching
        ' inspection row are left out, and a section with two inspections comes back twice.
        myOleDbSelectCommand.CommandText = "SELECT S_Counter, S_Catchment," & _
                                       "S_StartStreet,SI_ID,S_ID,S_Location, S_PLR," & _
                                       "S_StartNode, S_SectionFlow, SI_InspectionDir, S_EndNode," & _
                                       "S_ID, S_Sectionlength,S_Sectionname, S_SectionlengthFeet, S_City, S_Profile, " & _
                                       "S_PipeMaterial, S_Type,S_SectionUse, S_SectionType,S_PipeShape,S_PipeDia, " & _
                                       "S_PipeWidth, S_YearLayed, S_Spare1, S_Spare2,S_LocationDetails, S_Lining " & _
                                       "FROM S_T, SI_T where S_ID=SI_Section_ID  order by S_Counter;"

        'Loads the section data (table S_T) for the selected section
        myOleDbSelectCommand25.CommandText = "SELECT S_ID, S_City, S_Situation, S_StartStreet, S_Sectionname, S_PipeDia, S_PipeWidth, S_PipeShape, S_StartNode, S_SectionFlow, S_EndNode, S_PipeMaterial, S_SectionType " & _
                                                "FROM S_T  where S_ID = ? order by S_Counter;"
        ' Clearing first stops parameters from piling up when this method runs more than once.
        ' OleDb binds "?" markers by position, so one extra parameter would no longer line up with
        ' the single placeholder.
        myOleDbSelectCommand25.Parameters.Clear()
        ' The section ID is converted to text and bound now, at setup time. If the converted value
        ' is Nothing, an empty string is bound in its place.
        myOleDbSelectCommand25.Parameters.AddWithValue("?", If(CStr(cs.sectionID), String.Empty))

        ' No filter is applied, so every observation row is returned, ordered by SO_Counter.
        myOleDbSelectCommand2.CommandText = "SELECT SO_ID, SO_Inspecs_ID, SO_Counter, SO_Position,SO_OpCode, SO_Text, SO_PhotoFilename1, SO_ClipFileName1 , SO_MaintGrade, SO_ClipFlag1, SO_PhotoFlag1  FROM SO_T  ORDER by SO_Counter;"

        ' This query has neither a WHERE nor an ORDER BY clause, so row order is whatever the
        ' provider returns.
        myOleDbSelectCommand3.CommandText = "SELECT SI_ID, SI_Section_ID, SI_InspectionDir, SI_Operator, SI_Weather, SI_Vehicle, SI_Camera, SI_Cleaned, SI_JobNumber, SI_ContractNumber FROM SI_T;"

        'Loads the data from SI_T for a specific inspection
        myOleDbSelectCommandInspectionGrid.CommandText = "SELECT SI_ID, SI_Section_ID, SI_InspName, SI_InspectionDir, " & _
                                "SI_Cleaned, SI_Operator, SI_InspDate, SI_InspectionStartTime, " & _
                                 "SI_Memo FROM SI_T where SI_ID= ?;"
        ' Same clear-then-add pattern as the section command, for the same reason of positional
        ' binding.
        myOleDbSelectCommandInspectionGrid.Parameters.Clear()
        ' The inspection ID is bound once, here, so running this command after cs changes still
        ' filters by the old inspection until this method is called again.
        myOleDbSelectCommandInspectionGrid.Parameters.AddWithValue("?", If(CStr(cs.sectionInspectionID), String.Empty))
    End Sub

End Class

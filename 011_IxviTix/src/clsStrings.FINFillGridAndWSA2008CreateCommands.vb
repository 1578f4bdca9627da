' Supplies fixed pick-list tables and prepares the OleDb select commands for a section and
' inspection database. FIN_FillGrid turns a field name into a Key/Value table of allowed codes and
' display texts. WSA2008_createCommands binds five command fields of the class to one connection
' and sets their SQL. Two of those commands take their filter value from the currentSection passed
' in. That value is copied into the parameter when the method runs, so it must be called again
' whenever the current section or inspection changes, and before any of the commands is executed.
Imports WinCanTG09
Imports TORLATIX.Tech.Cs
Imports System.Data.OleDb

Partial Public Class clsStrings

    ''' <summary>
    ''' Builds a two-column table in which Key is the stored code and Value is the text shown for
    ''' it. For example, "SI_InspectionDir" yields two rows: U maps to Vastavirtaan and D maps to
    ''' Myötävirtaan.
    ''' </summary>
    Public Function FIN_FillGrid(ByVal field As String) As DataTable

        Dim dt1 As New DataTable

        ' Both columns are strings, including the numeric pipe sizes, so a key such as "75"
        ' matches stored text rather than a number.
        dt1.Columns.Add("Key", GetType(System.String))
        dt1.Columns.Add("Value", GetType(System.String))

        ' Matching is on the exact field name. With no Case Else, an unrecognised name returns the
        ' two columns with zero rows rather than failing.
        Select Case field

            ' Keys here are single-letter codes, and Z is reserved for an unknown value.
            Case "S_SectionUse"
                dt1.Rows.Add("C", "Combined")
                dt1.Rows.Add("F", "Foul")
                dt1.Rows.Add("S", "Surface Water")
                dt1.Rows.Add("T", "Trade Effluent")
                dt1.Rows.Add("W", "Watercourse (effluent)")
                dt1.Rows.Add("X", "Other (State in Comments field)")
                dt1.Rows.Add("Z", "Not known")
            ' Key and value are identical, so the stored value is the displayed text itself.
            Case "S_PipeShape"
                dt1.Rows.Add("Pyöreä", "Pyöreä")
                dt1.Rows.Add("Munan muotoinen", "Munan muotoinen")
                dt1.Rows.Add("Pisaran muotoinen", "Pisaran muotoinen")
                dt1.Rows.Add("Suorakaide", "Suorakaide")
                dt1.Rows.Add("Muu", "Muu")
            Case "SI_Camera"
                dt1.Rows.Add("Ridgid", "Ridgid")
                dt1.Rows.Add("Zoom TV", "Zoom TV")
            Case "S_PipeMaterial"
                dt1.Rows.Add("Betoni", "Betoni")
                dt1.Rows.Add("Ruukku", "Ruukku")
                dt1.Rows.Add("Muovi", "Muovi")
                dt1.Rows.Add("Pinnoitettu", "Pinnoitettu")
                dt1.Rows.Add("Valurauta", "Valurauta")
                dt1.Rows.Add("Teräs", "Teräs")
                dt1.Rows.Add("Tiili", "Tiili")
                dt1.Rows.Add("Rosteri", "Rosteri")
                dt1.Rows.Add("Kupari", "Kupari")
            ' Holds the same 31 sizes as S_PipeDia, from 75 to 2000, kept as a separate copy.
            ' Editing one list does not change the other.
            Case "S_PipeWidth"
                dt1.Rows.Add("75", "75")
                dt1.Rows.Add("90", "90")
                dt1.Rows.Add("100", "100")
                dt1.Rows.Add("110", "110")
                dt1.Rows.Add("125", "125")
                dt1.Rows.Add("150", "150")
                dt1.Rows.Add("160", "160")
                dt1.Rows.Add("180", "180")
                dt1.Rows.Add("200", "200")
                dt1.Rows.Add("225", "225")
                dt1.Rows.Add("230", "230")
                dt1.Rows.Add("250", "250")
                dt1.Rows.Add("300", "300")
                dt1.Rows.Add("315", "315")
                dt1.Rows.Add("350", "350")
                dt1.Rows.Add("375", "375")
                dt1.Rows.Add("380", "380")
                dt1.Rows.Add("400", "400")
                dt1.Rows.Add("450", "450")
                dt1.Rows.Add("500", "500")
                dt1.Rows.Add("600", "600")
                dt1.Rows.Add("700", "700")
                dt1.Rows.Add("800", "800")
                dt1.Rows.Add("900", "900")
                dt1.Rows.Add("1000", "1000")
                dt1.Rows.Add("1100", "1100")
                dt1.Rows.Add("1200", "1200")
                dt1.Rows.Add("1300", "1300")
                dt1.Rows.Add("1600", "1600")
                dt1.Rows.Add("1800", "1800")
                dt1.Rows.Add("2000", "2000")
            Case "S_PipeDia"
                dt1.Rows.Add("75", "75")
                dt1.Rows.Add("90", "90")
                dt1.Rows.Add("100", "100")
                dt1.Rows.Add("110", "110")
                dt1.Rows.Add("125", "125")
                dt1.Rows.Add("150", "150")
                dt1.Rows.Add("160", "160")
                dt1.Rows.Add("180", "180")
                dt1.Rows.Add("200", "200")
                dt1.Rows.Add("225", "225")
                dt1.Rows.Add("230", "230")
                dt1.Rows.Add("250", "250")
                dt1.Rows.Add("300", "300")
                dt1.Rows.Add("315", "315")
                dt1.Rows.Add("350", "350")
                dt1.Rows.Add("375", "375")
                dt1.Rows.Add("380", "380")
                dt1.Rows.Add("400", "400")
                dt1.Rows.Add("450", "450")
                dt1.Rows.Add("500", "500")
                dt1.Rows.Add("600", "600")
                dt1.Rows.Add("700", "700")
                dt1.Rows.Add("800", "800")
                dt1.Rows.Add("900", "900")
                dt1.Rows.Add("1000", "1000")
                dt1.Rows.Add("1100", "1100")
                dt1.Rows.Add("1200", "1200")
                dt1.Rows.Add("1300", "1300")
                dt1.Rows.Add("1600", "1600")
                dt1.Rows.Add("1800", "1800")
                dt1.Rows.Add("2000", "2000")
            Case "S_SectionType"
                dt1.Rows.Add("Jätevesi", "Jätevesi")
                dt1.Rows.Add("Sadevesi", "Sadevesi")
                dt1.Rows.Add("Salaoja", "Salaoja")
                dt1.Rows.Add("Sekavesi", "Sekavesi")
                dt1.Rows.Add("Hulevesi", "Hulevesi")
                dt1.Rows.Add("Vesijohto", "Vesijohto")
                dt1.Rows.Add("Raakavesi", "Raakavesi")
            Case "S_Situation"
                dt1.Rows.Add("Tie", "Tie")
                dt1.Rows.Add("Kävelytie", "Kävelytie")
                dt1.Rows.Add("Nurmikko", "Nurmikko")
                dt1.Rows.Add("Pihaalue", "Pihaalue")
                dt1.Rows.Add("Pelto", "Pelto")
                dt1.Rows.Add("Rataalue", "Rataalue")
            Case "SI_InspectionDir"
                dt1.Rows.Add("U", "Vastavirtaan")
                dt1.Rows.Add("D", "Myötävirtaan")
            ' Codes run from A to J, with Z as the catch-all that refers to the remarks field.
            Case "SI_ReasonOfInspection"
                dt1.Rows.Add("A", "Sluttkontroll for nyanlegg")
                dt1.Rows.Add("B", "Kontroll ved garantitidens utløp")
                dt1.Rows.Add("C", "Rutinekontroll ved garantitidens utløp")
                dt1.Rows.Add("D", "Mistanke om materialtekniske problemer")
                dt1.Rows.Add("E", "Mistanke om driftsmessige problemer")
                dt1.Rows.Add("F", "Mistanke om innlekkingsproblemer")
                dt1.Rows.Add("G", "Sluttkontroll etter rehabilitering eller reparasjo")
                dt1.Rows.Add("H", "Eierskifte")
                dt1.Rows.Add("I", "Invisteringsplanlegging")
                dt1.Rows.Add("J", "Stikkprøve Undersøkelse")
                dt1.Rows.Add("Z", "Andre, se anmerkningsfelt")
            Case "SI_Cleaned"
                dt1.Rows.Add("Y", "Yes")
                dt1.Rows.Add("N", "No")
                dt1.Rows.Add("Z", "Not known")
            ' Keys here are the digit strings 1 to 5, not letters.
            Case "SI_Weather"
                dt1.Rows.Add("1", "Dry")
                dt1.Rows.Add("2", "Heavy Rain")
                dt1.Rows.Add("3", "Light Rain")
                dt1.Rows.Add("4", "Showers")
                dt1.Rows.Add("5", "Snow")
        End Select

        ' Marks every added row as Unchanged, so the returned table reports no pending changes
        ' once it is bound or checked with GetChanges.
        dt1.AcceptChanges()

        Return dt1
    End Function

    ''' <summary>
    ''' Only assigns connections, SQL and parameter values. Nothing here opens the connection or
    ''' executes a command.
    ''' </summary>
    Public Sub WSA2008_createCommands(ByVal myOleDbConnection As OleDbConnection, cs As currentSection)

        Dim Cco As System.Globalization.CultureInfo = System.Globalization.CultureInfo.CurrentCulture

        ' Each command must carry the connection before it can be executed. All five share the one
        ' connection passed in.
        myOleDbSelectCommand25.Connection = myOleDbConnection
        myOleDbSelectCommand.Connection = myOleDbConnection
        myOleDbSelectCommand2.Connection = myOleDbConnection
        myOleDbSelectCommand3.Connection = myOleDbConnection
        myOleDbSelectCommandInspectionGrid.Connection = myOleDbConnection

        ' The join condition in the WHERE clause keeps only sections that have an inspection. A
        ' section with several inspections appears once for each of them, in S_Counter order.
        myOleDbSelectCommand.CommandText = "SELECT S_Counter, S_Catchment,S_StartStreet,SI_ID,S_ID,S_Division, S_PLR,S_StartNode, SI_InspectionDir, S_EndNode,S_ID, S_Sectionlength,S_Sectionname, S_SectionlengthFeet, S_City, S_Profile, S_PipeMaterial, S_Type,S_SectionUse, S_SectionType,S_PipeShape,S_PipeDia, S_PipeWidth, S_YearLayed, S_Spare1, S_Spare2,S_LocationDetails, S_Lining FROM S_T, SI_T where S_ID=SI_Section_ID  order by S_Counter;"

        ' OleDb binds ? placeholders by position, not by name. The order of the Parameters
        ' collection matters, while the "@S_ID" label does not.
        myOleDbSelectCommand25.CommandText = "SELECT S_ID, S_Sectionname, S_City, S_StartStreet, S_StartNode, S_EndNode, S_PipeShape, S_PipeDia, S_PipeWidth, S_PipeMaterial, S_SectionUse, S_Situation, S_LocationCode, S_SectionType FROM S_T  where S_ID = ? order by S_Counter;"
        ' Clearing first stops repeated calls from piling up parameters, which would shift the
        ' positional binding.
        myOleDbSelectCommand25.Parameters.Clear()
        ' A Nothing sectionID is replaced by an empty string, so the query compares S_ID with ""
        ' instead of receiving a null. The section then matches no row unless some S_ID is empty.
        myOleDbSelectCommand25.Parameters.AddWithValue("@S_ID", If(cs.sectionID, String.Empty))

        ' Reads every observation with no filter on inspection, ordered by SO_Counter.
        myOleDbSelectCommand2.CommandText = "SELECT SO_ID, SO_Inspecs_ID, SO_Counter, SO_Position,SO_OpCode, SO_Text, SO_PhotoFilename1, SO_ClipFileName1 , SO_MaintGrade, SO_ClipFlag1, SO_PhotoFlag1   FROM SO_T  ORDER by SO_Counter;"

        ' Reads every inspection row without a filter.
        myOleDbSelectCommand3.CommandText = "SELECT SI_ID, SI_Section_ID, SI_InspectionDir, SI_Operator, SI_Weather, SI_Vehicle, SI_Camera, SI_Cleaned, SI_JobNumber, SI_ContractNumber FROM SI_T;"

        ' Fetches the single inspection selected by the positional ? parameter.
        myOleDbSelectCommandInspectionGrid.CommandText = "SELECT SI_ID, SI_Section_ID, SI_InspName, SI_InspectionDir, SI_Operator, SI_AddInfo, SI_InspDate, SI_InspectionStartTime, SI_Cleaned, SI_VCRNumber1, SI_ReasonOfInspection, SI_WaterDrainage, SI_InspectedLength, SI_Memo FROM SI_T where SI_ID = ?;"
        myOleDbSelectCommandInspectionGrid.Parameters.Clear()
        ' Uses the same null-to-empty-string substitution as the section query, with the value
        ' taken from cs at the time of this call.
        myOleDbSelectCommandInspectionGrid.Parameters.AddWithValue("@SI_ID", If(cs.sectionInspectionID, String.Empty))

    End Sub
End Class

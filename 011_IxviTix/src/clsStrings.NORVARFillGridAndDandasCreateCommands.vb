' Supplies code lookup tables and prepared queries for section and inspection records.
' NORVAR_FillGrid turns a field name into a two-column Key/Value table of allowed codes and their
' display texts, shaped for binding as a value list. Dandas_createCommands executes nothing: it
' points the class's five OleDb select commands at one connection, gives them their SQL, and binds
' the current section and inspection IDs into the two filtered queries. The IDs are copied into
' the parameters when the method runs, so it must be called again whenever the current section or
' inspection changes and before those commands are executed.
Option Strict Off
Option Explicit On
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinGrid
Imports Microsoft.Win32
Imports TORLATIX.Data.Standards
Imports TORLATIX.Tech.CS
Imports TORLATIX.PhotoAssistant
Partial Public Class clsStrings



    ''' <summary>
    ''' Each call builds a new table, so a caller can edit or bind the result without touching other
    ''' calls. The field name must match one case label exactly; any other name, including Nothing,
    ''' falls through every case and returns a table with both columns but zero rows.
    ''' </summary>
    Public Function NORVAR_FillGrid(ByVal field As String) As DataTable
        Dim mDt As DataTable = New DataTable()

        ' Both columns are String, even for the numeric sizes. Rows therefore show in the order
        ' they were added, and sorting on Key would compare them as text, placing "1000" before
        ' "20".
        mDt.Columns.Add("Key", GetType(String))
        mDt.Columns.Add("Value", GetType(String))
        Select Case field
            Case "S_SectionUse"
                ' Each Key is the code stored with the record and each Value is the text shown to
                ' the user. A key is unique only within its own field's list, so "Z" and "C" mean
                ' different things in different lists.
                mDt.Rows.Add("C", "Combined")
                mDt.Rows.Add("F", "Foul")
                mDt.Rows.Add("S", "Surface Water")
                mDt.Rows.Add("T", "Trade Effluent")
                mDt.Rows.Add("W", "Watercourse (effluent)")
                mDt.Rows.Add("X", "Other (State in Comments field)")
                mDt.Rows.Add("Z", "Not known")
            Case "S_PipeShape"
                mDt.Rows.Add("S", "sirkulært")
                mDt.Rows.Add("R", "rektangulært")
                mDt.Rows.Add("F", "firkantet")
                mDt.Rows.Add("E", "eggformet")
                mDt.Rows.Add("Z", "Andre, se anmerkningsfelt")
            Case "S_PipeMaterial"
                mDt.Rows.Add("BET", "Betong")
                mDt.Rows.Add("BAB", "Betong andre betegn.")
                mDt.Rows.Add("BKA", "Betong kanal")
                mDt.Rows.Add("BMU", "Betong mufferør")
                mDt.Rows.Add("BTR", "Betong trykkrør")
                mDt.Rows.Add("PLA", "Plast")
                mDt.Rows.Add("PPP", "Polypropylen")
                mDt.Rows.Add("PVC", "Polyvinylklorid")
                mDt.Rows.Add("LER", "Leirrør")
                mDt.Rows.Add("TEG", "Teglstein")
                mDt.Rows.Add("AGT", "Glaserte teglrør")
                mDt.Rows.Add("ATK", "Teglstein kanal")
                mDt.Rows.Add("SJ", "Støpejern")
                mDt.Rows.Add("SJG", "Støpejern, grått")
                mDt.Rows.Add("SJK", "Støpejern, duktilt")
                mDt.Rows.Add("MGA", "Galvanisiert stål")
                mDt.Rows.Add("MST", "Stål")
                mDt.Rows.Add("GUP", "Glassfib. arm. ume.")
                mDt.Rows.Add("AAS", "Asbest - sement")
                mDt.Rows.Add("ABS", "ABS - rør")
                mDt.Rows.Add("ATF", "Tjærefibre")
                mDt.Rows.Add("ATR", "Trerør")
                mDt.Rows.Add("AND", "Andre")
            ' Width and diameter carry identical lists of sizes. Editing one list does not change
            ' the other, so both need the same edit to stay in step.
            Case "S_PipeWidth"
                mDt.Rows.Add("20", "20")
                mDt.Rows.Add("32", "32")
                mDt.Rows.Add("40", "40")
                mDt.Rows.Add("50", "50")
                mDt.Rows.Add("75", "75")
                mDt.Rows.Add("90", "90")
                mDt.Rows.Add("100", "100")
                mDt.Rows.Add("110", "110")
                mDt.Rows.Add("125", "125")
                mDt.Rows.Add("150", "150")
                mDt.Rows.Add("160", "160")
                mDt.Rows.Add("180", "180")
                mDt.Rows.Add("200", "200")
                mDt.Rows.Add("225", "225")
                mDt.Rows.Add("230", "230")
                mDt.Rows.Add("250", "250")
                mDt.Rows.Add("300", "300")
                mDt.Rows.Add("315", "315")
                mDt.Rows.Add("350", "350")
                mDt.Rows.Add("375", "375")
                mDt.Rows.Add("380", "380")
                mDt.Rows.Add("400", "400")
                mDt.Rows.Add("450", "450")
                mDt.Rows.Add("500", "500")
                mDt.Rows.Add("600", "600")
                mDt.Rows.Add("700", "700")
                mDt.Rows.Add("800", "800")
                mDt.Rows.Add("900", "900")
                mDt.Rows.Add("1000", "1000")
                mDt.Rows.Add("1100", "1100")
                mDt.Rows.Add("1200", "1200")
                mDt.Rows.Add("1300", "1300")
                mDt.Rows.Add("1600", "1600")
                mDt.Rows.Add("1800", "1800")
                mDt.Rows.Add("2000", "2000")
            Case "S_PipeDia"
                mDt.Rows.Add("20", "20")
                mDt.Rows.Add("32", "32")
                mDt.Rows.Add("40", "40")
                mDt.Rows.Add("50", "50")
                mDt.Rows.Add("75", "75")
                mDt.Rows.Add("90", "90")
                mDt.Rows.Add("100", "100")
                mDt.Rows.Add("110", "110")
                mDt.Rows.Add("125", "125")
                mDt.Rows.Add("150", "150")
                mDt.Rows.Add("160", "160")
                mDt.Rows.Add("180", "180")
                mDt.Rows.Add("200", "200")
                mDt.Rows.Add("225", "225")
                mDt.Rows.Add("230", "230")
                mDt.Rows.Add("250", "250")
                mDt.Rows.Add("300", "300")
                mDt.Rows.Add("315", "315")
                mDt.Rows.Add("350", "350")
                mDt.Rows.Add("375", "375")
                mDt.Rows.Add("380", "380")
                mDt.Rows.Add("400", "400")
                mDt.Rows.Add("450", "450")
                mDt.Rows.Add("500", "500")
                mDt.Rows.Add("600", "600")
                mDt.Rows.Add("700", "700")
                mDt.Rows.Add("800", "800")
                mDt.Rows.Add("900", "900")
                mDt.Rows.Add("1000", "1000")
                mDt.Rows.Add("1100", "1100")
                mDt.Rows.Add("1200", "1200")
                mDt.Rows.Add("1300", "1300")
                mDt.Rows.Add("1600", "1600")
                mDt.Rows.Add("1800", "1800")
                mDt.Rows.Add("2000", "2000")
            ' This list mixes two-letter and one-letter codes. A lookup must therefore compare the
            ' whole key, because a prefix or first-letter match would confuse entries.
            Case "S_SectionType"
                mDt.Rows.Add("AF", "Avløp felles")
                mDt.Rows.Add("OV", "Overvann")
                mDt.Rows.Add("SP", "Spillvann")
                mDt.Rows.Add("VL", "Vannledning")
                mDt.Rows.Add("C", "Avløp")
                mDt.Rows.Add("D", "Industriavløp")
                mDt.Rows.Add("E", "Stikkrenne")
                mDt.Rows.Add("Z", "Andre, se anmerkningsfelt")
            Case "S_Location"
                mDt.Rows.Add("A", "Main road - urban")
                mDt.Rows.Add("B", "Main road - suburban")
                mDt.Rows.Add("C", "Light Road")
                mDt.Rows.Add("D", "Footpath or verger")
                mDt.Rows.Add("E", "Fields")
            Case "S_Lining"
                mDt.Rows.Add("BL", "Bitumen")
                mDt.Rows.Add("CL", "Cement")
                mDt.Rows.Add("IS", "Soft inversion type liner")
                mDt.Rows.Add("PL", "Plastic")
                mDt.Rows.Add("RL", "Resin")
                mDt.Rows.Add("XXX", "Other")
                mDt.Rows.Add("ZZZ", "Not known")
            Case "SI_InspectionDir"
                mDt.Rows.Add("U", "Motstrøms")
                mDt.Rows.Add("D", "Medstrøms")
            Case "SI_ReasonOfInspection"
                mDt.Rows.Add("A", "Sluttkontroll for nyanlegg")
                mDt.Rows.Add("B", "Kontroll ved garantitidens utløp")
                mDt.Rows.Add("C", "Rutinekontroll ved garantitidens utløp")
                mDt.Rows.Add("D", "Mistanke om materialtekniske problemer")
                mDt.Rows.Add("E", "Mistanke om driftsmessige problemer")
                mDt.Rows.Add("F", "Mistanke om innlekkingsproblemer")
                mDt.Rows.Add("G", "Sluttkontroll etter rehabilitering eller reparasjo")
                mDt.Rows.Add("H", "Eierskifte")
                mDt.Rows.Add("I", "Invisteringsplanlegging")
                mDt.Rows.Add("J", "Stikkprøve Undersøkelse")
                mDt.Rows.Add("Z", "Andre, se anmerkningsfelt")
            Case "SI_Cleaned"
                mDt.Rows.Add("Y", "Yes")
                mDt.Rows.Add("N", "No")
                mDt.Rows.Add("Z", "Not known")
            ' Weather keys are the digit strings "1" to "5", not numbers. A stored numeric value
            ' has to be converted to the same text before it can match a key.
            Case "SI_Weather"
                mDt.Rows.Add("1", "Dry")
                mDt.Rows.Add("2", "Heavy Rain")
                mDt.Rows.Add("3", "Light Rain")
                mDt.Rows.Add("4", "Showers")
                mDt.Rows.Add("5", "Snow")
        End Select

        ' Marks every added row as unchanged. Without this, a later GetChanges or data adapter
        ' update would treat each lookup row as a pending insert.
        mDt.AcceptChanges()
        Return mDt
    End Function


    ''' <summary>
    ''' Only assigns connections, SQL text and parameters. Opening the connection and executing the
    ''' commands are left to the caller, and this call does not check that the connection is open.
    ''' </summary>
    Public Sub Dandas_createCommands(ByVal myOleDbConnection As System.Data.OleDb.OleDbConnection, ByVal cs As currentSection)
        'NOT NEEDED FOR NORVAR
        Dim locValid As Globalization.CultureInfo = System.Globalization.CultureInfo.CurrentCulture
        ' All five commands share the one connection passed in, so closing or disposing it affects
        ' every command at once.
        myOleDbSelectCommand25.Connection = myOleDbConnection
        myOleDbSelectCommand.Connection = myOleDbConnection
        myOleDbSelectCommand2.Connection = myOleDbConnection
        myOleDbSelectCommand3.Connection = myOleDbConnection
        myOleDbSelectCommandInspectionGrid.Connection = myOleDbConnection

        ' The comma join with the S_ID=SI_Section_ID filter acts as an inner join. Sections
        ' without an inspection row are left out, and a section with several inspections comes
        ' back once per inspection.
        myOleDbSelectCommand.CommandText = "SELECT S_Counter, S_Catchment,S_StartStreet,SI_ID,S_ID,S_Division, S_PLR,S_StartNode, SI_InspectionDir, S_EndNode,S_ID, S_Sectionlength,S_Sectionname, S_SectionlengthFeet, S_City, S_Profile, S_PipeMaterial, S_Type,S_SectionUse, S_SectionType,S_PipeShape,S_PipeDia, S_PipeWidth, S_YearLayed, S_Spare1, S_Spare2,S_LocationDetails, S_Lining FROM S_T, SI_T where S_ID=SI_Section_ID  order by S_Counter;"
        myOleDbSelectCommand25.CommandText = "SELECT S_ID, S_Sectionname, S_StartStreet, S_Location, S_EndNode, S_EndNodeType, S_StartNode, S_StartNodeType, S_PipeShape, S_PipeDia, S_PipeWidth, S_PipeMaterial, S_System, S_Sectionlength FROM S_T  where S_ID =? order by S_Counter;"
        ' Parameters are cleared first so repeated calls replace the value instead of adding to
        ' it. Without the clear, the second call would leave two parameters for a single
        ' placeholder.
        myOleDbSelectCommand25.Parameters.Clear()
        ' OleDb binds parameters by position, so this single parameter fills the single "?" and
        ' the "?" name is not used for matching. Concatenating with "" forces a String value, so a
        ' Nothing section ID becomes a zero-length string rather than a null parameter.
        myOleDbSelectCommand25.Parameters.AddWithValue("?", cs.sectionID & "")
        ' Has no filter and no parameter, so it returns every observation row for all inspections,
        ' ordered by SO_Counter. Any narrowing to one inspection must happen after the rows are
        ' loaded.
        myOleDbSelectCommand2.CommandText = "SELECT SO_ID, SO_Inspecs_ID, SO_Counter, SO_Position,SO_OpCode, SO_Text, SO_PhotoFilename1, SO_ClipFileName1 , SO_MaintGrade, SO_ClipFlag1, SO_PhotoFlag1   FROM SO_T  ORDER by SO_Counter;"
        ' Also unfiltered, and it has no ORDER BY, so the database may return the inspection rows
        ' in any order.
        myOleDbSelectCommand3.CommandText = "SELECT SI_ID, SI_Section_ID, SI_InspectionDir, SI_Operator, SI_Weather, SI_Vehicle, SI_Camera, SI_Cleaned, SI_JobNumber, SI_ContractNumber FROM SI_T;"
        ' Filters on SI_ID, the inspection's own key, using cs.sectionInspectionID. The section
        ' query above filters on S_ID instead, so the two IDs held in cs must refer to the same
        ' section for the two results to agree.
        myOleDbSelectCommandInspectionGrid.CommandText = "SELECT SI_ID, SI_Section_ID, SI_InspName, SI_Spare2, SI_Dimension, SI_InspectionDir, SI_Operator, SI_InspDate, SI_Spare9, SI_Material, SI_Spare8, SI_InspMethod, SI_InUse, SI_Cleaned, SI_Weather, SI_RapportNumber, SI_ReasonOfInspection, SI_MediaNumber1, SI_Memo FROM SI_T where SI_ID= ?;"
        myOleDbSelectCommandInspectionGrid.Parameters.Clear()
        ' Follows the same clear-then-add pattern as the section query, giving exactly one
        ' positional value for the one "?" placeholder.
        myOleDbSelectCommandInspectionGrid.Parameters.AddWithValue("?", cs.sectionInspectionID & "")
    End Sub


End Class

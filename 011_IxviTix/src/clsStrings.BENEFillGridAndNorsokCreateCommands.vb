' Supplies code-and-label lookup tables for grid fields and prepares the database select commands
' used to read sections, inspections and observations. BENE_FillGrid builds a small in-memory
' table for one field name. NorsokcreateCommands attaches five command fields to a caller-supplied
' connection and fills in their SQL. It also binds the current section and inspection IDs as
' parameters. It neither opens the connection nor runs the queries, so it must be called before
' those commands are executed.
Option Strict Off

Imports System
Imports System.Data.Odbc
Imports System.Data
Imports System.Globalization
Imports System.Convert

Partial Public Class clsStrings

#Region "Variables"

#End Region

#Region "Benenning v/d velden in datagrid"
    ''' <summary>
    ''' Returns a two-column table where Key is the code stored in the record and Value is the text
    ''' shown to the user. A field name that matches no Case still returns a table with both columns
    ''' and zero rows.
    ''' </summary>
    Public Function BENE_FillGrid(ByVal field As String) As System.Data.DataTable
        Dim combo As New Infragistics.Win.UltraWinGrid.UltraCombo
        Dim dt As New DataTable
        ' Column order matters because each Rows.Add call below fills values by position: the
        ' first argument becomes Key and the second becomes Value.
        dt.Columns.Add("Key", GetType(String))
        dt.Columns.Add("Value", GetType(String))
        Select Case field

            Case "S_SectionUse" 'Afvoersysteem:
                dt.Rows.Add("A", "Vrijverval")
                dt.Rows.Add("B", "Persleiding")

            Case "S_PipeShape" 'Leidingvorm
                dt.Rows.Add("A", "Rond")
                dt.Rows.Add("B", "Rechthoekig")
                dt.Rows.Add("C", "Eivormig")
                dt.Rows.Add("D", "U-vorm")
                dt.Rows.Add("E", "Boogvormig")
                dt.Rows.Add("F", "Ovaal")
                dt.Rows.Add("X", "Plaatselijk gemaakt")
                dt.Rows.Add("Z", "Anders")

            Case "S_PipeMaterial" 'Leidingmateriaal:
                dt.Rows.Add("AX", "PVC-U")
                dt.Rows.Add("AE", "Gres")
                dt.Rows.Add("AV", "Polyethyleen")
                dt.Rows.Add("AW", "Polypropyleen")
                dt.Rows.Add("AG", "Beton")
                ' Lead is the one material whose key equals its label, so the stored value is
                ' "Lood" rather than a two-letter code.
                dt.Rows.Add("Lood", "Lood")
                dt.Rows.Add("AM", "Gietijzer")
                dt.Rows.Add("AP", "Staal")
                dt.Rows.Add("AA", "Asbestcement")
                dt.Rows.Add("AK", "Vezelcement")
                dt.Rows.Add("AL", "Vezelversterkte kunststoffen")
                dt.Rows.Add("AT", "Epoxy")
                dt.Rows.Add("AB", "Bitumen")
                dt.Rows.Add("AD", "Baksteen")
                dt.Rows.Add("Z", "Anders")

            ' Key and label are the same string here. Both columns are typed String, so any text
            ' sort would place "100" before "32"; the list keeps insertion order.
            Case "S_PipeDia" 'Leidingdiameter:
                dt.Rows.Add("32", "32")
                dt.Rows.Add("40", "40")
                dt.Rows.Add("50", "50")
                dt.Rows.Add("60", "60")
                dt.Rows.Add("75", "75")
                dt.Rows.Add("90", "90")
                dt.Rows.Add("100", "100")
                dt.Rows.Add("110", "110")
                dt.Rows.Add("125", "125")
                dt.Rows.Add("150", "150")
                dt.Rows.Add("200", "200")
                dt.Rows.Add("250", "250")
                dt.Rows.Add("300", "300")
                dt.Rows.Add("315", "315")
                dt.Rows.Add("350", "350")

            ' This list repeats the diameter list value for value, so a change to one list does
            ' not carry over to the other.
            Case "S_PipeWidth" 'Leidingbreedte::
                dt.Rows.Add("32", "32")
                dt.Rows.Add("40", "40")
                dt.Rows.Add("50", "50")
                dt.Rows.Add("60", "60")
                dt.Rows.Add("75", "75")
                dt.Rows.Add("90", "90")
                dt.Rows.Add("100", "100")
                dt.Rows.Add("110", "110")
                dt.Rows.Add("125", "125")
                dt.Rows.Add("150", "150")
                dt.Rows.Add("200", "200")
                dt.Rows.Add("250", "250")
                dt.Rows.Add("300", "300")
                dt.Rows.Add("315", "315")
                dt.Rows.Add("350", "350")

            Case "S_SectionType" 'Sectie type:
                dt.Rows.Add("A", "DWA")
                dt.Rows.Add("B", "RWA")
                dt.Rows.Add("C", "Gemengd")
                dt.Rows.Add("Z", "Anders")

            Case "S_Location" 'Locatie:
                dt.Rows.Add("A", "Main road - urban")
                dt.Rows.Add("B", "Main road - suburban")
                dt.Rows.Add("C", "Light Road")
                dt.Rows.Add("D", "Footpath or verger")
                dt.Rows.Add("E", "Fields")

            Case "S_Lining" 'Leidingbekleding (relining)
                dt.Rows.Add("BL", "Bitumen")
                dt.Rows.Add("CL", "Cement")
                dt.Rows.Add("IS", "Soft inversion type liner")
                dt.Rows.Add("PL", "Plastic")
                dt.Rows.Add("RL", "Resin")
                dt.Rows.Add("XXX", "Other")
                dt.Rows.Add("ZZZ", "Not known")

            ' The keys are the strings "1" for start-to-end and "0" for end-to-start, not numbers,
            ' so callers must compare them as text.
            Case "S_SectionFlow" 'Richting van het vervolgens bekijken:
                dt.Rows.Add("1", "Beginpunkt -> Endpunkt")
                dt.Rows.Add("0", "Endpunkt -> Beginpunkt")

            Case "SI_ReasonOfInspection" 'Reden van de inspectie:
                dt.Rows.Add("A", "Specific problems on the sewer system related to strucutral or service condition defects")
                dt.Rows.Add("B", "Specific problems on the sewer system related to infiltration")
                dt.Rows.Add("C", "Assessment of complete remedial or renovation works")
                dt.Rows.Add("D", "Pre-adoption - normally new sewers for adoption (SfA)")
                dt.Rows.Add("E", "Pre-acceptance - new sewers (direct contract) costructed by sewerage undertakers")
                dt.Rows.Add("F", "Sample survey to determine asset condition")
                dt.Rows.Add("G", "Associated with future capital scheme including Drainage Area Planning")
                dt.Rows.Add("H", "REsurvey for any reason")
                dt.Rows.Add("X", "Other (state in Comments)")
                dt.Rows.Add("Z", "Not known")

            Case "SI_Cleaned" 'Gereinigd:
                dt.Rows.Add("Y", "Ja")
                dt.Rows.Add("N", "Nee")
                dt.Rows.Add("Z", "Onbekend")

            Case "SI_Weather" 'Weersgesteldheid:
                dt.Rows.Add("1", "Dry")
                dt.Rows.Add("2", "Heavy Rain")
                dt.Rows.Add("3", "Light Rain")
                dt.Rows.Add("4", "Showers")
                dt.Rows.Add("5", "Snow")

        End Select
        ' AcceptChanges moves every added row out of the Added state. A later GetChanges or
        ' adapter update therefore does not treat these lookup rows as pending inserts.
        dt.AcceptChanges()
        Return dt
    End Function

#End Region

    ''' <summary>
    ''' The SQL and parameter values are captured from cs at call time. If the current section or
    ''' inspection changes, this method must be called again before the commands are executed.
    ''' </summary>
    Public Sub NorsokcreateCommands(ByVal myOleDbConnection As System.Data.OleDb.OleDbConnection, ByVal cs As currentSection)
        Dim ci As CultureInfo = CultureInfo.CurrentCulture
        Me.myOleDbSelectCommand25.Connection = myOleDbConnection
        Me.myOleDbSelectCommand.Connection = myOleDbConnection
        Me.myOleDbSelectCommand2.Connection = myOleDbConnection
        Me.myOleDbSelectCommand3.Connection = myOleDbConnection
        Me.myOleDbSelectCommandInspectionGrid.Connection = myOleDbConnection

        ' This inner join on S_ID = SI_Section_ID returns only sections that have at least one
        ' inspection. A section with two inspections appears in two rows, ordered by S_Counter.
        Me.myOleDbSelectCommand.CommandText = "SELECT S_Counter, S_Catchment,S_StartStreet,SI_ID,S_ID,S_Division, S_PLR,S_StartNode, SI_InspectionDir, S_EndNode,S_ID, S_Sectionlength,S_Sectionname, S_SectionlengthFeet, S_City, S_Profile, S_PipeMaterial, S_Type,S_SectionUse, S_SectionType,S_PipeShape,S_PipeDia, S_PipeWidth, S_YearLayed, S_Spare1, S_Spare2,S_LocationDetails, S_Lining " + _
                                                        "FROM S_T, SI_T where S_ID=SI_Section_ID  order by S_Counter;"

        ' OleDb binds "?" placeholders by position and ignores the parameter name, so the order of
        ' parameters added must match the order of placeholders.
        Me.myOleDbSelectCommand25.CommandText = "SELECT S_ID,S_City, S_StartStreet, S_Catchment, S_Division, S_Spare1, S_SectionUse, S_PipeDia, S_PipeWidth, S_PipeShape, S_StartNode, S_Spare2, S_Spare3, S_StartInvertAlt, S_EndNode, S_Spare4, S_Spare5, S_EndInvertAlt, S_PLR, S_PipeMaterial, S_Lining, S_PipeLength, S_SectionLength, S_YearLayedText, S_SectionType, S_Location, S_LocationDetails " + _
                                                        "FROM S_T  where S_ID = ? order by S_Counter;"
        ' Clearing first stops repeated calls from stacking extra parameters onto the single
        ' placeholder.
        Me.myOleDbSelectCommand25.Parameters.Clear()
        ' If(..., String.Empty) passes an empty string when sectionID is Nothing, so a value is
        ' always bound.
        Me.myOleDbSelectCommand25.Parameters.AddWithValue("?", If(cs.sectionID, String.Empty))

        ' This query has no filter, so every observation row is read in SO_Counter order and any
        ' narrowing to one inspection happens after the read.
        Me.myOleDbSelectCommand2.CommandText = "SELECT SO_ID, SO_Inspecs_ID, SO_Counter, SO_Position,SO_OpCode, SO_Text, SO_PhotoFilename1, SO_ClipFileName1 , SO_MaintGrade  FROM SO_T  ORDER by SO_Counter;"

        ' This query reads every inspection row with no filter and no ordering.
        Me.myOleDbSelectCommand3.CommandText = "SELECT SI_ID, SI_Section_ID, SI_InspectionDir, SI_Operator, SI_Weather, SI_Vehicle, SI_Camera, SI_Cleaned, SI_JobNumber, SI_ContractNumber FROM SI_T;"

        ' This query filters by the inspection's own SI_ID rather than by the section it belongs
        ' to, so it returns at most the rows for one inspection ID.
        Me.myOleDbSelectCommandInspectionGrid.CommandText = "SELECT SI_ID, SI_Section_ID, SI_InspName, SI_InspectionDir, SI_Operator, SI_ContractNumber, SI_JobNumber, SI_InspDate, SI_InspectionStartTime, SI_VCRNumber1, SI_Present, SI_ReasonOfInspection,SI_Cleaned, SI_Weather, SI_Vehicle, SI_Camera, SI_Preset, SI_InspectedLength, SI_Memo " + _
                                                                    "FROM SI_T where SI_ID= ?;"
        Me.myOleDbSelectCommandInspectionGrid.Parameters.Clear()
        ' This follows the same clear-then-add pattern as the section query, with Nothing replaced
        ' by an empty string.
        Me.myOleDbSelectCommandInspectionGrid.Parameters.AddWithValue("?", If(cs.sectionInspectionID, String.Empty))


    End Sub

End Class

' Builds fixed-code dropdown lists for section and inspection fields, and prepares the OLE DB
' select commands used to read section, inspection and observation data for ISYBAU XML creation.
' PESFillCombo turns a field name into a two-column table of codes and descriptions. It binds that
' table to a new UltraCombo that stores the code and shows the description.
' ISYBAU_XMLcreateCommands points five command members of the class at one connection and sets
' their SQL. Two of those commands are filtered by the current section's IDs, so the method must
' be run again whenever the current section changes.
Option Strict Off
Option Explicit On

Imports System.Data.OleDb
Imports System.Data
Imports System.Data.SqlClient
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinGrid
Imports CDBase
Imports TorlaTixUtils
Imports System.Runtime.InteropServices
Imports System.Security.Cryptography
Imports TorlaTixStds
Imports System.Xml.XPath
Imports System.Globalization
Imports System.Xml.XPath.XPathExpression
Imports System

Partial Public Class clsStrings

    ''' <summary>
    ''' Returns a new combo on each call. A field name with no matching Case still gets a table with
    ''' the ID and Value columns, so the layout code below always finds both columns; the list is
    ''' simply empty.
    ''' </summary>
    Public Function PESFillCombo(ByVal field As String) As UltraCombo

        Dim PESCombo As New UltraCombo
        Dim PESTable As New DataTable

        ' Both columns are strings, so numeric codes such as "80" or "1" are stored and returned
        ' as text. The table has no primary key, so rows that repeat an ID are all kept as
        ' separate entries.
        PESTable.Columns.Add("ID", GetType(String))
        PESTable.Columns.Add("Value", GetType(String))

        ' Only exact matches on these field names add rows; any other value falls through to an
        ' empty list.
        Select Case field

            ' Common
            Case "S_SectionUse"
                PESTable.Rows.Add(New Object() {"C", "Combined"})
                PESTable.Rows.Add(New Object() {"F", "Foul"})
                PESTable.Rows.Add(New Object() {"S", "Surface Water"})
                PESTable.Rows.Add(New Object() {"T", "Trade Effluent"})
                PESTable.Rows.Add(New Object() {"W", "Watercourse (effluent)"})
                PESTable.Rows.Add(New Object() {"X", "Other (State in Comments field)"})
                PESTable.Rows.Add(New Object() {"Z", "Not known"})

            Case "S_PipeShape"
                PESTable.Rows.Add(New Object() {"A", "circular"})
                PESTable.Rows.Add(New Object() {"B", "rectangular"})
                PESTable.Rows.Add(New Object() {"C", "huevo"})
                PESTable.Rows.Add(New Object() {"D", "U-hilo"})
                PESTable.Rows.Add(New Object() {"E", "arco"})
                PESTable.Rows.Add(New Object() {"F", "Oval"})
                PESTable.Rows.Add(New Object() {"Z", "otra"})

            ' Several codes, for example AV, AK and AP, are added more than once with different
            ' descriptions, and each of those rows appears in the dropdown.
            Case "S_PipeMaterial"
                PESTable.Rows.Add(New Object() {"AA", "Amianto - cemento"})
                PESTable.Rows.Add(New Object() {"AX", "PVC-U"})
                PESTable.Rows.Add(New Object() {"AE", "Arcilla"})
                PESTable.Rows.Add(New Object() {"AB", "Bitumen"})
                PESTable.Rows.Add(New Object() {"AD", "Ladrillos"})
                PESTable.Rows.Add(New Object() {"AK", "Vezelcement"})
                PESTable.Rows.Add(New Object() {"AL", "Vezelversterkte kunststoffen"})
                PESTable.Rows.Add(New Object() {"AM", "Gietijzer"})
                PESTable.Rows.Add(New Object() {"AP", "Staal"})
                PESTable.Rows.Add(New Object() {"AT", "Epoxy"})
                PESTable.Rows.Add(New Object() {"AU", "Polyester"})
                PESTable.Rows.Add(New Object() {"AV", "Polyethyleen"})
                PESTable.Rows.Add(New Object() {"AW", "Polypropyleen"})
                PESTable.Rows.Add(New Object() {"AV", "Polyethyleen"})
                PESTable.Rows.Add(New Object() {"Z", "Otros materiales"})
                PESTable.Rows.Add(New Object() {"AG", "Mormigón"})
                PESTable.Rows.Add(New Object() {"AC", "Fibra de alquitrán"})
                PESTable.Rows.Add(New Object() {"AF", "Mortero de cemento"})
                PESTable.Rows.Add(New Object() {"AH", "Hormigón armado"})
                PESTable.Rows.Add(New Object() {"AI", "Hormigón pulverizado"})
                PESTable.Rows.Add(New Object() {"AJ", "Segmentos de hormigón"})
                PESTable.Rows.Add(New Object() {"AK", "Cemento reforzado con fibra"})
                PESTable.Rows.Add(New Object() {"AL", "Plásticos reforzados con fibra"})
                PESTable.Rows.Add(New Object() {"AM", "Fundición"})
                PESTable.Rows.Add(New Object() {"AP", "Acero"})
                PESTable.Rows.Add(New Object() {"AT", "Epoxi"})
                PESTable.Rows.Add(New Object() {"AU", "Poliéster"})
                PESTable.Rows.Add(New Object() {"AV", "Polietileno"})
                PESTable.Rows.Add(New Object() {"AW", "Polipropileno"})
                PESTable.Rows.Add(New Object() {"AZ", "Material no identificado"})

            ' The code and the shown text are the same number, so the combo's value is the
            ' diameter as a string, for example "300".
            Case "S_PipeDia"
                PESTable.Rows.Add(New Object() {"80", "80"})
                PESTable.Rows.Add(New Object() {"100", "100"})
                PESTable.Rows.Add(New Object() {"125", "125"})
                PESTable.Rows.Add(New Object() {"150", "150"})
                PESTable.Rows.Add(New Object() {"200", "200"})
                PESTable.Rows.Add(New Object() {"250", "250"})
                PESTable.Rows.Add(New Object() {"300", "300"})
                PESTable.Rows.Add(New Object() {"350", "350"})
                PESTable.Rows.Add(New Object() {"400", "400"})
                PESTable.Rows.Add(New Object() {"450", "450"})
                PESTable.Rows.Add(New Object() {"500", "500"})
                PESTable.Rows.Add(New Object() {"600", "600"})
                PESTable.Rows.Add(New Object() {"700", "700"})
                PESTable.Rows.Add(New Object() {"800", "800"})
                PESTable.Rows.Add(New Object() {"900", "900"})
                PESTable.Rows.Add(New Object() {"1000", "1000"})

            ' Uses the same sixteen sizes as S_PipeDia, from 80 up to 1000.
            Case "S_PipeWidth"
                PESTable.Rows.Add(New Object() {"80", "80"})
                PESTable.Rows.Add(New Object() {"100", "100"})
                PESTable.Rows.Add(New Object() {"125", "125"})
                PESTable.Rows.Add(New Object() {"150", "150"})
                PESTable.Rows.Add(New Object() {"200", "200"})
                PESTable.Rows.Add(New Object() {"250", "250"})
                PESTable.Rows.Add(New Object() {"300", "300"})
                PESTable.Rows.Add(New Object() {"350", "350"})
                PESTable.Rows.Add(New Object() {"400", "400"})
                PESTable.Rows.Add(New Object() {"450", "450"})
                PESTable.Rows.Add(New Object() {"500", "500"})
                PESTable.Rows.Add(New Object() {"600", "600"})
                PESTable.Rows.Add(New Object() {"700", "700"})
                PESTable.Rows.Add(New Object() {"800", "800"})
                PESTable.Rows.Add(New Object() {"900", "900"})
                PESTable.Rows.Add(New Object() {"1000", "1000"})

            Case "S_SectionType"
                PESTable.Rows.Add(New Object() {"A", "A"})
                PESTable.Rows.Add(New Object() {"B", "B"})
                PESTable.Rows.Add(New Object() {"C", "C"})
                PESTable.Rows.Add(New Object() {"Z", "Not known"})

            Case "S_Location"
                PESTable.Rows.Add(New Object() {"A", "Main road - urban"})
                PESTable.Rows.Add(New Object() {"B", "Main road - suburban"})
                PESTable.Rows.Add(New Object() {"C", "Light Road"})
                PESTable.Rows.Add(New Object() {"D", "Footpath or verger"})
                PESTable.Rows.Add(New Object() {"E", "Fields"})

            Case "S_Lining"
                PESTable.Rows.Add(New Object() {"BL", "Bitumen"})
                PESTable.Rows.Add(New Object() {"CL", "Cement"})
                PESTable.Rows.Add(New Object() {"IS", "Soft inversion type liner"})
                PESTable.Rows.Add(New Object() {"PL", "Plastic"})
                PESTable.Rows.Add(New Object() {"RL", "Resin"})
                PESTable.Rows.Add(New Object() {"XXX", "Other"})
                PESTable.Rows.Add(New Object() {"ZZZ", "Not known"})

            ' Only two directions are offered, D and U, with no "not known" entry.
            Case "SI_InspectionDir"
                PESTable.Rows.Add(New Object() {"D", "Dirección del flujo"})
                PESTable.Rows.Add(New Object() {"U", "Dirección contraria al flujo"})

            Case "SI_ReasonOfInspection"
                PESTable.Rows.Add(New Object() {"A", "Specific problems on the sewer system related to strucutral or service condition defects"})
                PESTable.Rows.Add(New Object() {"B", "Specific problems on the sewer system related to infiltration"})
                PESTable.Rows.Add(New Object() {"C", "Assessment of complete remedial or renovation works"})
                PESTable.Rows.Add(New Object() {"D", "Pre-adoption - normally new sewers for adoption (SfA)"})
                PESTable.Rows.Add(New Object() {"E", "Pre-acceptance - new sewers (direct contract) costructed by sewerage undertakers"})
                PESTable.Rows.Add(New Object() {"F", "Sample survey to determine asset condition"})
                PESTable.Rows.Add(New Object() {"G", "Associated with future capital scheme including Drainage Area Planning"})
                PESTable.Rows.Add(New Object() {"H", "REsurvey for any reason"})
                PESTable.Rows.Add(New Object() {"X", "Other (state in Comments)"})
                PESTable.Rows.Add(New Object() {"Z", "Not known"})

            Case "SI_Cleaned"
                PESTable.Rows.Add(New Object() {"Y", "Yes"})
                PESTable.Rows.Add(New Object() {"N", "No"})
                PESTable.Rows.Add(New Object() {"Z", "Not known"})

            ' Weather codes are the digits "1" to "5" held as strings, not integers.
            Case "SI_Weather"
                PESTable.Rows.Add(New Object() {"1", "Dry"})
                PESTable.Rows.Add(New Object() {"2", "Heavy Rain"})
                PESTable.Rows.Add(New Object() {"3", "Light Rain"})
                PESTable.Rows.Add(New Object() {"4", "Showers"})
                PESTable.Rows.Add(New Object() {"5", "Snow"})


        End Select

        ' Marks the hard-coded rows as unchanged, so the table reports no pending additions to
        ' anything that checks its row states.
        PESTable.AcceptChanges()

        ' A Nothing data member binds the combo straight to the table, which makes the table's
        ' columns band 0 of the layout used below.
        PESCombo.SetDataBinding(PESTable, Nothing)
        ' The selected row's Value property yields the short code from ID, while the user sees the
        ' description from the Value column.
        PESCombo.ValueMember = "ID"
        PESCombo.DisplayMember = "Value"

        ' The code column is hidden so the dropdown lists only descriptions. A wide column with a
        ' blank header and a bold 25-point layout font make the list readable as a single large
        ' column.
        PESCombo.DisplayLayout.Bands(0).Columns.Item("ID").Hidden = True
        PESCombo.DisplayLayout.Bands(0).Columns.Item("Value").Width = 400
        PESCombo.DisplayLayout.Bands(0).Columns.Item("Value").Header.Caption = ""
        PESCombo.DisplayLayout.Appearance.FontData.Bold = DefaultableBoolean.True
        PESCombo.DisplayLayout.Appearance.FontData.SizeInPoints = 25

        Return PESCombo

    End Function

    ''' <summary>
    ''' Sets up the commands only. It does not open the connection or run any query, and each call
    ''' overwrites the SQL and parameters left by the previous call.
    ''' </summary>
    Public Sub ISYBAU_XMLcreateCommands(ByVal myOleDbConnection As OleDbConnection, ByVal cs As currentSection)

        Dim myCultureInfo As CultureInfo = CultureInfo.CurrentCulture

        ' All five commands share the one connection passed in, so they use whatever state that
        ' connection is in when they are executed.
        Me.myOleDbSelectCommand25.Connection = myOleDbConnection
        Me.myOleDbSelectCommand.Connection = myOleDbConnection
        Me.myOleDbSelectCommand2.Connection = myOleDbConnection
        Me.myOleDbSelectCommand3.Connection = myOleDbConnection
        Me.myOleDbSelectCommandInspectionGrid.Connection = myOleDbConnection

        ' The comma join filtered by S_ID = SI_Section_ID returns one row per inspection of a
        ' section. A section with two inspections appears twice, and a section with no inspection
        ' row is left out. Rows come back in S_Counter order.
        Me.myOleDbSelectCommand.CommandText =
            "SELECT S_Counter, S_Catchment,S_StartStreet,SI_ID,S_ID,S_Division, S_PLR,S_StartNode, SI_InspectionDir, S_EndNode," +
              "S_ID, S_Sectionlength,S_Sectionname, S_SectionlengthFeet, S_City, S_Profile, S_PipeMaterial, S_Type," +
            "S_SectionUse, S_SectionType,S_PipeShape,S_PipeDia, S_PipeWidth, S_YearLayed, S_Spare1, S_Spare2," +
            "S_LocationDetails, S_Lining FROM S_T, SI_T where S_ID=SI_Section_ID  order by S_Counter;"

        ' Reads the detail columns of the single section whose S_ID equals the parameter bound
        ' below.
        Me.myOleDbSelectCommand25.CommandText =
            "SELECT S_ID, S_Sectionname, S_Type, S_Location, S_StartStreet, S_StartNode, S_StartNodeType, S_EndNode, S_EndNodeType, " +
            " S_Spare3, S_PipeDia, S_PipeWidth, S_PipeShape, S_Spare4, S_PipeMaterial, S_Lining, S_PipeLength, S_LiningMethod, S_SectionType " +
            "FROM S_T  where S_ID = ? order by S_Counter;"
        ' Clearing first keeps repeated calls from piling up parameters. OLE DB binds parameters
        ' to "?" by position, so the "@S_ID" name only labels the value.
        Me.myOleDbSelectCommand25.Parameters.Clear()
        ' Concatenating with "" passes the section ID as a string. In VB a Nothing ID becomes an
        ' empty string here, not a database null.
        Me.myOleDbSelectCommand25.Parameters.AddWithValue("@S_ID", "" & cs.sectionID)

        ' Reads every observation in SO_T in SO_Counter order, with no filter by section or
        ' inspection.
        Me.myOleDbSelectCommand2.CommandText =
            "SELECT SO_ID, SO_Inspecs_ID, SO_Counter, SO_Position," +
            "SO_OpCode, SO_Text, SO_PhotoFilename1, SO_ClipFileName1 , SO_MaintGrade, SO_ClipFlag1, SO_PhotoFlag1  " +
            " FROM SO_T  ORDER by SO_Counter;"

        ' Reads all inspection rows without a filter or an order.
        Me.myOleDbSelectCommand3.CommandText =
            "SELECT SI_ID, SI_Section_ID, SI_InspectionDir, SI_Operator, SI_Weather, SI_Vehicle, " +
            "SI_Camera, SI_Cleaned, SI_JobNumber, SI_ContractNumber FROM SI_T;"

        ' Restricts the inspection details to the one inspection whose SI_ID equals the parameter.
        Me.myOleDbSelectCommandInspectionGrid.CommandText =
            "SELECT SI_ID, SI_Section_ID, SI_InspName, SI_InspectionDir, SI_Operator, SI_InspDate, " +
            "SI_InspectionStartTime, SI_Cleaned, SI_WaterDrainage, SI_TapeLocation, SI_MediaNumber1, SI_AxialRef," +
            "SI_Spare3, SI_Spare4, SI_ReasonOfInspection, SI_Memo, SI_InspectedLength, SI_Weather, SI_Vehicle " +
            "FROM SI_T where SI_ID= ?;"
        ' Cleared and re-added for the same reason as the section parameter, so the single "?"
        ' always receives the current inspection ID as text.
        Me.myOleDbSelectCommandInspectionGrid.Parameters.Clear()
        Me.myOleDbSelectCommandInspectionGrid.Parameters.AddWithValue("@SI_ID", "" & cs.sectionInspectionID)
    End Sub

End Class

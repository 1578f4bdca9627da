' Builds lookup tables of code/description pairs for inspection fields and prepares the OleDb
' select commands used to read sections, inspections and observations. WSA2008_FillGrid returns a
' fresh two-column DataTable for one field name and keeps no state between calls.
' TK_createCommands shares the class-level command objects: it binds them to one connection and
' sets their SQL. It also binds the current section and inspection IDs as parameter values. It
' must run before those commands are executed, and again whenever the connection or the current
' section changes, because the IDs are copied in at call time.
Option Strict Off
Option Explicit On

Imports WinCanTG09
Imports TORLATIX.Data
Imports TORLATIX.Tech
Imports TORLATIX.WinCanCOMM_V4
Imports System.Data.OleDb
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinGrid
Imports System.Globalization
Partial Public Class clsStrings

    ''' <summary>
    ''' Returns a new table with a "Key" and a "Value" text column, filled with the fixed entries
    ''' for the given field name. A caller can bind it as a list where Key is stored and Value is
    ''' shown.
    ''' </summary>
    Function WSA2008_FillGrid(ByVal field As String) As DataTable
        Dim G_combo As UltraCombo
        G_combo = New UltraCombo
        Dim myValuelist As clsValuelist
        myValuelist = New clsValuelist
        ' The function name doubles as the result variable, so every Rows.Add below writes into
        ' the table that is finally returned.
        WSA2008_FillGrid = New DataTable
        WSA2008_FillGrid.Columns.Add("Key", GetType(String))
        WSA2008_FillGrid.Columns.Add("Value", GetType(String))
        'WSA04 Lookup tables
        Select Case field
            ' The field name must match a Case label exactly. Any other name, including Nothing or
            ' an empty string, skips every branch and returns the table with its two columns and
            ' zero rows.
            Case "S_Situation"
                WSA2008_FillGrid.Rows.Add("highway", "highway")
                WSA2008_FillGrid.Rows.Add("pedestrian precinct", "pedestrian precinct")
                WSA2008_FillGrid.Rows.Add("sidewalk or bycicle lane", "sidewalk or bycicle lane")
                WSA2008_FillGrid.Rows.Add("sidelwalk area", "sidelwalk area")
                WSA2008_FillGrid.Rows.Add("green zone (median)", "green zone (median)")
                WSA2008_FillGrid.Rows.Add("mainstreet", "mainstreet")
                WSA2008_FillGrid.Rows.Add("intersection area", "intersection area")
                WSA2008_FillGrid.Rows.Add("country road", "country road")
                WSA2008_FillGrid.Rows.Add("state route", "state route")
                WSA2008_FillGrid.Rows.Add("side street", "side street")
                WSA2008_FillGrid.Rows.Add("parking lot area", "parking lot area")
                WSA2008_FillGrid.Rows.Add("private property", "private property")
                WSA2008_FillGrid.Rows.Add("railway area", "railway area")
                WSA2008_FillGrid.Rows.Add("street area", "street area")
                WSA2008_FillGrid.Rows.Add("road curve", "road curve")
                WSA2008_FillGrid.Rows.Add("bridge", "bridge")
                'WSA23 Lookup table
            Case "S_SectionUse"
                ' From here on, most lists store a short code as Key and a readable description as
                ' Value. In S_Situation above, Key and Value are the same text, so the stored
                ' value is the description itself.
                WSA2008_FillGrid.Rows.Add("S", "Sewage")
                WSA2008_FillGrid.Rows.Add("D", "Drain")
                WSA2008_FillGrid.Rows.Add("COM", "Combined system")
                WSA2008_FillGrid.Rows.Add("TW", "Trade waste")
                WSA2008_FillGrid.Rows.Add("CUL", "Culverted watercourse")
                WSA2008_FillGrid.Rows.Add("Z", "other")
                'WSA24 Lookup table
            Case "S_SectionType"
                WSA2008_FillGrid.Rows.Add("G", "Gravity sewer")
                WSA2008_FillGrid.Rows.Add("P", "Pressure main")
                WSA2008_FillGrid.Rows.Add("S", "Storm water drain")
                WSA2008_FillGrid.Rows.Add("O", "Other")
                WSA2008_FillGrid.Rows.Add("R", "Rising Main")
                'WSA26 Lookup table
            Case "S_PipeShape"
                WSA2008_FillGrid.Rows.Add("C", "Circular")
                WSA2008_FillGrid.Rows.Add("R", "Rectangular")
                WSA2008_FillGrid.Rows.Add("E", "Egg Shaped")
                WSA2008_FillGrid.Rows.Add("U", "U-Shaped with flat top")
                WSA2008_FillGrid.Rows.Add("A", "Arched")
                WSA2008_FillGrid.Rows.Add("O", "Oval or Elliptical")
                WSA2008_FillGrid.Rows.Add("X", "Local section code")
                'WSA25  Lookup table
            Case "S_PipeMaterial"
                WSA2008_FillGrid.Rows.Add("ABS", "Acrylonitrile butadiene styrene")
                WSA2008_FillGrid.Rows.Add("AC", "Asbestos cement")
                WSA2008_FillGrid.Rows.Add("BI", "Bitumen")
                WSA2008_FillGrid.Rows.Add("PF", "Pitch fibre")
                WSA2008_FillGrid.Rows.Add("BR", "Brickwork")
                WSA2008_FillGrid.Rows.Add("VC", "Vitrified clay")
                WSA2008_FillGrid.Rows.Add("C", "Cement mortar")
                WSA2008_FillGrid.Rows.Add("CMP", "Corrugated Metal Pipe")
                WSA2008_FillGrid.Rows.Add("CP", "Concrete pipe")
                WSA2008_FillGrid.Rows.Add("RC", "Reinforced concrete")
                WSA2008_FillGrid.Rows.Add("GU", "Sprayed concrete")
                WSA2008_FillGrid.Rows.Add("CS", "Concrete segments")
                WSA2008_FillGrid.Rows.Add("FC", "Fibre reinforced cement")
                WSA2008_FillGrid.Rows.Add("GRP", "Glass reinforced plastics")
                WSA2008_FillGrid.Rows.Add("AM", "Cast iron")
                WSA2008_FillGrid.Rows.Add("CI", "Grey cast iron")
                WSA2008_FillGrid.Rows.Add("DI", "Ductile cast iron")
                WSA2008_FillGrid.Rows.Add("ST", "Steel")
                WSA2008_FillGrid.Rows.Add("AQ", "Unidentified type or iron or steel")
                WSA2008_FillGrid.Rows.Add("MAC", "Masonry (coursed)")
                WSA2008_FillGrid.Rows.Add("MAR", "Masonry (uncoursed or rough)")
                WSA2008_FillGrid.Rows.Add("EP", "Epoxy")
                WSA2008_FillGrid.Rows.Add("AU", "Polyester")
                WSA2008_FillGrid.Rows.Add("PE", "Polyethylene")
                WSA2008_FillGrid.Rows.Add("PP", "Polypropylene")
                WSA2008_FillGrid.Rows.Add("PVC", "PVC-Plasticised")
                WSA2008_FillGrid.Rows.Add("AY", "Unidentified type of plastics")
                WSA2008_FillGrid.Rows.Add("ZZ", "Unidentified material")
                WSA2008_FillGrid.Rows.Add("Z", "Other")
                'WSA31 Lookup table
            Case "S_PipeDia"
                ' Diameters are stored as text, with Key equal to Value, and the sizes are not
                ' contiguous. For example, 8 is followed by 10, so a value of 9 has no entry.
                ' Because the column type is String, sorting the table by Key puts "10" before
                ' "2".
                WSA2008_FillGrid.Rows.Add("1", "1")
                WSA2008_FillGrid.Rows.Add("2", "2")
                WSA2008_FillGrid.Rows.Add("3", "3")
                WSA2008_FillGrid.Rows.Add("4", "4")
                WSA2008_FillGrid.Rows.Add("5", "5")
                WSA2008_FillGrid.Rows.Add("6", "6")
                WSA2008_FillGrid.Rows.Add("7", "7")
                WSA2008_FillGrid.Rows.Add("8", "8")
                WSA2008_FillGrid.Rows.Add("10", "10")
                WSA2008_FillGrid.Rows.Add("12", "12")
                WSA2008_FillGrid.Rows.Add("15", "15")
                WSA2008_FillGrid.Rows.Add("18", "18")
                WSA2008_FillGrid.Rows.Add("20", "20")
                WSA2008_FillGrid.Rows.Add("24", "24")
                WSA2008_FillGrid.Rows.Add("30", "30")
                WSA2008_FillGrid.Rows.Add("36", "36")
                WSA2008_FillGrid.Rows.Add("42", "42")
                WSA2008_FillGrid.Rows.Add("48", "48")

                'WSA32 Lookup table
            Case "S_PipeWidth"
                ' This list repeats the S_PipeDia sizes entry for entry. A size added to one list
                ' is not added to the other automatically.
                WSA2008_FillGrid.Rows.Add("1", "1")
                WSA2008_FillGrid.Rows.Add("2", "2")
                WSA2008_FillGrid.Rows.Add("3", "3")
                WSA2008_FillGrid.Rows.Add("4", "4")
                WSA2008_FillGrid.Rows.Add("5", "5")
                WSA2008_FillGrid.Rows.Add("6", "6")
                WSA2008_FillGrid.Rows.Add("7", "7")
                WSA2008_FillGrid.Rows.Add("8", "8")
                WSA2008_FillGrid.Rows.Add("10", "10")
                WSA2008_FillGrid.Rows.Add("12", "12")
                WSA2008_FillGrid.Rows.Add("15", "15")
                WSA2008_FillGrid.Rows.Add("18", "18")
                WSA2008_FillGrid.Rows.Add("20", "20")
                WSA2008_FillGrid.Rows.Add("24", "24")
                WSA2008_FillGrid.Rows.Add("30", "30")
                WSA2008_FillGrid.Rows.Add("36", "36")
                WSA2008_FillGrid.Rows.Add("42", "42")
                WSA2008_FillGrid.Rows.Add("48", "48")
                'SI_Cleaned
            Case "SI_Cleaned"
                WSA2008_FillGrid.Rows.Add("C", "cleaned")
                WSA2008_FillGrid.Rows.Add("NC", "not cleaned")
                'S_LocationCode
            Case "S_LocationCode"
                WSA2008_FillGrid.Rows.Add("A", "Main road - urban")
                WSA2008_FillGrid.Rows.Add("B", "Main road - suburban")
                WSA2008_FillGrid.Rows.Add("C", "Light Road")
                WSA2008_FillGrid.Rows.Add("D", "Primary access road")
                WSA2008_FillGrid.Rows.Add("E", "Near invironm. sensitive areas")
                WSA2008_FillGrid.Rows.Add("F", "Near waterways")
                WSA2008_FillGrid.Rows.Add("G", "Adjacent to major services")
                WSA2008_FillGrid.Rows.Add("H", "Footpath or verge")
                WSA2008_FillGrid.Rows.Add("J", "Reserve, park, public area")
                WSA2008_FillGrid.Rows.Add("K", "Gardens")
                WSA2008_FillGrid.Rows.Add("L", "Wooded areas")
                WSA2008_FillGrid.Rows.Add("M", "Aqueduct")
                WSA2008_FillGrid.Rows.Add("N", "Conduit in tunnel")
                WSA2008_FillGrid.Rows.Add("P", "Easement")
                WSA2008_FillGrid.Rows.Add("Q", "Crown land")
                WSA2008_FillGrid.Rows.Add("R", "National Park")
                WSA2008_FillGrid.Rows.Add("Z", "Under buildings, main roads, etc.")
                ' The table has no primary key, so both rows with Key "Z" are kept. A lookup by
                ' key finds two rows, and which description is shown depends on the consumer.
                WSA2008_FillGrid.Rows.Add("Z", "Private property, industrial site")
                WSA2008_FillGrid.Rows.Add("DW", "Driveway")
                'SI_InspectionDir
            Case "SI_InspectionDir"
                WSA2008_FillGrid.Rows.Add("D", "Downstream")
                WSA2008_FillGrid.Rows.Add("U", "Upstream")
                'SI_WaterDrainage
            Case "SI_WaterDrainage"
                WSA2008_FillGrid.Rows.Add("N", "No measures")
                WSA2008_FillGrid.Rows.Add("B", "Blocked")
                WSA2008_FillGrid.Rows.Add("P", "Partially blocked")
                WSA2008_FillGrid.Rows.Add("Z", "Other")
                'SI_ReasonOfInspection
            Case "SI_ReasonOfInspection"
                WSA2008_FillGrid.Rows.Add("R", "Routine Inspection")
                WSA2008_FillGrid.Rows.Add("W", "Warranty Period")
                WSA2008_FillGrid.Rows.Add("NC", "New Construction")
                WSA2008_FillGrid.Rows.Add("SE", "Structural Condition Inspection")
                WSA2008_FillGrid.Rows.Add("IE", "Infiltration/Infiltration Inspection")
                WSA2008_FillGrid.Rows.Add("T", "Transfer of Ownership")
                WSA2008_FillGrid.Rows.Add("C", "Completion of earlier abandoned inspection")
                WSA2008_FillGrid.Rows.Add("B", "Buildover")
                WSA2008_FillGrid.Rows.Add("OAW", "Other Authorities Works")
        End Select
        ' This marks every added row as Unchanged. Code that later calls GetChanges or checks
        ' RowState sees only edits made after this call, not the fixed entries themselves.
        WSA2008_FillGrid.AcceptChanges()
        Return WSA2008_FillGrid
    End Function

    ''' <summary>
    ''' Only configures the five command objects: it sets their connection, SQL text and parameters,
    ''' and runs no query. The connection can be closed at this point, but it must be open when the
    ''' commands execute.
    ''' </summary>
    Public Sub TK_createCommands(ByVal myOleDbConnection As OleDbConnection, ByVal cs As currentSection)
        Dim cultureInfo As CultureInfo = CultureInfo.CurrentCulture
        ' All five commands share the one connection passed in, so replacing it means calling this
        ' method again.
        myOleDbSelectCommand25.Connection = myOleDbConnection
        myOleDbSelectCommand.Connection = myOleDbConnection
        myOleDbSelectCommand2.Connection = myOleDbConnection
        myOleDbSelectCommand3.Connection = myOleDbConnection
        myOleDbSelectCommandInspectionGrid.Connection = myOleDbConnection

        ' The comma join with the S_ID = SI_Section_ID condition acts as an inner join. A section
        ' with no inspection row is left out, and a section with two inspections appears twice,
        ' once per inspection. S_ID is listed twice in the select list, so the result has two
        ' columns derived from that name.
        myOleDbSelectCommand.CommandText = "SELECT S_Counter, S_Catchment,S_StartStreet,SI_ID,S_ID,S_Division, S_PLR,S_StartNode, SI_InspectionDir, S_EndNode,S_ID, S_Sectionlength,S_Sectionname, S_SectionlengthFeet, S_City, S_Profile, S_PipeMaterial, S_Type,S_SectionUse, S_SectionType,S_PipeShape,S_PipeDia, S_PipeWidth, S_YearLayed, S_Spare1, S_Spare2,S_LocationDetails, S_Lining FROM S_T, SI_T where S_ID=SI_Section_ID  order by S_Counter;"
        myOleDbSelectCommand25.CommandText = "SELECT S_ID, S_Sectionname, S_Type, S_Location, S_StartStreet, S_StartNode, S_EndNode, S_PipeDia, S_PipeShape, S_PipeMaterial FROM S_T  where S_ID = ? order by S_Counter;"
        ' Clearing first keeps repeated calls from piling up parameters. OleDb binds "?"
        ' placeholders by position, so a second parameter would not match the single placeholder.
        myOleDbSelectCommand25.Parameters.Clear()
        ' Concatenating with "" turns the ID into text, and a Nothing ID becomes "". The value is
        ' copied now, so a later change to cs.sectionID is not seen until this method runs again.
        myOleDbSelectCommand25.Parameters.AddWithValue("@S_ID", "" & cs.sectionID)
        ' No filter is applied here: every observation row in SO_T is selected, in SO_Counter
        ' order, whatever section is current.
        myOleDbSelectCommand2.CommandText = "SELECT SO_ID, SO_Inspecs_ID, SO_Counter, SO_Position,SO_OpCode, SO_Text, SO_PhotoFilename1, SO_ClipFileName1 , SO_MaintGrade, SO_ClipFlag1, SO_PhotoFlag1   FROM SO_T  ORDER by SO_Counter;"

        ' This reads every inspection row with no WHERE clause or ORDER BY, so the row order is
        ' whatever the database returns.
        myOleDbSelectCommand3.CommandText = "SELECT SI_ID, SI_Section_ID, SI_InspectionDir, SI_Operator, SI_Weather, SI_Vehicle, SI_Camera, SI_Cleaned, SI_JobNumber, SI_ContractNumber FROM SI_T;"
        ' This returns at most the inspection rows whose SI_ID equals the bound value, the current
        ' inspection, with the fields shown in the inspection grid.
        myOleDbSelectCommandInspectionGrid.CommandText = "SELECT SI_ID, SI_Section_ID, SI_InspName, SI_InspectionDir, SI_Operator, SI_InspDate, SI_InspectionStartTime, SI_Cleaned, SI_ReasonOfInspection, SI_Memo FROM SI_T where SI_ID= ?;"
        myOleDbSelectCommandInspectionGrid.Parameters.Clear()
        ' Same pattern as the section command: clear, then bind one positional value taken from
        ' cs.sectionInspectionID at call time. The name "@SI_ID" is only a label, because OleDb
        ' matches parameters to "?" by order.
        myOleDbSelectCommandInspectionGrid.Parameters.AddWithValue("@SI_ID", "" & cs.sectionInspectionID)

    End Sub

End Class

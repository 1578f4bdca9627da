' Supplies the fixed choice lists, the database commands and the field layout that a ventilation
' set-up of the section and inspection screens relies on. PACP4_FillGrid turns a field key into a
' two-column Key/Value table of fixed choices. VentilationcreateCommands points five shared OleDb
' command fields at one connection and sets their SQL and parameters from a currentSection.
' VentilationfillFields sets the template and catalog names and fills arrClsField with 25 field
' descriptors whose Key strings are the column names those queries select. The command method has
' to be called again whenever the current section or inspection changes, because its parameter
' values are fixed at that call.
Imports System.Data.OleDb
Imports System.Windows.Forms
Imports TORLATIX.Data.Standards
Imports System.Globalization
Partial Public Class clsStrings

#Region " Section Table "

#End Region

    ''' <summary>
    ''' Returns a new DataTable with String columns Key and Value, filled with fixed rows for the
    ''' given field name in the order they are added here; a name with no matching case, Nothing
    ''' included, yields the two columns and zero rows.
    ''' </summary>
    Public Function PACP4_FillGrid(ByVal field As String) As DataTable

        Dim myValueListCombo As Infragistics.Win.UltraWinGrid.UltraCombo
        myValueListCombo = New Infragistics.Win.UltraWinGrid.UltraCombo
        Dim myValuelist As New clsValuelist
        Dim myDataTable As DataTable

        myDataTable = New DataTable()

        ' Key is the stored code and Value the text shown; both are String, so numeric-looking
        ' keys such as the diameters compare as text, and sorting by Key would put "10" before
        ' "2".
        myDataTable.Columns.Add("Key", GetType(String))
        myDataTable.Columns.Add("Value", GetType(String))

        ' The case labels are the same key strings VentilationfillFields gives its descriptors,
        ' such as S_PipeShape, SI_Cleaned and SI_InspectionDir, which is how a field finds its
        ' list.
        Select Case field
            Case "S_Situation"
                ' For this list the key and the shown text are the same phrase, so the whole
                ' phrase is what gets stored.
                myDataTable.Rows.Add(New Object() {"highway", "highway"})
                myDataTable.Rows.Add(New Object() {"pedestrian precinct", "pedestrian precinct"})
                myDataTable.Rows.Add(New Object() {"sidewalk or bycicle lane", "sidewalk or bycicle lane"})
                myDataTable.Rows.Add(New Object() {"sidelwalk area", "sidelwalk area"})
                myDataTable.Rows.Add(New Object() {"green zone (median)", "green zone (median)"})
                myDataTable.Rows.Add(New Object() {"mainstreet", "mainstreet"})
                myDataTable.Rows.Add(New Object() {"intersection area", "intersection area"})
                myDataTable.Rows.Add(New Object() {"country road", "country road"})
                myDataTable.Rows.Add(New Object() {"state route", "state route"})
                myDataTable.Rows.Add(New Object() {"side street", "side street"})
                myDataTable.Rows.Add(New Object() {"parking lot area", "parking lot area"})
                myDataTable.Rows.Add(New Object() {"private property", "private property"})
                myDataTable.Rows.Add(New Object() {"railway area", "railway area"})
                myDataTable.Rows.Add(New Object() {"street area", "street area"})
                myDataTable.Rows.Add(New Object() {"road curve", "road curve"})
                myDataTable.Rows.Add(New Object() {"bridge", "bridge"})


            ' Two-letter codes mapped to readable names; only the code lands in the Key column.
            Case "S_SectionUse"
                myDataTable.Rows.Add(New Object() {"CB", "Combined"})
                myDataTable.Rows.Add(New Object() {"FM", "Force Main"})
                myDataTable.Rows.Add(New Object() {"PR", "Process"})
                myDataTable.Rows.Add(New Object() {"SS", "Sanitary"})
                myDataTable.Rows.Add(New Object() {"SW", "Storm water"})
                myDataTable.Rows.Add(New Object() {"ZZ", "other"})

            Case "S_PipeShape"
                myDataTable.Rows.Add(New Object() {"A", "Arched"})
                myDataTable.Rows.Add(New Object() {"B", "Barrel"})
                myDataTable.Rows.Add(New Object() {"C", "Circular"})
                myDataTable.Rows.Add(New Object() {"E", "Egg Shaped"})
                myDataTable.Rows.Add(New Object() {"H", "Horseshoe"})
                myDataTable.Rows.Add(New Object() {"O", "Oval or Elliptical"})
                myDataTable.Rows.Add(New Object() {"R", "Rectangular"})
                myDataTable.Rows.Add(New Object() {"S", "Square"})
                myDataTable.Rows.Add(New Object() {"T", "Trapezoidal"})
                myDataTable.Rows.Add(New Object() {"U", "U-Shaped with flat top"})
                myDataTable.Rows.Add(New Object() {"Z", "Other"})



            ' Codes here run from two to four characters, PCCP being the longest, so whatever
            ' stores the key must take four characters; the not-known and other entries sit
            ' mid-list because order is insertion order.
            Case "S_PipeMaterial"
                myDataTable.Rows.Add(New Object() {"AC", "Asbestos Cement"})
                myDataTable.Rows.Add(New Object() {"BR", "Brick"})
                myDataTable.Rows.Add(New Object() {"CAS", "Cast Iron"})
                myDataTable.Rows.Add(New Object() {"CT", "Clay Tile"})
                myDataTable.Rows.Add(New Object() {"CP", "Concrete Pipe (non-reinforced)"})
                myDataTable.Rows.Add(New Object() {"CSB", "Concrete Segments (bolted)"})
                myDataTable.Rows.Add(New Object() {"CSU", "Concrete Segments (unbolted)"})
                myDataTable.Rows.Add(New Object() {"CMP", "Corrugated Metal Pipe"})
                myDataTable.Rows.Add(New Object() {"DIP", "Ductile Iron Pipe"})
                myDataTable.Rows.Add(New Object() {"FRP", "Fiberglass Reinforced Pipe"})
                myDataTable.Rows.Add(New Object() {"GRC", "Glass Reinforced Cement"})
                myDataTable.Rows.Add(New Object() {"XXX", "Not Known"})
                myDataTable.Rows.Add(New Object() {"ZZZ", "Other"})
                myDataTable.Rows.Add(New Object() {"OB", "Pitch Fiber (Orangeburg)"})
                myDataTable.Rows.Add(New Object() {"PSC", "Plastic/Steel Composite"})
                myDataTable.Rows.Add(New Object() {"PE", "Polyethylene"})
                myDataTable.Rows.Add(New Object() {"PP", "Polypropylene"})
                myDataTable.Rows.Add(New Object() {"PVC", "Polyvinyl Chloride"})
                myDataTable.Rows.Add(New Object() {"RCP", "Reinforced Concrete Pipe"})
                myDataTable.Rows.Add(New Object() {"RPM", "Reinforced Plastic Pipe (Truss Pipe)"})
                myDataTable.Rows.Add(New Object() {"SP", "Steel Pipe"})
                myDataTable.Rows.Add(New Object() {"TTE", "Transite Pipe"})
                myDataTable.Rows.Add(New Object() {"VCP", "Vitrified Clay Pipe"})
                myDataTable.Rows.Add(New Object() {"WD", "Wood"})
                myDataTable.Rows.Add(New Object() {"SB", "Segmented Block"})
                myDataTable.Rows.Add(New Object() {"PCCP", "Pre-stressed Concrete Cylinder Pipe"})

            ' Diameter choices skip 9 and then go 10, 12, 15 up to 48, eighteen entries in all;
            ' S_PipeWidth below offers exactly the same eighteen.
            Case "S_PipeDia"
                myDataTable.Rows.Add(New Object() {"1", "1"})
                myDataTable.Rows.Add(New Object() {"2", "2"})
                myDataTable.Rows.Add(New Object() {"3", "3"})
                myDataTable.Rows.Add(New Object() {"4", "4"})
                myDataTable.Rows.Add(New Object() {"5", "5"})
                myDataTable.Rows.Add(New Object() {"6", "6"})
                myDataTable.Rows.Add(New Object() {"7", "7"})
                myDataTable.Rows.Add(New Object() {"8", "8"})
                myDataTable.Rows.Add(New Object() {"10", "10"})
                myDataTable.Rows.Add(New Object() {"12", "12"})
                myDataTable.Rows.Add(New Object() {"15", "15"})
                myDataTable.Rows.Add(New Object() {"18", "18"})
                myDataTable.Rows.Add(New Object() {"20", "20"})
                myDataTable.Rows.Add(New Object() {"24", "24"})
                myDataTable.Rows.Add(New Object() {"30", "30"})
                myDataTable.Rows.Add(New Object() {"36", "36"})
                myDataTable.Rows.Add(New Object() {"42", "42"})
                myDataTable.Rows.Add(New Object() {"48", "48"})

            Case "S_PipeWidth"
                myDataTable.Rows.Add(New Object() {"1", "1"})
                myDataTable.Rows.Add(New Object() {"2", "2"})
                myDataTable.Rows.Add(New Object() {"3", "3"})
                myDataTable.Rows.Add(New Object() {"4", "4"})
                myDataTable.Rows.Add(New Object() {"5", "5"})
                myDataTable.Rows.Add(New Object() {"6", "6"})
                myDataTable.Rows.Add(New Object() {"7", "7"})
                myDataTable.Rows.Add(New Object() {"8", "8"})
                myDataTable.Rows.Add(New Object() {"10", "10"})
                myDataTable.Rows.Add(New Object() {"12", "12"})
                myDataTable.Rows.Add(New Object() {"15", "15"})
                myDataTable.Rows.Add(New Object() {"18", "18"})
                myDataTable.Rows.Add(New Object() {"20", "20"})
                myDataTable.Rows.Add(New Object() {"24", "24"})
                myDataTable.Rows.Add(New Object() {"30", "30"})
                myDataTable.Rows.Add(New Object() {"36", "36"})
                myDataTable.Rows.Add(New Object() {"42", "42"})
                myDataTable.Rows.Add(New Object() {"48", "48"})

            ' Single-letter keys, which fit the Length of 1 that VentilationfillFields gives
            ' SI_Cleaned.
            Case "SI_Cleaned"
                myDataTable.Rows.Add(New Object() {"H", "Heavy Cleaning"})
                myDataTable.Rows.Add(New Object() {"J", "Jetting"})
                myDataTable.Rows.Add(New Object() {"N", "No Pre-Cleaning"})
                myDataTable.Rows.Add(New Object() {"Z", "Not known"})

            Case "S_Location"
                myDataTable.Rows.Add(New Object() {"A", "Main road - urban"})
                myDataTable.Rows.Add(New Object() {"B", "Main road - suburban"})
                myDataTable.Rows.Add(New Object() {"C", "Light Road"})
                myDataTable.Rows.Add(New Object() {"D", "Footpath or verger"})
                myDataTable.Rows.Add(New Object() {"E", "Fields"})
            ' Only two directions, keyed by one letter to fit the length-1 SI_InspectionDir
            ' descriptor.
            Case "SI_InspectionDir"
                myDataTable.Rows.Add(New Object() {"D", "Downstream"})
                myDataTable.Rows.Add(New Object() {"U", "Upstream"})
            ' Unknown names land here and add no rows, so the result still has its Key and Value
            ' columns but is empty.
            Case Else

        End Select

        ' Marks every added row as Unchanged, so the table starts with no pending inserts; without
        ' it each row's state would read Added.
        myDataTable.AcceptChanges()
        Return myDataTable

    End Function

#Region "class fields"


#End Region


    ''' <summary>
    ''' Configures but does not run the five shared command objects: each gets the given connection
    ''' and its SQL text, and the two filtered queries get one positional parameter taken from cs.
    ''' The command fields must already hold instances when this is called.
    ''' </summary>
    Public Sub VentilationcreateCommands(ByVal myOleDbConnection As OleDbConnection, ByVal cs As currentSection)

        Dim Culture As System.Globalization.CultureInfo = System.Globalization.CultureInfo.CurrentCulture
        myOleDbSelectCommand25.Connection = myOleDbConnection
        myOleDbSelectCommand.Connection = myOleDbConnection
        myOleDbSelectCommand2.Connection = myOleDbConnection
        myOleDbSelectCommand3.Connection = myOleDbConnection
        myOleDbSelectCommandInspectionGrid.Connection = myOleDbConnection

        ' Lists sections joined to their inspections through S_ID = SI_Section_ID in the WHERE
        ' clause, so a section with no SI_T row is left out and a section with two inspections
        ' appears twice, ordered by S_Counter.
        myOleDbSelectCommand.CommandText = "SELECT S_Counter, S_Catchment,S_StartStreet,SI_ID,S_ID,S_Division, S_PLR,S_StartNode, SI_InspectionDir, S_EndNode,S_ID, S_Sectionlength,S_Sectionname, S_SectionlengthFeet, S_City, S_Profile, S_PipeMaterial, S_Type,S_SectionUse, S_SectionType,S_PipeShape,S_PipeDia, S_PipeWidth, S_YearLayed, S_Spare1, S_Spare2,S_LocationDetails, S_Lining FROM S_T, SI_T where S_ID=SI_Section_ID  order by S_Counter;"
        ' Selects S_ID plus the sixteen section columns whose names are the Keys of arrClsField
        ' slots 0 to 15 in VentilationfillFields, limited to the one section held in cs.
        myOleDbSelectCommand25.CommandText = "SELECT S_ID, S_StartStreet, S_City, S_Spare1, S_Spare2, S_SectionUse, S_SectionType,  S_Spare3, S_Spare4, S_PipeDia, S_PipeWidth, S_PipeShape, S_StartNode, S_EndNode, S_LocationDetails, S_Spare5, S_Memo FROM S_T " & _
                                              " where S_ID = ? order by S_Counter;"
        ' OleDb binds ? placeholders by position, not by name, so the previous parameter is
        ' cleared first; a second call without Clear would leave two parameters for a single
        ' placeholder.
        myOleDbSelectCommand25.Parameters.Clear()
        ' Concatenating with an empty string turns sectionID into a String, Nothing becoming an
        ' empty string, so the parameter always goes as text; the value is taken now, not when the
        ' command runs.
        myOleDbSelectCommand25.Parameters.AddWithValue("?", "" & cs.sectionID)
        ' Reads every SO_T row, with no filter by inspection, ordered by SO_Counter.
        myOleDbSelectCommand2.CommandText = "SELECT SO_ID, SO_Inspecs_ID, SO_Counter, SO_Position,SO_OpCode, SO_Text, SO_PhotoFilename1, SO_ClipFileName1 , SO_MaintGrade, SO_ClipFlag1, SO_PhotoFlag1 " & _
            " FROM SO_T  ORDER by SO_Counter;"


        ' Reads all SI_T rows with no filter and no ORDER BY, so row order is whatever the
        ' database returns.
        myOleDbSelectCommand3.CommandText = "SELECT SI_ID, SI_Section_ID, SI_InspectionDir, SI_Operator, SI_Weather, SI_Vehicle, SI_Camera, SI_Cleaned, SI_JobNumber, SI_ContractNumber FROM SI_T;"
        ' Fetches a single inspection; after the two ID columns, its nine columns are exactly the
        ' Keys of arrClsField slots 16 to 24.
        myOleDbSelectCommandInspectionGrid.CommandText = "SELECT SI_ID, SI_Section_ID, SI_InspName, SI_InspectionDir, SI_Operator, SI_InspDate, SI_InspectionStartTime ,SI_Cleaned, SI_JobNumber, " & _
                                                         " SI_InspectedLength, SI_Memo FROM SI_T where SI_ID = ?;"
        myOleDbSelectCommandInspectionGrid.Parameters.Clear()
        ' Uses sectionInspectionID rather than sectionID because the WHERE clause tests SI_ID; the
        ' same clear-then-add rule as above applies.
        myOleDbSelectCommandInspectionGrid.Parameters.AddWithValue("?", "" & cs.sectionInspectionID)

    End Sub

    ''' <summary>
    ''' Switches the shared template and catalog settings for sections, Sat and MH to the
    ''' ventilation ones, then rebuilds arrClsField so each slot carries a column Key, a caption, a
    ''' length and a type string of String, Int, Double, List, Date or Time.
    ''' </summary>
    Public Sub VentilationfillFields()

        P_Language = "Suisse_GE"

        P_DefTemplateSection = "Ventilation"

        P_DefCatalogSection = "Ventilation.mdb"

        P_DefTemplateSat = "Ventilation"

        P_DefCatalogSat = "Ventilation.mdb"

        P_DefTemplateMH = "Ventilation"

        P_DefCatalogMH = "Ventilation.mdb"

        SI_CatName = "Ventilation.mdb"

        SI_InspTemplate = "Ventilation"

        ' ReDim without Preserve drops the previous array and creates 25 empty slots, indices 0 to
        ' 24; each index is filled exactly once below, so adding a field also means raising this
        ' bound.
        ReDim arrClsField(24)

        arrClsField(0) = S_City
        S_City.Key = "S_City"
        S_City.Caption = "Ort/Stadt"
        S_City.Length = 50
        S_City.Type = "String"

        arrClsField(1) = S_StartStreet
        S_StartStreet.Key = "S_StartStreet"
        S_StartStreet.Caption = "Strasse"
        S_StartStreet.Length = 50
        S_StartStreet.Type = "String"

        arrClsField(2) = S_Spare1
        S_Spare1.Key = "S_Spare1"
        S_Spare1.Caption = "Anz. Wohnungen"
        S_Spare1.Length = 50
        S_Spare1.Type = "String"

        arrClsField(3) = S_Spare2
        S_Spare2.Key = "S_Spare2"
        S_Spare2.Caption = "Anz. Steigleitungen"
        S_Spare2.Length = 50
        S_Spare2.Type = "String"

        arrClsField(4) = S_SectionUse
        S_SectionUse.Key = "S_SectionUse"
        S_SectionUse.Caption = "Typ Lüftungsmotoren"
        S_SectionUse.Length = 50
        S_SectionUse.Type = "String"

        ' Height and width are the only descriptors typed Int, each with Length 4.
        arrClsField(5) = S_PipeDia
        S_PipeDia.Key = "S_PipeDia"
        S_PipeDia.Caption = "Höhe [mm]"
        S_PipeDia.Length = 4
        S_PipeDia.Type = "Int"

        arrClsField(6) = S_PipeWidth
        S_PipeWidth.Key = "S_PipeWidth"
        S_PipeWidth.Caption = "Breite [mm]"
        S_PipeWidth.Length = 4
        S_PipeWidth.Type = "Int"

        ' Type List marks a field that takes its choices from a list; PACP4_FillGrid has cases for
        ' S_PipeShape, SI_InspectionDir and SI_Cleaned, while S_LocationDetails has none there and
        ' would get an empty table.
        arrClsField(7) = S_PipeShape
        S_PipeShape.Key = "S_PipeShape"
        S_PipeShape.Caption = "Profilart"
        S_PipeShape.Length = 50
        S_PipeShape.Type = "List"

        arrClsField(8) = S_StartNode
        S_StartNode.Key = "S_StartNode"
        S_StartNode.Caption = "Schacht Oben"
        S_StartNode.Length = 10
        S_StartNode.Type = "String"

        arrClsField(9) = S_EndNode
        S_EndNode.Key = "S_EndNode"
        S_EndNode.Caption = "Schacht unten"
        S_EndNode.Length = 10
        S_EndNode.Type = "String"

        arrClsField(10) = S_Spare3
        S_Spare3.Key = "S_Spare3"
        S_Spare3.Caption = "Anz. gereinigter Wohnungen"
        S_Spare3.Length = 5
        S_Spare3.Type = "Double"

        arrClsField(11) = S_Spare4
        S_Spare4.Key = "S_Spare4"
        S_Spare4.Caption = "Anz. der Wohnungen ohne Zugang"
        S_Spare4.Length = 4
        S_Spare4.Type = "Double"

        ' The caption differs from the column name, but only the Key ties this slot to the
        ' S_LocationDetails column of the section query.
        arrClsField(12) = S_LocationDetails
        S_LocationDetails.Key = "S_LocationDetails"
        S_LocationDetails.Caption = "Materialverbrauch"
        S_LocationDetails.Length = 3
        S_LocationDetails.Type = "List"

        arrClsField(13) = S_SectionType
        S_SectionType.Key = "S_SectionType"
        S_SectionType.Caption = "Typ Lüftungsgitter"
        S_SectionType.Length = 1
        S_SectionType.Type = "String"


        ' S_Memo is one of the columns the section query selects, so this slot still belongs to
        ' the section group that ends at slot 15.
        arrClsField(14) = S_Memo
        S_Memo.Key = "S_Memo"
        S_Memo.Caption = "Namen der fehlenden Wohnungen"
        S_Memo.Length = 1
        S_Memo.Type = "String"

        arrClsField(15) = S_Spare5
        S_Spare5.Key = "S_Spare5"
        S_Spare5.Caption = "Anz. Stockwerke"
        S_Spare5.Length = 5
        S_Spare5.Type = "Double"

        '************ Inspection Info

        arrClsField(16) = SI_InspName
        ' From here on the Keys are SI_T columns that the inspection grid query reads for the
        ' current inspection, not section columns.
        SI_InspName.Key = "SI_InspName"
        SI_InspName.Caption = "Insp. Nr."
        SI_InspName.Length = 1
        SI_InspName.Type = "String"

        arrClsField(17) = SI_InspectionDir
        SI_InspectionDir.Key = "SI_InspectionDir"
        SI_InspectionDir.Caption = "Inspektionsrichtung"
        SI_InspectionDir.Length = 1
        SI_InspectionDir.Type = "List"

        arrClsField(18) = SI_Operator
        SI_Operator.Key = "SI_Operator"
        SI_Operator.Caption = "Inspekteur"
        SI_Operator.Length = 12
        SI_Operator.Type = "String"


        ' Date and Time are separate type strings, and both SI_InspDate and SI_InspectionStartTime
        ' are selected by the inspection grid query.
        arrClsField(19) = SI_InspDate
        SI_InspDate.Key = "SI_InspDate"
        SI_InspDate.Caption = "Datum"
        SI_InspDate.Length = 6
        SI_InspDate.Type = "Date"

        arrClsField(20) = SI_InspectionStartTime
        SI_InspectionStartTime.Key = "SI_InspectionStartTime"
        SI_InspectionStartTime.Caption = "Startzeit"
        SI_InspectionStartTime.Length = 4
        SI_InspectionStartTime.Type = "Time"

        arrClsField(21) = SI_Cleaned
        SI_Cleaned.Key = "SI_Cleaned"
        SI_Cleaned.Caption = "Art der Reinigung"
        SI_Cleaned.Length = 1
        SI_Cleaned.Type = "List"

        arrClsField(22) = SI_InspectedLength
        SI_InspectedLength.Key = "SI_InspectedLength"
        SI_InspectedLength.Caption = "Inspizierte Länge"
        SI_InspectedLength.Length = 6
        SI_InspectedLength.Type = "Double"

        ' A Length of 500 is the largest in the array; every other descriptor is at most 50.
        arrClsField(23) = SI_Memo
        SI_Memo.Key = "SI_Memo"
        SI_Memo.Caption = "Kommentar"
        SI_Memo.Length = 500
        SI_Memo.Type = "String"


        ' JobNumber takes the last slot, 24, although the inspection grid query selects it before
        ' SI_InspectedLength, so slot order and column order are not the same.
        arrClsField(24) = SI_JobNumber
        SI_JobNumber.Key = "SI_JobNumber"
        SI_JobNumber.Caption = "Auftragsnummer"
        SI_JobNumber.Length = 10
        SI_JobNumber.Type = "String"

    End Sub
End Class

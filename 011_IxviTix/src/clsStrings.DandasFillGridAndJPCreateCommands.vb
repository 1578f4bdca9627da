' Supplies lookup data and database queries for the section and inspection screens.
' Dandas_FillGrid turns a field name into a two-column Key/Value table built from fixed lists,
' with no database access. JP_createCommands binds five OleDb commands to one connection and sets
' their SQL text. Two of those commands also get a positional parameter, taken from the supplied
' currentSection. Because those parameter values are copied when the method runs, it must be
' called again whenever the current section or inspection changes, and before those two commands
' are executed.
Imports System.Data.OleDb

Partial Public Class clsStrings

  


  ''' <summary>
  ''' Builds a new table on every call by picking the fixed list whose Case label equals the field
  ''' name. A name that matches no Case gets no rows, so the caller receives an empty table that
  ''' still has its Key and Value columns.
  ''' </summary>
  Function Dandas_FillGrid(ByVal [field] As String) As DataTable
    ' This sub is responsible for populating the grids with data from the DB
    Dim myUltraCombo As New Infragistics.Win.UltraWinGrid.UltraCombo
    Dim myValueList As New clsValuelist
    Dim dataVejeDS As DataTable
    dataVejeDS = New DataTable
    ' Both columns are String, so numeric-looking entries such as "100" are stored as text, and
    ' any binding or lookup against Key must compare text, not numbers.
    dataVejeDS.Columns.Add("Key", GetType(String))
    dataVejeDS.Columns.Add("Value", GetType(String))

    ' Only the first Case whose label matches runs, and the rows are added in the order written,
    ' which is the order a bound list shows them.
    Select Case [field]
      Case "S_System"
        dataVejeDS.Rows.Add(New Object() {"W1", "Spildevand"})
        dataVejeDS.Rows.Add(New Object() {"W2", "Regnvand"})
        dataVejeDS.Rows.Add(New Object() {"W3", "Fælles"})
        dataVejeDS.Rows.Add(New Object() {"W4", "Dræn"})
        dataVejeDS.Rows.Add(New Object() {"W50", "Andet"})
      Case "S_PipeShape"
        dataVejeDS.Rows.Add(New Object() {"W1", "ø"})
        dataVejeDS.Rows.Add(New Object() {"W2", "v"})
        dataVejeDS.Rows.Add(New Object() {"W3", "e"})
        dataVejeDS.Rows.Add(New Object() {"W4", "o"})
        dataVejeDS.Rows.Add(New Object() {"W5", "f"})
      Case "SI_Spare2"
        dataVejeDS.Rows.Add(New Object() {"W1", "Cirkulær"})
        dataVejeDS.Rows.Add(New Object() {"W2", "Spidsbundet"})
        dataVejeDS.Rows.Add(New Object() {"W3", "Ægformet"})
        dataVejeDS.Rows.Add(New Object() {"W4", "Øjestensformet"})
        dataVejeDS.Rows.Add(New Object() {"W5", "Firkantet"})
        dataVejeDS.Rows.Add(New Object() {"W50", "Andet"})
      Case "SI_Material"
        ' Most lists key their entries as "W" plus a number, and several start with W0 and end
        ' with W50.
        dataVejeDS.Rows.Add(New Object() {"W0", "Uoplyst"})
        dataVejeDS.Rows.Add(New Object() {"W2", "Beton"})
        dataVejeDS.Rows.Add(New Object() {"W4", "Plast"})
        dataVejeDS.Rows.Add(New Object() {"W12", "Jern"})
        dataVejeDS.Rows.Add(New Object() {"W16", "Gl. Ler"})
        dataVejeDS.Rows.Add(New Object() {"W17", "Mursten"})
        dataVejeDS.Rows.Add(New Object() {"W18", "Foring"})
        dataVejeDS.Rows.Add(New Object() {"W50", "Andet"})
      Case "SI_InspectionDir"
        ' This list and SI_Cleaned use single letters (J and N) as keys, not W codes, so code
        ' reading these fields gets a letter back.
        dataVejeDS.Rows.Add(New Object() {"J", "Medstrøms"})
        dataVejeDS.Rows.Add(New Object() {"N", "Modstrøms"})
      Case "S_System"
        dataVejeDS.Rows.Add(New Object() {"W1", "Spildevand"})
        dataVejeDS.Rows.Add(New Object() {"W2", "Regnvand"})
        dataVejeDS.Rows.Add(New Object() {"W3", "Fælles"})
        dataVejeDS.Rows.Add(New Object() {"W4", "Dræn"})
        dataVejeDS.Rows.Add(New Object() {"W50", "Andet"})
      Case "SI_Dimension"
        ' Here Key and Value are identical, so it makes no difference which column a grid stores
        ' and which it displays.
        dataVejeDS.Rows.Add(New Object() {"100", "100"})
        dataVejeDS.Rows.Add(New Object() {"110", "110"})
        dataVejeDS.Rows.Add(New Object() {"160", "160"})
        dataVejeDS.Rows.Add(New Object() {"200", "200"})
        dataVejeDS.Rows.Add(New Object() {"210", "210"})
        dataVejeDS.Rows.Add(New Object() {"230", "230"})
        dataVejeDS.Rows.Add(New Object() {"250", "250"})
        dataVejeDS.Rows.Add(New Object() {"300", "300"})
        dataVejeDS.Rows.Add(New Object() {"310", "310"})
        dataVejeDS.Rows.Add(New Object() {"315", "315"})
        dataVejeDS.Rows.Add(New Object() {"350", "350"})
        dataVejeDS.Rows.Add(New Object() {"400", "400"})
      Case "S_PipeDia"
        dataVejeDS.Rows.Add(New Object() {"100", "100"})
        dataVejeDS.Rows.Add(New Object() {"150", "150"})
        dataVejeDS.Rows.Add(New Object() {"200", "200"})
        dataVejeDS.Rows.Add(New Object() {"230", "230"})
        dataVejeDS.Rows.Add(New Object() {"250", "250"})
        dataVejeDS.Rows.Add(New Object() {"300", "300"})
        dataVejeDS.Rows.Add(New Object() {"310", "310"})
        dataVejeDS.Rows.Add(New Object() {"350", "350"})
        dataVejeDS.Rows.Add(New Object() {"400", "400"})
        dataVejeDS.Rows.Add(New Object() {"450", "450"})
        dataVejeDS.Rows.Add(New Object() {"500", "500"})
        dataVejeDS.Rows.Add(New Object() {"600", "600"})
        dataVejeDS.Rows.Add(New Object() {"700", "700"})
        dataVejeDS.Rows.Add(New Object() {"800", "800"})
        dataVejeDS.Rows.Add(New Object() {"900", "900"})
        dataVejeDS.Rows.Add(New Object() {"1000", "1000"})
        dataVejeDS.Rows.Add(New Object() {"1100", "1100"})
        dataVejeDS.Rows.Add(New Object() {"1200", "1200"})
        dataVejeDS.Rows.Add(New Object() {"1250", "1250"})
        dataVejeDS.Rows.Add(New Object() {"1300", "1300"})
      Case "S_StartNodeType"
        dataVejeDS.Rows.Add(New Object() {"W0", "Uoplyst"})
        dataVejeDS.Rows.Add(New Object() {"W1", "Brønd"})
        dataVejeDS.Rows.Add(New Object() {"W2", "Bygværk"})
        dataVejeDS.Rows.Add(New Object() {"W3", "Tank"})
        dataVejeDS.Rows.Add(New Object() {"W4", "Punkt"})
        dataVejeDS.Rows.Add(New Object() {"W5", "Stiktilslutning"})
        dataVejeDS.Rows.Add(New Object() {"W55", "Vandlås"})
        dataVejeDS.Rows.Add(New Object() {"W57", "Ved skel"})
        dataVejeDS.Rows.Add(New Object() {"W58", "Jord"})
        dataVejeDS.Rows.Add(New Object() {"W50", "Andet"})
      Case "S_EndNodeType"
        dataVejeDS.Rows.Add(New Object() {"W0", "Uoplyst"})
        dataVejeDS.Rows.Add(New Object() {"W1", "Brønd"})
        dataVejeDS.Rows.Add(New Object() {"W2", "Bygværk"})
        dataVejeDS.Rows.Add(New Object() {"W3", "Tank"})
        dataVejeDS.Rows.Add(New Object() {"W4", "Punkt"})
        dataVejeDS.Rows.Add(New Object() {"W5", "Stiktilslutning"})
        dataVejeDS.Rows.Add(New Object() {"W55", "Vandlås"})
        dataVejeDS.Rows.Add(New Object() {"W57", "Ved skel"})
        dataVejeDS.Rows.Add(New Object() {"W58", "Jord"})
        dataVejeDS.Rows.Add(New Object() {"W50", "Andet"})
      Case "SI_Spare9"
        dataVejeDS.Rows.Add(New Object() {"W0", "Uoplyst"})
        dataVejeDS.Rows.Add(New Object() {"W3", "Opmålt"})
        dataVejeDS.Rows.Add(New Object() {"W4", "Aflæst"})
        dataVejeDS.Rows.Add(New Object() {"W5", "Oplyst"})
        dataVejeDS.Rows.Add(New Object() {"W6", "Skønnet"})
        dataVejeDS.Rows.Add(New Object() {"W50", "Andet"})
      Case "SI_Spare8"
        dataVejeDS.Rows.Add(New Object() {"W0", "Uoplyst"})
        dataVejeDS.Rows.Add(New Object() {"W3", "Konstateret"})
        dataVejeDS.Rows.Add(New Object() {"W4", "Aflæst"})
        dataVejeDS.Rows.Add(New Object() {"W5", "Oplyst"})
        dataVejeDS.Rows.Add(New Object() {"W6", "Skønnet"})
        dataVejeDS.Rows.Add(New Object() {"W50", "Andet"})
      Case "SI_InspMethod"
        ' These keys are bare numbers with no "W" prefix, unlike most other lists; a lookup by
        ' "W1" finds nothing here.
        dataVejeDS.Rows.Add(New Object() {"1", "Drejbart kamera"})
        dataVejeDS.Rows.Add(New Object() {"2", "Ikke drejbart kamera"})
        dataVejeDS.Rows.Add(New Object() {"5", "Manuel Insp. m. håndholdt"})
        dataVejeDS.Rows.Add(New Object() {"50", "Andet"})
      Case "SI_InUse"
        dataVejeDS.Rows.Add(New Object() {"W0", "Uoplyst"})
        dataVejeDS.Rows.Add(New Object() {"W1", "I brug"})
        dataVejeDS.Rows.Add(New Object() {"W3", "Afproppet/Ude af drift"})
        dataVejeDS.Rows.Add(New Object() {"W4", "Afprop. under insp."})
        dataVejeDS.Rows.Add(New Object() {"W50", "Andet"})
      Case "SI_Cleaned"
        dataVejeDS.Rows.Add(New Object() {"J", "Ja"})
        dataVejeDS.Rows.Add(New Object() {"N", "Nej"})
      Case "SI_Weather"
        dataVejeDS.Rows.Add(New Object() {"W1", "Tørvejr"})
        dataVejeDS.Rows.Add(New Object() {"W2", "Regnvejr"})
        dataVejeDS.Rows.Add(New Object() {"W3", "Snevejr"})
        ' The last weather entry is keyed W5, not W50 as in the other lists, so code that matches
        ' on W50 will not find it.
        dataVejeDS.Rows.Add(New Object() {"W5", "Andet"})
      Case "SI_ReasonOfInspection"
        dataVejeDS.Rows.Add(New Object() {"W1", "Driftspleje/Vedligehold./Fast"})
        dataVejeDS.Rows.Add(New Object() {"W2", "Tilsyn efter regn/Forberedelse"})
        dataVejeDS.Rows.Add(New Object() {"W3", "Tilstopning"})
        dataVejeDS.Rows.Add(New Object() {"W4", "Rotter"})
        dataVejeDS.Rows.Add(New Object() {"W5", "Oversvømmelse/Vand i kælder"})
        dataVejeDS.Rows.Add(New Object() {"W6", "Lugtgener"})
        dataVejeDS.Rows.Add(New Object() {"W7", "Rødder/Kemikalieudslip"})
        dataVejeDS.Rows.Add(New Object() {"W8", "Nyanlæg"})
        dataVejeDS.Rows.Add(New Object() {"W9", "Saneringsplanlægning"})
        dataVejeDS.Rows.Add(New Object() {"W10", "Offentlig overtagelse"})
        dataVejeDS.Rows.Add(New Object() {"W11", "Hussalg"})
    End Select
    ' Marks every added row as Unchanged, so the table reports no pending changes and GetChanges
    ' returns Nothing until a row is edited.
    dataVejeDS.AcceptChanges()
    Return dataVejeDS
  End Function



  ''' <summary>
  ''' Points all five commands at the same connection, then sets their SQL text. For the two
  ''' filtered commands it replaces the parameter list with one positional value. cs must not be
  ''' Nothing, because both sectionID and sectionInspectionID are read from it.
  ''' </summary>
  Public Sub JP_createCommands(ByVal myOleDbConnection As OleDbConnection, ByVal cs As currentSection)
    'this is the standard select command for  the spreadsheet
    Dim ci As System.Globalization.CultureInfo = System.Globalization.CultureInfo.CurrentCulture
    ' Setting Connection does not open it; opening the connection is left to whatever executes
    ' these commands.
    myOleDbSelectCommand25.Connection = myOleDbConnection
    myOleDbSelectCommand.Connection = myOleDbConnection
    myOleDbSelectCommand2.Connection = myOleDbConnection
    myOleDbSelectCommand3.Connection = myOleDbConnection
    myOleDbSelectCommandInspectionGrid.Connection = myOleDbConnection
    ' The join is written in the WHERE clause. A section with no matching SI_T row is left out,
    ' and a section with three inspections appears three times, each row sorted by S_Counter.
    myOleDbSelectCommand.CommandText = "SELECT S_Counter, S_Catchment,S_StartStreet,SI_ID,S_ID,S_Location, S_PLR,S_StartNode, SI_InspectionDir, S_EndNode,S_ID, S_Sectionlength,S_Sectionname, S_SectionlengthFeet, S_City, S_Profile, S_PipeMaterial, S_Type,S_SectionUse, S_SectionType,S_PipeShape,S_PipeDia, S_PipeWidth, S_YearLayed, S_Spare1, S_Spare2,S_LocationDetails, S_Lining FROM S_T, SI_T where S_ID=SI_Section_ID  order by S_Counter;"

    myOleDbSelectCommand25.CommandText = "SELECT S_ID, S_Location, S_StartStreet, S_Sectionname, S_SectionUse, S_PipeDia, S_PipeWidth, S_PipeShape, S_StartNode, S_Spare2, S_Spare3, S_StartInvertAlt, S_EndNode, S_Spare4, S_Spare5, S_EndInvertAlt, S_PLR, S_PipeMaterial, S_Lining, S_PipeLength, S_SectionLength, S_YearLayedText, S_SectionType, S_LocationDetails, S_MHInfo1, S_Memo FROM S_T  where S_ID = ? order by S_Counter;"
    ' Clearing first keeps repeated calls from piling up parameters; OleDb matches parameters to ?
    ' placeholders by position, so one placeholder needs exactly one parameter.
    myOleDbSelectCommand25.Parameters.Clear()
    ' If() substitutes an empty string when sectionID is Nothing, so the parameter always holds a
    ' String. The value is copied now, so changing cs.sectionID later has no effect until this
    ' method runs again.
    myOleDbSelectCommand25.Parameters.AddWithValue("?", If(cs.sectionID, ""))

    ' This command is used for the Inspections Grid on Form InspectionsInfo1
    myOleDbSelectCommand2.CommandText = "SELECT SO_ID, SO_Inspecs_ID, SO_Counter, SO_Position,SO_OpCode, SO_Text, SO_PhotoFilename1, SO_ClipFileName1 , SO_MaintGrade, SO_ClipFlag1, SO_PhotoFlag1  FROM SO_T  ORDER by SO_Counter;"
    ' Also unfiltered, so it returns every inspection row in whatever order the database gives,
    ' since there is no ORDER BY.
    myOleDbSelectCommand3.CommandText = "SELECT SI_ID, SI_Section_ID, SI_InspectionDir, SI_Operator, SI_Weather, SI_Vehicle, SI_Camera, SI_Cleaned, SI_JobNumber, SI_ContractNumber FROM SI_T;"
    ' Filters on SI_ID, not SI_Section_ID, so it returns the single inspection whose ID equals the
    ' parameter, or no row at all.
    myOleDbSelectCommandInspectionGrid.CommandText = "SELECT SI_ID, SI_Section_ID, SI_InspName, SI_InspectionDir, SI_Operator, SI_ContractNumber, SI_JobNumber, SI_InspDate, SI_InspectionStartTime, SI_VCRNumber1, SI_Present, SI_ReasonOfInspection,SI_Cleaned, SI_Weather, SI_Vehicle, SI_Camera, SI_Preset, SI_InspectedLength, SI_Memo FROM SI_T where SI_ID= ?;"
    myOleDbSelectCommandInspectionGrid.Parameters.Clear()
    ' Same pattern as above: clear the list, then add one positional value. An inspection ID of
    ' Nothing becomes an empty string, and the value is fixed at call time.
    myOleDbSelectCommandInspectionGrid.Parameters.AddWithValue("?", If(cs.sectionInspectionID, ""))


  End Sub

End Class

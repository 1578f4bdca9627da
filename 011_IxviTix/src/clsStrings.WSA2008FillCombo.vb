' Builds Infragistics UltraCombo drop-down lists of fixed codes for the fields of a pipe
' inspection form. One method takes a field key and fills a two-column DataTable from the matching
' Select Case branch. In that table, ID is the value the combo stores and Value is the text the
' user sees. It then binds the table to a new combo and sets the layout and font. Each call
' creates its own combo and table, so calls share no state, and a key that matches no branch
' yields a combo whose list has no rows.
Imports System.Data.SqlClient
Imports TORLATIX.DB.Standards
Imports TORLATIX.Tech

Partial Public Class clsStrings


#Region "Standards"
#End Region

    ''' <summary>
    ''' Returns a new, unparented combo for the given field key, and the caller must add it to a
    ''' form. The key must equal one of the Case labels exactly, for example "S_PipeMaterial", or
    ''' the list comes back empty.
    ''' </summary>
    Public Function WSA2008_FillCombo(ByVal field As String) As Infragistics.Win.UltraWinGrid.UltraCombo

        Dim combo As New Infragistics.Win.UltraWinGrid.UltraCombo
        Dim vl As New clsValuelist
        Dim data As New DataTable
        ' Both columns are typed String, so every stored value is text, including the
        ' numeric-looking diameters: picking 12 gives the string "12", not an Integer.
        data.Columns.Add("ID", GetType(String))
        data.Columns.Add("Value", GetType(String))

        ' There is no Case Else, so an unknown field falls through with the two columns defined
        ' but no rows, and the binding below still succeeds.
        Select Case field
            ' Here ID and display text are the same phrase, so the stored value is exactly what
            ' the user picked.
            Case "S_Situation"
                data.Rows.Add("highway", "highway")
                data.Rows.Add("pedestrian precinct", "pedestrian precinct")
                data.Rows.Add("sidewalk or bycicle lane", "sidewalk or bycicle lane")
                data.Rows.Add("sidelwalk area", "sidelwalk area")
                data.Rows.Add("green zone (median)", "green zone (median)")
                data.Rows.Add("mainstreet", "mainstreet")
                data.Rows.Add("intersection area", "intersection area")
                data.Rows.Add("country road", "country road")
                data.Rows.Add("state route", "state route")
                data.Rows.Add("side street", "side street")
                data.Rows.Add("parking lot area", "parking lot area")
                data.Rows.Add("private property", "private property")
                data.Rows.Add("railway area", "railway area")
                data.Rows.Add("street area", "street area")
                data.Rows.Add("road curve", "road curve")
                data.Rows.Add("bridge", "bridge")
            ' From this branch on, a short code is stored while the long description is shown. For
            ' example, choosing "Combined system" makes the combo's Value "COM".
            Case "S_SectionUse"
                data.Rows.Add("S", "Sewage")
                data.Rows.Add("D", "Drain")
                data.Rows.Add("COM", "Combined system")
                data.Rows.Add("TW", "Trade waste")
                data.Rows.Add("CUL", "Culverted watercourse")
                data.Rows.Add("Z", "other")
            Case "S_SectionType"
                data.Rows.Add("G", "Gravity sewer")
                data.Rows.Add("P", "Pressure main")
                data.Rows.Add("S", "Storm water drain")
                data.Rows.Add("O", "Other")
                data.Rows.Add("R", "Rising Main")
            Case "S_PipeShape"
                data.Rows.Add("C", "Circular")
                data.Rows.Add("R", "Rectangular")
                data.Rows.Add("E", "Egg Shaped")
                data.Rows.Add("U", "U-Shaped with flat top")
                data.Rows.Add("A", "Arched")
                data.Rows.Add("O", "Oval or Elliptical")
                data.Rows.Add("X", "Local section code")
            Case "S_PipeMaterial"
                data.Rows.Add("ABS", "Acrylonitrile butadiene styrene")
                data.Rows.Add("AC", "Asbestos cement")
                data.Rows.Add("BI", "Bitumen")
                data.Rows.Add("PF", "Pitch fibre")
                data.Rows.Add("BR", "Brickwork")
                data.Rows.Add("VC", "Vitrified clay")
                data.Rows.Add("C", "Cement mortar")
                data.Rows.Add("CMP", "Corrugated Metal Pipe")
                data.Rows.Add("CP", "Concrete pipe")
                data.Rows.Add("RC", "Reinforced concrete")
                data.Rows.Add("GU", "Sprayed concrete")
                data.Rows.Add("CS", "Concrete segments")
                data.Rows.Add("FC", "Fibre reinforced cement")
                data.Rows.Add("GRP", "Glass reinforced plastics")

                data.Rows.Add("AM", "Cast iron")
                data.Rows.Add("CI", "Grey cast iron")
                data.Rows.Add("DI", "Ductile cast iron")
                data.Rows.Add("ST", "Steel")
                data.Rows.Add("AQ", "Unidentified type or iron or steel")

                data.Rows.Add("MAC", "Masonry (coursed)")
                data.Rows.Add("MAR", "Masonry (uncoursed or rough)")

                data.Rows.Add("EP", "Epoxy")
                data.Rows.Add("AU", "Polyester")
                data.Rows.Add("PE", "Polyethylene")
                data.Rows.Add("PP", "Polypropylene")
                data.Rows.Add("PVC", "PVC-Plasticised")
                data.Rows.Add("AY", "Unidentified type of plastics")

                data.Rows.Add("ZZ", "Unidentified material")
                data.Rows.Add("Z", "Other")
            ' S_PipeDia and S_PipeWidth carry identical lists. They are not evenly spaced: after 8
            ' the steps widen, as in 10, 12, 15, 18, 20, 24 and up to 48.
            Case "S_PipeDia"
                data.Rows.Add("1", "1")
                data.Rows.Add("2", "2")
                data.Rows.Add("3", "3")
                data.Rows.Add("4", "4")
                data.Rows.Add("5", "5")
                data.Rows.Add("6", "6")
                data.Rows.Add("7", "7")
                data.Rows.Add("8", "8")
                data.Rows.Add("10", "10")
                data.Rows.Add("12", "12")
                data.Rows.Add("15", "15")
                data.Rows.Add("18", "18")
                data.Rows.Add("20", "20")
                data.Rows.Add("24", "24")
                data.Rows.Add("30", "30")
                data.Rows.Add("36", "36")
                data.Rows.Add("42", "42")
                data.Rows.Add("48", "48")
            Case "S_PipeWidth"
                data.Rows.Add("1", "1")
                data.Rows.Add("2", "2")
                data.Rows.Add("3", "3")
                data.Rows.Add("4", "4")
                data.Rows.Add("5", "5")
                data.Rows.Add("6", "6")
                data.Rows.Add("7", "7")
                data.Rows.Add("8", "8")
                data.Rows.Add("10", "10")
                data.Rows.Add("12", "12")
                data.Rows.Add("15", "15")
                data.Rows.Add("18", "18")
                data.Rows.Add("20", "20")
                data.Rows.Add("24", "24")
                data.Rows.Add("30", "30")
                data.Rows.Add("36", "36")
                data.Rows.Add("42", "42")
                data.Rows.Add("48", "48")
            ' These two-row lists act as a code choice for a yes/no or two-way field, storing only
            ' "C"/"NC" or, below, "D"/"U".
            Case "SI_Cleaned"
                data.Rows.Add("C", "cleaned")
                data.Rows.Add("NC", "not cleaned")
            Case "S_LocationCode"
                data.Rows.Add("A", "Main road - urban")
                data.Rows.Add("B", "Main road - suburban")
                data.Rows.Add("C", "Light Road")
                data.Rows.Add("D", "Primary access road")
                data.Rows.Add("E", "Near invironm. sensitive areas")
                data.Rows.Add("F", "Near waterways")
                data.Rows.Add("G", "Adjacent to major services")
                data.Rows.Add("H", "Footpath or verge")
                data.Rows.Add("J", "Reserve, park, public area")
                data.Rows.Add("K", "Gardens")
                data.Rows.Add("L", "Wooded areas")
                data.Rows.Add("M", "Aqueduct")
                data.Rows.Add("N", "Conduit in tunnel")
                data.Rows.Add("P", "Easement")
                data.Rows.Add("Q", "Crown land")
                data.Rows.Add("R", "National Park")
                data.Rows.Add("Z", "Under buildings, main roads, etc.")
                data.Rows.Add("Z", "Private property, industrial site")
                data.Rows.Add("DW", "Driveway")
            Case "SI_InspectionDir"
                data.Rows.Add("D", "Downstream")
                data.Rows.Add("U", "Upstream")
            Case "SI_WaterDrainage"
                data.Rows.Add("N", "No measures")
                data.Rows.Add("B", "Blocked")
                data.Rows.Add("P", "Partially blocked")
                data.Rows.Add("Z", "Other")
            Case "SI_ReasonOfInspection"
                data.Rows.Add("R", "Routine Inspection")
                data.Rows.Add("W", "Warranty Period")
                data.Rows.Add("NC", "New Construction")
                data.Rows.Add("SE", "Structural Condition Inspection")
                data.Rows.Add("IE", "Infiltration/Infiltration Inspection")
                data.Rows.Add("T", "Transfer of Ownership")
                data.Rows.Add("C", "Completion of earlier abandoned inspection")
                data.Rows.Add("B", "Buildover")
                data.Rows.Add("OAW", "Other Authorities Works")

        End Select
        ' This marks every added row as Unchanged, so the bound table starts with no pending Added
        ' rows for any later change tracking.
        data.AcceptChanges()

        ' Binding must come before the band and column settings below, because Bands(0) and its
        ' "ID" and "Value" columns only exist once the table is bound. Touching them earlier would
        ' fail to find the columns. Passing Nothing as the data member binds the table itself.
        combo.SetDataBinding(data, Nothing)
        ' With ValueMember on ID and DisplayMember on Value, the combo's Value returns the code
        ' while its Text shows the description.
        combo.ValueMember = "ID"
        combo.DisplayMember = "Value"
        ' Hiding the ID column leaves only descriptions visible in the drop-down.
        combo.DisplayLayout.Bands(0).Columns("ID").Hidden = True
        ' The fixed 400-pixel width gives the longer descriptions, such as "Completion of earlier
        ' abandoned inspection", room at the large font set below.
        combo.DisplayLayout.Bands(0).Columns("Value").Width = 400
        ' The empty caption keeps a header row but leaves it blank, so the column is not labelled
        ' "Value".
        combo.DisplayLayout.Bands(0).Columns("Value").Header.Caption = ""

        ' This appearance applies to the whole drop-down layout, so every row is drawn bold at 25
        ' points.
        combo.DisplayLayout.Appearance.FontData.Bold = Infragistics.Win.DefaultableBoolean.True
        combo.DisplayLayout.Appearance.FontData.SizeInPoints = 25

        ' The combo and its bound table are handed to the caller and not disposed here.
        Return combo
    End Function


End Class

' Builds a ready-made drop-down list for one field of a sewer section or inspection form. The
' field key picks a fixed set of code/text pairs, which are loaded into a two-column table. The
' table is then bound to a new UltraCombo, which stores the code and shows the text. Each call
' builds a new table and combo, so callers get independent controls. An unrecognised key gives an
' empty combo that is still fully configured.
Imports Infragistics.Win.UltraWinGrid
Imports System.Management
Imports WinCanTG09.mdlTelvent_V07.enumTELVENTVariable

Partial Public Class clsStrings

    ' Inspection / Zusatzangaben:
    'Wordings are long, short and Value (Value is saved via LineConst as meaning)

    ' Section / Haltungsangaben:

    'special fields

    Public Function PACP4_FillCombo(ByVal field As String) As Infragistics.Win.UltraWinGrid.UltraCombo
        ' A new combo is created on every call and nothing is cached, so two calls for the same
        ' field never share a control or its data.
        Dim uc As New Infragistics.Win.UltraWinGrid.UltraCombo
        Dim VL As New clsValuelist
        Dim dt As New DataTable
        ' ID is the value the combo stores and Value is the text the user sees. Both are strings,
        ' including the sizes, so picking the size 10 stores the text "10", not a number.
        dt.Columns.Add("ID", GetType(String))
        dt.Columns.Add("Value", GetType(String))

        ' Keys must match one of the Case labels exactly. Any other key skips every branch and
        ' leaves the table with no rows.
        Select Case field
            ' In this list ID and Value are identical, so the stored value is the whole phrase,
            ' such as "road curve", not a short code. The trailing numbers are comments only and
            ' are never stored.
            Case "S_Situation"
                dt.Rows.Add("highway", "highway") '61
                dt.Rows.Add("pedestrian precinct", "pedestrian precinct") '62
                dt.Rows.Add("sidewalk or bycicle lane", "sidewalk or bycicle lane") '63
                dt.Rows.Add("sidelwalk area", "sidelwalk area") '64
                dt.Rows.Add("green zone (median)", "green zone (median)") '65
                dt.Rows.Add("mainstreet", "mainstreet") '65
                dt.Rows.Add("intersection area", "intersection area") '70
                dt.Rows.Add("country road", "country road") '71
                dt.Rows.Add("state route", "state route") '72
                dt.Rows.Add("side street", "side street") '73
                dt.Rows.Add("parking lot area", "parking lot area") '74
                dt.Rows.Add("private property", "private property") '75
                dt.Rows.Add("railway area", "railway area") '76
                dt.Rows.Add("street area", "street area") '77
                dt.Rows.Add("road curve", "road curve") '78
                dt.Rows.Add("bridge", "bridge")

            Case "S_SectionUse"
                ' Here a short code is stored behind a longer label. Choosing "Storm water" sets
                ' the combo value to "SW".
                dt.Rows.Add("CB", "Combined")
                dt.Rows.Add("FM", "Force Main")
                dt.Rows.Add("PR", "Process")
                dt.Rows.Add("SS", "Sanitary")
                dt.Rows.Add("SW", "Storm water")
                dt.Rows.Add("ZZ", "other") '(leere Zelle)

            Case "S_PipeShape"
                dt.Rows.Add("A", "Arched")
                dt.Rows.Add("B", "Barrel")
                dt.Rows.Add("C", "Circular")
                dt.Rows.Add("E", "Egg Shaped")
                dt.Rows.Add("H", "Horseshoe")
                dt.Rows.Add("O", "Oval or Elliptical")
                dt.Rows.Add("R", "Rectangular")
                dt.Rows.Add("S", "Square")
                dt.Rows.Add("T", "Trapezoidal")
                dt.Rows.Add("U", "U-Shaped with flat top")
                dt.Rows.Add("Z", "Other")

            ' The list keeps the order in which rows are added, not code order. So XXX and ZZZ
            ' appear between GRC and OB, and SB and PCCP come last.
            Case "S_PipeMaterial"
                dt.Rows.Add("AC", "Asbestos Cement")
                dt.Rows.Add("BR", "Brick")
                dt.Rows.Add("CAS", "Cast Iron")
                dt.Rows.Add("CT", "Clay Tile")
                dt.Rows.Add("CP", "Concrete Pipe (non-reinforced)")
                dt.Rows.Add("CSB", "Concrete Segments (bolted)")
                dt.Rows.Add("CSU", "Concrete Segments (unbolted)")
                dt.Rows.Add("CMP", "Corrugated Metal Pipe")
                dt.Rows.Add("DIP", "Ductile Iron Pipe")
                dt.Rows.Add("FRP", "Fiberglass Reinforced Pipe")
                dt.Rows.Add("GRC", "Glass Reinforced Cement")
                dt.Rows.Add("XXX", "Not Known")
                dt.Rows.Add("ZZZ", "Other")
                dt.Rows.Add("OB", "Pitch Fiber (Orangeburg)")
                dt.Rows.Add("PSC", "Plastic/Steel Composite")
                dt.Rows.Add("PE", "Polyethylene")
                dt.Rows.Add("PP", "Polypropylene")
                dt.Rows.Add("PVC", "Polyvinyl Chloride")
                dt.Rows.Add("RCP", "Reinforced Concrete Pipe")
                dt.Rows.Add("RPM", "Reinforced Plastic Pipe (Truss Pipe)")
                dt.Rows.Add("SP", "Steel Pipe")
                dt.Rows.Add("TTE", "Transite Pipe")
                dt.Rows.Add("VCP", "Vitrified Clay Pipe")
                dt.Rows.Add("WD", "Wood")
                dt.Rows.Add("SB", "Segmented Block")
                dt.Rows.Add("PCCP", "Pre-stressed Concrete Cylinder Pipe")

            ' This list and S_PipeWidth hold the same 18 sizes. Sizes outside the list, such as 9
            ' or 11, cannot be chosen from it.
            Case "S_PipeDia"
                dt.Rows.Add("1", "1")
                dt.Rows.Add("2", "2")
                dt.Rows.Add("3", "3")
                dt.Rows.Add("4", "4")
                dt.Rows.Add("5", "5")
                dt.Rows.Add("6", "6")
                dt.Rows.Add("7", "7")
                dt.Rows.Add("8", "8")
                dt.Rows.Add("10", "10")
                dt.Rows.Add("12", "12")
                dt.Rows.Add("15", "15")
                dt.Rows.Add("18", "18")
                dt.Rows.Add("20", "20")
                dt.Rows.Add("24", "24")
                dt.Rows.Add("30", "30")
                dt.Rows.Add("36", "36")
                dt.Rows.Add("42", "42")
                dt.Rows.Add("48", "48")

            Case "S_PipeWidth"
                dt.Rows.Add("1", "1")
                dt.Rows.Add("2", "2")
                dt.Rows.Add("3", "3")
                dt.Rows.Add("4", "4")
                dt.Rows.Add("5", "5")
                dt.Rows.Add("6", "6")
                dt.Rows.Add("7", "7")
                dt.Rows.Add("8", "8")
                dt.Rows.Add("10", "10")
                dt.Rows.Add("12", "12")
                dt.Rows.Add("15", "15")
                dt.Rows.Add("18", "18")
                dt.Rows.Add("20", "20")
                dt.Rows.Add("24", "24")
                dt.Rows.Add("30", "30")
                dt.Rows.Add("36", "36")
                dt.Rows.Add("42", "42")
                dt.Rows.Add("48", "48")

            Case "SI_Cleaned"
                dt.Rows.Add("H", "Heavy Cleaning")
                dt.Rows.Add("J", "Jetting")
                dt.Rows.Add("N", "No Pre-Cleaning")
                dt.Rows.Add("Z", "Not known")

            Case "S_Location"
                dt.Rows.Add("A", "Main road - urban")
                dt.Rows.Add("B", "Main road - suburban")
                dt.Rows.Add("C", "Light Road")
                dt.Rows.Add("D", "Footpath or verger")
                dt.Rows.Add("E", "Fields")

            ' The only choices here are D and U, for downstream and upstream.
            Case "SI_InspectionDir"
                dt.Rows.Add("D", "Downstream")
                dt.Rows.Add("U", "Upstream")
        End Select

        ' Marks every added row as unchanged, so the table starts with no pending row changes.
        dt.AcceptChanges()
        ' Binds the whole table with no data member, so band 0 below is this table. ValueMember
        ' and DisplayMember must name the columns created above.
        uc.SetDataBinding(dt, Nothing)
        uc.ValueMember = "ID"
        uc.DisplayMember = "Value"
        ' Columns are looked up by name, so renaming ID or Value above would break these lines.
        ' Hiding ID leaves only the text visible in the drop-down.
        uc.DisplayLayout.Bands(0).Columns("ID").Hidden = True
        uc.DisplayLayout.Bands(0).Columns("Value").Width = 400
        uc.DisplayLayout.Bands(0).Columns("Value").Header.Caption = ""
        ' Bold 25-point text applies to the whole layout. Together with the 400-wide Value column
        ' and empty header, this gives a large, headerless list.
        uc.DisplayLayout.Appearance.FontData.Bold = Infragistics.Win.DefaultableBoolean.True
        uc.DisplayLayout.Appearance.FontData.SizeInPoints = 25
        ' The combo is returned unparented, so the caller must place it on a form or attach it to
        ' a grid.
        Return uc
    End Function

End Class

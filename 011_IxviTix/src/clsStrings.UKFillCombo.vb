' Builds a drop-down combo for one survey field by filling a two-column table of short codes and
' their descriptions, then binding that table to a new UltraCombo. The caller passes a field name,
' and the Select Case picks which code list to load. The binding and layout steps after it run the
' same way for every field. The combo returns the code as its value and shows the description. A
' field name that matches no case gives a combo bound to an empty table, still with the same
' layout.
Option Strict Off
Option Explicit On

Imports Infragistics.Win.UltraWinGrid
Imports System.Data

Partial Public Class clsStrings


    ''' <summary>
    ''' Each call creates its own combo and its own table, so several combos on one form share no
    ''' rows and no selection.
    ''' </summary>
    Public Function UKFillCombo(ByVal field As String) As UltraCombo
        Dim sCombo As New UltraCombo
        Dim dt As New DataTable
        ' Both columns are strings, so numeric codes such as the weather "1" stay text and are
        ' compared as text.
        dt.Columns.Add("ID", GetType(String))
        dt.Columns.Add("Value", GetType(String))

        ' A field name is matched only when it equals one of these strings exactly. Any other name
        ' falls through, and no rows are added.
        Select Case field
            Case "S_SectionUse"
                'Combined [v-3.60 - changed from Combined Sewer]
                'Foul [v-3.60 - changed from Foul Sewer]
                'Surface Water
                'Trade Effluent
                'Watercourse (effluent)
                'Other (State in Comments field)
                'Not known
                dt.Rows.Add("C", "Combined")
                ' Codes are unique only within one field. "C" means Combined here but Circular
                ' under pipe shape, so a stored code can only be read together with its field.
                dt.Rows.Add("F", "Foul")
                dt.Rows.Add("S", "Surface Water")
                dt.Rows.Add("T", "Trade Effluent")
                dt.Rows.Add("W", "Watercourse (effluent)")
                dt.Rows.Add("X", "Other (State in Comments field)")
                dt.Rows.Add("Z", "Not known")


            Case "S_PipeShape"
                'Arched (with flat bottom)
                'Barrel (e.g. beer barrel shape)
                'Circular
                'Egg shaped
                'Horseshoe (i.e. inverted U)
                'Oval
                'Rectangular
                'Square
                'Trapezoidal
                'U-shaped with flat top

                dt.Rows.Add("A", "Arched (with flat bottom)")
                dt.Rows.Add("B", "Barrel (e.g. beer barrel shape)")
                dt.Rows.Add("C", "Circular")
                dt.Rows.Add("E", "Egg shaped")
                dt.Rows.Add("H", "Horseshoe (i.e. inverted U)")
                dt.Rows.Add("O", "Oval")
                dt.Rows.Add("R", "Rectangular")
                dt.Rows.Add("S", "Square")
                dt.Rows.Add("T", "Trapezoidal")
                dt.Rows.Add("U", "U-shaped with flat top")
                dt.Rows.Add("X", "Other")
            Case "S_PipeMaterial"
                dt.Rows.Add("AK", "Alkathene")
                dt.Rows.Add("AC", "Asbestos Cement")
                dt.Rows.Add("BR", "Brick")
                dt.Rows.Add("CI", "Cast Iron")
                dt.Rows.Add("SI", "Spun (grey) iron")
                dt.Rows.Add("CO", "Concrete")
                ' Material codes are two or three letters long, so anything that stores them must
                ' hold at least three characters.
                dt.Rows.Add("CSB", "Concrete Segments (bolted)")
                dt.Rows.Add("CSU", "Concrete Segments (unbolted)")
                dt.Rows.Add("CC", "Concrete box culvert")
                dt.Rows.Add("DI", "Ductile Iron")
                dt.Rows.Add("GRC", "Glass reinforced cement")
                dt.Rows.Add("GRP", "Glass reinforced plastic")
                dt.Rows.Add("PSC", "Plastic/steel composite")
                dt.Rows.Add("PVC", "Polyvinyl chloride")
                dt.Rows.Add("PE", "Polyethylene")
                dt.Rows.Add("RPM", "Reinforced Plastic Matrix")
                dt.Rows.Add("ST", "Steel")
                dt.Rows.Add("VC", "Vitrified Clay")
                dt.Rows.Add("PP", "Polypropylene")
                dt.Rows.Add("PF", "Pitch fibre")
                dt.Rows.Add("MAC", "Masonry - in regular courses")
                dt.Rows.Add("MAR", "Masonry - randomly coursed")
                dt.Rows.Add("XXX", "Other (state in Comments)")
                dt.Rows.Add("ZZZ", "Not known")

            Case "S_SectionType"
                dt.Rows.Add("A", "A")
                dt.Rows.Add("B", "B")
                dt.Rows.Add("C", "C")
                dt.Rows.Add("Z", "Not known")

            Case "S_Location"
                dt.Rows.Add("A", "Main road - urban")
                dt.Rows.Add("B", "Main road - suburban")
                dt.Rows.Add("C", "Light Road")
                dt.Rows.Add("D", "Footpath or verger")
                dt.Rows.Add("E", "Fields")

            Case "S_Lining"
                dt.Rows.Add("BL", "Bitumen")
                dt.Rows.Add("CL", "Cement")
                dt.Rows.Add("IS", "Soft inversion type liner")
                dt.Rows.Add("PL", "Plastic")
                dt.Rows.Add("RL", "Resin")
                dt.Rows.Add("XXX", "Other")
                dt.Rows.Add("ZZZ", "Not known")

            ' This list has only two entries and no Not known code, so an inspection direction
            ' must be one of these two.
            Case "SI_InspectionDir"
                dt.Rows.Add("U", "Upstream")
                dt.Rows.Add("D", "Downstream")
            Case "SI_ReasonOfInspection"
                dt.Rows.Add("A", "Specific problems on the sewer system related to strucutral or service condition defects")
                dt.Rows.Add("B", "Specific problems on the sewer system related to infiltration")
                dt.Rows.Add("C", "Assessment of complete remedial or renovation works")
                dt.Rows.Add("D", "Pre-adoption - normally new sewers for adoption (SfA)")
                dt.Rows.Add("E", "Pre-acceptance - new sewers (direct contract) costructed by sewerage undertakers")
                dt.Rows.Add("F", "Sample survey to determine asset condition") ' [v-3.60 changed] [V3.70]
                dt.Rows.Add("G", "Associated with future capital scheme including Drainage Area Planning")
                dt.Rows.Add("H", "REsurvey for any reason")
                dt.Rows.Add("X", "Other (state in Comments)")
                dt.Rows.Add("Z", "Not known")

            Case "SI_Cleaned"
                dt.Rows.Add("Y", "Yes")
                dt.Rows.Add("N", "No")
                dt.Rows.Add("Z", "Not known")

            ' Weather is coded with digits rather than letters.
            Case "SI_Weather"

                dt.Rows.Add("1", "Dry")
                dt.Rows.Add("2", "Heavy Rain")
                dt.Rows.Add("3", "Light Rain")
                dt.Rows.Add("4", "Showers")
                dt.Rows.Add("5", "Snow")

        End Select
        ' Marks the added rows as unchanged, so the bound table holds no pending additions.
        dt.AcceptChanges()
        ' Passing Nothing as the data member binds to the table itself. This creates band 0 with
        ' the ID and Value columns, which the lines below look up by name, so the binding must
        ' happen before them.
        sCombo.SetDataBinding(dt, Nothing)
        sCombo.ValueMember = "ID"
        sCombo.DisplayMember = "Value"
        ' With ID hidden, the drop-down shows only descriptions, while ValueMember still makes the
        ' selected value the code.
        sCombo.DisplayLayout.Bands(0).Columns("ID").Hidden = True
        sCombo.DisplayLayout.Bands(0).Columns("Value").Width = 400
        ' The bold font and the 25-point size below are set on the whole layout, so they apply to
        ' every row of every field list.
        sCombo.DisplayLayout.Appearance.FontData.Bold = Infragistics.Win.DefaultableBoolean.True
        sCombo.DisplayLayout.Appearance.FontData.SizeInPoints = 25

        ' The combo is not placed on any form here, so the caller must add it to one.
        Return sCombo
    End Function

End Class

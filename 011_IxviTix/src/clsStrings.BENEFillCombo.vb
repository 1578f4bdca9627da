' Builds a ready-to-use dropdown control for one named field. A two-column table of code and label
' is filled with the fixed pick list for that field, bound to a new UltraCombo, and styled so only
' the labels are visible. Each call creates its own table and control, so no state is shared
' between calls. A field name outside the listed cases still yields a combo with the same columns
' and layout, bound to an empty table.
Imports System.Data.OleDb
Imports TORLATIX.Tech.CS
Imports TORLATIX.Data.Standards

Partial Public Class clsStrings

    ''' <summary>
    ''' The control returned here is not attached to any form or grid; placing it and reading its
    ''' value is left to the caller.
    ''' </summary>
    Public Function BENEFillCombo(ByVal field As String) As Infragistics.Win.UltraWinGrid.UltraCombo

        Dim uCombo As New Infragistics.Win.UltraWinGrid.UltraCombo
        Dim dt As DataTable

        ' ID holds the code that gets stored and Value holds the text the user sees. Both columns
        ' are String, so numeric codes such as "32" or "1" are kept as text.
        dt = New DataTable
        dt.Columns.Add("ID", GetType(System.String))
        dt.Columns.Add("Value", GetType(System.String))

        ' There is no Case Else. An unrecognised field leaves the table with its two columns and
        ' no rows, so the column lookups further down still succeed.
        Select Case field
            Case "S_SectionUse"
                dt.Rows.Add("A", "Vrijverval")
                dt.Rows.Add("B", "Persleiding")

            Case "S_PipeShape"
                dt.Rows.Add("A", "Rond")
                dt.Rows.Add("B", "Rechthoekig")
                dt.Rows.Add("C", "Eivormig")
                dt.Rows.Add("D", "U-vorm")
                dt.Rows.Add("E", "Boogvormig")
                dt.Rows.Add("F", "Ovaal")
                dt.Rows.Add("X", "Plaatselijk gemaakt")
                dt.Rows.Add("Z", "Anders")

            Case "S_PipeMaterial"
                dt.Rows.Add("AX", "PVC-U")
                dt.Rows.Add("AE", "Gres")
                dt.Rows.Add("AV", "Polyethyleen")
                dt.Rows.Add("AW", "Polypropyleen")
                dt.Rows.Add("AG", "Beton")
                ' Most material codes are two letters, but lead uses the full word as its code. A
                ' stored value for this choice therefore differs in shape from the others.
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


            ' The diameter and width lists are identical, and each ID equals its label, so the
            ' stored value is the size text itself.
            Case "S_PipeDia"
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


            Case "S_PipeWidth"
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

            Case "S_SectionType"
                dt.Rows.Add("A", "DWA")
                dt.Rows.Add("B", "RWA")
                dt.Rows.Add("C", "Gemengd")
                dt.Rows.Add("Z", "Anders")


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


            ' The flow direction is coded as "1" for begin to end and "0" for the reverse
            ' direction.
            Case "S_SectionFlow"
                dt.Rows.Add("1", "Beginpunkt -> Endpunkt")
                dt.Rows.Add("0", "Endpunkt -> Beginpunkt")


            Case "SI_ReasonOfInspection"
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

            Case "SI_Cleaned"
                dt.Rows.Add("Y", "Ja")
                dt.Rows.Add("N", "Nee")
                dt.Rows.Add("Z", "Onbekend")


            Case "SI_Weather"
                dt.Rows.Add("1", "Dry")
                dt.Rows.Add("2", "Heavy Rain")
                dt.Rows.Add("3", "Light Rain")
                dt.Rows.Add("4", "Showers")
                dt.Rows.Add("5", "Snow")

        End Select


        ' Marks the rows just added as unchanged, so the bound table starts with no pending
        ' additions.
        dt.AcceptChanges()

        ' Passing Nothing as the data member binds the DataTable itself instead of a child list.
        uCombo.SetDataBinding(dt, Nothing)

        ' With these members, choosing "Beton" in the S_PipeMaterial list gives the combo the
        ' value "AG" while "Beton" is shown. This is why ID and Value must match the column names
        ' added above.
        uCombo.ValueMember = "ID"
        uCombo.DisplayMember = "Value"

        ' Band 0 is the table's only band. Hiding ID leaves only the label column in the dropdown,
        ' shown 400 wide with a blank header.
        uCombo.DisplayLayout.Bands(0).Columns("ID").Hidden = True
        uCombo.DisplayLayout.Bands(0).Columns("Value").Width = 400
        uCombo.DisplayLayout.Bands(0).Columns("Value").Header.Caption = ""
        ' Bold 25-point text is set on the whole layout, so it applies to every row of the
        ' dropdown.
        uCombo.DisplayLayout.Appearance.FontData.Bold = Infragistics.Win.DefaultableBoolean.True
        uCombo.DisplayLayout.Appearance.FontData.SizeInPoints = 25

        Return uCombo

    End Function

End Class

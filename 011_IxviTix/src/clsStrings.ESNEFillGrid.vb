' Supplies lookup lists of coded values for fields describing a sewer section and its inspection,
' each returned as a two-column table of Key and Value strings. The one method takes a field name,
' picks the matching hard-coded list and fills a fresh table in a fixed order, so the row order is
' the order a bound list would show. Nothing is shared between calls, and no other call has to
' come first.
Partial Public Class clsStrings



    'Section Identification

    Public Function ESNEFillGrid(field As String) As DataTable
        ' A new table is built on every call, so a caller can edit it without affecting the lists
        ' handed to other callers. Both columns hold strings, even for numeric codes such as
        ' diameters and weather.
        Dim dt As New DataTable()
        dt.Columns.Add("Key", GetType(String))
        dt.Columns.Add("Value", GetType(String))

        ' The match is an exact string comparison on the field name. A name that matches no case,
        ' such as a misspelt or differently cased one, adds no rows, and the caller gets an empty
        ' table that still has the Key and Value columns.
        Select Case field
            Case "S_SectionUse"
                ' Each row pairs the short code that is stored (Key) with the text shown to the
                ' user (Value), and rows keep the order they are added in.
                dt.Rows.Add("C", "Combined")
                dt.Rows.Add("F", "Foul")
                dt.Rows.Add("S", "Surface Water")
                dt.Rows.Add("T", "Trade Effluent")
                dt.Rows.Add("W", "Watercourse (effluent)")
                dt.Rows.Add("X", "Other (State in Comments field)")
                dt.Rows.Add("Z", "Not known")
            Case "S_PipeShape"
                dt.Rows.Add("A", "circular")
                dt.Rows.Add("B", "rectangular")
                dt.Rows.Add("C", "huevo")
                dt.Rows.Add("D", "U-hilo")
                dt.Rows.Add("E", "arco")
                dt.Rows.Add("F", "Oval")
                dt.Rows.Add("Z", "otra")
            ' Keys in this list are two-letter codes, apart from Z.
            Case "S_PipeMaterial"
                dt.Rows.Add("AA", "Amianto - cemento")
                dt.Rows.Add("AX", "PVC-U")
                dt.Rows.Add("AE", "Arcilla")
                dt.Rows.Add("AB", "Bitumen")
                dt.Rows.Add("AD", "Ladrillos")
                dt.Rows.Add("AK", "Vezelcement")
                dt.Rows.Add("AL", "Vezelversterkte kunststoffen")
                dt.Rows.Add("AM", "Gietijzer")
                dt.Rows.Add("AP", "Staal")
                dt.Rows.Add("AT", "Epoxy")
                dt.Rows.Add("AU", "Polyester")
                dt.Rows.Add("AV", "Polyethyleen")
                dt.Rows.Add("AW", "Polypropyleen")
                dt.Rows.Add("AV", "Polyethyleen")
                dt.Rows.Add("Z", "Otros materiales")

                dt.Rows.Add("AG", "Mormigón")
                dt.Rows.Add("AC", "Fibra de alquitrán")
                dt.Rows.Add("AF", "Mortero de cemento")
                dt.Rows.Add("AH", "Hormigón armado")
                dt.Rows.Add("AI", "Hormigón pulverizado")
                dt.Rows.Add("AJ", "Segmentos de hormigón")
                dt.Rows.Add("AK", "Cemento reforzado con fibra")
                dt.Rows.Add("AL", "Plásticos reforzados con fibra")
                dt.Rows.Add("AM", "Fundición")
                dt.Rows.Add("AP", "Acero")
                dt.Rows.Add("AT", "Epoxi")
                dt.Rows.Add("AU", "Poliéster")
                dt.Rows.Add("AV", "Polietileno")
                dt.Rows.Add("AW", "Polipropileno")
                dt.Rows.Add("AZ", "Material no identificado")
            ' Key and Value are the same text, so the shown size and the stored code agree.
            ' Because keys are strings, sorting by Key would put "1000" before "80", so the added
            ' order is what keeps the sizes ascending.
            Case "S_PipeDia"
                dt.Rows.Add("80", "80")
                dt.Rows.Add("100", "100")
                dt.Rows.Add("125", "125")
                dt.Rows.Add("150", "150")
                dt.Rows.Add("200", "200")
                dt.Rows.Add("250", "250")
                dt.Rows.Add("300", "300")
                dt.Rows.Add("350", "350")
                dt.Rows.Add("400", "400")
                dt.Rows.Add("450", "450")
                dt.Rows.Add("500", "500")
                dt.Rows.Add("600", "600")
                dt.Rows.Add("700", "700")
                dt.Rows.Add("800", "800")
                dt.Rows.Add("900", "900")
                dt.Rows.Add("1000", "1000")
            ' Width offers the same sizes as diameter, from 80 to 1000.
            Case "S_PipeWidth"
                dt.Rows.Add("80", "80")
                dt.Rows.Add("100", "100")
                dt.Rows.Add("125", "125")
                dt.Rows.Add("150", "150")
                dt.Rows.Add("200", "200")
                dt.Rows.Add("250", "250")
                dt.Rows.Add("300", "300")
                dt.Rows.Add("350", "350")
                dt.Rows.Add("400", "400")
                dt.Rows.Add("450", "450")
                dt.Rows.Add("500", "500")
                dt.Rows.Add("600", "600")
                dt.Rows.Add("700", "700")
                dt.Rows.Add("800", "800")
                dt.Rows.Add("900", "900")
                dt.Rows.Add("1000", "1000")
            ' Apart from Z, the label is the code itself.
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
                ' The other and not-known codes in this list take three letters, unlike the X and
                ' Z codes used elsewhere here.
                dt.Rows.Add("XXX", "Other")
                dt.Rows.Add("ZZZ", "Not known")
            Case "SI_InspectionDir"
                dt.Rows.Add("D", "Dirección del flujo")
                dt.Rows.Add("U", "Dirección contraria al flujo")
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
                dt.Rows.Add("Y", "Yes")
                dt.Rows.Add("N", "No")
                dt.Rows.Add("Z", "Not known")
            ' Weather codes are the digits 1 to 5 stored as text, and there is no Z entry, so this
            ' list has no not-known choice.
            Case "SI_Weather"
                dt.Rows.Add("1", "Dry")
                dt.Rows.Add("2", "Heavy Rain")
                dt.Rows.Add("3", "Light Rain")
                dt.Rows.Add("4", "Showers")
                dt.Rows.Add("5", "Snow")
        End Select
        ' Rows added to a table start in the Added state. AcceptChanges marks them Unchanged, so a
        ' caller that later asks the table for its changes sees only its own edits and not the
        ' whole list.
        dt.AcceptChanges()
        Return dt
    End Function


End Class

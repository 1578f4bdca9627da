' Supplies fixed lookup lists for a form or grid as key/description pairs selected by a field
' name. The one method builds a fresh two-column DataTable on each call, fills it from a
' hard-coded list for the requested field and returns it with no pending changes. No state is kept
' between calls, so callers may edit the returned table freely.
Partial Public Class clsStrings
#Region "PES PUBLIC MEMBERS"

#End Region

    ''' <summary>
    ''' Every call returns a new table with the same two String columns. Only the rows depend on the
    ''' field. A field name that no Case lists skips the whole Select, so the result is an empty
    ''' table that still has its columns.
    ''' </summary>
    Public Function PESFillGrid(ByVal field As String) As DataTable
        Dim DT As New DataTable
        ' Rows.Add below fills values by position, so Key must stay the first column and Value the
        ' second.
        DT.Columns.Add("Key", GetType(String))
        DT.Columns.Add("Value", GetType(String))
        ' A Nothing field compares like an empty string in Visual Basic, so it matches no Case and
        ' also yields an empty table.
        Select Case field
            Case "S_SectionUse"
                ' Rows appear in the order they are added, and that order is what a bound list
                ' shows.
                DT.Rows.Add("C", "Combined")
                DT.Rows.Add("F", "Foul")
                DT.Rows.Add("S", "Surface Water")
                DT.Rows.Add("T", "Trade Effluent")
                DT.Rows.Add("W", "Watercourse (effluent)")
                DT.Rows.Add("X", "Other (State in Comments field)")
                DT.Rows.Add("Z", "Not known")
            Case "S_PipeShape"
                ' Descriptions mix English and Spanish. They are returned exactly as written, so
                ' any text change here shows directly to users.
                DT.Rows.Add("A", "circular")
                DT.Rows.Add("B", "rectangular")
                DT.Rows.Add("C", "huevo")
                DT.Rows.Add("D", "U-hilo")
                DT.Rows.Add("E", "arco")
                DT.Rows.Add("F", "Oval")
                DT.Rows.Add("Z", "otra")
            Case "S_PipeMaterial"
                ' These keys are neither sorted nor all two letters long. "AX" comes second and
                ' the single-letter "Z" sits in the middle, so a caller that needs code order must
                ' sort for itself.
                DT.Rows.Add("AA", "Amianto - cemento")
                DT.Rows.Add("AX", "PVC-U")
                DT.Rows.Add("AE", "Arcilla")
                DT.Rows.Add("AB", "Bitumen")
                DT.Rows.Add("AD", "Ladrillos")
                DT.Rows.Add("Z", "Otros materiales")

                DT.Rows.Add("AG", "Mormigón")
                DT.Rows.Add("AC", "Fibra de alquitrán")
                DT.Rows.Add("AF", "Mortero de cemento")
                DT.Rows.Add("AH", "Hormigón armado")
                DT.Rows.Add("AI", "Hormigón pulverizado")
                DT.Rows.Add("AJ", "Segmentos de hormigón")
                DT.Rows.Add("AK", "Cemento reforzado con fibra")
                DT.Rows.Add("AL", "Plásticos reforzados con fibra")
                DT.Rows.Add("AM", "Fundición")
                DT.Rows.Add("AP", "Acero")
                DT.Rows.Add("AT", "Epoxi")
                DT.Rows.Add("AU", "Poliéster")
                DT.Rows.Add("AV", "Polietileno")
                DT.Rows.Add("AW", "Polipropileno")
                DT.Rows.Add("AZ", "Material no identificado")
            Case "S_PipeDia"
                ' Key and Value hold the same numeric text. Sorting either column as a string
                ' would put "1000" ahead of "125".
                DT.Rows.Add("80", "80")
                DT.Rows.Add("100", "100")
                DT.Rows.Add("125", "125")
                DT.Rows.Add("150", "150")
                DT.Rows.Add("200", "200")
                DT.Rows.Add("250", "250")
                DT.Rows.Add("300", "300")
                DT.Rows.Add("350", "350")
                DT.Rows.Add("400", "400")
                DT.Rows.Add("450", "450")
                DT.Rows.Add("500", "500")
                DT.Rows.Add("600", "600")
                DT.Rows.Add("700", "700")
                DT.Rows.Add("800", "800")
                DT.Rows.Add("900", "900")
                DT.Rows.Add("1000", "1000")
            Case "S_PipeWidth"
                ' This repeats the 16 diameter values but as its own rows, so editing one list
                ' leaves the other unchanged.
                DT.Rows.Add("80", "80")
                DT.Rows.Add("100", "100")
                DT.Rows.Add("125", "125")
                DT.Rows.Add("150", "150")
                DT.Rows.Add("200", "200")
                DT.Rows.Add("250", "250")
                DT.Rows.Add("300", "300")
                DT.Rows.Add("350", "350")
                DT.Rows.Add("400", "400")
                DT.Rows.Add("450", "450")
                DT.Rows.Add("500", "500")
                DT.Rows.Add("600", "600")
                DT.Rows.Add("700", "700")
                DT.Rows.Add("800", "800")
                DT.Rows.Add("900", "900")
                DT.Rows.Add("1000", "1000")
            Case "S_SectionType"
                DT.Rows.Add("A", "A")
                DT.Rows.Add("B", "B")
                DT.Rows.Add("C", "C")
                DT.Rows.Add("Z", "Not known")
            Case "S_Location"
                DT.Rows.Add("A", "Main road - urban")
                DT.Rows.Add("B", "Main road - suburban")
                DT.Rows.Add("C", "Light Road")
                DT.Rows.Add("D", "Footpath or verger")
                DT.Rows.Add("E", "Fields")
            Case "S_Lining"
                ' Lining keys are two or three characters long ("XXX", "ZZZ"), so a consumer must
                ' not assume a fixed key width.
                DT.Rows.Add("BL", "Bitumen")
                DT.Rows.Add("CL", "Cement")
                DT.Rows.Add("IS", "Soft inversion type liner")
                DT.Rows.Add("PL", "Plastic")
                DT.Rows.Add("RL", "Resin")
                DT.Rows.Add("XXX", "Other")
                DT.Rows.Add("ZZZ", "Not known")
            Case "SI_InspectionDir"
                DT.Rows.Add("D", "Dirección del flujo")
                DT.Rows.Add("U", "Dirección contraria al flujo")
            Case "SI_ReasonOfInspection"
                DT.Rows.Add("A", "Specific problems on the sewer system related to strucutral or service condition defects")
                DT.Rows.Add("B", "Specific problems on the sewer system related to infiltration")
                DT.Rows.Add("C", "Assessment of complete remedial or renovation works")
                DT.Rows.Add("D", "Pre-adoption - normally new sewers for adoption (SfA)")
                DT.Rows.Add("E", "Pre-acceptance - new sewers (direct contract) costructed by sewerage undertakers")
                DT.Rows.Add("F", "Sample survey to determine asset condition")
                DT.Rows.Add("G", "Associated with future capital scheme including Drainage Area Planning")
                DT.Rows.Add("H", "REsurvey for any reason")
                DT.Rows.Add("X", "Other (state in Comments)")
                DT.Rows.Add("Z", "Not known")
            Case "SI_Cleaned"
                DT.Rows.Add("Y", "Yes")
                DT.Rows.Add("N", "No")
                DT.Rows.Add("Z", "Not known")
            Case "SI_Weather"
                ' Weather keys are the strings "1" to "5", not numbers. Comparisons against them
                ' must use text.
                DT.Rows.Add("1", "Dry")
                DT.Rows.Add("2", "Heavy Rain")
                DT.Rows.Add("3", "Light Rain")
                DT.Rows.Add("4", "Showers")
                DT.Rows.Add("5", "Snow")
        End Select
        ' AcceptChanges marks every row Unchanged. Without it, every row would report Added, and
        ' GetChanges or a RowState check would treat the whole list as user edits.
        DT.AcceptChanges()
        Return DT
    End Function

End Class

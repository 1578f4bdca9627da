Imports iTextSharp.text
Imports iTextSharp.text.pdf

''' <summary>
''' The Japanese report (iTextSharp with the built-in CJK font): one block of text per section,
''' header line and then the observations by position.
''' </summary>
Public Class clsDraw_JP

    Private Function cjkFont(ByVal size As Single, ByVal style As Integer) As Font
        Dim bf As BaseFont = BaseFont.CreateFont("HeiseiKakuGo-W5", "UniJIS-UCS2-H", BaseFont.NOT_EMBEDDED)
        Return New Font(bf, size, style)
    End Function

    Private Function cell(ByVal row As DataRow, ByVal column As String) As String
        Try
            If IsDBNull(row(column)) Then Return ""
            Return row(column).ToString
        Catch ex As Exception
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Adds section number linecount with its observations to the open document.
    ''' </summary>
    Public Function draw(ByVal ObservationData() As DataRow, ByVal sectiondata() As DataRow, ByVal doc As iTextSharp.text.Document, ByVal linecount As Integer, ByVal status As status, ByVal logo As String)
        Dim header As Font = cjkFont(12, Font.BOLD)
        Dim normal As Font = cjkFont(9, Font.NORMAL)
        Dim sec As DataRow = sectiondata(0)
        doc.Add(New Paragraph(If(status.InspectionReport, "") & "  " & linecount, header))
        doc.Add(New Paragraph(cell(sec, "S_StartNode") & " - " & cell(sec, "S_EndNode") & "   " & cell(sec, "S_StartStreet") & " " & cell(sec, "S_City"), header))
        doc.Add(New Paragraph(cell(sec, "SI_InspDate") & "   " & cell(sec, "SI_Operator") & "   " & cell(sec, "S_PipeMaterial") & " " & cell(sec, "S_PipeDia"), normal))
        doc.Add(New Paragraph(" ", normal))
        For Each obs As DataRow In ObservationData
            doc.Add(New Paragraph(String.Format("{0,8} m   {1}   {2}", cell(obs, "SO_Position"), cell(obs, "SO_OpCode"), cell(obs, "SO_Text")), normal))
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Writes the Japanese report of the open project (Form1.GetPrintData_JP).
    ''' </summary>
    Public Sub print()
        Form1.GetPrintData_JP(0)
    End Sub

End Class

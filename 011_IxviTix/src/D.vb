''' <summary>
''' Holder of the texts the PDF report puts into the document information: D.Lang.BGTblue is the
''' title, D.Lang.copyright the author.
''' </summary>
Public Class D
    Public Shared ReadOnly Lang As New DLang
End Class

Public Class DLang
    Public ReadOnly BGTblue As String = "WinCan SelviNix Report"
    Public ReadOnly copyright As String = "TORLATIX"
End Class

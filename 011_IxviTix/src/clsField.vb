''' <summary>
''' One column of the section (S_) or inspection (SI_) tables as clsStrings describes it: Key is the
''' column name, Caption the localized header, Length the maximum input length and Type one of
''' "String", "Int", "Double", "List" or "Date".
''' </summary>
Public Class clsField
    Public Key As String = ""
    Public Caption As String = ""
    Public Length As Integer
    Public Type As String = ""
End Class

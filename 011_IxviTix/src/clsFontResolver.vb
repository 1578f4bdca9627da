Imports PdfSharp.Fonts

''' <summary>
''' Hands PdfSharp the TrueType files of the report font. PdfSharp's core build reads fonts only
''' through a resolver where Windows GDI is not there (Mono): the report's "Arial" is served from
''' the system fonts folder, Arial itself where installed, else DejaVu Sans (fonts-dejavu-core).
''' </summary>
Public Class clsFontResolver
    Implements IFontResolver

    Private Shared ReadOnly folders() As String = {Environment.GetFolderPath(Environment.SpecialFolder.Fonts), "/usr/share/fonts/truetype/msttcorefonts", "/usr/share/fonts/truetype/dejavu"}
    Private Shared ReadOnly faces(,) As String = {{"arial.ttf", "DejaVuSans.ttf"}, {"arialbd.ttf", "DejaVuSans-Bold.ttf"}, {"ariali.ttf", "DejaVuSans-Oblique.ttf"}, {"arialbi.ttf", "DejaVuSans-BoldOblique.ttf"}}

    ''' <summary>Sets the resolver once, before the first XFont is made.</summary>
    Public Shared Sub Install()
        If GlobalFontSettings.FontResolver Is Nothing Then GlobalFontSettings.FontResolver = New clsFontResolver
    End Sub

    Public Function ResolveTypeface(ByVal familyName As String, ByVal isBold As Boolean, ByVal isItalic As Boolean) As FontResolverInfo Implements IFontResolver.ResolveTypeface
        Return New FontResolverInfo(CStr(IIf(isBold, 1, 0) + IIf(isItalic, 2, 0)))
    End Function

    Public Function GetFont(ByVal faceName As String) As Byte() Implements IFontResolver.GetFont
        For n As Integer = 0 To 1
            For Each folder As String In folders
                Dim file As String = IO.Path.Combine(folder, faces(CInt(faceName), n))
                If folder <> "" AndAlso IO.File.Exists(file) Then Return IO.File.ReadAllBytes(file)
            Next
        Next
        Return Nothing
    End Function

End Class

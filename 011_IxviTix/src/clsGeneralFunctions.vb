''' <summary>
''' Turns a stored code into the text shown on the OSD. The lists are the ones clsStrings keeps for
''' the pick lists (Dandas_FillGrid, BENE_FillGrid); a code that is not in the list is shown as it
''' is.
''' </summary>
Public Class clsGeneralFunctions

    ''' <summary>
    ''' Each lookup asks this instance for the pick list again by column name, then scans it row by
    ''' row.
    ''' </summary>
    Private strs As New clsStrings

    ''' <summary>
    ''' Compares the code and each row's Key as text, so an Integer 3 matches Key "3". The first
    ''' matching row wins. DBNull or Nothing gives "", and an unknown code such as "XY" comes back
    ''' as "XY".
    ''' </summary>
    Private Function lookup(ByVal list As DataTable, ByVal code As Object) As String
        If IsDBNull(code) OrElse IsNothing(code) Then Return ""
        For Each row As DataRow In list.Rows
            If row("Key").ToString = code.ToString Then Return row("Value").ToString
        Next
        Return code.ToString
    End Function

    Public Function dandasMaterial(ByVal code As Object) As String
        Return lookup(strs.Dandas_FillGrid("SI_Material"), code)
    End Function

    ''' <summary>
    ''' Profile codes are looked up in the list kept for the SI_Spare2 column.
    ''' </summary>
    Public Function dandasProfil(ByVal code As Object) As String
        Return lookup(strs.Dandas_FillGrid("SI_Spare2"), code)
    End Function

    Public Function dandasDir(ByVal code As Object) As String
        Return lookup(strs.Dandas_FillGrid("SI_InspectionDir"), code)
    End Function

    Public Function dandasInUse(ByVal code As Object) As String
        Return lookup(strs.Dandas_FillGrid("SI_InUse"), code)
    End Function

    Public Function dandasSystem(ByVal code As Object) As String
        Return lookup(strs.Dandas_FillGrid("S_System"), code)
    End Function

    Public Function dandasCleaned(ByVal code As Object) As String
        Return lookup(strs.Dandas_FillGrid("SI_Cleaned"), code)
    End Function

    Public Function dandasWeather(ByVal code As Object) As String
        Return lookup(strs.Dandas_FillGrid("SI_Weather"), code)
    End Function

    ''' <summary>
    ''' The NEN functions read the BENE lists, keyed by section (S_) columns, not the Dandas ones.
    ''' </summary>
    Public Function NENMaterial(ByVal code As Object) As String
        Return lookup(strs.BENE_FillGrid("S_PipeMaterial"), code)
    End Function

    Public Function NENShape(ByVal code As Object) As String
        Return lookup(strs.BENE_FillGrid("S_PipeShape"), code)
    End Function

    Public Function NENUse(ByVal code As Object) As String
        Return lookup(strs.BENE_FillGrid("S_SectionUse"), code)
    End Function

    Public Function NENType(ByVal code As Object) As String
        Return lookup(strs.BENE_FillGrid("S_SectionType"), code)
    End Function
End Class

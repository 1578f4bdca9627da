' Looks up the shared Documents folder through the shell's SHGetFolderPath and builds a named
' subfolder beneath it, creating the subfolder when absent. Both methods report failure with an
' empty path rather than an exception.
Imports System.Runtime.InteropServices
Imports System.Text

Class clsWinAPI

    ''' <summary>
    ''' The caller must give the StringBuilder a capacity of at least MAX_PATH characters, since the
    ''' shell writes the path into it.
    ''' </summary>
    <DllImport("shell32.dll", EntryPoint:="SHGetFolderPath")> _
    Private Shared Function SHGetFolderPath(ByVal hwndOwner As IntPtr, _
                                            ByVal nFolder As UInteger, _
                                            ByVal hToken As IntPtr, _
                                            ByVal dwFlags As UInteger, _
                                            <Out()> ByVal pszPath As StringBuilder) As Integer
    End Function

    Private Const MAX_PATH As Integer = 260
    Private Const CSIDL_COMMON_APPDATA As UInteger = 35     ' Common Application Data (All Users)
    Private Const CSIDL_COMMON_DOCUMENTS As UInteger = 46   ' All Users\Documents
    Private Const SHGFP_TYPE_CURRENT As UInteger = 0        ' Current value of shell folder
    Private Const SHGFP_TYPE_DEFAULT As UInteger = 1        ' Default value of shell folder

    ' HRESULT codes
    Public Const S_OK As UInteger = 0
    Public Const S_FALSE As UInteger = 1
    Public Const E_FAIL As UInteger = &H80004005UI
    Public Const E_INVALIDARG As UInteger = &H80070057UI


    ''' <summary>
    ''' Sets path and returns True only when the call returns S_OK. Any other HRESULT, S_FALSE
    ''' included, or an exception from the call sets path to "" and returns False.
    ''' </summary>
    Public Shared Function GetCommonDocumentsFolder(ByRef path As String) As Boolean
        Dim output As New StringBuilder(MAX_PATH)
        Try
            Dim result As Integer = SHGetFolderPath(IntPtr.Zero, CSIDL_COMMON_DOCUMENTS, IntPtr.Zero, SHGFP_TYPE_CURRENT, output)
            If (result = S_OK) Then
                path = output.ToString()
                Return True
            End If
        Catch ex As Exception
        End Try
        path = ""
        Return False
    End Function

    ''' <summary>
    ''' Returns "" when the Documents folder cannot be found. The result is assigned before the
    ''' directory is created, so if CreateDirectory throws, the exception is swallowed and the
    ''' combined path is still returned.
    ''' </summary>
    Function getTORLATIXDocumentFolder(ByVal Company_Name As String) As String
        getTORLATIXDocumentFolder = ""
        Try
            Dim other_documents As String
            Dim success As Boolean
            success = clsWinAPI.GetCommonDocumentsFolder(other_documents)
            If Not success Then
                Debug.WriteLine("Directory for Documents not found")
            Else
                getTORLATIXDocumentFolder = IO.Path.Combine(other_documents, Company_Name)
                If Not IO.Directory.Exists(getTORLATIXDocumentFolder) Then
                    IO.Directory.CreateDirectory(getTORLATIXDocumentFolder)
                End If
            End If
        Catch ex As Exception

        End Try
    End Function

End Class

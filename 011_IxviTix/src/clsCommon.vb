' Looks up the shared all-users Documents folder through the shell32 SHGetFolderPath function and
' hands the path back by reference, with a Boolean to report success. The native call writes into
' a StringBuilder sized to the 260-character MAX_PATH limit and asks for the folder's current
' location. Only a zero result counts as success. Any other code, or any exception from the call,
' leaves the path empty and returns False.
Imports System.Runtime.InteropServices

Public Class clsCommon
    <DllImport("shell32.dll", EntryPoint:="SHGetFolderPath")> _
    Private Shared Function SHGetFolderPath(ByVal hwndOwner As IntPtr, ByVal nFolder As UInt32, ByVal hToken As IntPtr, _
            ByVal dwFlags As UInt32, <Out()> ByVal pszPath As System.Text.StringBuilder) As Integer
    End Function

    Private Const MAX_PATH As Integer = 260
    Private Const CSIDL_COMMON_APPDATA As UInt32 = &H23
    Private Const CSIDL_COMMON_DOCUMENTS As UInt32 = &H2E
    Private Const SHGFP_TYPE_CURRENT As UInt32 = &H0   ' current value for user, verify it exists
    Private Const SHGFP_TYPE_DEFAULT As UInt32 = &H1   ' default value, may not exist

    Public Const S_OK As UInt32 = &H0        ' Success
    Public Const S_FALSE As UInt32 = &H1        ' The folder does not exist
    Public Const E_FAIL As UInt32 = &H80004005UI   ' Failure
    Public Const E_INVALIDARG As UInt32 = &H80070057UI ' The parameter is incorrect 
    Public Shared Function GetCommonDocumentsFolder(ByRef path As String) As Boolean

        Dim sb As New System.Text.StringBuilder(MAX_PATH)
        Try
            Dim hr As Integer = SHGetFolderPath(IntPtr.Zero, CSIDL_COMMON_DOCUMENTS, IntPtr.Zero, SHGFP_TYPE_CURRENT, sb)

            ' A nonzero code such as S_FALSE falls through to the empty-path failure below.
            If hr = S_OK Then
                path = sb.ToString()
                Return True
            End If
        Catch
        End Try

        path = "" 'Init with empty 
        Return False
    End Function
End Class

Imports System.Runtime.InteropServices

''' <summary>
''' Hands a file to the system's mail program as an attachment of a new message (Simple MAPI,
''' mapi32.dll), which the user then addresses and sends.
''' </summary>
Public Class clsMapi

    ''' <summary>
    ''' Sequential layout with ANSI strings makes the marshaller pass these fields in declared order
    ''' as the MAPI message struct, so the field order must not change.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, CharSet:=CharSet.Ansi)>
    Private Class MapiMessage
        Public reserved As Integer
        Public subject As String
        Public noteText As String
        Public messageType As String
        Public dateReceived As String
        Public conversationID As String
        Public flags As Integer
        ''' <summary>
        ''' The originator and recipient pointers stay zero and recipCount 0, so the message has no
        ''' addressees until the user adds them.
        ''' </summary>
        Public originator As IntPtr
        Public recipCount As Integer
        Public recips As IntPtr
        Public fileCount As Integer
        Public files As IntPtr
    End Class

    <StructLayout(LayoutKind.Sequential, CharSet:=CharSet.Ansi)>
    Private Class MapiFileDesc
        Public reserved As Integer
        Public flags As Integer
        Public position As Integer
        Public path As String
        Public name As String
        Public type As IntPtr
    End Class

    Private Const MAPI_LOGON_UI As Integer = &H1
    Private Const MAPI_DIALOG As Integer = &H8

    <DllImport("MAPI32.DLL", CharSet:=CharSet.Ansi)>
    Private Shared Function MAPISendMail(ByVal session As IntPtr, ByVal hwnd As IntPtr, ByVal message As MapiMessage, ByVal flags As Integer, ByVal reserved As Integer) As Integer
    End Function

    ''' <summary>
    ''' Returns the MAPI result, 0 when the mail dialog was shown and closed.
    ''' </summary>
    Public Function SendMail(ByVal file As String, ByVal subject As String) As Integer
        Dim desc As New MapiFileDesc
        ' A position of -1 tells MAPI not to place the attachment at a character position in the
        ' note text.
        desc.position = -1
        desc.path = file
        desc.name = IO.Path.GetFileName(file)
        Dim size As Integer = Marshal.SizeOf(GetType(MapiFileDesc))
        ' files is a raw pointer, so the descriptor is copied into unmanaged memory first. False
        ' is used because the block is fresh and holds nothing to free.
        Dim ptr As IntPtr = Marshal.AllocHGlobal(size)
        Try
            Marshal.StructureToPtr(desc, ptr, False)
            Dim msg As New MapiMessage
            msg.subject = subject
            msg.noteText = ""
            msg.fileCount = 1
            msg.files = ptr
            ' A zero session lets MAPI log on itself, with a logon prompt if needed. A zero window
            ' means the dialog has no owner.
            Return MAPISendMail(IntPtr.Zero, IntPtr.Zero, msg, MAPI_LOGON_UI Or MAPI_DIALOG, 0)
        Finally
            ' Frees the ANSI copies of path and name before the block that points to them. Finally
            ' runs even when the call throws, such as when mapi32.dll is missing.
            Marshal.DestroyStructure(ptr, GetType(MapiFileDesc))
            Marshal.FreeHGlobal(ptr)
        End Try
    End Function

End Class

''' <summary>
''' Kept for backward compatibility.
''' </summary>
Public Class clsValuelist

    ''' <summary>
    ''' A Visual Basic Collection, whose indexes start at 1, not 0.
    ''' </summary>
    Public vlInstance As New Collection

End Class

''' <summary>
''' Placeholder form with no controls, only its size and name.
''' </summary>
Public Class frmSpecialFieldsJapan

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()


        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub
End Class

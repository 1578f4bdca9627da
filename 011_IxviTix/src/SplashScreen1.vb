''' <summary>
''' Fills Label1 with a fixed title over the application version when the splash form loads.
''' </summary>
Public NotInheritable Class SplashScreen1

    Private Sub SplashScreen1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Label1.Text = "WinCan SelviNix" & vbNewLine & "Version " & Application.ProductVersion
    End Sub

End Class

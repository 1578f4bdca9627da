' At startup, puts the splash screen's label inside its picture box, ignoring any failure.
Namespace My
    Partial Class MyApplication

        Private Sub MyApplication_Startup(ByVal sender As Object, ByVal e As Microsoft.VisualBasic.ApplicationServices.StartupEventArgs) Handles Me.Startup
            Try
                ' The label's position now counts from the picture box's corner.
                My.Forms.SplashScreen1.Label1.Parent = My.Forms.SplashScreen1.PictureBox1
            Catch ex As Exception

            End Try

        End Sub

    End Class

End Namespace

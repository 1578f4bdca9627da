''' <summary>
''' Moves the main form's live video into a larger window: when shown, it points Form1.Grabber's
''' output at PictureBoxVideo2, and the close button or a click on the picture points it back at
''' Form1.picLiveVideo, clears Form1's mask and line flags, and closes.
''' </summary>
Public Class frmVideo
    Public picbox As New PictureBox

    Private Sub ButtonClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonClose.Click
        Try
            Form1.Grabber.StartLiveVideo(Form1.picLiveVideo.Handle)
            Form1.picLiveVideo.Refresh()
            ' Both close paths reset the same Form1 state in the same order, so a change to one
            ' should be made in the other.
            Form1.SectionMaskSet = False
            Form1.WorkMaskSet = False
            Form1.firstline = False
            If Form1.Standard = "JP" Then Form1.OSDJointCounter = False
            If Not IsNothing(Form1.m_WinCanCOMM) Then Form1.m_WinCanCOMM.ExecuteFunction(TORLATIX.WinCanCOMM_V4.WinCanCOMM.Functions.SetOSDTimer, 0, 0, 0, 0)
            Me.Close()
        Catch ex As Exception
        End Try
    End Sub

    Private Sub PictureBoxVideo2_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBoxVideo2.MouseDown
        Try
            Form1.Grabber.StartLiveVideo(Form1.picLiveVideo.Handle)
            ' The 100 ms pause comes before the main picture is redrawn; the close button path has
            ' no pause.
            System.Threading.Thread.Sleep(100)
            Form1.picLiveVideo.Refresh()
            Form1.SectionMaskSet = False
            Form1.WorkMaskSet = False
            Form1.firstline = False
            If Form1.Standard = "JP" Then Form1.OSDJointCounter = False
            If Not IsNothing(Form1.m_WinCanCOMM) Then Form1.m_WinCanCOMM.ExecuteFunction(TORLATIX.WinCanCOMM_V4.WinCanCOMM.Functions.SetOSDTimer, 0, 0, 0, 0)
            Me.Close()
        Catch ex As Exception
        End Try
    End Sub

    Private Sub PictureBoxVideo2_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBoxVideo2.Resize
        Try
        Catch ex As Exception
        End Try
    End Sub

    Private Sub frmVideo_ResizeEnd(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ResizeEnd
    End Sub

    Private Sub frmVideo_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Shown
        Try
            ' Live video now draws here instead of in Form1.picLiveVideo until a close handler
            ' hands it back.
            Form1.Grabber.StartLiveVideo(PictureBoxVideo2.Handle)
            System.Threading.Thread.Sleep(100)
            Me.Refresh()
        Catch ex As Exception

        End Try
    End Sub
End Class

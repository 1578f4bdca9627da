Imports TORLATIX.Tech.Multimedia

''' <summary>
''' Shows the clip (mode 0) or the photo (mode 1) of the active observation of the section grid.
''' The clip plays through clsVideoPlayback in the picture box.
''' </summary>
Public Class frmVideoPlayback
    Inherits System.Windows.Forms.Form

    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents ButtonPlay As System.Windows.Forms.Button
    Friend WithEvents ButtonPause As System.Windows.Forms.Button
    Friend WithEvents ButtonClose As System.Windows.Forms.Button
    Private owner As Form1
    Private mode As Integer
    Private player As clsVideoPlayback

    Public Sub New(ByVal owner As Form1, ByVal mode As Integer)
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.ButtonPlay = New System.Windows.Forms.Button
        Me.ButtonPause = New System.Windows.Forms.Button
        Me.ButtonClose = New System.Windows.Forms.Button
        Me.SuspendLayout()
        Me.PictureBox1.Location = New System.Drawing.Point(10, 10)
        Me.PictureBox1.Size = New System.Drawing.Size(720, 540)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureBox1.BackColor = System.Drawing.Color.Black
        Me.PictureBox1.Name = "PictureBox1"
        Me.ButtonPlay.Location = New System.Drawing.Point(10, 560)
        Me.ButtonPlay.Size = New System.Drawing.Size(120, 50)
        Me.ButtonPlay.Name = "ButtonPlay"
        Me.ButtonPlay.Text = ">"
        Me.ButtonPause.Location = New System.Drawing.Point(140, 560)
        Me.ButtonPause.Size = New System.Drawing.Size(120, 50)
        Me.ButtonPause.Name = "ButtonPause"
        Me.ButtonPause.Text = "||"
        Me.ButtonClose.Location = New System.Drawing.Point(610, 560)
        Me.ButtonClose.Size = New System.Drawing.Size(120, 50)
        Me.ButtonClose.Name = "ButtonClose"
        Me.ButtonClose.Text = "X"
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.ButtonPlay)
        Me.Controls.Add(Me.ButtonPause)
        Me.Controls.Add(Me.ButtonClose)
        Me.ClientSize = New System.Drawing.Size(740, 620)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "frmVideoPlayback"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.ResumeLayout(False)
        Me.owner = owner
        Me.mode = mode
        ButtonPlay.Visible = (mode = 0)
        ButtonPause.Visible = (mode = 0)
    End Sub

    ''' <summary>
    ''' The stored name of the active observation's clip or photo, in the project's Video or Picture
    ''' folder unless it is a full path.
    ''' </summary>
    Public Function MediaFile() As String
        Dim row As Infragistics.Win.UltraWinGrid.UltraGridRow = owner.UltraGridSec.ActiveRow
        Dim name As String
        If mode = 0 Then
            name = row.Cells("SO_ClipFileName1").Value.ToString
            If IO.Path.IsPathRooted(name) Then Return name
            Return owner.currentproject & "\Video\" & name
        End If
        name = row.Cells("SO_PhotoFileName1").Value.ToString
        If IO.Path.IsPathRooted(name) Then Return name
        Return owner.currentprojectfotos & "\" & name
    End Function

    Private Sub frmVideoPlayback_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        Try
            Dim file As String = MediaFile()
            Me.Text = IO.Path.GetFileName(file)
            If mode = 1 Then
                Using img As Image = Image.FromStream(New IO.MemoryStream(IO.File.ReadAllBytes(file)))
                    PictureBox1.Image = New Bitmap(img)
                End Using
            Else
                player = New clsVideoPlayback
                player.ExecuteFunction(TORLATIX.Tech.Multimedia.enmVPFuncID.idClInit, PictureBox1.Handle.ToString)
                player.ExecuteFunction(TORLATIX.Tech.Multimedia.enmVPFuncID.idClLoadClip, file)
                player.ExecuteFunction(clsVideoPlayback.enmVPFuncID.AVPF_PLAY, Nothing)
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    Private Sub ButtonPlay_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonPlay.Click
        If Not IsNothing(player) Then player.ExecuteFunction(clsVideoPlayback.enmVPFuncID.AVPF_PLAY, Nothing)
    End Sub

    Private Sub ButtonPause_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonPause.Click
        If Not IsNothing(player) Then player.ExecuteFunction(clsVideoPlayback.enmVPFuncID.AVPF_PAUSE, Nothing)
    End Sub

    Private Sub ButtonClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonClose.Click
        Me.Close()
    End Sub

    Private Sub frmVideoPlayback_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        If Not IsNothing(player) Then player.ExecuteFunction(TORLATIX.Tech.Multimedia.enmVPFuncID.idClTerm, Nothing)
    End Sub

End Class

''' <summary>
''' The kinds of question besides the numbered ones (1 delete observation, 2 delete section,
''' 3 record over a clip, 5 leave the video tab, 6 delete project, 8 replace a photo).
''' </summary>
Public Enum WarningSelviNixtype
    licensewarning = 100
End Enum

''' <summary>
''' Yes/no question of the main window. Yes calls back what the caller asked about; No only closes.
''' The licence warning has one button and tells the request code of this machine.
''' </summary>
Public Class frmQuestion

    Private owner As Form1
    Private kind As Integer
    Private row As Integer

    Public Sub New(ByVal owner As Form1, ByVal kind As Integer, ByVal row As Integer)
        InitializeComponent()
        Me.owner = owner
        Me.kind = kind
        Me.row = row
        Dim st As status = owner.status
        Select Case kind
            Case 1, 2
                Label1.Text = If(st.deleteQuestion, "Delete?")
            Case 3
                Label1.Text = If(st.OverwriteVideo, "Overwrite the video?")
            Case 5
                Label1.Text = If(st.LeavingProject, "Leave the project?")
            Case 6
                Label1.Text = If(st.QuestionDelete, "Delete the project?")
            Case 8
                Label1.Text = If(st.OverwritePhoto, "Overwrite the photo?")
            Case WarningSelviNixtype.licensewarning
                Label1.Text = If(st.License, "No valid license found.") & vbNewLine & If(st.LicenseCode, "License code:") & " " & New clsMOC().moc()
                ButtonYes.Text = "OK"
                ButtonNo.Visible = False
                ButtonYes.Left = (ClientSize.Width - ButtonYes.Width) \ 2
        End Select
    End Sub

    Private Sub ButtonYes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonYes.Click
        Me.Close()
        Select Case kind
            Case 1
                owner.deleteObs()
            Case 2
                owner.deleteSec()
            Case 3
                owner.recVideo()
            Case 5
                owner.switchToProjectTab()
            Case 6
                owner.moveToDeleted()
            Case 8
                ' nextfield on the photo row takes the photo again once capture is armed
                owner.fotoflag = True
                owner.nextfield(row)
        End Select
    End Sub

    Private Sub ButtonNo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonNo.Click
        Me.Close()
    End Sub

End Class

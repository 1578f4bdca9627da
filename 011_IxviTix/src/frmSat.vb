''' <summary>
''' Lists the observations of the active section (position and text) under the chooseSat caption;
''' a tap selects that observation in the section grid of the main window.
''' </summary>
Public Class frmSat
    Inherits System.Windows.Forms.Form

    Friend WithEvents ListBox1 As System.Windows.Forms.ListBox
    Friend WithEvents ButtonClose As System.Windows.Forms.Button
    Private rows As New List(Of Infragistics.Win.UltraWinGrid.UltraGridRow)

    Public Sub New()
        Me.ListBox1 = New System.Windows.Forms.ListBox
        Me.ButtonClose = New System.Windows.Forms.Button
        Me.SuspendLayout()
        Me.ListBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 16.0!)
        Me.ListBox1.Location = New System.Drawing.Point(10, 10)
        Me.ListBox1.Size = New System.Drawing.Size(600, 380)
        Me.ListBox1.Name = "ListBox1"
        Me.ButtonClose.Font = New System.Drawing.Font("Microsoft Sans Serif", 16.0!, System.Drawing.FontStyle.Bold)
        Me.ButtonClose.Location = New System.Drawing.Point(460, 400)
        Me.ButtonClose.Size = New System.Drawing.Size(150, 60)
        Me.ButtonClose.Name = "ButtonClose"
        Me.ButtonClose.Text = "X"
        Me.Controls.Add(Me.ListBox1)
        Me.Controls.Add(Me.ButtonClose)
        Me.ClientSize = New System.Drawing.Size(620, 470)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "frmSat"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.ResumeLayout(False)
    End Sub

    Private Sub frmSat_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.Text = If(Form1.status.chooseSat, "Observations")
        Try
            Dim active As Infragistics.Win.UltraWinGrid.UltraGridRow = Form1.UltraGridSec.ActiveRow
            If active.HasParent(active.Band.ParentBand) Then active = active.ParentRow
            For Each obs As Infragistics.Win.UltraWinGrid.UltraGridRow In active.ChildBands(0).Rows
                rows.Add(obs)
                ListBox1.Items.Add(obs.Cells("SO_Position").Text & " m  " & obs.Cells("SO_Text").Text)
            Next
        Catch ex As Exception
        End Try
    End Sub

    Private Sub ListBox1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListBox1.Click
        If ListBox1.SelectedIndex < 0 Then Exit Sub
        Try
            Form1.UltraGridSec.ActiveRow = rows(ListBox1.SelectedIndex)
        Catch ex As Exception
        End Try
        Me.Close()
    End Sub

    Private Sub ButtonClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonClose.Click
        Me.Close()
    End Sub

End Class

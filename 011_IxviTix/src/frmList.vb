''' <summary>
''' Large list of the saved remarks (Resources\Lists\GENREMARK.txt, the keyboard's list) for the
''' touch screen. A tap puts the remark into the keyboard f and closes the list.
''' </summary>
Public Class frmList
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' f has to be set by the caller before the list is tapped. Otherwise the write in
    ''' ListBox1_Click throws, the error is swallowed, and the list still closes.
    ''' </summary>
    Public f As frmKeyboard
    Friend WithEvents ListBox1 As System.Windows.Forms.ListBox
    Friend WithEvents ButtonClose As System.Windows.Forms.Button

    Public Sub New()
        Me.ListBox1 = New System.Windows.Forms.ListBox
        Me.ButtonClose = New System.Windows.Forms.Button
        Me.SuspendLayout()
        Me.ListBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 18.0!)
        Me.ListBox1.Location = New System.Drawing.Point(10, 10)
        Me.ListBox1.Size = New System.Drawing.Size(600, 400)
        Me.ListBox1.Name = "ListBox1"
        Me.ButtonClose.Font = New System.Drawing.Font("Microsoft Sans Serif", 18.0!, System.Drawing.FontStyle.Bold)
        Me.ButtonClose.Location = New System.Drawing.Point(460, 420)
        Me.ButtonClose.Size = New System.Drawing.Size(150, 60)
        Me.ButtonClose.Name = "ButtonClose"
        Me.ButtonClose.Text = "X"
        Me.Controls.Add(Me.ListBox1)
        Me.Controls.Add(Me.ButtonClose)
        Me.ClientSize = New System.Drawing.Size(620, 490)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "frmList"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.TopMost = True
        Me.ResumeLayout(False)
    End Sub

    Private Sub frmList_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            ' The path is taken relative to the program folder, not the working directory.
            Dim file As String = Application.StartupPath & "\Resources\Lists\GENREMARK.txt"
            If IO.File.Exists(file) Then
                ' Encoding.Default is the system ANSI code page. Empty lines are left out, and a
                ' missing or unreadable file just leaves the list empty without any message.
                For Each line As String In IO.File.ReadAllLines(file, System.Text.Encoding.Default)
                    If line.Length > 0 Then ListBox1.Items.Add(line)
                Next
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub ListBox1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListBox1.Click
        ' A click on the blank area below the items has no selection, so nothing is written and
        ' the list stays open.
        If ListBox1.SelectedIndex < 0 Then Exit Sub
        Try
            f.UltraCombo1.Text = ListBox1.SelectedItem.ToString
        Catch ex As Exception
        End Try
        ' The list closes even when writing into the keyboard failed.
        Me.Close()
    End Sub

    Private Sub ButtonClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonClose.Click
        Me.Close()
    End Sub

End Class

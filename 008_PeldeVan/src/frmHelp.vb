Option Strict Off
''' <summary>
''' The viewer's help window (Button2 on Form1): how the viewer is used.
''' </summary>
Public Class frmHelp
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Anchored on all sides, the help text resizes with the window.
    ''' </summary>
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents ButtonClose As System.Windows.Forms.Button

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.ButtonClose = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'TextBox1
        '
        Me.TextBox1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBox1.Location = New System.Drawing.Point(12, 12)
        Me.TextBox1.Multiline = True
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.ReadOnly = True
        Me.TextBox1.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TextBox1.Size = New System.Drawing.Size(460, 250)
        Me.TextBox1.TabIndex = 1
        Me.TextBox1.Text = "The list shows the inspections of the project. A blue name has a video clip." & vbCrLf & vbCrLf & _
            "Double-click an inspection: its clip plays in the player above the list and its report opens on the right." & vbCrLf & vbCrLf & _
            "Buttons below the player, from the left:" & vbCrLf & _
            "- Overview: shows the overview report of the project again." & vbCrLf & _
            "- Help: this window." & vbCrLf & _
            "- Exit: closes the viewer." & vbCrLf & _
            "- Drawing: opens the project drawing (shown only when the project has one)."
        '
        'ButtonClose
        '
        Me.ButtonClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.ButtonClose.Location = New System.Drawing.Point(397, 270)
        Me.ButtonClose.Name = "ButtonClose"
        Me.ButtonClose.Size = New System.Drawing.Size(75, 27)
        Me.ButtonClose.TabIndex = 0
        Me.ButtonClose.Text = "OK"
        '
        'frmHelp
        '
        Me.AcceptButton = Me.ButtonClose
        Me.CancelButton = Me.ButtonClose
        Me.ClientSize = New System.Drawing.Size(484, 309)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.ButtonClose)
        Me.MinimizeBox = False
        Me.MaximizeBox = False
        Me.Name = "frmHelp"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Help"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    ''' <summary>
    ''' Enter and Escape also press this button, as it is both accept and cancel button.
    ''' </summary>
    Private Sub ButtonClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonClose.Click
        Me.Close()
    End Sub
End Class

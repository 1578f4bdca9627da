Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinEditors

''' <summary>
''' Number pad of the touch screen. OK writes the number into the active cell of the grid (on the
''' observation grid into Value and Value_Key, then validates) or into the distance editor. The
''' distance pad that insertDistance opens (its title is the unit, "[m]" or "[feet]", or flag 1 for
''' the J-button text) then stores the waiting observation.
''' </summary>
Public Class frmNumPad
    Inherits System.Windows.Forms.Form

    Private formmain As Form1
    Private grid1 As UltraGrid
    Private editor1 As UltraTextEditor
    ''' <summary>
    ''' A value of 1 makes OK on the distance editor store the waiting observation, whatever the
    ''' title is.
    ''' </summary>
    Private flag As Integer
    Private title As String
    ' the number shown at the start is replaced by the first key
    Private typed As Boolean
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents ButtonOK As System.Windows.Forms.Button
    Friend WithEvents ButtonCancel As System.Windows.Forms.Button
    Friend WithEvents ButtonBack As System.Windows.Forms.Button
    Friend WithEvents ButtonClear As System.Windows.Forms.Button

    Private Sub InitializeComponent()
        Me.TextBox1 = New System.Windows.Forms.TextBox
        Me.ButtonOK = New System.Windows.Forms.Button
        Me.ButtonCancel = New System.Windows.Forms.Button
        Me.ButtonBack = New System.Windows.Forms.Button
        Me.ButtonClear = New System.Windows.Forms.Button
        Me.SuspendLayout()
        Me.TextBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 24.0!, System.Drawing.FontStyle.Bold)
        Me.TextBox1.Location = New System.Drawing.Point(10, 10)
        Me.TextBox1.Size = New System.Drawing.Size(340, 44)
        Me.TextBox1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TextBox1.Name = "TextBox1"
        Me.Controls.Add(Me.TextBox1)
        ' 7 8 9 / 4 5 6 / 1 2 3 / 0 , -
        Dim keys() As String = {"7", "8", "9", "4", "5", "6", "1", "2", "3", "0", Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator, "-"}
        For i As Integer = 0 To keys.Length - 1
            Dim b As New System.Windows.Forms.Button
            b.Font = New System.Drawing.Font("Microsoft Sans Serif", 20.0!, System.Drawing.FontStyle.Bold)
            b.Text = keys(i)
            b.Name = "ButtonN" & i
            b.Size = New System.Drawing.Size(80, 70)
            b.Location = New System.Drawing.Point(10 + (i Mod 3) * 85, 64 + (i \ 3) * 75)
            AddHandler b.Click, AddressOf digit_Click
            Me.Controls.Add(b)
        Next
        SetButton(Me.ButtonBack, "ButtonBack", "<-", 265, 64)
        SetButton(Me.ButtonClear, "ButtonClear", "C", 265, 139)
        SetButton(Me.ButtonCancel, "ButtonCancel", "X", 265, 214)
        SetButton(Me.ButtonOK, "ButtonOK", "OK", 265, 289)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(360, 370)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.KeyPreview = True
        Me.Name = "frmNumPad"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.TopMost = True
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    ''' <summary>
    ''' The side column sits at x = 265 with the same 75-pixel rows as the digit grid, so Back, C, X
    ''' and OK line up with the four digit rows.
    ''' </summary>
    Private Sub SetButton(ByVal b As System.Windows.Forms.Button, ByVal name As String, ByVal text As String, ByVal x As Integer, ByVal y As Integer)
        b.Font = New System.Drawing.Font("Microsoft Sans Serif", 20.0!, System.Drawing.FontStyle.Bold)
        b.Name = name
        b.Text = text
        b.Size = New System.Drawing.Size(85, 70)
        b.Location = New System.Drawing.Point(x, y)
        Me.Controls.Add(b)
    End Sub

    ''' <summary>
    ''' When both a grid and an editor are passed, only the grid is used. If the grid has no active
    ''' cell, the exception is swallowed and the box starts empty.
    ''' </summary>
    Public Sub New(ByVal owner As Form1, ByVal title As String, ByVal grid As UltraGrid, ByVal editor As UltraTextEditor, ByVal flag As Integer)
        InitializeComponent()
        formmain = owner
        grid1 = grid
        editor1 = editor
        Me.flag = flag
        Me.title = title
        Me.Text = title
        Try
            If Not IsNothing(grid) Then
                TextBox1.Text = grid.ActiveCell.Text
            ElseIf Not IsNothing(editor) Then
                TextBox1.Text = editor.Text
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub digit_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        ' For example, a cell showing "12" becomes "5" when 5 is pressed, then "53" when 3
        ' follows.
        If Not typed Then TextBox1.Text = ""
        typed = True
        TextBox1.Text &= CType(sender, System.Windows.Forms.Button).Text
    End Sub

    Private Sub ButtonBack_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonBack.Click
        ' Backspace also counts as typing, so "12" then <- gives "1", and a following 5 gives "15"
        ' instead of replacing the number.
        typed = True
        If TextBox1.Text.Length > 0 Then TextBox1.Text = TextBox1.Text.Substring(0, TextBox1.Text.Length - 1)
    End Sub

    Private Sub ButtonClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonClear.Click
        TextBox1.Text = ""
    End Sub

    Private Sub ButtonCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCancel.Click
        Me.Close()
    End Sub

    Private Sub frmNumPad_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' KeyPreview lets the form see Enter and Esc before the text box does.
        If e.KeyCode = System.Windows.Forms.Keys.Enter Then ButtonOK.PerformClick()
        If e.KeyCode = System.Windows.Forms.Keys.Escape Then Me.Close()
    End Sub

    Private Sub ButtonOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOK.Click
        Dim number As Double
        ' The number is parsed with the current culture, matching the decimal key on the pad. A
        ' rejected entry turns the box red and keeps the pad open. The raw text, not the parsed
        ' number, is what gets written below.
        If Not Double.TryParse(TextBox1.Text, Globalization.NumberStyles.Float, Globalization.CultureInfo.CurrentCulture, number) Then
            TextBox1.BackColor = Color.Red
            Exit Sub
        End If
        Try
            If Not IsNothing(grid1) Then
                If grid1.Name = "UltraGridObs" Then
                    ' On the observation grid, Value and Value_Key both receive the same typed
                    ' text before validation runs.
                    grid1.ActiveCell.Row.Cells("Value").Value = TextBox1.Text
                    grid1.ActiveCell.Row.Cells("Value_Key").Value = TextBox1.Text
                    Me.Close()
                    formmain.validate()
                Else
                    grid1.ActiveCell.Value = TextBox1.Text
                    Me.Close()
                    ' Only the SO_Position column passes the parsed number on, keyed by the row's
                    ' SO_ID.
                    If grid1.ActiveCell.Column.Key = "SO_Position" Then formmain.updateObsPosition(grid1.ActiveCell.Row.Cells("SO_ID").Text, number)
                End If
            ElseIf Not IsNothing(editor1) Then
                editor1.Text = TextBox1.Text
                Me.Close()
                ' Or evaluates both sides, so a Nothing title throws even when flag is 1 and ends
                ' in the Catch. A title such as "[m]" or "[feet]" triggers the insert.
                If flag = 1 Or title.StartsWith("[") Then
                    formmain.insertObservation(formmain.currentprojectDB, formmain.currentprojectName + ".mdb", formmain.cS.sectionInspectionID, flag)
                End If
            End If
        Catch ex As Exception
            ' Any failure only closes the pad, with no message.
            Me.Close()
        End Try
    End Sub

End Class

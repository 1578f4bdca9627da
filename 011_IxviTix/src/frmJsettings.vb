' Edits settings kept in the Jet database Resources\Settings.mdb under the application's startup
' folder. On load, each button in TableLayoutPanel1 takes its caption from the JButtons row whose
' Name equals the button name without "ButtonJ", and each control in TableLayoutPanel2 takes its
' text from the JOSD row with its full name. A green back color marks the selected button: every
' ButtonJ handler clears green through toggleButtons, then paints itself. Button1 saves, and what
' it saves depends on the tab. On TabPage1 it writes TextBox1 into the selected button's
' Description; on any other tab it writes each TableLayoutPanel2 control's text into Wert.
Imports System.Data.OleDb

Public Class frmJSettings
    ''' <summary>
    ''' Every ButtonJ click handler here follows this order: clear first, then paint. Among the
    ''' buttons in TableLayoutPanel1, only the clicked one stays green, and that is the marker
    ''' Button1_Click looks for.
    ''' </summary>
    Private Sub ButtonJ1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonJ1.Click
        toggleButtons()
        Me.ButtonJ1.BackColor = Color.Green
    End Sub

    Private Sub ButtonJ2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonJ2.Click
        toggleButtons()
        Me.ButtonJ2.BackColor = Color.Green
    End Sub

    Private Sub ButtonJ3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonJ3.Click
        toggleButtons()
        Me.ButtonJ3.BackColor = Color.Green
    End Sub

    Private Sub ButtonJ4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonJ4.Click
        toggleButtons()
        Me.ButtonJ4.BackColor = Color.Green
    End Sub

    Private Sub ButtonJ5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonJ5.Click
        toggleButtons()
        Me.ButtonJ5.BackColor = Color.Green
    End Sub

    Private Sub ButtonJ6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonJ6.Click
        toggleButtons()
        Me.ButtonJ6.BackColor = Color.Green
    End Sub

    Private Sub ButtonJ7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonJ7.Click
        toggleButtons()
        Me.ButtonJ7.BackColor = Color.Green
    End Sub

    Private Sub ButtonJ8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonJ8.Click
        toggleButtons()
        Me.ButtonJ8.BackColor = Color.Green
    End Sub

    Private Sub ButtonJ9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonJ9.Click
        toggleButtons()
        Me.ButtonJ9.BackColor = Color.Green
    End Sub

    Private Sub ButtonJ10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonJ10.Click
        toggleButtons()
        Me.ButtonJ10.BackColor = Color.Green
    End Sub

    Private Sub ButtonJ11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonJ11.Click
        toggleButtons()
        Me.ButtonJ11.BackColor = Color.Green
    End Sub

    Private Sub ButtonJ12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonJ12.Click
        toggleButtons()
        Me.ButtonJ12.BackColor = Color.Green
    End Sub

    Private Sub ButtonJ13_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonJ13.Click
        toggleButtons()
        Me.ButtonJ13.BackColor = Color.Green
    End Sub

    Private Sub ButtonJ14_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonJ14.Click
        toggleButtons()
        Me.ButtonJ14.BackColor = Color.Green
    End Sub

    Private Sub ButtonJ15_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonJ15.Click
        toggleButtons()
        Me.ButtonJ15.BackColor = Color.Green
    End Sub

    Private Sub ButtonJ16_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonJ16.Click
        toggleButtons()
        Me.ButtonJ16.BackColor = Color.Green
    End Sub

    Private Sub ButtonJ18_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonJ18.Click
        toggleButtons()
        Me.ButtonJ18.BackColor = Color.Green
    End Sub

    Private Sub ButtonJ19_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonJ19.Click
        toggleButtons()
        Me.ButtonJ19.BackColor = Color.Green
    End Sub

    Private Sub ButtonJ20_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonJ20.Click
        toggleButtons()
        Me.ButtonJ20.BackColor = Color.Green
    End Sub

    Private Sub ButtonJ21_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonJ21.Click
        toggleButtons()
        Me.ButtonJ21.BackColor = Color.Green
    End Sub

    Private Sub ButtonJ22_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonJ22.Click
        toggleButtons()
        Me.ButtonJ22.BackColor = Color.Green
    End Sub

    Private Sub ButtonJ23_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonJ23.Click
        toggleButtons()
        Me.ButtonJ23.BackColor = Color.Green
    End Sub

    Private Sub ButtonJ24_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonJ24.Click
        toggleButtons()
        Me.ButtonJ24.BackColor = Color.Green
    End Sub

    Private Sub ButtonJ25_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonJ25.Click
        toggleButtons()
        Me.ButtonJ25.BackColor = Color.Green
    End Sub

    Private Sub ButtonJ26_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonJ26.Click
        toggleButtons()
        Me.ButtonJ26.BackColor = Color.Green
    End Sub

    Private Sub ButtonJ27_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonJ27.Click
        toggleButtons()
        Me.ButtonJ27.BackColor = Color.Green
    End Sub
    Private Sub ButtonJ84_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonJ84.Click
        toggleButtons()
        Me.ButtonJ84.BackColor = Color.Green
    End Sub


    ''' <summary>
    ''' Clears TextBox1 so a description typed for the previous button is not saved against the new
    ''' one. Then it resets every green Button in TableLayoutPanel1. Any exception ends the loop
    ''' silently, leaving later buttons as they were.
    ''' </summary>
    Public Sub toggleButtons()
        Try
            Me.TextBox1.Clear()
            For Each c As Control In Me.TableLayoutPanel1.Controls
                ' The exact type comparison skips controls whose type derives from Button.
                If c.GetType Is GetType(Button) And c.BackColor = Color.Green Then
                    ' This fixed color is the unselected state; buttons already in some other
                    ' non-green color are left alone.
                    c.BackColor = Color.FromArgb(240, 246, 254)
                    c.Update()
                    c.Refresh()
                End If
            Next
        Catch ex As Exception

        End Try
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' The branch is chosen by the tab page's Name string, so renaming the page sends every
        ' save to the JOSD branch.
        If Me.TabControl1.SelectedTab.Name = "TabPage1" Then

            Me.TextBox1.Visible = True
            ' Failures in this branch are swallowed, while the Else branch shows them in a message
            ' box.
            Try
                For Each c As Control In Me.TableLayoutPanel1.Controls
                    If c.GetType Is GetType(Button) And c.BackColor = Color.Green Then
                        Dim b As String = c.Name
                        ' For example, "ButtonJ12" becomes "12", the key matched against the Name
                        ' column of JButtons.
                        b = b.Replace("ButtonJ", "")
                        Dim da As New OleDb.OleDbDataAdapter
                        ' A new connection is opened for each green button; Using disposes it even
                        ' when the update throws.
                        Using con As New OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Windows.Forms.Application.StartupPath & "\Resources\Settings.mdb")
                        con.Open()
                        ' OleDb binds "?" parameters by position, so the two AddWithValue calls
                        ' must stay in this order.
                        Dim sql As String = "Update JButtons set Description = ? where Name= ?;"
                        Dim cmd As New OleDb.OleDbCommand(sql, con)
                        cmd.Parameters.AddWithValue("?", Me.TextBox1.Text)
                        cmd.Parameters.AddWithValue("?", b)

                        Dim anz As Integer = cmd.ExecuteNonQuery
                        con.Close()
                        End Using
                        ' The caption changes whether or not a row matched, so a button without a
                        ' JButtons row shows the new text only until the form reloads.
                        c.Text = Me.TextBox1.Text
                    End If
                Next
            Catch ex As Exception
            End Try
        Else
            Me.TextBox1.Visible = False
            Try
                ' Every control in the panel is written, including labels; a control with no JOSD
                ' row of that Name updates zero rows.
                For Each c As Control In Me.TableLayoutPanel2.Controls
                    Dim controlName As String = c.Name
                    Dim da As New OleDb.OleDbDataAdapter
                    ' An empty NumericUpDown is shown and stored as "0".
                    If c.Text = "" And c.GetType Is GetType(NumericUpDown) Then
                        c.Text = CStr(0)
                    End If
                    Using con As New OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Windows.Forms.Application.StartupPath & "\Resources\Settings.mdb")
                    con.Open()
                    Dim sql As String = "Update JOSD set Wert = ? where Name = ?;"
                    Dim cmd As New OleDb.OleDbCommand(sql, con)
                    cmd.Parameters.AddWithValue("?", c.Text)
                    cmd.Parameters.AddWithValue("?", controlName)

                    Dim anz As Integer = cmd.ExecuteNonQuery
                    con.Close()
                    End Using
                Next

            Catch ex As Exception
                ' The first failure stops the loop, so controls before it are saved and those
                ' after it are not.
                MessageBox.Show(ex.Message)
            End Try
        End If

    End Sub


    ''' <summary>
    ''' Returns the JButtons rows in a table named "Buttons". Returning inside Using still disposes
    ''' the connection. On any exception the function returns Nothing, which the Load handler checks
    ''' for.
    ''' </summary>
    Function readbuttons() As DataSet
        Try
            Dim da As New OleDb.OleDbDataAdapter
            Dim ds As New DataSet
            Using con As New OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Windows.Forms.Application.StartupPath & "\Resources\Settings.mdb")
            con.Open()
            Dim sql As String = "Select * from JButtons;"
            Dim Cmd As New OleDb.OleDbCommand(sql, con)
            Dim adp As OleDb.OleDbDataAdapter = New OleDb.OleDbDataAdapter(Cmd)
            adp.Fill(ds, "Buttons")
            con.Close()
            Return ds
            End Using
        Catch ex As Exception
        End Try
    End Function

    ''' <summary>
    ''' Returns the JOSD rows in a table named "OSD". On failure it returns Nothing, and the Try in
    ''' the Load handler absorbs the error that follows from reading its tables.
    ''' </summary>
    Function readOSD() As DataSet
        Try
            Dim da As New OleDb.OleDbDataAdapter
            Dim ds As New DataSet
            Using con As New OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Windows.Forms.Application.StartupPath & "\Resources\Settings.mdb")
            con.Open()
            Dim sql As String = "Select * from JOSD;"
            Dim Cmd As New OleDb.OleDbCommand(sql, con)
            Dim adp As OleDb.OleDbDataAdapter = New OleDb.OleDbDataAdapter(Cmd)
            adp.Fill(ds, "OSD")
            con.Close()
            Return ds
            End Using
        Catch ex As Exception

        End Try
    End Function

    Private Sub frmJSettings_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim ds As DataSet = readbuttons()
        If ds IsNot Nothing Then
        For Each c As Control In Me.TableLayoutPanel1.Controls
            If c.GetType Is GetType(Button) Then
                Dim controlName As String = c.Name
                controlName = controlName.Replace("ButtonJ", "")

                ' Every row is scanned for every button. If several rows share a Name, the last
                ' one's Description wins; with no match, the designer caption stays.
                For Each row As DataRow In ds.Tables("Buttons").Rows
                    If row.Item("Name") = controlName Then
                        c.Text = row.Item("Description")
                    End If
                Next

            End If
        Next
        End If

        Try
            ds = readOSD()
            For Each c As Control In Me.TableLayoutPanel2.Controls
                Dim controlName As String = c.Name
                For Each row As DataRow In ds.Tables("OSD").Rows
                    ' Unlike the buttons, the full control name is the key here, with no prefix
                    ' removed.
                    If row.Item("Name") = controlName Then
                        c.Text = row.Item("Wert")
                    End If
                Next
            Next

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Keeps TextBox1 visible only on TabPage1, matching the same name test in Button1_Click.
    ''' </summary>
    Private Sub TabControl1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TabControl1.SelectedIndexChanged
        If Me.TabControl1.SelectedTab.Name = "TabPage1" Then
            Me.TextBox1.Visible = True
        Else
            Me.TextBox1.Visible = False
        End If
    End Sub
End Class

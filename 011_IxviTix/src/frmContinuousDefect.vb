' Shows the continuous defects of the current project in a grid and lets the user close one. On
' load, Form1.queryCD reads them from Form1.currentprojectDB and the table is bound to the grid.
' The grid's layout event then hides bookkeeping columns, sets widths and turns "Close" into a
' button column. Pressing a row's button reads that row's ID and Nr, closes this form and passes
' both to Form1.executeClose.
Imports System.Data.OleDb
Public Class frmContinuousDefect
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.Close()
    End Sub
    Private Sub Continuous_Defect_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' Any failure here leaves the grid empty and shows a message.
            Dim dt_allCDs As DataTable = Form1.queryCD(Form1.currentprojectDB, False)
            ' A Nothing result still gets bound on the next line, so the grid stays empty after
            ' the message.
            If dt_allCDs Is Nothing Then MessageBox.Show("Continuous defects could not be loaded.")
            Me.UltraGrid1.DataSource = dt_allCDs
        Catch ex As Exception
            MessageBox.Show("Continuous defects could not be loaded: " & ex.Message)
        End Try
    End Sub

    Private Sub UltraGrid1_InitializeLayout(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.InitializeLayoutEventArgs) Handles UltraGrid1.InitializeLayout
        Try
            ' Each column is looked up by key. A missing key throws, the empty Catch swallows it,
            ' and every setting after it is skipped.
            Me.UltraGrid1.DisplayLayout.Bands(0).Columns("ID").Hidden = True
            Me.UltraGrid1.DisplayLayout.Bands(0).Columns("Pos").Width = 70
            Me.UltraGrid1.DisplayLayout.Bands(0).Columns("Pos").Header.Caption = "m"

            Me.UltraGrid1.DisplayLayout.Bands(0).Columns("SoE").Hidden = True
            Me.UltraGrid1.DisplayLayout.Bands(0).Columns("Nr").Hidden = True
            Me.UltraGrid1.DisplayLayout.Bands(0).Columns("Code").Width = 100
            Me.UltraGrid1.DisplayLayout.Bands(0).Columns("ObsText").Width = 400
            Me.UltraGrid1.DisplayLayout.Bands(0).Columns("Status").Hidden = True
            Me.UltraGrid1.DisplayLayout.Bands(0).Columns("Close").Header.Caption = " "

            ' Showing the button on every row lets ClickCellButton below fire for any defect.
            Me.UltraGrid1.DisplayLayout.Bands(0).Columns("Close").Style = Infragistics.Win.UltraWinGrid.ColumnStyle.Button
            Me.UltraGrid1.DisplayLayout.Bands(0).Columns("Close").ButtonDisplayStyle = Infragistics.Win.UltraWinGrid.ButtonDisplayStyle.Always
            Me.UltraGrid1.DisplayLayout.Bands(0).Columns("Close").Width = 70
        Catch ex As Exception

        End Try
    End Sub

    Private Sub UltraGrid1_ClickCellButton(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.CellEventArgs) Handles UltraGrid1.ClickCellButton
        ' Buttons in other columns are ignored.
        If e.Cell.Column.Key = "Close" Then
            Try
                ' ID and Nr are copied into locals before the form closes. A DBNull value makes
                ' CStr throw, which ends in the Catch message.
                Dim ID As String = CStr(Me.UltraGrid1.Rows(e.Cell.Row.Index).GetCellValue("ID"))
                Dim Nr As String = CStr(Me.UltraGrid1.Rows(e.Cell.Row.Index).GetCellValue("Nr"))
                Me.Close()
                Form1.executeClose(ID, Nr)
            Catch ex As Exception
                MessageBox.Show("The defect could not be closed: " & ex.Message)
            End Try

        End If
    End Sub
End Class

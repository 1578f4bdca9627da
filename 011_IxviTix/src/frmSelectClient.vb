' Lists the clients stored in an Access database in a grid so the user can pick one to load into
' the main form or delete one. On load, loadGrid fills the shared DataTable ds and binds it to the
' grid, and the first row is selected. The grid's layout handler then hides the ID column, sets
' the column captions from Form1.status and makes each row 50 tall. Choosing a client passes the
' active row's ID to Form1.getClientSettings and closes the form. Deleting a client removes that
' ID's record and reloads ds. Every handler catches and discards exceptions.
Imports System.Data
Imports System.Data.OleDb

Public Class frmSelectClient

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    ''' <summary>
    ''' Refilled by loadGrid and rebound as the grid's data source after each load or delete.
    ''' </summary>
    Public ds As New DataTable

    Private Sub UltraGridClient_InitializeLayout(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.InitializeLayoutEventArgs) Handles UltraGridClientSelect.InitializeLayout
        Try

            UltraGridClientSelect.DisplayLayout.Bands(0).Columns("ID").Hidden = True
            UltraGridClientSelect.DisplayLayout.Bands(0).Columns("Name").Header.Caption = Form1.status.Client
            UltraGridClientSelect.DisplayLayout.Bands(0).Columns("Location").Header.Caption = Form1.status.ContractorCity

            Dim ro As Infragistics.Win.UltraWinGrid.UltraGridRow

            For Each ro In UltraGridClientSelect.Rows

                UltraGridClientSelect.DisplayLayout.Rows(ro.Index).Height = 50
            Next

        Catch ex As Exception

        End Try

    End Sub
    Private Sub frmSelectClient_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            loadGrid()
            ' With an empty table Rows(0) throws, and the catch skips setting Button3's caption.
            UltraGridClientSelect.ActiveRow = UltraGridClientSelect.Rows(0)

            Button3.Text = Form1.status.Delete


        Catch ex As Exception

        End Try
    End Sub

    Public Sub deleteClient()
        Try


            Dim countElements As Integer = ds.Rows.Count
            ' When only one client row is shown, the method returns without touching the database,
            ' so the last client cannot be deleted.
            If UltraGridClientSelect.Rows.Count = 1 Then
                Return
            End If

            Using con As New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" + Application.StartupPath + "\Resources\address.mdb;")
            con.Open()
            ' CInt turns the ID cell text into a number before it is joined into the SQL.
            ' Non-numeric text throws here, before any row is deleted.
            Dim query As String = "delete from Client where ID = " & CStr(CInt(UltraGridClientSelect.ActiveRow.Cells("ID").Text)) & ";"
            Dim cmdd As OleDbCommand
            cmdd = New OleDbCommand(query, con)
            Dim t As Integer = cmdd.ExecuteNonQuery
            End Using

            ds.Clear()
            loadGrid()
            UltraGridClientSelect.DataSource = ds
            UltraGridClientSelect.Text = Form1.status.Client
        Catch ex As Exception

        End Try
    End Sub


    Public Sub loadGrid()
        Try

            ' Fill appends rows, so clearing first keeps each reload from duplicating the list.
            ds.Clear()
            Dim query As String = "select ID, Name, Location from Client;"
            Dim adp As OleDbDataAdapter
            Dim cmdd As OleDbCommand
            Using con As New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" + Application.StartupPath + "\Resources\address.mdb;")
            con.Open()
            cmdd = New OleDbCommand(query, con)
            adp = New OleDbDataAdapter(cmdd)

            adp.Fill(ds)
            End Using
            UltraGridClientSelect.DataSource = ds
            UltraGridClientSelect.Text = Form1.status.Client
        Catch ex As Exception

        End Try
    End Sub


    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Try
            ' If there is no active row this throws, and the form stays open.
            Form1.getClientSettings(CInt(UltraGridClientSelect.ActiveRow.Cells("ID").Text))
            Me.Close()
        Catch ex As Exception

        End Try
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Try
            deleteClient()
        Catch ex As Exception

        End Try
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Try
            Me.Close()
        Catch ex As Exception

        End Try
    End Sub
End Class

''' <summary>
''' Collects a new client's details in a two-column grid and stores them as one row in the Access
''' database under the application folder. On load, ten rows are built whose "ID" column holds
''' labels from Form1.status and whose "Text" column holds the user's entry. Clicking a cell either
''' edits it in place or opens frmKeyboard, depending on Form1.TouchKeyboard. Button1 runs
''' updateClient, which inserts the ten "Text" values in row order, then reads the highest ID and
''' passes it to Form1.getClientSettings. Load and save log errors through clsLogging, while the
''' other handlers discard them.
''' </summary>
Public Class frmAddClient
    Dim log As New clsLogging

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Try
            ' updateClient catches and logs its own exceptions, so the form closes even when the
            ' insert fails.
            updateClient()
            Me.Close()
        Catch ex As Exception

        End Try
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Try
            Me.Close()
        Catch ex As Exception

        End Try
    End Sub

    Private Sub frmAddClient_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Dim table As New DataTable("TableClient1")

            ' New column 
            Dim column As DataColumn
            Dim row0, row1, row2, row3, row4, row5, row6, row7, row8, row9 As DataRow
            column = New DataColumn("ID")
            column.DataType = Type.GetType("System.String")
            Dim column2 As DataColumn
            column2 = New DataColumn("Text")
            column2.DataType = Type.GetType("System.String")
            table.Columns.Add(column)
            table.Columns.Add(column2)

            ' First table
            row0 = table.NewRow()
            row0("ID") = Form1.status.ContractorName
            ' A single space is the starting value, so any field left untouched is saved as " "
            ' rather than empty.
            row0("Text") = " "
            table.Rows.Add(row0)

            row1 = table.NewRow()
            row1("ID") = Form1.status.ContractorResponsible
            row1("Text") = " "
            table.Rows.Add(row1)

            row2 = table.NewRow()
            row2("ID") = Form1.status.ContractorStreet
            row2("Text") = " "
            table.Rows.Add(row2)

            row3 = table.NewRow()
            row3("ID") = Form1.status.ContractorPostCode
            row3("Text") = " "
            table.Rows.Add(row3)

            row4 = table.NewRow()
            row4("ID") = Form1.status.ContractorCity
            row4("Text") = " "
            table.Rows.Add(row4)

            row5 = table.NewRow()
            row5("ID") = Form1.status.ContractorTel
            row5("Text") = " "
            table.Rows.Add(row5)

            ' Fax is added before Mail because the row order must match the Phone, Fax, Email
            ' order of the insert columns; the row variable names do not follow that order.
            row7 = table.NewRow()
            row7("ID") = Form1.status.ContractorFax
            row7("Text") = " "
            table.Rows.Add(row7)

            row6 = table.NewRow()
            row6("ID") = Form1.status.ContractorMail
            row6("Text") = " "
            table.Rows.Add(row6)

            row8 = table.NewRow()
            row8("ID") = Form1.status.ContractorURL
            row8("Text") = " "
            table.Rows.Add(row8)

            row9 = table.NewRow()
            row9("ID") = Form1.status.Projectmemo
            row9("Text") = " "
            table.Rows.Add(row9)

            UltraGridAddClient.DataSource = table

            UltraGridAddClient.DisplayLayout.Bands(0).CardSettings.AutoFit = True
        Catch ex As Exception
            log.WriteToErrorLog(ex.Message, log.WhoCalledMe, "Error Information.")
        End Try
    End Sub

    Sub updateClient()
        Dim cmd As OleDb.OleDbCommand
        Dim dbConnection As OleDb.OleDbConnection
        Dim dt As New DataTable
        Try
            dbConnection = New OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\Resources\address.mdb;")
            dbConnection.Open()

            ' OleDb binds "?" markers by position, so the parameter names are ignored and only the
            ' order in which they are added counts.
            Dim insert As String = "insert into CLient ( Name,Responsible , Street, POBox, Location, Phone, Fax, Email, Homepage, Remark) values (?, ?, ?, ?, ?, ?, ?, ?, ?, ?);"

            cmd = New OleDb.OleDbCommand(insert, dbConnection)
            ' Row i fills the i-th insert column, so the grid needs at least ten rows in the order
            ' built at load; fewer rows throw, the error is logged and nothing is inserted.
            For i As Integer = 0 To 9
                ' Convert.ToString turns a null cell value into an empty string.
                cmd.Parameters.AddWithValue("?", Convert.ToString(UltraGridAddClient.Rows(i).Cells("Text").Value))
            Next
            Dim noOfRows As Integer = cmd.ExecuteNonQuery()

            dbConnection.Close()
        Catch ex As Exception
            log.WriteToErrorLog(ex.Message, log.WhoCalledMe, "Error Information.")
        End Try
        Try
            ' The highest ID is taken to be the row just inserted.
            Dim sql As String = "Select max(ID) from Client;"

            Dim ID As Integer

            dbConnection.Open()
            cmd = New OleDb.OleDbCommand(sql, dbConnection)

            ' If the table has no rows, the scalar is DBNull, CInt throws and the catch logs it,
            ' so getClientSettings is not called.
            ID = CInt(cmd.ExecuteScalar)
            dbConnection.Close()
            ' Loads the new client into the main form using the ID just read.
            Form1.getClientSettings(ID)

        Catch ex As Exception
            dbConnection.Close()
            log.WriteToErrorLog(ex.Message, log.WhoCalledMe, "Error Information.")
        End Try
    End Sub


    Private Sub UltraGridAddClient_InitializeLayout(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.InitializeLayoutEventArgs) Handles UltraGridAddClient.InitializeLayout
        Try
            ' Label cells are drawn as buttons that are always visible, so clicking a label raises
            ' ClickCellButton instead of ClickCell.
            UltraGridAddClient.DisplayLayout.Bands(0).Columns("ID").Style = Infragistics.Win.UltraWinGrid.ColumnStyle.Button
            UltraGridAddClient.DisplayLayout.Bands(0).Columns("ID").ButtonDisplayStyle = Infragistics.Win.UltraWinGrid.ButtonDisplayStyle.Always
            UltraGridAddClient.DisplayLayout.Override.DefaultRowHeight = 50

            UltraGridAddClient.Text = Form1.status.Client


            UltraGridAddClient.DisplayLayout.Bands(0).Columns("ID").Header.Caption = ""
            UltraGridAddClient.DisplayLayout.Bands(0).Columns("Text").Header.Caption = ""

        Catch ex As Exception

        End Try
    End Sub

    Private Sub UltraGridAddClient_ClickCell(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.ClickCellEventArgs) Handles UltraGridAddClient.ClickCell
        Try
            ' "0" means the touch keyboard is off, so the clicked cell enters normal edit mode.
            If Form1.TouchKeyboard = "0" Then
                UltraGridAddClient.PerformAction(Infragistics.Win.UltraWinGrid.UltraGridAction.EnterEditMode)
            Else

                ' The on-screen keyboard opens modelessly, starting from the active row's current
                ' "Text" value and receiving a reference to the grid.
                Dim Keyboard As frmKeyboard = New frmKeyboard(Me, Form1.lang, UltraGridAddClient.ActiveRow.Cells("Text").Text, UltraGridAddClient, Nothing)
                Keyboard.Show()
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub UltraGridAddClient_ClickCellButton(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.CellEventArgs) Handles UltraGridAddClient.ClickCellButton
        Try
            ' With the touch keyboard off, a label-button click does nothing, and text is edited
            ' through ClickCell instead.
            If Form1.TouchKeyboard = "0" Then

            Else
                Dim Keyboard As frmKeyboard = New frmKeyboard(Me, Form1.lang, UltraGridAddClient.ActiveRow.Cells("Text").Text, UltraGridAddClient, Nothing)
                Keyboard.Show()
            End If
        Catch ex As Exception

        End Try
    End Sub
End Class

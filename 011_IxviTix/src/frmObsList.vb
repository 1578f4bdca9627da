''' <summary>
''' A pick-list dialog that shows a key/value table in its own grid and, when the user clicks a
''' row's button, writes the choice back into the active row of a grid passed in by the caller, then
''' closes. With the default flag, the row's display text is copied into the caller's Value and
''' Value_Key columns, with a trailing unit trimmed, and the main form validates. With flag 2, the
''' Key goes into the caller's active cell. For the Dandas standard, that path also writes the
''' section's pipe material, shape and diameter to the project's Access database. A COL_ID_AJ
''' parameter under ISY_XML or DECH takes priority and writes a Ja/Nein pair instead.
''' </summary>
Public Class frmObsList

    ''' <summary>
    ''' Bound to UltraGrid1 on Load; it needs Key, Value and Value_Key columns because the layout
    ''' and click handlers refer to them by name.
    ''' </summary>
    Public datat As DataTable
    Dim title As String = ""
    Dim grid1 As Infragistics.Win.UltraWinGrid.UltraGrid

    ''' <summary>
    ''' A value of 2 selects the key write-back path; any other value, including the default 1,
    ''' selects the text write-back path.
    ''' </summary>
    Public statusflag As Integer
    Private formmain As Form1
    Dim log As New clsLogging
    Private Sub frmObsList_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Try
            Me.UltraGrid1.DataSource = Me.datat

            Me.Text = title
        Catch ex As Exception

        End Try
    End Sub


    ''' <summary>
    ''' The arguments are stored before InitializeComponent so Load can bind them. frmMain is cast
    ''' to Form1, and grid is the caller's grid whose active cell receives the selection.
    ''' </summary>
    Public Sub New(ByVal frmMain As Form, ByVal dt As DataTable, ByVal title As String, ByRef grid As Infragistics.Win.UltraWinGrid.UltraGrid, Optional ByVal flag As Integer = 1)

        Try
            datat = dt
            Me.title = title
            Me.grid1 = grid
            Me.statusflag = flag
            formmain = CType(frmMain, Form1)
            InitializeComponent()
            ' Add any initialization after the InitializeComponent() call.
        Catch ex As Exception

        End Try

    End Sub

    Private Sub UltraGrid1_InitializeLayout(sender As Object, e As Infragistics.Win.UltraWinGrid.InitializeLayoutEventArgs) Handles UltraGrid1.InitializeLayout

        Try

            ' Value is drawn as an always-visible button so a click raises ClickCellButton. Key
            ' and Value_Key are hidden but are still read from the row in that handler.
            Me.UltraGrid1.DisplayLayout.Bands(0).Columns("Value").Style = Infragistics.Win.UltraWinGrid.ColumnStyle.Button
            Me.UltraGrid1.DisplayLayout.Bands(0).Columns("Value").ButtonDisplayStyle = Infragistics.Win.UltraWinGrid.ButtonDisplayStyle.Always
            Me.UltraGrid1.DisplayLayout.Override.DefaultRowHeight = 50
            Me.UltraGrid1.DisplayLayout.Bands(0).ColHeadersVisible = False
            Me.UltraGrid1.DisplayLayout.Bands(0).Columns("Key").Hidden = True
            Me.UltraGrid1.DisplayLayout.Bands(0).Columns("Value_Key").Hidden = True


        Catch ex As Exception
        End Try

    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Close()
    End Sub

    Private Sub UltraGrid1_ClickCellButton(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.CellEventArgs) Handles UltraGrid1.ClickCellButton
        Try
            ' If the current parameter is COL_ID_AJ under ISY_XML or DECH, the caller's row gets
            ' "Nein"/0 when the clicked row's Value_Key is DBNull, otherwise "Ja"/1. The dialog
            ' then validates, closes and exits without running the later block.
            For Each param As CurrentParameters In Form1.CurrentParameters
                If param.current = True And param.par.Column_ID = "COL_ID_AJ" And (Form1.Standard = "ISY_XML" Or Form1.Standard = "DECH") Then
                    If IsDBNull(Me.UltraGrid1.ActiveCell.Row.Cells("Value_Key").Value) Then

                        grid1.ActiveCell.Row.Cells("Value").Value = "Nein"
                        grid1.ActiveCell.Row.Cells("Value_Key").Value = 0
                    Else
                        grid1.ActiveCell.Row.Cells("Value").Value = "Ja"
                        grid1.ActiveCell.Row.Cells("Value_Key").Value = 1
                    End If
                    Form1.validate()
                    Me.Close()
                    Exit Sub
                End If
            Next

        Catch ex As Exception

        End Try

        Try
            If Me.statusflag = 2 Then
                ' The hidden Key of the clicked list row, not its display text, goes into the
                ' caller's cell.
                Me.grid1.ActiveCell.Value = Me.UltraGrid1.ActiveCell.Row.Cells("Key").Value
                If Form1.Standard = "Dandas" And (Me.grid1.ActiveCell.Column.Key = "SI_Material" Or Me.grid1.ActiveCell.Column.Key = "SI_Spare2" Or Me.grid1.ActiveCell.Column.Key = "SI_Dimension") Then
                    Try
                        Dim x As Integer
                        Dim shape As String = ""
                        Dim Material As String = ""
                        Dim Dimension As Integer = 0
                        Dim _shape As String = ""
                        ' Each of the three cells falls back to an empty string, or 0 for
                        ' Dimension. A Dimension that does not parse as an integer also stays 0.
                        If IsNothing(Me.grid1.ActiveCell.Row.Cells("SI_Material")) Or IsDBNull(Me.grid1.ActiveCell.Row.Cells("SI_Material")) Then

                        Else
                            Material = Me.grid1.ActiveCell.Row.Cells("SI_Material").Value.ToString
                        End If
                        If IsNothing(Me.grid1.ActiveCell.Row.Cells("SI_Spare2")) Or IsDBNull(Me.grid1.ActiveCell.Row.Cells("SI_Spare2")) Then

                        Else
                            _shape = Me.grid1.ActiveCell.Row.Cells("SI_Spare2").Value.ToString
                        End If
                        If IsNothing(Me.grid1.ActiveCell.Row.Cells("SI_Dimension")) Or IsDBNull(Me.grid1.ActiveCell.Row.Cells("SI_Dimension")) Then
                        Else
                            Try
                                Dimension = CInt(Me.grid1.ActiveCell.Row.Cells("SI_Dimension").Value.ToString)

                            Catch ex As Exception
                            End Try

                        End If
                        Dim currentproject As String = Form1.currentproject
                        Dim currentprojectname As String = Form1.currentprojectName & ".mdb"
                        Dim oleDBAdapter As New System.Data.OleDb.OleDbDataAdapter
                        ' The database path is built as currentproject\DB\currentprojectName.mdb.
                        Using oleDBConn As New OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & currentproject & "\DB\" & currentprojectname & ";")
                        oleDBConn.Open()
                        ' OleDb binds parameters by position, so the AddWithValue calls must stay
                        ' in the order of the ? markers: material, shape, section ID. Dimension is
                        ' put into the SQL text as a quoted number. A sectionID of abc is sent as
                        ' "{abc}".
                        Dim sqlStr As String = "Update S_T set S_PipeMaterial= ?, S_PipeShape= ?, S_PipeDia= '" & Dimension & "' where S_ID = ?;"
                        Using oleDBCmd As New OleDb.OleDbCommand(sqlStr, oleDBConn)
                        oleDBCmd.Parameters.AddWithValue("@Material", Material)
                        oleDBCmd.Parameters.AddWithValue("@Shape", _shape)
                        oleDBCmd.Parameters.AddWithValue("@SectionID", "{" & Form1.cS.sectionID & "}")
                        oleDBAdapter.UpdateCommand = oleDBCmd
                        x = oleDBAdapter.UpdateCommand.ExecuteNonQuery()
                        oleDBConn.Close()
                        End Using
                        End Using
                    Catch ex As Exception
                        ' A database failure is only logged; the dialog still closes below.
                        log.WriteToErrorLog(ex.Message, log.WhoCalledMe(), "Error Information.")
                    End Try


                End If
                Me.Close()
                GC.Collect()
            Else
                ' Remove at LastIndexOf cuts from the last occurrence to the end, so "80%" becomes
                ' "80" and "150 mm" becomes "150 " with the space kept. The %, inch-mark and mm
                ' checks run in that order on the list's own cell.
                If Me.UltraGrid1.ActiveCell.Value.ToString.Contains("%") Then
                    Dim test As String = Me.UltraGrid1.ActiveCell.Value.ToString.Remove(Me.UltraGrid1.ActiveCell.Value.ToString.LastIndexOf("%"))

                    Me.UltraGrid1.ActiveCell.Value = test
                End If
                If Me.UltraGrid1.ActiveCell.Value.ToString.Contains("""") Then
                    Dim test As String = Me.UltraGrid1.ActiveCell.Value.ToString.Remove(Me.UltraGrid1.ActiveCell.Value.ToString.LastIndexOf(""""))

                    Me.UltraGrid1.ActiveCell.Value = test
                End If

                If Me.UltraGrid1.ActiveCell.Value.ToString.Contains("mm") Then
                    Dim test As String = Me.UltraGrid1.ActiveCell.Value.ToString.Remove(Me.UltraGrid1.ActiveCell.Value.ToString.LastIndexOf("mm"))

                    Me.UltraGrid1.ActiveCell.Value = test
                End If
                ' The trimmed text and the row's Value_Key are copied into the caller's row before
                ' the main form validates.
                Me.grid1.ActiveCell.Row.Cells("Value").Value = Me.UltraGrid1.ActiveCell.Value
                Me.grid1.ActiveCell.Row.Cells("Value_Key").Value = Me.UltraGrid1.ActiveCell.Row.Cells("Value_Key").Value
                Try
                    Me.formmain.validate()

                Catch ex As Exception

                End Try
                Me.Close()
                GC.Collect()

            End If
        Catch ex As Exception

        End Try

    End Sub
End Class

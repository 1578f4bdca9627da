' Loads, stores and shows the project's client record, handles the button cells of the contractor
' settings grid, and drives video recording through Grabber. A client picked from the address book
' is copied into the project database's C_T table, linked to every SI_T row, and then shown in
' UltraGridClient as caption and value pairs. Clicking a caption button in UltraGridContractor
' changes the logo or project path in the ini file, or opens the Text cell for editing. brecord
' names a recording after the current section's start and end nodes and starts it. bpause and
' bstop then switch the grabberstatus string and the button and status bar state.
#Region "Imports"
Imports System.IO
Imports System.Text.RegularExpressions
Imports System.Threading.Thread
Imports Infragistics.Win.UltraWinGrid
Imports System.Data.OleDb
Imports Nini
Imports Nini.Config
Imports System.Data
Imports TORLATIX.Tech
Imports System.ServiceModel
Imports Infragistics.Win

#End Region


Partial Public Class Form1
    Inherits System.Windows.Forms.Form


#Region "Variables"



#End Region

#Region "Controls"

#End Region


#Region "UltraGrid2 - Client"

    ''' <summary>
    ''' Fills UltraGridClient with the project's client card. ID 0 reads the copy already stored in
    ''' the project database. Any other ID is read from the address book's Client table, stored in
    ''' the project through updateClientSI, and then reloaded through the project branch.
    ''' </summary>
    Public Sub getClientSettings(Optional ByVal ID As Integer = 0)
        Try

            Dim dt2 As New DataTable
            Dim strsql As String = ""
            If ID <> 0 Then
                ' An address book entry is first copied into the project database, and the card is
                ' then filled from the address book row. If no row matches, Rows(0) fails in both
                ' places. The copy writes nothing and the grid is not filled; both errors are only
                ' logged.
                Dim cn As New OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & System.Windows.Forms.Application.StartupPath & "\Resources\address.mdb;")
                cn.Open()
                ' ID is an Integer, so it is joined into the SQL text as digits. The selected
                ' column names are the ones updateClientSI reads from dt2.
                strsql = "Select ID, Title, Name, Department, Responsible, Street, POBox, Location, Phone, Fax, Mobile, Email, Homepage, Remark from Client where ID = " & ID & ";"
                Dim c As New OleDb.OleDbCommand(strsql, cn)
                Dim da As New OleDb.OleDbDataAdapter
                da.SelectCommand = c
                Dim nrRows As Integer = da.Fill(dt2)
                cn.Close()
                updateClientSI(dt2)


            Else

                ' The project copy is the C_T row typed 'Client'. If there are several such rows,
                ' only the first one read reaches the grid.
                Dim cn As New OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & currentproject & "\DB\" & currentprojectDB & ";")
                cn.Open()
                strsql = "Select C_ID, C_Title, C_Name, C_Department, C_InCharge, C_Street, C_POBox, " & _
                                  " C_Location, C_Phone, C_Fax, C_Mobile, C_Email, C_Homepage, C_Remark from C_T where C_Type ='Client';"
                Dim c As New OleDb.OleDbCommand(strsql, cn)
                Dim da As New OleDb.OleDbDataAdapter
                da.SelectCommand = c
                Dim nrRows As Integer = da.Fill(dt2)
                cn.Close()
                ' With no client stored yet, the method returns before DataSource is set, so the
                ' grid keeps whatever it showed before.
                If dt2.Rows.Count = 0 Then Exit Sub
                ' The renames give the project table the same column names as the address book
                ' query, so the row building below works for either branch. C_Title keeps its name
                ' because no row reads it.
                dt2.Columns("C_ID").ColumnName = "ID"
                dt2.Columns("C_Name").ColumnName = "Name"
                dt2.Columns("C_Department").ColumnName = "Department"
                dt2.Columns("C_InCharge").ColumnName = "Responsible"
                dt2.Columns("C_Street").ColumnName = "Street"
                dt2.Columns("C_POBox").ColumnName = "POBox"
                dt2.Columns("C_Location").ColumnName = "Location"
                dt2.Columns("C_Phone").ColumnName = "Phone"
                dt2.Columns("C_Fax").ColumnName = "Fax"
                dt2.Columns("C_Mobile").ColumnName = "Mobile"
                dt2.Columns("C_Email").ColumnName = "Email"
                dt2.Columns("C_Homepage").ColumnName = "Homepage"
                dt2.Columns("C_Remark").ColumnName = "Remark"
                dt2.AcceptChanges()

            End If
            ' Builds a two-column card table. ID holds a caption from status and Text holds one
            ' field of dt2's first row. Department, Mobile and Title are not shown. The first two
            ' rows both carry the ContractorName caption, holding the record's ID and Name.
            Dim dt As New DataTable("TableClient1")
            Dim column As DataColumn
            column = New DataColumn("ID")
            column.DataType = System.Type.GetType("System.String")
            Dim column2 As New DataColumn("Text")
            column2.DataType = System.Type.GetType("System.String")
            dt.Columns.Add(column)
            dt.Columns.Add(column2)

            Dim row21 As DataRow = dt.NewRow
            row21("ID") = status.ContractorName
            row21("Text") = dt2.Rows(0)("ID")
            dt.Rows.Add(row21)

            Dim row2 As DataRow = dt.NewRow
            row2("ID") = status.ContractorName
            row2("Text") = dt2.Rows(0)("Name")
            dt.Rows.Add(row2)


            Dim row6 As DataRow = dt.NewRow
            row6("ID") = status.ContractorResponsible
            row6("Text") = dt2.Rows(0)("Responsible")
            dt.Rows.Add(row6)

            Dim row7 As DataRow = dt.NewRow
            row7("ID") = status.ContractorStreet
            row7("Text") = dt2.Rows(0)("Street")
            dt.Rows.Add(row7)

            Dim row8 As DataRow = dt.NewRow
            row8("ID") = status.ContractorPostCode
            row8("Text") = dt2.Rows(0)("POBox")
            dt.Rows.Add(row8)

            Dim row9 As DataRow = dt.NewRow
            row9("ID") = status.ContractorCity
            row9("Text") = dt2.Rows(0)("Location")
            dt.Rows.Add(row9)

            Dim row10 As DataRow = dt.NewRow
            row10("ID") = status.ContractorTel
            row10("Text") = dt2.Rows(0)("Phone")
            dt.Rows.Add(row10)

            Dim row11 As DataRow = dt.NewRow
            row11("ID") = status.ContractorFax
            row11("Text") = dt2.Rows(0)("Fax")
            dt.Rows.Add(row11)

            Dim row13 As DataRow = dt.NewRow
            row13("ID") = status.ContractorMail
            row13("Text") = dt2.Rows(0)("Email")
            dt.Rows.Add(row13)

            Dim row14 As DataRow = dt.NewRow
            row14("ID") = status.ContractorURL
            row14("Text") = dt2.Rows(0)("Homepage")
            dt.Rows.Add(row14)

            Dim row12 As DataRow = dt.NewRow
            row12("ID") = status.Projectmemo
            row12("Text") = dt2.Rows(0)("Remark")
            dt.Rows.Add(row12)
            UltraGridClient.DataSource = dt
            ' AutoFit sizes the card view to the grid's width once the new table is bound.
            UltraGridClient.DisplayLayout.Bands(0).CardSettings.AutoFit = True
            ' An address book entry now stored in the project is shown as the project's copy (its
            ' C_ID in row 0), so that changeClient updates that row.
            If ID <> 0 Then getClientSettings(0)



        Catch ex As Exception
            ' Errors from either database or from the missing Rows(0) are only logged. The grid is
            ' left as it was.
            log.WriteToErrorLog(ex.Message, log.WhoCalledMe, "Error Information.")
        End Try

    End Sub

    ''' <summary>
    ''' Writes the first row of dt2, which needs the address book column names, into the project's
    ''' client record. It then points every SI_T row at that record, all on one connection.
    ''' </summary>
    Public Sub updateClientSI(ByVal dt2 As DataTable)
        Dim cn As OleDb.OleDbConnection
        Dim cmd As OleDb.OleDbCommand
        Dim dt5 As New DataTable
        Dim da As New OleDb.OleDbDataAdapter
        Dim strsql, strsql2 As String
        Dim nrRows, nrRows2, nrRows3 As Integer
        Try

            cn = New OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & currentproject & "\DB\" & currentprojectDB & ";")
            cn.Open()

            ' Whether any 'Client' row already exists decides below between updating it and
            ' inserting a new one.
            strsql = "Select * from C_T where C_Type ='Client';"
            cmd = New OleDb.OleDbCommand(strsql, cn)
            da.SelectCommand = cmd
            nrRows = da.Fill(dt5)

            If nrRows > 0 Then
                ' OleDb binds ? placeholders by position and ignores the parameter names, so the
                ' AddWithValue calls must stay in the same order as the columns in this statement.
                ' The WHERE clause updates every 'Client' row, not just one.
                Dim strsqlUpdate As String = "Update C_T set C_InCharge = ?, C_Name = ?, " & _
                           "C_Street = ?, C_POBox = ?, C_Location = ?, C_Phone = ?, " & _
                           "C_Email = ?, C_Homepage = ?," & _
                           "C_Fax = ?, C_Remark = ? where C_Type ='Client';"
                cmd = New OleDb.OleDbCommand(strsqlUpdate, cn)
                ' ToString turns a DBNull field into an empty string, so empty address book fields
                ' are stored as empty text rather than NULL.
                cmd.Parameters.AddWithValue("@C_InCharge", dt2.Rows(0).Item("Responsible").ToString)
                cmd.Parameters.AddWithValue("@C_Name", dt2.Rows(0).Item("Name").ToString)
                cmd.Parameters.AddWithValue("@C_Street", dt2.Rows(0).Item("Street").ToString)
                cmd.Parameters.AddWithValue("@C_POBox", dt2.Rows(0).Item("POBox").ToString)
                cmd.Parameters.AddWithValue("@C_Location", dt2.Rows(0).Item("Location").ToString)
                cmd.Parameters.AddWithValue("@C_Phone", dt2.Rows(0).Item("Phone").ToString)
                cmd.Parameters.AddWithValue("@C_Email", dt2.Rows(0).Item("Email").ToString)
                cmd.Parameters.AddWithValue("@C_Homepage", dt2.Rows(0).Item("Homepage").ToString)
                cmd.Parameters.AddWithValue("@C_Fax", dt2.Rows(0).Item("Fax").ToString)
                cmd.Parameters.AddWithValue("@C_Remark", dt2.Rows(0).Item("Remark").ToString)
                nrRows2 = cmd.ExecuteNonQuery()
            Else
                ' C_Type is written as the literal 'Client', so only ten parameters are bound.
                ' Their order follows this column list, which differs from the order in the
                ' update.
                Dim strsqlInsert As String = "Insert into C_T (C_InCharge, C_Homepage, C_Type, C_Name, C_Street, C_POBox, " & _
                           "C_Location, C_Phone, C_Email, C_Fax, C_Remark) values (?, " & _
                           "? ,'Client', ?, " & _
                           "?, ?, " & _
                           "?, ?, " & _
                           "?, ?, " & _
                           "?);"
                cmd = New OleDb.OleDbCommand(strsqlInsert, cn)
                cmd.Parameters.AddWithValue("@C_InCharge", dt2.Rows(0).Item("Responsible").ToString)
                cmd.Parameters.AddWithValue("@C_Homepage", dt2.Rows(0).Item("Homepage").ToString)
                cmd.Parameters.AddWithValue("@C_Name", dt2.Rows(0).Item("Name").ToString)
                cmd.Parameters.AddWithValue("@C_Street", dt2.Rows(0).Item("Street").ToString)
                cmd.Parameters.AddWithValue("@C_POBox", dt2.Rows(0).Item("POBox").ToString)
                cmd.Parameters.AddWithValue("@C_Location", dt2.Rows(0).Item("Location").ToString)
                cmd.Parameters.AddWithValue("@C_Phone", dt2.Rows(0).Item("Phone").ToString)
                cmd.Parameters.AddWithValue("@C_Email", dt2.Rows(0).Item("Email").ToString)
                cmd.Parameters.AddWithValue("@C_Fax", dt2.Rows(0).Item("Fax").ToString)
                cmd.Parameters.AddWithValue("@C_Remark", dt2.Rows(0).Item("Remark").ToString)
                nrRows3 = cmd.ExecuteNonQuery()
            End If

            ' Fill appends to the rows dt5 already holds. Rows(0) is therefore the first client
            ' row read before an update, or the newly inserted row when the table had none.
            cmd = New OleDb.OleDbCommand(strsql, cn)
            da.SelectCommand = cmd
            nrRows = da.Fill(dt5)
            Dim cID As String = dt5.Rows(0).Item("C_ID").ToString
            ' Every SI_T row gets the client ID wrapped in braces, the same text form getManhole
            ' uses when matching S_ID.
            strsql2 = "Update SI_T set SI_Client_ID = '{" & cID & "}';"
            cmd = New OleDb.OleDbCommand(strsql2, cn)
            nrRows2 = cmd.ExecuteNonQuery()


            cn.Close()
        Catch ex As Exception
            log.WriteToErrorLog(ex.Message, log.WhoCalledMe, "Error Information.")
        Finally
            ' Runs after errors too. Closing an OleDbConnection that is already closed has no
            ' effect, so the earlier Close does no harm.
            If cn IsNot Nothing Then cn.Close()
        End Try

    End Sub

    ''' <summary>
    ''' Reacts to the caption buttons of the contractor grid. The caption text decides whether to
    ''' pick a logo file, pick a project folder, or edit the row's value.
    ''' </summary>
    Private Sub UltraGrid2_ClickCellButton(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.CellEventArgs) Handles UltraGridContractor.ClickCellButton
        Try
            If e.Cell.Text = "Logo" Then

                If OpenFileDialog1.ShowDialog = DialogResult.OK Then


                    ' The chosen file is written to the cell before it is checked. A rejected pick
                    ' stays visible in the grid, while the ini file and logo keep their old
                    ' values.
                    e.Cell.Row.Cells("Text").Value = OpenFileDialog1.FileName


                    Dim configSource As New Nini.Config.IniConfigSource(configfile)
                    configSource.AutoSave = True

                    Dim fi As FileInfo
                    fi = New FileInfo(e.Cell.Row.Cells("Text").Value)


                    ' The extension test is case-insensitive through ToUpper. For example,
                    ' "C:\x\Logo.Png" passes if the file exists, while ".gif" or ".jpeg" are
                    ' rejected.
                    If File.Exists(e.Cell.Row.Cells("Text").Value) And (fi.Extension.ToUpper = ".JPG" Or fi.Extension.ToUpper = ".PNG" Or fi.Extension.ToUpper = ".BMP") Then

                        ' The value goes to the Logo key of the Settings section in configfile.
                        ' The logo field is updated only after the save.
                        configSource.Configs("Settings").Set("Logo", e.Cell.Row.Cells("Text").Value)
                        configSource.Save()
                        logo = e.Cell.Row.Cells("Text").Value
                    Else
                        MessageBox.Show("This is not a valid Logo.")
                    End If
                End If
            ElseIf e.Cell.Text = status.ProjectPath Then

                If FolderBrowserDialog1.ShowDialog = DialogResult.OK Then


                    e.Cell.Row.Cells("Text").Value = FolderBrowserDialog1.SelectedPath


                    Dim configSource As New Nini.Config.IniConfigSource(configfile)
                    configSource.AutoSave = True

                    ' As with the logo, the folder is shown in the cell before Directory.Exists is
                    ' checked.
                    If Directory.Exists(e.Cell.Row.Cells("Text").Value) Then

                        configSource.Configs("Settings").Set("ProjectPath", e.Cell.Row.Cells("Text").Value)
                        configSource.Save()
                        projectpath = e.Cell.Row.Cells("Text").Value
                        ' GetDirectories runs only after projectpath holds the new folder.
                        GetDirectories()
                    Else
                        MessageBox.Show("This is not a valid Project Path.")
                    End If


                End If
            Else

                Try
                    ' With TouchKeyboard "0", the row's Text cell is edited in place. Any other
                    ' value opens frmKeyboard with the form, lang, the row's caption and the grid.
                    If TouchKeyboard = "0" Then
                        UltraGridContractor.ActiveCell = UltraGridContractor.ActiveRow.Cells("Text")
                        UltraGridContractor.PerformAction(UltraGridAction.EnterEditMode)
                    Else

                        Dim nCall As New frmKeyboard(Me, lang, UltraGridContractor.ActiveRow.Cells("ID").Text, UltraGridContractor, Nothing)
                        nCall.Show()

                    End If
                Catch ex As Exception


                End Try

            End If
        Catch ex As Exception
            log.WriteToErrorLog(ex.Message, log.WhoCalledMe, "Error Information.")


        End Try
    End Sub

    ''' <summary>
    ''' Turns the ID column into button cells that show when a cell is activated, which is what
    ''' raises ClickCellButton. It also clears both headers and sets a row height of 50.
    ''' </summary>
    Private Sub UltraGrid2_InitializeLayout(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.InitializeLayoutEventArgs) Handles UltraGridContractor.InitializeLayout
        Try
            UltraGridContractor.DisplayLayout.Bands(0).Columns("ID").Style = Infragistics.Win.UltraWinGrid.ColumnStyle.Button
            UltraGridContractor.DisplayLayout.Bands(0).Columns("ID").ButtonDisplayStyle = Infragistics.Win.UltraWinGrid.ButtonDisplayStyle.OnCellActivate
            UltraGridContractor.DisplayLayout.Override.DefaultRowHeight = 50

            UltraGridContractor.DisplayLayout.Bands(0).Columns("ID").Header.Caption = ""
            UltraGridContractor.DisplayLayout.Bands(0).Columns("Text").Header.Caption = ""
        Catch ex As Exception
            log.WriteToErrorLog(ex.Message, log.WhoCalledMe, "Error Information.")
        End Try
    End Sub

    Private Sub Form1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown


    End Sub

#End Region

#Region "Grabber"

    ''' <summary>
    ''' Starts a recording into currentprojectvideos and returns the full file path. The path is
    ''' returned even when Grabber refuses to start. It is an empty string if an error comes before
    ''' the path is built.
    ''' </summary>
    Public Function brecord() As String

        Dim start, strfilename As String
        start = ""
        Dim Sectionname As String = "_"
        Dim manholeStart As String = "_"
        Dim manholeEnd As String = "_"
        Dim dt As DataTable

        Try

            Dim pre As String = ""

            ' Any failure in this block keeps the "_" defaults for what it has not yet set. For
            ' example, a missing section row leaves both nodes as "_" but keeps the section name
            ' already read. A non-numeric ButtonRecord.Text leaves all three as "_".
            Try
                If CInt(ButtonRecord.Text) < 9 Then
                    pre = "00"
                ElseIf CInt(ButtonRecord.Text) >= 9 And Int(ButtonRecord.Text) < 99 Then
                    pre = "0"
                ElseIf CInt(ButtonRecord.Text) >= 99 Then
                    pre = ""
                Else
                    pre = "00"
                End If
                Sectionname = cS.SectionInspectionObservationID

                ' getManhole returns Nothing on error and an empty table when no section matches.
                ' Either way Rows(0) throws here and is caught above.
                dt = getManhole()
                manholeStart = dt.Rows(0)("S_StartNode")
                manholeEnd = dt.Rows(0)("S_EndNode")
            Catch ex As Exception

            End Try

            Try

                ' With lightmode 1, a new GUID replaces the section name, so every recording gets
                ' a distinct name.
                If lightmode = 1 Then
                    Dim guid As System.Guid
                    guid = System.Guid.NewGuid()
                    Sectionname = guid.ToString
                End If
            Catch ex As Exception

            End Try


            ' Cleaning happens before the folder is prepended, so the backslash added on the next
            ' line survives. Start "MH1", end "MH2" and section "A/3" give "MH1_MH2_A3" plus the
            ' grabber's extension.
            strfilename = CleanFilename(manholeStart & "_" & manholeEnd & "_" & Sectionname & Grabber.RecordingFileExtension)

            start = currentprojectvideos & "\" & strfilename

            ' Only on Success does grabberstatus become "recording". Here the Record button is
            ' hidden, Pause is shown, and the red activity indicator starts.
            If Grabber.StartRecord(start) = TORLATIX.Tech.clsTech.enmRetCodes.Success Then

                StatusStrip1.Refresh()
                grabberstatus = "recording"
                ButtonRecord.Visible = False
                ButtonRecord.BackColor = Color.Red
                ButtonPause.Visible = True
                ButtonStop.BackColor = Color.FromArgb(240, 246, 254)
                StatusStrip1.Items("ToolStripStatusLabel2").Text = status.statusTextRecording
                StatusStrip1.Items("ToolStripStatusLabel2").ForeColor = Color.Red
                UltraActivityIndicator1.Visible = True
                UltraActivityIndicator1.MarqueeFillAppearance.BackColor = Color.Red
                UltraActivityIndicator1.Start()
            Else
                StatusStrip1.Items("ToolStripStatusLabel2").Text = status.statusTextErrorStarting
                StatusStrip1.Items("ToolStripStatusLabel2").ForeColor = Color.Red
                StatusStrip1.Refresh()
            End If
        Catch ex As Exception
            StatusStrip1.Items("ToolStripStatusLabel2").Text = status.statusTextErrorStarting
            StatusStrip1.Items("ToolStripStatusLabel2").ForeColor = Color.Red
            StatusStrip1.Refresh()
            log.WriteToErrorLog(ex.Message, log.WhoCalledMe, "Error Information.")
        End Try

        StatusStrip1.Refresh()
        Return start
    End Function

  
    ''' <summary>
    ''' Replaces each of \ / : ? * ^ " &lt; &gt; | ' and ` with sChar, which removes them by
    ''' default, and then trims spaces. "a:b?.avi" becomes "ab.avi".
    ''' </summary>
    Function CleanFilename(sFilename As String, Optional sChar As String = "") As String
        sFilename = Regex.Replace(sFilename, "[\\/:?*^" & """<>|'`]", sChar)
        sFilename = Trim(sFilename)
        Return sFilename
    End Function

    ''' <summary>
    ''' Splitting on the invalid file name characters and joining with "" removes them all. That set
    ''' includes the path separators and the colon, so "C:\a\b.avi" becomes "Cab.avi". A Nothing
    ''' argument makes Split throw, and the function then returns Nothing.
    ''' </summary>
    Public Function cleanPathandFileName(ByVal pathandfile As String) As String

        Try
            Dim splitter As String = String.Join("", pathandfile.Split(Path.GetInvalidFileNameChars()))
            splitter = Trim(splitter)
            Return splitter
        Catch ex As Exception

        End Try

    End Function

    ''' <summary>
    ''' Reads the start node, end node and section name of the section cS.sectionID from S_T in the
    ''' project database.
    ''' </summary>
    Public Function getManhole() As DataTable

        Try
            Dim dt As New DataTable
            Dim cmd As OleDb.OleDbCommand
            Dim cn As OleDb.OleDbConnection
            Dim da As New OleDb.OleDbDataAdapter
            Dim strsql As String


            cn = New OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & currentproject & "\DB\" & currentprojectDB & ";")
            cn.Open()

            ' 31Aug11 Bugfix: S_ID Feld in Tabelle Projekt ist Text, aber gefuellt mit {GUID-Inhalt}
            ' Um den Text als GUID zu behandeln, brauchts die geschweiften Klammern
            strsql = "Select S_StartNode, S_EndNode, S_Sectionname from S_T where S_ID = ?;"
            cmd = New OleDb.OleDbCommand(strsql, cn)
            ' There is one positional parameter, so the name "@S_ID" has no effect on binding.
            cmd.Parameters.AddWithValue("@S_ID", "{" & cS.sectionID & "}")
            da.SelectCommand = cmd
            da.Fill(dt)
            cn.Close()



            ' An empty table is returned when no section matches. Any exception makes the function
            ' return Nothing.
            Return dt
        Catch ex As Exception

        End Try


    End Function

    ''' <summary>
    ''' Toggles between pause and resume based on grabberstatus. Only "paused" resumes; any other
    ''' value, including "stopped", calls PauseRecord.
    ''' </summary>
    Public Sub bpause()

        Try

            If grabberstatus = "paused" Then
                Grabber.ResumeRecord()
                grabberstatus = "recording"
                ButtonRecord.BackColor = Color.LightGreen
                ButtonPause.BackColor = Color.FromArgb(240, 246, 254)
                ButtonStop.BackColor = Color.FromArgb(240, 246, 254)
                StatusStrip1.Items("ToolStripStatusLabel2").Text = status.statusTextRecording
                StatusStrip1.Items("ToolStripStatusLabel2").ForeColor = Color.Red
                UltraActivityIndicator1.MarqueeFillAppearance.BackColor = Color.Red
            Else
                Grabber.PauseRecord()
                grabberstatus = "paused"
                ButtonRecord.BackColor = Color.FromArgb(240, 246, 254)
                ButtonPause.BackColor = Color.Yellow
                ButtonStop.BackColor = Color.FromArgb(240, 246, 254)
                StatusStrip1.Items("ToolStripStatusLabel2").Text = status.statusTextRecordingPaused
                UltraActivityIndicator1.MarqueeFillAppearance.BackColor = Color.Yellow
            End If

        Catch ex As Exception
            ' Only the label's back colour is set on error, so the text keeps whatever fore colour
            ' it had.
            StatusStrip1.Items("ToolStripStatusLabel2").Text = status.statusTextErrorPausingResuming
            StatusStrip1.Items("ToolStripStatusLabel2").BackColor = Color.Red
            log.WriteToErrorLog(ex.Message, log.WhoCalledMe, "Error Information.")
        End Try

    End Sub

    ''' <summary>
    ''' Stops the grabber and returns the buttons to their idle state: Record is visible, while
    ''' Pause and Stop are hidden, so brecord is needed before the next pause or stop.
    ''' </summary>
    Public Sub bstop()



        Try


            Grabber.StopRecord()
            grabberstatus = "stopped"

            ButtonRecord.Visible = True
            ButtonRecord.BackColor = Color.FromArgb(240, 246, 254)
            ButtonPause.Visible = False
            ButtonPause.BackColor = Color.FromArgb(240, 246, 254)

            ButtonStop.Visible = False
            ButtonStop.BackColor = Color.LightGreen
            StatusStrip1.Items("ToolStripStatusLabel2").Text = status.statusTextRecordingStopped
            UltraActivityIndicator1.Visible = False
        Catch ex As Exception
            Me.log.WriteToErrorLog(ex.Message, Me.log.WhoCalledMe, "Error Information.")
            ' The status text and red background are set only after the error has been logged.
            StatusStrip1.Items("ToolStripStatusLabel2").Text = status.statusTextErrorStopping
            StatusStrip1.Items("ToolStripStatusLabel2").BackColor = Color.Red
            log.WriteToErrorLog(ex.Message, log.WhoCalledMe, "Error Information.")
        End Try

    End Sub

#End Region

End Class

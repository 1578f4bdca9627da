' Manages continuous defects and observation positions for the section inspection in
' cS.sectionInspectionID, reading and writing the Jet database at currentproject\DB. A continuous
' defect is stored in SO_ContinousDefect as a start or end marker letter followed by a number.
' queryCD pairs each start with a matching end and lists the pairs, and queryhighestCD finds the
' next free number. executeClose opens the observation editor to close one defect.
' updateObsPosition saves a moved position and then calls correctSecLength and correctSortOrder,
' in that order, so the section length and the SO_Counter numbering follow the new positions.
Imports TORLATIX.LaserScan
Imports System.ServiceModel
Imports System.Xml.XPath



Imports Infragistics.Win.UltraWinExplorerBar
Imports Infragistics.Win.UltraWinTabControl
Imports Infragistics.Win.UltraWinToolbars
Imports Infragistics.Win.UltraWinGrid

Imports System.Xml.Serialization

Imports System.Drawing.Printing


Imports AxWMPLib

Imports System.Management
Imports Microsoft.Win32

Imports WindowsInput
Imports WindowsInput.VirtualKeyCode


Partial Public Class Form1
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Scrolls the secondary grid so the last child row under the current parent is visible. Every
    ''' failure is swallowed, including when there is no active row.
    ''' </summary>
    Public Sub scrolltolastrow()

        Try

            Dim actrow As UltraGridRow = UltraGridSec.ActiveRow

            ' If the active row is itself a child, its parent's child band is used; otherwise the
            ' active row is taken as the parent.
            If actrow.HasParent(actrow.Band.ParentBand) Then
                'minimum 1 oscaccrecs is available
                Try
                    ' Count minus one is the index of the last child; with no children the index
                    ' is -1, the lookup throws, and the inner Catch ignores it.
                    Dim rowbefore As Integer = UltraGridSec.DisplayLayout.Rows(UltraGridSec.ActiveRow.ParentRow.Index).ChildBands(0).Rows.Count
                    UltraGridSec.ActiveRowScrollRegion.ScrollRowIntoView(UltraGridSec.DisplayLayout.Rows(UltraGridSec.ActiveRow.ParentRow.Index).ChildBands(0).Rows(rowbefore - 1))
                Catch ex As Exception

                End Try
            Else

                ' Stores the index of the active top-level row in the form's activerow field
                ' before scrolling.
                activerow = UltraGridSec.ActiveRow.Index

                Try
                    Dim rowbefore As Integer = UltraGridSec.DisplayLayout.Rows(UltraGridSec.ActiveRow.Index).ChildBands(0).Rows.Count
                    UltraGridSec.ActiveRowScrollRegion.ScrollRowIntoView(UltraGridSec.ActiveRow.ChildBands(0).Rows(rowbefore - 1))
                Catch ex As Exception

                End Try

            End If

        Catch ex As Exception

        End Try
    End Sub


    ''' <summary>
    ''' Returns one row per start marker with its observation data, the marker number in Nr, and
    ''' whether a matching end exists. The result is Nothing if anything throws, because the Catch
    ''' leaves the return value unset.
    ''' </summary>
    Public Function queryCD(ByVal dbname As String, ByVal WithClosed As Boolean) As DataTable
        Try

            Dim Obs As DataTable
            Dim dtObs As DataTable = New DataTable

            Dim ID As DataColumn
            Dim SoEColumn As DataColumn
            Dim NrColumn As DataColumn
            Dim PosColumn As DataColumn
            Dim CodeColumn As DataColumn
            Dim ObsTextColumn As DataColumn
            Dim StatusColumn As DataColumn
            Dim CloseColumn As DataColumn

            Dim SoEString As String
            Dim Checkstring As String
            Dim Checkstring2 As String

            ID = New DataColumn("ID")
            ID.DataType = System.Type.GetType("System.String")
            dtObs.Columns.Add(ID)

            PosColumn = New DataColumn("Pos")
            PosColumn.DataType = System.Type.GetType("System.String")
            dtObs.Columns.Add(PosColumn)

            CodeColumn = New DataColumn("Code")
            CodeColumn.DataType = System.Type.GetType("System.String")
            dtObs.Columns.Add(CodeColumn)

            ObsTextColumn = New DataColumn("ObsText")
            ObsTextColumn.DataType = System.Type.GetType("System.String")
            dtObs.Columns.Add(ObsTextColumn)

            SoEColumn = New DataColumn("SoE")
            SoEColumn.DataType = System.Type.GetType("System.String")
            dtObs.Columns.Add(SoEColumn)

            NrColumn = New DataColumn("Nr")
            NrColumn.DataType = System.Type.GetType("System.String")
            dtObs.Columns.Add(NrColumn)

            StatusColumn = New DataColumn("Status")
            StatusColumn.DataType = System.Type.GetType("System.String")
            dtObs.Columns.Add(StatusColumn)

            CloseColumn = New DataColumn("Close")
            CloseColumn.DataType = System.Type.GetType("System.String")
            dtObs.Columns.Add(CloseColumn)

            Obs = New DataTable
            Dim sqlobs As String
            Dim cndbobs As OleDb.OleDbConnection = New OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & currentproject & "\DB\" & dbname & ";")
            ' The inspection ID is wrapped in braces to match how GUIDs are stored in
            ' SO_Inspecs_ID; rows with an empty marker are excluded, and the order by position
            ' carries into the result.
            sqlobs = "SELECT SO_Position, SO_ID, SO_OpCode, SO_Text, SO_Inspecs_ID, SO_ContinousDefect from SO_T where SO_Inspecs_ID = '{" & cS.sectionInspectionID & "}' AND SO_ContinousDefect <> '' order by SO_Position Asc;"
            Dim cmdobs As OleDb.OleDbCommand = New OleDb.OleDbCommand(sqlobs, cndbobs)

            Dim daobs As OleDb.OleDbDataAdapter = New OleDb.OleDbDataAdapter(cmdobs)

            cndbobs.Open()
            daobs.Fill(Obs)
            cndbobs.Close()
            Dim nrobs As Integer
            nrobs = Obs.Rows.Count


            For Each row As DataRow In Obs.Rows
                Checkstring = row.Item("SO_ContinousDefect")
                ' Any marker containing S counts as a start; Substring(1) drops the first
                ' character, so "S12" gives number "12".
                If Checkstring.Contains("S") Then
                    SoEString = Checkstring.Substring(1)
                    Dim Styles As DataRow = dtObs.NewRow()
                    Styles("ID") = row.Item("SO_ID")
                    Styles("Pos") = row.Item("SO_Position").ToString
                    Styles("Code") = row.Item("SO_OpCode")
                    Styles("ObsText") = row.Item("SO_Text")
                    Styles("SoE") = "S"
                    Styles("Nr") = SoEString

                    Dim isClosed As Integer = 0

                    ' schauen ob Endcode vorhanden

                    For Each row1 As DataRow In Obs.Rows
                        Checkstring2 = row1.Item("SO_ContinousDefect")
                        If Checkstring2.Contains("E") And Checkstring2.Substring(1).Equals(SoEString) Then

                            Styles("Status") = "Closed"
                            isClosed = 1
                        End If
                    Next
                    ' Closed defects get "-" in Close; open ones get a close label, in Danish for
                    ' the Dandas standard and in German otherwise.
                    If isClosed = 1 Then
                        Styles("Close") = "-"

                    Else
                        If Standard = "Dandas" Then

                            Styles("Close") = "tæt"
                        Else
                            Styles("Close") = "Schliessen"
                        End If

                    End If

                    ' With WithClosed False only open defects are added; with True every start row
                    ' is added.
                    If WithClosed = False And isClosed = 0 Then
                        dtObs.Rows.Add(Styles)
                    ElseIf WithClosed = True Then
                        dtObs.Rows.Add(Styles)
                    End If

                End If

            Next


            ' Writes each result row to the debug output, one value per column.
            For Each r As DataRow In dtObs.Rows
                For Each Column As DataColumn In dtObs.Columns

                    Debug.Write(r(Column.ColumnName.ToString).ToString)
                    Debug.Write("   -   ")
                Next
                Debug.WriteLine("--------------------------")
            Next

            queryCD = dtObs

        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' Returns one more than the highest start number, so "S1" and "S3" give 4; with no start
    ''' markers it returns 0.
    ''' </summary>
    Public Function queryhighestCD(ByVal dbname As String, ByVal WithClosed As Boolean) As Integer
        Try

            Dim Obs As DataTable
            Dim dtObs As DataTable = New DataTable
            Dim maxcd As Integer

            Dim ID As DataColumn
            Dim SoEColumn As DataColumn
            Dim NrColumn As DataColumn
            Dim PosColumn As DataColumn
            Dim CodeColumn As DataColumn
            Dim ObsTextColumn As DataColumn
            Dim StatusColumn As DataColumn
            Dim CloseColumn As DataColumn

            Dim SoEString As String
            Dim Checkstring As String

            ID = New DataColumn("ID")
            ID.DataType = System.Type.GetType("System.String")
            dtObs.Columns.Add(ID)

            PosColumn = New DataColumn("Pos")
            PosColumn.DataType = System.Type.GetType("System.String")
            dtObs.Columns.Add(PosColumn)

            CodeColumn = New DataColumn("Code")
            CodeColumn.DataType = System.Type.GetType("System.String")
            dtObs.Columns.Add(CodeColumn)

            ObsTextColumn = New DataColumn("ObsText")
            ObsTextColumn.DataType = System.Type.GetType("System.String")
            dtObs.Columns.Add(ObsTextColumn)

            SoEColumn = New DataColumn("SoE")
            SoEColumn.DataType = System.Type.GetType("System.String")
            dtObs.Columns.Add(SoEColumn)

            NrColumn = New DataColumn("Nr")
            NrColumn.DataType = System.Type.GetType("System.String")
            dtObs.Columns.Add(NrColumn)

            StatusColumn = New DataColumn("Status")
            StatusColumn.DataType = System.Type.GetType("System.String")
            dtObs.Columns.Add(StatusColumn)

            CloseColumn = New DataColumn("Close")
            CloseColumn.DataType = System.Type.GetType("System.String")
            dtObs.Columns.Add(CloseColumn)

            Obs = New DataTable
            Dim sqlobs As String
            Dim cndbobs As OleDb.OleDbConnection = New OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & currentproject & "\DB\" & dbname & ";")
            sqlobs = "SELECT SO_Position, SO_ID, SO_OpCode, SO_Text, SO_Inspecs_ID, SO_ContinousDefect from SO_T where SO_Inspecs_ID = '{" & cS.sectionInspectionID & "}' AND SO_ContinousDefect <> '' order by SO_Position Asc;"
            Dim cmdobs As OleDb.OleDbCommand = New OleDb.OleDbCommand(sqlobs, cndbobs)

            Dim daobs As OleDb.OleDbDataAdapter = New OleDb.OleDbDataAdapter(cmdobs)

            cndbobs.Open()
            daobs.Fill(Obs)
            cndbobs.Close()
            maxcd = 0
            Dim nrobs As Integer
            nrobs = Obs.Rows.Count


            For Each row As DataRow In Obs.Rows
                Checkstring = row.Item("SO_ContinousDefect")
                If Checkstring.Contains("S") Then
                    SoEString = Checkstring.Substring(1)
                    ' The string number is converted implicitly to a number for the comparison and
                    ' the addition; a non-numeric suffix throws, and the Catch then returns 0.
                    If SoEString >= maxcd Then
                        maxcd = SoEString + 1
                    End If

                End If

            Next

            queryhighestCD = maxcd

        Catch ex As Exception

        End Try
    End Function


    ''' <summary>
    ''' Prepares the observation editor to close the continuous defect with number Nr, based on the
    ''' observation with ID. CDCloseNr keeps Nr for later steps.
    ''' </summary>
    Public Sub executeClose(ByVal ID As String, ByVal Nr As String)
        Try

            CDCloseNr = Nr

            Dim effectcolumns As String
            ' When statusRecording is 0, bpause is called and the status is set to 2 before the
            ' editor opens.
            If statusRecording = 0 Then

                bpause()
                statusRecording = 2

            End If


            ' Button5 is shown only under the ISY_XML standard.
            If Standard = "ISY_XML" Then
                Button5.Visible = True

            Else
                Button5.Visible = False
            End If

            ' Brings the AO explorer group into view and selects the video tab.
            UltraExplorerBar1.Groups("AO").Expanded = True
            UltraExplorerBar1.Groups("AO").EnsureGroupInView()

            UltraTabControl3.Tabs("TabVideo").Visible = True
            UltraTabControl3.Tabs("TabVideo").Selected = True


            Dim dtEffect As DataTable = New DataTable
            Dim cndbeffect As OleDb.OleDbConnection = New OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & currentproject & "\DB\" & currentprojectDB & ";")
            Dim sqlstringeffect As String = "Select * from SO_T where SO_ID ='{" & ID & "}';"
            Dim cmdeffect As OleDb.OleDbCommand = New OleDb.OleDbCommand(sqlstringeffect, cndbeffect)

            cndbeffect.Open()

            Try


                Dim addeffect As OleDb.OleDbDataAdapter = New OleDb.OleDbDataAdapter(cmdeffect)
                effectcolumns = cmdeffect.ExecuteNonQuery()

                ' If no SO_T row has this ID, Rows(0) below throws and the error is logged.
                addeffect.Fill(dtEffect)

                ' SO_Text_EN must hold a GUID string; it drives both the code hierarchy and the
                ' base codes before the grid is filled and validated.
                stephirarchy = gethirarchy(Guid.Parse(dtEffect.Rows(0).Item("SO_Text_EN")))
                getBaseCodes(Guid.Parse(dtEffect.Rows(0).Item("SO_Text_EN")))
                insertgridvalues(dtEffect)
                validate()
                ButtonBack.Visible = True

            Catch ex As Exception
                ' On failure the connection is closed here and again after the block; calling
                ' Close on a closed OleDbConnection has no effect.
                log.WriteToErrorLog(ex.Message, log.WhoCalledMe(), "Error Information.")
                cndbeffect.Close()
            End Try

            cndbeffect.Close()

        Catch ex As Exception

        End Try
    End Sub


    ''' <summary>
    ''' Sets the inspected length and the section length to the largest observation position of the
    ''' current inspection. Errors are swallowed.
    ''' </summary>
    Public Sub correctSecLength(ByVal dbname As String)
        Dim maxpos As Decimal = 0
        Try

            Dim dt As DataTable


            Dim dAdapter1 As OleDb.OleDbDataAdapter
            Dim myCommand1 As OleDb.OleDbCommand
            Dim ObsDB As OleDb.OleDbConnection
            Dim sql As String
            Dim sqlu As String
            Dim sqlus As String


            dt = New DataTable

            ObsDB = New OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & currentproject & "\DB\" & dbname & ";")

            ' Sorted by position ascending, so the last row holds the largest position.
            sql = "SELECT SO_Position, SO_ID, SO_Inspecs_ID from SO_T where SO_Inspecs_ID = '{" & cS.sectionInspectionID & "}' order by SO_Position Asc;"
            myCommand1 = New System.Data.OleDb.OleDbCommand(sql, ObsDB)

            dAdapter1 = New System.Data.OleDb.OleDbDataAdapter(myCommand1)
            ObsDB.Open()
            dAdapter1.Fill(dt)

            Dim rows As Integer = dt.Rows.Count
            ' Positions 0, 12.5 and 37.2 give 37.2. With no observations the index is -1, it
            ' throws, and nothing is updated.
            maxpos = dt.Rows(rows - 1).Item("SO_Position").ToString

            Dim result As Integer

            ' The same value goes to SI_T for this inspection and to S_T for the section in
            ' cS.sectionID.
            sqlu = "Update SI_T set SI_InspectedLength= '" & maxpos & "' where SI_ID = '{" & cS.sectionInspectionID & "}';"

            myCommand1 = New OleDb.OleDbCommand(sqlu, ObsDB)
            ' The adapter's UpdateCommand only holds the command so that it can be run directly on
            ' the open connection.
            dAdapter1.UpdateCommand = myCommand1
            result = dAdapter1.UpdateCommand.ExecuteNonQuery()


            sqlus = "Update S_T set S_Sectionlength= '" & maxpos & "' where S_ID = '{" & cS.sectionID & "}';"

            myCommand1 = New OleDb.OleDbCommand(sqlus, ObsDB)
            dAdapter1.UpdateCommand = myCommand1
            result = dAdapter1.UpdateCommand.ExecuteNonQuery()

            ObsDB.Close()


        Catch ex As Exception

        End Try

    End Sub


    ''' <summary>
    ''' Stores an observation position changed in the section grid (number pad) and renumbers the
    ''' observations; the section length follows as after a save.
    ''' </summary>
    Public Sub updateObsPosition(ByVal SO_ID As String, ByVal position As Double)
        Try
            Using cn As New OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & currentproject & "\DB\" & currentprojectDB & ";")
                cn.Open()
                ' The values go to CreateCommand in the same order as the ? placeholders, because
                ' OleDb binds them by position. The position is rounded to two decimals, so 12.347
                ' is stored as 12.35, and the ID gets braces to match the stored GUID format.
                CreateCommand("Update SO_T set SO_Position=? where SO_ID=?;", cn, Math.Round(position, 2), "{" & SO_ID & "}").ExecuteNonQuery()
            End Using
            ' Runs only when the update succeeds, because an exception skips straight to logging.
            correctSecLength(currentprojectDB)
            correctSortOrder(currentprojectDB)
        Catch ex As Exception
            log.WriteToErrorLog(ex.Message, log.WhoCalledMe, "Error Information.")
        End Try
    End Sub

    ''' <summary>
    ''' Renumbers SO_Counter from 1 in position order for the current inspection, one UPDATE per
    ''' observation on a single connection. Errors are swallowed.
    ''' </summary>
    Public Sub correctSortOrder(ByVal dbname As String)
        Dim counter As Integer
        Dim ID As String

        Try

            Dim dt As DataTable


            Dim dAdapter1 As OleDb.OleDbDataAdapter
            Dim myCommand1 As OleDb.OleDbCommand
            Dim ObsDB As OleDb.OleDbConnection
            Dim sql As String
            Dim sqlus As String


            dt = New DataTable

            ObsDB = New OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & currentproject & "\DB\" & dbname & ";")

            ' Observations at the same position are ordered by SO_MPEGPosition. At positions 0, 5
            ' and 5 with video positions 10 and 8 for the last two, the counters are 1, then 2 for
            ' video position 8 and 3 for video position 10.
            sql = "SELECT SO_Position, SO_ID, SO_Inspecs_ID from SO_T where SO_Inspecs_ID = '{" & cS.sectionInspectionID & "}' order by SO_Position, SO_MPEGPosition Asc;"
            myCommand1 = New System.Data.OleDb.OleDbCommand(sql, ObsDB)

            dAdapter1 = New System.Data.OleDb.OleDbDataAdapter(myCommand1)
            ObsDB.Open()
            dAdapter1.Fill(dt)

            counter = 1
            For Each row As DataRow In dt.Rows

                ID = row.Item("SO_ID").ToString

                ' The counter is written as a quoted text value.
                sqlus = "Update SO_T Set SO_Counter = '" & counter & "' where SO_ID = '{" & ID & "}';"

                myCommand1 = New OleDb.OleDbCommand(sqlus, ObsDB)
                myCommand1.ExecuteNonQuery()
                counter = counter + 1

            Next row

            ObsDB.Close()


        Catch ex As Exception

        End Try

    End Sub

End Class 'Form1

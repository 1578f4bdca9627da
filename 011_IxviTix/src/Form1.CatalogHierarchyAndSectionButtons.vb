' Code-behind for the main form that works with a code catalog and with the section and
' observation grids. gethirarchy walks the catalog tree to find how deep a GUID sits, and leaves
' that level and its ancestor keys in the form fields stephirarchy and stepguid. insertgridvalues
' copies one observation record into the observation grid. Several actions, including
' UpdateObsVideo, Button63_Click and updateCDcolors, work on whichever UltraGridSec row is active,
' and a right-click sets that row. All methods here except UpdateObsVideo catch and discard every
' exception.
Imports System.ServiceModel
Imports System.Data.DataTable
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports System.Xml.XPath
Imports System.Data.Common
Imports System.Globalization
Imports System.IO
Imports System.Runtime.Serialization.Formatters.Binary
Imports Nini.Config
Imports TORLATIX.Data.Standards
Imports TORLATIX.WinCanCOMM_V4
Imports TORLATIX.LaserScan
Imports Microsoft.VisualBasic
Imports TORLATIX.Tech.CS
Imports System.Management
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinGrid.ExcelExport
Imports System.Drawing.Printing
Imports System.Drawing.Drawing2D
Imports TORLATIX.PhotoAssistant

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Searches cat.CodeClasses depth first, and the first match wins: 3 for a base code, 4 for one
    ''' of its CharExts, 5 for a CharExt nested one level inside those. If nothing matches, or an
    ''' exception is swallowed, the function ends without a Return and gives the Integer default 0,
    ''' and stephirarchy is left unchanged.
    ''' </summary>
    Public Function gethirarchy(ByVal gID As Guid) As Integer

        Dim isID As Guid = gID

        Try
            Dim HirarchyTable As New DataTable
            Dim stringColumn As New DataColumn("Value")
            HirarchyTable.Columns.Add(stringColumn)
            Dim guidColumn As New DataColumn("Key")
            guidColumn.DataType = System.Type.[GetType]("System.Guid")
            HirarchyTable.Columns.Add(guidColumn)
            ' Cleared on every call before the search starts, whether or not the GUID is found.
            CObs.ObsCode = ""

            For Each CC As CodeClass In cat.CodeClasses
                For Each BC As BaseCode In CC.BaseCodes
                    If BC.Key = isID Then
                        ' At level 3 stepguid is not touched, so it still holds whatever path an
                        ' earlier call stored.
                        stephirarchy = 3
                        Return stephirarchy
                    ElseIf BC.CharExtCount > 0 Then
                        Dim ext() As CharExt = BC.CharExts
                        Dim extCount As Integer = ext.Length
                        If extCount > 0 Then
                            For i As Integer = 0 To ext.Length - 1
                                If ext(i).Key = isID Then
                                    stephirarchy = 4
                                    ' ReDim without Preserve discards earlier entries, so the
                                    ' array ends with exactly three fresh slots, filled from root
                                    ' (catalog) to leaf (base code).
                                    ReDim stepguid(0)
                                    ReDim stepguid(2)

                                    stepguid(2) = BC.Key
                                    stepguid(1) = CC.Key
                                    stepguid(0) = cat.Key
                                    Return stephirarchy
                                ElseIf ext(i).CharExts.Length > 0 Then
                                    For Each ce As CharExt In ext(i).CharExts
                                        If ce.Key = isID Then
                                            ' Example: a GUID found under ext(1) of base code B in
                                            ' class C gives stepguid = {cat.Key, C.Key, B.Key,
                                            ' ext(1).Key} and returns 5.
                                            stephirarchy = 5
                                            ReDim stepguid(0)
                                            ReDim stepguid(3)
                                            stepguid(3) = ext(i).Key
                                            stepguid(2) = BC.Key
                                            stepguid(1) = CC.Key
                                            stepguid(0) = cat.Key
                                            Return stephirarchy
                                        End If
                                    Next
                                Else
                                End If
                            Next
                        End If

                    End If
                Next
            Next

        Catch ex As Exception

        End Try

    End Function
    ''' <summary>
    ''' Reads only the first row of dt. For each grid row, the TF cell selects which SO_ column is
    ''' copied into both Value_Key and Value.
    ''' </summary>
    Public Sub insertgridvalues(ByVal dt As System.Data.DataTable)

        Try

            For Each r As UltraGridRow In UltraGridObs.Rows
                ' The per-row Try means a failing row, such as one whose column is missing from
                ' dt, is skipped while the remaining rows are still filled. If dt has no rows,
                ' every row fails this way and nothing is written.
                Try
                    If r.Cells("TF").Value = ObsEntryTypeFlag.Clock1 Then
                        r.Cells("Value_Key").Value = dt.Rows(0).Item("SO_ClockPosition1")
                        r.Cells("Value").Value = dt.Rows(0).Item("SO_ClockPosition1")
                    ElseIf r.Cells("TF").Value = "1" Then
                        r.Cells("Value_Key").Value = dt.Rows(0).Item("SO_PhotoFilename1")
                        r.Cells("Value").Value = dt.Rows(0).Item("SO_PhotoFilename1")
                    ElseIf r.Cells("TF").Value = ObsEntryTypeFlag.Clock2 Then

                        r.Cells("Value_Key").Value = dt.Rows(0).Item("SO_ClockPosition2")
                        r.Cells("Value").Value = dt.Rows(0).Item("SO_ClockPosition2")

                    ElseIf r.Cells("TF").Value = ObsEntryTypeFlag.Quant1 Then
                        r.Cells("Value_Key").Value = dt.Rows(0).Item("SO_Quant1")
                        r.Cells("Value").Value = dt.Rows(0).Item("SO_Quant1")
                    ElseIf r.Cells("TF").Value = ObsEntryTypeFlag.Quant2 Then
                        r.Cells("Value_Key").Value = dt.Rows(0).Item("SO_Quant2")
                        r.Cells("Value").Value = dt.Rows(0).Item("SO_Quant2")
                    ElseIf r.Cells("TF").Value = ObsEntryTypeFlag.Remarks Then
                        r.Cells("Value_Key").Value = dt.Rows(0).Item("SO_Remark")
                        r.Cells("Value").Value = dt.Rows(0).Item("SO_Remark")
                    ElseIf r.Cells("TF").Value = ObsEntryTypeFlag.ObsCode Then
                        r.Cells("Value_Key").Value = dt.Rows(0).Item("SO_OpCode")
                        r.Cells("Value").Value = dt.Rows(0).Item("SO_OpCode")
                    ElseIf r.Cells("TF").Value = ObsEntryTypeFlag.Other1 Then
                        r.Cells("Value_Key").Value = dt.Rows(0).Item("SO_Other1")
                        r.Cells("Value").Value = dt.Rows(0).Item("SO_Other1")
                    ElseIf r.Cells("TF").Value = ObsEntryTypeFlag.Other2 Then
                        r.Cells("Value_Key").Value = dt.Rows(0).Item("SO_Other2")
                        r.Cells("Value").Value = dt.Rows(0).Item("SO_Other2")
                    ElseIf r.Cells("TF").Value = ObsEntryTypeFlag.Other3 Then
                        r.Cells("Value_Key").Value = dt.Rows(0).Item("SO_Other3")
                        r.Cells("Value").Value = dt.Rows(0).Item("SO_Other3")
                    ElseIf r.Cells("TF").Value = ObsEntryTypeFlag.Unit1 Then
                        r.Cells("Value_Key").Value = dt.Rows(0).Item("SO_Unit1")
                        r.Cells("Value").Value = dt.Rows(0).Item("SO_Unit1")
                    ElseIf r.Cells("TF").Value = ObsEntryTypeFlag.Unit2 Then
                        r.Cells("Value_Key").Value = dt.Rows(0).Item("SO_Unit2")
                        r.Cells("Value").Value = dt.Rows(0).Item("SO_Unit2")
                    ElseIf r.Cells("TF").Value = ObsEntryTypeFlag.Unit3 Then
                        r.Cells("Value_Key").Value = dt.Rows(0).Item("SO_Unit3")
                        r.Cells("Value").Value = dt.Rows(0).Item("SO_Unit3")
                    ElseIf r.Cells("TF").Value = ObsEntryTypeFlag.Quant3 Then
                        r.Cells("Value_Key").Value = dt.Rows(0).Item("SO_Quant3")
                        r.Cells("Value").Value = dt.Rows(0).Item("SO_Quant3")
                    ElseIf r.Cells("TF").Value = ObsEntryTypeFlag.Char1 Then
                        r.Cells("Value_Key").Value = dt.Rows(0).Item("SO_Char1")
                        r.Cells("Value").Value = dt.Rows(0).Item("SO_Char1")
                    ElseIf r.Cells("TF").Value = ObsEntryTypeFlag.Char2 Then
                        r.Cells("Value_Key").Value = dt.Rows(0).Item("SO_Char2")
                        r.Cells("Value").Value = dt.Rows(0).Item("SO_Char2")
                    ElseIf CheckForSingleBit(r.Cells("TF").Value, ObsEntryTypeFlag.AtJoint) Then
                        r.Cells("Value_Key").Value = dt.Rows(0).Item("SO_Joint")
                        r.Cells("Value").Value = dt.Rows(0).Item("SO_Joint")
                    ElseIf CheckForSingleBit(r.Cells("TF").Value, ObsEntryTypeFlag.Reserve1) Then
                        ' Reserve1 and BendAngel both read SO_BendAngleDeg. Reserve1 is tested
                        ' first, so it takes the branch when both tests would pass.
                        r.Cells("Value_Key").Value = dt.Rows(0).Item("SO_BendAngleDeg")
                        r.Cells("Value").Value = dt.Rows(0).Item("SO_BendAngleDeg")
                    ElseIf CheckForSingleBit(r.Cells("TF").Value, ObsEntryTypeFlag.BendAngel) Then
                        r.Cells("Value_Key").Value = dt.Rows(0).Item("SO_BendAngleDeg")
                        r.Cells("Value").Value = dt.Rows(0).Item("SO_BendAngleDeg")
                    Else

                    End If
                Catch ex As Exception


                End Try
            Next


        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' A right-click over a cell makes that cell's row the active row. Button63_Click and
    ''' UpdateObsVideo then act on that row.
    ''' </summary>
    Private Sub UltraGridSec_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles UltraGridSec.MouseClick
        Try


            If e.Button = MouseButtons.Right Then
                Dim hitUie As UIElement = UltraGridSec.DisplayLayout.UIElement.ElementFromPoint(e.Location)
                ' Returns when the click is not over a grid element, or is over the grid's root
                ' element, which has no parent.
                If hitUie Is Nothing OrElse hitUie.Parent Is Nothing Then
                    Return
                End If

                Dim sel As Infragistics.Shared.ISelectableItem = hitUie.SelectableItem
                If TypeOf sel Is UltraGridCell Then
                    UltraGridSec.ActiveRow = DirectCast(sel, UltraGridCell).Row


                    Dim cMenu As New ContextMenuStrip()

                    cMenu.Show(UltraGridSec.PointToScreen(e.Location))

                End If

            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Creates a new project folder named by TextBox1 under projectpath. Errors are reported by
    ''' writing the message into the box itself and turning it red.
    ''' </summary>
    Private Sub Button26_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button26.Click

        Try
            ' The existence check uses the name exactly as typed, before cleanPathandFileName
            ' runs.
            If Directory.Exists(projectpath & "\" + TextBox1.Text) Then
                TextBox1.Text = "Directory already exists."
                TextBox1.BackColor = Color.Red

                ' Repaints at once so the message shows before the handler returns.
                TextBox1.Refresh()
                TextBox1.Update()
                Return
            End If

            Dim thisIsOK As Boolean = False
            TextBox1.Text = cleanPathandFileName(TextBox1.Text)
            ' A True result means the cleaned path has invalid characters, so createNewProject is
            ' called only when it is False.
            thisIsOK = FilePathHasInvalidChars(projectpath & "\" + TextBox1.Text)
            If thisIsOK Then
                TextBox1.Text = "Invalid Character."
                TextBox1.BackColor = Color.Red

            Else
                createNewProject()
            End If

        Catch ex As Exception

        End Try
    End Sub

#Region "Button Section"

    Private Sub Button38_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button38.Click
        Try

            ' Created once on first use and reused by later clicks.
            If m_WinCanCOMM Is Nothing Then
                m_WinCanCOMM = New WinCanCOMM
            End If

            ' Shows the device configuration dialog with this form as owner.
            Dim dr As System.Windows.Forms.DialogResult = m_WinCanCOMM.DeviceConfigDlgEx(Me)
            If dr = Windows.Forms.DialogResult.OK Then
            End If

        Catch ex As Exception

        End Try
    End Sub

    Private Sub Button39_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button39.Click
        Try
            ' Called with an empty string argument.
            startPA("")

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Acts only on a child (observation) row of the section grid. video_or_photo set to 0 selects
    ''' the video branch, and any other value selects the photo branch.
    ''' </summary>
    Private Sub Button63_Click(ByVal sender As Object, ByVal e As EventArgs)
        Try
            Dim ci As CultureInfo = CultureInfo.CurrentCulture
            Dim Msg As String
            ' Chooses the German confirmation when the current culture's two-letter language code
            ' is "de", and English otherwise.
            If ci.TwoLetterISOLanguageName = "de" Then
                Msg = ("Die Datei wurde gelöscht.")
            Else
                Msg = ("The file was deleted.")
            End If
            If UltraGridSec.ActiveRow.HasParent Then

                If video_or_photo = 0 Then
                    If (IsDBNull(UltraGridSec.ActiveRow.Cells("SO_ClipFlag1").Value)) Then
                    Else
                        ' A flag of 0 or DBNull leads to no action. Only -1 goes further.
                        If UltraGridSec.ActiveRow.Cells("SO_ClipFlag1").Value = 0 Then

                        ElseIf UltraGridSec.ActiveRow.Cells("SO_ClipFlag1").Value = -1 Then
                            ' When the clip file is missing from currentprojectvideos, the handler
                            ' returns silently with no message.
                            If Not File.Exists(currentprojectvideos & "\" & UltraGridSec.ActiveRow.Cells("SO_ClipFileName1").Value) Then
                                Return
                            Else
                                ' UpdateObsVideo rethrows a failed database update. The outer
                                ' Catch swallows it, so the message below is then not shown.
                                UpdateObsVideo()

                                MessageBox.Show(Msg)
                            End If

                        End If

                    End If

                Else
                    If (IsDBNull(UltraGridSec.ActiveRow.Cells("SO_PhotoFlag1").Value)) Then
                    Else
                        ' Unlike the video branch, no file existence check is made before
                        ' UpdateObsPhoto.
                        If UltraGridSec.ActiveRow.Cells("SO_PhotoFlag1").Value = -1 Then
                            UpdateObsPhoto()
                            Refresh()

                            MessageBox.Show(Msg)


                        End If

                    End If
                End If
            Else

            End If
        Catch ex As Exception

        End Try


    End Sub

#End Region


    ''' <summary>
    ''' Clears the clip flag and file name of the observation whose ID is in
    ''' cS.SectionInspectionObservationID. It then calls loadsections and selects the row that was
    ''' active before.
    ''' </summary>
    Public Sub UpdateObsVideo()
        Dim updateError As Exception = Nothing
        Try
            ' The row position and the parent section index are saved first, because the active
            ' row is selected again from them after loadsections. Selecting by position lands on
            ' the same observation only if the rows keep their order.
            Dim tempo As Integer = UltraGridSec.ActiveRow.Index
            Dim agrid As UltraGridRow = UltraGridSec.ActiveRow
            Dim sec_index As Integer = -1
            If (agrid.HasParent(agrid.Band.ParentBand)) Then
                sec_index = agrid.ParentRow.Index
            End If
            Dim MyConnection As New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & currentproject & "\DB\" & currentprojectDB & ";")
            ' The GUID is wrapped in braces to match how SO_ID values are written in the query
            ' text.
            Dim commandstring As String = "Update SO_T SET SO_ClipFlag1='0', SO_ClipFileName1='' where SO_ID ='{" + cS.SectionInspectionObservationID.ToString + "}';"
            Dim MyCommand As New OleDbCommand(commandstring, MyConnection)
            Dim rowcount As Integer
            ' A failure here, in Open, falls to the outer Catch and is not rethrown. Only a
            ' failure of ExecuteNonQuery is kept in updateError.
            MyConnection.Open()
            Try
                rowcount = MyCommand.ExecuteNonQuery
                Debug.WriteLine(rowcount)
            Catch ex As Exception
                ' The error is logged and kept so that the grid can still be refreshed before it
                ' is thrown to the caller.
                log.WriteToErrorLog(ex.Message, log.WhoCalledMe, "Error Information.")
                updateError = ex
                MyConnection.Close()
            End Try
            MyConnection.Close()
            loadsections()
            If Not sec_index = -1 Then
                UltraGridSec.ActiveRow = UltraGridSec.Rows(sec_index).ChildBands(0).Rows(tempo)
                Try

                    Dim count As Integer = UltraGridSec.DisplayLayout.Rows(sec_index).ChildBands(0).Rows.Count - 1
                    For i As Integer = 0 To count
                        ' Cells whose flag reads "-1" get a movie icon for clips or a camera icon
                        ' for photos. Errors in this loop are ignored so that the row selection
                        ' above stays in place.
                        If Not IsDBNull(UltraGridSec.DisplayLayout.Rows(sec_index).ChildBands(0).Rows(i).Cells("SO_ClipFlag1")) And UltraGridSec.DisplayLayout.Rows(sec_index).ChildBands(0).Rows(i).Cells("SO_ClipFlag1").Value.ToString = "-1" Then
                            UltraGridSec.DisplayLayout.Rows(sec_index).ChildBands(0).Rows(i).Cells("SO_ClipFlag1").Appearance.ImageBackground = (ImageList1.Images("Movie.png"))
                        End If
                        If Not IsDBNull(UltraGridSec.DisplayLayout.Rows(sec_index).ChildBands(0).Rows(i).Cells("SO_PhotoFlag1")) And UltraGridSec.DisplayLayout.Rows(sec_index).ChildBands(0).Rows(i).Cells("SO_PhotoFlag1").Value.ToString = "-1" Then
                            UltraGridSec.DisplayLayout.Rows(sec_index).ChildBands(0).Rows(i).Cells("SO_PhotoFlag1").Appearance.ImageBackground = (ImageList1.Images("Camera.png"))
                        End If
                    Next
                Catch ex As Exception

                End Try

            Else
                ' With no parent section, tempo is a position among the top-level rows.
                UltraGridSec.ActiveRow = UltraGridSec.Rows(tempo)
            End If

        Catch ex As Exception

        End Try
        ' Rethrown only after cleanup and reselection, so callers such as Button63_Click see
        ' update failures.
        If updateError IsNot Nothing Then
            Throw updateError
        End If
    End Sub


    ''' <summary>
    ''' Expects the active row to be a top-level section row, because its Index is used directly as
    ''' a position in DisplayLayout.Rows.
    ''' </summary>
    Public Sub updateCDcolors()
        Try
            Dim tempo As Integer = UltraGridSec.ActiveRow.Index

            Dim agrid As UltraGridRow = UltraGridSec.ActiveRow

            Dim sec_index As Integer = -1
            sec_index = agrid.Index

            ' The cdTable rows are compared with every observation row in the section. Each
            ' observation whose SO_ID text equals a row's "ID" gets an IndianRed SO_Position cell,
            ' and observations with no match keep their existing back color.
            Dim cdTable As DataTable = queryCD(currentprojectDB, False)

            For i As Integer = 0 To UltraGridSec.DisplayLayout.Rows(sec_index).ChildBands(0).Rows.Count - 1

                For Each dr As DataRow In cdTable.Rows
                    If dr("ID") = UltraGridSec.DisplayLayout.Rows(sec_index).ChildBands(0).Rows(i).Cells("SO_ID").Value.ToString Then
                        UltraGridSec.DisplayLayout.Rows(sec_index).ChildBands(0).Rows(i).Cells("SO_Position").Appearance.BackColor = Color.IndianRed
                    End If
                Next

            Next
        Catch ex As Exception

        End Try

    End Sub

End Class

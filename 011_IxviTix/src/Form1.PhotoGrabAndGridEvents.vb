' Handles picture capture, drive space checks and the form's grid and explorer-bar events for a
' two-level section/observation grid and its detail grids. bfoto saves a camera frame into the
' project photo folder under a name built from the active section's start and end nodes.
' Activating a grid row updates the shared cS selection and reloads detail data through getData
' when the section changes. Edits to the SectionsOnly and InspectionsOnly tables in mydataset25
' and mydataset26 are written by their OleDb adapters in row_changed. Most handlers log errors
' through log.WriteToErrorLog instead of rethrowing.
Imports System.Data.OleDb
Imports System.ServiceModel
Imports System.IO
Imports System.Data.Common
Imports iTextSharp.text
Imports iTextSharp.text.pdf
Imports System.Drawing
Imports System.Drawing.Printing
Imports TORLATIX.Data.Standards
Imports TORLATIX.Tech
Imports TORLATIX.Tech.Multimedia
Imports Microsoft.Win32


Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Opens another, independent Form1 window each time it runs; it has no Handles clause, so it
    ''' runs only where it is wired up elsewhere.
    ''' </summary>
    Private Sub UltraButton1_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try

            Dim newForm As New Form1()
            newForm.Show()

        Catch ex As Exception
            log.WriteToErrorLog(ex.Message, log.WhoCalledMe, "Error Information.")
        End Try
    End Sub


    ''' <summary>
    ''' Returns the saved file's name with ".jpg", "XXXX" when the grab reports failure, or "-.jpg"
    ''' when an earlier step throws. For example, if ButtonRecord.Text is not numeric, CInt throws,
    ''' the outer catch logs it and filename is still "-".
    ''' </summary>
    Public Function bfoto() As String
        Dim filename As String = "-"
        bfoto = "-"
        Try
            Dim k As String = ""

            If CInt(ButtonRecord.Text) < 9 Then
                k = "00"

            ElseIf CInt(ButtonRecord.Text) >= 9 And Int(ButtonRecord.Text) < 99 Then
                k = "0"
            ElseIf CInt(ButtonRecord.Text) >= 99 Then
                k = ""
            Else
                k = "00"
            End If
            ' Set before the grab, so it stays 1 even when the grab then fails.
            picturetaken = 1


            Dim seccode As String = "_"
            Dim musecode As String = "_"
            ' A failed node lookup is ignored on purpose so a picture can still be taken with the
            ' placeholder names.
            Try
                Dim sioid As String = cS.SectionInspectionObservationID

                Dim dt As DataTable = getManhole()

                ' Only the first row of the manhole table is used; an empty table throws here and
                ' leaves the placeholders.
                seccode = dt.Rows(0)("S_StartNode")
                musecode = dt.Rows(0)("S_EndNode")

            Catch ex As Exception
            End Try

            ' For start node "A1" and end node "B2" at 14:05:09.123 this gives "A1_B2_140509123". If the
            ' node lookup failed, the "_" placeholders stay and the result is "____140509123". Names
            ' differ by the millisecond, so two grabs within one second of each other get distinct
            ' names.
            filename = seccode + "_" + musecode + "_" + DateTime.Now.ToString("HHmmssfff")
            ' Passed through CleanFilename, which presumably strips characters that are not
            ' allowed in file names, since node codes come from the database.
            filename = CleanFilename(filename, "")

            ' The path has no extension; the ".jpg" is added only to the returned name, not to
            ' this path.
            bfoto = currentprojectfotos + "\" + filename

            ' A True result from GrabPicture is handled as the failure path: red indicators, and
            ' fotoflag and fotocounter are reset.
            If Grabber.GrabPicture(bfoto, enmPictureTypes.Jpeg, 90) Then
                log.WriteToErrorLog("Picture Creation Error.", log.WhoCalledMe, "Error Information.")
                PictureBox2.BackColor = System.Drawing.Color.Red
                PictureBox2.Visible = True
                fotoflag = False
                fotocounter = 0
                Try
                    If lightmode = 1 Then
                        PictureBoxLMF.BackColor = System.Drawing.Color.Red
                        PictureBox2.Visible = True
                    End If
                Catch ex As Exception

                End Try
                Return "XXXX"
            End If

            Beep()

            StatusStrip1.Items("ToolStripStatusLabel2").Text = status.statusTextPictureTaken
            ' Lets the status text repaint before the slower preview load below.
            Application.DoEvents()

            Try
                If lightmode = 1 Then
                    ' The preview shows a copy, so the file is released and the previous preview
                    ' image is disposed.
                    Dim oldImage As System.Drawing.Image = PictureBoxLMF.Image
                    Using loaded As System.Drawing.Image = System.Drawing.Image.FromFile(bfoto)
                        PictureBoxLMF.Image = New System.Drawing.Bitmap(loaded)
                    End Using
                    If oldImage IsNot Nothing Then oldImage.Dispose()
                    PictureBoxLMF.Visible = True
                End If

            Catch ex As Exception

            End Try


            ' The file count is computed but not used further.
            Dim di As New IO.DirectoryInfo(currentprojectfotos)
            Dim numberOfFiles As Integer = di.GetFiles().Length

        Catch ex As Exception
            log.WriteToErrorLog(ex.Message, log.WhoCalledMe, "Error Information.")
        End Try
        Return filename + ".jpg"
    End Function

    ''' <summary>
    ''' Gives the free space on the project's drive in decimal gigabytes, rounded to two places, so
    ''' 123,456,789,012 bytes gives 123.46.
    ''' </summary>
    Public Function diskspace() As Double

        Try
            ' In VB, = Nothing on a String is also true for an empty string, so both leave with
            ' the default 0.
            If currentproject = Nothing Then Exit Function
            Dim dinfo As DirectoryInfo

            Dim freeSpace As Double = 0.0

            dinfo = New DirectoryInfo(currentproject)
            Try
                freeSpace = Math.Round(My.Computer.FileSystem.GetDriveInfo(dinfo.Root.ToString).AvailableFreeSpace / 1000000000, 2)
            Catch ex As Exception
                log.WriteToErrorLog(ex.Message, log.WhoCalledMe, "Error Information.")
            End Try
            ' A failed drive query is logged and reports 0, as does a true zero. So does anything
            ' under 5,000,000 bytes, because it rounds to 0.
            If freeSpace = 0 Then
                Return 0.0
            End If
            Return freeSpace

        Catch ex As Exception
            log.WriteToErrorLog(ex.Message, log.WhoCalledMe, "Error Information.")
        End Try

    End Function

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Try
            ' Opens projectpath in Windows Explorer as a separate process.
            System.Diagnostics.Process.Start("explorer.exe", projectpath)

        Catch ex As Exception
            log.WriteToErrorLog(ex.Message, log.WhoCalledMe, "Error Information.")
        End Try
    End Sub

    ''' <summary>
    ''' Rows in the child band are observations and rows in the top band are sections; HasParent
    ''' tells the two apart and selects the branch.
    ''' </summary>
    Private Sub UltraGrid3_AfterRowActivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles UltraGridSec.AfterRowActivate
        Try
            Dim uR As Infragistics.Win.UltraWinGrid.UltraGridRow = Me.UltraGridSec.ActiveRow
            If uR.HasParent(uR.Band.ParentBand) Then
                ' The record button appears only when no recording is running, which is when the
                ' stop button is hidden.
                If ButtonStop.Visible Then
                Else
                    ButtonRecord.Visible = True
                End If

                ' cS is updated only when the observation actually changes, so reactivating the
                ' same row does no reload.
                If Not cS.SectionInspectionObservationID.Equals(UltraGridSec.ActiveRow.Cells("SO_ID").Text) Then
                    cS.SectionInspectionObservationID = UltraGridSec.ActiveRow.Cells("SO_ID").Text
                    cS.sectionInspectionID = UltraGridSec.ActiveRow.ParentRow.Cells("SI_ID").Text
                    ' An observation of another section brings that section's data into the
                    ' detail grids, as selecting the section row does.
                    If Not cS.sectionID.Equals(UltraGridSec.ActiveRow.ParentRow.Cells("S_ID").Text) Then
                        cS.sectionID = UltraGridSec.ActiveRow.ParentRow.Cells("S_ID").Text
                        getData(currentproject + "\DB\" + currentprojectDB)
                    End If
                End If

                If Not IsDBNull(UltraGridSec.DisplayLayout.Rows(uR.ParentRow.Index).ChildBands(0).Rows(uR.Index).Cells("SO_ClipFlag1")) And UltraGridSec.DisplayLayout.Rows(uR.ParentRow.Index).ChildBands(0).Rows(uR.Index).Cells("SO_ClipFlag1").Value.ToString = "-1" Then
                ElseIf Not IsDBNull(UltraGridSec.DisplayLayout.Rows(uR.ParentRow.Index).ChildBands(0).Rows(uR.Index).Cells("SO_PhotoFlag1")) And UltraGridSec.DisplayLayout.Rows(uR.ParentRow.Index).ChildBands(0).Rows(uR.Index).Cells("SO_PhotoFlag1").Value.ToString = "-1" Then
                End If

                Dim cldel As New clsDE()
                ' The observation text is wrapped at 75 characters, and at most the first two
                ' lines are shown, joined by CR LF.
                Dim kc As String() = cldel.SplitStringToLines(Me.UltraGridSec.ActiveRow.Cells("SO_Text").Text, 75, True)
                If kc.Length = 1 Then
                    LabelObsText.Text = (kc(0))
                Else
                    LabelObsText.Text = (kc(0)) + Chr(13) + Chr(10) + (kc(1))
                End If
                Try
                    ' The button is shown only when the observation has text.
                    If Me.UltraGridSec.ActiveRow.Cells("SO_Text").Text.Length = 0 Then
                        Me.Button17.Visible = False
                    Else
                        Me.Button17.Visible = True

                    End If
                Catch ex As Exception

                End Try

                ' Returns early so the section-level code below never runs for an observation row.
                Exit Sub
                '--------------------------------------------------Secondlevel-----------------------------------------
            Else
                ButtonRecord.Visible = False
                ' Expanding the activated section shows its observations; BeforeRowDeactivate
                ' collapses it again when another row is chosen.
                Me.UltraGridSec.ActiveRow.Expanded = True
                If Not cS.sectionID.Equals(UltraGridSec.ActiveRow.Cells("S_ID").Text) Then
                    cS.sectionID = UltraGridSec.ActiveRow.Cells("S_ID").Text
                    cS.sectionInspectionID = UltraGridSec.ActiveRow.Cells("SI_ID").Text
                    'getting new Data
                    getData(currentproject + "\DB\" + currentprojectDB)
                End If


                Try

                    ' Each observation of the section gets an icon: a flag cell whose value reads
                    ' "-1" shows Movie or Camera, and any other value shows LightG.
                    Dim i As Integer = Me.UltraGridSec.DisplayLayout.Rows(Me.UltraGridSec.ActiveRow.Index).ChildBands(0).Rows.Count
                    For j As Integer = 0 To i - 1
                        If Not IsDBNull(UltraGridSec.DisplayLayout.Rows(Me.UltraGridSec.ActiveRow.Index).ChildBands(0).Rows(j).Cells("SO_ClipFlag1")) And UltraGridSec.DisplayLayout.Rows(Me.UltraGridSec.ActiveRow.Index).ChildBands(0).Rows(j).Cells("SO_ClipFlag1").Value.ToString = "-1" Then
                            UltraGridSec.DisplayLayout.Rows(Me.UltraGridSec.ActiveRow.Index).ChildBands(0).Rows(j).Cells("SO_ClipFlag1").Appearance.ImageBackground = Me.ImageList1.Images("Movie.png")
                        Else : UltraGridSec.DisplayLayout.Rows(Me.UltraGridSec.ActiveRow.Index).ChildBands(0).Rows(j).Cells("SO_ClipFlag1").Appearance.ImageBackground = Me.ImageList1.Images("LightG.png")
                        End If
                        If Not IsDBNull(UltraGridSec.DisplayLayout.Rows(Me.UltraGridSec.ActiveRow.Index).ChildBands(0).Rows(j).Cells("SO_PhotoFlag1")) And UltraGridSec.DisplayLayout.Rows(Me.UltraGridSec.ActiveRow.Index).ChildBands(0).Rows(j).Cells("SO_PhotoFlag1").Value.ToString = "-1" Then
                            UltraGridSec.DisplayLayout.Rows(Me.UltraGridSec.ActiveRow.Index).ChildBands(0).Rows(j).Cells("SO_PhotoFlag1").Appearance.ImageBackground = Me.ImageList1.Images("Camera.png")
                        Else : UltraGridSec.DisplayLayout.Rows(Me.UltraGridSec.ActiveRow.Index).ChildBands(0).Rows(j).Cells("SO_PhotoFlag1").Appearance.ImageBackground = Me.ImageList1.Images("LightG.png")
                        End If
                    Next
                Catch ex As Exception
                End Try
            End If

        Catch ex As Exception
            log.WriteToErrorLog(ex.Message, log.WhoCalledMe, "Error Information.")
        End Try
    End Sub

    ''' <summary>
    ''' Collapses the row being left, so only the active section stays expanded.
    ''' </summary>
    Private Sub UltraGrid3_BeforeRowDeactivate(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles UltraGridSec.BeforeRowDeactivate
        Me.UltraGridSec.ActiveRow.Expanded = False
    End Sub


    Private Sub UltraExplorerBar1_GroupClick(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinExplorerBar.GroupEventArgs) Handles UltraExplorerBar1.GroupClick
        ' Group "S" is expanded and scrolled into view; group "AO" loads the base codes for the
        ' current cat.Key.
        If e.Group.Key = "S" Then
            Me.UltraExplorerBar1.Groups("S").Expanded = True
            Me.UltraExplorerBar1.Groups("S").EnsureGroupInView()

        ElseIf e.Group.Key = "AO" Then
            getBaseCodes(cat.Key)

        End If
    End Sub

    ''' <summary>
    ''' Flag 1 turns the Value column into always-visible buttons, and flag 2 does the same for
    ''' SO_OpCode and hides SO_ID. Both use 13-point text and 45-pixel rows. Any other flag changes
    ''' only the font when the standard is Dandas.
    ''' </summary>
    Sub ultragridCVLayout(ByVal flag As Integer)
        Try
            If flag = 1 Then
                Me.UltraGridCV.DisplayLayout.Appearance.FontData.SizeInPoints = 13
                Me.UltraGridCV.DisplayLayout.Bands(0).Columns("Value").Style = Infragistics.Win.UltraWinGrid.ColumnStyle.Button
                Me.UltraGridCV.DisplayLayout.Bands(0).Columns("Value").Width = 200
                Me.UltraGridCV.DisplayLayout.Bands(0).Columns("Value").ButtonDisplayStyle = Infragistics.Win.UltraWinGrid.ButtonDisplayStyle.Always
                Me.UltraGridCV.DisplayLayout.Override.DefaultRowHeight = 45
            ElseIf flag = 2 Then
                Me.UltraGridCV.DisplayLayout.Appearance.FontData.SizeInPoints = 13
                Me.UltraGridCV.DisplayLayout.Bands(0).Columns("SO_ID").Hidden = True

                Me.UltraGridCV.DisplayLayout.Bands(0).Columns("SO_OpCode").Style = Infragistics.Win.UltraWinGrid.ColumnStyle.Button
                Me.UltraGridCV.DisplayLayout.Bands(0).Columns("SO_OpCode").Width = 200
                Me.UltraGridCV.DisplayLayout.Bands(0).Columns("SO_OpCode").ButtonDisplayStyle = Infragistics.Win.UltraWinGrid.ButtonDisplayStyle.Always
                Me.UltraGridCV.DisplayLayout.Override.DefaultRowHeight = 45
            End If
            ' Applied after either flag, so under Dandas the font is always 10 point.
            If Standard = "Dandas" Then
                Me.UltraGridCV.DisplayLayout.Appearance.FontData.SizeInPoints = 10
            End If


        Catch ex As Exception
            log.WriteToErrorLog(ex.Message, log.WhoCalledMe, "Error Information.")
        End Try
    End Sub

    Private Sub UltraExplorerBar1_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles UltraExplorerBar1.SizeChanged
        ' Keeps the split position equal to the explorer bar's width, so the right pane starts
        ' where the bar ends.
        Me.SplitContainer1.SplitterDistance = Me.UltraExplorerBar1.Width
    End Sub

    ''' <summary>
    ''' Has no Handles clause and only checks the first row of each table. If SectionsOnly is empty,
    ''' Rows(0) throws, the outer catch swallows it silently, and InspectionsOnly is not checked
    ''' either.
    ''' </summary>
    Private Sub row_changed(ByVal sender As Object, ByVal e As DataRowChangeEventArgs)
        Dim rowsUpdated As Integer

        Try

            If mydataset25.Tables("SectionsOnly").Rows(0).RowState.Equals(DataRowState.Modified) Then
                Try

                    ' Update must run before AcceptChanges, because AcceptChanges marks the rows
                    ' Unchanged and the adapter writes only rows that are still Modified.
                    rowsUpdated = myOleDbDataAdapter25.Update(mydataset25, "SectionsOnly")
                    mydataset25.AcceptChanges()

                Catch ex As Exception
                    log.WriteToErrorLog(ex.Message, log.WhoCalledMe, "Error Information.")
                End Try
            End If

            If mydataset26.Tables("InspectionsOnly").Rows(0).RowState.Equals(DataRowState.Modified) Then
                Try
                    rowsUpdated = myOleDbDataAdapter26.Update(mydataset26, "InspectionsOnly")
                    mydataset26.AcceptChanges()
                Catch ex As Exception
                    log.WriteToErrorLog(ex.Message, log.WhoCalledMe, "Error Information.")
                End Try
            End If

        Catch ex As Exception

        End Try
    End Sub
    Private Sub UltraGridSectionDetails_AfterExitEditMode(ByVal sender As Object, ByVal e As EventArgs) Handles UltraGridSectionDetails.AfterExitEditMode
        ' Marks every SectionsOnly row Unchanged in memory, so an edit reaches the database only
        ' if row_changed has already written it. The same rule holds for the other
        ' AfterExitEditMode handlers below.
        mydataset25.Tables("SectionsOnly").AcceptChanges()


    End Sub

    Private Sub UltraGrid5_AfterExitEditMode(ByVal sender As Object, ByVal e As EventArgs) Handles UltraGrid5.AfterExitEditMode
        mydataset25.Tables("SectionsOnly").AcceptChanges()

    End Sub


    Private Sub UltraGrid6_AfterExitEditMode(ByVal sender As Object, ByVal e As EventArgs) Handles UltraGrid6.AfterExitEditMode
        mydataset25.Tables("SectionsOnly").AcceptChanges()

    End Sub

    Private Sub UltraGrid8_AfterExitEditMode(ByVal sender As Object, ByVal e As EventArgs) Handles UltraGrid8.AfterExitEditMode
        mydataset25.Tables("SectionsOnly").AcceptChanges()

    End Sub


    Private Sub UltraGrid7_AfterExitEditMode(ByVal sender As Object, ByVal e As EventArgs) Handles UltraGrid7.AfterExitEditMode
        ' This grid's edits belong to the InspectionsOnly table in mydataset26, not to
        ' SectionsOnly.
        mydataset26.Tables("InspectionsOnly").AcceptChanges()

    End Sub


    Private Sub UltraGrid4_AfterExitEditMode(ByVal sender As Object, ByVal e As EventArgs) Handles UltraGrid4.AfterExitEditMode
        mydataset26.Tables("InspectionsOnly").AcceptChanges()

    End Sub


    Private Sub UltraGrid10_AfterExitEditMode(ByVal sender As Object, ByVal e As EventArgs) Handles UltraGrid10.AfterExitEditMode
        mydataset25.Tables("SectionsOnly").AcceptChanges()

    End Sub


    Private Sub UltraGrid9_AfterExitEditMode(ByVal sender As Object, ByVal e As EventArgs) Handles UltraGrid9.AfterExitEditMode
        Try
            ' This is the only AfterExitEditMode handler that catches errors; the others let
            ' exceptions propagate.
            mydataset26.Tables("InspectionsOnly").AcceptChanges()
        Catch ex As Exception

        End Try
    End Sub

    Private Sub UltraGrid4_CellChange(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.CellEventArgs) Handles UltraGrid4.CellChange
        ' Runs on every cell change, so inspection edits in this grid are accepted while they are
        ' still being typed.
        mydataset26.Tables("InspectionsOnly").AcceptChanges()
    End Sub

    Private Sub UltraGridCV_ClickCellButton(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.CellEventArgs) Handles UltraGridCV.ClickCellButton
        Try
            ' At step level 6 a button click moves to the next field for that row; at any other
            ' level it drills down into the base codes under the row's Key value.
            If stephirarchy = 6 Then
                nextfield(e.Cell.Row.Index)
            Else
                getBaseCodes(e.Cell.Row.Cells("Key").Value)
            End If

        Catch ex As Exception
            log.WriteToErrorLog(ex.Message, log.WhoCalledMe, "Error Information.")
        End Try

    End Sub
End Class

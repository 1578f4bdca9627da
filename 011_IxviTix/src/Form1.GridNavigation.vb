' Sends keyboard and cell-activation events from several Infragistics UltraGrids to shared
' routines, so each wired grid behaves the same way. KeyDown handlers call gridnavigation, which
' does three things: it drops non-numeric keys in the measurement columns, remaps the arrow keys,
' and re-enters edit mode after each move. A separate KeyUp handler on UltraGridObs copies the
' cell text of Value into Value_Key. AfterCellActivate handlers pass the grid to toggleDropDown.
Option Strict Off
Option Explicit On

Imports System

Imports TORLATIX.Tech.CS
Imports Infragistics
Imports Infragistics.Shared
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinToolbars
Imports Infragistics.Win.Misc
Imports Infragistics.Win.UltraWinTabControl
Imports Infragistics.Win.UltraWinExplorerBar
Imports Infragistics.Win.UltraWinEditors
Imports Infragistics.Win.UltraWinGrid.ExcelExport


Partial Public Class Form1 : Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Every grid listed here shares gridnavigation. A change there alters arrow and numeric-key
    ''' behaviour in all of them at once.
    ''' </summary>
    Private Sub UltraGridSectionDetails_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles UltraGridSectionDetails.KeyDown
        gridnavigation(sender, e)
    End Sub
    Private Sub UltraGrid7_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles UltraGrid7.KeyDown
        gridnavigation(sender, e)
    End Sub
    Private Sub UltraGrid8_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles UltraGrid8.KeyDown
        gridnavigation(sender, e)
    End Sub
    Private Sub UltraGrid9_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles UltraGrid9.KeyDown
        gridnavigation(sender, e)
    End Sub
    Private Sub UltraGrid10_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles UltraGrid10.KeyDown
        gridnavigation(sender, e)
    End Sub
    Private Sub UltraGridObs_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles UltraGridObs.KeyDown
        gridnavigation(sender, e)
    End Sub
    Private Sub UltraGridObs_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles UltraGridObs.KeyUp


        ' used to capture user selection to put u/s value in value_key after validation
        ' this allows for valuelist of t/c t/b correctly on change

        Dim ug As UltraGrid
        ' The edit is read on KeyUp so that the Value cell's Text already includes the key just
        ' typed.
        Dim uc As UltraGridCell
        Dim strings As New clsStrings

        ug = DirectCast(sender, UltraGrid)
        uc = ug.ActiveCell
        ' With no active cell there is nothing to copy, and the ActiveCell.Row lookups below would
        ' fail.
        If uc Is Nothing Then Exit Sub

        Try
            ' Only UltraGridObs is matched, and the handler is wired only to that grid. Any
            ' exception in the copy is swallowed without logging.
            Select Case ug.Name
                Case "UltraGridObs"
                    ' Value_Key is written only when it is empty (Nothing or DBNull) or differs
                    ' from Value's displayed text. For example, if Value_Key is DBNull and Value
                    ' shows "3.5", Value_Key becomes "3.5". Equal values are left alone.
                    If IsNothing(UltraGridObs.ActiveCell.Row.Cells("Value_Key").Value) Or IsDBNull(UltraGridObs.ActiveCell.Row.Cells("Value_Key").Value) Then
                        UltraGridObs.ActiveCell.Row.Cells("Value_Key").Value = UltraGridObs.ActiveCell.Row.Cells("Value").Text

                    ElseIf Not UltraGridObs.ActiveCell.Row.Cells("Value_Key").Value.ToString.Equals(UltraGridObs.ActiveCell.Row.Cells("Value").Text) Then
                        UltraGridObs.ActiveCell.Row.Cells("Value_Key").Value = UltraGridObs.ActiveCell.Row.Cells("Value").Text

                    End If

            End Select

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Right and Left move to the cell below and above. Down and Up move to the same column in the
    ''' next and previous sibling row. Setting e.Handled keeps the grid from also running its own
    ''' arrow-key behaviour.
    ''' </summary>
    Public Sub gridnavigation(ByVal sender As Object, ByVal e As KeyEventArgs)
        'v 5.81 use ultragrid to perform actions rather than ultragridcell.activate
        '      e.Handled = True required to stop keypress automation
        '       uses right/left for cell below/above and down/up for adjacent rows
        Try
            Dim strings As New clsStrings
            Dim ug As UltraGrid = CType(sender, UltraGrid)
            Dim uc As UltraGridCell = ug.ActiveCell
            Dim ur As UltraGridRow
            Dim un As UltraGridRow
            ' Everything below reads uc, so with no active cell no key is filtered or remapped.
            If uc Is Nothing Then Exit Sub
            '--------------------------------------------------------------------------------
            'Improvements to Grid
            'non numeric keys have no effect in numeric only columns
            '--------------------------------------------------------------------------------
            'Checks for numeric columns
            If uc.Column.Key = "S_StartInvertAlt" Or uc.Column.Key = "S_EndInvertAlt" Or uc.Column.Key = "S_PipeLength" Or uc.Column.Key = "S_SectionLength" Or uc.Column.Key = "S_PipeWidth" Or uc.Column.Key = "S_PipeDia" Or uc.Column.Key = "SI_InspectedLength" Then
                'checks for numeric keys
                If Not (e.KeyCode = Keys.D0 Or e.KeyCode = Keys.D1 Or e.KeyCode = Keys.D2 Or e.KeyCode = Keys.D3 Or
                        e.KeyCode = Keys.D4 Or e.KeyCode = Keys.D5 Or e.KeyCode = Keys.D6 Or e.KeyCode = Keys.D7 Or
                        e.KeyCode = Keys.D8 Or e.KeyCode = Keys.D9 Or e.KeyCode = Keys.NumPad0 Or e.KeyCode = Keys.NumPad1 Or
                        e.KeyCode = Keys.NumPad2 Or e.KeyCode = Keys.NumPad3 Or e.KeyCode = Keys.NumPad4 Or e.KeyCode = Keys.NumPad5 Or
                        e.KeyCode = Keys.NumPad6 Or e.KeyCode = Keys.NumPad7 Or e.KeyCode = Keys.NumPad8 Or e.KeyCode = Keys.NumPad9 Or
                        e.KeyCode = Keys.Back Or e.KeyCode = Keys.Delete Or e.KeyCode = Keys.Decimal) Then
                    'Discards key
                    e.Handled = True
                    ' SuppressKeyPress also stops the KeyPress, so the character never reaches the
                    ' cell editor. Only top-row digits, numpad digits, Back, Delete and the numpad
                    ' Decimal key pass. A period typed on the main keyboard, or a minus sign, is
                    ' discarded. Arrow keys are marked handled here as well but still navigate
                    ' below.
                    e.SuppressKeyPress = True
                Else


                End If

            End If


            ' A local copy is remapped, so e.KeyCode stays as pressed.
            Dim key As Keys = e.KeyCode
            ' In card view each row is shown as a card, so the axes swap. For example, Right
            ' becomes Down and moves to the next sibling row (the next card), while Up becomes
            ' Left and moves to the cell above.
            If uc.Band.CardView Then
                Select Case key
                    Case Keys.Right : key = Keys.Down
                    Case Keys.Left : key = Keys.Up
                    Case Keys.Down : key = Keys.Right
                    Case Keys.Up : key = Keys.Left
                End Select
            End If
            Select Case key
                Case Keys.Right
                    ' After BelowCell the grid leaves edit mode, so EnterEditMode lets the user
                    ' keep typing in the new cell.
                    ug.PerformAction(UltraGridAction.BelowCell, False, False)
                    ug.PerformAction(UltraGridAction.EnterEditMode, False, False)
                    e.Handled = True
                Case Keys.Left
                    ug.PerformAction(UltraGridAction.AboveCell, False, False)
                    ug.PerformAction(UltraGridAction.EnterEditMode, False, False)
                    e.Handled = True
                Case Keys.Down
                    ' GetSibling returns Nothing on the last row of its level. The key is then
                    ' left unhandled, and the grid applies its default Down behaviour.
                    ur = uc.Row.GetSibling(SiblingRow.Next)
                    If Not (ur Is Nothing) Then
                        ' The column of the original cell is reused, so the move stays in the same
                        ' column.
                        ur.Cells(uc.Column).Activate()
                        ug.PerformAction(UltraGridAction.EnterEditMode, False, False)
                        e.Handled = True
                    End If
                Case Keys.Up
                    ' Same as Down but backwards. On the first row nothing is activated and
                    ' e.Handled stays False.
                    un = uc.Row.GetSibling(SiblingRow.Previous)
                    If Not (un Is Nothing) Then
                        un.Cells(uc.Column).Activate()
                        ug.PerformAction(UltraGridAction.EnterEditMode, False, False)
                        e.Handled = True
                    End If
            End Select

        Catch ex As Exception
            ' Errors are logged with the calling member's name. Handled or suppressed flags set
            ' before the failure stay set.
            log.WriteToErrorLog(ex.Message, log.WhoCalledMe, "Error Information.")

        End Try
    End Sub

    ''' <summary>
    ''' AfterCellActivate from each of these grids hands the grid itself to toggleDropDown as
    ''' sender.
    ''' </summary>
    Private Sub UltraGridSectionDetails_AfterCellActivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles UltraGridSectionDetails.AfterCellActivate
        toggleDropDown(sender, e)
    End Sub

    Private Sub UltraGrid4_AfterCellActivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles UltraGrid4.AfterCellActivate
        toggleDropDown(sender, e)
    End Sub
    Private Sub UltraGrid5_AfterCellActivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles UltraGrid5.AfterCellActivate
        toggleDropDown(sender, e)
    End Sub
    Private Sub UltraGrid6_AfterCellActivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles UltraGrid6.AfterCellActivate
        toggleDropDown(sender, e)
    End Sub

    Private Sub UltraGrid8_AfterCellActivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles UltraGrid8.AfterCellActivate
        toggleDropDown(sender, e)
    End Sub
    Private Sub UltraGrid7_AfterCellActivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles UltraGrid7.AfterCellActivate
        toggleDropDown(sender, e)
    End Sub
    Private Sub UltraGrid9_AfterCellActivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles UltraGrid9.AfterCellActivate
        toggleDropDown(sender, e)
    End Sub
    Private Sub UltraGrid10_AfterCellActivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles UltraGrid10.AfterCellActivate
        toggleDropDown(sender, e)
    End Sub


End Class

' Formats the section grid's two bands for the active Standard and forwards mouse clicks from the
' detail and observation grids to one shared handler. The string Standard decides which columns
' stay visible, how they are captioned and which flow-direction icons are drawn. On the
' observation grid, a click on a Foto_Flag row with a value opens frmQuestion. Other observation
' rows mark one entry of CurrentParameters as current and advance through nextfield. On the other
' grids, a click on a header activates the matching first-row cell. WFLNEN draws the flow arrow on
' the first row of the section details grid.
Imports ZedGraph
Imports System.Management
Imports System.IO.Ports
Imports System.Data.OleDb
Imports System.Net.Sockets
Imports System.Runtime.InteropServices
Imports System.Security.Permissions
Imports Nini
Imports Nini.Config
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinEditors
Imports Infragistics.Win.UltraWinTabControl
Imports Infragistics.Win.UltraWinGrid.ExcelExport
Imports System.Security.AccessControl


Partial Public Class Form1
	Inherits System.Windows.Forms.Form

	'Standard Routine to format the Grids width sorting and translation
	Public Sub setLayoutGrid3()
		Dim dt As DataTable
		Dim i As Integer
		Dim row As DataRow
		Dim col As UltraGridColumn
		Dim sfield As String

		Try
			' NEN, FIN, SERB and RUSSIA keep the flow direction in S_SectionFlow as 1 or 0; every
			' other standard uses SI_InspectionDir with letters. sfield is indexed directly
			' further down, so that column must exist in band 0, or the Catch below logs the
			' error.
			If Standard = "NEN" Or Standard = "FIN" Or Standard = "SERB" Or Standard = "RUSSIA" Then
				sfield = "S_SectionFlow"
			Else
				sfield = "SI_InspectionDir"
			End If

			' Each band 0 column is hidden unless a branch for the current standard names it, so
			' showing a new column means adding a branch here. Under Norsok, catchment and start
			' street are shown in place of the two nodes.
			For Each col In UltraGridSec.DisplayLayout.Bands(0).Columns
				If Standard = "Norsok" Then
					If col.Key = "S_Catchment" Then
						col.Header.Caption = langSettings.S_Catchment.Caption
						col.Width = 120
					ElseIf col.Key = "S_StartStreet" Then
						col.Header.Caption = langSettings.S_StartStreet.Caption
						col.Width = 100
					ElseIf col.Key = "S_Counter" Then
						col.Header.Caption = "#"
						col.Width = 20
					Else
						col.Hidden = True
					End If
				Else
					If col.Key = "S_StartNode" Then
						col.Header.Caption = langSettings.S_StartNode.Caption
						col.Width = 60
					ElseIf col.Key = "S_EndNode" Then
						col.Header.Caption = langSettings.S_EndNode.Caption
						col.Width = 60
					ElseIf col.Key = "S_Counter" Then
						col.Header.Caption = "#"
						col.Width = 15
					ElseIf col.Key = sfield Then
						col.Header.Caption = "<>"
						col.Width = 15
					ElseIf col.Key = "S_ID" Then
						col.Header.Caption = "ID"
					ElseIf col.Key = "S_Sectionname" And Standard = "DECH" Then
						col.Header.Caption = "Haltung"
					Else
						col.Hidden = True
					End If
				End If
			Next

			' Band 1 follows the same whitelist: only position, text and the photo and clip flag
			' columns stay visible.
			For Each col In UltraGridSec.DisplayLayout.Bands(1).Columns
				If col.Key = "SO_Position" Then
					' Only PACP4 labels the position header in feet; the values themselves are not
					' converted here.
					If Standard = "PACP4" Then
						col.Header.Caption = "[feet]"
					Else
						col.Header.Caption = "[m]"
					End If

					col.Header.Appearance.TextHAlign = HAlign.Right
					col.Width = 50
				ElseIf col.Key = "SO_Text" Then
					col.Header.Caption = " "
					col.Width = 100
				ElseIf col.Key = "SO_PhotoFlag1" Then
					col.Header.Caption = ""
					col.Header.Appearance.ImageBackground = ImageList1.Images("Camera.png")
					col.Width = VK_DOWN
				ElseIf col.Key = "SO_ClipFlag1" Then
					col.Header.Caption = ""
					col.Header.Appearance.ImageBackground = ImageList1.Images("Movie.png")
					col.Width = VK_DOWN
				Else
					col.Hidden = True
				End If
			Next

			' These styles are applied by key after the loops, so under Norsok the sfield column
			' gets the style even though the loop above hid it.
			UltraGridSec.DisplayLayout.Bands(0).Columns(sfield).Style = 27
			UltraGridSec.DisplayLayout.Bands(1).Columns("SO_PhotoFlag1").Style = 27
			UltraGridSec.DisplayLayout.Bands(1).Columns("SO_ClipFlag1").Style = 27

			' A row whose flow text is "1" gets GAR.png and one with "0" gets RAL.png; any other
			' text, including empty, leaves the cell image unchanged.
			If Standard = "NEN" Or Standard = "FIN" Or Standard = "SERB" Or Standard = "RUSSIA" Then
				For i = 0 To UltraGridSec.Rows.Count - 1
					If Not IsDBNull(UltraGridSec.Rows(i).Cells(sfield)) And UltraGridSec.Rows(i).Cells(sfield).Text = "1" Then
						UltraGridSec.Rows(i).Cells(sfield).Appearance.ImageBackground = ImageList1.Images("GAR.png")
					ElseIf UltraGridSec.Rows(i).Cells(sfield).Text = "0" Then
						UltraGridSec.Rows(i).Cells(sfield).Appearance.ImageBackground = ImageList1.Images("RAL.png")
					Else
					End If
				Next
			Else
				' For the letter codes, "D" and "O" both map to GAR.png and "U" to RAL.png; other
				' values are left as they are.
				For i = 0 To UltraGridSec.Rows.Count - 1
					If Not IsDBNull(UltraGridSec.Rows(i).Cells(sfield)) And (UltraGridSec.Rows(i).Cells(sfield).Text = "D" Or UltraGridSec.Rows(i).Cells(sfield).Text = "O") Then
						UltraGridSec.Rows(i).Cells(sfield).Appearance.ImageBackground = ImageList1.Images("GAR.png")
					ElseIf UltraGridSec.Rows(i).Cells(sfield).Text = "U" Then
						UltraGridSec.Rows(i).Cells(sfield).Appearance.ImageBackground = ImageList1.Images("RAL.png")
					Else
					End If
				Next
			End If


			UltraGridSec.DisplayLayout.Bands(1).Columns("SO_Position").SortIndicator = SortIndicator.Ascending
			dt = queryCD(currentprojectDB, False)
		Catch ex As Exception
			' Errors are only logged, so a failure partway through leaves the layout partly
			' applied.
			log.WriteToErrorLog(ex.Message, log.WhoCalledMe, "Error Information.")
		End Try
	End Sub

#Region "Form Mouse Click Event"

	'********************* Baks 
	Private Sub UltraGridSectionDetails_MouseUp_1(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles UltraGridSectionDetails.MouseUp
		' Every grid's MouseUp goes through mouseUpInGrid, which branches on the sender's Name.
		mouseUpInGrid(sender, e)
	End Sub

	Private Sub UltraGrid5_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles UltraGrid5.MouseUp
		mouseUpInGrid(sender, e)
	End Sub

	'********************* PACP
	Private Sub UltraGrid6_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles UltraGrid6.MouseUp
		mouseUpInGrid(sender, e)
	End Sub

	Private Sub UltraGrid7_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles UltraGrid7.MouseUp
		mouseUpInGrid(sender, e)
	End Sub

	Private Sub UltraGrid8_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles UltraGrid8.MouseUp
		mouseUpInGrid(sender, e)
	End Sub

	Private Sub UltraGrid9_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles UltraGrid9.MouseUp
		mouseUpInGrid(sender, e)
	End Sub

	Private Sub UltraGrid10_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles UltraGrid10.MouseUp
		mouseUpInGrid(sender, e)
	End Sub

	Private Sub UltraGrid4_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles UltraGrid4.MouseUp
		mouseUpInGrid(sender, e)
	End Sub


#Region "Observations"

	Private Sub UltraGridObs_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles UltraGridObs.MouseUp
		mouseUpInGrid(sender, e)
	End Sub

	''' <summary>
	''' Both TouchKeyboard branches route the click the same way; only when it is "0" is edit mode
	''' left first.
	''' </summary>
	Private Sub UltraGridObs_ClickCell(sender As Object, e As ClickCellEventArgs) Handles UltraGridObs.ClickCell

		Dim frmQuestion As frmQuestion
		Try

			If TouchKeyboard = "0" Then

				UltraGridObs.PerformAction(Infragistics.Win.UltraWinGrid.UltraGridAction.ExitEditMode)

				Dim col As UltraGridColumn = e.Cell.Column

				' For example, a click on the Foto_Flag row whose Value is not null opens
				' frmQuestion with 8 and the row index; a null Value moves on through nextfield
				' instead.
				If e.Cell.Row.Cells("ID").Value = "Foto_Flag" Then
					Try

						If IsDBNull(UltraGridObs.Rows(e.Cell.Row.Index).Cells("Value").Value) = False Then

							frmQuestion = New frmQuestion(Me, 8, e.Cell.Row.Index)
							frmQuestion.Show()
						Else
							nextfield(e.Cell.Row.Index)
						End If
					Catch ex As Exception
					End Try
				Else
					nextfield(e.Cell.Row.Index)
				End If
			Else

				If e.Cell.Row.Cells("ID").Value = "Foto_Flag" Then
					Try
						If IsDBNull(UltraGridObs.Rows(e.Cell.Row.Index).Cells("Value").Value) = False Then
							frmQuestion = New frmQuestion(Me, 8, e.Cell.Row.Index)
							frmQuestion.Show()
						Else
							nextfield(e.Cell.Row.Index)
						End If
					Catch ex As Exception

					End Try
				Else
					Dim col As UltraGridColumn = e.Cell.Column
					nextfield(e.Cell.Row.Index)
				End If
			End If

		Catch ex As Exception
			log.WriteToErrorLog(ex.Message, log.WhoCalledMe, "Error Information.")
		End Try

	End Sub

#End Region
	'************************* All meassurements in the buttom grid
	Public Sub mouseUpInGrid(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)

		Dim cell As UltraGridCell
		Dim fld As clsField
		Dim UIE As UIElement
		Dim ug As UltraGrid
		Dim header As Infragistics.Win.UltraWinGrid.ColumnHeader
		Dim grid As String
		Dim val As CurrentParameters
		Dim val2 As CurrentParameters
		Dim frmQuestion As frmQuestion

		Try
			ug = CType(sender, UltraGrid)
			grid = CType(sender, UltraGrid).Name
			' The element last under the pointer is resolved to a header or a cell; either may be
			' Nothing, depending on where the click landed.
			UIE = ug.DisplayLayout.UIElement.LastElementEntered
			header = TryCast(UIE.GetContext(GetType(Infragistics.Win.UltraWinGrid.ColumnHeader)), Infragistics.Win.UltraWinGrid.ColumnHeader)
			cell = TryCast(UIE.GetContext(GetType(Infragistics.Win.UltraWinGrid.UltraGridCell)), Infragistics.Win.UltraWinGrid.UltraGridCell)

			' The observation grid is handled entirely in this block and returns, so the header
			' logic below never runs for it.
			If CType(sender, UltraGrid).Name = "UltraGridObs" Then
				If Not IsNothing(cell) AndAlso cell.Row.Cells("ID").Value = "Foto_Flag" Then
					Try
						If Not IsDBNull(UltraGridObs.Rows(cell.Row.Index).Cells("Value").Value) Then
							frmQuestion = New frmQuestion(Me, 8, cell.Row.Index)
							frmQuestion.Show()
						Else
							nextfield(cell.Row.Index)
						End If
					Catch ex As Exception
					End Try

				Else
					' On a cell click, the parameter whose Column_ID equals the row's ID becomes
					' the only current one, and nextfield moves to that row. On a header click,
					' the parameter matching the column key becomes current without any
					' navigation. The loop does not stop at a match, so duplicate IDs leave the
					' last match current.
					For Each val In Me.CurrentParameters
						If IsNothing(header) Then
							If val.par.Column_ID = cell.Row.Cells("ID").Value Then
								'--------- set false on all
								For Each val2 In Me.CurrentParameters
									val2.current = False
								Next
								'-----------------------------------------
								val.current = True
								nextfield(cell.Row.Index)
							End If
						Else
							If val.par.Column_ID = header.Column.Key Then
								'--------- set false on all
								For Each val2 In Me.CurrentParameters
									val2.current = False
								Next
								'-----------------------------------------
								val.current = True
							End If
						End If

					Next

				End If
				Return
			End If

			' Outside the observation grid only header clicks act, and only on the first field
			' whose Key matches. A second click on the same header finds its row 0 cell already
			' active and toggles the dropdown before re-activating it. Row 0 is indexed directly,
			' so an empty grid ends in the Catch.
			For Each fld In Me.langSettings.arrClsField
				If IsNothing(header) Then

				Else

					If fld.Key = header.Column.Key Then
						If ug.Rows(0).Cells(header.Column.Key).IsActiveCell Then
							toggleDropDown(sender, e)
						End If

						ug.Rows(0).Cells(header.Column.Key).Activate()
						Exit For
					End If

				End If
			Next

		Catch ex As Exception
			log.WriteToErrorLog(ex.Message, log.WhoCalledMe, "Error Information.")
		End Try
	End Sub

#End Region

	''' <summary>
	''' Under NEN and FIN the arrow goes on the section details grid, under SERB on UltraGrid5, and
	''' always on row 0. A value of "1" shows the right arrow; null or any other value shows the
	''' left arrow. Other standards leave both grids unchanged, and errors are discarded.
	''' </summary>
	Public Sub WFLNEN()
		' in the field S_SectionFlow 1 = Normal direction 0 = Counter direction
		' the NEN standard doesn't provide P and D fields only 0 or 1

		Try
			If Standard = "NEN" Or Standard = "FIN" Then
				If Not IsDBNull(UltraGridSectionDetails.Rows(0).Cells("S_SectionFlow").Value) AndAlso UltraGridSectionDetails.Rows(0).Cells("S_SectionFlow").Value = "1" Then
					UltraGridSectionDetails.Rows(0).Cells("S_SectionFlow").Appearance.ImageBackground = ImageList1.Images("Blue Arrow Right.png")
				Else
					UltraGridSectionDetails.Rows(0).Cells("S_SectionFlow").Appearance.ImageBackground = ImageList1.Images("Blue Arrow Left.png")
				End If
			ElseIf Standard = "SERB" Then
				If Not IsDBNull(UltraGrid5.Rows(0).Cells("S_SectionFlow").Value) AndAlso UltraGrid5.Rows(0).Cells("S_SectionFlow").Value = "1" Then
					UltraGrid5.Rows(0).Cells("S_SectionFlow").Appearance.ImageBackground = ImageList1.Images("Blue Arrow Right.png")
				Else
					UltraGrid5.Rows(0).Cells("S_SectionFlow").Appearance.ImageBackground = ImageList1.Images("Blue Arrow Left.png")
				End If

			End If

		Catch ex As Exception
		End Try
	End Sub

End Class

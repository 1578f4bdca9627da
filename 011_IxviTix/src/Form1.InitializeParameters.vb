' Builds Form1's grid of observation parameters from an array of Param objects, then moves the
' current-field marker through it. initializeParameters sorts the parameters and records every one
' in the CurrentParameters array, mandatory ones first. It adds a grid row for each parameter
' whose masked type flags match a known entry type, then a "Bøjning" row when the Dandas standard
' applies and a photo row appended last. nextfield marks as current the parameters whose Column_ID
' equals the ID of a given grid row, and takes a photo when that row is the photo row. It then
' calls colorGrid, which colours mandatory captions and moves the active cell to the current
' parameter. CurrentParameters and the bound grid are the state these methods share, so
' initializeParameters must fill both before nextfield or colorGrid read them.
Imports TORLATIX.Data.Standards
Imports Infragistics.Win.UltraWinGrid
Imports System.Data
Imports Infragistics.Win
Imports System.Drawing.Drawing2D
Imports System.IO
Imports TORLATIX.Core
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Any exception raised here is caught by the outer Catch, which logs the message and shows it
    ''' in a message box. That includes a null _params array, a Param type that Array.Sort cannot
    ''' compare and an error thrown by nextfield.
    ''' </summary>
    Private Sub initializeParameters(ByVal code As String, ByVal Text As String, ByVal _params() As Param)
        Try
            ' One slot per parameter. The two passes below together put each parameter into
            ' exactly one slot, so indexes 0 to n-1 are all overwritten, mandatory entries first.
            ' An empty array gives an upper bound of -1, which leaves CurrentParameters empty.
            ReDim Preserve CurrentParameters(_params.Length - 1)

            ' Only Caption and Value stay visible after binding. ID links a row back to its
            ' parameter through Column_ID, and the other columns are hidden carriers.
            Dim tableObsParameters As DataTable  'Table to Display ParameterTask
            tableObsParameters = New DataTable
            Dim col6 As New DataColumn("ID")
            col6.DataType = Type.GetType("System.String")
            tableObsParameters.Columns.Add(col6)
            Dim col3 As New DataColumn("Caption")
            col3.DataType = Type.GetType("System.String")
            tableObsParameters.Columns.Add(col3)
            Dim col7 As New DataColumn("Value")
            col7.DataType = Type.GetType("System.String")
            tableObsParameters.Columns.Add(col7)
            Dim col5 As New DataColumn("Man") 'Mandatory
            col5.DataType = Type.GetType("System.Boolean")
            tableObsParameters.Columns.Add(col5)
            ' TF receives the full TypeFlags value, not the masked value the Select Case
            ' statements below test.
            Dim col2 As New DataColumn("TF")
            col2.DataType = Type.GetType("System.Int64")

            tableObsParameters.Columns.Add(col2)

            Dim Value_Key As New DataColumn("Value_Key")
            Value_Key.DataType = Type.GetType("System.String")
            tableObsParameters.Columns.Add(Value_Key)

            Dim Unit As New DataColumn("Unit")
            Unit.DataType = Type.GetType("System.String")
            tableObsParameters.Columns.Add(Unit)

            ' The order set here carries into both passes, so within the mandatory group and
            ' within the optional group, rows and slots follow Param's own comparison.
            Array.Sort(_params)

            ' sequence keeps counting across both passes. Example: sorted parameters A, B and C
            ' where only B is mandatory give B slot 0, A slot 1 and C slot 2.
            Dim i As Integer = 0
            Dim sequence As Integer = 0
            For i = 0 To _params.Length - 1
                If _params(i).Mandatory Then
                    ' The parameter is recorded before its flags are tested. One whose masked
                    ' flags match no Case still holds a slot and takes part in nextfield and
                    ' colorGrid, but has no grid row.
                    Dim param As New CurrentParameters
                    param.sequence = sequence
                    param.par = _params(i)
                    param.current = False
                    CurrentParameters(sequence) = param
                    sequence += 1

                    ' Only the bits inside the mask &H73FF01 take part. Select Case takes the
                    ' first Case whose value equals the masked flags, so flag bits outside the
                    ' mask never change the chosen branch.
                    Select Case _params(i).TypeFlags And &H73FF01
                        Case ObsEntryTypeFlag.Memo
                            Dim newRow As DataRow = tableObsParameters.NewRow
                            newRow("ID") = _params(i).Column_ID
                            newRow("Caption") = _params(i).Caption
                            newRow("Man") = _params(i).Mandatory
                            newRow("TF") = _params(i).TypeFlags
                            tableObsParameters.Rows.Add(newRow)
                        Case ObsEntryTypeFlag.Clock1
                            Dim newRow As DataRow = tableObsParameters.NewRow
                            newRow("ID") = _params(i).Column_ID
                            ' Clock captions are built from Prefix and Suffix rather than Caption.
                            ' Example: Prefix "Klo.;Klo." with Suffix "S" gives "Klo.-> ...  S",
                            ' while any other Prefix P gives "P ...  S".
                            If _params(i).Prefix = "Klo.;Klo." Then
                                newRow("Caption") = "Klo.-> ...  " & _params(i).Suffix
                            Else
                                newRow("Caption") = _params(i).Prefix & " ...  " & _params(i).Suffix
                            End If

                            newRow("Man") = _params(i).Mandatory
                            newRow("TF") = _params(i).TypeFlags
                            tableObsParameters.Rows.Add(newRow)
                        Case ObsEntryTypeFlag.Clock2
                            Dim newRow As DataRow = tableObsParameters.NewRow
                            newRow("ID") = _params(i).Column_ID
                            ' Same scheme as Clock1, with "->" as the Prefix that is replaced.
                            ' Example: Prefix "->" with Suffix "S" gives "->Klo. ...  S".
                            If _params(i).Prefix = "->" Then
                                newRow("Caption") = "->Klo. ...  " & _params(i).Suffix
                            Else
                                newRow("Caption") = _params(i).Prefix & " ...  " & _params(i).Suffix
                            End If
                            newRow("Man") = _params(i).Mandatory
                            newRow("TF") = _params(i).TypeFlags
                            tableObsParameters.Rows.Add(newRow)
                        Case ObsEntryTypeFlag.AtJoint
                            Dim newRow As DataRow = tableObsParameters.NewRow
                            newRow("ID") = _params(i).Column_ID
                            newRow("Caption") = _params(i).Caption
                            newRow("Man") = _params(i).Mandatory
                            newRow("TF") = _params(i).TypeFlags
                            tableObsParameters.Rows.Add(newRow)
                        Case ObsEntryTypeFlag.ContinuousDefect
                            Dim newRow As DataRow = tableObsParameters.NewRow
                            newRow("ID") = _params(i).Column_ID
                            newRow("Caption") = _params(i).Caption
                            newRow("Man") = _params(i).Mandatory
                            newRow("TF") = _params(i).TypeFlags
                            tableObsParameters.Rows.Add(newRow)
                        Case ObsEntryTypeFlag.Char1
                            Dim newRow As DataRow = tableObsParameters.NewRow
                            newRow("ID") = _params(i).Column_ID
                            newRow("Caption") = _params(i).Caption
                            newRow("Man") = _params(i).Mandatory
                            newRow("TF") = _params(i).TypeFlags
                            tableObsParameters.Rows.Add(newRow)

                        ' This Case value is not a constant. It is computed from this parameter's
                        ' own TypeFlags through CheckForSingleBit, combined with 4097 by And. It
                        ' is compared only when none of the Case values above matched.
                        Case CheckForSingleBit(param.par.TypeFlags, ObsEntryTypeFlag.Char1) And 4097 'Flags B State7(check Bit 13)
                            Dim newRow As DataRow = tableObsParameters.NewRow
                            newRow("ID") = _params(i).Column_ID

                            ' Of the mandatory rows, only this branch appends a trailing space to
                            ' the caption.
                            newRow("Caption") = _params(i).Caption & " "
                            newRow("Man") = _params(i).Mandatory
                            newRow("TF") = _params(i).TypeFlags
                            tableObsParameters.Rows.Add(newRow)
                        Case ObsEntryTypeFlag.Char2
                            Dim newRow As DataRow = tableObsParameters.NewRow
                            newRow("ID") = _params(i).Column_ID
                            newRow("Caption") = _params(i).Caption

                            newRow("Man") = _params(i).Mandatory
                            newRow("TF") = _params(i).TypeFlags
                            tableObsParameters.Rows.Add(newRow)
                        Case ObsEntryTypeFlag.Other1
                            Dim newRow As DataRow = tableObsParameters.NewRow
                            newRow("ID") = _params(i).Column_ID
                            newRow("Caption") = _params(i).Caption
                            newRow("Man") = _params(i).Mandatory
                            newRow("TF") = _params(i).TypeFlags
                            tableObsParameters.Rows.Add(newRow)
                        Case ObsEntryTypeFlag.Other2
                            Dim newRow As DataRow = tableObsParameters.NewRow
                            newRow("ID") = _params(i).Column_ID
                            newRow("Caption") = _params(i).Caption
                            newRow("Man") = _params(i).Mandatory
                            newRow("TF") = _params(i).TypeFlags
                            tableObsParameters.Rows.Add(newRow)
                        Case ObsEntryTypeFlag.Other3
                            Dim newRow As DataRow = tableObsParameters.NewRow
                            newRow("ID") = _params(i).Column_ID
                            newRow("Caption") = _params(i).Caption
                            newRow("Man") = _params(i).Mandatory
                            newRow("TF") = _params(i).TypeFlags
                            tableObsParameters.Rows.Add(newRow)
                        Case ObsEntryTypeFlag.Quant1
                            Dim newRow As DataRow = tableObsParameters.NewRow

                            newRow("ID") = _params(i).Column_ID
                            ' Quantity rows show the unit after the caption, so Caption "C" with
                            ' Unit "U" gives "C U". The unit is also kept in the hidden Unit
                            ' column.
                            newRow("Caption") = _params(i).Caption & " " & _params(i).Unit
                            newRow("Man") = _params(i).Mandatory
                            newRow("TF") = _params(i).TypeFlags
                            newRow("Unit") = _params(i).Unit
                            tableObsParameters.Rows.Add(newRow)
                        Case ObsEntryTypeFlag.Quant2
                            Dim newRow As DataRow = tableObsParameters.NewRow
                            newRow("ID") = _params(i).Column_ID
                            newRow("Caption") = _params(i).Caption & " " & _params(i).Unit
                            newRow("Man") = _params(i).Mandatory
                            newRow("TF") = _params(i).TypeFlags
                            newRow("Unit") = _params(i).Unit
                            tableObsParameters.Rows.Add(newRow)
                        Case ObsEntryTypeFlag.Quant3
                            Dim newRow As DataRow = tableObsParameters.NewRow
                            newRow("ID") = _params(i).Column_ID
                            newRow("Caption") = _params(i).Caption & " " & _params(i).Unit
                            newRow("Man") = _params(i).Mandatory
                            newRow("TF") = _params(i).TypeFlags
                            newRow("Unit") = _params(i).Unit
                            tableObsParameters.Rows.Add(newRow)
                        Case ObsEntryTypeFlag.Remarks
                            Dim newRow As DataRow = tableObsParameters.NewRow
                            newRow("ID") = _params(i).Column_ID
                            newRow("Caption") = _params(i).Caption
                            newRow("Man") = _params(i).Mandatory
                            newRow("TF") = _params(i).TypeFlags
                            tableObsParameters.Rows.Add(newRow)


                    End Select


                End If

            Next

            ' The second pass handles the optional parameters with the same branches. Here
            ' captions get a trailing space, for example "C " or "C U " for a quantity.
            For i = 0 To _params.Length - 1
                If Not _params(i).Mandatory Then

                    Dim param As New CurrentParameters
                    param.sequence = sequence
                    param.par = _params(i)
                    param.current = False
                    CurrentParameters(sequence) = param
                    sequence += 1

                    Select Case _params(i).TypeFlags And &H73FF01
                        Case ObsEntryTypeFlag.Memo
                            Dim newRow As DataRow = tableObsParameters.NewRow
                            newRow("ID") = _params(i).Column_ID
                            newRow("Caption") = _params(i).Caption & " "
                            newRow("Man") = _params(i).Mandatory
                            newRow("TF") = _params(i).TypeFlags
                            tableObsParameters.Rows.Add(newRow)
                        Case ObsEntryTypeFlag.Clock1
                            Dim newRow As DataRow = tableObsParameters.NewRow
                            newRow("ID") = _params(i).Column_ID

                            newRow("ID") = _params(i).Column_ID
                            If _params(i).Prefix = "Klo.;Klo." Then
                                newRow("Caption") = "Klo.-> ...  " & _params(i).Suffix
                            Else
                                newRow("Caption") = _params(i).Prefix & " ...  " & _params(i).Suffix
                            End If
                            newRow("Man") = _params(i).Mandatory
                            newRow("TF") = _params(i).TypeFlags
                            tableObsParameters.Rows.Add(newRow)
                        Case ObsEntryTypeFlag.Clock2
                            Dim newRow As DataRow = tableObsParameters.NewRow
                            newRow("ID") = _params(i).Column_ID
                            newRow("ID") = _params(i).Column_ID
                            If _params(i).Prefix = "->" Then
                                newRow("Caption") = "->Klo. ...  " & _params(i).Suffix
                            Else
                                newRow("Caption") = _params(i).Prefix & " ...  " & _params(i).Suffix
                            End If
                            newRow("Man") = _params(i).Mandatory
                            newRow("TF") = _params(i).TypeFlags
                            tableObsParameters.Rows.Add(newRow)
                        Case ObsEntryTypeFlag.AtJoint
                            Dim newRow As DataRow = tableObsParameters.NewRow
                            newRow("ID") = _params(i).Column_ID
                            newRow("Caption") = _params(i).Caption & " "
                            newRow("Man") = _params(i).Mandatory
                            newRow("TF") = _params(i).TypeFlags
                            tableObsParameters.Rows.Add(newRow)
                        Case ObsEntryTypeFlag.ContinuousDefect
                            Dim newRow As DataRow = tableObsParameters.NewRow
                            newRow("ID") = _params(i).Column_ID
                            newRow("Caption") = _params(i).Caption & " "
                            newRow("Man") = _params(i).Mandatory
                            newRow("TF") = _params(i).TypeFlags
                            tableObsParameters.Rows.Add(newRow)
                        Case ObsEntryTypeFlag.Char1
                            Dim newRow As DataRow = tableObsParameters.NewRow
                            newRow("ID") = _params(i).Column_ID
                            newRow("Caption") = _params(i).Caption & " "
                            newRow("Man") = _params(i).Mandatory
                            newRow("TF") = _params(i).TypeFlags
                            tableObsParameters.Rows.Add(newRow)
                        Case CheckForSingleBit(param.par.TypeFlags, ObsEntryTypeFlag.Char1) And 4097 'Flags B State7(check Bit 13)
                            ' Continue For skips only the grid row. The slot and the sequence
                            ' number were already taken above, so CurrentParameters stays fully
                            ' filled.
                            If (Standard = "TV3" And _params(i).Caption = "Grad") Then Continue For
                            Dim newRow As DataRow = tableObsParameters.NewRow
                            newRow("ID") = _params(i).Column_ID
                            newRow("Caption") = _params(i).Caption & " "
                            newRow("Man") = _params(i).Mandatory
                            newRow("TF") = _params(i).TypeFlags
                            tableObsParameters.Rows.Add(newRow)
                        Case ObsEntryTypeFlag.Char2
                            Dim newRow As DataRow = tableObsParameters.NewRow

                            newRow("ID") = _params(i).Column_ID
                            newRow("Caption") = _params(i).Caption & " "
                            newRow("Man") = _params(i).Mandatory
                            newRow("TF") = _params(i).TypeFlags
                            tableObsParameters.Rows.Add(newRow)
                        Case ObsEntryTypeFlag.Other1
                            Dim newRow As DataRow = tableObsParameters.NewRow

                            newRow("ID") = _params(i).Column_ID
                            newRow("Caption") = _params(i).Caption & " "
                            newRow("Man") = _params(i).Mandatory
                            newRow("TF") = _params(i).TypeFlags
                            tableObsParameters.Rows.Add(newRow)
                        Case ObsEntryTypeFlag.Other2
                            ' As with the "Grad" case above, this parameter keeps its slot in
                            ' CurrentParameters but gets no visible row.
                            If _params(i).Caption = "HiddenGrade" Then Continue For
                            Dim newRow As DataRow = tableObsParameters.NewRow


                            newRow("ID") = _params(i).Column_ID
                            newRow("Caption") = _params(i).Caption & " "
                            newRow("Man") = _params(i).Mandatory
                            newRow("TF") = _params(i).TypeFlags
                            tableObsParameters.Rows.Add(newRow)

                        Case ObsEntryTypeFlag.Other3
                            Dim newRow As DataRow = tableObsParameters.NewRow


                            newRow("ID") = _params(i).Column_ID
                            newRow("Caption") = _params(i).Caption & " "
                            newRow("Man") = _params(i).Mandatory
                            newRow("TF") = _params(i).TypeFlags
                            tableObsParameters.Rows.Add(newRow)
                        Case ObsEntryTypeFlag.Quant1
                            Dim newRow As DataRow = tableObsParameters.NewRow
                            newRow("ID") = _params(i).Column_ID
                            newRow("Caption") = _params(i).Caption & " " & _params(i).Unit & " "
                            newRow("Man") = _params(i).Mandatory
                            newRow("TF") = _params(i).TypeFlags
                            newRow("Unit") = _params(i).Unit
                            tableObsParameters.Rows.Add(newRow)
                        Case ObsEntryTypeFlag.Quant2
                            Dim newRow As DataRow = tableObsParameters.NewRow
                            newRow("ID") = _params(i).Column_ID
                            newRow("Caption") = _params(i).Caption & " " & _params(i).Unit & " "
                            newRow("Man") = _params(i).Mandatory
                            newRow("TF") = _params(i).TypeFlags
                            newRow("Unit") = _params(i).Unit
                            tableObsParameters.Rows.Add(newRow)
                        Case ObsEntryTypeFlag.Quant3
                            Dim newRow As DataRow = tableObsParameters.NewRow
                            newRow("ID") = _params(i).Column_ID
                            newRow("Caption") = _params(i).Caption & " " & _params(i).Unit & " "
                            newRow("Man") = _params(i).Mandatory
                            newRow("TF") = _params(i).TypeFlags
                            newRow("Unit") = _params(i).Unit
                            tableObsParameters.Rows.Add(newRow)
                        Case ObsEntryTypeFlag.Remarks
                            Dim newRow As DataRow = tableObsParameters.NewRow
                            newRow("ID") = _params(i).Column_ID
                            newRow("Caption") = _params(i).Caption & " "
                            newRow("Man") = _params(i).Mandatory
                            newRow("TF") = _params(i).TypeFlags
                            tableObsParameters.Rows.Add(newRow)
                    End Select


                End If

            Next

            ' Only these two capitalisations of the first letter are matched. The added row has no
            ' entry in CurrentParameters; nextfield recognises it by its ID "Bøjning" instead.
            If Standard = "Dandas" And (Text.Contains("retningsændringer") Or Text.Contains("Retningsændringer")) Then
                Dim newRow As DataRow = tableObsParameters.NewRow

                newRow("ID") = "Bøjning"
                newRow("Caption") = "Bøjning"
                newRow("Man") = False
                newRow("TF") = 2
                tableObsParameters.Rows.Add(newRow)

            End If
            'Add Fotoflag
            Dim newFotoRow As DataRow = tableObsParameters.NewRow
            ' The photo row is added whatever the parameters are. Its ID is the marker that
            ' nextfield and the image loop below look for, and its caption is a single space so
            ' that the button shows only the camera image.
            newFotoRow("ID") = "Foto_Flag"
            newFotoRow("Caption") = " "
            newFotoRow("Man") = False
            newFotoRow("TF") = 1
            tableObsParameters.Rows.Add(newFotoRow)

            ' Descending order on the Boolean Man column lists mandatory rows (True) before
            ' optional ones. The grid binds through this view, so row indexes used later follow
            ' this order.
            tableObsParameters.DefaultView.Sort = "Man DESC"
            ' Assigning DataSource raises UltraGridObs_InitializeLayout, which makes Caption a
            ' button column before the caption colours and the image below are applied.
            UltraGridObs.DataSource = tableObsParameters
            UltraGridObs.Visible = True
            UltraGridObs.DisplayLayout.CaptionAppearance.BackColor = Color.FromArgb(255, 191, 219, 255)

            UltraGridObs.DisplayLayout.CaptionAppearance.BackColor = Color.FromArgb(255, 191, 219, 255)

            ' Value_Key stays hidden but is still written by the clock buttons.
            UltraGridObs.DisplayLayout.Bands(0).Columns("ID").Hidden = True
            UltraGridObs.DisplayLayout.Bands(0).Columns("Man").Hidden = True
            UltraGridObs.DisplayLayout.Bands(0).Columns("TF").Hidden = True
            UltraGridObs.DisplayLayout.Bands(0).Columns("Value_Key").Hidden = True
            UltraGridObs.DisplayLayout.Bands(0).Columns("Unit").Hidden = True
            ' Each row has its own Try, so a failure on one row, for example a missing image key
            ' in ImageList2, does not stop the remaining rows.
            For Each row As UltraGridRow In UltraGridObs.Rows
                Try
                    If row.Cells("ID").Value = "Foto_Flag" Then
                        ' The image goes on the Caption cell's button, which is the same button
                        ' whose colour colorGrid sets.
                        UltraGridObs.Rows(row.Index).Cells("Caption").ButtonAppearance.Image = ImageList2.Images("Camera48.png")
                        UltraGridObs.Rows(row.Index).Cells("Caption").ButtonAppearance.ImageVAlign = VAlign.Middle
                        UltraGridObs.Rows(row.Index).Cells("Caption").ButtonAppearance.ImageHAlign = HAlign.Center
                    ElseIf row.Cells("ID").Value = "COL_ID_CD" Then

                    End If
                Catch ex As Exception

                End Try
            Next

            ' Row 0 of the sorted view becomes the current field, which is a mandatory parameter
            ' whenever one has a row.
            nextfield(0)
        Catch ex As Exception

            ' The error is logged and also shown to the user, whereas colorGrid only logs.
            log.WriteToErrorLog(ex.Message, log.WhoCalledMe, "Error Information.")
            MessageBox.Show(ex.Message)

        End Try
    End Sub
    ''' <summary>
    ''' flag is used as an index into UltraGridObs.Rows in displayed order. There is no Try in this
    ''' method, so an index outside the grid throws to the caller, though only when
    ''' CurrentParameters has at least one entry, since Rows(flag) is read inside the loop.
    ''' </summary>
    Public Sub nextfield(ByVal flag As Integer) ' 1 - down
        For i As Integer = 0 To CurrentParameters.Length - 1
            ' Every entry is cleared before its test. After the loop, only entries whose Column_ID
            ' equals the row's ID are current; if several share that ID, all are marked.
            CurrentParameters(i).current = False
            If CurrentParameters(i).par.Column_ID = UltraGridObs.Rows(flag).Cells("ID").Value Then
                CurrentParameters(i).current = True
            ElseIf UltraGridObs.Rows(flag).Cells("ID").Value = "Bøjning" And i = CurrentParameters.Length - 1 Then
                fillParameterGrid(1) 'Kursdaten
                Exit For

            ElseIf UltraGridObs.Rows(flag).Cells("ID").Value = "Foto_Flag" Then
                If Not fotoflag Then
                Else
                    Try
                        Dim previousValue As String
                        Try
                            previousValue = UltraGridObs.Rows(flag).Cells("Value").Value
                            If previousValue.Length > 0 Then
                            End If

                        Catch ex As Exception

                        End Try

                        ' bfoto() returns a file name that the next line resolves inside the
                        ' currentprojectfotos folder. The name is stored as the row's value.
                        UltraGridObs.Rows(flag).Cells("Value").Value = bfoto()
                        ' The existence check uses the backslash path, while the load below
                        ' converts backslashes to the platform separator. If the file is missing,
                        ' nothing is shown and fotoflag stays True.
                        If System.IO.File.Exists(currentprojectfotos + "\" + UltraGridObs.Rows(flag).Cells("Value").Value.ToString) Then
                            Try
                                ' picturebox2image keeps the full path of the picture now shown.
                                picturebox2image = currentprojectfotos + "\" + UltraGridObs.Rows(flag).Cells("Value").Value.ToString

                            Catch ex As Exception

                            End Try

                            ' Bitmap.FromFile keeps the file open for as long as the image is held
                            ' by PictureBox2.
                            PictureBox2.Image = Bitmap.FromFile((currentprojectfotos + "\" + UltraGridObs.Rows(flag).Cells("Value").Value.ToString).Replace("\"c, IO.Path.DirectorySeparatorChar))
                            fotocounter = 0

                            PictureBox2.Visible = True

                            ' Clearing fotoflag makes the remaining loop iterations skip the
                            ' capture.
                            fotoflag = False

                        End If

                    Catch ex As Exception
                        ' On any failure the Value cell is emptied so that no file name is left in
                        ' the row, and the status bar reports the error in red.
                        UltraGridObs.Rows(flag).Cells("Value").Value = ""
                        StatusStrip1.Items("ToolStripStatusLabel2").Text = status.statusTextErrorInitializingGrabber
                        StatusStrip1.Items("ToolStripStatusLabel2").BackColor = Color.Red
                    End Try

                End If
            End If
        Next
        ' The active cell moves to the new current parameter inside colorGrid, before validation
        ' and the refill of the parameter grid.
        colorGrid()
        Me.validate()
        fillParameterGrid(Nothing)
    End Sub
    ''' <summary>
    ''' For each grid row, every CurrentParameters entry is scanned (rows × parameters comparisons).
    ''' If more than one current entry has a row, the last matching row ends up as the active cell.
    ''' </summary>
    Public Sub colorGrid() 'current parameter and manatory fields
        Try
            For i As Integer = 0 To UltraGridObs.Rows.Count - 1
                ' Both button colours are reset first, so a highlight from an earlier call
                ' disappears from rows that no longer qualify.
                UltraGridObs.Rows(i).Cells("Caption").ButtonAppearance.BackColor = Color.FromName("0")
                UltraGridObs.Rows(i).Cells("Value").ButtonAppearance.BackColor = Color.FromName("0")
                ' An error inside this Try skips only the remaining parameters for this row; the
                ' outer loop continues with the next row.
                Try
                    For j As Integer = 0 To CurrentParameters.Length - 1
                        If CurrentParameters(j).par.Mandatory Then
                            If UltraGridObs.Rows(i).Cells("ID").Value = CurrentParameters(j).par.Column_ID Then
                                UltraGridObs.Rows(i).Cells("Caption").ButtonAppearance.BackColor = Color.IndianRed
                            End If

                        End If

                        If CurrentParameters(j).current And CurrentParameters(j).par.Column_ID = UltraGridObs.Rows(i).Cells("ID").Value Then
                            ' Setting ActiveCell is how the choice made in nextfield reaches the
                            ' grid. Its row also becomes the ActiveRow that ClockButton_Click
                            ' writes into.
                            UltraGridObs.ActiveCell = UltraGridObs.Rows(i).Cells("Value")

                        End If

                    Next
                Catch ex As Exception

                End Try

            Next
        Catch ex As Exception

            ' Errors here are only logged, with no message box.
            log.WriteToErrorLog(ex.Message, log.WhoCalledMe, "Error Information.")

        End Try

    End Sub
    ''' <summary>
    ''' The twelve clock buttons around the live video enter their hour into the current clock
    ''' parameter (the active row of the parameter grid) and hide again.
    ''' </summary>
    Private Sub ClockButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button7.Click, Button8.Click, Button9.Click, Button10.Click, Button11.Click, Button12.Click, Button13.Click, Button14.Click, Button15.Click, Button16.Click, Button4.Click, Button6.Click
        Try
            ' The displayed Value and the hidden Value_Key both receive the button's text, so the
            ' two are equal for clock entries.
            UltraGridObs.ActiveRow.Cells("Value").Value = CType(sender, Button).Text
            UltraGridObs.ActiveRow.Cells("Value_Key").Value = CType(sender, Button).Text
            ShowClock(2)
            ' Validation runs after the clock is handled, so the entered hour is checked with the
            ' rest of the form.
            Me.validate()
        Catch ex As Exception
            ' When no row is active, ActiveRow is Nothing and the resulting exception is recorded
            ' only in the error log.
            log.WriteToErrorLog(ex.Message, log.WhoCalledMe, "Error Information.")
        End Try
    End Sub

    ''' <summary>
    ''' Caption is a button column, so the mandatory colour of colorGrid and the camera image of the
    ''' photo row (ButtonAppearance) show; touch-sized rows as in UltraGridCV.
    ''' </summary>
    Private Sub UltraGridObs_InitializeLayout(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.InitializeLayoutEventArgs) Handles UltraGridObs.InitializeLayout
        Try
            ' Caption is shown as a button column and its button is always drawn, not only when
            ' the cell is active.
            e.Layout.Bands(0).Columns("Caption").Style = Infragistics.Win.UltraWinGrid.ColumnStyle.Button
            e.Layout.Bands(0).Columns("Caption").ButtonDisplayStyle = Infragistics.Win.UltraWinGrid.ButtonDisplayStyle.Always
            ' Setting DefaultRowHeight on Override applies the 45-pixel row height to every band
            ' of the grid.
            e.Layout.Override.DefaultRowHeight = 45
        Catch ex As Exception
            log.WriteToErrorLog(ex.Message, log.WhoCalledMe, "Error Information.")
        End Try
    End Sub
End Class

' Checks the values typed into the observation grid against the current parameter definitions,
' marks each value cell with a warning or check image, and shows or hides Button5 depending on
' whether the rules held. Each grid row is paired with its parameter by comparing the row's ID
' cell with the parameter's Column_ID. Mandatory and optional parameters follow separate rule
' sets. The Standard field switches on extra rules for particular standards. A small helper
' reports, as 1 or 0, whether a form with a given name is already open.
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win
Imports System.Management
Imports System.Data.SqlClient
Imports System.Environment
Imports Infragistics.Win.UltraWinToolbars
Imports Infragistics
Imports CyneTec

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The $ suffix makes this a String; validate compares it with "ISY_XML" and "DECH" to choose
    ''' special rules.
    ''' </summary>
    Public Standard$

    ''' <summary>
    ''' Gives no return value; results show only as cell images and as the visibility of Button5.
    ''' </summary>
    Public Sub validate()

        ' Declared once outside the row loop and never set back to True, so after one failing cell
        ' Button5 stays hidden for every later row.
        Dim _c As Boolean = True
        ' Every row is compared with every parameter, so the work grows as rows times parameters.
        For i = 0 To UltraGridObs.Rows.Count - 1
            ' Each row has its own Try, so an exception skips that row's remaining parameters and
            ' its Button5 update, and the next row still runs.
            Try
                For j = 0 To CurrentParameters.Length - 1
                    If CurrentParameters(j).par.Mandatory = True Then

                        If UltraGridObs.Rows(i).Cells("ID").Value = CurrentParameters(j).par.Column_ID Then

                            ' Only DBNull or Nothing counts as missing here; an empty string
                            ' passes this test, fails IsNumeric for DEC and INT, and for other
                            ' types falls through to the check image.
                            If IsDBNull(UltraGridObs.Rows(i).Cells("Value").Value) = True Or IsNothing(UltraGridObs.Rows(i).Cells("Value").Value) Then
                                UltraGridObs.Rows(i).Cells("Value").Appearance.Image = ImageList1.Images("Excl.png")
                                UltraGridObs.Rows(i).Cells("Value").Appearance.ImageHAlign = Infragistics.Win.HAlign.Right
                                _c = False
                            ElseIf (CurrentParameters(j).par.DataType = "DEC" Or CurrentParameters(j).par.DataType = "INT") And IsNumeric(UltraGridObs.Rows(i).Cells("Value").Value) = False Then
                                UltraGridObs.Rows(i).Cells("Value").Appearance.Image = ImageList1.Images("Excl.png")
                                UltraGridObs.Rows(i).Cells("Value").Appearance.ImageHAlign = Infragistics.Win.HAlign.Right
                                _c = False
                            ElseIf CurrentParameters(j).par.Column_ID = "COL_ID_AJ" And (Standard = "ISY_XML" Or Standard = "DECH") Then
                                ' Any other Value_Key leaves the image as it was and does not
                                ' clear _c, so under these standards this column never hides the
                                ' button.
                                If UltraGridObs.Rows(i).Cells("Value_Key").Value = "1" Or UltraGridObs.Rows(i).Cells("Value_Key").Value = "0" Then
                                    UltraGridObs.Rows(i).Cells("Value").Appearance.Image = ImageList1.Images("GC.png")
                                    UltraGridObs.Rows(i).Cells("Value").Appearance.ImageHAlign = Infragistics.Win.HAlign.Right
                                End If
                            ElseIf CurrentParameters(j).par.DataType = "DEC" Then
                                ' Reached only by values that passed IsNumeric above.
                                Dim _d As Decimal
                                Dim _ok As Boolean = True
                                Try
                                    ' If the assignment throws, the cell is marked as not valid.
                                    _d = UltraGridObs.Rows(i).Cells("Value").Value
                                    Debug.WriteLine(_d)
                                Catch ex As Exception
                                    _ok = False
                                End Try

                                If Not _ok Or Convert.ToDouble(_d) < CurrentParameters(j).par.RangeForm Or Convert.ToDouble(_d) > CurrentParameters(j).par.RangeTo Then
                                    UltraGridObs.Rows(i).Cells("Value").Appearance.Image = ImageList1.Images("Excl.png")
                                    UltraGridObs.Rows(i).Cells("Value").Appearance.ImageHAlign = Infragistics.Win.HAlign.Right
                                    _c = False
                                Else
                                    UltraGridObs.Rows(i).Cells("Value").Appearance.Image = ImageList1.Images("GC.png")
                                    UltraGridObs.Rows(i).Cells("Value").Appearance.ImageHAlign = Infragistics.Win.HAlign.Right


                                End If
                            ElseIf CurrentParameters(j).par.DataType = "INT" Then
                                Dim _d As Integer
                                Dim _whole As Boolean = True
                                Try
                                    ' Assigning a fractional value to an Integer rounds it, so
                                    ' "3.6" is compared with 4 and is marked as not whole.
                                    _d = UltraGridObs.Rows(i).Cells("Value").Value
                                    _whole = (CDec(UltraGridObs.Rows(i).Cells("Value").Value) = _d)
                                    Debug.WriteLine(_d)
                                Catch ex As Exception
                                    _whole = False
                                End Try

                                ' With RangeForm 1 and RangeTo 5, a whole value of 7 fails the
                                ' upper bound and gets the warning image.
                                If Not _whole Or _d < CurrentParameters(j).par.RangeForm Or _d > CurrentParameters(j).par.RangeTo Then
                                    UltraGridObs.Rows(i).Cells("Value").Appearance.Image = ImageList1.Images("Excl.png")
                                    UltraGridObs.Rows(i).Cells("Value").Appearance.ImageHAlign = Infragistics.Win.HAlign.Right
                                    _c = False
                                Else
                                    UltraGridObs.Rows(i).Cells("Value").Appearance.Image = ImageList1.Images("GC.png")
                                    UltraGridObs.Rows(i).Cells("Value").Appearance.ImageHAlign = Infragistics.Win.HAlign.Right

                                End If

                            Else
                                ' For other data types a mandatory value only has to be present.
                                UltraGridObs.Rows(i).Cells("Value").Appearance.Image = ImageList1.Images("GC.png")
                                UltraGridObs.Rows(i).Cells("Value").Appearance.ImageHAlign = Infragistics.Win.HAlign.Right

                            End If
                        End If
                    Else
                        ' Optional parameters: empty values are allowed, and numeric values are
                        ' checked only for being numeric and in range.
                        If CurrentParameters(j).par.Mandatory = False Then
                            If UltraGridObs.Rows(i).Cells("ID").Value = CurrentParameters(j).par.Column_ID Then
                                ' Rows with an empty ID or an empty value get no image and leave
                                ' _c unchanged, so any image the cell already had stays.
                                If UltraGridObs.Rows(i).Cells("ID").Value = "" Then
                                ElseIf IsDBNull(UltraGridObs.Rows(i).Cells("Value").Value) = True Or IsNothing(UltraGridObs.Rows(i).Cells("Value").Value) OrElse UltraGridObs.Rows(i).Cells("Value").Value.ToString = "" Then
                                ElseIf CurrentParameters(j).par.DataType = "DEC" Or CurrentParameters(j).par.DataType = "INT" Then
                                    ' The DataType test repeats the enclosing condition, so only
                                    ' IsNumeric decides this branch.
                                    If (CurrentParameters(j).par.DataType = "DEC" Or CurrentParameters(j).par.DataType = "INT") And IsNumeric(UltraGridObs.Rows(i).Cells("Value").Value) = False Then
                                        UltraGridObs.Rows(i).Cells("Value").Appearance.Image = ImageList1.Images("Excl.png")
                                        _c = False
                                        UltraGridObs.Rows(i).Cells("Value").Appearance.ImageHAlign = Infragistics.Win.HAlign.Right

                                    ElseIf CurrentParameters(j).par.DataType = "DEC" And (Convert.ToDouble(CDec(UltraGridObs.Rows(i).Cells("Value").Value)) < CurrentParameters(j).par.RangeForm Or Convert.ToDouble(CDec(UltraGridObs.Rows(i).Cells("Value").Value)) > CurrentParameters(j).par.RangeTo) Then
                                        UltraGridObs.Rows(i).Cells("Value").Appearance.Image = ImageList1.Images("Excl.png")
                                        _c = False
                                        UltraGridObs.Rows(i).Cells("Value").Appearance.ImageHAlign = Infragistics.Win.HAlign.Right

                                    ElseIf CurrentParameters(j).par.DataType = "INT" And (CInt(UltraGridObs.Rows(i).Cells("Value").Value) < CurrentParameters(j).par.RangeForm Or CInt(UltraGridObs.Rows(i).Cells("Value").Value) > CurrentParameters(j).par.RangeTo) Then
                                        UltraGridObs.Rows(i).Cells("Value").Appearance.Image = ImageList1.Images("Excl.png")
                                        UltraGridObs.Rows(i).Cells("Value").Appearance.ImageHAlign = Infragistics.Win.HAlign.Right

                                        _c = False
                                    End If
                                Else
                                    ' Optional values of non-numeric types get the check image;
                                    ' optional DEC and INT values that pass their tests get no
                                    ' image at all.
                                    UltraGridObs.Rows(i).Cells("Value").Appearance.Image = ImageList1.Images("GC.png")
                                    UltraGridObs.Rows(i).Cells("Value").Appearance.ImageHAlign = Infragistics.Win.HAlign.Right

                                End If

                            End If
                        End If
                    End If
                Next

                ' Runs once per row, so the visibility left after the loop reflects _c after the
                ' last row that finished without an exception.
                If _c = True Then
                    Button5.Visible = True
                Else
                    Button5.Visible = False
                End If

                ' Under ISY_XML the button is shown whatever the checks found.
                If Standard = "ISY_XML" Then
                    Button5.Visible = True
                End If

            Catch ex As Exception

            End Try
        Next

    End Sub

    ''' <summary>
    ''' Returns 1 if any open form has the same Name as fol and 0 otherwise, rather than a Boolean.
    ''' </summary>
    Public Function checkform(ByRef fol As frmNumPad) As Integer
        ' Checks whether a form with the same name is already open
        Dim f As Windows.Forms.Form
        For Each f In Windows.Forms.Application.OpenForms
            ' Only Name is compared, so fol itself counts as a match if it is already open.
            If f.Name = fol.Name Then
                Return 1 'form already open

            End If
        Next
        Return 0 'form not open
    End Function


End Class

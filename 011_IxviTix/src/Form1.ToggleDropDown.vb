' Routes a cell in an UltraGrid to an input helper, chosen first by the form-level Standard
' setting and then by the active cell's column key. Depending on the branch, the handler writes a
' value straight into the cell (today's date, the current time, or a generated report number),
' opens the cell's own dropdown, or shows a frmObsList, frmKeyboard or frmNumPad form with the
' grid passed in. Several column keys match more than one test, so the order of the ElseIf chain
' decides the outcome: the first true test wins. Besides the sender, it reads Standard,
' TouchKeyboard, lang, UltraGridSectionDetails, UltraGrid7 and ImageList1.
Imports TORLATIX.Core
Imports Infragistics.Win.UltraWinGrid
Imports TORLATIX.Tech.CS
Imports System.Data.Odbc
Imports System.Data.OleDb
Imports System.Resources
Imports System.Net.Sockets

Partial Public Class Form1
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' The sender must be an UltraGrid that has an active cell. If it is not, the cast or the
    ''' oCell.Column access throws, and the outer Catch logs the message without changing anything.
    ''' </summary>
    Public Sub toggleDropDown(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            Dim oGrid As UltraGrid = CType(sender, UltraGrid)
            Dim oCell As UltraGridCell = oGrid.ActiveCell

            ' Every column for "JP" is settled inside this block, so the later per-column branches
            ' never run for that standard. Columns other than the three named ones get frmKeyboard
            ' here, whatever TouchKeyboard holds.
            If Standard = "JP" Then
                If oCell.Column.Key = "SI_InspDate" Then
                    ' Date.Today has a midnight time part, so the cell receives the date only.
                    oCell.Value = Date.Today
                ElseIf oCell.Column.Key = "SI_InspectionStartTime" Then
                    ' TimeString is the current system time as 24-hour text, e.g. "14:03:27".
                    oCell.Value = TimeString
                ElseIf oCell.Column.Key = "SI_InspectionDir" Then
                    oCell.DroppedDown = True
                Else
                    Dim oKeyboard As New frmKeyboard(Me, lang, oCell.Column.Header.Caption, oGrid, Nothing) ''lang, me, header.caption, gridname
                    oKeyboard.Show()
                End If
            ElseIf Standard = "DECH" And oCell.Column.Key = "SI_Weather" Then
                Dim oTable As New clsStrings
                ' DECH weather is caught here, ahead of the long list branch below that also names
                ' DECH. It uses the ISYBAU list builder keyed by the column.
                Dim oListSelect As New frmObsList(Me, oTable.ISYBAU_XMLFillGrid(oCell.Column.Key), oCell.Column.Header.Caption, oGrid, 2)
                oListSelect.Show()
                ' Jumps to the slutaqua label at the end of the Try, which ends the handler.
                GoTo slutaqua
            ElseIf Standard = "Dandas" And oCell.Column.Key = "SI_RapportNumber" Then
                Try
                    ' The cell's dropdown is opened first. The generated text set below then
                    ' becomes the cell value, and ExitEditMode takes the grid out of edit mode.
                    oGrid.PerformAction(UltraGridAction.DropDownCell)

                    ' Node names always come from row 0 of the section details grid, and the
                    ' direction always comes from row 0 of UltraGrid7, never from the active
                    ' cell's row.
                    Dim startnode As String = UltraGridSectionDetails.Rows(0).Cells("S_StartNode").Text
                    Dim endnode As String = UltraGridSectionDetails.Rows(0).Cells("S_EndNode").Text
                    Dim ser As String = UltraGrid7.Rows(0).Cells("SI_InspectionDir").Text
                    ' When the direction cell reads "Modstrøms", the two nodes swap, so S_EndNode
                    ' is written first.
                    If ser = "Modstrøms" Then
                        startnode = UltraGridSectionDetails.Rows(0).Cells("S_EndNode").Text
                        endnode = UltraGridSectionDetails.Rows(0).Cells("S_StartNode").Text
                    Else

                    End If

                    Dim dateTimeNow As System.DateTime = DateTime.Now
                    ' "ssff" gives seconds plus hundredths of a second. For nodes "K1" and "K2" at
                    ' 10:15:07.43 the cell becomes "K1 - K2 - 0743", or "K2 - K1 - 0743" with
                    ' "Modstrøms". Errors here are dropped by the empty Catch and not logged.
                    Dim fmt As String = "ssff"
                    oCell.Value = startnode & " - " & endnode & " - " & dateTimeNow.ToString(fmt)
                    oGrid.PerformAction(UltraGridAction.ExitEditMode)

                Catch ex As Exception
                End Try
            ElseIf (Standard = "TK" Or Standard = "ISY_XML" Or Standard = "POLDWA" Or Standard = "DECH" Or Standard = "DWA149" Or Standard = "ISY96" Or Standard = "ENSLOV" Or Standard = "AZL") And _
                   (oCell.Column.Key = "S_Type" Or oCell.Column.Key = "SI_TypeLocation" Or oCell.Column.Key = "SI_AxialRef" Or oCell.Column.Key = "SI_WaterDrainage" Or oCell.Column.Key = "S_EndNodeType" Or oCell.Column.Key = "S_StartNodeType" Or oCell.Column.Key = "S_PipeShape" Or oCell.Column.Key = "S_PipeMaterial" Or oCell.Column.Key = "S_Lining" Or oCell.Column.Key = "S_SectionType" Or oCell.Column.Key = "SI_ReasonOfInspection" Or oCell.Column.Key = "S_LiningMethod" Or oCell.Column.Key = "SI_InspectionDir" Or oCell.Column.Key = "SI_Cleaned" Or oCell.Column.Key = "S_SectionType" Or oCell.Column.Key = "SI_WaterDrainage" Or oCell.Column.Key = "S_Spare3" Or oCell.Column.Key = "S_LiningMethod" Or oCell.Column.Key = "S_Spare4" Or oCell.Column.Key = "SI_Spare3" Or oCell.Column.Key = "SI_TapeLocation") Then

                ' Reached only when the standard is one of the eight listed and the column key is
                ' in the list. Keys listed twice do not change the test. ISY_XML falls through to
                ' the ISYBAU builder in the last Else; DECH lands there too for columns other than
                ' SI_Weather. Failures while building or showing the list are discarded, not
                ' logged.
                Try

                    Dim oTable As New clsStrings

                    If Standard = "ISY96" Then
                        Dim oListSelect As New frmObsList(Me, oTable.ISY96_FillGrid(oCell.Column.Key), oCell.Column.Header.Caption, oGrid, 2)
                        oListSelect.Show()
                    ElseIf Standard = "POLDWA" Then
                        Dim oListSelect As New frmObsList(Me, oTable.POLDWA_FillGrid(oCell.Column.Key), oCell.Column.Header.Caption, oGrid, 2)
                        oListSelect.Show()
                    ElseIf Standard = "TK" Then
                        Dim oListSelect As New frmObsList(Me, oTable.TK_FillGrid(oCell.Column.Key), oCell.Column.Header.Caption, oGrid, 2)
                        oListSelect.Show()
                    ElseIf Standard = "ENSLOV" Then
                        Dim oListSelect As New frmObsList(Me, oTable.ENSLOV_FillGrid(oCell.Column.Key), oCell.Column.Header.Caption, oGrid, 2)
                        oListSelect.Show() ''oCell.Column.Header.Caption
                    ElseIf Standard = "AZL" Then
                        Dim oListSelect As New frmObsList(Me, oTable.AZL_FillGrid(oCell.Column.Key), oCell.Column.Header.Caption, oGrid, 2)
                        oListSelect.Show()
                    Else
                        If Standard = "DWA149" Then
                            Dim oListSelect As New frmObsList(Me, oTable.DWA149_FillGrid(oCell.Column.Key), oCell.Column.Header.Caption, oGrid, 2)
                            oListSelect.Show()
                        Else
                            Dim oListSelect As New frmObsList(Me, oTable.ISYBAU_XMLFillGrid(oCell.Column.Key), oCell.Column.Header.Caption, oGrid, 2)
                            oListSelect.Show()
                        End If
                    End If

                Catch ex As Exception
                End Try

                GoTo slutaqua
            ElseIf Standard = "NORVAR" And (oCell.Column.Key = "S_PipeMaterial" Or oCell.Column.Key = "S_PipeDia" Or oCell.Column.Key = "S_PipeWidth" Or oCell.Column.Key = "SI_InspectionDir" Or oCell.Column.Key = "S_SectionType" Or oCell.Column.Key = "S_PipeShape" Or oCell.Column.Key = "SI_ReasonOfInspection") Then
                Try
                    Dim oTable As New clsStrings
                    Dim oListSelect As New frmObsList(Me, oTable.NORVAR_FillGrid(oCell.Column.Key), oCell.Column.Header.Caption, oGrid, 2)
                    oListSelect.Show()
                Catch ex As Exception
                End Try
                GoTo slutaqua
            ElseIf Standard = "TV3" And oCell.Column.Key = "S_PipeMaterial" Then

                ' For TV3, only S_PipeMaterial uses the TV3 list here. Other TV3 columns reach the
                ' long test below, which excludes S_SectionType and S_Location for TV3.
                Try

                    Dim oTable As New clsStrings

                    Dim oListSelect As New frmObsList(Me, oTable.TV3_FillGrid(oCell.Column.Key), oCell.Column.Header.Caption, oGrid, 2)
                    oListSelect.Show()

                Catch ex As Exception
                End Try

                GoTo slutaqua
            ElseIf Standard = "AC" And (oCell.Column.Key = "S_PipeMaterial" Or oCell.Column.Key = "S_SectionUse" Or oCell.Column.Key = "S_SectionType" Or oCell.Column.Key = "S_PipeShape") Then
                Try
                    If TouchKeyboard = "0" Then
                        oGrid.PerformAction(UltraGridAction.DropDownCell)
                    Else
                        Dim oKeyboard As New frmKeyboard(Me, lang, oCell.Column.Header.Caption, oGrid, Nothing) ''lang, me, header.caption, gridname
                        oKeyboard.Show()
                    End If
                Catch ex As Exception
                End Try
            ElseIf oCell.Column.Key = "S_SectionUse" Or oCell.Column.Key = "S_SectionFlow" Or oCell.Column.Key = "S_PipeShape" Or oCell.Column.Key = "S_PipeMaterial" Or oCell.Column.Key = "S_Lining" Or _
                        oCell.Column.Key = "S_SectionType" And Standard <> "Norsok" And Standard <> "TV3" Or oCell.Column.Key = "S_Location" And Standard <> "TK" And Standard <> "SERB" And Standard <> "RUSSIA" And Standard <> "ISY_XML" And Standard <> "ISY96" And Standard <> "AZL" And Standard <> "POLDWA" And Standard <> "DWA149" And Standard <> "ENFR" And Standard <> "DECH" And Standard <> "ENITA" And Standard <> "NORVAR" And Standard <> "Dandas" And Standard <> "TV3" And Standard <> "ENSLOV" Or oCell.Column.Key = "SI_InspectionDir" Or _
                        oCell.Column.Key = "SI_ReasonOfInspection" And Standard <> "Norsok" And Standard <> "NEN" Or oCell.Column.Key = "SI_Cleaned" Or oCell.Column.Key = "SI_Weather" Or ((oCell.Column.Key = "S_Situation" Or _
                        oCell.Column.Key = "S_PipeDia" Or oCell.Column.Key = "S_PipeWidth") And Standard = "PACP4") Or _
                        (oCell.Column.Key = "S_StartNodeType" _
                        Or oCell.Column.Key = "SI_Material" Or oCell.Column.Key = "SI_Spare2" _
                        Or oCell.Column.Key = "SI_Dimension" _
                        Or oCell.Column.Key = "S_EndNodeType" Or oCell.Column.Key = "S_SectionType" _
                        Or oCell.Column.Key = "S_System" Or oCell.Column.Key = "S_PipeDia" _
                        Or oCell.Column.Key = "S_PipeWidth" Or oCell.Column.Key = "SI_Spare9" Or oCell.Column.Key = "SI_Spare8" Or oCell.Column.Key = "SI_InspMethod" Or oCell.Column.Key = "SI_InUse" Or oCell.Column.Key = "SI_Cleaned") And Standard = "Dandas" Or _
                        (oCell.Column.Key = "S_SectionUse" Or oCell.Column.Key = "S_SectionType" Or oCell.Column.Key = "S_LocationCode" Or _
                        oCell.Column.Key = "S_PipeMaterial" Or oCell.Column.Key = "S_PipeShape" Or oCell.Column.Key = "S_SectionType" Or _
                        oCell.Column.Key = "SI_InspectionDir" Or oCell.Column.Key = "SI_WaterDrainage" Or oCell.Column.Key = "SI_ReasonOfInspection" Or _
                        oCell.Column.Key = "SI_Cleaned") And Standard = "WSA2008" Then

                ' And binds tighter than Or in this test. So S_SectionUse, S_SectionFlow,
                ' S_PipeShape, S_PipeMaterial, S_Lining, SI_InspectionDir, SI_Cleaned and
                ' SI_Weather match for any standard that gets this far. The exclusion lists only
                ' restrict S_SectionType, S_Location and SI_ReasonOfInspection. Example: with
                ' "NEN", SI_ReasonOfInspection fails its term and no other term covers it, so it
                ' ends in the final Else. With "NEN", S_SectionFlow matches and is toggled below.
                Try
                    ' WRC3 uses the UK list builder for every column that passed the test above.
                    If Standard = "WRC3" Then
                        Try
                            Dim oTable As New clsStrings

                            Dim oListSelect As New frmObsList(Me, oTable.UKFillGrid(oCell.Column.Key), oCell.Column.Header.Caption, oGrid, 2)
                            oListSelect.Show()

                        Catch ex As Exception
                        End Try
                    ElseIf Standard = "Dandas" Then
                        Try


                            Dim oTable As New clsStrings

                            Dim oListSelect As New frmObsList(Me, oTable.Dandas_FillGrid(oCell.Column.Key), oCell.Column.Header.Caption, oGrid, 2)
                            oListSelect.Show()

                        Catch ex As Exception
                        End Try
                    ElseIf Standard = "FIN" And oCell.Column.Key = "SI_Cleaned" Then

                        ' FIN with SI_Cleaned is tested before the flow toggle. FIN columns other
                        ' than SI_Cleaned and S_SectionFlow reach the last Else and get the cell
                        ' dropdown.
                        Try
                            If TouchKeyboard = "0" Then
                                oGrid.PerformAction(UltraGridAction.DropDownCell)
                            Else
                                Dim oKeyboard As New frmKeyboard(Me, lang, oCell.Column.Header.Caption, oGrid, Nothing) ''lang, me, header.caption, gridname
                                oKeyboard.Show()
                            End If
                        Catch ex As Exception
                        End Try
                    ElseIf Standard = "PACP4" Then

                        Try

                            Dim oTable As New clsStrings

                            Dim oListSelect As New frmObsList(Me, oTable.PACP4_FillGrid(oCell.Column.Key), oCell.Column.Header.Caption, oGrid, 2)
                            oListSelect.Show()
                        Catch ex As Exception
                        End Try

                    ElseIf (Standard = "NEN" Or Standard = "FIN" Or Standard = "SERB" Or Standard = "RUSSIA") And oCell.Column.Key = "S_SectionFlow" Then

                        Try
                            ' Always toggles row 0 of the sending grid, whatever row is active.
                            ' Example: value "1" becomes "0" with the left arrow image. A null or
                            ' any other value becomes "1" with the right arrow image.
                            If Not IsDBNull(oGrid.Rows(0).Cells("S_SectionFlow").Value) AndAlso oGrid.Rows(0).Cells("S_SectionFlow").Value = "1" Then
                                oGrid.Rows(0).Cells("S_SectionFlow").Value = "0"
                                oGrid.Rows(0).Cells("S_SectionFlow").Appearance.ImageBackground = ImageList1.Images("Blue Arrow Left.png")
                            Else
                                oGrid.Rows(0).Cells("S_SectionFlow").Value = "1"
                                oGrid.Rows(0).Cells("S_SectionFlow").Appearance.ImageBackground = ImageList1.Images("Blue Arrow Right.png")
                            End If
                            oCell.Activated = False
                        Catch ex As Exception
                        End Try
                    ElseIf Standard = "NEN" Then
                        Try


                            Dim oTable As New clsStrings

                            ' NEN columns other than S_SectionFlow get the BENE list.
                            Dim oListSelect As New frmObsList(Me, oTable.BENE_FillGrid(oCell.Column.Key), oCell.Column.Header.Caption, oGrid, 2)
                            oListSelect.Show()
                        Catch ex As Exception
                        End Try

                    ElseIf Standard = "TV3" Then

                        Try

                            Dim oTable As New clsStrings

                            Dim oListSelect As New frmObsList(Me, oTable.TV3_FillGrid(oCell.Column.Key), oCell.Column.Header.Caption, oGrid, 2)
                            oListSelect.Show()

                        Catch ex As Exception
                        End Try

                    ElseIf Standard = "WSA2008" Then

                        Try

                            Dim oTable As New clsStrings

                            Dim oListSelect As New frmObsList(Me, oTable.WSA2008_FillGrid(oCell.Column.Key), oCell.Column.Header.Caption, oGrid, 2)
                            oListSelect.Show()

                        Catch ex As Exception
                        End Try
                    Else
                        ' Standards without a list builder in this branch open the cell's own
                        ' dropdown.
                        oCell.DroppedDown = True
                    End If
                Catch ex As Exception
                End Try
            ElseIf oCell.Column.Key = "SI_InspDate" Then
                ' For standards other than JP, this date fill-in, and the time fill-in below, run
                ' only when no earlier branch took the column.
                oCell.Value = Date.Today
            ElseIf oCell.Column.Key = "SI_InspectionStartTime" Then
                oCell.Value = TimeString
            ElseIf (Standard = "Norsok" Or Standard = "EN13508_Spain") And (oCell.Column.Key = "S_PipeWidth" Or oCell.Column.Key = "S_PipeDia") Then
                oCell.DroppedDown = True
            ElseIf oCell.Column.Key = "S_StartInvertAlt" Or oCell.Column.Key = "S_EndInvertAlt" Or oCell.Column.Key = "S_PipeLength" Or oCell.Column.Key = "S_SectionLength" Or oCell.Column.Key = "S_PipeWidth" Or oCell.Column.Key = "S_PipeDia" Or oCell.Column.Key = "SI_InspectedLength" Then
                ' Measurement columns follow TouchKeyboard: "0" opens the grid dropdown, any other
                ' value shows frmNumPad.
                If TouchKeyboard = "0" Then
                    oGrid.PerformAction(UltraGridAction.DropDownCell)
                Else
                    Dim oNumpad As New frmNumPad(Me, lang, oGrid, Nothing, 0)
                    oNumpad.Show()
                End If
            Else

                ' Any remaining column follows the same TouchKeyboard rule, but with frmKeyboard
                ' in place of frmNumPad.
                If TouchKeyboard = "0" Then
                    oGrid.PerformAction(UltraGridAction.DropDownCell)
                Else
                    Dim oKeyboard As New frmKeyboard(Me, lang, oCell.Column.Header.Caption, oGrid, Nothing) ''lang, me, header.caption, gridname
                    oKeyboard.Show()
                End If
            End If

' Target of every GoTo above. Nothing runs after it, so jumping here ends the handler.
slutaqua:

        Catch ex As Exception
            ' Only exceptions raised outside the inner Try blocks reach this point, such as a
            ' failed cast or a missing active cell. Their message is logged together with the
            ' caller found by log.WhoCalledMe.
            log.WriteToErrorLog(ex.Message, log.WhoCalledMe, "Error Information.")
        End Try

    End Sub

End Class

' Configures how the section-details grid shows its first band, according to the inspection
' standard held in the form's Standard field, each time the grid initializes its layout. A single
' event handler branches on that value. Each branch hides the columns that standard leaves out,
' sets header captions from langSettings and fixes pixel widths. For coded columns such as pipe
' material, lining method or node type, it also attaches a value list built by the matching
' clsStrings FillCombo method. Two branches turn the flow column into an image column and put a
' direction arrow on the first row; columns a branch never names keep the grid's defaults.
Imports System.Drawing
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports System.Math
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinToolbars
Imports Infragistics.Win.UltraWinTabControl
Imports Infragistics.Win.UltraWinExplorerBar
Imports Infragistics.Win.Misc
Imports Infragistics.Win
Imports Infragistics.Shared
Imports System.Runtime.InteropServices
Imports TORLATIX.PhotoAssistant
Imports System.Drawing.Printing
Imports TORLATIX.WinCanCOMM_V4
Imports TORLATIX.Tech.CS


Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs when UltraGridSectionDetails raises InitializeLayout, which the grid does when its
    ''' layout is built, for example after a data source is bound, so every rebind applies these
    ''' settings again. Only Bands(0) is configured, so child bands keep their defaults. Neither
    ''' sender nor e is read; the grid is reached through the form field.
    ''' </summary>
    Private Sub UltraGridSectionDetails_InitializeLayout(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.InitializeLayoutEventArgs) Handles UltraGridSectionDetails.InitializeLayout
        ' Define the header captions for the fields in the ultra grid [UltragridSectionDetails]
        Dim mystrings As New clsStrings
        ' The outer Try covers every branch. Columns(key) throws when the band has no column with
        ' that key, and the empty Catch at the end then leaves the handler without any message.
        ' Every setting after the failing line in that branch is skipped, so a new column
        ' reference should only name a key the bound table really has.
        Try
            ' Standard is compared with = against fixed strings, so exactly one branch runs and
            ' the first match wins. Under VB's default binary comparison a value with different
            ' casing matches none of them and falls to the final Else. Norsok shows section name,
            ' start street, catchment, start and end node and pipe material, and hides the
            ' identifier, city, division, spares, pipe dimensions, inverts, lengths, year, type
            ' and location columns.
            If Standard = "Norsok" Then
                ' Each caption is read from the langSettings entry named after the column, so the
                ' header shows whatever text that entry holds instead of the column key the grid
                ' would display by default.
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_Sectionname").Header.Caption = langSettings.S_Sectionname.Caption
                ' Widths are in pixels. Section name is 100 here and in NEN, 130 in NORVAR and JP,
                ' 120 in the final Else, and 150 in most of the other branches that size it.
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_Sectionname").Width = 100
                ' Hidden only removes the column from view. The field stays in the bound row, and
                ' its cell value can still be read in code, which matters for identifier columns
                ' such as S_ID that every branch hides.
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_ID").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_City").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_StartStreet").Header.Caption = langSettings.S_StartStreet.Caption
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_StartStreet").Width = 120
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_Catchment").Header.Caption = langSettings.S_Catchment.Caption
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_Catchment").Width = 100
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_Division").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_Spare1").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_SectionUse").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_PipeDia").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_PipeWidth").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_PipeShape").Hidden = True

                ' The six columns this branch sizes add up to 100 + 120 + 100 + 100 + 100 + 100 =
                ' 620 pixels. Columns the branch never mentions, such as S_Situation or
                ' S_SectionFlow if the table has them, stay visible at their default widths on top
                ' of that.
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_StartNode").Header.Caption = langSettings.S_StartNode.Caption
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_StartNode").Width = 100
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_Spare2").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_Spare3").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_Spare4").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_Spare5").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_StartInvertAlt").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_EndInvertAlt").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_EndNode").Header.Caption = langSettings.S_EndNode.Caption
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_EndNode").Width = 100

                ' PLR, lining, the length fields, the year and the section type are hidden in the
                ' same way in NORVAR and JP. Norsok and those two branches share most of their
                ' hidden set and differ mainly in which location columns they show.
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_PLR").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_PipeMaterial").Header.Caption = langSettings.S_PipeMaterial.Caption
                ' A ValueList on a column makes the grid display the list's text for each stored
                ' code and offer the list's entries when the cell is edited. NorsokFillCombo
                ' builds the list for the key it receives. The other branches call their own
                ' FillCombo variant with the same key, so the codes shown match that standard.
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_PipeMaterial").ValueList = mystrings.NorsokFillCombo("S_PipeMaterial")
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_PipeMaterial").Width = 100
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_Lining").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_PipeLength").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_Sectionlength").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_YearLayedText").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_SectionType").Hidden = True

                ' Location and location details are both hidden here, while NORVAR and JP show
                ' S_Location with a caption.
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_Location").Hidden = True

                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_LocationDetails").Hidden = True

            ElseIf Standard = "NORVAR" Then
                ' NORVAR sizes section name at 130 instead of Norsok's 100. It never names S_City,
                ' S_Catchment, S_Division or S_Spare1, so those columns keep whatever default
                ' visibility, caption and width the grid gives them.
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_Sectionname").Header.Caption = langSettings.S_Sectionname.Caption
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_Sectionname").Width = 130
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_ID").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_StartStreet").Header.Caption = langSettings.S_StartStreet.Caption
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_StartStreet").Width = 120

                ' This second width assignment replaces the 120 set just above, so start street
                ' ends up 100 pixels wide. The same pair of assignments appears in the JP,
                ' EN13508_Spain, PES and POR branches, and it is the later value that must be
                ' changed to resize the column.
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_StartStreet").Width = 100
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_SectionUse").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_PipeDia").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_PipeWidth").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_PipeShape").Hidden = True

                ' Start node and end node keep their captions and 100-pixel widths, and the spare
                ' and invert altitude columns are hidden between them, as in the Norsok layout.
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_StartNode").Header.Caption = langSettings.S_StartNode.Caption
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_StartNode").Width = 100
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_Spare2").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_Spare3").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_Spare4").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_Spare5").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_StartInvertAlt").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_EndInvertAlt").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_EndNode").Header.Caption = langSettings.S_EndNode.Caption
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_EndNode").Width = 100

                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_PLR").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_PipeMaterial").Header.Caption = langSettings.S_PipeMaterial.Caption
                ' NORVAR_FillCombo supplies the pipe material codes for this standard. The column
                ' stays visible with its caption and a width of 100.
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_PipeMaterial").ValueList = mystrings.NORVAR_FillCombo("S_PipeMaterial")
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_PipeMaterial").Width = 100
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_Lining").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_PipeLength").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_Sectionlength").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_YearLayedText").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_SectionType").Hidden = True

                ' Only the caption of S_Location is replaced, so the column keeps its default
                ' width and position in the band.
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_Location").Header.Caption = langSettings.S_Location.Caption
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_LocationDetails").Hidden = True
            ElseIf Standard = "FIN" Then

                ' FIN leads with the city column at 170 pixels and hides both S_Sectionname and
                ' S_Situation. Sections are therefore identified through city, start street and
                ' node columns rather than through a section name.
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_City").Header.Caption = langSettings.S_City.Caption
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_City").Width = 170
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_Situation").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_Sectionname").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_ID").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_StartStreet").Header.Caption = langSettings.S_StartStreet.Caption
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_StartStreet").Width = 150
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_PipeDia").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_PipeWidth").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_PipeShape").Hidden = True
                ' Start node gets 150 pixels, like start street. The end node caption on the next
                ' line has no width, so that column keeps the grid's default width.
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_StartNode").Header.Caption = langSettings.S_StartNode.Caption
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_StartNode").Width = 150
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_EndNode").Header.Caption = langSettings.S_EndNode.Caption
                ' Pipe material is hidden and gets no value list in FIN, so the width of 100 set
                ' next has a visible effect only if the column is shown again.
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_PipeMaterial").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_PipeMaterial").Width = 100
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_SectionType").Hidden = True

                ' ColumnStyle.Image makes the flow column render pictures instead of text.
                ' Together with the empty header caption, this turns the column into a narrow
                ' indicator whose picture is set through the cell appearance below.
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_SectionFlow").Style = ColumnStyle.Image
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_SectionFlow").Header.Caption = ""
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_SectionFlow").Width = VK_DOWN
                ' The inner Try isolates the arrow lookup. Rows(0) throws when the grid has no
                ' rows, and this Catch absorbs the exception, so an empty grid simply gets no
                ' arrow instead of the outer Catch ending the handler.
                Try
                    ' Only the first row is examined. IsDBNull is tested first and AndAlso stops
                    ' evaluation on a DBNull cell, so the comparison with "1" never receives a
                    ' null. A value of "1" picks the right-pointing arrow; every other value,
                    ' DBNull included, picks the left-pointing one.
                    If Not IsDBNull(UltraGridSectionDetails.Rows(0).Cells("S_SectionFlow").Value) AndAlso UltraGridSectionDetails.Rows(0).Cells("S_SectionFlow").Value = "1" Then
                        ' The arrow is set as the cell's background image, fetched from ImageList1
                        ' by key. The key must match the name stored in that list exactly, because
                        ' a key the list does not contain returns Nothing and the cell then shows
                        ' no image.
                        UltraGridSectionDetails.Rows(0).Cells("S_SectionFlow").Appearance.ImageBackground = ImageList1.Images("Blue Arrow Right.png")
                    Else
                        ' This branch covers every case that is not "1", so the first row, when it
                        ' exists, always receives one of the two arrow images.
                        UltraGridSectionDetails.Rows(0).Cells("S_SectionFlow").Appearance.ImageBackground = ImageList1.Images("Blue Arrow Left.png")
                    End If
                Catch ex As Exception

                End Try

            ElseIf Standard = "JP" Then
                ' JP follows the NORVAR layout setting for setting, with two differences. Pipe
                ' material gets a caption and width but no value list, so its stored codes are
                ' shown as they are. The MHInfo1 and memo columns are also hidden at the end.
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_Sectionname").Header.Caption = langSettings.S_Sectionname.Caption
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_Sectionname").Width = 130
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_ID").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_StartStreet").Header.Caption = langSettings.S_StartStreet.Caption
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_StartStreet").Width = 120

                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_StartStreet").Width = 100
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_SectionUse").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_PipeDia").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_PipeWidth").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_PipeShape").Hidden = True

                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_StartNode").Header.Caption = langSettings.S_StartNode.Caption
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_StartNode").Width = 100
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_Spare2").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_Spare3").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_Spare4").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_Spare5").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_StartInvertAlt").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_EndInvertAlt").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_EndNode").Header.Caption = langSettings.S_EndNode.Caption
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_EndNode").Width = 100

                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_PLR").Hidden = True
                ' Without a ValueList, pipe material in JP displays the raw values from the bound
                ' table rather than mapped text.
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_PipeMaterial").Header.Caption = langSettings.S_PipeMaterial.Caption
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_PipeMaterial").Width = 100
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_Lining").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_PipeLength").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_Sectionlength").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_YearLayedText").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_SectionType").Hidden = True

                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_Location").Header.Caption = langSettings.S_Location.Caption
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_LocationDetails").Hidden = True

                ' S_MHInfo1 is named only in this branch, and S_Memo only here and in AC. Because
                ' these two lines come last, a table that lacks them still receives every earlier
                ' JP setting before the outer Catch ends the handler.
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_MHInfo1").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_Memo").Hidden = True

            ElseIf Standard = "NEN" Then
                ' NEN hides city, catchment, division and spare1, keeps section name at 100, and
                ' turns the flow column into an image column as FIN does. Unlike in FIN, a block
                ' of hiding statements follows the arrow code here, which the inner Try keeps
                ' reachable on an empty grid.
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_Sectionname").Header.Caption = langSettings.S_Sectionname.Caption
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_Sectionname").Width = 100
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_ID").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_City").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_StartStreet").Header.Caption = langSettings.S_StartStreet.Caption
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_Catchment").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_StartStreet").Width = 100
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_Division").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_Spare1").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_SectionUse").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_SectionUse").Width = 100
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_PipeDia").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_PipeWidth").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_PipeShape").Hidden = True

                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_StartNode").Header.Caption = langSettings.S_StartNode.Caption
                ' Start node is narrower here, 80 pixels. Norsok, NORVAR, JP, EN13508_Spain, PES
                ' and POR use 100, and FIN uses 150.
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_StartNode").Width = 80
                ' The flow column is configured as in FIN: image style, blank header, and the
                ' width taken from the same source.
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_SectionFlow").Style = ColumnStyle.Image
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_SectionFlow").Header.Caption = ""

                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_SectionUse").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_SectionFlow").Width = VK_DOWN
                ' As in FIN, Rows(0) throws when the grid has no rows. Here the inner Catch has a
                ' larger role, because without it the outer Catch would skip the spare, invert,
                ' end node, pipe and location settings that follow.
                Try
                    If Not IsDBNull(UltraGridSectionDetails.Rows(0).Cells("S_SectionFlow").Value) AndAlso UltraGridSectionDetails.Rows(0).Cells("S_SectionFlow").Value = "1" Then
                        UltraGridSectionDetails.Rows(0).Cells("S_SectionFlow").Appearance.ImageBackground = ImageList1.Images("Blue Arrow Right.png")
                    Else
                        UltraGridSectionDetails.Rows(0).Cells("S_SectionFlow").Appearance.ImageBackground = ImageList1.Images("Blue Arrow Left.png")
                    End If
                Catch ex As Exception

                End Try

                ' After the arrow, NEN hides the remaining spare and invert altitude columns. End
                ' node keeps its caption with a width of 100, the only column after this point
                ' that stays visible.
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_Spare2").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_Spare3").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_Spare4").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_Spare5").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_StartInvertAlt").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_EndInvertAlt").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_EndNode").Header.Caption = langSettings.S_EndNode.Caption
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_EndNode").Width = 100

                ' Pipe material is hidden in NEN and no value list is built for it, unlike the
                ' Norsok branch, which shows pipe material with its own codes.
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_PLR").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_PipeMaterial").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_Lining").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_PipeLength").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_Sectionlength").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_YearLayedText").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_SectionType").Hidden = True

                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_Location").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_LocationDetails").Hidden = True
                ' This line comes last so that it overrides the 100 set earlier. Start street gets
                ' the grid's current width minus 53 percent of it, roughly 47 percent. For a grid
                ' 800 pixels wide: 800 - 424 = 376. For 801: 801 - 424.53 = 376.47, which CInt
                ' rounds to 376. The width is computed once and is not recalculated on resize
                ' unless the layout is initialized again.
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_StartStreet").Width = CInt(UltraGridSectionDetails.Width - (UltraGridSectionDetails.Width * 0.53))

            ElseIf Standard = "EN13508_Spain" Then
                ' EN13508_Spain shows section name at 150, city with a caption, start street,
                ' start and end node, and pipe material with ESNEFillCombo codes. It hides
                ' catchment, division, the spares, pipe dimensions, inverts, PLR, lining, lengths,
                ' year, type and both location columns.
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_Sectionname").Header.Caption = langSettings.S_Sectionname.Caption
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_Sectionname").Width = 150
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_ID").Hidden = True
                ' City gets a caption but no width, so it keeps the grid's default width in this
                ' layout.
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_City").Header.Caption = langSettings.S_City.Caption
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_StartStreet").Header.Caption = langSettings.S_StartStreet.Caption
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_StartStreet").Width = 120
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_Catchment").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_StartStreet").Width = 100
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_Division").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_Spare1").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_SectionUse").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_SectionUse").Width = 100
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_PipeDia").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_PipeWidth").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_PipeShape").Hidden = True

                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_StartNode").Header.Caption = langSettings.S_StartNode.Caption
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_StartNode").Width = 100
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_Spare2").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_Spare3").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_Spare4").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_Spare5").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_StartInvertAlt").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_EndInvertAlt").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_EndNode").Header.Caption = langSettings.S_EndNode.Caption
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_EndNode").Width = 100

                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_PLR").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_PipeMaterial").Header.Caption = langSettings.S_PipeMaterial.Caption
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_PipeMaterial").ValueList = mystrings.ESNEFillCombo("S_PipeMaterial")
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_PipeMaterial").Width = 100
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_Lining").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_PipeLength").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_Sectionlength").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_YearLayedText").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_SectionType").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_Location").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_LocationDetails").Hidden = True

            ElseIf Standard = "PES" Then
                ' PES repeats the EN13508_Spain layout setting for setting. The only difference is
                ' that the pipe material codes come from PESFillCombo instead of ESNEFillCombo.
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_Sectionname").Header.Caption = langSettings.S_Sectionname.Caption
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_Sectionname").Width = 150
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_ID").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_City").Header.Caption = langSettings.S_City.Caption

                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_StartStreet").Header.Caption = langSettings.S_StartStreet.Caption
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_StartStreet").Width = 120
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_Catchment").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_StartStreet").Width = 100
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_Division").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_Spare1").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_SectionUse").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_SectionUse").Width = 100
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_PipeDia").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_PipeWidth").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_PipeShape").Hidden = True

                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_StartNode").Header.Caption = langSettings.S_StartNode.Caption
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_StartNode").Width = 100
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_Spare2").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_Spare3").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_Spare4").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_Spare5").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_StartInvertAlt").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_EndInvertAlt").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_EndNode").Header.Caption = langSettings.S_EndNode.Caption
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_EndNode").Width = 100

                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_PLR").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_PipeMaterial").Header.Caption = langSettings.S_PipeMaterial.Caption
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_PipeMaterial").ValueList = mystrings.PESFillCombo("S_PipeMaterial")
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_PipeMaterial").Width = 100
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_Lining").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_PipeLength").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_Sectionlength").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_YearLayedText").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_SectionType").Hidden = True

                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_Location").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_LocationDetails").Hidden = True

            ElseIf Standard = "POR" Then
                ' POR hides city and section use along with the pipe dimensions, shows start and
                ' end node at 100 each, and hides S_Zone. It never names the spare, invert, PLR,
                ' lining, length or location columns, so those keep the grid's defaults.
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_Sectionname").Header.Caption = langSettings.S_Sectionname.Caption
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_Sectionname").Width = 150
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_ID").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_City").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_StartStreet").Header.Caption = langSettings.S_StartStreet.Caption
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_StartStreet").Width = 120

                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_StartStreet").Width = 100
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_SectionUse").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_SectionUse").Width = 100
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_PipeDia").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_PipeWidth").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_PipeShape").Hidden = True

                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_StartNode").Header.Caption = langSettings.S_StartNode.Caption
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_StartNode").Width = 100
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_EndNode").Header.Caption = langSettings.S_EndNode.Caption
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_EndNode").Width = 100

                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_PipeMaterial").Header.Caption = langSettings.S_PipeMaterial.Caption
                ' POR_FillCombo provides the pipe material list, and the column remains visible
                ' with its caption and a width of 100.
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_PipeMaterial").ValueList = mystrings.POR_FillCombo("S_PipeMaterial")
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_PipeMaterial").Width = 100

                ' S_Zone is named in no other branch. Because it is the last statement, a table
                ' without that column still keeps every POR setting above.
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_Zone").Hidden = True
            ElseIf Standard = "DECH" Then
                ' DECH identifies sections by name, location and start street only. It hides node,
                ' node type, lining, lining method, pipe material, pipe length, type, section type
                ' and flow columns, along with spare3 and spare4.
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_Sectionname").Header.Caption = langSettings.S_Sectionname.Caption
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_Sectionname").Width = 150
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_ID").Hidden = True
                ' Location, not city, is the place column here. S_Location gets a caption at 120
                ' pixels, while S_City is never named and keeps its defaults.
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_Location").Header.Caption = langSettings.S_Location.Caption
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_Location").Width = 120

                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_StartStreet").Header.Caption = langSettings.S_StartStreet.Caption
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_StartStreet").Width = 120

                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_Spare3").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_Spare4").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_SectionType").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_Type").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_PipeDia").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_PipeWidth").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_PipeShape").Hidden = True
                ' Start and end node and their S_StartNodeType and S_EndNodeType companions are
                ' all hidden, so this layout shows no node information at all.
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_StartNode").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_StartNodeType").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_EndNode").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_EndNodeType").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_EndNode").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_Lining").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_LiningMethod").Hidden = True
                ' Pipe material is hidden, but it still receives the ISYBAU_XMLFillCombo list and
                ' a width of 100, so both take effect if the column is made visible again.
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_PipeMaterial").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_PipeMaterial").ValueList = mystrings.ISYBAU_XMLFillCombo("S_PipeMaterial")
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_PipeMaterial").Width = 100
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_PipeLength").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_SectionFlow").Hidden = True

            ElseIf Standard = "ISY_XML" Then
                ' ISY_XML hides the same columns as DECH, with two exceptions. Lining method is
                ' shown with its caption and a value list, and the flow column is left untouched
                ' rather than hidden.
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_Sectionname").Header.Caption = langSettings.S_Sectionname.Caption
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_Sectionname").Width = 150
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_ID").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_Location").Header.Caption = langSettings.S_Location.Caption
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_Location").Width = 120

                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_StartStreet").Header.Caption = langSettings.S_StartStreet.Caption
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_StartStreet").Width = 120

                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_Spare3").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_Spare4").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_SectionType").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_Type").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_PipeDia").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_PipeWidth").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_PipeShape").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_StartNode").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_StartNodeType").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_EndNode").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_EndNodeType").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_EndNode").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_Lining").Hidden = True
                ' Lining method is the visible coded column in this layout. ISYBAU_XMLFillCombo is
                ' called with this key here and with S_PipeMaterial below, so one helper returns
                ' separate lists selected by key.
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_LiningMethod").Header.Caption = langSettings.S_LiningMethod.Caption
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_LiningMethod").ValueList = mystrings.ISYBAU_XMLFillCombo("S_LiningMethod")
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_LiningMethod").Width = 120
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_PipeMaterial").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_PipeMaterial").ValueList = mystrings.ISYBAU_XMLFillCombo("S_PipeMaterial")
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_PipeMaterial").Width = 100
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_PipeLength").Hidden = True
            ElseIf Standard = "ISY96" Then
                ' ISY96 uses the ISY_XML layout, but both value lists, for lining method and pipe
                ' material, come from ISY96_FillCombo instead of ISYBAU_XMLFillCombo.
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_Sectionname").Header.Caption = langSettings.S_Sectionname.Caption
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_Sectionname").Width = 150
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_ID").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_Location").Header.Caption = langSettings.S_Location.Caption
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_Location").Width = 120

                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_StartStreet").Header.Caption = langSettings.S_StartStreet.Caption
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_StartStreet").Width = 120

                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_Spare3").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_Spare4").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_SectionType").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_Type").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_PipeDia").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_PipeWidth").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_PipeShape").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_StartNode").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_StartNodeType").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_EndNode").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_EndNodeType").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_EndNode").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_Lining").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_LiningMethod").Header.Caption = langSettings.S_LiningMethod.Caption
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_LiningMethod").ValueList = mystrings.ISY96_FillCombo("S_LiningMethod")
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_LiningMethod").Width = 120
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_PipeMaterial").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_PipeMaterial").ValueList = mystrings.ISY96_FillCombo("S_PipeMaterial")
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_PipeMaterial").Width = 100
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_PipeLength").Hidden = True
            ElseIf Standard = "SERB" Then
                ' SERB hides the same columns as DECH, lining method and flow included. Pipe
                ' material stays visible with its caption, a width of 100 and codes from
                ' SERB_FillCombo.
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_Sectionname").Header.Caption = langSettings.S_Sectionname.Caption
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_Sectionname").Width = 150
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_ID").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_Location").Header.Caption = langSettings.S_Location.Caption
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_Location").Width = 120

                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_StartStreet").Header.Caption = langSettings.S_StartStreet.Caption
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_StartStreet").Width = 120

                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_Spare3").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_Spare4").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_SectionType").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_Type").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_PipeDia").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_PipeWidth").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_PipeShape").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_StartNode").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_StartNodeType").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_EndNode").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_EndNodeType").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_EndNode").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_Lining").Hidden = True
                ' Lining method and flow are hidden here, whereas in ISY_XML, ISY96 and AZL lining
                ' method is the visible coded column.
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_LiningMethod").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_SectionFlow").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_PipeMaterial").Header.Caption = langSettings.S_PipeMaterial.Caption
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_PipeMaterial").ValueList = mystrings.SERB_FillCombo("S_PipeMaterial")
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_PipeMaterial").Width = 100
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_PipeLength").Hidden = True
            ElseIf Standard = "RUSSIA" Then
                ' RUSSIA matches SERB setting for setting, apart from the pipe material value
                ' list, which comes from RUSSIA_FillCombo.
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_Sectionname").Header.Caption = langSettings.S_Sectionname.Caption
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_Sectionname").Width = 150
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_ID").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_Location").Header.Caption = langSettings.S_Location.Caption
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_Location").Width = 120

                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_StartStreet").Header.Caption = langSettings.S_StartStreet.Caption
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_StartStreet").Width = 120

                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_Spare3").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_Spare4").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_SectionType").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_Type").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_PipeDia").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_PipeWidth").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_PipeShape").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_StartNode").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_StartNodeType").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_EndNode").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_EndNodeType").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_EndNode").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_Lining").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_LiningMethod").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_SectionFlow").Hidden = True

                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_PipeMaterial").Header.Caption = langSettings.S_PipeMaterial.Caption
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_PipeMaterial").ValueList = mystrings.RUSSIA_FillCombo("S_PipeMaterial")
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_PipeMaterial").Width = 100
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_PipeLength").Hidden = True
            ElseIf Standard = "TK" Then
                ' TK hides far fewer columns than its neighbours: only ID, type, pipe diameter and
                ' pipe shape. Pipe width, the spare columns and every column it never names stay
                ' visible.
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_Sectionname").Header.Caption = langSettings.S_Sectionname.Caption
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_Sectionname").Width = 150
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_ID").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_Location").Header.Caption = langSettings.S_Location.Caption
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_Location").Width = 120

                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_StartStreet").Header.Caption = langSettings.S_StartStreet.Caption
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_StartStreet").Width = 120

                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_Type").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_PipeDia").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_PipeShape").Hidden = True
                ' Start and end node only have their captions replaced, so both keep the grid's
                ' default widths.
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_StartNode").Header.Caption = langSettings.S_StartNode.Caption
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_EndNode").Header.Caption = langSettings.S_EndNode.Caption

                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_PipeMaterial").Header.Caption = langSettings.S_PipeMaterial.Caption
                ' TK_FillCombo supplies the pipe material list, shown at 100 pixels next to the
                ' untouched columns.
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_PipeMaterial").ValueList = mystrings.TK_FillCombo("S_PipeMaterial")
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_PipeMaterial").Width = 100

            ElseIf Standard = "AZL" Then
                ' AZL uses the ISY_XML arrangement, with lining method visible and pipe material
                ' hidden. Both lists come from AZL_FillCombo, and the flow column is not touched.
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_Sectionname").Header.Caption = langSettings.S_Sectionname.Caption
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_Sectionname").Width = 150
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_ID").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_Location").Header.Caption = langSettings.S_Location.Caption
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_Location").Width = 120

                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_StartStreet").Header.Caption = langSettings.S_StartStreet.Caption
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_StartStreet").Width = 120

                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_Spare3").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_Spare4").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_SectionType").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_Type").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_PipeDia").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_PipeWidth").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_PipeShape").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_StartNode").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_StartNodeType").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_EndNode").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_EndNodeType").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_EndNode").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_Lining").Hidden = True
                ' AZL_FillCombo is called once per column key, so lining method and pipe material
                ' each get the list the helper returns for their own key.
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_LiningMethod").Header.Caption = langSettings.S_LiningMethod.Caption
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_LiningMethod").ValueList = mystrings.AZL_FillCombo("S_LiningMethod")
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_LiningMethod").Width = 120
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_PipeMaterial").Hidden = True

                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_PipeMaterial").ValueList = mystrings.AZL_FillCombo("S_PipeMaterial")
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_PipeMaterial").Width = 100
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_PipeLength").Hidden = True
            ElseIf Standard = "DWA149" Then
                ' DWA149 hides lining method and pipe material but still sets their widths, and
                ' gives pipe material a DWA149_FillCombo list. The visible columns are section
                ' name, location and start street, plus any column the branch never names, such as
                ' flow or city.
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_Sectionname").Header.Caption = langSettings.S_Sectionname.Caption
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_Sectionname").Width = 150
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_ID").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_Location").Header.Caption = langSettings.S_Location.Caption
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_Location").Width = 120

                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_StartStreet").Header.Caption = langSettings.S_StartStreet.Caption
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_StartStreet").Width = 120

                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_Spare3").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_Spare4").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_SectionType").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_Type").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_PipeDia").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_PipeWidth").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_PipeShape").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_StartNode").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_StartNodeType").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_EndNode").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_EndNodeType").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_EndNode").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_Lining").Hidden = True
                ' Lining method is hidden, so its 120-pixel width on the next line takes effect
                ' only if the column is shown again.
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_LiningMethod").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_LiningMethod").Width = 120
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_PipeMaterial").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_PipeMaterial").ValueList = mystrings.DWA149_FillCombo("S_PipeMaterial")
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_PipeMaterial").Width = 100

                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_PipeLength").Hidden = True
            ElseIf Standard = "POLDWA" Then
                ' POLDWA repeats the DWA149 layout setting for setting, with the pipe material
                ' list built by POLDWA_FillCombo.
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_Sectionname").Header.Caption = langSettings.S_Sectionname.Caption
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_Sectionname").Width = 150
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_ID").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_Location").Header.Caption = langSettings.S_Location.Caption
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_Location").Width = 120

                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_StartStreet").Header.Caption = langSettings.S_StartStreet.Caption
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_StartStreet").Width = 120

                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_Spare3").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_Spare4").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_SectionType").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_Type").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_PipeDia").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_PipeWidth").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_PipeShape").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_StartNode").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_StartNodeType").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_EndNode").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_EndNodeType").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_EndNode").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_Lining").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_LiningMethod").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_LiningMethod").Width = 120
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_PipeMaterial").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_PipeMaterial").ValueList = mystrings.POLDWA_FillCombo("S_PipeMaterial")
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_PipeMaterial").Width = 100
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_PipeLength").Hidden = True
            ElseIf Standard = "ENITA" Then
                ' ENITA hides section type, section use, pipe dimensions and both node columns. It
                ' shows pipe material with ENITA_FillCombo codes next to section name, location
                ' and start street. Node type, spare and lining columns are never named and so
                ' keep the grid's defaults.
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_Sectionname").Header.Caption = langSettings.S_Sectionname.Caption
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_Sectionname").Width = 150
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_ID").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_Location").Header.Caption = langSettings.S_Location.Caption
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_Location").Width = 120

                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_StartStreet").Header.Caption = langSettings.S_StartStreet.Caption
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_StartStreet").Width = 120

                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_SectionType").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_SectionUse").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_PipeDia").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_PipeWidth").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_PipeShape").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_StartNode").Hidden = True

                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_EndNode").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_PipeMaterial").Header.Caption = langSettings.S_PipeMaterial.Caption
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_PipeMaterial").ValueList = mystrings.ENITA_FillCombo("S_PipeMaterial")
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_PipeMaterial").Width = 100
            ElseIf Standard = "ENFR" Then
                ' ENFR shows city and location at 120 pixels each. It hides pipe material together
                ' with section type, section use, pipe dimensions and both node columns, so no
                ' value list is attached in this branch.
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_Sectionname").Header.Caption = langSettings.S_Sectionname.Caption
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_Sectionname").Width = 150
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_ID").Hidden = True

                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_City").Header.Caption = langSettings.S_City.Caption
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_City").Width = 120
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_Location").Header.Caption = langSettings.S_Location.Caption
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_Location").Width = 120

                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_StartStreet").Header.Caption = langSettings.S_StartStreet.Caption
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_StartStreet").Width = 120
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_SectionType").Hidden = True

                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_PipeDia").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_PipeWidth").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_PipeShape").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_StartNode").Hidden = True

                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_EndNode").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_PipeMaterial").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_SectionUse").Hidden = True
            ElseIf Standard = "PACP4" Then
                ' PACP4 resembles ENFR but shows S_Situation with a caption at 150 pixels. It
                ' never names S_Location or S_SectionType, so those two keep the grid's defaults
                ' here.
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_Sectionname").Header.Caption = langSettings.S_Sectionname.Caption
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_Sectionname").Width = 150
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_ID").Hidden = True

                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_City").Header.Caption = langSettings.S_City.Caption
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_City").Width = 120

                ' S_Situation is captioned and sized only in this branch. FIN and WSA2008 hide it,
                ' and the remaining branches leave it alone.
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_Situation").Header.Caption = langSettings.S_Situation.Caption
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_Situation").Width = 150

                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_StartStreet").Header.Caption = langSettings.S_StartStreet.Caption
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_StartStreet").Width = 120

                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_PipeDia").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_PipeWidth").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_PipeShape").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_StartNode").Hidden = True

                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_EndNode").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_PipeMaterial").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_SectionUse").Hidden = True
            ElseIf Standard = "WSA2008" Then
                ' WSA2008 hides situation, location code and section type alongside the pipe
                ' dimension, node and pipe material columns. Section use becomes its coded column.
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_Sectionname").Header.Caption = langSettings.S_Sectionname.Caption
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_Sectionname").Width = 150
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_ID").Hidden = True

                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_City").Header.Caption = langSettings.S_City.Caption
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_City").Width = 120

                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_Situation").Hidden = True

                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_StartStreet").Header.Caption = langSettings.S_StartStreet.Caption
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_StartStreet").Width = 120

                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_PipeDia").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_PipeWidth").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_PipeShape").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_StartNode").Hidden = True

                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_EndNode").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_PipeMaterial").Hidden = True
                ' S_LocationCode is named only in this branch. A table without it would stop the
                ' handler here, before section use receives its caption and list.
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_LocationCode").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_SectionType").Hidden = True
                ' Every other branch that names section use hides it. Here it is shown with a
                ' caption and a list from WSA2008_FillCombo, and it keeps the grid's default width
                ' because none is set.
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_SectionUse").Header.Caption = langSettings.S_SectionUse.Caption
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_SectionUse").ValueList = mystrings.WSA2008_FillCombo("S_SectionUse")

            ElseIf Standard = "TV3" Then
                ' TV3 shows location and start street at 120 pixels and section type at 150, and
                ' hides the pipe dimensions and both node columns. Pipe material keeps its default
                ' width and gets TV3_FillCombo codes.
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_Sectionname").Header.Caption = langSettings.S_Sectionname.Caption
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_Sectionname").Width = 150
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_ID").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_Location").Header.Caption = langSettings.S_Location.Caption
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_Location").Width = 120
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_StartStreet").Header.Caption = langSettings.S_StartStreet.Caption
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_StartStreet").Width = 120
                ' Section type is shown only in TV3, ENSLOV and AC. Every other branch that names
                ' it hides it.
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_SectionType").Header.Caption = langSettings.S_SectionType.Caption
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_SectionType").Width = 150
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_PipeDia").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_PipeWidth").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_PipeShape").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_StartNode").Hidden = True

                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_EndNode").Hidden = True


                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_PipeMaterial").Header.Caption = langSettings.S_PipeMaterial.Caption
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_PipeMaterial").ValueList = mystrings.TV3_FillCombo("S_PipeMaterial")
            ElseIf Standard = "ENSLOV" Then
                ' ENSLOV is the TV3 layout with the pipe material codes taken from
                ' ENSLOV_FillCombo.
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_Sectionname").Header.Caption = langSettings.S_Sectionname.Caption
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_Sectionname").Width = 150
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_ID").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_Location").Header.Caption = langSettings.S_Location.Caption
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_Location").Width = 120
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_StartStreet").Header.Caption = langSettings.S_StartStreet.Caption
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_StartStreet").Width = 120
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_SectionType").Header.Caption = langSettings.S_SectionType.Caption
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_SectionType").Width = 150
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_PipeDia").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_PipeWidth").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_PipeShape").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_StartNode").Hidden = True

                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_EndNode").Hidden = True


                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_PipeMaterial").Header.Caption = langSettings.S_PipeMaterial.Caption
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_PipeMaterial").ValueList = mystrings.ENSLOV_FillCombo("S_PipeMaterial")
            ElseIf Standard = "Dandas" Then
                ' Dandas hides section name, location, start street and S_System, so sections are
                ' shown through their start and end node and the two node type columns. Pipe
                ' material and section length are hidden as well.
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_Sectionname").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_ID").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_Location").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_StartStreet").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_System").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_PipeDia").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_PipeWidth").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_PipeShape").Hidden = True
                ' Start and end node only have their captions replaced, so they keep the grid's
                ' default widths.
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_StartNode").Header.Caption = langSettings.S_StartNode.Caption
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_EndNode").Header.Caption = langSettings.S_EndNode.Caption
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_StartNodeType").Header.Caption = langSettings.S_StartNodeType.Caption
                ' Dandas_FillCombo is called twice with different keys, so start node type and end
                ' node type each get the list the helper returns for their own key rather than
                ' sharing one list.
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_StartNodeType").ValueList = mystrings.Dandas_FillCombo("S_StartNodeType")
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_EndNodeType").Header.Caption = langSettings.S_EndNodeType.Caption
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_EndNodeType").ValueList = mystrings.Dandas_FillCombo("S_EndNodeType")
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_PipeMaterial").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_SectionLength").Hidden = True

            ElseIf Standard = "AC" Then
                ' AC never names S_Sectionname. It shows start street at 150 and city, section
                ' type and location details with captions, and it hides section use, pipe
                ' dimensions, both nodes, all five spare columns and the memo.
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_ID").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_StartStreet").Header.Caption = langSettings.S_StartStreet.Caption
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_StartStreet").Width = 150
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_City").Header.Caption = langSettings.S_City.Caption
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_City").Width = 120
                ' Section type and location details receive captions but no widths. AC is the only
                ' branch that shows S_LocationDetails; every other branch that names it hides it.
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_SectionType").Header.Caption = langSettings.S_SectionType.Caption
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_LocationDetails").Header.Caption = langSettings.S_LocationDetails.Caption
                ' City was set to 120 a few lines above. This later assignment is the one that
                ' remains, so the city column ends up 130 pixels wide.
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_City").Width = 130
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_SectionUse").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_PipeDia").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_PipeWidth").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_PipeShape").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_StartNode").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_EndNode").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_Spare1").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_Spare2").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_Spare3").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_Spare4").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_Memo").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_Spare5").Hidden = True

            Else
                ' Any Standard value not matched above gets this generic layout. Section name,
                ' city and start street are shown at 120, catchment at 90, and division and spare1
                ' at 80. All pipe, node, spare2 to spare5, invert, PLR, lining, length, year, type
                ' and location columns are hidden.
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_Sectionname").Header.Caption = langSettings.S_Sectionname.Caption
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_Sectionname").Width = 120
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_ID").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_City").Header.Caption = langSettings.S_City.Caption
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_City").Width = 120

                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_StartStreet").Header.Caption = langSettings.S_StartStreet.Caption
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_StartStreet").Width = 120

                ' Catchment is shown only here and in Norsok. NEN, EN13508_Spain and PES hide it,
                ' and the other branches leave it untouched.
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_Catchment").Header.Caption = langSettings.S_Catchment.Caption
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_Catchment").Width = 90

                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_Division").Header.Caption = langSettings.S_Division.Caption
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_Division").Width = 80

                ' Spare1 gets a caption only in this layout; Norsok, NEN, EN13508_Spain, PES and
                ' AC all hide it. Division is likewise shown only here.
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_Spare1").Header.Caption = langSettings.S_Spare1.Caption
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_Spare1").Width = 80
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_SectionUse").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_PipeDia").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_PipeWidth").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_PipeShape").Hidden = True
                ' Unlike Norsok, NORVAR and JP, the generic layout hides both start and end node,
                ' so no node column is visible in it.
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_StartNode").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_Spare2").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_Spare3").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_Spare4").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_Spare5").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_StartInvertAlt").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_EndInvertAlt").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_EndNode").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_PLR").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_PipeMaterial").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_Lining").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_PipeLength").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_Sectionlength").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_YearLayedText").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_SectionType").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_Location").Hidden = True
                UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_LocationDetails").Hidden = True

            End If

        Catch ex As Exception

        End Try

    End Sub
End Class

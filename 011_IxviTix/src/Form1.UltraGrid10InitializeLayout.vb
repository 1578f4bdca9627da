' Adapts the column layout of UltraGrid10 to the inspection standard held in the form's Standard
' string each time the grid raises InitializeLayout. One If/ElseIf chain picks a single branch per
' standard. Each branch works on band 0 only: it hides the columns that standard does not use and,
' for the columns it keeps, sets a header caption from langSettings, sometimes a fixed width, and
' sometimes a value list from a per-standard FillCombo method of clsStrings. One group of
' standards hides the whole grid instead, and any value not named in the chain falls through to
' the final Else layout. The whole chain sits inside one Try with an empty Catch, so a failing
' step ends the configuration without any message.
Imports Infragistics
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinTabControl
Imports Infragistics.Win.UltraWinToolbars
Imports Infragistics.Win.UltraWinExplorerBar
Imports Infragistics.Win.UltraWinEditors
Imports Infragistics.Win.UltraWinGrid.ExcelExport
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.DateTime
Imports System.Management
Imports System.Drawing.Drawing2D

Partial Public Class Form1
	Inherits System.Windows.Forms.Form

#Region "Anpassen der UltraWinGrids via Standardauswahl"


    ''' <summary>
    ''' Runs when UltraGrid10 builds its layout, normally after a data source is bound, so the
    ''' columns of band 0 exist and can be looked up by key. The handler reaches the grid through
    ''' the UltraGrid10 field rather than through e.Layout or sender. The result depends only on
    ''' what Standard holds at that moment, so a later change to Standard has no effect until the
    ''' layout is initialized again.
    ''' </summary>
    Private Sub UltraGrid10_InitializeLayout(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.InitializeLayoutEventArgs) Handles UltraGrid10.InitializeLayout

        ' One clsStrings instance is created per layout run and serves all the FillCombo calls
        ' below. Each call receives a column key as a string, and its result is assigned directly
        ' to that column's ValueList.
        Dim clsstr As New clsStrings

        ' With the empty Catch, a column key missing from band 0, or a FillCombo call that throws,
        ' stops the current branch at that statement with no message. Statements before it keep
        ' their effect and those after it never run. A new line added at the end of a branch
        ' therefore cannot prevent the earlier lines from taking effect.
        Try
            ' None of these eleven standards gets any column work. For each of them the grid is
            ' made invisible and control passes straight to the end of the chain. The test uses
            ' Or, which evaluates every comparison, though that has no effect on the outcome here.
            If Standard = "Norsok" Or Standard = "NORVAR" Or Standard = "EN13508_Spain" Or Standard = "JP" Or Standard = "PES" Or _
               Standard = "TV3" Or Standard = "ENSLOV" Or Standard = "POR" Or Standard = "FIN" Or Standard = "Dandas" Or Standard = "TK" Then
                ' No statement in this handler sets Visible back to True. A grid hidden by one run
                ' therefore stays hidden in later layout runs with another standard, as far as
                ' this handler is concerned.
                UltraGrid10.Visible = False
            ElseIf Standard = "ISY_XML" Then
                ' Spalten die es in ISY_XML nicht gibt werden alle ausgeblendet 
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_Sectionname").Hidden = True
                ' The ISY_XML branch begins by hiding the name, ID, location, street and two spare
                ' columns. Band 0 is the top-level band, and child bands are never touched.
                ' Columns that this branch does not mention keep whatever visibility, caption and
                ' width the layout already gives them.
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_ID").Hidden = True
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_Location").Hidden = True
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_StartStreet").Hidden = True
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_Spare3").Hidden = True
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_Spare4").Hidden = True

                ' Header text comes from the matching langSettings entry, so the wording follows
                ' the loaded language settings rather than the column key.
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_SectionType").Header.Caption = langSettings.S_SectionType.Caption
                ' Assigning a ValueList turns the column into a lookup. A cell shows the display
                ' text of the list item whose data value matches the stored field, and editing
                ' offers the list as a drop-down. In this branch the ISYBAU XML lists serve both
                ' S_SectionType and S_Type.
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_SectionType").ValueList = clsstr.ISYBAU_XMLFillCombo("S_SectionType")
                ' Code columns get a width of 100 and the dimension and shape columns below get
                ' 120. The ISY96, DWA149 and POLDWA branches use the same split.
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_SectionType").Width = 100
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_Type").Header.Caption = langSettings.S_Type.Caption
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_Type").ValueList = clsstr.ISYBAU_XMLFillCombo("S_Type")
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_Type").Width = 100
                ' Pipe diameter and pipe width get only a caption and a width, with no value list,
                ' so their cells show the stored values as they are.
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_PipeDia").Header.Caption = langSettings.S_PipeDia.Caption
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_PipeDia").Width = 120
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_PipeWidth").Header.Caption = langSettings.S_PipeWidth.Caption
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_PipeWidth").Width = 120
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_PipeShape").Header.Caption = langSettings.S_PipeShape.Caption
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_PipeShape").ValueList = clsstr.ISYBAU_XMLFillCombo("S_PipeShape")
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_PipeShape").Width = 120
                ' The node, lining, material and length columns are hidden last. If any statement
                ' above throws, these columns stay in their earlier state because the Catch skips
                ' them.
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_StartNode").Hidden = True
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_StartNodeType").Hidden = True
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_EndNode").Hidden = True
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_EndNodeType").Hidden = True
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_Lining").Hidden = True
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_LiningMethod").Hidden = True
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_PipeMaterial").Hidden = True
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_PipeLength").Hidden = True

            ElseIf Standard = "DECH" Then
                ' Spalten die es in DECH nicht gibt werden alle ausgeblendet 
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_Sectionname").Hidden = True
                ' DECH hides the same starting set as ISY_XML and also hides S_SectionType and
                ' S_SectionFlow. It still takes its S_Type and S_PipeShape lists from
                ' ISYBAU_XMLFillCombo, so any change to those lists shows up in both standards.
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_ID").Hidden = True
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_Location").Hidden = True
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_StartStreet").Hidden = True
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_Spare3").Hidden = True
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_Spare4").Hidden = True
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_SectionType").Hidden = True
                ' S_Type keeps the caption, ISYBAU list and width of 100 that it has in ISY_XML.
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_Type").Header.Caption = langSettings.S_Type.Caption
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_Type").ValueList = clsstr.ISYBAU_XMLFillCombo("S_Type")
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_Type").Width = 100
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_PipeDia").Header.Caption = langSettings.S_PipeDia.Caption
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_PipeDia").Width = 120
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_PipeWidth").Header.Caption = langSettings.S_PipeWidth.Caption
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_PipeWidth").Width = 120
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_PipeShape").Header.Caption = langSettings.S_PipeShape.Caption
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_PipeShape").ValueList = clsstr.ISYBAU_XMLFillCombo("S_PipeShape")
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_PipeShape").Width = 120
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_StartNode").Hidden = True
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_StartNodeType").Hidden = True
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_EndNode").Hidden = True
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_EndNodeType").Hidden = True
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_Lining").Hidden = True
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_LiningMethod").Hidden = True
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_PipeMaterial").Hidden = True
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_PipeLength").Hidden = True
                ' S_SectionFlow is hidden here and in the SERB, RUSSIA and NEN branches. The other
                ' branches leave it as the layout has it.
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_SectionFlow").Hidden = True

            ElseIf Standard = "ISY96" Then ' Dies ist nur zur Anzeige da diese Werte nicht vom Programm unterstützt werden
                ' Spalten die es in ISY96 nicht gibt werden alle ausgeblendet 
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_Sectionname").Hidden = True
                ' ISY96 matches the ISY_XML layout column for column, but all three of its value
                ' lists come from ISY96_FillCombo.
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_ID").Hidden = True
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_Location").Hidden = True
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_StartStreet").Hidden = True
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_Spare3").Hidden = True
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_Spare4").Hidden = True
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_SectionType").Header.Caption = langSettings.S_SectionType.Caption
                ' The same ISY96_FillCombo method is called separately for S_SectionType, S_Type
                ' and S_PipeShape, with the column key telling it which list to build.
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_SectionType").ValueList = clsstr.ISY96_FillCombo("S_SectionType")
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_SectionType").Width = 100
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_Type").Header.Caption = langSettings.S_Type.Caption
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_Type").ValueList = clsstr.ISY96_FillCombo("S_Type")
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_Type").Width = 100
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_PipeDia").Header.Caption = langSettings.S_PipeDia.Caption
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_PipeDia").Width = 120
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_PipeWidth").Header.Caption = langSettings.S_PipeWidth.Caption
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_PipeWidth").Width = 120
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_PipeShape").Header.Caption = langSettings.S_PipeShape.Caption
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_PipeShape").ValueList = clsstr.ISY96_FillCombo("S_PipeShape")
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_PipeShape").Width = 120
                ' As in ISY_XML, S_SectionFlow is not touched in this branch and so keeps its
                ' layout state.
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_StartNode").Hidden = True
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_StartNodeType").Hidden = True
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_EndNode").Hidden = True
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_EndNodeType").Hidden = True
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_Lining").Hidden = True
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_LiningMethod").Hidden = True
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_PipeMaterial").Hidden = True
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_PipeLength").Hidden = True

            ElseIf Standard = "SERB" Then ' Dies ist nur zur Anzeige da diese Werte nicht vom Programm unterstützt werden

                ' Spalten die es in SERB nicht gibt werden alle ausgeblendet 
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_Sectionname").Hidden = True
                ' SERB and RUSSIA share one layout. Both hide S_SectionType and S_Type along with
                ' the node, lining, material, length and flow columns. Both label only the three
                ' pipe dimension columns and put a value list on S_PipeShape alone.
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_ID").Hidden = True
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_Location").Hidden = True
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_StartStreet").Hidden = True
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_Spare3").Hidden = True
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_Spare4").Hidden = True
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_SectionType").Hidden = True
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_Type").Hidden = True
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_PipeDia").Header.Caption = langSettings.S_PipeDia.Caption
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_PipeDia").Width = 120
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_PipeWidth").Header.Caption = langSettings.S_PipeWidth.Caption
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_PipeWidth").Width = 120
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_PipeShape").Header.Caption = langSettings.S_PipeShape.Caption
                ' SERB_FillCombo supplies the shape list, which is the only value list this branch
                ' sets.
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_PipeShape").ValueList = clsstr.SERB_FillCombo("S_PipeShape")
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_PipeShape").Width = 120
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_StartNode").Hidden = True
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_StartNodeType").Hidden = True
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_EndNode").Hidden = True
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_EndNodeType").Hidden = True
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_Lining").Hidden = True
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_LiningMethod").Hidden = True
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_PipeMaterial").Hidden = True
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_PipeLength").Hidden = True
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_SectionFlow").Hidden = True


            ElseIf Standard = "RUSSIA" Then ' Dies ist nur zur Anzeige da diese Werte nicht vom Programm unterstützt werden

                ' Spalten die es in RUSSIA nicht gibt werden alle ausgeblendet 
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_Sectionname").Hidden = True
                ' RUSSIA uses the same column set as SERB; only the source of the S_PipeShape list
                ' differs.
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_ID").Hidden = True
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_Location").Hidden = True
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_StartStreet").Hidden = True
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_Spare3").Hidden = True
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_Spare4").Hidden = True
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_SectionType").Hidden = True
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_Type").Hidden = True
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_PipeDia").Header.Caption = langSettings.S_PipeDia.Caption
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_PipeDia").Width = 120
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_PipeWidth").Header.Caption = langSettings.S_PipeWidth.Caption
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_PipeWidth").Width = 120
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_PipeShape").Header.Caption = langSettings.S_PipeShape.Caption
                ' RUSSIA_FillCombo supplies this shape list. Editing the SERB branch does not
                ' change this one, so the two must be kept in step by hand.
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_PipeShape").ValueList = clsstr.RUSSIA_FillCombo("S_PipeShape")
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_PipeShape").Width = 120
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_StartNode").Hidden = True
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_StartNodeType").Hidden = True
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_EndNode").Hidden = True
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_EndNodeType").Hidden = True
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_Lining").Hidden = True
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_LiningMethod").Hidden = True
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_PipeMaterial").Hidden = True
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_PipeLength").Hidden = True
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_SectionFlow").Hidden = True


            ElseIf Standard = "AZL" Then ' kein Type in AZL

                ' Spalten die es in AZL nicht gibt werden alle ausgeblendet 
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_Sectionname").Hidden = True
                ' AZL follows the ISY_XML pattern with lists from AZL_FillCombo, except that
                ' S_Type is hidden.
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_ID").Hidden = True
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_Location").Hidden = True
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_StartStreet").Hidden = True
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_Spare3").Hidden = True
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_Spare4").Hidden = True
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_SectionType").Header.Caption = langSettings.S_SectionType.Caption
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_SectionType").ValueList = clsstr.AZL_FillCombo("S_SectionType")
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_SectionType").Width = 100
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_Type").Hidden = True
                ' The value list and width are still applied to the hidden column. If S_Type is
                ' ever shown again, it appears with the AZL type list and a width of 100.
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_Type").ValueList = clsstr.AZL_FillCombo("S_Type")
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_Type").Width = 100
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_PipeDia").Header.Caption = langSettings.S_PipeDia.Caption
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_PipeDia").Width = 120
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_PipeWidth").Header.Caption = langSettings.S_PipeWidth.Caption
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_PipeWidth").Width = 120
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_PipeShape").Header.Caption = langSettings.S_PipeShape.Caption
                ' S_SectionType and S_PipeShape are the visible lookup columns in this branch.
                ' Both call AZL_FillCombo with their own column key.
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_PipeShape").ValueList = clsstr.AZL_FillCombo("S_PipeShape")
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_PipeShape").Width = 120
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_StartNode").Hidden = True
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_StartNodeType").Hidden = True
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_EndNode").Hidden = True
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_EndNodeType").Hidden = True
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_Lining").Hidden = True
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_LiningMethod").Hidden = True
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_PipeMaterial").Hidden = True
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_PipeLength").Hidden = True

            ElseIf Standard = "DWA149" Then

                ' Spalten die es in DWA149 nicht gibt werden alle ausgeblendet 
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_Sectionname").Hidden = True
                ' DWA149 uses the full ISY_XML column pattern with lists from DWA149_FillCombo.
                ' S_SectionType and S_Type stay visible with widths of 100.
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_ID").Hidden = True
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_Location").Hidden = True
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_StartStreet").Hidden = True
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_Spare3").Hidden = True
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_Spare4").Hidden = True
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_SectionType").Header.Caption = langSettings.S_SectionType.Caption
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_SectionType").ValueList = clsstr.DWA149_FillCombo("S_SectionType")
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_SectionType").Width = 100
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_Type").Header.Caption = langSettings.S_Type.Caption
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_Type").ValueList = clsstr.DWA149_FillCombo("S_Type")
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_Type").Width = 100
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_PipeDia").Header.Caption = langSettings.S_PipeDia.Caption
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_PipeDia").Width = 120
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_PipeWidth").Header.Caption = langSettings.S_PipeWidth.Caption
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_PipeWidth").Width = 120
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_PipeShape").Header.Caption = langSettings.S_PipeShape.Caption
                ' S_PipeShape is the third and last DWA149 lookup. The hiding steps that follow
                ' run only if all three FillCombo calls succeed.
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_PipeShape").ValueList = clsstr.DWA149_FillCombo("S_PipeShape")
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_PipeShape").Width = 120
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_StartNode").Hidden = True
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_StartNodeType").Hidden = True
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_EndNode").Hidden = True
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_EndNodeType").Hidden = True
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_Lining").Hidden = True
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_LiningMethod").Hidden = True
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_PipeMaterial").Hidden = True
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_PipeLength").Hidden = True

            ElseIf Standard = "POLDWA" Then

                ' Spalten die es in POLDWA nicht gibt werden alle ausgeblendet 
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_Sectionname").Hidden = True
                ' POLDWA repeats the DWA149 layout statement for statement; the only difference is
                ' that every list comes from POLDWA_FillCombo.
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_ID").Hidden = True
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_Location").Hidden = True
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_StartStreet").Hidden = True
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_Spare3").Hidden = True
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_Spare4").Hidden = True
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_SectionType").Header.Caption = langSettings.S_SectionType.Caption
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_SectionType").ValueList = clsstr.POLDWA_FillCombo("S_SectionType")
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_SectionType").Width = 100
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_Type").Header.Caption = langSettings.S_Type.Caption
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_Type").ValueList = clsstr.POLDWA_FillCombo("S_Type")
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_Type").Width = 100
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_PipeDia").Header.Caption = langSettings.S_PipeDia.Caption
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_PipeDia").Width = 120
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_PipeWidth").Header.Caption = langSettings.S_PipeWidth.Caption
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_PipeWidth").Width = 120
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_PipeShape").Header.Caption = langSettings.S_PipeShape.Caption
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_PipeShape").ValueList = clsstr.POLDWA_FillCombo("S_PipeShape")
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_PipeShape").Width = 120
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_StartNode").Hidden = True
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_StartNodeType").Hidden = True
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_EndNode").Hidden = True
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_EndNodeType").Hidden = True
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_Lining").Hidden = True
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_LiningMethod").Hidden = True
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_PipeMaterial").Hidden = True
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_PipeLength").Hidden = True

            ElseIf Standard = "NEN" Then
                ' Spalten die es in NEN nicht gibt werden alle ausgeblendet 
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_Sectionname").Hidden = True
                ' NEN hides a wider set than the earlier branches: S_City, S_Catchment,
                ' S_Division, all five spare columns, both invert altitude columns, and the length
                ' and year columns. This leaves S_SectionUse as the only column this branch
                ' labels.
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_ID").Hidden = True
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_City").Hidden = True
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_StartStreet").Hidden = True
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_Catchment").Hidden = True
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_Division").Hidden = True
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_Spare1").Hidden = True
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_SectionFlow").Hidden = True
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_PipeDia").Hidden = True
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_PipeWidth").Hidden = True
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_PipeShape").Hidden = True
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_StartNode").Hidden = True
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_Spare2").Hidden = True
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_Spare3").Hidden = True
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_Spare4").Hidden = True
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_Spare5").Hidden = True
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_StartInvertAlt").Hidden = True
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_EndInvertAlt").Hidden = True
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_EndNode").Hidden = True
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_PLR").Hidden = True
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_PipeMaterial").Hidden = True
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_Lining").Hidden = True
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_PipeLength").Hidden = True
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_Sectionlength").Hidden = True
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_YearLayedText").Hidden = True

                UltraGrid10.DisplayLayout.Bands(0).Columns("S_SectionType").Hidden = True
                ' S_SectionUse gets both its caption and its list here, the only call to
                ' BENEFillCombo in this handler. No width is set, so the column keeps its default
                ' width.
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_SectionUse").Header.Caption = langSettings.S_SectionUse.Caption
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_SectionUse").ValueList = clsstr.BENEFillCombo("S_SectionUse")

                ' S_Location and S_LocationDetails are hidden after the S_SectionUse setup, so an
                ' exception from BENEFillCombo would leave both of them in their earlier state.
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_Location").Hidden = True
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_LocationDetails").Hidden = True

            ElseIf Standard = "ENFR" Then

                ' Spalten die es in ENFR nicht gibt werden alle ausgeblendet 
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_Sectionname").Hidden = True
                ' ENFR hides S_City and S_Location along with the name, ID and street columns. It
                ' also hides all three pipe dimension columns instead of labelling them.
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_ID").Hidden = True
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_City").Hidden = True
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_Location").Hidden = True
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_StartStreet").Hidden = True
                ' ENFR_FillCombo fills three columns: S_SectionType, S_PipeMaterial and
                ' S_SectionUse. None of them gets a width, so default widths apply.
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_SectionType").Header.Caption = langSettings.S_SectionType.Caption
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_SectionType").ValueList = clsstr.ENFR_FillCombo("S_SectionType")


                ' Only the start and end node columns are hidden. S_StartNodeType and
                ' S_EndNodeType are not touched and keep their layout state.
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_PipeDia").Hidden = True
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_PipeWidth").Hidden = True
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_PipeShape").Hidden = True
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_StartNode").Hidden = True
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_EndNode").Hidden = True
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_PipeMaterial").Header.Caption = langSettings.S_PipeMaterial.Caption
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_PipeMaterial").ValueList = clsstr.ENFR_FillCombo("S_PipeMaterial")

                UltraGrid10.DisplayLayout.Bands(0).Columns("S_SectionUse").Header.Caption = langSettings.S_SectionUse.Caption
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_SectionUse").ValueList = clsstr.ENFR_FillCombo("S_SectionUse")

            ElseIf Standard = "Dandas" Then
                ' Spalten die es in Dandas nicht gibt werden alle ausgeblendet 
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_Sectionname").Hidden = True
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_ID").Hidden = True
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_Location").Hidden = True
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_StartStreet").Hidden = True
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_System").Hidden = True
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_PipeDia").Header.Caption = langSettings.S_PipeDia.Caption
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_PipeDia").ValueList = clsstr.Dandas_FillCombo("S_PipeDia")
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_PipeWidth").Hidden = True
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_PipeShape").Header.Caption = langSettings.S_PipeShape.Caption
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_PipeShape").ValueList = clsstr.Dandas_FillCombo("S_PipeShape")
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_StartNode").Hidden = True
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_EndNode").Hidden = True
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_StartNodeType").Hidden = True
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_EndNodeType").Hidden = True
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_PipeMaterial").Hidden = True

                UltraGrid10.DisplayLayout.Bands(0).Columns("S_SectionLength").Hidden = True

            ElseIf Standard = "ENITA" Then
                ' Spalten die es in ENITA nicht gibt werden alle ausgeblendet 
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_Sectionname").Hidden = True
                ' ENITA keeps S_SectionType and S_SectionUse as lookup columns from
                ' ENITA_FillCombo and hides the pipe dimension, node and material columns. Unlike
                ' ENFR, it leaves S_City alone.
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_ID").Hidden = True
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_Location").Hidden = True
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_StartStreet").Hidden = True
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_SectionType").Header.Caption = langSettings.S_SectionType.Caption
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_SectionType").ValueList = clsstr.ENITA_FillCombo("S_SectionType")
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_SectionUse").Header.Caption = langSettings.S_SectionUse.Caption
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_SectionUse").ValueList = clsstr.ENITA_FillCombo("S_SectionUse")
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_PipeWidth").Hidden = True
                ' The pipe dimension columns are hidden here after the lookups are set, so an
                ' exception in ENITA_FillCombo leaves them in their earlier state.
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_PipeDia").Hidden = True
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_PipeShape").Hidden = True
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_StartNode").Hidden = True
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_EndNode").Hidden = True
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_PipeMaterial").Hidden = True

            ElseIf Standard = "PACP4" Then
                ' Spalten die es in PACP4 nicht gibt werden alle ausgeblendet 
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_Sectionname").Hidden = True
                ' PACP4 hides S_Situation where other branches hide S_Location, together with the
                ' city, street, dimension and node columns.
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_ID").Hidden = True
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_City").Hidden = True
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_Situation").Hidden = True
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_StartStreet").Hidden = True
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_PipeDia").Hidden = True
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_PipeWidth").Hidden = True
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_PipeShape").Hidden = True
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_StartNode").Hidden = True
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_EndNode").Hidden = True
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_PipeMaterial").Header.Caption = langSettings.S_PipeMaterial.Caption
                ' PACP4_FillCombo serves both PACP4 lookups, S_PipeMaterial and S_SectionUse.
                ' Neither gets a width.
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_PipeMaterial").ValueList = clsstr.PACP4_FillCombo("S_PipeMaterial")

                UltraGrid10.DisplayLayout.Bands(0).Columns("S_SectionUse").Header.Caption = langSettings.S_SectionUse.Caption
                ' S_SectionUse stays visible as a lookup here, while the WSA2008 branch, which
                ' sets up S_PipeMaterial the same way, hides it.
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_SectionUse").ValueList = clsstr.PACP4_FillCombo("S_SectionUse")

            ElseIf Standard = "AC" Then
                ' Spalten die es in AC nicht gibt werden alle ausgeblendet 
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_ID").Hidden = True
                ' AC is the only branch with a visible grid that leaves S_Sectionname visible, and
                ' it sets no value lists at all.
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_StartStreet").Hidden = True
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_City").Hidden = True
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_SectionType").Hidden = True
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_LocationDetails").Hidden = True
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_SectionUse").Hidden = True
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_PipeDia").Hidden = True
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_PipeWidth").Hidden = True
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_PipeShape").Hidden = True
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_StartNode").Hidden = True
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_EndNode").Hidden = True

                ' The four spare columns are relabelled from langSettings instead of hidden, so
                ' their stored values show under those captions. S_Spare5 is still hidden below.
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_Spare1").Header.Caption = langSettings.S_Spare1.Caption
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_Spare2").Header.Caption = langSettings.S_Spare2.Caption
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_Spare3").Header.Caption = langSettings.S_Spare3.Caption
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_Spare4").Header.Caption = langSettings.S_Spare4.Caption
                ' S_Memo is hidden only in this branch.
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_Memo").Hidden = True

                UltraGrid10.DisplayLayout.Bands(0).Columns("S_Spare5").Hidden = True

            ElseIf Standard = "WSA2008" Then
                ' Spalten die es in WSA nicht gibt werden alle ausgeblendet 
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_Sectionname").Hidden = True
                ' WSA2008 hides S_Situation and S_SectionUse along with the city, street,
                ' dimension and node columns.
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_ID").Hidden = True
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_City").Hidden = True
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_Situation").Hidden = True
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_StartStreet").Hidden = True
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_SectionUse").Hidden = True
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_PipeDia").Hidden = True
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_PipeWidth").Hidden = True
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_PipeShape").Hidden = True
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_StartNode").Hidden = True
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_EndNode").Hidden = True

                UltraGrid10.DisplayLayout.Bands(0).Columns("S_PipeMaterial").Header.Caption = langSettings.S_PipeMaterial.Caption
                ' WSA2008_FillCombo is called for three columns. S_LocationCode, set up a few
                ' statements below, is configured only in this branch.
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_PipeMaterial").ValueList = clsstr.WSA2008_FillCombo("S_PipeMaterial")
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_SectionType").Header.Caption = langSettings.S_SectionType.Caption
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_SectionType").ValueList = clsstr.WSA2008_FillCombo("S_SectionType")

                UltraGrid10.DisplayLayout.Bands(0).Columns("S_LocationCode").Header.Caption = langSettings.S_LocationCode.Caption
                ' The location code lookup comes last, so any failure in the two lookups above
                ' leaves this column without its caption or list.
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_LocationCode").ValueList = clsstr.WSA2008_FillCombo("S_LocationCode")

            Else

                ' Spalten die es in NASSCO nicht gibt werden alle ausgeblendet 
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_Sectionname").Hidden = True
                ' Every Standard value that no test above names ends up here, so a standard with
                ' no ElseIf of its own gets this layout. For example, a value such as "XYZ" fails
                ' each comparison and produces a grid in which S_Spare4, S_Spare5, S_EndInvertAlt,
                ' S_EndNode and S_PLR are labelled with a width of 100 each.
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_ID").Hidden = True
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_City").Hidden = True
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_StartStreet").Hidden = True
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_Catchment").Hidden = True
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_Division").Hidden = True
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_Spare1").Hidden = True
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_SectionUse").Hidden = True
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_PipeDia").Hidden = True
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_PipeWidth").Hidden = True
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_PipeShape").Hidden = True
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_StartNode").Hidden = True
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_Spare2").Hidden = True
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_Spare3").Hidden = True
                ' These captions come from langSettings as in the other branches, and each
                ' labelled column gets its width of 100 immediately after its caption.
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_Spare4").Header.Caption = langSettings.S_Spare4.Caption
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_Spare4").Width = 100
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_Spare5").Header.Caption = langSettings.S_Spare5.Caption
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_Spare5").Width = 100
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_EndInvertAlt").Header.Caption = langSettings.S_EndInvertAlt.Caption
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_EndInvertAlt").Width = 100
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_EndNode").Header.Caption = langSettings.S_EndNode.Caption
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_EndNode").Width = 100
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_PLR").Header.Caption = langSettings.S_PLR.Caption
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_PLR").Width = 100
                ' NEN hides both invert altitude columns, but this layout hides only the start
                ' value and keeps S_EndInvertAlt labelled.
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_StartInvertAlt").Hidden = True
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_PipeMaterial").Hidden = True
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_Lining").Hidden = True
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_PipeLength").Hidden = True
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_Sectionlength").Hidden = True
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_YearLayedText").Hidden = True

                ' The section type and both location columns are hidden at the very end. An
                ' exception in any caption or width statement above would leave all three in their
                ' earlier state.
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_SectionType").Hidden = True
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_Location").Hidden = True
                UltraGrid10.DisplayLayout.Bands(0).Columns("S_LocationDetails").Hidden = True

            End If

        Catch ex As Exception
        End Try

    End Sub

#End Region

End Class

Option Explicit On
Imports TORLATIX.Tech
Imports TORLATIX.Data
Imports TORLATIX.Media
Imports System
Imports System.Net.Sockets
Imports System.Data.OleDb
Imports CyneTec
Imports System.Management
Imports Nini.Config
Imports System.Security.Cryptography
Imports System.ServiceModel
Imports TORLATIX.Core
Imports Infragistics.Win.UltraWinEditors
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Shared
Imports Infragistics.Win.UltraWinGrid.ExcelExport
Imports System.Drawing.Printing
Imports Infragistics.Win.UltraWinToolbars
Imports TORLATIX.LaserScan


Partial Public Class Form1
    Inherits Form

    ''' <summary>
    ''' Shapes band 0 of the section grid for the current Standard each time the grid raises
    ''' InitializeLayout. Exactly one branch of the If/ElseIf chain runs. It hides the columns that
    ''' standard does not use, takes header captions from langSettings so they follow the interface
    ''' language, sets some widths, and attaches drop-down lists built by clsStrings. No branch ever
    ''' sets Hidden to False, so a column the chosen branch does not name keeps whatever visibility
    ''' it already had.
    ''' </summary>
    Private Sub UltraGrid5_InitializeLayout(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.InitializeLayoutEventArgs) Handles UltraGrid5.InitializeLayout
        ' A new clsStrings is created on each layout pass. Each FillCombo call below is passed the
        ' column's own key and returns the list that is assigned to that column.
        Dim clsST As New clsStrings
        ' Everything below runs inside one Try whose Catch is empty. Any exception, for instance
        ' from a column key the band does not have, ends the chosen branch at that line. Settings
        ' made before it stay in force, those after it are skipped, and no message is shown. A
        ' column name added here that some data source does not supply can therefore quietly cut
        ' off the rest of a standard's layout.
        Try

            ' Standard is compared with plain string equality against fixed names. A name written
            ' any other way than these literals skips every named branch and gets the final Else
            ' layout.
            If Standard = "Norsok" Then
                ' Most branches start by hiding S_Sectionname, S_ID and S_StartStreet. The AC
                ' branch hides S_ID and S_StartStreet but leaves S_Sectionname as it is.
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_Sectionname").Hidden = True
                ' S_ID is hidden by every branch of this chain, the fallback included, so no
                ' standard leaves it on show once this handler has run.
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_ID").Hidden = True
                ' S_City is hidden here and by FIN, NEN, EN13508_Spain, PES, ENFR, PACP4, WSA2008,
                ' AC and the fallback. POR alone gives it a caption, and the remaining branches
                ' leave it as it was.
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_City").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_StartStreet").Hidden = True
                ' S_Catchment and S_Division are hidden by Norsok, NEN, EN13508_Spain, PES and the
                ' fallback. Every other branch leaves them in whatever state they already had.
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_Catchment").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_Division").Hidden = True
                ' Under Norsok, S_Spare1 stays visible with its own caption and a width of 100.
                ' S_SectionType gets a caption and width but no list, so it is edited as free
                ' text.
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_Spare1").Header.Caption = langSettings.S_Spare1.Caption
                ' S_Spare1 is captioned only by Norsok. NEN, EN13508_Spain, PES, AC and the
                ' fallback hide it, and the other branches do not touch it.
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_Spare1").Width = 100
                ' S_SectionUse is hidden by Norsok, NORVAR, JP, NEN, EN13508_Spain, PES, ENITA,
                ' ENFR, PACP4 and WSA2008. It gets a caption from POR, AC and the fallback, and it
                ' is left alone by the rest.
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_SectionUse").Hidden = True
                ' Captions are read from langSettings on every layout pass, so they follow the
                ' interface language from the next time InitializeLayout runs.
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_PipeDia").Header.Caption = langSettings.S_PipeDia.Caption
                ' The Norsok diameter, width and shape lists come from NorsokFillCombo, keyed by
                ' the column name.
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_PipeDia").ValueList = clsST.NorsokFillCombo("S_PipeDia")
                ' In toggleDropDown, Norsok taps on S_PipeWidth and S_PipeDia are answered by
                ' setting DroppedDown on the cell. The NorsokFillCombo lists set on these columns
                ' are therefore what such a tap shows.
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_PipeWidth").Header.Caption = langSettings.S_PipeWidth.Caption
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_PipeWidth").ValueList = clsST.NorsokFillCombo("S_PipeWidth")
                ' A Norsok S_PipeShape tap is not caught by any Norsok case in toggleDropDown. It
                ' enters the combined branch, finds no Norsok case there and ends at DroppedDown,
                ' which opens the shape list assigned below.
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_PipeShape").Header.Caption = langSettings.S_PipeShape.Caption
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_PipeShape").ValueList = clsST.NorsokFillCombo("S_PipeShape")
                ' Norsok hides both node columns, S_Spare2 to S_Spare5, both invert altitudes and
                ' S_PLR. The fallback layout keeps S_StartNode, S_Spare2, S_Spare3 and
                ' S_StartInvertAlt visible instead.
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_StartNode").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_Spare2").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_Spare3").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_Spare4").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_Spare5").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_StartInvertAlt").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_EndInvertAlt").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_EndNode").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_PLR").Hidden = True
                ' Norsok has no material list, and S_PipeMaterial is hidden rather than left as
                ' free text.
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_PipeMaterial").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_Lining").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_PipeLength").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_Sectionlength").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_YearLayedText").Hidden = True
                ' toggleDropDown excludes Norsok from the S_SectionType term of its combined
                ' condition, so a tap on this column goes to the last branch there. That branch
                ' runs the grid's drop-down action when TouchKeyboard is "0" and opens the
                ' on-screen keyboard otherwise.
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_SectionType").Header.Caption = langSettings.S_SectionType.Caption
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_SectionType").Width = 100
                ' FIN, POR, PACP4, WSA2008 and AC leave S_Location untouched. Dandas captions it,
                ' and every other branch hides it.
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_Location").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_LocationDetails").Hidden = True
            ElseIf Standard = "NORVAR" Then
                ' NORVAR hides nearly the same columns as Norsok. It leaves S_City, S_Catchment,
                ' S_Division and S_Spare1 as they are, and it also gives S_SectionType a list from
                ' NORVAR_FillCombo.
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_Sectionname").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_ID").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_Sectionname").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_StartStreet").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_SectionUse").Hidden = True
                ' toggleDropDown has a NORVAR branch for S_PipeDia, S_PipeWidth, S_PipeShape,
                ' S_SectionType and S_PipeMaterial that opens frmObsList from NORVAR_FillGrid. A
                ' tap there shows that form, and the NORVAR_FillCombo lists set here back the
                ' grid's own drop-down.
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_PipeDia").Header.Caption = langSettings.S_PipeDia.Caption
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_PipeDia").ValueList = clsST.NORVAR_FillCombo("S_PipeDia")
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_PipeWidth").Header.Caption = langSettings.S_PipeWidth.Caption
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_PipeWidth").ValueList = clsST.NORVAR_FillCombo("S_PipeWidth")
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_PipeShape").Header.Caption = langSettings.S_PipeShape.Caption
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_PipeShape").ValueList = clsST.NORVAR_FillCombo("S_PipeShape")
                ' From the node columns down to S_YearLayedText, NORVAR hides the same columns as
                ' Norsok.
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_StartNode").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_Spare2").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_Spare3").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_Spare4").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_Spare5").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_StartInvertAlt").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_EndInvertAlt").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_EndNode").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_PLR").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_PipeMaterial").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_Lining").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_PipeLength").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_Sectionlength").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_YearLayedText").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_SectionType").Header.Caption = langSettings.S_SectionType.Caption
                ' NORVAR_FillCombo is called with the key "S_SectionType" and its result becomes
                ' this column's list. This is the one list NORVAR adds over the Norsok layout.
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_SectionType").ValueList = clsST.NORVAR_FillCombo("S_SectionType")
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_SectionType").Width = 100
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_Location").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_LocationDetails").Hidden = True
            ElseIf Standard = "FIN" Then
                ' FIN is the only branch that shows S_Situation with a caption and a list.
                ' S_PipeDia gets a caption but no list, so diameters are typed in. S_PipeWidth and
                ' S_SectionFlow are hidden. Shape, material and section type draw on
                ' FIN_FillCombo.
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_City").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_Sectionname").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_ID").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_StartStreet").Hidden = True
                ' toggleDropDown ties its S_Situation term to PACP4 only, so a FIN tap on this
                ' column reaches its last branch. With TouchKeyboard "0", the grid's drop-down
                ' action shows this FIN_FillCombo list; any other value opens the keyboard.
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_Situation").Header.Caption = langSettings.S_Situation.Caption
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_Situation").ValueList = clsST.FIN_FillCombo("S_Situation")
                ' With a caption but no list, FIN diameters go through toggleDropDown's numeric
                ' branch. That branch opens frmNumPad, or the grid's drop-down action when
                ' TouchKeyboard is "0".
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_PipeDia").Header.Caption = langSettings.S_PipeDia.Caption
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_PipeWidth").Hidden = True
                ' FIN taps on S_PipeShape, S_PipeMaterial and S_SectionType enter toggleDropDown's
                ' combined branch, whose only FIN case handles SI_Cleaned. They therefore end at
                ' DroppedDown, which shows the FIN_FillCombo lists set here.
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_PipeShape").Header.Caption = langSettings.S_PipeShape.Caption
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_PipeShape").ValueList = clsST.FIN_FillCombo("S_PipeShape")
                ' FIN hides both node columns but leaves their type columns and the spare columns
                ' untouched.
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_StartNode").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_EndNode").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_PipeMaterial").Header.Caption = langSettings.S_PipeMaterial.Caption
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_PipeMaterial").ValueList = clsST.FIN_FillCombo("S_PipeMaterial")
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_SectionType").Header.Caption = langSettings.S_SectionType.Caption
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_SectionType").ValueList = clsST.FIN_FillCombo("S_SectionType")
                ' FIN hides S_SectionFlow here, while toggleDropDown still has a case that toggles
                ' S_SectionFlow for FIN together with NEN, SERB and RUSSIA.
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_SectionFlow").Hidden = True
            ElseIf Standard = "JP" Then
                ' JP assigns captions only and no drop-down lists, so every column it leaves
                ' visible is edited as free text. It is the only branch that hides S_MHInfo1.
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_Sectionname").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_ID").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_Sectionname").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_StartStreet").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_SectionUse").Hidden = True
                ' JP diameter, width and shape columns keep captions from langSettings but get no
                ' width and no list.
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_PipeDia").Header.Caption = langSettings.S_PipeDia.Caption
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_PipeWidth").Header.Caption = langSettings.S_PipeWidth.Caption
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_PipeShape").Header.Caption = langSettings.S_PipeShape.Caption
                ' From the node columns down to S_LocationDetails, JP hides the same columns as
                ' Norsok.
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_StartNode").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_Spare2").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_Spare3").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_Spare4").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_Spare5").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_StartInvertAlt").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_EndInvertAlt").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_EndNode").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_PLR").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_PipeMaterial").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_Lining").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_PipeLength").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_Sectionlength").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_YearLayedText").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_SectionType").Header.Caption = langSettings.S_SectionType.Caption
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_SectionType").Width = 100
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_Location").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_LocationDetails").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_MHInfo1").Hidden = True

                ' S_Memo is hidden by JP and AC only. Every other branch leaves it alone.
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_Memo").Hidden = True

            ElseIf Standard = "NEN" Then
                ' NEN takes its shape, material and section type lists from BENEFillCombo.
                ' Diameter and width get captions only. Material and section type are widened to
                ' 140 to fit their entries.
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_Sectionname").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_ID").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_City").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_StartStreet").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_Catchment").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_Division").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_Spare1").Hidden = True
                ' NEN hides S_SectionFlow, while toggleDropDown still keeps a toggle for a NEN tap
                ' on that column.
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_SectionFlow").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_SectionUse").Hidden = True
                ' NEN diameter and width have captions but no list, so toggleDropDown sends taps
                ' on them to its numeric branch.
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_PipeDia").Header.Caption = langSettings.S_PipeDia.Caption
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_PipeWidth").Header.Caption = langSettings.S_PipeWidth.Caption
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_PipeShape").Header.Caption = langSettings.S_PipeShape.Caption
                ' A NEN tap on S_PipeShape, S_PipeMaterial or S_SectionType reaches the NEN case
                ' of toggleDropDown's combined branch, which opens frmObsList from BENE_FillGrid.
                ' The BENEFillCombo lists set here serve the grid's own drop-down.
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_PipeShape").ValueList = clsST.BENEFillCombo("S_PipeShape")

                ' From the node columns down to S_PLR, NEN hides the same columns as Norsok.
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_StartNode").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_Spare2").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_Spare3").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_Spare4").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_Spare5").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_StartInvertAlt").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_EndInvertAlt").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_EndNode").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_PLR").Hidden = True
                ' NEN keeps S_PipeMaterial visible with a caption and a list, where Norsok, NORVAR
                ' and JP hide it.
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_PipeMaterial").Header.Caption = langSettings.S_PipeMaterial.Caption
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_PipeMaterial").ValueList = clsST.BENEFillCombo("S_PipeMaterial")
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_PipeMaterial").Width = 140
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_Lining").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_PipeLength").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_Sectionlength").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_YearLayedText").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_SectionType").Header.Caption = langSettings.S_SectionType.Caption
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_SectionType").ValueList = clsST.BENEFillCombo("S_SectionType")
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_SectionType").Width = 140
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_SectionUse").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_Location").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_LocationDetails").Hidden = True

            ElseIf Standard = "EN13508_Spain" Then
                ' EN13508_Spain and PES apply the same column settings and draw the same
                ' ESNEFillCombo lists for diameter, width and shape. Keeping the two alike means
                ' editing both branches.
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_Sectionname").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_ID").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_City").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_StartStreet").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_Catchment").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_Division").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_Spare1").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_SectionUse").Hidden = True
                ' toggleDropDown answers EN13508_Spain taps on S_PipeWidth and S_PipeDia by
                ' setting DroppedDown, so the ESNEFillCombo lists below are what those taps show.
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_PipeDia").Header.Caption = langSettings.S_PipeDia.Caption
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_PipeDia").ValueList = clsST.ESNEFillCombo("S_PipeDia")
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_PipeWidth").Header.Caption = langSettings.S_PipeWidth.Caption
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_PipeWidth").ValueList = clsST.ESNEFillCombo("S_PipeWidth")
                ' An EN13508_Spain shape tap has no case of its own in toggleDropDown's combined
                ' branch. It ends at DroppedDown and opens the ESNEFillCombo shape list.
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_PipeShape").Header.Caption = langSettings.S_PipeShape.Caption
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_PipeShape").ValueList = clsST.ESNEFillCombo("S_PipeShape")
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_StartNode").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_Spare2").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_Spare3").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_Spare4").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_Spare5").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_StartInvertAlt").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_EndInvertAlt").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_EndNode").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_PLR").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_PipeMaterial").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_Lining").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_PipeLength").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_Sectionlength").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_YearLayedText").Hidden = True
                ' EN13508_Spain and PES hide S_SectionType, so neither shows a section type list
                ' in this grid.
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_SectionType").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_SectionType").Width = 100
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_Location").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_LocationDetails").Hidden = True
            ElseIf Standard = "PES" Then
                ' This branch matches the EN13508_Spain branch above setting for setting.
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_Sectionname").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_ID").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_City").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_StartStreet").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_Catchment").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_Division").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_Spare1").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_SectionUse").Hidden = True
                ' PES is not in toggleDropDown's Norsok and EN13508_Spain branch. A PES diameter
                ' or width tap goes to the numeric branch instead: frmNumPad, or with
                ' TouchKeyboard "0" the grid's drop-down action, which shows the list set here.
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_PipeDia").Header.Caption = langSettings.S_PipeDia.Caption
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_PipeDia").ValueList = clsST.ESNEFillCombo("S_PipeDia")
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_PipeWidth").Header.Caption = langSettings.S_PipeWidth.Caption
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_PipeWidth").ValueList = clsST.ESNEFillCombo("S_PipeWidth")
                ' A PES shape tap follows the same path as under EN13508_Spain and ends at
                ' DroppedDown on this ESNEFillCombo list.
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_PipeShape").Header.Caption = langSettings.S_PipeShape.Caption
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_PipeShape").ValueList = clsST.ESNEFillCombo("S_PipeShape")
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_StartNode").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_Spare2").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_Spare3").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_Spare4").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_Spare5").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_StartInvertAlt").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_EndInvertAlt").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_EndNode").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_PLR").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_PipeMaterial").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_Lining").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_PipeLength").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_Sectionlength").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_YearLayedText").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_SectionType").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_SectionType").Width = 100

                UltraGrid5.DisplayLayout.Bands(0).Columns("S_Location").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_LocationDetails").Hidden = True
            ElseIf Standard = "POR" Then
                ' POR keeps S_City and S_SectionUse visible with captions. S_SectionUse and
                ' S_PipeShape take their lists from POR_FillCombo, while diameter and width are
                ' typed in. POR is the only branch that hides S_Zone.
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_Sectionname").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_ID").Hidden = True
                ' A POR tap on S_City matches no list branch in toggleDropDown and reaches its
                ' last branch. That branch opens the keyboard, or runs the grid's drop-down action
                ' when TouchKeyboard is "0".
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_City").Header.Caption = langSettings.S_City.Caption
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_StartStreet").Hidden = True
                ' POR taps on S_SectionUse and S_PipeShape find no POR case in toggleDropDown's
                ' combined branch. They end at DroppedDown, which opens the POR_FillCombo lists
                ' set here.
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_SectionUse").Header.Caption = langSettings.S_SectionUse.Caption
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_SectionUse").ValueList = clsST.POR_FillCombo("S_SectionUse")
                ' POR diameter and width get captions but no list, so toggleDropDown routes taps
                ' on them to its numeric branch.
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_PipeDia").Header.Caption = langSettings.S_PipeDia.Caption
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_PipeWidth").Header.Caption = langSettings.S_PipeWidth.Caption
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_PipeShape").Header.Caption = langSettings.S_PipeShape.Caption
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_PipeShape").ValueList = clsST.POR_FillCombo("S_PipeShape")
                ' POR hides both node columns and S_PipeMaterial but leaves the spare and invert
                ' columns untouched.
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_StartNode").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_EndNode").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_PipeMaterial").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_Zone").Hidden = True
            ElseIf Standard = "DECH" Then
                ' DECH draws its lists from ISYBAU_XMLFillCombo, the same source used under
                ' ISY_XML. Unlike that group, it keeps S_Lining and S_SectionType visible, each
                ' with a list of its own.
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_Sectionname").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_ID").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_Location").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_StartStreet").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_Spare3").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_Spare4").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_Type").Hidden = True
                ' DECH hides diameter, width and shape, so no pipe dimension column is shown for
                ' it in this grid.
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_PipeDia").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_PipeWidth").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_PipeShape").Hidden = True
                ' The node columns keep captions at width 100, while their type columns are hidden
                ' with a width of 140 already stored.
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_StartNode").Header.Caption = langSettings.S_StartNode.Caption
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_StartNode").Width = 100
                ' A width set on a hidden column stays with the column and takes effect whenever
                ' the column is shown.
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_StartNodeType").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_StartNodeType").Width = 140
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_EndNode").Header.Caption = langSettings.S_EndNode.Caption
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_EndNode").Width = 100
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_EndNodeType").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_EndNodeType").Width = 140
                ' A DECH tap on S_Lining, S_PipeMaterial or S_SectionType is caught by
                ' toggleDropDown's list branch, which opens frmObsList from ISYBAU_XMLFillGrid.
                ' The ISYBAU_XMLFillCombo lists set here serve the grid's own drop-down.
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_Lining").Header.Caption = langSettings.S_Lining.Caption
                ' S_Lining is given a list only in this branch. Every other branch that mentions
                ' it hides it.
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_Lining").ValueList = clsST.ISYBAU_XMLFillCombo("S_Lining")
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_Lining").Width = 130
                ' DECH shows S_Lining but hides S_LiningMethod.
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_LiningMethod").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_PipeMaterial").Header.Caption = langSettings.S_PipeMaterial.Caption
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_PipeMaterial").ValueList = clsST.ISYBAU_XMLFillCombo("S_PipeMaterial")
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_PipeMaterial").Width = 120
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_PipeLength").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_SectionType").Header.Caption = langSettings.S_SectionType.Caption
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_SectionType").ValueList = clsST.ISYBAU_XMLFillCombo("S_SectionType")
            ElseIf Standard = "ISY_XML" Then
                ' ISY_XML, ISY96, AZL, DWA149 and POLDWA apply the same column settings. They
                ' differ only in which FillCombo supplies the S_PipeMaterial list, so a layout
                ' change meant for all five has to be repeated in each.
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_Sectionname").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_ID").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_Location").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_StartStreet").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_Spare3").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_Spare4").Hidden = True
                ' Unlike DECH, this group hides S_SectionType, so it shows no section type list.
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_SectionType").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_Type").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_PipeDia").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_PipeWidth").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_PipeShape").Hidden = True
                ' From here to S_LiningMethod, the node, node type and lining settings are the
                ' same as in DECH, except that S_Lining is hidden rather than given a list.
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_StartNode").Header.Caption = langSettings.S_StartNode.Caption
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_StartNode").Width = 100
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_StartNodeType").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_StartNodeType").Width = 140
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_EndNode").Header.Caption = langSettings.S_EndNode.Caption
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_EndNode").Width = 100
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_EndNodeType").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_EndNodeType").Width = 140
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_Lining").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_LiningMethod").Hidden = True
                ' toggleDropDown reaches an ISYBAU_XMLFillGrid list form for an ISY_XML material
                ' tap. Form and column list thus draw from the same ISYBAU pair.
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_PipeMaterial").Header.Caption = langSettings.S_PipeMaterial.Caption
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_PipeMaterial").ValueList = clsST.ISYBAU_XMLFillCombo("S_PipeMaterial")
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_PipeMaterial").Width = 120
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_PipeLength").Hidden = True
            ElseIf Standard = "ISY96" Then
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_Sectionname").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_ID").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_Location").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_StartStreet").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_Spare3").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_Spare4").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_SectionType").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_Type").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_PipeDia").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_PipeWidth").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_PipeShape").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_StartNode").Header.Caption = langSettings.S_StartNode.Caption
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_StartNode").Width = 100
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_StartNodeType").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_StartNodeType").Width = 140
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_EndNode").Header.Caption = langSettings.S_EndNode.Caption
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_EndNode").Width = 100
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_EndNodeType").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_EndNodeType").Width = 140
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_Lining").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_LiningMethod").Hidden = True
                ' toggleDropDown's ISY96 case likewise opens its list form from ISY96_FillGrid for
                ' this column.
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_PipeMaterial").Header.Caption = langSettings.S_PipeMaterial.Caption
                ' ISY96 has its own material list, although its column layout matches ISY_XML.
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_PipeMaterial").ValueList = clsST.ISY96_FillCombo("S_PipeMaterial")
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_PipeMaterial").Width = 120
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_PipeLength").Hidden = True
            ElseIf Standard = "SERB" Then
                ' SERB and RUSSIA share one layout and differ only in the source of the
                ' S_SectionType list, SERB_FillCombo or RUSSIA_FillCombo. Both end by turning
                ' S_SectionFlow into a flow-direction arrow column.
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_Sectionname").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_ID").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_Location").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_StartStreet").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_Spare3").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_Spare4").Hidden = True
                ' A SERB S_SectionType tap enters toggleDropDown's combined branch, finds no SERB
                ' case there and ends at DroppedDown, which opens the SERB_FillCombo list set
                ' here.
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_SectionType").Header.Caption = langSettings.S_SectionType.Caption
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_SectionType").ValueList = clsST.SERB_FillCombo("S_SectionType")
                ' At 170, this S_SectionType column is the widest set anywhere in this handler.
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_SectionType").Width = 170
                ' SERB hides S_Type and the three pipe dimension columns, as the ISY_XML group
                ' does.
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_Type").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_PipeDia").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_PipeWidth").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_PipeShape").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_StartNode").Header.Caption = langSettings.S_StartNode.Caption
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_StartNode").Width = 100
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_StartNodeType").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_StartNodeType").Width = 140
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_EndNode").Header.Caption = langSettings.S_EndNode.Caption
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_EndNode").Width = 100
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_EndNodeType").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_EndNodeType").Width = 140
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_Lining").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_LiningMethod").Hidden = True
                ' SERB and RUSSIA hide S_PipeMaterial, where the ISY_XML group gives it a list.
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_PipeMaterial").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_PipeLength").Hidden = True

                ' The style is set from a bare integer cast to ColumnStyle instead of a named
                ' member. The result therefore depends on how the grid library numbers that enum.
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_SectionFlow").Style = CType(27, ColumnStyle)
                ' With an empty caption the header carries no text, and the image in the cell
                ' alone marks the flow direction.
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_SectionFlow").Header.Caption = ""
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_SectionFlow").Header.Caption = ""
                ' The width comes from the VK_DOWN constant, so changing that constant also
                ' changes the width of this column.
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_SectionFlow").Width = VK_DOWN
                ' This inner Try stops a failure in the arrow step from reaching the outer Catch.
                ' Rows(0) raises when the grid holds no rows yet. In that case no arrow is drawn,
                ' and the column settings above are already in place.
                Try
                    ' Only the first row gets an arrow here; no other row's cell is touched by
                    ' this handler. A value equal to "1" gets the right arrow. Any other string
                    ' value, including an empty one, gets the left arrow. The two image names must
                    ' match the keys stored in ImageList1.
                    If Not IsDBNull(UltraGrid5.Rows(0).Cells("S_SectionFlow").Value) AndAlso UltraGrid5.Rows(0).Cells("S_SectionFlow").Value = "1" Then
                        ' toggleDropDown tests the same "1" value and uses the same two image keys
                        ' when it flips this flag. The arrow drawn here therefore agrees with the
                        ' one drawn after a tap.
                        UltraGrid5.Rows(0).Cells("S_SectionFlow").Appearance.ImageBackground = ImageList1.Images.Item("Blue Arrow Right.png")
                    Else
                        ' A DBNull value also lands here, because IsDBNull stops the AndAlso
                        ' before the comparison. The first toggleDropDown tap on such a cell
                        ' writes "1" and switches it to the right arrow.
                        UltraGrid5.Rows(0).Cells("S_SectionFlow").Appearance.ImageBackground = ImageList1.Images.Item("Blue Arrow Left.png")
                    End If
                Catch ex As Exception

                End Try


            ElseIf Standard = "RUSSIA" Then
                ' RUSSIA repeats the SERB settings, including the arrow step, with
                ' RUSSIA_FillCombo supplying the section type list.
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_Sectionname").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_ID").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_Location").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_StartStreet").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_Spare3").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_Spare4").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_SectionType").Header.Caption = langSettings.S_SectionType.Caption
                ' RUSSIA S_SectionType taps take the same path through toggleDropDown as SERB taps
                ' and open this list through DroppedDown.
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_SectionType").ValueList = clsST.RUSSIA_FillCombo("S_SectionType")
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_SectionType").Width = 170
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_Type").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_PipeDia").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_PipeWidth").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_PipeShape").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_StartNode").Header.Caption = langSettings.S_StartNode.Caption
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_StartNode").Width = 100
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_StartNodeType").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_StartNodeType").Width = 140
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_EndNode").Header.Caption = langSettings.S_EndNode.Caption
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_EndNode").Width = 100
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_EndNodeType").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_EndNodeType").Width = 140
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_Lining").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_LiningMethod").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_PipeMaterial").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_PipeLength").Hidden = True

                UltraGrid5.DisplayLayout.Bands(0).Columns("S_SectionFlow").Style = CType(27, ColumnStyle)
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_SectionFlow").Header.Caption = ""
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_SectionFlow").Header.Caption = ""
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_SectionFlow").Width = VK_DOWN
                Try
                    ' Example: a row 0 flag of "1" draws the right arrow. After one tap in
                    ' toggleDropDown it becomes "0" with the left arrow, which is what this test
                    ' would then draw on the next layout pass.
                    If Not IsDBNull(UltraGrid5.Rows(0).Cells("S_SectionFlow").Value) AndAlso UltraGrid5.Rows(0).Cells("S_SectionFlow").Value = "1" Then
                        UltraGrid5.Rows(0).Cells("S_SectionFlow").Appearance.ImageBackground = ImageList1.Images.Item("Blue Arrow Right.png")
                    Else
                        UltraGrid5.Rows(0).Cells("S_SectionFlow").Appearance.ImageBackground = ImageList1.Images.Item("Blue Arrow Left.png")
                    End If
                Catch ex As Exception

                End Try
            ElseIf Standard = "TK" Then
                ' TK is the only branch that shows S_Type, with a caption and a list from
                ' TK_FillCombo. S_PipeWidth is not touched, so it keeps its earlier state.
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_Sectionname").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_ID").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_Location").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_StartStreet").Hidden = True
                ' A TK tap on S_Type or S_PipeShape is caught by toggleDropDown's list branch and
                ' opens frmObsList from TK_FillGrid. Only S_Type also gets a TK_FillCombo list for
                ' the grid's own drop-down, as S_PipeShape is given none here.
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_Type").Header.Caption = langSettings.S_Type.Caption
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_Type").ValueList = clsST.TK_FillCombo("S_Type")
                ' TK S_PipeDia has a caption and no list, so toggleDropDown sends taps on it to
                ' its numeric branch.
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_PipeDia").Header.Caption = langSettings.S_PipeDia.Caption
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_PipeShape").Header.Caption = langSettings.S_PipeShape.Caption
                ' TK hides both node columns and S_PipeMaterial but leaves the node type and spare
                ' columns as they were.
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_StartNode").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_EndNode").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_PipeMaterial").Hidden = True
            ElseIf Standard = "AZL" Then
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_Sectionname").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_ID").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_Location").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_StartStreet").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_Spare3").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_Spare4").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_SectionType").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_Type").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_PipeDia").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_PipeWidth").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_PipeShape").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_StartNode").Header.Caption = langSettings.S_StartNode.Caption
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_StartNode").Width = 100
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_StartNodeType").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_StartNodeType").Width = 140
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_EndNode").Header.Caption = langSettings.S_EndNode.Caption
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_EndNode").Width = 100
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_EndNodeType").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_EndNodeType").Width = 140
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_Lining").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_LiningMethod").Hidden = True
                ' toggleDropDown's AZL case opens its list form for this column from AZL_FillGrid.
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_PipeMaterial").Header.Caption = langSettings.S_PipeMaterial.Caption
                ' AZL takes its material list from AZL_FillCombo. Every other setting matches the
                ' ISY_XML branch.
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_PipeMaterial").ValueList = clsST.AZL_FillCombo("S_PipeMaterial")
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_PipeMaterial").Width = 120
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_PipeLength").Hidden = True
            ElseIf Standard = "DWA149" Then
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_Sectionname").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_ID").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_Location").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_StartStreet").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_Spare3").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_Spare4").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_SectionType").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_Type").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_PipeDia").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_PipeWidth").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_PipeShape").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_StartNode").Header.Caption = langSettings.S_StartNode.Caption
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_StartNode").Width = 100
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_StartNodeType").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_StartNodeType").Width = 140
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_EndNode").Header.Caption = langSettings.S_EndNode.Caption
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_EndNode").Width = 100
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_EndNodeType").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_EndNodeType").Width = 140
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_Lining").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_LiningMethod").Hidden = True
                ' For DWA149, toggleDropDown's list branch reaches DWA149_FillGrid through its
                ' nested Else for a material tap.
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_PipeMaterial").Header.Caption = langSettings.S_PipeMaterial.Caption
                ' DWA149 takes its material list from DWA149_FillCombo. Every other setting
                ' matches the ISY_XML branch.
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_PipeMaterial").ValueList = clsST.DWA149_FillCombo("S_PipeMaterial")
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_PipeMaterial").Width = 120
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_PipeLength").Hidden = True
            ElseIf Standard = "POLDWA" Then
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_Sectionname").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_ID").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_Location").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_StartStreet").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_Spare3").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_Spare4").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_SectionType").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_Type").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_PipeDia").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_PipeWidth").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_PipeShape").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_StartNode").Header.Caption = langSettings.S_StartNode.Caption
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_StartNode").Width = 100
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_StartNodeType").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_StartNodeType").Width = 140
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_EndNode").Header.Caption = langSettings.S_EndNode.Caption
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_EndNode").Width = 100
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_EndNodeType").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_EndNodeType").Width = 140
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_Lining").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_LiningMethod").Hidden = True
                ' toggleDropDown's POLDWA case opens its list form for a material tap from
                ' POLDWA_FillGrid.
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_PipeMaterial").Header.Caption = langSettings.S_PipeMaterial.Caption
                ' POLDWA takes its material list from POLDWA_FillCombo. Every other setting
                ' matches the ISY_XML branch.
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_PipeMaterial").ValueList = clsST.POLDWA_FillCombo("S_PipeMaterial")
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_PipeMaterial").Width = 120
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_PipeLength").Hidden = True
            ElseIf Standard = "ENITA" Then
                ' ENITA, ENFR, PACP4, WSA2008, TV3 and ENSLOV keep both node columns visible with
                ' captions and hide the material column. Each takes its shape list from a
                ' FillCombo of its own.
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_Sectionname").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_ID").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_Location").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_StartStreet").Hidden = True
                ' S_SectionType is hidden by ENITA, ENFR, WSA2008, TV3 and ENSLOV. PACP4 leaves it
                ' untouched.
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_SectionType").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_SectionUse").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_PipeDia").Header.Caption = langSettings.S_PipeDia.Caption
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_PipeWidth").Header.Caption = langSettings.S_PipeWidth.Caption
                ' An ENITA shape tap finds no ENITA case in toggleDropDown's combined branch and
                ' ends at DroppedDown, which opens the ENITA_FillCombo list below.
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_PipeShape").Header.Caption = langSettings.S_PipeShape.Caption
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_PipeShape").ValueList = clsST.ENITA_FillCombo("S_PipeShape")
                ' The node columns get captions but no width, so they keep the width they already
                ' had.
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_StartNode").Header.Caption = langSettings.S_StartNode.Caption
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_EndNode").Header.Caption = langSettings.S_EndNode.Caption
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_PipeMaterial").Hidden = True
            ElseIf Standard = "ENFR" Then
                ' ENFR differs from ENITA in also hiding S_City and S_PipeLength.
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_Sectionname").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_ID").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_City").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_Location").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_StartStreet").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_SectionType").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_SectionUse").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_PipeDia").Header.Caption = langSettings.S_PipeDia.Caption
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_PipeWidth").Header.Caption = langSettings.S_PipeWidth.Caption
                ' ENFR shape taps take the same DroppedDown path as ENITA, showing the
                ' ENFR_FillCombo list.
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_PipeShape").Header.Caption = langSettings.S_PipeShape.Caption
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_PipeShape").ValueList = clsST.ENFR_FillCombo("S_PipeShape")
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_StartNode").Header.Caption = langSettings.S_StartNode.Caption
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_EndNode").Header.Caption = langSettings.S_EndNode.Caption
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_PipeMaterial").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_PipeLength").Hidden = True
            ElseIf Standard = "PACP4" Then
                ' PACP4 is the only branch in its group that also has lists for diameter and
                ' width. It hides S_Situation and S_City as well.
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_Sectionname").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_ID").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_City").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_Situation").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_StartStreet").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_SectionUse").Hidden = True
                ' PACP4 taps on diameter, width and shape are caught by the PACP4 case of
                ' toggleDropDown's combined branch, which opens frmObsList from PACP4_FillGrid.
                ' The PACP4_FillCombo lists set here serve the grid's own drop-down.
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_PipeDia").Header.Caption = langSettings.S_PipeDia.Caption
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_PipeDia").ValueList = clsST.PACP4_FillCombo("S_PipeDia")
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_PipeWidth").Header.Caption = langSettings.S_PipeWidth.Caption
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_PipeWidth").ValueList = clsST.PACP4_FillCombo("S_PipeWidth")
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_PipeShape").Header.Caption = langSettings.S_PipeShape.Caption
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_PipeShape").ValueList = clsST.PACP4_FillCombo("S_PipeShape")
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_StartNode").Header.Caption = langSettings.S_StartNode.Caption
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_EndNode").Header.Caption = langSettings.S_EndNode.Caption
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_PipeMaterial").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_PipeLength").Hidden = True
            ElseIf Standard = "WSA2008" Then
                ' WSA2008 is the only branch that hides S_LocationCode.
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_Sectionname").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_ID").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_City").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_Situation").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_StartStreet").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_SectionUse").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_PipeDia").Header.Caption = langSettings.S_PipeDia.Caption
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_PipeWidth").Header.Caption = langSettings.S_PipeWidth.Caption
                ' WSA2008 shape taps reach the WSA2008 case of toggleDropDown's combined branch,
                ' which opens frmObsList from WSA2008_FillGrid.
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_PipeShape").Header.Caption = langSettings.S_PipeShape.Caption
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_PipeShape").ValueList = clsST.WSA2008_FillCombo("S_PipeShape")
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_StartNode").Header.Caption = langSettings.S_StartNode.Caption
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_EndNode").Header.Caption = langSettings.S_EndNode.Caption
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_PipeMaterial").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_SectionType").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_LocationCode").Hidden = True
            ElseIf Standard = "TV3" Then
                ' TV3 and ENSLOV apply the same settings apart from the FillCombo that supplies
                ' the shape list.
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_Sectionname").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_ID").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_Location").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_StartStreet").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_SectionType").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_PipeDia").Header.Caption = langSettings.S_PipeDia.Caption
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_PipeWidth").Header.Caption = langSettings.S_PipeWidth.Caption
                ' A TV3 S_PipeShape tap passes toggleDropDown's TV3 branch, which handles only
                ' S_PipeMaterial. It then enters the combined branch and opens frmObsList from
                ' TV3_FillGrid.
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_PipeShape").Header.Caption = langSettings.S_PipeShape.Caption
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_PipeShape").ValueList = clsST.TV3_FillCombo("S_PipeShape")
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_StartNode").Header.Caption = langSettings.S_StartNode.Caption
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_EndNode").Header.Caption = langSettings.S_EndNode.Caption
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_PipeMaterial").Hidden = True
            ElseIf Standard = "ENSLOV" Then
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_Sectionname").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_ID").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_Location").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_StartStreet").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_SectionType").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_PipeDia").Header.Caption = langSettings.S_PipeDia.Caption
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_PipeWidth").Header.Caption = langSettings.S_PipeWidth.Caption
                ' ENSLOV shape taps are caught earlier, by toggleDropDown's list branch, which
                ' opens frmObsList from ENSLOV_FillGrid.
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_PipeShape").Header.Caption = langSettings.S_PipeShape.Caption
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_PipeShape").ValueList = clsST.ENSLOV_FillCombo("S_PipeShape")
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_StartNode").Header.Caption = langSettings.S_StartNode.Caption
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_EndNode").Header.Caption = langSettings.S_EndNode.Caption
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_PipeMaterial").Hidden = True
            ElseIf Standard = "Dandas" Then
                ' Dandas is the only branch that captions S_Location, S_StartStreet and S_System.
                ' S_System takes its list from Dandas_FillCombo, and S_StartStreet is widened to
                ' 150. Pipe dimensions, nodes, node types and material are all hidden.
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_Sectionname").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_ID").Hidden = True
                ' toggleDropDown excludes Dandas from its S_Location term, so a tap on this column
                ' goes to the last branch: the keyboard, or the grid's drop-down action when
                ' TouchKeyboard is "0".
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_Location").Header.Caption = langSettings.S_Location.Caption
                ' S_StartStreet is in none of toggleDropDown's lists either, so Dandas taps on it
                ' also reach that last branch.
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_StartStreet").Header.Caption = langSettings.S_StartStreet.Caption
                ' A Dandas S_System tap enters toggleDropDown's combined branch through its Dandas
                ' term and opens frmObsList from Dandas_FillGrid.
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_System").Header.Caption = langSettings.S_System.Caption
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_System").ValueList = clsST.Dandas_FillCombo("S_System")
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_StartStreet").Width = 150
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_PipeDia").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_PipeWidth").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_PipeShape").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_StartNode").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_EndNode").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_StartNodeType").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_EndNodeType").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_PipeMaterial").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_SectionLength").Hidden = True
            ElseIf Standard = "AC" Then
                ' AC assigns no drop-down lists, so every column it shows is edited as free text.
                ' It keeps S_SectionUse and both node columns visible with captions, and it hides
                ' all five spare columns and S_Memo.
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_ID").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_StartStreet").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_City").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_SectionType").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_LocationDetails").Hidden = True
                ' toggleDropDown's AC branch covers S_SectionUse, S_PipeShape, S_PipeMaterial and
                ' S_SectionType. With TouchKeyboard "0" it runs the grid's drop-down action, and
                ' otherwise it opens the keyboard.
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_SectionUse").Header.Caption = langSettings.S_SectionUse.Caption
                ' AC diameter and width carry captions only, so toggleDropDown routes taps on them
                ' to its numeric branch.
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_PipeDia").Header.Caption = langSettings.S_PipeDia.Caption
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_PipeWidth").Header.Caption = langSettings.S_PipeWidth.Caption
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_PipeShape").Header.Caption = langSettings.S_PipeShape.Caption
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_StartNode").Header.Caption = langSettings.S_StartNode.Caption
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_EndNode").Header.Caption = langSettings.S_EndNode.Caption

                UltraGrid5.DisplayLayout.Bands(0).Columns("S_Spare1").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_Spare2").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_Spare3").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_Spare4").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_Memo").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_Spare5").Hidden = True

            Else

                ' This is the fallback for every Standard not named above. It also covers an empty
                ' or Nothing value, because Visual Basic string equality treats Nothing as "".
                ' S_SectionUse gets its list from UKFillCombo. S_StartNode, S_Spare2, S_Spare3 and
                ' S_StartInvertAlt stay visible with captions at width 100, while the pipe
                ' dimension columns are hidden.
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_Sectionname").Hidden = True
                ' WRC3 has no branch of its own here, so it takes this layout. toggleDropDown's
                ' WRC3 case opens UKFillGrid list forms, pairing with the UKFillCombo list set
                ' below.
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_ID").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_City").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_StartStreet").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_Catchment").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_Division").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_Spare1").Hidden = True
                ' For a standard other than WRC3 that reaches this layout, an S_SectionUse tap
                ' enters toggleDropDown's combined branch and ends at DroppedDown, opening this
                ' UKFillCombo list.
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_SectionUse").Header.Caption = langSettings.S_SectionUse.Caption
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_SectionUse").ValueList = clsST.UKFillCombo("S_SectionUse")
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_SectionUse").Width = 100
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_PipeDia").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_PipeWidth").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_PipeShape").Hidden = True
                ' The fallback keeps S_StartNode visible but hides S_EndNode further down.
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_StartNode").Header.Caption = langSettings.S_StartNode.Caption
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_StartNode").Width = 100
                ' For a standard that reaches this layout, S_Spare2 and S_Spare3 match no list
                ' branch in toggleDropDown, so taps on them reach its last branch.
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_Spare2").Header.Caption = langSettings.S_Spare2.Caption
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_Spare2").Width = 100
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_Spare3").Header.Caption = langSettings.S_Spare3.Caption
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_Spare3").Width = 100
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_Spare4").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_Spare5").Hidden = True
                ' S_StartInvertAlt is one of toggleDropDown's numeric columns. A tap opens
                ' frmNumPad, or runs the grid's drop-down action when TouchKeyboard is "0".
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_StartInvertAlt").Header.Caption = langSettings.S_StartInvertAlt.Caption
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_StartInvertAlt").Width = 100
                ' Only the start invert altitude stays visible in the fallback, because
                ' S_EndInvertAlt is hidden.
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_EndInvertAlt").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_EndNode").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_PLR").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_PipeMaterial").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_Lining").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_PipeLength").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_Sectionlength").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_YearLayedText").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_SectionType").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_Location").Hidden = True
                UltraGrid5.DisplayLayout.Bands(0).Columns("S_LocationDetails").Hidden = True

            End If
        Catch ex As Exception

        End Try
    End Sub

End Class

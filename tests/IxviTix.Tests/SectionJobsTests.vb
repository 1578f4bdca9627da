Imports System.Linq
Imports System.Windows.Forms
Imports Infragistics.Win.UltraWinGrid
Imports IxviTix

''' <summary>
''' Sections and inspection data (Video tab: explorer group "S" with UltraGridSec, TabData
''' with the section and inspection detail grids) on a project made and opened by Form1's own code.
''' </summary>
Public Class SectionJobsTests

    ''' <summary>
    ''' The started main window with a new project open. <paramref name="std"/> is the standard a
    ''' licence would give (spell sets Standard, then Setlanguage); "" is the unlicensed default.
    ''' </summary>
    Private Shared Function OpenProject(ByVal name As String, Optional ByVal std As String = "", Optional ByVal touchKeyboard As String = "1") As Form1
        Dim f As Form1 = StartMainForm()
        f.Standard = std
        ' Taps on detail headers go through the on-screen keyboard or number pad when this is "1".
        ' Tests that edit cells or send keys directly pass "0".
        f.TouchKeyboard = touchKeyboard
        f.Setlanguage("en")
        OpenNewProject(f, name)
        f.UltraTabControl1.SelectedTab = f.UltraTabControl1.Tabs("Video")
        f.UltraTabControl3.SelectedTab = f.UltraTabControl3.Tabs("TabData")
        ' DoEvents lets the tab-change handlers run before the test touches the grids.
        Application.DoEvents()
        Return f
    End Function

    Private Shared Function Rows(ByVal f As Form1, ByVal sql As String) As DataRow()
        Return Query(f, sql).Rows.Cast(Of DataRow)().ToArray()
    End Function

    Private Shared Function OpenForm(Of T As Form)() As T
        ' LastOrDefault gives the newest open form of type T, or Nothing when none is open;
        ' KeyboardEnter asserts against that.
        Return Application.OpenForms.OfType(Of T)().LastOrDefault()
    End Function

    ''' <summary>A tap on the caption of <paramref name="key"/> in a detail grid (card caption or header).</summary>
    Private Shared Sub TapHeader(ByVal grid As UltraGrid, ByVal key As String)
        grid.PerformHeaderClick(grid.DisplayLayout.Bands(0).Columns(key).Header)
        ' DoEvents lets the keyboard, pad or list that the tap opens appear before the caller
        ' looks for it.
        Application.DoEvents()
    End Sub

    ''' <summary>Types <paramref name="text"/> on the open on-screen keyboard and presses its Enter key.</summary>
    Private Shared Sub KeyboardEnter(ByVal text As String)
        Dim kb As frmKeyboard = OpenForm(Of frmKeyboard)()
        Assert.NotNull(kb)
        kb.UltraCombo1.Text = text
        Click(kb.ButtonR59)
    End Sub

    <Fact>
    Public Sub AddSectionCarriesOverThePreviousSection()
        Sta(Sub()
                Dim f As Form1 = OpenProject("AddSec")
                ' City and operator are set on the first section before adding, to see what the
                ' added sections copy.
                f.UltraGridSectionDetails.Rows(0).Cells("S_City").Value = "Bern"
                f.UltraGrid4.Rows(0).Cells("SI_Operator").Value = "Hans"
                Click(f.Button29)
                Click(f.Button29)

                ' Two clicks on Button29 give three sections, with counters 1, 2 and 3.
                Dim s = Rows(f, "SELECT S_ID, S_Counter, S_City FROM S_T ORDER BY S_Counter")
                Assert.Equal({1, 2, 3}, s.Select(Function(r) CInt(r("S_Counter"))).ToArray())
                Assert.All(s, Sub(r) Assert.Equal("Bern", r("S_City")))
                ' Only the added sections are checked for the copied operator, inspection
                ' direction "D", the catalogue name from langSettings, and one first observation
                ' with counter 1.
                For Each sec In s.Skip(1)
                    Dim si = Rows(f, "SELECT SI_ID, SI_Operator, SI_InspectionDir, SI_CatName FROM SI_T WHERE SI_Section_ID='" & sec("S_ID").ToString() & "'").Single()
                    Assert.Equal("Hans", si("SI_Operator"))
                    Assert.Equal("D", si("SI_InspectionDir"))
                    Assert.Equal(f.langSettings.SI_CatName, si("SI_CatName"))
                    Assert.Equal(1, Query(f, "SELECT SO_ID FROM SO_T WHERE SO_Counter=1 AND SO_Inspecs_ID='" & si("SI_ID").ToString() & "'").Rows.Count)
                Next
                Assert.Equal(3, f.UltraGridSec.Rows.Count)
                ' The newest section, index 2, becomes the active row, and the data tab stays
                ' selected.
                Assert.Equal(2, f.UltraGridSec.ActiveRow.Index)
                Assert.Equal("TabData", f.UltraTabControl3.SelectedTab.Key)
                ' a project database without sections gets its first one
                Query(f, "DELETE FROM S_T")
                Click(f.Button29)
                ' The counter starts again at 1 when there is no section to follow.
                Assert.Equal(1, CInt(Rows(f, "SELECT S_Counter FROM S_T").Single()("S_Counter")))
            End Sub)
    End Sub

    <Fact>
    Public Sub UpAndDownWalkSectionsAndObservations()
        Sta(Sub()
                Dim f As Form1 = OpenProject("UpDown")
                Click(f.Button29)
                ' Each section has exactly one inspection and one observation here, so row i of
                ' the join belongs to section i.
                Dim s = Rows(f, "SELECT S_ID, SI_ID, SO_ID FROM (S_T INNER JOIN SI_T ON S_ID=SI_Section_ID) INNER JOIN SO_T ON SI_ID=SO_Inspecs_ID ORDER BY S_Counter")
                f.UltraGridSec.ActiveRow = f.UltraGridSec.Rows(0)
                f.UltraGridSectionDetails.Rows(0).Cells("S_City").Value = "First"

                Click(f.ButtonDown) ' into the observation of the first section
                Assert.True(f.UltraGridSec.ActiveRow.HasParent())
                ' Stepping down from a section enters its observation; cS then holds that
                ' observation's ID.
                Assert.Equal(s(0)("SO_ID").ToString(), f.cS.SectionInspectionObservationID)
                Click(f.ButtonDown) ' on to the second section, whose data the detail grids now show
                Assert.Equal(1, f.UltraGridSec.ActiveRow.Index)
                Assert.False(f.UltraGridSec.ActiveRow.HasParent())
                Assert.Equal(s(1)("S_ID").ToString(), f.cS.sectionID)
                Assert.Equal(s(1)("SI_ID").ToString(), f.cS.sectionInspectionID)
                Assert.Equal(s(1)("S_ID").ToString(), f.UltraGridSectionDetails.Rows(0).Cells("S_ID").Text)
                ' Arriving at the second section expands it, so the next Down can enter its
                ' observation.
                Assert.True(f.UltraGridSec.ActiveRow.Expanded)
                Click(f.ButtonDown) ' into the second section's observation, then no further
                ' A second Down at the last observation changes nothing, which the next assertion
                ' confirms.
                Click(f.ButtonDown)
                Assert.Equal(s(1)("SO_ID").ToString(), f.cS.SectionInspectionObservationID)

                Click(f.ButtonUp)
                Click(f.ButtonUp) ' leaving the second section closes it
                Assert.False(f.UltraGridSec.Rows(1).Expanded)
                Assert.Equal(s(0)("SO_ID").ToString(), f.cS.SectionInspectionObservationID)
                Click(f.ButtonUp)
                Assert.Equal(s(0)("S_ID").ToString(), f.cS.sectionID)
                ' The city typed into section 1 before the walk is shown again when the walk
                ' returns to it.
                Assert.Equal("First", f.UltraGridSectionDetails.Rows(0).Cells("S_City").Text)

                ' reload keeps the active section
                f.UltraGridSec.ActiveRow = f.UltraGridSec.Rows(1)
                ' Button22 reloads the grids. The active row keeps both its index and its S_ID.
                Click(f.Button22)
                Assert.Equal(1, f.UltraGridSec.ActiveRow.Index)
                Assert.Equal(s(1)("S_ID").ToString(), f.UltraGridSec.ActiveRow.Cells("S_ID").Text)
            End Sub)
    End Sub

    <Fact>
    Public Sub Button18And19StepFromSectionToSectionOverTheObservations()
        Sta(Sub()
                Dim f As Form1 = OpenProject("SecSteps")
                Click(f.Button29)
                Click(f.Button29)
                Dim s = Rows(f, "SELECT S_ID FROM S_T ORDER BY S_Counter").Select(Function(r) r("S_ID").ToString()).ToArray()
                ' Starting from an observation row checks that Button18 steps to the next section
                ' rather than the next child row.
                f.UltraGridSec.ActiveRow = f.UltraGridSec.Rows(0).ChildBands(0).Rows(0) ' the first section's observation
                ' From section 0's observation, Button18 goes to section 1, then 2, then stays on
                ' 2 because it is the last.
                For Each expected As Integer In {1, 2, 2}
                    Click(f.Button18)
                    Assert.False(f.UltraGridSec.ActiveRow.HasParent())
                    Assert.Equal(expected, f.UltraGridSec.ActiveRow.Index)
                    Assert.Equal(s(expected), f.cS.sectionID)
                    Assert.Equal(s(expected), f.UltraGridSectionDetails.Rows(0).Cells("S_ID").Text)
                Next
                ' Button19 walks back 1, 0, then stays on 0.
                For Each expected As Integer In {1, 0, 0}
                    Click(f.Button19)
                    Assert.Equal(expected, f.UltraGridSec.ActiveRow.Index)
                    Assert.Equal(s(expected), f.UltraGridSectionDetails.Rows(0).Cells("S_ID").Text)
                Next
            End Sub)
    End Sub

    <Fact>
    Public Sub InspectionGridHidesItsIdsUnderTheDefaultStandard()
        Sta(Sub()
                Dim f As Form1 = OpenProject("InspGrid")
                Dim columns = f.UltraGrid2.DisplayLayout.Bands(0).Columns
                Assert.True(columns("SI_ID").Hidden)
                Assert.True(columns("SI_Section_ID").Hidden)
                ' The memo column's header uses the caption from langSettings.
                Assert.Equal(f.langSettings.SI_Memo.Caption, columns("SI_Memo").Header.Caption)
            End Sub)
    End Sub

    <Fact>
    Public Sub ReloadKeepsTheActiveSection()
        Sta(Sub()
                Dim f As Form1 = OpenProject("Reload")
                Click(f.Button29)
                Click(f.Button29)
                f.UltraGridSec.ActiveRow = f.UltraGridSec.Rows(1)
                Dim id As String = f.UltraGridSec.ActiveRow.Cells("S_ID").Text
                ' The city is changed only in the grid. After the reload it must come back from
                ' the database, so the change has been saved.
                f.UltraGridSectionDetails.Rows(0).Cells("S_City").Value = "Second"
                Click(f.Button22)
                Assert.Equal(1, f.UltraGridSec.ActiveRow.Index)
                Assert.Equal(id, f.UltraGridSec.ActiveRow.Cells("S_ID").Text)
                Assert.Equal(id, f.cS.sectionID)
                Assert.Equal("Second", f.UltraGridSectionDetails.Rows(0).Cells("S_City").Text)
            End Sub)
    End Sub

    <Fact>
    Public Sub DeleteSectionAfterTheQuestion()
        Sta(Sub()
                Dim f As Form1 = OpenProject("DelSec")
                Click(f.Button29)
                Click(f.Button29)
                ' Three sections, each joined to its inspection, in counter order.
                Dim s = Rows(f, "SELECT S_ID, SI_ID FROM S_T INNER JOIN SI_T ON S_ID=SI_Section_ID ORDER BY S_Counter")
                f.UltraGridSec.ActiveRow = f.UltraGridSec.Rows(1)
                Click(f.Button32)
                ' Button32 deletes only after the question form's Yes is pressed.
                Click(OpenForm(Of frmQuestion)().ButtonYes)

                ' The middle section is gone, and the other two keep their order.
                Assert.Equal({s(0)("S_ID").ToString(), s(2)("S_ID").ToString()}, Rows(f, "SELECT S_ID FROM S_T ORDER BY S_Counter").Select(Function(r) r("S_ID").ToString()).ToArray())
                ' The deleted section's observations are removed with it.
                Assert.Equal(0, Query(f, "SELECT SO_ID FROM SO_T WHERE SO_Inspecs_ID='" & s(1)("SI_ID").ToString() & "'").Rows.Count)
                Assert.Equal(2, f.UltraGridSec.Rows.Count)
                ' After the delete, the first section becomes the active row.
                Assert.Equal(s(0)("S_ID").ToString(), f.UltraGridSec.ActiveRow.Cells("S_ID").Text)
                Assert.Equal(s(0)("S_ID").ToString(), f.cS.sectionID)
                ' a reload, as after each delete, leaves no connection open on the project database
                f.loadsections()
                Assert.Equal(ConnectionState.Closed, CType(f.langSettings.myOleDbSelectCommand, IDbCommand).Connection.State)
                ' deleting the first section leaves no row active; a delete confirmed then deletes nothing
                Click(f.Button29)
                f.UltraGridSec.ActiveRow = f.UltraGridSec.Rows(0)
                Click(f.Button32)
                Click(OpenForm(Of frmQuestion)().ButtonYes)
                Assert.Null(f.UltraGridSec.ActiveRow)
                ' A further delete with no active row, confirmed, removes nothing; so does
                ' Button33 confirmed. The count therefore stays at 2.
                Click(f.Button32)
                Click(OpenForm(Of frmQuestion)().ButtonYes)
                Click(f.Button33)
                Click(OpenForm(Of frmQuestion)().ButtonYes)
                Assert.Equal(2, f.UltraGridSec.Rows.Count)
            End Sub)
    End Sub

    ''' <summary>The value list laid over the cell being edited: picks the item whose value is <paramref name="value"/>, then the edit ends.</summary>
    Private Shared Sub PickFromList(ByVal grid As UltraGrid, ByVal value As String)
        ' Single requires exactly one visible combo box over the grid, the one the tap opened.
        Dim list As ComboBox = grid.View.Controls.OfType(Of ComboBox)().Single(Function(c) c.Visible)
        For i As Integer = 0 To list.Items.Count - 1
            ' The item whose value matches is selected. With several matches the last wins; with
            ' none the selection is left unchanged.
            If list.Items(i).Value.ToString() = value Then list.SelectedIndex = i
        Next
        ' Leaving edit mode commits the picked value to the cell.
        grid.PerformAction(UltraGridAction.ExitEditMode)
    End Sub

    <Fact>
    Public Sub DetailsFilledByTapAreSavedAndReadBackAfterARestart()
        ' folder carries the project path from the first STA run to the second.
        Dim folder As String = Nothing
        ' today and started are taken before the run, for comparison after the restart.
        Dim today As String = Date.Today.ToString()
        Dim started As TimeSpan = Date.Now.TimeOfDay
        Sta(Sub()
                Dim f As Form1 = OpenProject("Details")
                Click(f.Button29)
                For i As Integer = 0 To 1
                    f.UltraGridSec.ActiveRow = f.UltraGridSec.Rows(i)
                    TapHeader(f.UltraGridSectionDetails, "S_City")       ' text: the on-screen keyboard
                    KeyboardEnter("Town " & i)
                    ' A number column opens the number pad. Section 0 gets 200 and section 1 gets
                    ' 300.
                    TapHeader(f.UltraGrid8, "S_PipeDia")                 ' number: the number pad
                    Dim pad As frmNumPad = OpenForm(Of frmNumPad)()
                    pad.TextBox1.Text = CStr(200 + 100 * i)
                    Click(pad.ButtonOK)
                    TapHeader(f.UltraGrid6, "S_PipeMaterial")            ' list: the grid's value list
                    PickFromList(f.UltraGrid6, If(i = 0, "VC", "CO"))
                    TapHeader(f.UltraGrid4, "SI_InspDate")               ' today's date
                    TapHeader(f.UltraGrid4, "SI_InspectionStartTime")    ' the time now
                Next
                ' The form is closed, so the second run reads everything back from the project on
                ' disk.
                folder = f.projectpath
                f.Close()
            End Sub)
        Sta(Sub()
                Dim f As Form1 = StartMainForm()
                f.Setlanguage("en")
                f.projectpath = folder
                ' A new main window opens the same project from the listed projects in the saved
                ' folder.
                OpenListedProject(f, "Details")
                Dim s = Rows(f, "SELECT S_City, S_PipeDia, S_PipeMaterial, SI_InspDate, SI_InspectionStartTime FROM S_T INNER JOIN SI_T ON S_ID=SI_Section_ID ORDER BY S_Counter")
                For i As Integer = 0 To 1
                    Assert.Equal("Town " & i, s(i)("S_City"))
                    Assert.Equal(CStr(200 + 100 * i), s(i)("S_PipeDia").ToString())
                    Assert.Equal(If(i = 0, "VC", "CO"), s(i)("S_PipeMaterial"))
                    ' Both sides are formatted with Date.ToString in the same culture, so the
                    ' stored date must equal today.
                    Assert.Equal(today, CDate(s(i)("SI_InspDate")).ToString())
                    ' The lower bound is one second before started, so a stored time is accepted
                    ' even without its fraction. For example, a start at 10:00:00.6 may be stored
                    ' as 10:00:00.
                    Assert.InRange(CDate(s(i)("SI_InspectionStartTime")).TimeOfDay, started.Subtract(TimeSpan.FromSeconds(1)), Date.Now.TimeOfDay)
                Next
                f.UltraGridSec.ActiveRow = f.UltraGridSec.Rows(1)
                Assert.Equal("Town 1", f.UltraGridSectionDetails.Rows(0).Cells("S_City").Text)
                ' With section 2 active, the detail grids show its city and its diameter of 300.
                Assert.Equal("300", f.UltraGrid8.Rows(0).Cells("S_PipeDia").Text)
            End Sub)
    End Sub

    <Fact>
    Public Sub EditPendingAtExitEditModeIsSavedBeforeItIsAccepted()
        Sta(Sub()
                ' The grid leaves the edited row in a pending edit; AfterExitEditMode's AcceptChanges
                ' ends it, RowChanged (row_changed) writes it through the command builder, then it is accepted.
                Dim f As Form1 = OpenProject("Pending", "", "0")
                Dim row As DataRow = CType(f.UltraGrid4.Rows(0).ListObject, DataRow)
                ' BeginEdit leaves the row in the same pending edit the grid leaves.
                row.BeginEdit()
                row("SI_Operator") = "Pending"
                ' The non-public handler is invoked directly, with UltraGrid4 as sender.
                GetType(Form1).GetMethod("UltraGrid4_AfterExitEditMode", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(f, New Object() {f.UltraGrid4, EventArgs.Empty})
                ' Unchanged shows AcceptChanges ran; the database value shows the write happened
                ' first.
                Assert.Equal(DataRowState.Unchanged, row.RowState)
                Assert.Equal("Pending", Query(f, "SELECT SI_Operator FROM SI_T").Rows(0)(0))
            End Sub)
    End Sub

    <Fact>
    Public Sub NumericColumnsDiscardOtherKeys()
        Sta(Sub()
                Dim f As Form1 = OpenProject("Numeric", "", "0")
                f.UltraGrid8.ActiveCell = f.UltraGrid8.Rows(0).Cells("S_PipeDia")
                ' OnKeyDown is protected, so reflection is used to send keys straight to
                ' UltraGrid8.
                Dim onKeyDown = GetType(Control).GetMethod("OnKeyDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                Dim letter As New KeyEventArgs(Keys.A)
                Dim digit As New KeyEventArgs(Keys.D4)
                onKeyDown.Invoke(f.UltraGrid8, New Object() {letter})
                onKeyDown.Invoke(f.UltraGrid8, New Object() {digit})
                ' On the numeric diameter cell, a letter is suppressed and a digit passes.
                Assert.True(letter.SuppressKeyPress)
                Assert.False(digit.SuppressKeyPress)
                f.UltraGrid8.ActiveCell = f.UltraGrid8.Rows(0).Cells("S_PipeShape")
                Dim text As New KeyEventArgs(Keys.A)
                onKeyDown.Invoke(f.UltraGrid8, New Object() {text})
                ' On the shape column, a letter passes, so the filter applies only to numeric
                ' columns.
                Assert.False(text.SuppressKeyPress)
            End Sub)
    End Sub

    <Fact>
    Public Sub FlowTogglesOnEachTapUnderFinnishStandard()
        Sta(Sub()
                Dim f As Form1 = OpenProject("Flow", "FIN")
                ' The flow cell is tapped through PerformCellClick, as a user would tap it.
                Dim flow As UltraGridCell = f.UltraGridSectionDetails.Rows(0).Cells("S_SectionFlow")   ' the arrow picture
                f.UltraGridSectionDetails.PerformCellClick(flow)
                ' The first tap on a new section's flow gives 0 in S_T, and the second tap gives
                ' 1.
                Assert.Equal("0", Query(f, "SELECT S_SectionFlow FROM S_T").Rows(0)(0).ToString())
                f.UltraGridSectionDetails.PerformCellClick(flow)
                Assert.Equal("1", Query(f, "SELECT S_SectionFlow FROM S_T").Rows(0)(0).ToString())
                ' a flow that is still null toggles to 1
                flow.Value = DBNull.Value
                f.UltraGridSectionDetails.PerformCellClick(flow)
                Assert.Equal("1", flow.Value)

            End Sub)
    End Sub

    Private Shared Function VisibleColumns(ByVal grid As UltraGrid) As String()
        ' Keys come in band column order, so the asserts compare order as well as membership.
        Return grid.DisplayLayout.Bands(0).Columns.Cast(Of UltraGridColumn)().Where(Function(c) Not c.Hidden).Select(Function(c) c.Key).ToArray()
    End Function

    <Fact>
    Public Sub NorsokLayoutsAndListsOnTwoSections()
        Sta(Sub()
                Dim f As Form1 = OpenProject("Norsok", "Norsok")
                ' Under Norsok the section detail grid shows exactly these six columns, in this
                ' order.
                Assert.Equal({"S_Sectionname", "S_StartStreet", "S_Catchment", "S_StartNode", "S_EndNode", "S_PipeMaterial"}, VisibleColumns(f.UltraGridSectionDetails))
                Assert.Equal(f.langSettings.S_StartNode.Caption, f.UltraGridSectionDetails.DisplayLayout.Bands(0).Columns("S_StartNode").Header.Caption)
                ' Two of the inspection grids are hidden under this standard.
                Assert.False(f.UltraGrid2.Visible)
                Assert.False(f.UltraGrid7.Visible)
                Assert.Contains("S_PipeDia", VisibleColumns(f.UltraGrid5))
                Click(f.Button29)
                For i As Integer = 0 To 1
                    f.UltraGridSec.ActiveRow = f.UltraGridSec.Rows(i)
                    TapHeader(f.UltraGridSectionDetails, "S_PipeMaterial")
                    ' Section 0 gets PVC and section 1 gets BET.
                    PickFromList(f.UltraGridSectionDetails, If(i = 0, "PVC", "BET"))
                Next
                Assert.Equal({"PVC", "BET"}, Rows(f, "SELECT S_PipeMaterial FROM S_T ORDER BY S_Counter").Select(Function(r) r(0).ToString()).ToArray())
                ' The stored value BET is displayed as "Betong" in the detail grid, which shows
                ' section 2 as the last active row.
                Assert.Equal("Betong", f.UltraGridSectionDetails.Rows(0).Cells("S_PipeMaterial").Text)
            End Sub)
    End Sub

    <Fact>
    Public Sub DandasLayoutsPickListsAndReportNumberOnTwoSections()
        Sta(Sub()
                Dim f As Form1 = OpenProject("Dandas", "Dandas")
                ' Under Dandas only node names and node types are visible in the section detail
                ' grid.
                Assert.Equal({"S_EndNode", "S_EndNodeType", "S_StartNode", "S_StartNodeType"}, VisibleColumns(f.UltraGridSectionDetails))
                Assert.Equal({"SI_RapportNumber", "SI_MediaNumber1", "SI_Memo"}, VisibleColumns(f.UltraGrid2))
                ' The report number header uses the caption "Rapport nr.".
                Assert.Equal("Rapport nr.", f.UltraGrid2.DisplayLayout.Bands(0).Columns("SI_RapportNumber").Header.Caption)
                Click(f.Button29)
                For i As Integer = 0 To 1
                    f.UltraGridSec.ActiveRow = f.UltraGridSec.Rows(i)
                    TapHeader(f.UltraGridSectionDetails, "S_StartNode")
                    KeyboardEnter("A" & i)
                    TapHeader(f.UltraGridSectionDetails, "S_EndNode")
                    KeyboardEnter("B" & i)
                    ' The inspection direction opens the standard's pick list. The loop picks by
                    ' display text, giving J for section 0 and N for section 1 as asserted below.
                    TapHeader(f.UltraGrid7, "SI_InspectionDir")          ' the standard's pick list (frmObsList)
                    Dim list As frmObsList = OpenForm(Of frmObsList)()
                    Dim choice As UltraGridRow = list.UltraGrid1.Rows.Cast(Of UltraGridRow)().Single(Function(r) r.Cells("Value").Text = If(i = 0, "Medstrøms", "Modstrøms"))
                    list.UltraGrid1.PerformCellClick(choice.Cells("Value"))
                    ' The tap fills the report number from the nodes in travel direction and the
                    ' time. With direction N the nodes are reversed, giving "B1 - A1 - dddd".
                    TapHeader(f.UltraGrid2, "SI_RapportNumber")          ' nodes in the direction of travel and the time
                Next
                ' Picking "Beton" stores W2 both in the active inspection's SI_Material and in its
                ' section's S_PipeMaterial.
                TapHeader(f.UltraGrid4, "SI_Material")                   ' the pipe material of the inspection goes to the section too
                Dim materials As frmObsList = OpenForm(Of frmObsList)()
                materials.UltraGrid1.PerformCellClick(materials.UltraGrid1.Rows.Cast(Of UltraGridRow)().Single(Function(r) r.Cells("Value").Text = "Beton").Cells("Value"))
                Assert.Equal("W2", Rows(f, "SELECT SI_Material FROM SI_T WHERE SI_ID='" & f.cS.sectionInspectionID & "'")(0)(0))
                Assert.Equal("W2", Rows(f, "SELECT S_PipeMaterial FROM S_T WHERE S_ID='" & f.cS.sectionID & "'")(0)(0))
                Dim si = Rows(f, "SELECT SI_InspectionDir, SI_RapportNumber FROM S_T INNER JOIN SI_T ON S_ID=SI_Section_ID ORDER BY S_Counter")
                Assert.Equal("J", si(0)("SI_InspectionDir"))
                Assert.Equal("N", si(1)("SI_InspectionDir"))
                ' The report number is "start - end - four digits", for example A0 - B0 - 1234.
                Assert.Matches("^A0 - B0 - \d{4}$", si(0)("SI_RapportNumber").ToString())
                Assert.Matches("^B1 - A1 - \d{4}$", si(1)("SI_RapportNumber").ToString())
            End Sub)
    End Sub

End Class

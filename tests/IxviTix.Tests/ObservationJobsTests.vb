Imports System.Linq
Imports System.Windows.Forms
Imports Infragistics.Win.UltraWinGrid
Imports IxviTix

''' <summary>
''' Recording observations (explorer group "AO": code list UltraGridCV, parameters UltraGridObs,
''' Panel2) on a new section of a new project, with 001's sample WRC catalog
''' (Catalogs\obs_WRC_MSCC_3.xml, the catalog langSettings.SI_CatName names for the default standard).
''' </summary>
Public Class ObservationJobsTests

    ''' <summary>
    ''' The main window (its start loads the catalog with the language) on the Video tab with a new
    ''' project and a new section (Button29) active; the on-screen number pad and keyboard switched on.
    ''' </summary>
    Private Shared Function OpenSection(ByVal name As String) As Form1
        Dim f As Form1 = StartMainForm()
        ' "1" makes the program open frmNumPad and frmKeyboard for entries, which Pad and the
        ' remark test need; the typing tests set "0" instead.
        f.TouchKeyboard = "1"
        OpenNewProject(f, name)
        Click(f.ButtonVideo)
        ' Button29 adds a section, and the last row of UltraGridSec is made active so that the
        ' observations and f.cS refer to it; this relies on the new section being listed last.
        Click(f.Button29)
        f.UltraGridSec.ActiveRow = f.UltraGridSec.Rows(f.UltraGridSec.Rows.Count - 1)
        Return f
    End Function

    Private Shared Sub Choose(ByVal grid As UltraGrid, ByVal text As String)
        ' First throws when no row has this text, so a missing catalog entry fails the test here
        ' rather than later.
        Dim r As UltraGridRow = grid.Rows.Cast(Of UltraGridRow).First(Function(x) x.Cells("Value").Text = text)
        grid.PerformCellClick(r.Cells("Value"))
    End Sub

    Private Shared Function Param(ByVal f As Form1, ByVal id As String) As UltraGridRow
        ' Finds a parameter by its ID cell; First throws when the parameter grid does not list
        ' that ID.
        Return f.UltraGridObs.Rows.Cast(Of UltraGridRow).First(Function(r) r.Cells("ID").Text = id)
    End Function

    ''' <summary>A tap on a parameter's caption, as the user picks the parameter to enter.</summary>
    Private Shared Sub Tap(ByVal f As Form1, ByVal id As String)
        f.UltraGridObs.PerformCellClick(Param(f, id).Cells("Caption"))
    End Sub

    Private Shared Function Shown(Of T As Form)() As T
        ' The form of type T that comes last in Application.OpenForms, or Nothing when none is
        ' open, so callers fail at once if the expected window never appeared.
        Return Application.OpenForms.OfType(Of T)().LastOrDefault()
    End Function

    Private Shared Sub Pad(ByVal text As String)
        ' Needs a number pad to be open already; the text is set directly and then confirmed with
        ' OK, as a user does after typing.
        Dim np As frmNumPad = Shown(Of frmNumPad)()
        np.TextBox1.Text = text
        Click(np.ButtonOK)
    End Sub

    Private Shared Function Items(ByVal list As frmObsList) As String()
        ' The choices a frmObsList offers, compared with whole arrays to check both which items
        ' are listed and their order.
        Return list.UltraGrid1.Rows.Cast(Of UltraGridRow).Select(Function(r) r.Cells("Value").Text).ToArray()
    End Function

    ''' <summary>SO_T rows of the active section's inspection, in SO_Counter order.</summary>
    Private Shared Function Observations(ByVal f As Form1) As DataRow()
        ' The inspection ID is wrapped in braces to match how SO_T stores it; ordering by
        ' SO_Counter gives First and Last their meaning in the tests.
        Return Query(f, "SELECT * FROM SO_T WHERE SO_Inspecs_ID='{" & f.cS.sectionInspectionID & "}' ORDER BY SO_Counter").Rows.Cast(Of DataRow).ToArray()
    End Function

    ''' <summary>The observation rows of the active section in UltraGridSec.</summary>
    Private Shared Function GridObservations(ByVal f As Form1) As UltraGridRow()
        Dim sec As UltraGridRow = f.UltraGridSec.ActiveRow
        ' When an observation row is active, step up to its section so the same section is found
        ' either way.
        If sec.ParentRow IsNot Nothing Then sec = sec.ParentRow
        ' The section is looked up again by index in DisplayLayout.Rows, and its first child band
        ' holds its observations.
        Return f.UltraGridSec.DisplayLayout.Rows(sec.Index).ChildBands(0).Rows.Cast(Of UltraGridRow).ToArray()
    End Function

    ''' <summary>Crack circumferential from 3 to 6 o'clock at 1.5 m, saved with Button5.</summary>
    Private Shared Sub AddCrack(ByVal f As Form1)
        AddObs(f, "Structural defects", "Crack circumferential")
        ' Button9, then CLK2 with Button12, leave the clocks at 3 and 6, as the first test checks;
        ' Button5 appears only after CLK2 is set.
        Click(f.Button9)
        Tap(f, "COL_ID_CLK2")
        Click(f.Button12)
        f.UltraTextEditor2.Value = "1.5"
        Click(f.Button5)
    End Sub

    ''' <summary>Fine roots at 2 o'clock, at a joint, with the given continuous-defect item, at <paramref name="m"/>.</summary>
    Private Shared Sub AddRoots(ByVal f As Form1, ByVal cd As String, ByVal m As String)
        AddObs(f, "Service defects", "Roots fine")
        ' Button8 sets the clock to 2, which the continuous-defect test later reads back as
        ' COL_ID_CLK1.
        Click(f.Button8)
        Tap(f, "COL_ID_OTHER1")
        ' Tapping OTHER1 opens a frmObsList; "at joint" is saved as "J" in the text.
        Choose(Shown(Of frmObsList)().UltraGrid1, "at joint")
        Tap(f, "COL_ID_CD")
        ' cd must be one of the items the list offers at that moment: "Start" while no defect is
        ' open, "Stop" while one is.
        Choose(Shown(Of frmObsList)().UltraGrid1, cd)
        f.UltraTextEditor2.Value = m
        Click(f.Button5)
    End Sub

    <Fact>
    Public Sub AddObservationSavesTheCatalogTextClocksAndPosition()
        Sta(Sub()
                Dim f As Form1 = OpenSection("Obs1")
                Click(f.ButtonAddObs)
                ' ButtonAddObs lists exactly the three classes of the sample catalog, in this
                ' order.
                Assert.Equal({"Structural defects", "Service defects", "Miscellaneous"}, f.UltraGridCV.Rows.Cast(Of UltraGridRow).Select(Function(r) r.Cells("Value").Text))
                Choose(f.UltraGridCV, "Structural defects")
                Choose(f.UltraGridCV, "Crack circumferential")
                ' Button7 is shown while the code is chosen and hidden once Button9 has been
                ' clicked.
                Assert.True(f.Button7.Visible)
                Click(f.Button9)
                Assert.False(f.Button7.Visible)
                Tap(f, "COL_ID_CLK2")
                Click(f.Button12)
                f.UltraTextEditor2.Value = "1.5"
                Click(f.Button5)

                Dim so As DataRow = Observations(f).Single()
                Assert.Equal("CC", so("SO_OpCode"))
                Assert.Equal("Crack circumferential 3 - 6 o´clock", so("SO_Text"))
                Assert.Equal({"3", "6", "1.5"}, {so("SO_ClockPosition1").ToString(), so("SO_ClockPosition2").ToString(), so("SO_Position").ToString()})
                ' Saving at 1.5 m on a new section also sets the section's length to 1.5.
                Assert.Equal("1.5", Query(f, "SELECT S_Sectionlength FROM S_T WHERE S_ID='{" & f.cS.sectionID & "}'").Rows(0)(0).ToString())
                Assert.Equal("Crack circumferential 3 - 6 o´clock", GridObservations(f).Single().Cells("SO_Text").Text)
                ' After a save the parameter grid is hidden again.
                Assert.False(f.UltraGridObs.Visible)
            End Sub)
    End Sub

    <Fact>
    Public Sub BackStepsUpTheCodeLevelsAndCancelSavesNothing()
        Sta(Sub()
                Dim f As Form1 = OpenSection("Obs2")
                AddObs(f, "Structural defects", "Joint displaced")
                ' A code with characterisations lists them next, one level below the code.
                Assert.Equal({"Medium", "Large"}, f.UltraGridCV.Rows.Cast(Of UltraGridRow).Select(Function(r) r.Cells("Value").Text))
                Click(f.ButtonBack)
                ' ButtonBack returns one level, to the codes of the chosen class.
                Assert.Equal({"Crack circumferential", "Fracture longitudinal", "Joint displaced"}, f.UltraGridCV.Rows.Cast(Of UltraGridRow).Select(Function(r) r.Cells("Value").Text))
                Choose(f.UltraGridCV, "Fracture longitudinal")
                Click(f.Button20)
                Assert.False(f.UltraGridObs.Visible)
                Assert.True(f.UltraExplorerBar1.Groups("S").Expanded)
                ' SO_T already holds a row for the observation before any save; cancelling with
                ' Button20 leaves that row with a null SO_OpCode instead of filling it.
                Assert.Equal(DBNull.Value, Observations(f).Single()("SO_OpCode"))
            End Sub)
    End Sub

    <Fact>
    Public Sub MissingMandatoryClockKeepsSaveHidden()
        Sta(Sub()
                Dim f As Form1 = OpenSection("Obs3")
                AddObs(f, "Structural defects", "Crack circumferential")
                Click(f.Button9)
                ' Save stays hidden until every mandatory parameter, here the second clock, has a
                ' value.
                Assert.False(f.Button5.Visible)
                Tap(f, "COL_ID_CLK2")
                Click(f.Button12)
                Assert.True(f.Button5.Visible)
            End Sub)
    End Sub

    <Fact>
    Public Sub OutOfRangeQuantityFromTheNumberPadKeepsSaveHidden()
        Sta(Sub()
                Dim f As Form1 = OpenSection("Obs4")
                AddCrack(f)
                AddObs(f, "Structural defects", "Joint displaced", "Medium")
                ' Choosing a characterisation opens the number pad for the quantity at once.
                Pad("600")
                Assert.False(f.Button5.Visible)
                Tap(f, "COL_ID_QUANT1")
                ' 600 and 20.5 are both refused; the parameter must be tapped again to reopen the
                ' pad after each refusal.
                Pad("20.5")
                Assert.False(f.Button5.Visible)
                Tap(f, "COL_ID_QUANT1")
                Pad("20")
                Assert.True(f.Button5.Visible)
                f.UltraTextEditor2.Value = "2.25"
                Click(f.Button5)

                Dim so As DataRow = Observations(f).Last()
                Assert.Equal("Joint displaced medium 20 mm", so("SO_Text"))
                ' The counter is 2 because the crack saved first holds 1.
                Assert.Equal({"20", "mm", "2"}, {so("SO_Quant1").ToString(), so("SO_Unit1").ToString(), so("SO_Counter").ToString()})
                Assert.Equal(2, GridObservations(f).Length)
            End Sub)
    End Sub

    <Fact>
    Public Sub RemarkFromTheKeyboardAndPhotoRowAreSaved()
        Sta(Sub()
                Dim f As Form1 = OpenSection("Obs5")
                AddObs(f, "Miscellaneous", "General photograph")
                Dim kb As frmKeyboard = Shown(Of frmKeyboard)()
                ' The remark is typed into the keyboard's combo and confirmed with ButtonR59.
                kb.UltraCombo1.Text = "outlet"
                Click(kb.ButtonR59)
                ' fotoflag must be set before tapping the Foto_Flag row for the image to reach
                ' PictureBox2.
                f.fotoflag = True
                Tap(f, "Foto_Flag")
                Assert.NotNull(f.PictureBox2.Image)
                f.UltraTextEditor2.Value = "5"
                Click(f.Button5)

                Dim so As DataRow = Observations(f).Single()
                Assert.Equal("General photograph, outlet", so("SO_Text"))
                Assert.Equal("outlet", so("SO_Remark"))
                Assert.Equal("-1", so("SO_PhotoFlag1").ToString())
                ' Backslashes become slashes so the photo path also resolves where "\" is not a
                ' separator, as with ProjectDb.
                Assert.True(IO.File.Exists(IO.Path.Combine(f.currentprojectfotos.Replace("\"c, "/"c), so("SO_PhotoFilename1").ToString())))
            End Sub)
    End Sub

    <Fact>
    Public Sub ManualDistanceIsAskedBeforeTheObservationIsSaved()
        Sta(Sub()
                Dim f As Form1 = OpenSection("Obs6")
                ' Private fields are set through reflection because no public member exposes them;
                ' DistanceManual "1" makes the save wait for a distance.
                GetType(Form1).GetField("DistanceManual", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).SetValue(f, "1")
                GetType(Form1).GetField("DE", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).SetValue(f, "-")
                AddCrack(f)
                ' The pad titled "[m]" is open, and the row still has no code, so nothing is
                ' stored until the distance is given.
                Assert.Equal("[m]", Shown(Of frmNumPad)().Text)
                Assert.Equal(DBNull.Value, Observations(f).Single()("SO_OpCode"))
                Pad("7.5")
                ' The pad's 7.5 replaces the 1.5 that AddCrack put into UltraTextEditor2.
                Assert.Equal({"CC", "7.5"}, {Observations(f).Single()("SO_OpCode").ToString(), Observations(f).Single()("SO_Position").ToString()})
            End Sub)
    End Sub

    <Fact>
    Public Sub EditedObservationIsUpdatedInPlace()
        Sta(Sub()
                Dim f As Form1 = OpenSection("Obs7")
                AddCrack(f)
                Dim id As String = Observations(f).Single()("SO_ID").ToString()
                f.UltraGridSec.ActiveRow = GridObservations(f).Single()
                ' Button17 opens the selected observation for editing with its saved clocks
                ' loaded.
                Click(f.Button17)
                Assert.Equal({"3", "6"}, {Param(f, "COL_ID_CLK1").Cells("Value").Text, Param(f, "COL_ID_CLK2").Cells("Value").Text})
                Tap(f, "COL_ID_CLK1")
                ' Button10 moves the first clock from 3 to 4, as the saved text shows.
                Click(f.Button10)
                Click(f.Button5)

                Dim so As DataRow = Observations(f).Single()
                ' The same SO_ID shows that the row was updated, not deleted and added again.
                Assert.Equal(id, so("SO_ID").ToString())
                Assert.Equal("Crack circumferential 4 - 6 o´clock", so("SO_Text"))
            End Sub)
    End Sub

    <Fact>
    Public Sub PositionFromTheNumberPadIsStoredAndRenumbered()
        Sta(Sub()
                Dim f As Form1 = OpenSection("Obs8")
                AddCrack(f)
                ' Roots at 4 m come after the crack at 1.5 m, so they get counter 2.
                AddRoots(f, "Start", "4")
                Dim roots As UltraGridRow = GridObservations(f).First(Function(r) r.Cells("SO_OpCode").Text = "RF")
                f.UltraGridSec.PerformCellClick(roots.Cells("SO_Position"))
                ' Moving the roots to 0.5 m places them before the crack, and the counters are
                ' renumbered by position, so RF becomes 1.
                Pad("0.5")

                Dim first As DataRow = Observations(f).First()
                Assert.Equal({"RF", "0.5", "1"}, {first("SO_OpCode").ToString(), first("SO_Position").ToString(), first("SO_Counter").ToString()})
            End Sub)
    End Sub

    <Fact>
    Public Sub DeleteAsksFirstAndKeepsTheLastObservation()
        Sta(Sub()
                Dim f As Form1 = OpenSection("Obs9")
                AddCrack(f)
                AddRoots(f, "Start", "4")
                f.UltraGridSec.ActiveRow = GridObservations(f).First(Function(r) r.Cells("SO_OpCode").Text = "CC")
                Click(f.Button33)
                ' Button33 only asks; nothing is deleted until frmQuestion is answered.
                Assert.Equal(2, Observations(f).Length)
                Click(Shown(Of frmQuestion)().ButtonYes)
                Assert.Equal("RF", Observations(f).Single()("SO_OpCode"))

                f.UltraGridSec.ActiveRow = GridObservations(f).Single()
                Click(f.Button33)
                Click(Shown(Of frmQuestion)().ButtonYes)
                ' Answering Yes for the only remaining observation leaves it in place.
                Assert.Equal("RF", Observations(f).Single()("SO_OpCode"))
            End Sub)
    End Sub

    <Fact>
    Public Sub ContinuousDefectIsStartedMarkedAndClosed()
        Sta(Sub()
                Dim f As Form1 = OpenSection("Obs10")
                AddObs(f, "Service defects", "Roots fine")
                Tap(f, "COL_ID_CD")
                ' With no defect open, the list offers only "Start"; closing it and cancelling
                ' with Button20 saves nothing.
                Assert.Equal({"Start"}, Items(Shown(Of frmObsList)()))
                Shown(Of frmObsList)().Close()
                Click(f.Button20)
                AddRoots(f, "Start", "4")
                ' The start is stored as "S0" and its list choices are added to the text.
                Assert.Equal({"S0", "Fine roots 2 o´clock, J, Start"}, {Observations(f).Single()("SO_ContinousDefect").ToString(), Observations(f).Single()("SO_Text").ToString()})
                f.UltraGridSec.ActiveRow = f.UltraGridSec.Rows(f.UltraGridSec.Rows.Count - 1)
                f.updateCDcolors()
                ' updateCDcolors marks the open defect's position cell in IndianRed once the
                ' section row is active again.
                Assert.Equal(Drawing.Color.IndianRed, GridObservations(f).Single().Cells("SO_Position").Appearance.BackColor)

                Click(f.Button81)
                Dim cd As frmContinuousDefect = Shown(Of frmContinuousDefect)()
                ' Closing the one open defect starts a new observation that copies its clock and
                ' joint values.
                cd.UltraGrid1.PerformCellClick(cd.UltraGrid1.Rows.Cast(Of UltraGridRow).Single().Cells("Close"))
                Assert.Equal({"2", "J"}, {Param(f, "COL_ID_CLK1").Cells("Value").Text, Param(f, "COL_ID_OTHER1").Cells("Value").Text})
                Tap(f, "COL_ID_CD")
                ' With the defect open, the list offers only "Stop".
                Assert.Equal({"Stop"}, Items(Shown(Of frmObsList)()))
                Choose(Shown(Of frmObsList)().UltraGrid1, "Stop")
                f.UltraTextEditor2.Value = "6"
                Click(f.Button5)

                Dim so As DataRow = Observations(f).Last()
                Assert.Equal({"E0", "Fine roots 2 o´clock, J, Stop", "6"}, {so("SO_ContinousDefect").ToString(), so("SO_Text").ToString(), so("SO_Position").ToString()})
                ' After the stop ("E0") is saved, queryCD with False returns no rows.
                Assert.Equal(0, f.queryCD(f.currentprojectDB, False).Rows.Count)
            End Sub)
    End Sub

    <Fact>
    Public Sub CharacterisationCodeReplacesTheBaseCodeInTheListedStandards()
        Sta(Sub()
                Dim f As Form1 = OpenSection("Obs11")
                ' Under "WRC3" the saved code is the characterisation's "JDM", not the base code.
                f.Standard = "WRC3"
                AddObs(f, "Structural defects", "Joint displaced", "Medium")
                Pad("20")
                Click(f.Button5)
                Assert.Equal("JDM", Observations(f).Single()("SO_OpCode"))
            End Sub)
    End Sub

    <Fact>
    Public Sub WaterLevelSavesItsPercentageInTheText()
        Sta(Sub()
                Dim f As Form1 = OpenSection("Obs12")
                AddObs(f, "Miscellaneous", "Water level")
                ' Water level opens the pad at once for its percentage, which is written into the
                ' text.
                Pad("25")
                f.UltraTextEditor2.Value = "3"
                Click(f.Button5)
                Assert.Equal("Water level 25 %", Observations(f).Single()("SO_Text"))
                f.Standard = "FIN"                          ' the level is the quantity; the photo row and the rest stay out of it
                AddObs(f, "Miscellaneous", "Water level")
                Pad("40")
                f.UltraTextEditor2.Value = "4"
                Click(f.Button5)
                ' Under "FIN" the level is stored in SO_WaterLevel under the code "WL".
                Assert.Equal({"WL", "40"}, {Observations(f).Last()("SO_OpCode").ToString(), Observations(f).Last()("SO_WaterLevel").ToString()})
            End Sub)
    End Sub

End Class

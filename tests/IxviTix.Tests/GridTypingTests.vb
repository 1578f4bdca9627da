Imports System.Linq
Imports System.Reflection
Imports System.Windows.Forms
Imports Infragistics.Win.UltraWinGrid
Imports IxviTix

''' <summary>
''' What is typed with the keyboard into a grid cell edited in place (the shipped
''' [General] TouchKeyboard=0) stays in the cell and is saved once the cell is left. Clicks and
''' keys are window messages, handled as the message loop hands them on.
''' </summary>
Public Class GridTypingTests

    Private Const WM_KEYDOWN As Integer = &H100
    Private Const WM_KEYUP As Integer = &H101
    Private Const WM_CHAR As Integer = &H102
    Private Const WM_LBUTTONDOWN As Integer = &H201
    Private Const WM_LBUTTONUP As Integer = &H202

    ''' <summary>The started main window, cells edited in place, with a new project open on the Video tab.</summary>
    Private Shared Function OpenProject(ByVal name As String) As Form1
        Dim f As Form1 = StartMainForm()
        f.TouchKeyboard = "0"
        OpenNewProject(f, name)
        Click(f.ButtonVideo)
        Return f
    End Function

    ''' <summary>A message to a control: keys first through its pre-processing (as the message loop does), then its window procedure.</summary>
    Private Shared Sub Send(ByVal target As Control, ByVal msg As Integer, ByVal wParam As Integer, ByVal lParam As Integer)
        Dim m As Message = Message.Create(target.Handle, msg, New IntPtr(wParam), New IntPtr(lParam))
        If target.PreProcessControlMessage(m) = PreProcessControlState.MessageProcessed Then Exit Sub
        GetType(Control).GetMethod("WndProc", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(target, New Object() {m})
    End Sub

    ''' <summary>A left click in the middle of <paramref name="cell"/>: button down and up on the grid's view.</summary>
    Private Shared Sub ClickOn(ByVal grid As UltraGrid, ByVal cell As UltraGridCell)
        Dim slot As Integer = cell.Band.Columns.Cast(Of UltraGridColumn).Where(Function(c) Not c.Hidden).ToList().IndexOf(cell.Column)
        Dim r As Drawing.Rectangle = grid.View.GetCellDisplayRectangle(slot, grid.ShownItems.IndexOf(cell.Row), False)
        Dim at As Integer = (r.Y + r.Height \ 2) << 16 Or (r.X + r.Width \ 2)
        Send(grid.View, WM_LBUTTONDOWN, 1, at)
        Send(grid.View, WM_LBUTTONUP, 0, at)
        Application.DoEvents()
    End Sub

    ''' <summary>The control that has the keyboard focus, or Nothing.</summary>
    Private Shared Function FocusedIn(ByVal c As Control) As Control
        For Each child As Control In c.Controls
            Dim found As Control = FocusedIn(child)
            If found IsNot Nothing Then Return found
        Next
        Return If(c.Focused, c, Nothing)
    End Function

    ''' <summary>Types <paramref name="text"/> (vbCr: Return): each key's messages (down, character, up) go to the focused control.</summary>
    Private Shared Sub TypeIn(ByVal f As Form, ByVal text As String)
        For Each ch As Char In text
            Dim key As Integer = If(ch = vbCr, Keys.Return, AscW(Char.ToUpperInvariant(ch)))
            For Each msg As Integer In {WM_KEYDOWN, WM_CHAR, WM_KEYUP}
                Send(If(FocusedIn(f), f), msg, If(msg = WM_CHAR, AscW(ch), key), 0)
            Next
            Application.DoEvents()
        Next
    End Sub

    ''' <summary>
    ''' Operator (UltraGrid4, whose CellChange accepts the table's changes at each key), then, with one
    ''' click, Vehicle in the next grid of the inspection details.
    ''' </summary>
    <Fact>
    Public Sub TextTypedIntoInspectionDetailsIsSaved()
        Sta(Sub()
                Dim f As Form1 = OpenProject("TypeSI")
                f.UltraTabControl3.SelectedTab = f.UltraTabControl3.Tabs("TabData")
                Application.DoEvents()
                ClickOn(f.UltraGrid4, f.UltraGrid4.Rows(0).Cells("SI_Operator"))
                TypeIn(f, "Meier")
                ClickOn(f.UltraGrid7, f.UltraGrid7.Rows(0).Cells("SI_Vehicle"))
                TypeIn(f, "Van 3")
                ClickOn(f.UltraGrid4, f.UltraGrid4.Rows(0).Cells("SI_ContractNumber"))
                Dim si As DataRow = Query(f, "SELECT SI_Operator, SI_Vehicle FROM SI_T").Rows(0)
                Assert.Equal({"Meier", "Van 3"}, {si(0).ToString(), si(1).ToString()})
            End Sub)
    End Sub

    ''' <summary>The percentage of settled gravel (UltraGridObs, whose KeyUp copies the text to Value_Key at each key), then Return.</summary>
    <Fact>
    Public Sub PercentageTypedIntoTheParameterGridIsSaved()
        Sta(Sub()
                Dim f As Form1 = OpenProject("TypeSO")
                Click(f.Button29)
                f.UltraGridSec.ActiveRow = f.UltraGridSec.Rows(f.UltraGridSec.Rows.Count - 1)
                AddObs(f, "Service defects", "Deposits settled", "Gravel")
                Click(f.Button10)
                ClickOn(f.UltraGridObs, f.UltraGridObs.Rows.Cast(Of UltraGridRow).First(Function(r) r.Cells("ID").Text = "COL_ID_QUANT1").Cells("Value"))
                TypeIn(f, "25" & vbCr)
                f.UltraTextEditor2.Value = "3"
                Click(f.Button5)
                Assert.Equal("25", Query(f, "SELECT SO_Quant1 FROM SO_T WHERE SO_Inspecs_ID='{" & f.cS.sectionInspectionID & "}'").Rows(0)(0).ToString())
            End Sub)
    End Sub

End Class

Imports System.Data.OleDb
Imports System.Globalization
Imports System.IO
Imports System.Reflection
Imports System.Threading

' 008's jobs on a project database made from the schema: the rows are written with "?" parameters
' the way 011 writes them (GUID keys as Guid values, braced lower-case text and bare text), and
' 008's own inspection query reads them back through the OleDb stand-in.
Public Class ViewerTests
    Implements IDisposable

    ''' <summary>
    ''' Each test instance gets its own temporary folder, so tests never share a project database;
    ''' Dispose deletes it with everything inside.
    ''' </summary>
    Private ReadOnly dir As String = Path.Combine(Path.GetTempPath(), "PeldeVanTests_" & Guid.NewGuid().ToString("N"))
    ''' <summary>
    ''' Tests that switch the thread culture rely on this captured value being restored in Dispose,
    ''' so later tests start from the original culture.
    ''' </summary>
    Private ReadOnly culture As CultureInfo = Thread.CurrentThread.CurrentCulture
    ''' <summary>
    ''' The form is built and shown once per test instance and closed in Dispose.
    ''' </summary>
    Private ReadOnly form As New PeldeVan.Form1()

    Public Sub New()
        Directory.CreateDirectory(dir)
        form.Show()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        form.Close()
        Thread.CurrentThread.CurrentCulture = culture
        Directory.Delete(dir, True)
    End Sub

    ' Template.mdb holds section 1 (flow 1, downstream, start observation only). Added: section 2,
    ' inspected upstream, with a start observation and a flagged clip; section 3, flow 2, downstream.
    Private Function MakeProjectDb() As String
        Dim db As String = Path.Combine(dir, "Project.mdb")
        ' The template is copied from the test output folder, so inserts land in a throwaway copy
        ' and the template stays unchanged for the next test.
        File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Template.mdb"), db)
        Dim s2 As Guid = Guid.NewGuid(), s3 As Guid = Guid.NewGuid(), i2 As Guid = Guid.NewGuid(), i3 As Guid = Guid.NewGuid()
        ' Forward slashes are turned into backslashes before the path goes into the Jet connection
        ' string.
        Using conn As New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & db.Replace("/", "\"))
            conn.Open()
            Run(conn, "Insert into S_T (S_ID, S_Counter, S_Sectionname, S_StartNode, S_EndNode, S_SectionFlow) values (?, ?, ?, ?, ?, ?);", s2, "2", "MH3 - MH2", "MH3", "MH2", "1")
            Run(conn, "Insert into S_T (S_ID, S_Counter, S_Sectionname, S_StartNode, S_EndNode, S_SectionFlow) values (?, ?, ?, ?, ?, ?);", s3, "3", "MH4 - MH3", "MH4", "MH3", "2")
            ' The section key is written as braced lower-case text here and as bare upper-case
            ' text for section 3, while the inspection keys go in as Guid values; the viewer query
            ' must match a key whatever form it was stored in.
            Run(conn, "Insert into SI_T (SI_ID, SI_Section_ID, SI_InspectionDir) values (?, ?, ?);", i2, "{" & s2.ToString() & "}", "U")
            Run(conn, "Insert into SI_T (SI_ID, SI_Section_ID, SI_InspectionDir) values (?, ?, ?);", i3, s3.ToString().ToUpper(), "D")
            ' A clip flag of "0" means unflagged and "-1" means flagged, Jet's value for True;
            ' observation 1 of each inspection has no clip file name.
            Run(conn, "Insert into SO_T (SO_Inspecs_ID, SO_Counter, SO_ClipFlag1, SO_ClipFileName1) values (?, ?, ?, ?);", i2.ToString(), "1", "0", DBNull.Value)
            Run(conn, "Insert into SO_T (SO_Inspecs_ID, SO_Counter, SO_ClipFlag1, SO_ClipFileName1) values (?, ?, ?, ?);", i2.ToString(), "2", "-1", "Clip_0001.mpg")
            Run(conn, "Insert into SO_T (SO_Inspecs_ID, SO_Counter, SO_ClipFlag1, SO_ClipFileName1) values (?, ?, ?, ?);", "{" & i3.ToString() & "}", "1", "0", DBNull.Value)
            ' This clip has a file name but flag "0", so it must not produce a grid row.
            Run(conn, "Insert into SO_T (SO_Inspecs_ID, SO_Counter, SO_ClipFlag1, SO_ClipFileName1) values (?, ?, ?, ?);", i3.ToString(), "2", "0", "NotFlagged.mpg")
        End Using
        Return db
    End Function

    Private Shared Sub Run(ByVal conn As OleDbConnection, ByVal sql As String, ByVal ParamArray values() As Object)
        Dim cmd As New OleDbCommand(sql, conn)
        For Each v In values
            ' OleDb matches parameters by position, not by name, so the values must arrive in the
            ' same order as the "?" marks.
            cmd.Parameters.AddWithValue("?", v)
        Next
        cmd.ExecuteNonQuery()
    End Sub

    Private Sub SetField(ByVal name As String, ByVal value As String)
        ' The private field is set through reflection; a misspelt name makes GetField return
        ' Nothing and the call throws.
        GetType(PeldeVan.Form1).GetField(name, BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(form, value)
    End Sub

    Private Function Grid() As DataGridView
        ' The search goes through nested containers and takes the first match.
        Return CType(form.Controls.Find("DataGridView1", True)(0), DataGridView)
    End Function

    Private Function Cell(ByVal row As Integer, ByVal column As String) As DataGridViewCell
        Return Grid().Rows(row).Cells(column)
    End Function

    <Fact>
    Public Sub GridListsInspectionsWithFlowArrowsAndShadesClipRows()
        ' The en-GB culture selects the English column header checked below.
        Thread.CurrentThread.CurrentCulture = New CultureInfo("en-GB")
        SetField("db", MakeProjectDb())

        form.getInspections()

        ' One row per section's first observation, plus one per flagged clip; the unflagged clip
        ' of section 3 gives no row of its own.
        Assert.Equal(4, Grid().Rows.Count)
        ' Section 1 has flow 1 and a downstream inspection, giving "-->"; section 2 has flow 1 but
        ' an upstream inspection, giving "<--"; section 3 has flow 2 and a downstream inspection,
        ' which also gives "<--".
        Assert.Equal({"-->", "<--", "<--", "<--"}, Enumerable.Range(0, 4).Select(Function(i) CStr(Cell(i, "S_SectionFlow").Value)).ToArray())
        Assert.Equal({"1", "2", "2", "3"}, Enumerable.Range(0, 4).Select(Function(i) Cell(i, "S_Counter").Value.ToString()).ToArray())
        Assert.Equal("Clip_0001.mpg", Cell(2, "SO_ClipFileName1").Value)
        ' Row 2 is section 2's flagged clip row, so only that row is shaded.
        Assert.Equal(Color.LightBlue, Cell(2, "S_Sectionname").Style.BackColor)
        Assert.True(Cell(1, "S_Sectionname").Style.BackColor.IsEmpty)
        Assert.Equal("Inspections", Grid().Columns("S_Sectionname").HeaderText)
        Assert.False(Grid().Columns("SO_Counter").Visible)
    End Sub

    <Fact>
    Public Sub HeaderFollowsGermanUiLanguage()
        Thread.CurrentThread.CurrentCulture = New CultureInfo("de-DE")
        SetField("db", MakeProjectDb())

        form.getInspections()

        Assert.Equal("Videoprotokolle", Grid().Columns("S_Sectionname").HeaderText)
    End Sub

    <Fact>
    Public Sub MissingDatabaseLeavesGridEmpty()
        ' The path points into a folder that does not exist, so the database cannot be opened.
        SetField("db", Path.Combine(dir, "DB", "missing.mdb"))

        form.getInspections()

        Assert.Equal(0, Grid().Rows.Count)
        ' No columns means no data was ever bound to the grid.
        Assert.Equal(0, Grid().Columns.Count)
    End Sub

    <Fact>
    Public Sub DoubleClickSendsTheClipToThePlayer()
        SetField("db", MakeProjectDb())
        SetField("EntireFile", "Sample")
        form.getInspections()

        ' The private handler is invoked directly with column 0 and row 2, the flagged clip row.
        GetType(PeldeVan.Form1).GetMethod("DataGridView1_CellDoubleClick", BindingFlags.NonPublic Or BindingFlags.Instance) _
            .Invoke(form, New Object() {Grid(), New DataGridViewCellEventArgs(0, 2)})

        Dim player = CType(form.Controls.Find("AxWindowsMediaPlayer1", True)(0), AxWMPLib.AxWindowsMediaPlayer)
        ' The player URL is built from the EntireFile folder, its Video subfolder and the clip
        ' file name.
        Assert.EndsWith("\Sample\Video\Clip_0001.mpg", player.URL)
        Assert.False(form.Controls.Find("PictureBox1", True)(0).Visible)
    End Sub

    <Fact>
    Public Sub HelpButtonOpensTheHelpForm()
        ' PerformClick raises the button's Click event just as a user click would.
        CType(form.Controls.Find("Button2", True)(0), Button).PerformClick()

        ' SingleOrDefault also fails the test if more than one help form is open.
        Dim help = Application.OpenForms.OfType(Of PeldeVan.frmHelp)().SingleOrDefault()
        Assert.NotNull(help)
        ' Closing the help form keeps it from outliving the test.
        help.Close()
    End Sub
End Class

Imports System.IO
Imports System.Reflection
Imports System.Threading
Imports System.Windows.Forms
Imports IxviTix

''' <summary>
''' Shared helpers of the 011 job tests: the main window on a UI (STA) thread, a fresh project
''' folder, a project made and opened through Form1's own code, clicks on its buttons.
''' </summary>
Public Module Harness

    ''' <summary>Runs <paramref name="body"/> on an STA thread, as the program's UI thread, and rethrows what it threw.</summary>
    Public Sub Sta(ByVal body As Action)
        Dim failure As Exception = Nothing
        Dim t As New Thread(Sub()
                                Try
                                    body()
                                Catch ex As Exception
                                    failure = ex
                                End Try
                            End Sub)
        t.SetApartmentState(ApartmentState.STA)
        t.Start()
        t.Join()
        If failure IsNot Nothing Then Throw New Exception(failure.Message, failure)
    End Sub

    ''' <summary>The main window as the program makes it: the default instance, which the other forms reach as Form1.</summary>
    Public Function MainForm() As Form1
        Return Global.IxviTix.My.MyProject.Forms.Form1
    End Function

    ''' <summary>The main window shown, as the program starts it (Form1_Load has run).</summary>
    Public Function StartMainForm() As Form1
        Dim f As Form1 = MainForm()
        f.Show()
        Application.DoEvents()
        Return f
    End Function

    ''' <summary>An empty folder of its own under the temp folder.</summary>
    Public Function NewFolder() As String
        Dim path As String = IO.Path.Combine(IO.Path.GetTempPath(), "IxviTixTests", Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(path)
        Return path
    End Function

    ''' <summary>
    ''' A project <paramref name="name"/> made under a new project folder by createProject (Template.mdb
    ''' beside the exe), then opened as a user opens it: the Pfad button of its row in the project list.
    ''' </summary>
    Public Sub OpenNewProject(ByVal f As Form1, ByVal name As String)
        f.projectpath = NewFolder()
        f.TextBox1.Text = name
        Assert.False(f.createProject())
        OpenListedProject(f, name)
    End Sub

    ''' <summary>Opens project <paramref name="name"/> of the project list (the folders under f.projectpath) with its Pfad button.</summary>
    Public Sub OpenListedProject(ByVal f As Form1, ByVal name As String)
        f.GetDirectories()
        For Each r As Infragistics.Win.UltraWinGrid.UltraGridRow In f.UltraGrid1.Rows
            If r.Cells("Pfad").Text = name Then
                f.UltraGrid1.PerformCellClick(r.Cells("Pfad"))
                Exit Sub
            End If
        Next
        Throw New Exception("project " & name & " not listed")
    End Sub

    ''' <summary>A click on a button: its Click event, as the button raises it.</summary>
    Public Sub Click(ByVal button As Control)
        GetType(Control).GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(button, New Object() {EventArgs.Empty})
    End Sub

    Private ReadOnly dialogsOpen As New Dictionary(Of Form, Date)

    ''' <summary>
    ''' True once <paramref name="dialog"/> has been open for a second: Mono's file dialog makes the
    ''' thumbnails of the images it lists on a thread that waits for the UI thread, and hangs when it
    ''' is closed before they are done.
    ''' </summary>
    Public Function Settled(ByVal dialog As Form) As Boolean
        If Not dialogsOpen.ContainsKey(dialog) Then dialogsOpen(dialog) = Date.Now
        Return Date.Now - dialogsOpen(dialog) >= TimeSpan.FromSeconds(1)
    End Function

    ''' <summary>ButtonAddObs, then a tap on each code list row named (class, code, characterisation).</summary>
    Public Sub AddObs(ByVal f As Form1, ParamArray path() As String)
        Click(f.ButtonAddObs)
        For Each text As String In path
            f.UltraGridCV.PerformCellClick(f.UltraGridCV.Rows.Cast(Of Infragistics.Win.UltraWinGrid.UltraGridRow).First(Function(r) r.Cells("Value").Text = text).Cells("Value"))
        Next
    End Sub

    ''' <summary>The path of the open project's database.</summary>
    Public Function ProjectDb(ByVal f As Form1) As String
        Return Path.Combine(f.currentproject.Replace("\"c, "/"c), "DB", f.currentprojectDB)
    End Function

    ''' <summary>Rows of a query on the open project's database, read through the program's own Jet connection.</summary>
    Public Function Query(ByVal f As Form1, ByVal sql As String) As DataTable
        Dim t As New DataTable
        Dim type As Type = GetType(Form1).Assembly.GetType("System.Data.OleDb.OleDbConnection")
        Using c As IDbConnection = CType(Activator.CreateInstance(type, "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & ProjectDb(f)), IDbConnection)
            c.Open()
            Using cmd As IDbCommand = c.CreateCommand()
                cmd.CommandText = sql
                Using r As IDataReader = cmd.ExecuteReader()
                    t.Load(r)
                End Using
            End Using
        End Using
        Return t
    End Function

End Module

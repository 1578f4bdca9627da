Imports System.IO
Imports System.Linq
Imports System.Windows.Forms
Imports IxviTix

''' <summary>
''' Projects, client and contractor (Project tab): create, open, edit, delete a project; clients
''' from the address book; the contractor card of the ini; the keyboard toggle; tab switching.
''' </summary>
Public Class ProjectJobsTests

    ''' <summary>
    ''' The main window after its Load (grabber, keyboard setting, project list), then pointed at an
    ''' ini and a project folder of the test's own.
    ''' </summary>
    Private Function Loaded() As Form1
        Dim f As Form1 = MainForm()
        ' OnLoad is called by reflection so the Load handlers run without the window being shown;
        ' being virtual, any override in Form1 runs as well.
        GetType(Form).GetMethod("OnLoad", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(f, New Object() {EventArgs.Empty})
        ' The project folder and ini are replaced after Load, so anything Load did used the
        ' earlier values; the project list shows this folder only once a test creates a project or
        ' calls GetDirectories.
        f.projectpath = NewFolder()
        f.configfile = Path.Combine(NewFolder(), "SelviNix.ini")
        ' The ini holds TouchKeyboard=1, the contractor's name and city, and the project path,
        ' which the contractor and keyboard tests read back.
        File.WriteAllText(f.configfile, "[General]" & vbLf & "TouchKeyboard=1" & vbLf & "[Settings]" & vbLf & "ContractorName=Pipe Ltd" & vbLf & "ContractorCity=Bern" & vbLf & "ProjectPath=" & f.projectpath & vbLf)
        Return f
    End Function

    ''' <summary>
    ''' Runs <paramref name="body"/> and answers the message boxes it shows with OK, and the file
    ''' and folder dialogs with their Open/OK button (the file or folder set on them beforehand);
    ''' returns the message texts, one a line.
    ''' </summary>
    Private Function Answered(ByVal body As Action) As String
        Dim texts As New Text.StringBuilder
        Dim t As New Timer With {.Interval = 100}
        AddHandler t.Tick, Sub()
                               For Each box As Form In Application.OpenForms.Cast(Of Form).ToList()
                                   ' Message boxes are found by the runtime type name
                                   ' MessageBoxForm, and their text is read from its private
                                   ' msgbox_text field; if that field is absent, GetField returns
                                   ' Nothing and GetValue throws.
                                   If box.GetType().Name = "MessageBoxForm" Then
                                       texts.AppendLine(CStr(box.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(box)))
                                       box.DialogResult = DialogResult.OK
                                   ElseIf box.GetType().Name = "DialogForm" Then
                                       Dim b As Button = DialogButton(box)
                                       If b IsNot Nothing AndAlso Settled(box) Then b.PerformClick()
                                   End If
                               Next
                           End Sub
        t.Start()
        Try
            body()
        Finally
            t.Stop()
        End Try
        ' The text is empty when no message box appeared during the body.
        Return texts.ToString()
    End Function

    Private Function DialogButton(ByVal c As Control) As Button
        ' The search goes depth-first through nested controls and returns the first button
        ' captioned exactly "OK" or "Open"; any other caption gives Nothing.
        For Each k As Control In c.Controls
            If TypeOf k Is Button AndAlso (k.Text = "OK" OrElse k.Text = "Open") Then Return CType(k, Button)
            Dim b As Button = DialogButton(k)
            If b IsNot Nothing Then Return b
        Next
        Return Nothing
    End Function

    ''' <summary>Rows of a query on the client address book beside the exe, through the program's own Jet connection.</summary>
    Private Function AddressBook(ByVal sql As String) As DataTable
        Dim t As New DataTable
        Dim type As Type = GetType(Form1).Assembly.GetType("System.Data.OleDb.OleDbConnection")
        ' address.mdb beside the exe is shared by all tests and runs, so clients added here
        ' persist; tests pick unique names or delete what they added.
        Using c As IDbConnection = CType(Activator.CreateInstance(type, "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\Resources\address.mdb"), IDbConnection)
            c.Open()
            Using cmd As IDbCommand = c.CreateCommand()
                cmd.CommandText = sql
                Using r As IDataReader = cmd.ExecuteReader()
                    ' DataTable.Load reads the whole result set before the reader and the
                    ' connection are closed.
                    t.Load(r)
                End Using
            End Using
        End Using
        Return t
    End Function

    ''' <summary>The value of a key of the test's ini, as the program wrote it.</summary>
    Private Function Ini(ByVal f As Form1, ByVal section As String, ByVal key As String) As String
        ' The ini is parsed again from disk on each call, so the value is what the program last
        ' wrote; a missing key gives Nothing, which is why the logo test falls back to "".
        Return New Nini.Config.IniConfigSource(f.configfile).Configs(section).Get(key)
    End Function

    ''' <summary>The open form of type T that the program showed last.</summary>
    Private Function Shown(Of T As Form)() As T
        Return Application.OpenForms.OfType(Of T)().Last()
    End Function

    <Fact>
    Public Sub Button26CreatesAListedProjectFromTheTemplate()
        Sta(Sub()
                Dim f As Form1 = Loaded()
                f.TextBox1.Text = "North/Street"
                Click(f.Button26)
                ' The slash is dropped from the typed name, so "North/Street" becomes the folder
                ' and database name "NorthStreet".
                Dim dir As String = Path.Combine(f.projectpath, "NorthStreet")
                Assert.True(File.Exists(Path.Combine(dir, "DB", "NorthStreet.mdb")))
                Assert.True(Directory.Exists(Path.Combine(dir, "Video")))
                Assert.True(Directory.Exists(Path.Combine(dir, "Inclination")))
                Dim p = Query(f, "SELECT P_Name, P_Path, P_MapNumber FROM P_T WHERE P_AutoNumber=1")
                Assert.Equal("NorthStreet", p.Rows(0)("P_Name"))
                Assert.Equal("PICO", p.Rows(0)("P_MapNumber"))
                ' the standard's catalog (UK without a licence) in the first inspection
                Assert.Equal("obs_WRC_MSCC_3.mdb", Query(f, "SELECT SI_CatName FROM SI_T WHERE SI_AutoNumber=1").Rows(0)(0))
                Assert.Equal("NorthStreet", f.UltraGrid1.Rows(0).Cells("Pfad").Text)
                Assert.Equal("NorthStreet", f.UltraGridPS.Rows(0).Cells("Text").Text)
            End Sub)
    End Sub

    <Fact>
    Public Sub Button26RefusesAnExistingName()
        Sta(Sub()
                Dim f As Form1 = Loaded()
                Directory.CreateDirectory(Path.Combine(f.projectpath, "Mill"))
                f.TextBox1.Text = "Mill"
                Click(f.Button26)
                ' On an existing folder the message replaces the typed name in TextBox1, and no DB
                ' folder is created inside it.
                Assert.Equal("Directory already exists.", f.TextBox1.Text)
                Assert.False(Directory.Exists(Path.Combine(f.projectpath, "Mill", "DB")))
            End Sub)
    End Sub

    <Fact>
    Public Sub PfadButtonOpensTheProjectAndItsCards()
        Sta(Sub()
                Dim f As Form1 = Loaded()
                OpenNewProject(f, "Church")
                Assert.Equal("Church", f.currentprojectName)
                ' The current project path is projectpath joined with a backslash and the project
                ' name.
                Assert.Equal(f.projectpath & "\Church", f.currentproject)
                Assert.True(f.UltraTabControl2.Tabs("PS").Selected)
                Assert.Equal("Church", f.UltraGridPS.Rows(0).Cells("Text").Text)
                Assert.True(f.UltraGridSec.Rows.Count > 0)
                Assert.True(f.UltraGrid1.Enabled)
            End Sub)
    End Sub

    <Fact>
    Public Sub OpeningARenamedProjectWarnsOfTheNameMismatch()
        Sta(Sub()
                Dim f As Form1 = Loaded()
                OpenNewProject(f, "Old")
                ' The folder is renamed behind the program's back, and GetDirectories refreshes
                ' the list so that row 0 is the renamed project.
                Directory.Move(Path.Combine(f.projectpath, "Old"), Path.Combine(f.projectpath, "New"))
                f.GetDirectories()
                Dim said As String = Answered(Sub() f.UltraGrid1.PerformCellClick(f.UltraGrid1.Rows(0).Cells("Pfad")))
                ' The warning names the name stored in the database, while the opened project
                ' takes its name from the folder.
                Assert.Contains("Database name: Old", said)
                Assert.Equal("New", f.currentprojectName)
            End Sub)
    End Sub

    <Fact>
    Public Sub ProjectCardEditsAndButtonPStatusSaveP_T()
        Sta(Sub()
                Dim f As Form1 = Loaded()
                OpenNewProject(f, "Bridge")
                f.UltraGridPS.Rows(2).Cells("Text").Value = "4711"
                f.UltraGridPS.Rows(3).Cells("Text").Value = "Ref A"
                ' The project number is written to P_T as soon as the cell changes; reference and
                ' memo are checked only after ButtonPStatus, which also switches to the Video tab.
                Assert.Equal("4711", Query(f, "SELECT P_Number FROM P_T WHERE P_AutoNumber=1").Rows(0)(0))
                f.UltraGridPS.Rows(4).Cells("Text").Value = "a memo"
                Click(f.ButtonPStatus)
                Assert.True(f.UltraTabControl1.Tabs("Video").Selected)
                Dim p = Query(f, "SELECT P_Number, P_ProjectRef1, P_Memo FROM P_T WHERE P_AutoNumber=1").Rows(0)
                Assert.Equal("Ref A", p("P_ProjectRef1"))
                Assert.Equal("a memo", p("P_Memo"))
            End Sub)
    End Sub

    <Fact>
    Public Sub ButtonPDeleteMovesTheProjectToDeleted()
        Sta(Sub()
                Dim f As Form1 = Loaded()
                OpenNewProject(f, "Gone")
                Click(f.ButtonPDelete)
                Dim q As frmQuestion = Shown(Of frmQuestion)()
                ' The question window stays open modelessly; its Yes button is clicked inside
                ' Answered so that any message box that follows is closed.
                Answered(Sub() Click(q.ButtonYes))
                Assert.True(File.Exists(Path.Combine(f.projectpath, "Deleted", "Gone", "DB", "Gone.mdb")))
                Assert.False(Directory.Exists(Path.Combine(f.projectpath, "Gone")))
                ' The Deleted folder lies inside projectpath yet is not listed, so the list is
                ' empty.
                Assert.Equal(0, f.UltraGrid1.Rows.Count)
            End Sub)
    End Sub

    <Fact>
    Public Sub DeletingAProjectWhoseNameIsInDeletedFails()
        Sta(Sub()
                Dim f As Form1 = Loaded()
                OpenNewProject(f, "Twice")
                Directory.CreateDirectory(Path.Combine(f.projectpath, "Deleted", "Twice", "DB"))
                File.WriteAllText(Path.Combine(f.projectpath, "Deleted", "Twice", "DB", "Twice.mdb"), "")
                ' The failure text is set to a known value so that the message can be matched
                ' whatever the language.
                f.status.Failure = "Failure"
                Assert.Contains("Failure", Answered(Sub() f.moveToDeleted()))
                ' With a project of the same name already in Deleted, the move fails and the
                ' project stays where it was.
                Assert.True(Directory.Exists(Path.Combine(f.projectpath, "Twice", "DB")))
            End Sub)
    End Sub

    <Fact>
    Public Sub AddClientGoesToTheAddressBookAndTheProject()
        Sta(Sub()
                Dim f As Form1 = Loaded()
                OpenNewProject(f, "Client1")
                ' A random suffix keeps the name unique in the shared address book, so the lookup
                ' below finds only this client.
                Dim name As String = "Water Board " & Guid.NewGuid().ToString("N").Substring(0, 6)
                Click(f.Button46)
                Dim a As frmAddClient = Shown(Of frmAddClient)()
                ' Row 0 of the add-client grid is the name and row 4 the location.
                a.UltraGridAddClient.Rows(0).Cells("Text").Value = name
                a.UltraGridAddClient.Rows(4).Cells("Text").Value = "Basel"
                Click(a.Button1)
                Assert.Equal("Basel", AddressBook("SELECT Location FROM Client WHERE Name = '" & name & "'").Rows(0)(0))
                Dim c = Query(f, "SELECT C_ID, C_Name, C_Location FROM C_T WHERE C_Type = 'Client'")
                Assert.Equal(1, c.Rows.Count)
                Assert.Equal(name, c.Rows(0)("C_Name"))
                Assert.Equal("Basel", c.Rows(0)("C_Location"))
                ' The inspection row points at the new client through SI_Client_ID.
                Assert.Equal(c.Rows(0)("C_ID").ToString(), Query(f, "SELECT SI_Client_ID FROM SI_T").Rows(0)(0).ToString())
                Assert.Equal(name, f.UltraGridClient.Rows(1).Cells("Text").Text)
            End Sub)
    End Sub

    <Fact>
    Public Sub SelectedClientReplacesTheProjectsClient()
        Sta(Sub()
                Dim f As Form1 = Loaded()
                OpenNewProject(f, "Client2")
                Dim firstId As Integer = CInt(AddressBook("SELECT min(ID) FROM Client").Rows(0)(0))
                Dim name As String = CStr(AddressBook("SELECT Name FROM Client WHERE ID = " & firstId).Rows(0)(0))
                ' The project first gets the client with the highest ID, so the selection below
                ' must replace an existing client.
                f.getClientSettings(CInt(AddressBook("SELECT max(ID) FROM Client").Rows(0)(0)))
                Click(f.Button47)
                Dim s As frmSelectClient = Shown(Of frmSelectClient)()
                For Each r As Infragistics.Win.UltraWinGrid.UltraGridRow In s.UltraGridClientSelect.Rows
                    If r.Cells("ID").Text = CStr(firstId) Then s.UltraGridClientSelect.ActiveRow = r
                Next
                Click(s.Button1)
                Dim c = Query(f, "SELECT C_Name FROM C_T WHERE C_Type = 'Client'")
                ' Exactly one client row remains in C_T: choosing a client replaces the project's
                ' client instead of adding one.
                Assert.Equal(1, c.Rows.Count)
                Assert.Equal(name, c.Rows(0)("C_Name"))
            End Sub)
    End Sub

    <Fact>
    Public Sub SelectClientDeletesFromTheAddressBook()
        Sta(Sub()
                Dim f As Form1 = Loaded()
                Click(f.Button46)
                Dim a As frmAddClient = Shown(Of frmAddClient)()
                a.UltraGridAddClient.Rows(0).Cells("Text").Value = "To Delete"
                Click(a.Button1)
                ' The highest ID is taken as the client just added.
                Dim id As String = AddressBook("SELECT max(ID) FROM Client").Rows(0)(0).ToString()
                Click(f.Button47)
                Dim s As frmSelectClient = Shown(Of frmSelectClient)()
                For Each r As Infragistics.Win.UltraWinGrid.UltraGridRow In s.UltraGridClientSelect.Rows
                    If r.Cells("ID").Text = id Then s.UltraGridClientSelect.ActiveRow = r
                Next
                ' Button3 deletes the active client both from address.mdb and from the dialog's
                ' grid.
                Click(s.Button3)
                Assert.Equal(0, AddressBook("SELECT ID FROM Client WHERE ID = " & id).Rows.Count)
                Assert.DoesNotContain(s.UltraGridClientSelect.Rows.Cast(Of Infragistics.Win.UltraWinGrid.UltraGridRow)(), Function(r) r.Cells("ID").Text = id)
            End Sub)
    End Sub

    <Fact>
    Public Sub ClientCardEditsUpdateC_T()
        Sta(Sub()
                Dim f As Form1 = Loaded()
                OpenNewProject(f, "Client3")
                f.getClientSettings(CInt(AddressBook("SELECT min(ID) FROM Client").Rows(0)(0)))
                ' edited right after the choice, as well as after opening the project again
                f.UltraGridClient.Rows(3).Cells("Text").Value = "New Street 5"
                ' Row 3 of the client card is the street, and each edit updates C_Street in C_T
                ' straight away.
                Assert.Equal("New Street 5", Query(f, "SELECT C_Street FROM C_T WHERE C_Type = 'Client'").Rows(0)(0))
                ' Clicking the Pfad cell opens the project again, so the second edit goes through
                ' a freshly loaded card.
                f.UltraGrid1.PerformCellClick(f.UltraGrid1.Rows(0).Cells("Pfad"))
                f.UltraGridClient.Rows(3).Cells("Text").Value = "Newer Street 6"
                Assert.Equal("Newer Street 6", Query(f, "SELECT C_Street FROM C_T WHERE C_Type = 'Client'").Rows(0)(0))
            End Sub)
    End Sub

    <Fact>
    Public Sub ContractorCardShowsAndWritesTheIniSettings()
        Sta(Sub()
                Dim f As Form1 = Loaded()
                f.getContractorSettings()
                Dim g = f.UltraGridContractor
                ' Rows 0, 1, 4 and 8 of the contractor card are the logo, name, city and project
                ' path read from the ini.
                Assert.Equal("Logo", g.Rows(0).Cells("ID").Text)
                Assert.Equal("Pipe Ltd", g.Rows(1).Cells("Text").Text)
                Assert.Equal("Bern", g.Rows(4).Cells("Text").Text)
                Assert.Equal(f.projectpath, g.Rows(8).Cells("Text").Text)
                ' The row is made active before its cell is edited, the same way a user's edit
                ' would go.
                g.ActiveRow = g.Rows(2)
                g.Rows(2).Cells("Text").Value = "Main Street 3"
                Assert.Equal("Main Street 3", Ini(f, "Settings", "ContractorStreet"))
                g.ActiveRow = g.Rows(8)
                g.Rows(8).Cells("Text").Value = "/elsewhere"
                ' Text typed into the project path row is not saved; the path changes only through
                ' the folder picker, as the later test shows.
                Assert.Equal(f.projectpath, Ini(f, "Settings", "ProjectPath"))
            End Sub)
    End Sub

    <Fact>
    Public Sub Button24TogglesTheTouchKeyboardInTheIni()
        Sta(Sub()
                Dim f As Form1 = Loaded()
                f.TouchKeyboard = "1"
                Click(f.Button24)
                ' Each click flips the ini value between "1" and "0"; the off state also turns the
                ' button orange-red.
                Assert.Equal("0", Ini(f, "General", "TouchKeyboard"))
                Assert.Equal(Drawing.Color.OrangeRed, f.Button24.BackColor)
                Click(f.Button24)
                Assert.Equal("1", Ini(f, "General", "TouchKeyboard"))
            End Sub)
    End Sub

    <Fact>
    Public Sub KeyboardTypesIntoTheProjectCard()
        Sta(Sub()
                Dim f As Form1 = Loaded()
                OpenNewProject(f, "Keys")
                f.TouchKeyboard = "1"
                f.UltraGridPS.ActiveRow = f.UltraGridPS.Rows(2)
                ' With TouchKeyboard at "1", clicking a card cell opens the on-screen keyboard.
                f.UltraGridPS.PerformCellClick(f.UltraGridPS.Rows(2).Cells("Text"))
                Dim k As frmKeyboard = Shown(Of frmKeyboard)()
                Click(k.Button1)
                ' ButtonR11 and ButtonR12 type "1" and "2", and ButtonR59 confirms, so P_Number
                ' becomes "12"; the next test gets "13" the same way with ButtonR13.
                Click(k.ButtonR11)
                Click(k.ButtonR12)
                Click(k.ButtonR59)
                Assert.Equal("12", Query(f, "SELECT P_Number FROM P_T WHERE P_AutoNumber=1").Rows(0)(0))
            End Sub)
    End Sub

    <Fact>
    Public Sub KeyboardNamesANewProject()
        Sta(Sub()
                Dim f As Form1 = Loaded()
                Click(f.Button56)
                Dim k As frmKeyboard = Shown(Of frmKeyboard)()
                Click(k.Button1)
                Click(k.ButtonR11)
                Click(k.ButtonR13)
                Click(k.ButtonR59)
                ' The name typed on the keyboard becomes both the folder and the database name,
                ' and the new project is opened at once.
                Assert.True(File.Exists(Path.Combine(f.projectpath, "13", "DB", "13.mdb")))
                Assert.Equal("13", f.currentprojectName)
            End Sub)
    End Sub

    <Fact>
    Public Sub KeyboardRefusesAnExistingProjectName()
        Sta(Sub()
                Dim f As Form1 = Loaded()
                Directory.CreateDirectory(Path.Combine(f.projectpath, "1"))
                Click(f.Button56)
                Dim k As frmKeyboard = Shown(Of frmKeyboard)()
                Click(k.Button1)
                Click(k.ButtonR11)
                Click(k.ButtonR59)
                ' On an existing name the message shows in the keyboard's combo, and no DB folder
                ' is created.
                Assert.Equal("Directory already exists.", k.UltraCombo1.Text)
                Assert.False(Directory.Exists(Path.Combine(f.projectpath, "1", "DB")))
            End Sub)
    End Sub

    <Fact>
    Public Sub ButtonProjectAsksBeforeLeavingTheVideoTab()
        Sta(Sub()
                Dim f As Form1 = Loaded()
                OpenNewProject(f, "Tabs")
                Click(f.ButtonPStatus)
                Click(f.ButtonProject)
                Dim q As frmQuestion = Shown(Of frmQuestion)()
                ' Leaving the Video tab for the project tab first asks through frmQuestion; going
                ' back with ButtonVideo asks nothing.
                Click(q.ButtonYes)
                Assert.True(f.UltraTabControl1.Tabs("Project").Selected)
                Click(f.ButtonVideo)
                Assert.True(f.UltraTabControl1.Tabs("Video").Selected)
            End Sub)
    End Sub

    <Fact>
    Public Sub ButtonProjectRefusesWhileRecording()
        Sta(Sub()
                Dim f As Form1 = Loaded()
                OpenNewProject(f, "Rec")
                Click(f.ButtonPStatus)
                Click(f.ButtonRecord)
                ' A known text is set so that the refusal can be matched in the message box text.
                f.status.LeavingProjectVideoStillOn = "Video still on"
                Assert.Contains("Video still on", Answered(Sub() Click(f.ButtonProject)))
                Assert.True(f.UltraTabControl1.Tabs("Video").Selected)
                ' Recording is stopped so that it does not run on after the test.
                Click(f.ButtonStop)
            End Sub)
    End Sub

    <Fact>
    Public Sub ProjectPathRowPicksAFolderAndTheListFollows()
        Sta(Sub()
                Dim f As Form1 = Loaded()
                Dim home As String = f.projectpath
                OpenNewProject(f, "There")
                ' projectpath is read again after the project was created; the form is then
                ' pointed back at home so the folder picker has a different folder to switch to.
                Dim other As String = f.projectpath
                f.projectpath = home
                f.GetDirectories()
                f.getContractorSettings()
                Dim g = f.UltraGridContractor
                f.FolderBrowserDialog1.SelectedPath = other
                ' The picker is preset to the other folder, and Answered presses its OK button;
                ' the ini and the project list then follow that folder.
                Answered(Sub() g.PerformCellClick(g.Rows(8).Cells("ID")))
                Assert.Equal(other, Ini(f, "Settings", "ProjectPath"))
                Assert.Equal("There", f.UltraGrid1.Rows(0).Cells("Pfad").Text)
            End Sub)
    End Sub

    <Fact>
    Public Sub LogoRowTakesAnImageThatNewProjectsGet()
        Sta(Sub()
                Dim f As Form1 = Loaded()
                f.getContractorSettings()
                Dim png As String = Path.Combine(NewFolder(), "firm.png")
                ' A small 8x8 PNG is written so the logo row has a real image to accept.
                Using b As New Drawing.Bitmap(8, 8)
                    b.Save(png, Drawing.Imaging.ImageFormat.Png)
                End Using
                Dim g = f.UltraGridContractor
                f.OpenFileDialog1.FileName = png
                Answered(Sub() g.PerformCellClick(g.Rows(0).Cells("ID")))
                Assert.Equal(png, Ini(f, "Settings", "Logo"))
                f.TextBox1.Text = "WithLogo"
                Click(f.Button26)
                ' A project created after the logo was set gets a copy named logo.png in its
                ' folder.
                Assert.True(File.Exists(Path.Combine(f.projectpath, "WithLogo", "logo.png")))
            End Sub)
    End Sub

    <Fact>
    Public Sub LogoRowRefusesAFileThatIsNoImage()
        Sta(Sub()
                Dim f As Form1 = Loaded()
                f.getContractorSettings()
                Dim txt As String = Path.Combine(NewFolder(), "firm.txt")
                File.WriteAllText(txt, "no image")
                Dim g = f.UltraGridContractor
                f.OpenFileDialog1.FileName = txt
                Assert.Contains("This is not a valid Logo.", Answered(Sub() g.PerformCellClick(g.Rows(0).Cells("ID"))))
                ' A file that is no image leaves the Logo key absent or empty.
                Assert.Equal("", If(Ini(f, "Settings", "Logo"), ""))
            End Sub)
    End Sub

End Class

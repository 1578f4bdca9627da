Imports System.Drawing
Imports System.IO
Imports System.Linq
Imports System.Reflection
Imports System.Windows.Forms
Imports IxviTix

''' <summary>
''' Printing tab and Panel3 jobs: the PDF report, the viewer export, 3D, laser and PhotoAssistant,
''' each through the handler its button calls, on a project with two sections.
''' </summary>
Public Class ReportJobsTests

    ''' <summary>
    ''' The main window with a new project of two sections (the second added by Button29); the first
    ''' has three observations, two of them with photos, the second only its first observation.
    ''' </summary>
    Private Function TwoSections(ByVal name As String) As Form1
        Dim f As Form1 = StartMainForm()
        ' The config file is placed in a fresh folder and filled before getContractorSettings
        ' runs, so the contractor block and logo come from the ini written here. The BendAngle
        ' test later replaces the text NUMPAD=0 in this same file, so that spelling matters.
        f.configfile = Path.Combine(NewFolder(), "SelviNix.ini")
        Dim logo As String = Path.Combine(NewFolder(), "logo.jpg")
        ' A small JPEG is drawn so the Logo entry names an image that can be read;
        ' ReportsWithoutALogoStillDrawTheirPhotos later points f.logo at a missing file to cover
        ' the other case.
        Using bmp As New Bitmap(200, 50)
            Using g As Graphics = Graphics.FromImage(bmp)
                g.Clear(Color.White)
                g.FillEllipse(Brushes.DarkRed, 5, 5, 40, 40)
            End Using
            bmp.Save(logo, Imaging.ImageFormat.Jpeg)
        End Using
        ' Lines are joined with vbLf. ProjectPath is one more fresh folder, so each test's project
        ' is created apart from every other test's project.
        File.WriteAllText(f.configfile, "[General]" & vbLf & "MiniLite=0" & vbLf & "NUMPAD=0" & vbLf & "[Settings]" & vbLf & "ContractorName=Pipe Ltd" & vbLf & "ContractorStreet=Main Road 1" & vbLf & "ContractorPC=3000" & vbLf & "ContractorCity=Bern" & vbLf & "ContractorTel=" & vbLf & "ContractorMail=" & vbLf & "ContractorURL=" & vbLf & "Logo=" & logo & vbLf & "ProjectPath=" & NewFolder() & vbLf)
        ' This must follow the write above and come before OpenNewProject, so the project is made
        ' with these settings already loaded.
        f.getContractorSettings()
        OpenNewProject(f, name)
        ' A new project has one inspection row, and its SI_ID keys the two observations inserted
        ' below.
        Dim si As String = Query(f, "SELECT SI_ID FROM SI_T").Rows(0)(0).ToString
        For n As Integer = 1 To 2
            ' Each pass makes one 320×240 picture in its own colour and saves it in the project's
            ' photo folder under the name the observation row gives it.
            Using bmp As New Bitmap(320, 240)
                Using g As Graphics = Graphics.FromImage(bmp)
                    g.Clear(If(n = 1, Color.SteelBlue, Color.DarkOliveGreen))
                End Using
                ' Backslashes in the photo folder path become forward slashes, so the path works
                ' on a file system that separates with "/".
                bmp.Save(Path.Combine(f.currentprojectfotos.Replace("\"c, "/"c), "obs" & n & ".jpg"), Imaging.ImageFormat.Jpeg)
            End Using
            ' Counters start at 2 (n + 1), because counter 1 is the first observation every new
            ' section gets. So section 1 ends with counters 1, 2 and 3 at positions 10 and 20 for
            ' the added ones. The flag '-1' marks photo 1 as present.
            Execute(f, "INSERT INTO SO_T (SO_Inspecs_ID, SO_Counter, SO_Position, SO_Text, SO_PhotoFlag1, SO_PhotoFilename1) VALUES (?, ?, ?, ?, '-1', ?)", si, CStr(n + 1), CStr(n * 10), "Crack " & n, "obs" & n & ".jpg")
        Next
        ' The second section is added only after the inserts, so it keeps just its own first
        ' observation. That is the source of the "less than 2 observations" message in the first
        ' report test.
        Click(f.Button29)
        ' the manholes as the user types them into the section grid
        Execute(f, "UPDATE S_T SET S_StartNode = ?, S_EndNode = ?, S_Sectionlength = ? WHERE S_Counter = '1'", "MH1", "MH2", "25.0")
        ' The node names and lengths go straight into S_T, bypassing the grid, so the grids do not
        ' show them until the reload below.
        Execute(f, "UPDATE S_T SET S_StartNode = ?, S_EndNode = ?, S_Sectionlength = ? WHERE S_Counter = '2'", "MH2", "MH3", "0.0")
        ' Button22 reloads the grids from the database, so they pick up the rows written directly
        ' above.
        Click(f.Button22)
        Return f
    End Function

    ''' <summary>A statement with ? parameters on the open project's database, through the program's own Jet connection.</summary>
    Private Sub Execute(ByVal f As Form1, ByVal sql As String, ByVal ParamArray values() As String)
        ' Assembly.GetType searches only the assembly it is called on, so this finds the
        ' OleDbConnection carried by Form1's own assembly.
        Dim type As Type = GetType(Form1).Assembly.GetType("System.Data.OleDb.OleDbConnection")
        ' Each call opens and disposes its own connection, so no connection from a test step stays
        ' open. DeleteSectionAfterTheQuestion checks that the program's own connection is left
        ' closed.
        Using c As IDbConnection = CType(Activator.CreateInstance(type, "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & ProjectDb(f)), IDbConnection)
            c.Open()
            Using cmd As IDbCommand = c.CreateCommand()
                cmd.CommandText = sql
                ' OleDb binds the ? markers by position, so values must follow the order of the ?
                ' in sql. Every value goes in as a string, for example "25.0" for a length.
                For Each v As String In values
                    Dim p As IDbDataParameter = cmd.CreateParameter()
                    p.Value = v
                    cmd.Parameters.Add(p)
                Next
                cmd.ExecuteNonQuery()
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Answers the message boxes shown while <paramref name="body"/> runs, and hands back their texts.
    ''' <paramref name="onForm"/> is shown every other form that opens (a dialog the job shows).
    ''' </summary>
    Private Function Answering(ByVal body As Action, Optional ByVal onForm As Action(Of Form) = Nothing) As List(Of String)
        Dim texts As New List(Of String)
        ' A Windows Forms timer ticks on the UI thread's message loop. It therefore fires while
        ' body is inside a modal message box or dialog, whose own loop keeps pumping.
        Dim timer As New Timer With {.Interval = 200}
        AddHandler timer.Tick, Sub()
                                   ' ToArray takes a snapshot, because closing a form inside the
                                   ' loop changes Application.OpenForms.
                                   For Each open As Form In Application.OpenForms.Cast(Of Form)().ToArray()
                                       If open.GetType().Name = "MessageBoxForm" Then
                                           ' The text is read from the box's non-public field
                                           ' msgbox_text by reflection, before Close discards the
                                           ' form.
                                           texts.Add(CStr(open.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(open)))
                                           open.Close()
                                       ElseIf onForm IsNot Nothing AndAlso Not TypeOf open Is Form1 AndAlso open.Visible Then
                                           onForm(open)
                                       End If
                                   Next
                               End Sub
        timer.Start()
        Try
            body()
        Finally
            ' The timer is disposed even when body throws, so it cannot close message boxes shown
            ' by a later test.
            timer.Dispose()
        End Try
        Return texts
    End Function

    Private Function Pages(ByVal pdf As String) As Integer
        ' Import mode is enough to count pages without loading their content for editing.
        Return PdfSharp.Pdf.IO.PdfReader.Open(pdf, PdfSharp.Pdf.IO.PdfDocumentOpenMode.Import).PageCount
    End Function

    ''' <summary>How many images each page of a PDF draws.</summary>
    Private Function Images(ByVal pdf As String) As Integer()
        ' ReadOnly mode keeps each page's resource dictionaries readable.
        Dim doc As PdfSharp.Pdf.PdfDocument = PdfSharp.Pdf.IO.PdfReader.Open(pdf, PdfSharp.Pdf.IO.PdfDocumentOpenMode.ReadOnly)
        Return doc.Pages.Cast(Of PdfSharp.Pdf.PdfPage)().Select(Function(pg)
                                                                    ' The count covers every entry in the page's
                                                                    ' /XObject resources, which may be images or form
                                                                    ' objects. Tests therefore assert a lower bound with
                                                                    ' >= rather than an exact number. A page with no
                                                                    ' such dictionary counts 0.
                                                                    Dim x As PdfSharp.Pdf.PdfDictionary = pg.Resources.Elements.GetDictionary("/XObject")
                                                                    Return If(x Is Nothing, 0, x.Elements.Count)
                                                                End Function).ToArray()
    End Function

    Private Function Report(ByVal f As Form1) As String
        ' Single throws when no report or more than one report matches, so the call also asserts
        ' there is exactly one.
        Return Directory.GetFiles(Path.Combine(f.currentproject.Replace("\"c, "/"c), "PDF"), "WinCan_SelviNix_Report*.pdf").Single()
    End Function

    <Fact>
    Public Sub Button23WritesTheReportOfAllSectionsWithTheAddedPdf()
        Sta(Sub()
                Dim f As Form1 = TwoSections("Report1")
                Dim extra As String = Path.Combine(NewFolder(), "extra.pdf")
                ' The added PDF has one blank page, which becomes the last page of the report.
                Dim doc As New PdfSharp.Pdf.PdfDocument
                doc.AddPage()
                doc.Save(extra)
                ' "+ PDF": the file is chosen in Button54's open dialog
                Answering(Sub() Click(f.Button54), Sub(dlg)
                                                      ' The two non-public FileDialog fields are the
                                                      ' dialog's file name box and its open/save button;
                                                      ' both are read from f.OpenFileDialog2.
                                                      Dim fd As FieldInfo() = {GetType(FileDialog).GetField("fileNameComboBox", BindingFlags.NonPublic Or BindingFlags.Instance), GetType(FileDialog).GetField("openSaveButton", BindingFlags.NonPublic Or BindingFlags.Instance)}
                                                      ' The callback sees every visible form on every
                                                      ' tick. It acts only when dlg is the form that holds
                                                      ' this dialog's button and Settled(dlg) holds, so
                                                      ' the name is typed once the dialog is ready.
                                                      If CType(fd(1).GetValue(f.OpenFileDialog2), Button).FindForm() IsNot dlg OrElse Not Settled(dlg) Then Return
                                                      CType(fd(0).GetValue(f.OpenFileDialog2), ComboBox).Text = extra
                                                      CType(fd(1).GetValue(f.OpenFileDialog2), Button).PerformClick()
                                                  End Sub)
                ' RadioButton1 is chosen before the report so that it covers the project's
                ' sections, not just a current row. The DECH test makes the same choice.
                f.RadioButton1.PerformClick()
                ' a folder in the report folder stays and does not stop the report
                Directory.CreateDirectory(Path.Combine(f.currentproject.Replace("\"c, "/"c), "PDF", "old"))
                Dim shown As List(Of String) = Answering(Sub() Click(f.Button23))
                Dim reports As String() = Directory.GetFiles(Path.Combine(f.currentproject.Replace("\"c, "/"c), "PDF"), "WinCan_SelviNix_Report*.pdf")
                Assert.Single(reports)
                ' cover, two overview schemes, section 1: graph and one page of two photos, then the added page
                Assert.Equal(6, Pages(reports(0)))
                ' StartsWith is used because the message continues after this opening.
                Assert.Contains(shown, Function(t) t.StartsWith("Section 2 has less than 2 observations"))
            End Sub)
    End Sub

    <Fact>
    Public Sub CurrentSectionReportWithDrawingAndInclinationReplacesTheEarlierOne()
        Sta(Sub()
                Dim f As Form1 = TwoSections("Report2")
                Dim proj As String = f.currentproject.Replace("\"c, "/"c)
                Directory.CreateDirectory(Path.Combine(proj, "PDF"))
                ' An empty file left in the PDF folder; the assertion after the report shows the
                ' job removes it.
                File.WriteAllText(Path.Combine(proj, "PDF", "earlier.pdf"), "")
                ' Button25: the blank drawing (its editor, mspaint, does not start here)
                Click(f.Button25)
                ' Button25 writes a blank 500×800 ProjectDrawing.png into the project folder, and
                ' that image becomes the drawing page.
                Using drawing As Image = Image.FromFile(Path.Combine(proj, "ProjectDrawing.png"))
                    Assert.Equal(New Size(500, 800), drawing.Size)
                End Using
                ' The inclination file has two header lines, then one "a;b" pair per line, three
                ' pairs in all. It goes into the project's inclination folder under the name
                ' recorded in SI_T below.
                File.WriteAllText(Path.Combine(f.currentprojectinclination.Replace("\"c, "/"c), "s1.inc"), "Date:" & vbCrLf & "Values..." & vbCrLf & "0;0.5" & vbCrLf & "10;1.5" & vbCrLf & "20;0.8" & vbCrLf)
                ' The subquery finds section 1's S_ID by its counter, so the flag and file name
                ' are set only on that section's inspection.
                Execute(f, "UPDATE SI_T SET SI_InclinationFlag = '-1', SI_InclinationFileName = ? WHERE SI_Section_ID = (SELECT S_ID FROM S_T WHERE S_Counter = '1')", "s1.inc")
                ' With a row active, the report is for the current section only.
                f.UltraGridSec.ActiveRow = f.UltraGridSec.Rows(0)
                ' The two check boxes switch on the drawing and inclination pages that the test
                ' name promises.
                f.CheckBox2.Checked = True
                f.CheckBox3.Checked = True
                Answering(Sub() Click(f.Button23))
                Assert.False(File.Exists(Path.Combine(proj, "PDF", "earlier.pdf")))
                ' cover, contents, project, drawing; the section's graph, photos and inclination curve
                Dim drawn As Integer() = Images(Report(f))
                Assert.Equal(7, drawn.Length)
                Assert.True(drawn(3) >= 2)
                ' At least 3 on the photo page: the two observation photos and at least one more
                ' image.
                Assert.True(drawn(5) >= 3)
                Assert.True(drawn(6) >= 2)
            End Sub)
    End Sub

    <Fact>
    Public Sub AcStandardDrawsTheCurrentSectionWithItsOwnPages()
        Sta(Sub()
                Dim f As Form1 = TwoSections("Report3")
                ' Standard is set directly on the form, as a licence would set it, and the AC
                ' layout follows from it.
                f.Standard = "AC"
                f.UltraGridSec.ActiveRow = f.UltraGridSec.Rows(0)
                Answering(Sub() Click(f.Button23))
                Dim drawn As Integer() = Images(Report(f))
                ' Five pages under AC for the current section. Index 4, the last page, holds the
                ' photos, so it draws at least 3 images.
                Assert.Equal(5, drawn.Length)
                Assert.True(drawn(4) >= 3)
            End Sub)
    End Sub

    <Fact>
    Public Sub Button44ExportsProjectViewerAndPdfsToTheChosenDrive()
        Sta(Sub()
                Dim f As Form1 = TwoSections("Export1")
                ' Both tabs are selected so that the export controls on the Printing tab are
                ' reachable.
                f.UltraTabControl1.Tabs("Video").Selected = True
                f.UltraTabControl3.Tabs("Printing").Selected = True
                ' Button43 fills ComboBox1 with the machine's drives and shows the list.
                Click(f.Button43)
                Assert.True(f.ComboBox1.Visible)
                Assert.Contains(Environment.GetLogicalDrives()(0), f.ComboBox1.Items.Cast(Of String)())
                ' Button45 cancels a chosen drive; Button43 lists the drives again
                f.ComboBox1.SelectedIndex = 0
                Click(f.Button45)
                ' Or (not OrElse) evaluates both sides, so the assertion fails if either the list
                ' or Button44 is still visible.
                Assert.False(f.ComboBox1.Visible Or f.Button44.Visible)
                Click(f.Button43)
                ' the stick the user picks (under Mono a drive is any folder; its free space is the file system's)
                Dim drive As String = NewFolder() & "/"
                f.ComboBox1.Items.Add(drive)
                f.ComboBox1.SelectedItem = drive
                ' Button44 becomes visible only once a drive is selected.
                Assert.True(f.Button44.Visible)
                Dim shown As List(Of String) = Answering(Sub() Click(f.Button44))
                Assert.DoesNotContain("Error copying the files.", shown)
                Dim dest As String = Path.Combine(drive, "Export1")
                ' Viewer.txt holds just the project name.
                Assert.Equal("Export1", File.ReadAllText(Path.Combine(dest, "Viewer.txt")))
                Assert.True(File.Exists(Path.Combine(dest, "PeldeVan.exe")))
                Assert.True(File.Exists(Path.Combine(dest, "AxInterop.WMPLib.dll")))
                ' The project itself is copied one level deeper, to drive/Export1/Export1, along
                ' with its DB and Picture folders.
                Assert.True(File.Exists(Path.Combine(dest, "Export1", "DB", "Export1.mdb")))
                Assert.True(File.Exists(Path.Combine(dest, "Export1", "Picture", "obs2.jpg")))
                ' the overview is named after the last section; each section has its own file
                Dim sections As String() = Query(f, "SELECT S_ID FROM S_T ORDER BY S_Counter").Rows.Cast(Of DataRow)().Select(Function(r) r(0).ToString).ToArray()
                Dim pdfs As String = Path.Combine(dest, "Export1", "Viewer_PDF")
                ' The overview takes the ID of the last section in counter order, here
                ' sections(1), after two underscores.
                Assert.Equal(5, Pages(Path.Combine(pdfs, "Overview__" & sections(1) & ".pdf")))
                ' Section 1 has two pages, its graph and one page holding both photos. Section 2
                ' has a single page.
                Assert.Equal(2, Pages(Path.Combine(pdfs, sections(0) & ".pdf")))
                Assert.Equal(1, Pages(Path.Combine(pdfs, sections(1) & ".pdf")))
                ' After a successful export, the export button is hidden again.
                Assert.False(f.Button44.Visible)
            End Sub)
    End Sub

    <Fact>
    Public Sub Button40ShowsTheCurrentInspectionIn3D()
        Sta(Sub()
                Dim f As Form1 = TwoSections("ThreeD")
                f.UltraGridSec.ActiveRow = f.UltraGridSec.Rows(0)
                Click(f.Button40)
                ' Last is the most recent viewer interface, which is the one Button40 opened.
                Dim viewer As TORLATIX.WinCan3D.clsInterface = TORLATIX.WinCan3D.clsInterface.Last
                Assert.True(viewer.IsOpen)
                ' Paths are compared with forward slashes on both sides, because the viewer may
                ' report backslashes.
                Assert.StartsWith(Path.Combine(f.currentproject.Replace("\"c, "/"c), "WinCan3D"), viewer.LoadedFile.Replace("\"c, "/"c))
                Assert.True(File.Exists(viewer.LoadedFile.Replace("\"c, "/"c)))
                ' Braces are stripped from the inspection ID and both sides are upper-cased, so
                ' the ID is found in the loaded file regardless of format or case.
                Assert.Contains(f.cS.sectionInspectionID.Trim("{"c, "}"c).ToUpper(), File.ReadAllText(viewer.LoadedFile.Replace("\"c, "/"c)).ToUpper())
            End Sub)
    End Sub

    <Fact>
    Public Sub ButtonLaserScansAndShowsTheDiameter()
        ' The previous value is kept so the Finally block can restore it for later tests.
        Dim config As String = Environment.GetEnvironmentVariable("XDG_CONFIG_HOME")
        Try
            ' the simulated camera and its spot search as chosen once in the dialog's camera setup; the stand-in frames show a 350 mm pipe
            Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", NewFolder())
            ' A radius of 175 mm gives a 350 mm diameter, and the range 348–352 allows 2 mm either
            ' way.
            Environment.SetEnvironmentVariable("SELVINIX_PIPE_RADIUS_MM", "175")
            Dim laser As New TORLATIX.Core.clsConfiguration("LaserScan")
            laser.Set("ParallelLaser", "Camera", "SelviNix Simulated Camera")
            laser.Set("ParallelLaser", "Contrast", 25)
            laser.Set("ParallelLaser", "Threshold", 200)
            laser.Set("ParallelLaser", "Median", 0)
            laser.Set("ParallelLaser", "MinSpotSize", 4)
            Sta(Sub()
                    Dim f As Form1 = TwoSections("Laser")
                    Dim started As Boolean = False
                    ' begun starts the 30-second limit for the scan.
                    Dim begun As DateTime = DateTime.Now
                    Dim shown As List(Of String) = Answering(Sub() Click(f.ButtonLaser), Sub(dlg)
                                                                                             If dlg.GetType().Name <> "dlgLaserScan" Then Return
                                                                                             Dim start As Button = CType(dlg.Controls.Find("btnStart", True)(0), Button)
                                                                                             Dim ok As Button = CType(dlg.Controls.Find("btnOK", True)(0), Button)
                                                                                             ' The first tick that sees the dialog starts the
                                                                                             ' scan once; later ticks only wait for OK.
                                                                                             If Not started Then
                                                                                                 started = True
                                                                                                 start.PerformClick()
                                                                                             ElseIf ok.Enabled Or (DateTime.Now - begun).TotalSeconds > 30 Then
                                                                                                 ok.PerformClick()
                                                                                                 dlg.Close()
                                                                                             End If
                                                                                         End Sub)
                    ' Exactly one message box is expected, reading "Diameter: N [mm]".
                    ' Double.Parse and the ToString below both use the current culture, so the
                    ' label compares to the same text.
                    Dim diameter As Double = Double.Parse(shown.Single().Replace("Diameter: ", "").Replace(" [mm]", ""))
                    Assert.InRange(diameter, 348, 352)
                    Assert.Equal("Ø = " & diameter.ToString & " [mm]", f.LabelObsText.Text)
                End Sub)
        Finally
            Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", config)
            Environment.SetEnvironmentVariable("SELVINIX_PIPE_RADIUS_MM", Nothing)
        End Try
    End Sub

    ''' <summary>Measures 45° in the PhotoAssistant's dialog (pipe axis, then the deviating line) and closes it.</summary>
    Private Sub Measure45(ByVal dlg As Form, ByVal title As List(Of String))
        If dlg.GetType().Name <> "dlgMeasure" Then Return
        title.Add(dlg.Text & " | " & dlg.Controls.Find("lblInfo", True)(0).Text)
        Dim pic As Control = dlg.Controls.Find("picPhoto", True)(0)
        ' The centre of the picture box's client area, with integer division.
        Dim cx As Integer = pic.ClientSize.Width \ 2, cy As Integer = pic.ClientSize.Height \ 2
        ' The first two clicks lie 100 px apart on a horizontal line, the pipe axis. The next two
        ' go from the centre to 50 px right and 50 px up, since screen Y grows downward. That line
        ' rises 50 over 50, giving 45°.
        For Each p As Point In {New Point(cx - 50, cy), New Point(cx + 50, cy), New Point(cx, cy), New Point(cx + 50, cy - 50)}
            ' OnMouseClick is protected, so it is invoked by reflection to raise the picture's
            ' MouseClick as a real left click would.
            GetType(Control).GetMethod("OnMouseClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(pic, New Object() {New MouseEventArgs(MouseButtons.Left, 1, p.X, p.Y, 0)})
        Next
        dlg.Close()
    End Sub

    <Fact>
    Public Sub Button39OpensThePhotoAssistantOnAGrabbedPicture()
        Sta(Sub()
                Dim f As Form1 = TwoSections("Photo1")
                ' The diameter is written to the database and reloaded with Button22, so the
                ' dialog's info text can show Ø 300 mm.
                Execute(f, "UPDATE S_T SET S_PipeDia = ? WHERE S_Counter = '1'", "300")
                Click(f.Button22)
                f.UltraGridSec.ActiveRow = f.UltraGridSec.Rows(0)
                Dim opened As New List(Of String)
                Dim shown As List(Of String) = Answering(Sub() Click(f.Button39), Sub(dlg) Measure45(dlg, opened))
                ' No message box may appear while the picture is grabbed and measured.
                Assert.Empty(shown)
                ' The title pairs the dialog caption, with the grabbed file PA_TEMP.jpg, and the
                ' info label carrying the section's diameter.
                Assert.StartsWith("PhotoAssistant - PA_TEMP.jpg | Ø 300 mm", opened.Single())
            End Sub)
    End Sub

    <Fact>
    Public Sub BendAngleOfACatalogCodeFromThePhotoAssistantOrTheNumberPad()
        Sta(Sub()
                Dim f As Form1 = TwoSections("Photo2")
                Execute(f, "UPDATE S_T SET S_PipeDia = ? WHERE S_Counter = '1'", "300")
                Click(f.Button22)
                f.UltraGridSec.ActiveRow = f.UltraGridSec.Rows(0)
                Dim source As FieldInfo = GetType(Form1).GetField("source", BindingFlags.NonPublic Or BindingFlags.Instance)
                ' The form's non-public source field is replaced with a fresh read of the ini, so
                ' a NUMPAD change made on disk takes effect without a restart.
                source.SetValue(f, New Nini.Config.IniConfigSource(f.configfile)) ' the ini's [General] NUMPAD=0, as the start reads it
                Dim opened As New List(Of String)
                Answering(Sub() AddObs(f, "Miscellaneous", "Line deviates left"), Sub(dlg) Measure45(dlg, opened))
                ' With NUMPAD=0, the observation opens the measuring dialog, whose info names the
                ' BENDANGLE_DEG value.
                Assert.Contains("BENDANGLE_DEG", opened.Single())
                ' The 45° measured by Measure45 becomes the observation's Value.
                Assert.Equal("45", f.UltraGridObs.Rows(0).Cells("Value").Value.ToString)
                Click(f.Button5)

                ' NUMPAD=1 makes the same observation ask through the number pad instead, and the
                ' source is read again on the next line.
                File.WriteAllText(f.configfile, File.ReadAllText(f.configfile).Replace("NUMPAD=0", "NUMPAD=1"))
                source.SetValue(f, New Nini.Config.IniConfigSource(f.configfile))
                AddObs(f, "Miscellaneous", "Line deviates left")
                ' Last picks the newest number pad, the one this observation opened.
                Dim pad As frmNumPad = Application.OpenForms.OfType(Of frmNumPad)().Last()
                pad.TextBox1.Text = "12"
                Click(pad.ButtonOK)
                Click(f.Button5)

                ' Only LL rows are selected, in counter order, so the measured angle comes first
                ' and the typed one second.
                Dim bends As DataTable = Query(f, "SELECT SO_BendAngleDeg, SO_Text FROM SO_T WHERE SO_OpCode = 'LL' ORDER BY SO_Counter")
                Assert.Equal({"45", "12"}, bends.Rows.Cast(Of DataRow).Select(Function(r) r("SO_BendAngleDeg").ToString()).ToArray())
                ' The angle is also appended to the observation text, followed by " °".
                Assert.Equal({"Line deviates left 45 °", "Line deviates left 12 °"}, bends.Rows.Cast(Of DataRow).Select(Function(r) r("SO_Text").ToString()).ToArray())
            End Sub)
    End Sub

    <Fact>
    Public Sub ReportsWithoutALogoStillDrawTheirPhotos()
        Sta(Sub()
                Dim f As Form1 = TwoSections("Report5")
                ' The logo path points at a file that does not exist, for every standard in the
                ' loop.
                f.logo = Path.Combine(NewFolder(), "missing.jpg")
                f.UltraGridSec.ActiveRow = f.UltraGridSec.Rows(0)
                ' "" is the default standard, which the test covers alongside AC and DECH.
                For Each std As String In {"", "AC", "DECH"}
                    f.Standard = std
                    Answering(Sub() Click(f.Button23))
                    ' Page 4 must still draw at least the two photos. std is passed as the
                    ' message, so a failure names the standard.
                    Assert.True(Images(Report(f))(4) >= 2, std)
                Next
            End Sub)
    End Sub

    <Fact>
    Public Sub DechStandardDrawsItsOwnGraphAndPhotoPages()
        Sta(Sub()
                Dim f As Form1 = TwoSections("Report4")
                f.Standard = "DECH"
                ' RadioButton1 is chosen for the report, as in the first report test.
                f.RadioButton1.PerformClick()
                Answering(Sub() Click(f.Button23))
                Dim drawn As Integer() = Images(Report(f))
                Assert.Equal(5, drawn.Length)
                ' Index 4, the last of the five pages, holds the photo page's images.
                Assert.True(drawn(4) >= 3)
            End Sub)
    End Sub

End Class

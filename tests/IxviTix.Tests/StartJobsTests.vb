Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports IxviTix

''' <summary>
''' The program's start (Form1_Load: settings, licence check, language, main window) and
''' its end (Exit button), through Form1's own code as the program runs it.
''' </summary>
Public Class StartJobsTests

    ''' <summary>
    ''' Runs <paramref name="body"/> and answers every message box it shows with OK; returns their texts.
    ''' </summary>
    Private Shared Function MessagesOf(ByVal body As Action) As List(Of String)
        Dim texts As New List(Of String)
        ' Timer is the Windows Forms timer, which ticks on the message loop, so it still fires
        ' while body is blocked inside a modal message box.
        Dim t As New Timer With {.Interval = 200}
        AddHandler t.Tick, Sub()
                               ' ToArray takes a copy of OpenForms first, because closing a box
                               ' removes it from that collection while the loop would still be
                               ' walking it.
                               For Each box As Form In Application.OpenForms.Cast(Of Form)().ToArray()
                                   If box.GetType().Name = "MessageBoxForm" Then
                                       ' The box's text sits in its private msgbox_text field, so
                                       ' it is read by reflection before the box is closed.
                                       texts.Add(CStr(box.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(box)))
                                       box.Close()
                                   End If
                               Next
                           End Sub
        t.Start()
        Try
            body()
        Finally
            ' The timer is stopped in Finally, so it does not go on closing boxes for later code
            ' when body throws.
            t.Stop()
        End Try
        Return texts
    End Function

    ''' <summary>The licence warning (frmQuestion) the start left open, closed.</summary>
    Private Shared Function CloseLicenceWarning() As Boolean
        Dim found As Boolean = False
        ' ToArray copies the open warnings before they are closed; the result is True if at least
        ' one was open.
        For Each q As frmQuestion In Application.OpenForms.OfType(Of frmQuestion)().ToArray()
            found = True
            q.Close()
        Next
        Return found
    End Function

    ''' <summary>A licence file in the Resources folder beside the exe, where Checkfile looks first; Nothing removes it.</summary>
    Private Shared Sub ResourcesLicence(ByVal content As String)
        Dim path As String = IO.Path.Combine(Application.StartupPath, "Resources", "License.lic")
        If content Is Nothing Then
            ' File.Delete does not throw for a missing file, so tests can pass Nothing at their
            ' start whether or not a licence was left behind.
            File.Delete(path)
        Else
            File.WriteAllText(path, content)
        End If
    End Sub

    <Fact>
    Public Sub StartWithoutLicenceOpensTheProjectTab()
        Sta(Sub()
                ' No licence file in Resources sends the start down the unlicensed path that the
                ' assertions below expect.
                ResourcesLicence(Nothing)
                Dim f As Form1 = Nothing
                ' The start runs inside MessagesOf, so any message box it shows is answered and
                ' recorded; the test requires that there be none.
                Assert.Empty(MessagesOf(Sub() f = StartMainForm()))
                Try
                    ' settings: the ini beside the exe, copied to the Config folder
                    Assert.EndsWith("\Config\SelviNix.ini", f.configfile)
                    Dim ini As New Nini.Config.IniConfigSource(f.configfile)
                    Assert.Equal(ini.Configs("Settings").Get("ProjectPath"), f.projectpath)
                    Assert.True(Directory.Exists(f.projectpath))
                    ' licence: a request file and the warning; no standard, no licensed features
                    Assert.True(CloseLicenceWarning())
                    Dim moc As New clsMOC
                    ' The request file holds Base64 text; decrypted with clsMOC it must equal
                    ' moc.moc(), the same value RequestFileRunsUnlicensedWithTheWarning encrypts
                    ' to build such a file.
                    Assert.Equal(moc.moc(), moc.Decrypt(Convert.FromBase64String(File.ReadAllText(f.Checkfile().FullName))))
                    Assert.True(String.IsNullOrEmpty(f.Standard))
                    Assert.False(f.Button40.Visible)
                    Assert.False(f.ButtonInclination.Visible)
                    ' language and the default standard's fields
                    Assert.Equal(Globalization.CultureInfo.CurrentCulture.TwoLetterISOLanguageName, f.lang)
                    ' Without a licence the standard stays empty, and the catalog file name is the
                    ' one the tests expect as the default.
                    Assert.Equal("obs_WRC_MSCC_3.mdb", f.langSettings.SI_CatName)
                    Assert.False(String.IsNullOrEmpty(f.status.Delete))
                    ' The button caption must equal status.Delete, which shows that the language
                    ' texts were applied to the controls.
                    Assert.Equal(f.status.Delete, f.ButtonPDelete.Text)
                    ' main window
                    Assert.Equal("Project", f.UltraTabControl1.SelectedTab.Key)
                    Assert.True(f.UltraGrid1.DisplayLayout.Bands(0).Columns.Exists("Pfad"))
                Finally
                    ' Closing in Finally keeps a failed assertion from leaving the main form open
                    ' for the next test.
                    f.Close()
                End Try
            End Sub)
    End Sub

    <Fact>
    Public Sub ExitStopsGrabberAndCommLink()
        Sta(Sub()
                ResourcesLicence(Nothing)
                Dim f As Form1 = StartMainForm()
                ' The licence warning is closed first, so only the comm link and grabber remain
                ' for Exit to shut down.
                CloseLicenceWarning()
                ' the ini's DE=CS4 made the comm link with the grabber
                Dim comm As TORLATIX.WinCanCOMM_V4.WinCanCOMM = f.m_WinCanCOMM
                Assert.NotNull(comm)
                ' The comm link and grabber are both initialised first, so the Exit click has
                ' something to undo; Grabber.Init must return 0 here.
                comm.Init()
                Assert.Equal(0, f.Grabber.Init(f.picLiveVideo.Handle))
                ' After the Exit click the comm link is uninitialised, the field is set to
                ' Nothing, the grabber has lost its Initialized flag and the form is disposed.
                Click(f.Button42)
                Assert.False(comm.IsInitialized)
                Assert.Null(f.m_WinCanCOMM)
                Assert.False(f.Grabber.State.HasFlag(TORLATIX.Tech.Multimedia.enmGrabberStates.Initialized))
                Assert.True(f.IsDisposed)
            End Sub)
    End Sub

    <Fact>
    Public Sub NoLicenceFileWritesARequestFile()
        Sta(Sub()
                ResourcesLicence(Nothing)
                Dim f As Form1 = MainForm()
                ' The first call gives the request file's path; after that file is deleted, a
                ' second call must write it again at the same path.
                Dim requests As String = f.Checkfile().FullName
                File.Delete(requests)
                Dim lic As FileInfo = f.Checkfile()
                Assert.Equal(requests, lic.FullName)
                Assert.True(lic.Exists)
                ' clsMOC.check must give "3" for the request file that was just written.
                Assert.Equal("3", New clsMOC().check(lic))
            End Sub)
    End Sub

    <Fact>
    Public Sub UnreadableLicenceFileEndsTheProgramWithItsMessage()
        Sta(Sub()
                ' This content is not a licence or request file, so the start must end with the
                ' licence error message.
                ResourcesLicence("this is no licence")
                Try
                    Dim f As Form1 = MainForm()
                    ' Application.Exit in Form1_Load disposes the form while Mono's Show still goes on with it
                    Dim texts As List(Of String) = MessagesOf(Sub() Assert.Throws(Of ObjectDisposedException)(Sub() f.Show()))
                    ' (Setlanguage then runs on with the default instance made anew: its empty configfile may give a second message)
                    Assert.StartsWith("Error Reading the license file.", texts(0))
                    Assert.True(f.IsDisposed)
                Finally
                    ' The bad file is removed in Finally, so later tests do not start against it.
                    ResourcesLicence(Nothing)
                End Try
            End Sub)
    End Sub

    <Fact>
    Public Sub RequestFileRunsUnlicensedWithTheWarning()
        Sta(Sub()
                Dim moc As New clsMOC
                ' This file is built the same way as a request file: Base64 of the encrypted moc()
                ' value. The program must therefore run unlicensed, not stop.
                ResourcesLicence(Convert.ToBase64String(moc.Encrypt(moc.moc())))
                Try
                    Dim f As Form1 = MainForm()
                    f.configfile = f.checkconfig()
                    ' spell is called directly; it must show no message box, leave the licence
                    ' warning open and keep the form alive.
                    Assert.Empty(MessagesOf(Sub() f.spell()))
                    Assert.True(CloseLicenceWarning())
                    Assert.False(f.IsDisposed)
                    Assert.True(String.IsNullOrEmpty(f.Standard))
                    ' ButtonLaser stays hidden while there is no licence.
                    Assert.False(f.ButtonLaser.Visible)
                    Assert.Equal("obs_WRC_MSCC_3.mdb", f.langSettings.SI_CatName)
                    f.Dispose()
                Finally
                    ResourcesLicence(Nothing)
                End Try
            End Sub)
    End Sub

    <Fact>
    Public Sub ConfigFolderWithoutItsIniGetsTheIniAgain()
        Sta(Sub()
                Dim f As Form1 = MainForm()
                ' After the Config folder's ini is deleted, the next checkconfig call must put it
                ' back.
                File.Delete(f.checkconfig())
                Assert.True(File.Exists(f.checkconfig()))
                f.Dispose()
            End Sub)
    End Sub

    <Fact>
    Public Sub RenewalRefusedByTheLicenceServerKeepsTheRequestFile()
        Sta(Sub()
                ResourcesLicence(Nothing)
                Dim f As Form1 = MainForm()
                Dim lic As String = f.Checkfile().FullName
                Dim request As String = File.ReadAllText(lic)
                ' prolonglic must end with the refusal text in LabelTRL, in English or German, and
                ' must leave the request file's text exactly as it was.
                f.prolonglic()
                Assert.Contains(f.LabelTRL.Text, {"License was already enabled. Please check with you reseller.", "Lizenz ist bereits belegt. Bitte wenden Sie sich an Ihren WinCan - Händler."})
                Assert.Equal(request, File.ReadAllText(lic))
                f.Dispose()
            End Sub)
    End Sub

    <Fact>
    Public Sub SetlanguageTranslatesCaptionsAndStatusTexts()
        Sta(Sub()
                Dim f As Form1 = MainForm()
                f.configfile = f.checkconfig()
                ' Each Setlanguage call must show no message box and must write the chosen code
                ' into the ini's General section. Switching to "de" and back to "en" checks that
                ' captions and status texts are translated both ways.
                Assert.Empty(MessagesOf(Sub() f.Setlanguage("de")))
                Assert.Equal("de", f.lang)
                Assert.Equal("de", New Nini.Config.IniConfigSource(f.configfile).Configs("General").Get("Language"))
                Assert.Equal("Neues Projekt anlegen", f.UltraGroupBox1.Text)
                Assert.Equal("Löschen", f.status.Delete)
                Assert.Equal("Lizenz", f.GroupBox3.Text)

                Assert.Empty(MessagesOf(Sub() f.Setlanguage("en")))
                Assert.Equal("en", New Nini.Config.IniConfigSource(f.configfile).Configs("General").Get("Language"))
                Assert.Equal("Create a new Project", f.UltraGroupBox1.Text)
                Assert.Equal("Delete", f.status.Delete)
                f.Dispose()
            End Sub)
    End Sub

    <Fact>
    Public Sub SetlanguageFillsTheFieldsOfTheStandard()
        Sta(Sub()
                Dim f As Form1 = MainForm()
                f.configfile = f.checkconfig()
                ' a test's own setting of the standard, which only a licence makes in the program
                f.Standard = "Dandas"
                ' With Standard set to "Dandas", Setlanguage("dk") loads that standard's language
                ' name and catalog; any message boxes are answered but not checked.
                MessagesOf(Sub() f.Setlanguage("dk"))
                Assert.Equal("Denmark", f.langSettings.P_Language)
                Assert.Equal("obs_danish_DANDAS_2_4_6.mdb", f.langSettings.SI_CatName)
                f.Dispose()
            End Sub)
    End Sub

End Class

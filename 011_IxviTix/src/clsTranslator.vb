' Reads a language code from the INI file, or from the current culture, turns it into a column
' name of an Access table, and writes the matching strings onto controls and string fields of the
' main form. The constructor opens the INI source once. setLanguage writes a code into its General
' section, and getLanguage reads it back into the shared currentLanguage field. setCaption calls
' getLanguage, changes that field in place from a code to a column name, loads ID and text pairs
' from Translation.mdb and assigns them by ID. IBAKTranslate copies the IBAK strings already
' stored in Form1.status onto the IBAK tab and buttons, so it shows translated text only after
' setCaption has filled those fields.
Imports Nini.Config
Imports System.Data.OleDb
Imports System.Globalization

''' <summary>
''' This class is used for translating the software. In the installation Path is a Translation.mdb in which all languages are hinterlegt. If a new one is needed just add a column into the .mdb with the langauge indication (e.g. "de" for German) - in addition the xml-Files in the Resource Folders need to be updated with the new Language Indicator. The language definition is hinterlegt in the ini-File, which is read out in every change of language. If a new language has to be implemented make sure, that also in the translator mdb nothing in this column is missing.
''' </summary>
Public Class clsTranslator


    ''' <summary>
    ''' INI source opened in the constructor and shared by setLanguage and getLanguage. It stays
    ''' Nothing if opening failed, and both methods then end up in their Catch blocks.
    ''' </summary>
    Dim source As IniConfigSource

    ''' <summary>
    ''' Public table whose ID and translation columns setCaption adds only when they are missing, so
    ''' calling setCaption repeatedly never adds duplicate columns.
    ''' </summary>
    Public translationtable As New Data.DataTable("translationtable")
    ''' <summary>
    ''' Shared state with two meanings. After getLanguage it holds a two-letter code such as "de".
    ''' After setCaption's Select Case it holds a column name such as "German". For that reason
    ''' getLanguage must run again before each mapping.
    ''' </summary>
    Dim currentLanguage As String

    Dim obsCatalog As New DataTable

    ''' <summary>
    ''' Loads the INI file whose path Form1.configfile gives, so Form1 must supply that path before
    ''' the translator is created.
    ''' </summary>
    Sub New()
        Try
            source = New IniConfigSource(Form1.configfile)
        Catch ex As Exception
            ' A failure is only reported. The object is still constructed, and later language
            ' lookups fall back to the current culture.
            MessageBox.Show(ex.Message.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' Persists a language code so that getLanguage returns it on this and later runs. Only codes
    ''' listed in setCaption's Select Case pick a specific column, and any other value ends up as
    ''' English.
    ''' </summary>
    Public Sub setLanguage(ByVal language As String)
        'set the language in the initializaiton file so that the program runs in the correct language the next time
        Try
            ' Set only changes the in-memory config, and Save is what writes it to disk. Any
            ' failure, including a missing General section or a Nothing source, is swallowed
            ' silently, and the code is then not stored.
            source.Configs("General").Set("Language", language)
            source.Save()
        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Returns the code and also stores it in currentLanguage. setCaption ignores the return value
    ''' and relies only on that stored field.
    ''' </summary>
    Public Function getLanguage() As String
        'get the current language as language code from the ini-File --> langauge code defined in the mdb-translation.mdb
        Dim CI As CultureInfo = System.Globalization.CultureInfo.CurrentCulture
        ' Default taken from the current culture. For a German Windows culture this is "de", and
        ' it stays in place if the INI lookup below fails.
        currentLanguage = CI.TwoLetterISOLanguageName
        Try


            ' The culture default is kept when the General section has no Language key. In that
            ' case Get yields Nothing.
            If IsDBNull(source.Configs("General").Get("Language")) Or IsNothing(source.Configs("General").Get("Language")) = True Then
                currentLanguage = CI.TwoLetterISOLanguageName
            Else
                ' The stored code is used exactly as written, so a value such as "DE" does not
                ' match the lower-case cases in setCaption and maps to English.
                currentLanguage = source.Configs("General").Get("Language")
            End If
        Catch ex As Exception
            ' Any exception here, for example a Nothing source or a missing General section, leads
            ' back to the culture code.
            currentLanguage = CI.TwoLetterISOLanguageName
        End Try


        Return currentLanguage
    End Function

    ''' <summary>
    ''' Loads the language column from the translation database and assigns its strings by ID. Only
    ''' the "Form1" branch assigns captions. Each lookup takes captions(0), so a missing ID raises
    ''' an exception, which the outer Catch reports. Every assignment after the failing one is then
    ''' skipped.
    ''' </summary>
    Public Sub setCaption(ByVal form As String)
        'This Function sets all captions corresponding to the language

        Try

            ' This call must come before the Select Case below, because it resets currentLanguage
            ' to a code. After an earlier setCaption run the field would otherwise still hold a
            ' column name, which maps to English.
            getLanguage()


            'define contents and column of data table for language table
            Dim col1 = New DataColumn("ID")
            col1.DataType = Type.GetType("System.String")

            Dim col3 = New DataColumn("translation")
            col3.DataType = Type.GetType("System.String")

            'set data structure
            If Not translationtable.Columns.Contains("ID") Then translationtable.Columns.Add(col1)


            ' Only columns are defined here. The captions below come from translationSet and not
            ' from this table.
            If Not translationtable.Columns.Contains("translation") Then translationtable.Columns.Add(col3)

            ' Maps a code to the column name in Sheet1. For example "sv" becomes "Swedish", "ja"
            ' becomes "Japan", and "ro" or "us" becomes "English". An unknown code such as "xx"
            ' also falls to English, so a new language needs both a case here and a matching
            ' column.
            Select Case currentLanguage
                Case Is = "de", "ge", "dech" : currentLanguage = "German"
                Case Is = "en" : currentLanguage = "English"
                Case Is = "es" : currentLanguage = "Spanish"
                Case Is = "fr" : currentLanguage = "French"
                Case Is = "se", "sv" : currentLanguage = "Swedish"
                Case Is = "it" : currentLanguage = "Italian"
                Case Is = "nl", "be" : currentLanguage = "Netherlands"
                Case Is = "no" : currentLanguage = "Norway"
                Case Is = "jp", "ja" : currentLanguage = "Japan"
                Case Is = "dk", "da" : currentLanguage = "Danish"
                Case Is = "us" : currentLanguage = "English"
                Case Is = "fi" : currentLanguage = "Finland"
                Case Is = "pt", "ptbr" : currentLanguage = "PortugueseBR"
                Case Is = "pl" : currentLanguage = "Poland"
                Case Is = "tr" : currentLanguage = "Turkish"
                Case Is = "ro" : currentLanguage = "English"
                Case Is = "sl" : currentLanguage = "Slovenian"
                Case Is = "rs", "hr" : currentLanguage = "Serbia"
                Case Is = "ru" : currentLanguage = "Russia"
                Case Else : currentLanguage = "English"
            End Select

            'set the translate table from Access:

            Dim translationSet As New DataSet()
            Dim resultTable As New DataTable()


            ' Jet 4.0 expects Translation.mdb next to the executable. This provider is available
            ' only to 32-bit processes.
            Dim connString As String = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\Translation.mdb;"


            ' The column name is concatenated into the query. After the mapping above it is always
            ' one of the fixed names, for example "Select ID,German from Sheet1".
            Dim strSql As String = "Select ID," & currentLanguage & " from Sheet1"

            Dim cmd As OleDbCommand
            Dim connection As OleDbConnection
            Dim adapter As OleDbDataAdapter

            connection = New OleDbConnection(connString)
            cmd = New OleDbCommand(strSql, connection)
            adapter = New OleDbDataAdapter(cmd)

            ' If opening fails, the exception goes straight to the outer Catch and no captions
            ' change.
            connection.Open()
            Try
                ' Fill creates the table "Sheet1" in an empty DataSet, so Tables(0) below refers
                ' to it. Column 0 is ID and column 1 is the selected language.
                adapter.Fill(translationSet, "Sheet1")
            Finally
                ' The Finally releases the connection even when Fill throws. The filled DataSet
                ' stays usable afterwards because it is disconnected.
                connection.Close()
                cmd.Dispose()
                connection.Dispose()
            End Try

            ' Rows matching one ID at a time. Item(1) of the first row is always the language
            ' text, because the query returns only ID and one language column.
            Dim captions As Data.DataRow()

            captions = translationSet.Tables(0).Select("ID='ButtonExit'")

            ' The comparison is case-sensitive. A name other than "Form1" or "frmSettings" loads
            ' the table but assigns nothing.
            If form.Equals("Form1") Then

                captions = translationSet.Tables(0).Select("ID='UltraButtonOpenProject'")
                ' The assignments target Form1's default instance, so they affect only that
                ' instance and not other instances of the form.
                Form1.Button3.Text = captions(0).Item(1).ToString
                captions = translationSet.Tables(0).Select("ID='ButtonOpenProgamFolder'")
                Form1.ButtonOpenProgamFolder.Text = captions(0).Item(1).ToString
                captions = translationSet.Tables(0).Select("ID='ButtonReport'")

                captions = translationSet.Tables(0).Select("ID='ButtonStop'")

                captions = translationSet.Tables(0).Select("ID='ButtonPause'")

                captions = translationSet.Tables(0).Select("ID='ButtonRecord'")

                captions = translationSet.Tables(0).Select("ID='TabProject'")
                ' Texts on Form1.status are stored rather than shown here. Other code reads them
                ' later, and IBAKTranslate does so for the IBAK entries.
                Form1.status.Project = captions(0).Item(1).ToString

                captions = translationSet.Tables(0).Select("ID='GroupBoxCreateNewProject'")

                Form1.UltraGroupBox1.Text = captions(0).Item(1).ToString
                captions = translationSet.Tables(0).Select("ID='GroupBoxOpenExistingProject'")

                Form1.UltraGroupBox2.Text = captions(0).Item(1).ToString

                captions = translationSet.Tables(0).Select("ID='GroupBoxProjectInformation'")

                Form1.UltraGroupBox3.Text = captions(0).Item(1).ToString

                captions = translationSet.Tables(0).Select("ID='UltraGrid1Text'")

                Form1.UltraGrid1.Text = captions(0).Item(1).ToString
                captions = translationSet.Tables(0).Select("ID='UltraGrid2Text'")

                ' One translated string is shared by the contractor, client and project settings
                ' grids.
                Form1.UltraGridContractor.Text = captions(0).Item(1).ToString
                Form1.UltraGridClient.Text = captions(0).Item(1).ToString
                Form1.UltraGridPS.Text = captions(0).Item(1).ToString
                captions = translationSet.Tables(0).Select("ID='SectionGroupBox'")

                ' The same section caption is also applied to the explorer bar's collapsed area
                ' and to its groups with the keys "S" and "AO". Those keys must exist in the bar,
                ' or the lookup fails and the remaining assignments are skipped.
                Form1.UltraExpandableGroupBox1.Text = captions(0).Item(1).ToString
                Form1.UltraExplorerBar1.GroupSettings.NavigationPaneCollapsedGroupAreaText = captions(0).Item(1).ToString
                Form1.UltraExplorerBar1.Groups("S").Text = captions(0).Item(1).ToString
                Form1.UltraExplorerBar1.Groups("AO").Text = captions(0).Item(1).ToString

                captions = translationSet.Tables(0).Select("ID='InspectionGroupBox'")

                Form1.UltraExpandableGroupBox2.Text = captions(0).Item(1).ToString
                captions = translationSet.Tables(0).Select("ID='RadioButtonPrintAll'")

                Form1.RadioButton1.Text = captions(0).Item(1).ToString
                captions = translationSet.Tables(0).Select("ID='RadioButtonPrintCurrent'")

                Form1.RadioButton2.Text = captions(0).Item(1).ToString
                captions = translationSet.Tables(0).Select("ID='statusTextErrorPausingResuming'")

                ' The status-message strings for pausing, stopping, starting and grabber errors,
                ' and for recording, are stored here for later display.
                Form1.status.statusTextErrorPausingResuming = captions(0).Item(1).ToString
                captions = translationSet.Tables(0).Select("ID='statusTextErrorStopping'")

                Form1.status.statusTextErrorStopping = captions(0).Item(1).ToString
                captions = translationSet.Tables(0).Select("ID='statusTextErrorStarting'")

                Form1.status.statusTextErrorStarting = captions(0).Item(1).ToString
                captions = translationSet.Tables(0).Select("ID='statusTextErrorInitializingGrabber'")

                Form1.status.statusTextErrorInitializingGrabber = captions(0).Item(1).ToString
                captions = translationSet.Tables(0).Select("ID='statusTextRecording'")

                Form1.status.statusTextRecording = captions(0).Item(1).ToString
                captions = translationSet.Tables(0).Select("ID='statusTextRecordingPaused'")

                Form1.status.statusTextRecordingPaused = captions(0).Item(1).ToString
                captions = translationSet.Tables(0).Select("ID='GridButtonOpen'")

                Form1.status.GridButtonOpen = captions(0).Item(1).ToString
                captions = translationSet.Tables(0).Select("ID='RecordingTime'")
                Form1.status.RecordingTime = captions(0).Item(1).ToString

                captions = translationSet.Tables(0).Select("ID='GeneralPicture'")
                Form1.status.GeneralPicture = captions(0).Item(1).ToString

                captions = translationSet.Tables(0).Select("ID='ContractorName'")
                Form1.status.ContractorName = captions(0).Item(1).ToString

                captions = translationSet.Tables(0).Select("ID='ContractorStreet'")
                Form1.status.ContractorStreet = captions(0).Item(1).ToString

                captions = translationSet.Tables(0).Select("ID='ContractorPostCode'")
                Form1.status.ContractorPostCode = captions(0).Item(1).ToString

                captions = translationSet.Tables(0).Select("ID='ContractorCity'")
                Form1.status.ContractorCity = captions(0).Item(1).ToString

                captions = translationSet.Tables(0).Select("ID='ContractorTel'")
                Form1.status.ContractorTel = captions(0).Item(1).ToString

                captions = translationSet.Tables(0).Select("ID='ContractorFax'")
                Form1.status.ContractorFax = captions(0).Item(1).ToString

                captions = translationSet.Tables(0).Select("ID='ContractorMail'")
                Form1.status.ContractorMail = captions(0).Item(1).ToString

                captions = translationSet.Tables(0).Select("ID='ContractorURL'")
                Form1.status.ContractorURL = captions(0).Item(1).ToString

                captions = translationSet.Tables(0).Select("ID='ContractorResponsible'")
                Form1.status.ContractorResponsible = captions(0).Item(1).ToString

                captions = translationSet.Tables(0).Select("ID='StrPage'")
                Form1.status.StrPage = captions(0).Item(1).ToString

                captions = translationSet.Tables(0).Select("ID='ProjectPath'")
                Form1.status.ProjectPath = captions(0).Item(1).ToString

                captions = translationSet.Tables(0).Select("ID='ReportHeader'")
                Form1.status.ReportHeader = captions(0).Item(1).ToString

                captions = translationSet.Tables(0).Select("ID='ReportSectionname'")
                Form1.status.ReportSectionname = captions(0).Item(1).ToString

                captions = translationSet.Tables(0).Select("ID='ReportStreet'")
                Form1.status.ReportStreet = captions(0).Item(1).ToString

                captions = translationSet.Tables(0).Select("ID='ReportCity'")
                Form1.status.ReportCity = captions(0).Item(1).ToString

                captions = translationSet.Tables(0).Select("ID='ReportInspectionDirection'")
                Form1.status.ReportInspectionDirection = captions(0).Item(1).ToString

                captions = translationSet.Tables(0).Select("ID='ReportProfile'")
                Form1.status.ReportProfile = captions(0).Item(1).ToString

                captions = translationSet.Tables(0).Select("ID='ReportMaterial'")
                Form1.status.ReportMaterial = captions(0).Item(1).ToString

                captions = translationSet.Tables(0).Select("ID='DiskSpace'")
                Form1.status.DiskSpace = captions(0).Item(1).ToString

                captions = translationSet.Tables(0).Select("ID='ChooseCat'")
                Form1.status.chooseCategory = captions(0).Item(1).ToString

                captions = translationSet.Tables(0).Select("ID='Promotion1'")
                Form1.status.Ad = captions(0).Item(1).ToString

                captions = translationSet.Tables(0).Select("ID='DeleteQuestion'")
                Form1.status.deleteQuestion = captions(0).Item(1).ToString


                captions = translationSet.Tables(0).Select("ID='OverwriteVideo'")
                Form1.status.OverwriteVideo = captions(0).Item(1).ToString

                captions = translationSet.Tables(0).Select("ID='OverwritePhoto'")
                Form1.status.OverwritePhoto = captions(0).Item(1).ToString

                ' The License text serves both as a stored string and as GroupBox3's caption.
                captions = translationSet.Tables(0).Select("ID='License'")
                Form1.status.License = captions(0).Item(1).ToString
                Form1.GroupBox3.Text = captions(0).Item(1).ToString

                captions = translationSet.Tables(0).Select("ID='chooseDrive'")
                Form1.status.chooseDrive = captions(0).Item(1).ToString

                captions = translationSet.Tables(0).Select("ID='Drawing'")
                Form1.GroupBox6.Text = captions(0).Item(1).ToString
                Form1.CheckBox2.Text = captions(0).Item(1).ToString

                captions = translationSet.Tables(0).Select("ID='ProjectSettings'")
                Form1.UltraTabControl2.Tabs("PS").Text = captions(0).Item(1).ToString
                ' The tab keys "PS", "CL" and "CONT" must exist in UltraTabControl2. The Client
                ' text is also kept in status.
                captions = translationSet.Tables(0).Select("ID='Client'")
                Form1.UltraTabControl2.Tabs("CL").Text = captions(0).Item(1).ToString
                Form1.status.Client = captions(0).Item(1).ToString

                captions = translationSet.Tables(0).Select("ID='Contractor'")
                Form1.UltraTabControl2.Tabs("CONT").Text = captions(0).Item(1).ToString

                captions = translationSet.Tables(0).Select("ID='Delete'")
                Form1.status.Delete = captions(0).Item(1).ToString


                captions = translationSet.Tables(0).Select("ID='Datum'")
                Form1.status.Datum = captions(0).Item(1).ToString


                captions = translationSet.Tables(0).Select("ID='Projectmemo'")
                Form1.status.Projectmemo = captions(0).Item(1).ToString


                captions = translationSet.Tables(0).Select("ID='Objectref'")
                Form1.status.Objectref = captions(0).Item(1).ToString


                captions = translationSet.Tables(0).Select("ID='LabelPStatus'")
                Form1.status.LabelPStatus = captions(0).Item(1).ToString


                captions = translationSet.Tables(0).Select("ID='InspectionReport'")
                Form1.status.InspectionReport = captions(0).Item(1).ToString
                captions = translationSet.Tables(0).Select("ID='ViewerExport'")
                Form1.status.ViewerExport = captions(0).Item(1).ToString
                Form1.GroupBox7.Text = captions(0).Item(1).ToString
                captions = translationSet.Tables(0).Select("ID='ContentPage'")
                Form1.status.ContentPage = captions(0).Item(1).ToString

                captions = translationSet.Tables(0).Select("ID='PleaseWait'")
                Form1.status.PleaseWait = captions(0).Item(1).ToString


                captions = translationSet.Tables(0).Select("ID='RenameProject'")
                Form1.status.RenameProject = captions(0).Item(1).ToString

                captions = translationSet.Tables(0).Select("ID='Failure'")
                Form1.status.Failure = captions(0).Item(1).ToString


                captions = translationSet.Tables(0).Select("ID='Success'")
                Form1.status.Success = captions(0).Item(1).ToString

                captions = translationSet.Tables(0).Select("ID='QuestionDelete'")
                Form1.status.QuestionDelete = captions(0).Item(1).ToString


                captions = translationSet.Tables(0).Select("ID='LeavingProject'")
                Form1.status.LeavingProject = captions(0).Item(1).ToString


                captions = translationSet.Tables(0).Select("ID='LeavingProjectVideoStillOn'")
                Form1.status.LeavingProjectVideoStillOn = captions(0).Item(1).ToString


                captions = translationSet.Tables(0).Select("ID='LicenseCode'")
                Form1.status.LicenseCode = captions(0).Item(1).ToString


                captions = translationSet.Tables(0).Select("ID='ChooseSat'")
                Form1.status.chooseSat = captions(0).Item(1).ToString

                captions = translationSet.Tables(0).Select("ID='inclinationpercent'")
                Form1.status.inclinationpercent = captions(0).Item(1).ToString

                captions = translationSet.Tables(0).Select("ID='inclinationcurve'")
                Form1.status.inclinationcurve = captions(0).Item(1).ToString


                ' CheckBox3 takes the row still held in captions, which at this point is the
                ' 'inclinationcurve' lookup.
                Form1.CheckBox3.Text = captions(0).Item(1).ToString
                captions = translationSet.Tables(0).Select("ID='Distance'")
                Form1.status.Distance = captions(0).Item(1).ToString


                captions = translationSet.Tables(0).Select("ID='inclinationabs'")
                Form1.status.inclinationabs = captions(0).Item(1).ToString

                captions = translationSet.Tables(0).Select("ID='OPCode'")
                Form1.CheckBoxOpCode.Text = captions(0).Item(1).ToString


                captions = translationSet.Tables(0).Select("ID='SelectDevices'")
                Form1.Button51.Text = captions(0).Item(1).ToString

                captions = translationSet.Tables(0).Select("ID='DeviceConfig'")
                Form1.Button52.Text = captions(0).Item(1).ToString

                captions = translationSet.Tables(0).Select("ID='DeviceConfigExpert'")
                Form1.Button38.Text = captions(0).Item(1).ToString

                captions = translationSet.Tables(0).Select("ID='TextColorSettings'")
                Form1.Button53.Text = captions(0).Item(1).ToString

                captions = translationSet.Tables(0).Select("ID='Deviceconfignew'")
                Form1.Button37.Text = captions(0).Item(1).ToString

                captions = translationSet.Tables(0).Select("ID='IBAKAutoFocusOff'")
                Form1.status.IBAKAutoFocusOff = captions(0).Item(1).ToString

                captions = translationSet.Tables(0).Select("ID='IBAKAutoFocusOn'")
                Form1.status.IBAKAutoFocusOn = captions(0).Item(1).ToString

                captions = translationSet.Tables(0).Select("ID='IBAKCameraControl'")
                Form1.status.IBAKCameraControl = captions(0).Item(1).ToString

                captions = translationSet.Tables(0).Select("ID='IBAKCameraHome'")
                Form1.status.IBAKCameraHome = captions(0).Item(1).ToString

                captions = translationSet.Tables(0).Select("ID='IBAKCrackWidthMeasurement '")
                Form1.status.IBAKCrackWidthMeasurement = captions(0).Item(1).ToString

                captions = translationSet.Tables(0).Select("ID='IBAKDiameterMeasurement'")
                Form1.status.IBAKDiameterMeasurement = captions(0).Item(1).ToString

                captions = translationSet.Tables(0).Select("ID='IBAKFocusMinus'")
                Form1.status.IBAKFocusMinus = captions(0).Item(1).ToString

                captions = translationSet.Tables(0).Select("ID='IBAKFocusPlus'")
                Form1.status.IBAKFocusPlus = captions(0).Item(1).ToString

                captions = translationSet.Tables(0).Select("ID='IBAKFullControl'")
                Form1.status.IBAKFullControl = captions(0).Item(1).ToString

                captions = translationSet.Tables(0).Select("ID='IBAKLaserStatusOFF'")
                Form1.status.IBAKLaserStatusOFF = captions(0).Item(1).ToString

                captions = translationSet.Tables(0).Select("ID='IBAKLaserStatusON'")
                Form1.status.IBAKLaserStatusON = captions(0).Item(1).ToString

                captions = translationSet.Tables(0).Select("ID='IBAKShutterDefault'")
                Form1.status.IBAKShutterDefault = captions(0).Item(1).ToString

                captions = translationSet.Tables(0).Select("ID='IBAKShutterMinus'")
                Form1.status.IBAKShutterMinus = captions(0).Item(1).ToString

                captions = translationSet.Tables(0).Select("ID='IBAKShutterPlus'")
                Form1.status.IBAKShutterPlus = captions(0).Item(1).ToString

                captions = translationSet.Tables(0).Select("ID='IBAKTrackingStatusOff'")
                Form1.status.IBAKTrackingStatusOff = captions(0).Item(1).ToString

                captions = translationSet.Tables(0).Select("ID='IBAKTrackingStatusOn'")
                Form1.status.IBAKTrackingStatusOn = captions(0).Item(1).ToString

                captions = translationSet.Tables(0).Select("ID='IBAKVersion'")
                Form1.status.IBAKVersion = captions(0).Item(1).ToString

                captions = translationSet.Tables(0).Select("ID='IBAKZoomMinus'")
                Form1.status.IBAKZoomMinus = captions(0).Item(1).ToString

                captions = translationSet.Tables(0).Select("ID='IBAKZoomPlus'")
                Form1.status.IBAKZoomPlus = captions(0).Item(1).ToString

                captions = translationSet.Tables(0).Select("ID='IBAKLightControl'")
                Form1.status.IBAKLightControl = captions(0).Item(1).ToString

                captions = translationSet.Tables(0).Select("ID='IBAKCameraModePanTilt'")
                Form1.status.IBAKCameraModePanTilt = captions(0).Item(1).ToString

                captions = translationSet.Tables(0).Select("ID='IBAKCameraModeUpDown'")
                Form1.status.IBAKCameraModeUpDown = captions(0).Item(1).ToString

                ' This runs only after every IBAK field on status has been assigned above, because
                ' IBAKTranslate reads those fields instead of querying the table.
                IBAKTranslate()

            ElseIf form.Equals("frmSettings") Then
                captions = translationSet.Tables(0).Select("ID='ButtonToolReports'")


            End If

        Catch ex As Exception
            ' Any failure, such as a missing database, a missing column for the mapped language or
            ' a missing ID row, is shown as a message box, and the captions assigned so far
            ' remain.
            MessageBox.Show(ex.Message.ToString)
        End Try

    End Sub
    ''' <summary>
    ''' Copies the IBAK strings from Form1.status onto the IBAK tab pages, buttons and label. Before
    ''' setCaption has run, it copies whatever those fields already hold.
    ''' </summary>
    Public Sub IBAKTranslate()
        Try
            ' Tab pages are looked up by name. If a name is missing, the lookup yields Nothing,
            ' and the exception is swallowed below, which skips the remaining assignments.
            Form1.TabControlIBAK.TabPages("TabPage2").Text = Form1.status.IBAKCameraControl
            Form1.TabControlIBAK.TabPages("TabPage4").Text = Form1.status.IBAKVersion
            Form1.TabControlIBAK.TabPages("TabPage5").Text = Form1.status.IBAKFullControl
            ' The Off variants for laser, auto focus and tracking are applied here. The On
            ' variants are set on status by setCaption but are not used in this method.
            Form1.Button61.Text = Form1.status.IBAKLaserStatusOFF
            Form1.Button70.Text = Form1.status.IBAKCameraHome
            Form1.Button71.Text = Form1.status.IBAKZoomPlus
            Form1.Button72.Text = Form1.status.IBAKZoomMinus
            Form1.Button74.Text = Form1.status.IBAKFocusPlus
            Form1.Button73.Text = Form1.status.IBAKFocusMinus
            Form1.Button77.Text = Form1.status.IBAKShutterPlus
            Form1.Button76.Text = Form1.status.IBAKShutterMinus
            Form1.Button64.Text = Form1.status.IBAKDiameterMeasurement
            Form1.Button63.Text = Form1.status.IBAKCrackWidthMeasurement
            ' Label1 is the only label in this method, and it shows the light control text.
            Form1.Label1.Text = Form1.status.IBAKLightControl
            Form1.Button75.Text = Form1.status.IBAKAutoFocusOff
            Form1.Button59.Text = Form1.status.IBAKShutterDefault
            Form1.Button82.Text = Form1.status.IBAKTrackingStatusOff
        Catch ex As Exception

        End Try

    End Sub
End Class

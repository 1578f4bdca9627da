' Drives a step-by-step drill-down for choosing an observation code from the catalog in `cat`,
' shown one level at a time in UltraGridCV. Each call to getBaseCodes reads the form-level counter
' `stephirarchy` to decide how to interpret the key it receives. The levels run from code class,
' to base code, to first-level and second-level CharExt entries, and finally to parameter entry. A
' call records the key in `stepguid` at the index for its level, rebuilds a Value/Key table for
' the grid, and advances `stephirarchy` so the next key is looked up one level deeper. When a leaf
' is reached, the parameters are set up and assignObsCode writes the resulting code, text and
' pre-text into `CObs`.
#Region "Imports"

Imports System.Xml.XPath
Imports System.Drawing.Printing

Imports Infragistics.Win
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinToolbars

Imports TORLATIX.Data.Standards
Imports TORLATIX.PhotoAssistant
Imports TORLATIX.WinCANCOMM.V4
Imports TORLATIX.Tech.CS
Imports Nini.Config
Imports Nini.Ini
Imports System.Windows.Forms

#End Region

Partial Public Class Form1
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' UltraGrid5, UltraGrid6 and UltraGrid4 share the same keyboard handling, passing the sender
    ''' and event unchanged to gridnavigation.
    ''' </summary>
    Private Sub UltraGrid5_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles UltraGrid5.KeyDown
        gridnavigation(sender, e)
    End Sub

    Private Sub UltraGrid6_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles UltraGrid6.KeyDown
        gridnavigation(sender, e)
    End Sub

    Private Sub UltraGrid4_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles UltraGrid4.KeyDown
        gridnavigation(sender, e)
    End Sub


    ''' <summary>
    ''' Works as a state machine keyed on stephirarchy, and the caller must not change that counter
    ''' between calls. In each branch, laststep is set to the level, keyguid is stored at
    ''' stepguid(level - 1), and the catalog is searched again from cat.CodeClasses(). The branch
    ''' either binds the next list or hands off to parameter entry. Levels 3 to 5 scan every code
    ''' class and base code rather than following the stored path, so the key is matched wherever it
    ''' appears.
    ''' </summary>
    Public Sub getBaseCodes(ByVal keyguid As Guid)

        Try
            ' p_keyguid always holds the most recent key, whatever the level.
            p_keyguid = keyguid


            ' At level 1 the key is only recorded and never used for lookup: all code classes are
            ' listed as the first choice.
            If stephirarchy = 1 Then
                laststep = 1
                ' ReDim without Preserve discards any earlier path, so stepguid restarts as a
                ' single element holding this key.
                ReDim stepguid(0)
                stepguid(stepguid.Length - 1) = keyguid

                'Erste Ebene von Kategorie
                Dim _codeClasses() As CodeClass
                _codeClasses = cat.CodeClasses()
                Dim _table As DataTable
                _table = New DataTable()
                Dim a As DataColumn = New DataColumn("Value")
                _table.Columns.Add(a)

                'Add the guid column to the table.
                Dim guidColumn As New DataColumn("Key")
                ' The Key column is typed as Guid so the stored keys keep their type. It is hidden
                ' below, leaving only Value visible.
                guidColumn.DataType = System.Type.GetType("System.Guid")
                _table.Columns.Add(guidColumn)

                'Insert DataTable content and bind the grid
                Dim eintrag As DataRow
                ' Clears the accumulated code so that the parts appended at levels 3 and 4 start
                ' from empty for a new selection.
                CObs.ObsCode = ""

                For Each item As CodeClass In _codeClasses
                    eintrag = _table.NewRow()
                    eintrag.Item("Value") = item.Item
                    eintrag.Item("Key") = item.Key
                    _table.Rows.Add(eintrag)
                Next

                ' AcceptChanges marks the new rows as unchanged before the table is bound as the
                ' grid's DataSource.
                _table.AcceptChanges()
                UltraGridCV.DataSource = _table
                UltraGridCV.DisplayLayout.Bands(0).Columns("Key").Hidden = True
                UltraGridCV.DisplayLayout.Bands(0).Columns("Value").Header.Caption = status.chooseCategory
                UltraGridCV.DisplayLayout.Bands(0).Columns("Value").Header.Appearance.BackColor = Color.FromArgb(255, 191, 219, 255)
                UltraGridCV.DisplayLayout.Bands(0).ColHeaderLines = 2

                ultragridCVLayout(1)
                ' The next call will treat its key as a code class Key.
                stephirarchy = 2
            ElseIf stephirarchy = 2 Then
                Debug.WriteLine(keyguid.ToString)
                Debug.WriteLine(stephirarchy)

                Debug.WriteLine("-----------------")
                laststep = 2
                ' ReDim Preserve both grows and truncates the array. If stepguid held four entries
                ' from a deeper earlier path, it is cut to two: index 0 is kept and index 1 is
                ' overwritten with this key.
                ReDim Preserve stepguid(1)
                stepguid(stepguid.Length - 1) = keyguid
                ButtonBack.Visible = True


                'zweite Ebene Code
                Dim _codeClasses() As CodeClass
                _codeClasses = cat.CodeClasses()

                Dim _table As DataTable
                _table = New DataTable()
                Dim a As DataColumn = New DataColumn("Value")
                _table.Columns.Add(a)

                'Add the guid column to the table.
                Dim guidColumn As New DataColumn("Key")
                guidColumn.DataType = System.Type.GetType("System.Guid")
                _table.Columns.Add(guidColumn)

                'Insert DataTable content and bind the grid
                Dim eintrag As DataRow

                Dim category As String
                category = ""

                For Each item As CodeClass In _codeClasses
                    ' Only the code class whose Key equals keyguid contributes rows. Its Item
                    ' becomes the column caption. If nothing matches, the grid is bound empty with
                    ' an empty caption, yet the step still advances to 3.
                    If item.Key = keyguid Then
                        category = item.Item.ToString
                        Dim baseCodeList() As BaseCode
                        baseCodeList = item.BaseCodes()
                        For Each baseCodeEntry As BaseCode In baseCodeList
                            ' If the class has exactly one base code and its ItemEx is one of the
                            ' two virtual labels, that level is skipped. The counter is forced to
                            ' 3 and the method recurses with the base code's key, which the
                            ' recursive call stores at stepguid(2). Exit Sub then prevents this
                            ' level's table from ever being bound. A single base code with any
                            ' other ItemEx is listed normally.
                            If baseCodeList.Length = 1 And (baseCodeEntry.ItemEx = "Virtual Base Code" Or baseCodeEntry.ItemEx = "Virtual Base Code (A)") Then
                                stephirarchy = 3
                                getBaseCodes(baseCodeEntry.Key)
                                Exit Sub
                            Else
                                eintrag = _table.NewRow()
                                eintrag.Item("Value") = baseCodeEntry.Item
                                eintrag.Item("Key") = baseCodeEntry.Key
                                _table.Rows.Add(eintrag)
                            End If

                        Next
                    End If
                Next
                _table.AcceptChanges()
                UltraGridCV.DataSource = _table
                ultragridCVLayout(1)
                UltraGridCV.DisplayLayout.Bands(0).Columns("Value").Header.Caption = category
                UltraGridCV.DisplayLayout.Bands(0).Columns("Value").Header.Appearance.BackColor = Color.FromArgb(255, 191, 219, 255)
                ' The header here gets three lines, compared with two at level 1.
                UltraGridCV.DisplayLayout.Bands(0).ColHeaderLines = 3

                stephirarchy = 3

            ElseIf stephirarchy = 3 Then
                Debug.WriteLine(keyguid.ToString)
                Debug.WriteLine(stephirarchy)

                Debug.WriteLine("-----------------")

                laststep = 3
                ReDim Preserve stepguid(2)
                stepguid(stepguid.Length - 1) = keyguid

                'dritte Ebene Char
                Dim _codeClasses() As CodeClass
                _codeClasses = cat.CodeClasses()


                Dim _table As DataTable
                _table = New DataTable()
                Dim a As DataColumn = New DataColumn("Value")
                _table.Columns.Add(a)

                'Add the guid column to the table.
                Dim guidColumn As New DataColumn("Key")
                guidColumn.DataType = System.Type.GetType("System.Guid")
                _table.Columns.Add(guidColumn)

                ' Every base code of every class is compared with keyguid. Only a match does any
                ' work.
                For Each CC As CodeClass In _codeClasses
                    Dim baseCodeList() As BaseCode
                    baseCodeList = CC.BaseCodes()
                    For Each bc As BaseCode In baseCodeList
                        If bc.Key = keyguid Then
                            ' A base code with CharExts is listed and its Code is appended to
                            ' CObs.ObsCode. If CharExtCount is positive but CharExts() returns an
                            ' empty array, the code is still appended, but the grid is not rebound
                            ' and stephirarchy stays at 3.
                            If bc.CharExtCount > 0 Then
                                'Insert DataTable content and bind the grid
                                Dim eintrag As DataRow
                                Dim extCount As Integer
                                Dim charExtList() As CharExt
                                charExtList = bc.CharExts()
                                extCount = charExtList.Length
                                If extCount > 0 Then

                                    For i As Integer = 0 To charExtList.Length - 1

                                        eintrag = _table.NewRow()
                                        eintrag.Item("Value") = charExtList(i).Item
                                        eintrag.Item("Key") = charExtList(i).Key
                                        _table.Rows.Add(eintrag)


                                    Next
                                    _table.AcceptChanges()

                                    UltraGridCV.DataSource = _table


                                    ultragridCVLayout(1)

                                    ' The caption is Code, " - ", the class Item, a line break,
                                    ' then "-" and ItemEx. For example, Code "X", class "Y" and
                                    ' ItemEx "Z" give "X - Y" over "-Z".
                                    UltraGridCV.DisplayLayout.Bands(0).Columns("Value").Header.Caption = bc.Code + " - " + CC.Item.ToString + vbCrLf + "-" + bc.ItemEx
                                    UltraGridCV.DisplayLayout.Bands(0).Columns("Value").Header.Appearance.BackColor = Color.FromArgb(255, 191, 219, 255)
                                    UltraGridCV.DisplayLayout.Bands(0).ColHeaderLines = 3

                                    stephirarchy = 4

                                End If
                                CObs.ObsCode = CObs.ObsCode + bc.Code
                            Else
                                ' A base code with no CharExts is a leaf and goes straight to
                                ' parameter setup. UltraGridObs.Text is assigned both before and
                                ' after InitializeParametersBaseCode, so assignObsCode always
                                ' receives the class-and-item text. The step then jumps to 6.
                                Dim codeParams() As Param
                                codeParams = bc.Params
                                UltraGridObs.Text = CC.Item.ToString + vbCrLf + " - " + bc.Item + vbCrLf
                                InitializeParametersBaseCode(bc, codeParams)
                                UltraGridObs.Text = CC.Item.ToString + vbCrLf + " - " + bc.Item + vbCrLf
                                assignObsCode(bc.ObsText, bc.Code, UltraGridObs.Text)
                                stephirarchy = 6
                                ' Exit For leaves only the base-code loop; the outer loop
                                ' continues through the remaining code classes.
                                Exit For
                            End If

                        End If
                    Next

                Next


            ElseIf stephirarchy = 4 Then
                Debug.WriteLine(keyguid.ToString)
                Debug.WriteLine(stephirarchy)

                Debug.WriteLine("-----------------")


                laststep = 4
                ReDim Preserve stepguid(3)
                stepguid(stepguid.Length - 1) = keyguid

                'vierte Ebene Char
                Dim _codeClasses() As CodeClass
                _codeClasses = cat.CodeClasses()


                Dim _table As DataTable
                _table = New DataTable()
                Dim a As DataColumn = New DataColumn("Value")
                _table.Columns.Add(a)

                'Add the guid column to the table.
                Dim guidColumn As New DataColumn("Key")
                guidColumn.DataType = System.Type.GetType("System.Guid")
                _table.Columns.Add(guidColumn)

                ' Searches for a first-level CharExt with the given key under every base code of
                ' every class.
                For Each CC As CodeClass In _codeClasses
                    Dim baseCodeList() As BaseCode
                    baseCodeList = CC.BaseCodes()
                    For Each bc As BaseCode In baseCodeList
                        If bc.CharExtCount > 0 Then
                            Dim extCount As Integer
                            Dim charExtList() As CharExt
                            charExtList = bc.CharExts()
                            extCount = charExtList.Length
                            If extCount > 0 Then
                                For i As Integer = 0 To charExtList.Length - 1
                                    If charExtList(i).Key = keyguid Then

                                        ' A CharExt with its own children is listed, moving the
                                        ' step to 5, and its Code is appended to the accumulated
                                        ' ObsCode. Without children it is a leaf: parameters are
                                        ' set up and the step jumps to 6.
                                        If charExtList(i).CharExts.Length > 0 Then
                                            Dim chars() As CharExt
                                            chars = charExtList(i).CharExts()
                                            For Each charExtEntry As CharExt In chars
                                                'Insert DataTable content and bind the grid
                                                Dim eintrag As DataRow
                                                eintrag = _table.NewRow()
                                                eintrag.Item("Value") = charExtEntry.Item
                                                eintrag.Item("Key") = charExtEntry.Key
                                                _table.Rows.Add(eintrag)
                                            Next
                                            _table.AcceptChanges()
                                            UltraGridCV.DataSource = _table
                                            ultragridCVLayout(1)


                                            UltraGridCV.DisplayLayout.Bands(0).Columns("Value").Header.Caption = CC.Item.ToString + vbCrLf + "-" + bc.ItemEx + vbCrLf + "--" + charExtList(i).ItemEx.ToString
                                            UltraGridCV.DisplayLayout.Bands(0).Columns("Value").Header.Appearance.BackColor = Color.FromArgb(255, 191, 219, 255)
                                            ' The caption spans three lines (class, base code
                                            ' ItemEx, CharExt ItemEx), and four header lines are
                                            ' reserved for it.
                                            UltraGridCV.DisplayLayout.Bands(0).ColHeaderLines = 4

                                            stephirarchy = 5
                                            CObs.ObsCode = CObs.ObsCode + charExtList(i).Code

                                        Else
                                            Dim codeParams() As Param
                                            codeParams = charExtList(i).Params
                                            UltraGridObs.Text = CC.Item.ToString + vbCrLf + "-" + bc.Item + vbCrLf + "--" + charExtList(i).Item.ToString
                                            InitializeParametersExt(charExtList(i), codeParams)
                                            ' The pre-text given to assignObsCode stops at the
                                            ' base code Item. It leaves out the CharExt Item that
                                            ' UltraGridObs.Text shows.
                                            assignObsCode(charExtList(i).ObsText, charExtList(i).Code, CC.Item.ToString + vbCrLf + "-" + bc.Item)
                                            stephirarchy = 6
                                        End If
                                    End If
                                Next

                            End If
                        End If

                    Next

                Next


            ElseIf stephirarchy = 5 Then
                ' Matches a second-level CharExt by key. This branch never rebinds the grid; it
                ' only sets up parameters or does nothing.
                Debug.WriteLine(keyguid.ToString)
                Debug.WriteLine(stephirarchy)

                Debug.WriteLine("-----------------")

                laststep = 5
                ReDim Preserve stepguid(4)
                stepguid(stepguid.Length - 1) = keyguid

                'fünfte Ebene Char
                Dim _codeClasses() As CodeClass
                _codeClasses = cat.CodeClasses()


                Dim _table As DataTable
                _table = New DataTable()
                Dim a As DataColumn = New DataColumn("Value")
                _table.Columns.Add(a)

                'Add the guid column to the table.
                Dim guidColumn As New DataColumn("Key")
                guidColumn.DataType = System.Type.GetType("System.Guid")
                _table.Columns.Add(guidColumn)

                For Each CC As CodeClass In _codeClasses
                    Dim baseCodeList() As BaseCode
                    baseCodeList = CC.BaseCodes()
                    For Each bc As BaseCode In baseCodeList
                        If bc.CharExtCount > 0 Then
                            Dim extCount As Integer
                            Dim charExtList() As CharExt
                            charExtList = bc.CharExts()
                            extCount = charExtList.Length
                            If extCount > 0 Then
                                For i As Integer = 0 To charExtList.Length - 1
                                    If charExtList(i).CharExts.Length > 0 Then
                                        Dim chars() As CharExt
                                        chars = charExtList(i).CharExts()
                                        For Each charExtEntry As CharExt In chars
                                            If charExtEntry.Key = keyguid Then
                                                ' An entry that still has children continues only
                                                ' under the "Dandas" standard and only when it has
                                                ' Params. Otherwise nothing happens, and
                                                ' stephirarchy stays at 5 even though laststep and
                                                ' stepguid were already updated.
                                                If charExtEntry.CharExts.Length > 0 Then
                                                    If Standard = "Dandas" And charExtEntry.Params().Length > 0 Then
                                                        Dim codeParams() As Param
                                                        codeParams = charExtEntry.Params
                                                        InitializeParametersExt(charExtEntry, codeParams)
                                                        ' Here parameters are initialised before the text is
                                                        ' set. The text names the parent CharExt's Item, not
                                                        ' the matched entry.
                                                        UltraGridObs.Text = CC.Item.ToString + vbCrLf + "-" + bc.Item + vbCrLf + "--" + charExtList(i).Item.ToString
                                                        assignObsCode(charExtEntry.ObsText, charExtEntry.Code, UltraGridObs.Text)
                                                        stephirarchy = 6
                                                    Else
                                                    End If
                                                Else
                                                    Dim codeParams() As Param
                                                    codeParams = charExtEntry.Params
                                                    InitializeParametersExt(charExtEntry, codeParams)
                                                    ' A leaf second-level entry always proceeds to
                                                    ' parameter setup and step 6, whatever the standard.
                                                    UltraGridObs.Text = CC.Item.ToString + vbCrLf + "-" + bc.Item + vbCrLf + "--" + charExtList(i).Item.ToString
                                                    assignObsCode(charExtEntry.ObsText, charExtEntry.Code, UltraGridObs.Text)
                                                    stephirarchy = 6
                                                End If
                                            End If
                                        Next

                                    End If
                                Next

                            End If
                        End If

                    Next

                Next


            ElseIf stephirarchy = 6 Then
                Debug.WriteLine(keyguid.ToString)
                Debug.WriteLine(stephirarchy)
                Debug.WriteLine("-----------------")

                ' At level 6 the key is stored at stepguid(5) and control passes to nextfield(0).
                ' stephirarchy is left at 6, so further calls land here again.
                laststep = 6
                ReDim Preserve stepguid(5)
                stepguid(stepguid.Length - 1) = keyguid
                nextfield(0)

            End If

        Catch ex As Exception
            ' Any exception is logged with its caller and a generic message is shown. Changes made
            ' to stepguid, laststep or the grid before the failure are not undone.
            log.WriteToErrorLog(ex.Message, log.WhoCalledMe(), "Error Information.")
            MessageBox.Show("error  getBaseCodes")
        End Try

    End Sub


    ''' <summary>
    ''' Writes the final observation into CObs, and the result depends on Standard. For the
    ''' standards listed, ObsCode is replaced by obsCode, and an empty ObsText falls back to the
    ''' code. For all others, obsCode is appended to the code built up at levels 3 and 4, and
    ''' ObsText is copied even if empty. For example, if level 3 appended "A" and the leaf code is
    ''' "B", a listed standard gives "B" and any other standard gives "AB".
    ''' </summary>
    Public Sub assignObsCode(ByVal ObsText As String, ByVal obsCode As String, ByVal ObsPreText As String)
        ' Standard is matched by exact string equality against each listed name.
        If Standard = "ISY_XML" Or Standard = "TV3" Or Standard = "SERB" Or Standard = "DWA149" Or Standard = "ISY96" Or Standard = "DECH" Or Standard = "WRC3" Or Standard = "ENITA" Or Standard = "NEN" Or Standard = "NORVAR" Or Standard = "ENFR" Or Standard = "EN13508_Spain" Or Standard = "PES" Or Standard = "Dandas" Or Standard = "ENSLOV" Or Standard = "AZL" Then
            If ObsText = "" Then
                CObs.ObsText = obsCode
                CObs.ObsCode = obsCode
                CObs.ObsPreText = ObsPreText
            Else
                CObs.ObsText = ObsText
                CObs.ObsCode = obsCode
                CObs.ObsPreText = ObsPreText
            End If
        Else
            CObs.ObsText = ObsText
            CObs.ObsCode = CObs.ObsCode + obsCode
            CObs.ObsPreText = ObsPreText
        End If


    End Sub


#Region "Parameters"

    ''' <summary>
    ''' Passes the base code's Code and ObsText, along with its parameters, to initializeParameters.
    ''' </summary>
    Private Sub InitializeParametersBaseCode(ByVal baseCodeEntry As BaseCode, ByVal _params() As Param)
        Me.initializeParameters(baseCodeEntry.Code, baseCodeEntry.ObsText, _params)

    End Sub


    ''' <summary>
    ''' Does the same for a CharExt at either level, so both leaf kinds reach one shared parameter
    ''' setup.
    ''' </summary>
    Private Sub InitializeParametersExt(ByVal charExtEntry As CharExt, ByVal _params() As Param)

        Me.initializeParameters(charExtEntry.Code, charExtEntry.ObsText, _params)

    End Sub

#End Region


End Class

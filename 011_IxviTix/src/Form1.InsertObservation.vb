' Saves one pipe-inspection observation from the form into the project's Access database and then
' refreshes the view. insertObservation reads the selected section row and every row of the
' observation grid into local values. For normal entries it fills the @-placeholders of the
' template text in CObs.ObsText with those values, in the wording of the active Standard. It then
' either updates an existing SO_T row or inserts a new one, writes the section length to S_T,
' reloads the project and restores the grid selection. Every SQL statement goes through
' CreateCommand, which binds the values to the "?" markers strictly by position, so each values
' array must follow its column list exactly.
Imports System.Data.OleDb
Imports TORLATIX.Tech.BaseStandards


Imports TORLATIX.Data.Enumerations
Imports TORLATIX.Tech.CS
Imports Infragistics.Win.UltraWinToolbars
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinTabControl
Imports Infragistics.Win.UltraWinExplorerBar
Imports Infragistics.Win.UltraWinEditors
Imports System.Data.Sql
Imports TORLATIX.Tech.CS.csProject
Imports System


Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds and stores one observation for the active section. JOBS = 1 takes the code and text
    ''' from Label3 as free text and skips all placeholder filling; the default 0 uses the code and
    ''' template from CObs. SO_Insp_ID is written to SO_Inspecs_ID on insert, and dbname names the
    ''' database file under currentproject\DB. The method relies on form state set elsewhere: CObs,
    ''' Standard, UpdateIndicator, SaveRemark, SO_ContinousDefect, CDCloseNr, cpString, jointcounter
    ''' and p_keyguid.
    ''' </summary>
    Sub insertObservation(ByVal dbpath As String, ByVal dbname As String, ByVal SO_Insp_ID As String, Optional ByVal JOBS As Integer = 0)

        ' Any exception escaping the inner handlers lands in the outer Catch, which only logs it.
        ' In that case nothing after the failing step runs, including the reload and the UI
        ' restore at the end.
        Try
            If JOBS = 1 Then
                CObs.ObsCode = "FREET"
                ' An empty Label3 makes Substring(-1, 1) throw, so the whole call is logged and
                ' nothing is saved. A text ending in A, B or C extends the code: for example, "...
                ' B" gives "FREETB".
                If Label3.Text.Substring(Label3.Text.Length - 1, 1) = "A" Or Label3.Text.Substring(Label3.Text.Length - 1, 1) = "B" Or Label3.Text.Substring(Label3.Text.Length - 1, 1) = "C" Then
                    'If Norsok then change opcode for JOBs and add CtrlA oder CtrlB to the end of the remark
                    CObs.ObsCode = "FREET" & Label3.Text.Substring(Label3.Text.Length - 1, 1)
                End If

                ' The whole Label3 text, suffix letter included, becomes the observation text.
                ' Because the JOBS = 1 path skips substitution, this text is stored as typed.
                CObs.ObsText = Label3.Text

                ' Label3 is cleared once its text has been copied into CObs.
                Label3.Text = "-"
            End If
            ' These three values describe the first child row of the section. Together with
            ' UpdateIndicator at the update-or-insert test further down, they decide whether an
            ' existing row is overwritten or a new one is added.
            Dim activAtJoint As String = ""
            Dim activSymbol1 As Integer = 0
            Dim activJointcode As String = ""

            ' When the user has an observation (child) row selected, the work is done on its
            ' parent section. That parent is collapsed and its index is stored in activerow, so it
            ' can be reselected after the reload.
            If UltraGridSec.ActiveRow.HasParent(UltraGridSec.ActiveRow.Band.ParentBand) Then
                UltraGridSec.Rows(UltraGridSec.ActiveRow.ParentRow.Index).Expanded = False
                activerow = UltraGridSec.ActiveRow.ParentRow.Index
                Try
                    ' If the section has no observations, Rows(0) throws and the Catch swallows
                    ' it. activSymbol1 then stays at the count read so far (0) and activAtJoint
                    ' stays "", which leads to an insert.
                    activSymbol1 = UltraGridSec.DisplayLayout.Rows(UltraGridSec.ActiveRow.ParentRow.Index).ChildBands(0).Rows.Count
                    activAtJoint = UltraGridSec.DisplayLayout.Rows(UltraGridSec.ActiveRow.ParentRow.Index).ChildBands(0).Rows(0).Cells("SO_Text").Text
                    activJointcode = UltraGridSec.DisplayLayout.Rows(UltraGridSec.ActiveRow.ParentRow.Index).ChildBands(0).Rows(0).Cells("SO_ID").Text
                    ' In edit mode the SO_ID of the selected observation row is used instead of
                    ' the first child's, so the UPDATE targets that row.
                    If UpdateIndicator = 1 Then
                        activJointcode = UltraGridSec.ActiveRow.Cells("SO_ID").Text
                    End If
                Catch ex As Exception
                End Try
            Else
                activerow = UltraGridSec.ActiveRow.Index
                Try
                    ' Same lookup for a selected section row. Here the first child's SO_ID is
                    ' always used, even when UpdateIndicator is 1.
                    activSymbol1 = UltraGridSec.DisplayLayout.Rows(UltraGridSec.ActiveRow.Index).ChildBands(0).Rows.Count
                    activAtJoint = UltraGridSec.DisplayLayout.Rows(UltraGridSec.ActiveRow.Index).ChildBands(0).Rows(0).Cells("SO_Text").Text
                    activJointcode = UltraGridSec.DisplayLayout.Rows(UltraGridSec.ActiveRow.Index).ChildBands(0).Rows(0).Cells("SO_ID").Text
                Catch ex As Exception
                    'zeileneintrag nicht vorhanden
                End Try
            End If

            ' The adapter only holds each command while it is run directly with ExecuteNonQuery;
            ' it never fills or updates a DataSet.
            Dim daselect As New OleDbDataAdapter

            Dim sectionlength As Decimal = 0
            Try
                ' Rounded to two decimals with the default banker's rounding: 12.345 gives 12.34
                ' and 12.355 gives 12.36. An empty or non-numeric editor gives 0.
                sectionlength = Math.Round(CDec(UltraTextEditor2.Value), 2)
            Catch
                sectionlength = 0
            End Try

            ' Placeholder only; replaced later by the highest stored SO_Counter plus 1.
            Dim SO_counter As Integer = 1
            Dim SO_Text As String = CObs.ObsText
            Dim ObsCode As String = CObs.ObsCode
            ' A single space is the default for both the photo name and the remark. That space is
            ' not "", so checks such as SO_Remark <> "" are true even when no remark row was
            ' filled.
            Dim SO_Photofilename1 As String = " "
            Dim SO_Remark As String = " "
            ' Measures are kept as strings because they are pasted into the text and then bound as
            ' string parameters.
            Dim SO_Quant1 As String = "0.0"
            Dim SO_Quant2 As String = "0.0"
            Dim SO_Quant3 As String = "0.0"
            Dim SO_Char1 As String = "0.0"
            Dim SO_Char2 As String = "0.0"
            ' 12 is the default clock position. A second position of 0 means "no range" and keeps
            ' ClockA False.
            Dim SO_ClockPosition As Integer = 12
            Dim SO_ClockPosition2 As Integer = 0
            Dim SO_AddCounter As String = ""
            Dim SO_Photofilename2 As String = ""
            Dim SO_Photoflag2 As Integer = 0
            ' The Integer literal is stored as the string "0" by implicit conversion.
            Dim SO_Spare4 As String = 0
            Dim SO_bendingangle As Double = 0
            Dim SO_Other1 As String = ""
            Dim SO_Other2 As String = ""
            Dim SO_Other3 As String = ""
            Dim SO_Unit1 As String = ""
            Dim SO_Unit2 As String = ""
            Dim SO_Unit3 As String = ""
            Dim SO_Joint As Integer = 0
            Dim SO_Depmat As String = ""
            Dim SO_TypeText As String = ""
            Dim SO_DamageText As String = ""
            Dim SO_EndCondition As String = ""
            ' Video position in hh:mm:ss. It stays at zero when the recorder cannot be read.
            Dim SO_MPegPos As String = "00:00:00"
            Dim SO_OpCodeTypeflags As Integer = 0
            Dim SO_CorrosionLevel As Double = 0
            Dim Mat As String = ""
            Dim ClockA As Boolean = False
            Dim SO_advise_CD As Integer = 0
            Dim closecount As Integer

            Dim hour As String
            Dim min As String
            Dim sec As String

            Try
                ' Each part is padded to two digits, so 1 h 5 min 30 s becomes "01:05:30". Any
                ' exception, for example when Grabber is not set, falls back to "00:00:00".
                hour = Grabber.RecordingTime.Hours
                If CInt(hour) > 9 Then
                Else
                    hour = "0" & hour
                End If
                min = Grabber.RecordingTime.Minutes
                If CInt(min) > 9 Then
                Else
                    min = "0" & min
                End If
                sec = Grabber.RecordingTime.Seconds
                If CInt(sec) > 9 Then
                Else
                    sec = "0" & sec
                End If
                SO_MPegPos = hour & ":" & min & ":" & sec
            Catch ex As Exception
                SO_MPegPos = "00:00:00"
            End Try


            ' Each grid row goes through two independent dispatch chains. The first tests the TF
            ' type flag; the second tests the ID column. Both run for every row, so one row can
            ' set values in both chains. When several rows feed the same value, the later row
            ' wins.
            For Each ugr As Infragistics.Win.UltraWinGrid.UltraGridRow In Me.UltraGridObs.Rows
                ' DBNull is changed to "" in the grid itself. Without this, the string assignments
                ' and comparisons below would throw on empty cells.
                If IsDBNull(ugr.Cells("Value_Key").Value) Then
                    ugr.Cells("Value_Key").Value = ""
                End If
                If IsDBNull(ugr.Cells("Value").Value) Then
                    ugr.Cells("Value").Value = ""
                End If
                If IsDBNull(ugr.Cells("Value").Value) Then
                ElseIf ugr.Cells("TF").Value = ObsEntryTypeFlag.Clock1 Then
                    Try
                        ' A key of 0, or one that cannot be converted, becomes 12, so a clock
                        ' position is always stored.
                        SO_ClockPosition = ugr.Cells("Value_Key").Value
                        If SO_ClockPosition = 0 Then SO_ClockPosition = 12
                    Catch
                        SO_ClockPosition = 12
                    End Try
                ElseIf ugr.Cells("TF").Value = ObsEntryTypeFlag.Clock2 Then
                    Try
                        ' A non-zero second clock position marks a range. ClockA then selects the
                        ' "a - b" wording and the SQL variants that include SO_ClockPosition2.
                        SO_ClockPosition2 = ugr.Cells("Value_Key").Value
                        If SO_ClockPosition2 = 0 Then
                            ClockA = False
                            SO_ClockPosition2 = 0
                        Else
                            ClockA = True
                        End If
                    Catch
                        SO_ClockPosition2 = 0
                        ClockA = False
                    End Try
                ElseIf ugr.Cells("TF").Value = ObsEntryTypeFlag.Quant1 Then
                    SO_Quant1 = ugr.Cells("Value_Key").Value
                    SO_Unit1 = ugr.Cells("Unit").Value
                    Try
                        ' For ISY_XML and DECH, codes starting with BCC also store Quant1 as the
                        ' bend angle. A code shorter than three characters throws in Substring,
                        ' which is ignored here.
                        If Standard = "ISY_XML" Or Standard = "DECH" Then
                            If CObs.ObsCode.Substring(0, 3) = "BCC" Then
                                SO_bendingangle = SO_Quant1
                            End If
                        End If

                    Catch
                    End Try

                ElseIf ugr.Cells("TF").Value = ObsEntryTypeFlag.Quant2 Then
                    SO_Quant2 = ugr.Cells("Value_Key").Value
                    SO_Unit2 = ugr.Cells("Unit").Value
                ElseIf ugr.Cells("TF").Value = ObsEntryTypeFlag.Remarks Then
                    SO_Remark = ugr.Cells("Value_Key").Value
                ElseIf ugr.Cells("TF").Value = ObsEntryTypeFlag.ObsCode Then
                    ObsCode = ugr.Cells("Value_Key").Value
                ElseIf ugr.Cells("TF").Value = ObsEntryTypeFlag.Other1 Then
                    SO_Other1 = ugr.Cells("Value_Key").Value
                ElseIf ugr.Cells("TF").Value = ObsEntryTypeFlag.Other2 Then
                    SO_Other2 = ugr.Cells("Value_Key").Value
                ElseIf ugr.Cells("TF").Value = ObsEntryTypeFlag.Other3 Then
                    SO_Other3 = ugr.Cells("Value_Key").Value
                ElseIf ugr.Cells("TF").Value = ObsEntryTypeFlag.Unit1 Then
                    SO_Unit1 = ugr.Cells("Value_Key").Value
                ElseIf ugr.Cells("TF").Value = ObsEntryTypeFlag.Unit2 Then
                    SO_Unit2 = ugr.Cells("Value_Key").Value
                ElseIf ugr.Cells("TF").Value = ObsEntryTypeFlag.Unit3 Then
                    SO_Unit3 = ugr.Cells("Value_Key").Value
                ElseIf ugr.Cells("TF").Value = ObsEntryTypeFlag.Quant3 Then
                    SO_Quant3 = ugr.Cells("Value_Key").Value
                ElseIf ugr.Cells("TF").Value = ObsEntryTypeFlag.Char1 Then
                    SO_Char1 = ugr.Cells("Value_Key").Value
                    ' Char1 and Char2 are cut to 29 characters; a 35-character value keeps its
                    ' first 29.
                    If SO_Char1.Length > 29 Then
                        SO_Char1 = SO_Char1.Remove(29, SO_Char1.Length - 29)
                    End If
                    If Standard = "NORVAR" Then
                        ' For NORVAR, the displayed Value, not the key, replaces @CH in the text.
                        SO_Text = SO_Text.Replace("@CH", ugr.Cells("Value").Value & ", ")
                    End If
                ElseIf ugr.Cells("TF").Value = ObsEntryTypeFlag.Char2 Then
                    SO_Char2 = ugr.Cells("Value_Key").Value
                    If SO_Char2.Length > 29 Then
                        SO_Char2 = SO_Char2.Substring(0, 29)
                    End If
                    If Standard = "NORVAR" Then
                        SO_Text = SO_Text.Replace("@GCH", ugr.Cells("Value").Value & ", ")
                    End If
                ElseIf CheckForSingleBit(ugr.Cells("TF").Value, ObsEntryTypeFlag.AtJoint) = True Then
                    If ugr.Cells("Value_Key").Value = "A" Then
                        ' -1 is VB's True. The @AJ branch further down checks SO_Joint for this
                        ' value to choose the "at a joint" wording.
                        SO_Joint = -1
                    Else
                        SO_Joint = 0
                    End If
                ElseIf CheckForSingleBit(ugr.Cells("TF").Value, ObsEntryTypeFlag.Reserve1) = True Then
                    Try
                        SO_bendingangle = ugr.Cells("Value_Key").Value
                        SO_OpCodeTypeflags = 8 ' wird für umschalten auf lateralwinkel gebraucht
                    Catch
                    End Try
                ElseIf CheckForSingleBit(ugr.Cells("TF").Value, ObsEntryTypeFlag.Other3) = True Then
                    Try
                        SO_Other3 = ugr.Cells("Value_Key").Value
                    Catch
                    End Try
                ElseIf CheckForSingleBit(ugr.Cells("TF").Value, ObsEntryTypeFlag.BendAngel) = True Then
                    Try
                        SO_bendingangle = ugr.Cells("Value_Key").Value
                        ' A bend-angle row resets the type flags to 0. A later Reserve1 row would
                        ' set them to 8 again, and an abort text further down sets them to 1.
                        SO_OpCodeTypeflags = 0
                    Catch
                    End Try
                End If
                Dim valuesdt As New DataTable
                ' Second dispatch chain, keyed on the row's ID and reading the displayed Value
                ' column.
                If ugr.Cells("ID").Value = "COL_ID_DEP_MAT" Then
                    SO_Depmat = ugr.Cells("Value").Value
                ElseIf ugr.Cells("ID").Value = "COL_ID_CD" Then
                    SO_AddCounter = Trim(ugr.Cells("Value").Value)
                    ' A start entry opens a continuous defect only when none is open, meaning both
                    ' SO_ContinousDefect and CDCloseNr are "". For example, if queryhighestCD
                    ' returns 4, the defect becomes "S4". End and stop entries both become "E"
                    ' followed by CDCloseNr.
                    If SO_AddCounter = "Start" Or SO_AddCounter = "Anfang" Then
                        If SO_ContinousDefect = "" And CDCloseNr = "" Then
                            closecount = queryhighestCD(dbname, True)
                            SO_ContinousDefect = "S" & closecount.ToString
                        Else
                        End If
                    ElseIf SO_AddCounter = "Ende" Then
                        SO_AddCounter = "Ende"
                        SO_ContinousDefect = "E" & CDCloseNr
                    ElseIf SO_AddCounter = "Stop" Then
                        SO_AddCounter = "Stop"
                        SO_ContinousDefect = "E" & CDCloseNr
                    End If
                ElseIf ugr.Cells("ID").Value = "COL_ID_MEC_PART" Then
                    SO_TypeText = ugr.Cells("Value").Value
                ElseIf ugr.Cells("ID").Value = "COL_ID_CORR_GENERAL" Then
                    SO_TypeText = ugr.Cells("Value").Value
                ElseIf ugr.Cells("ID").Value = "COL_ID_MEC_DAMAGE" Then
                    SO_DamageText = ugr.Cells("Value").Value
                ElseIf ugr.Cells("ID").Value = "COL_ID_WELDING" Then
                    SO_DamageText = ugr.Cells("Value").Value
                ElseIf ugr.Cells("ID").Value = "COL_ID_SEVERITY" Then
                    SO_Spare4 = ugr.Cells("Value").Value
                ElseIf ugr.Cells("ID").Value = "COL_ID_QUANT3" And Standard = "TV3" Then
                    ' For TV3
                    SO_Spare4 = ugr.Cells("Value").Value
                ElseIf ugr.Cells("ID").Value = "COL_ID_CORR_Type" Then
                    SO_EndCondition = ugr.Cells("Value").Value
                ElseIf ugr.Cells("ID").Value = "COL_ID_WATERLEVEL" Or (Standard = "FIN" And ugr.Cells("TF").Value = ObsEntryTypeFlag.Quant1) Or (Standard = "TV3" And ugr.Cells("TF").Value = ObsEntryTypeFlag.Other1) Then
                    SO_CorrosionLevel = ugr.Cells("Value").Value
                ElseIf ugr.Cells("ID").Value = "COL_ID_DIACHANGE" Then
                    Mat = ugr.Cells("Value").Value
                ElseIf ugr.Cells("ID").Value = "Foto_Flag" Then
                    ' A non-empty photo name sets the flag to -1 and selects the SQL variants that
                    ' also write SO_Photonumber1.
                    SO_Photofilename1 = ugr.Cells("Value").Value
                    If SO_Photofilename1 = "" Then
                        SO_Photoflag2 = 0
                    Else
                        SO_Photoflag2 = -1
                    End If
                ElseIf ugr.Cells("ID").Value = "Bøjning" Then
                    SO_Quant2 = ugr.Cells("Value").Value
                ElseIf Standard = "TV3" And ugr.Cells("ID").Value = "COL_ID_CHAR1" Then
                    SO_Char1 = ugr.Cells("Value_Key").Value
                    SO_Other1 = ugr.Cells("Value").Value
                    Dim msg As String
                    msg = SO_Char1 & " -- " & SO_Other1
                    Debug.WriteLine(msg)
                End If
                ' Runs after the ID chain, so for Dandas a row whose caption contains "Vand"
                ' overrides any water level set earlier.
                If Standard = "Dandas" And ugr.Cells("Caption").Text.Contains("Vand") Then
                    SO_CorrosionLevel = ugr.Cells("Value").Value
                End If
            Next
            ' Only template observations are filled in. Free-text entries from JOBS = 1 keep their
            ' text apart from the apostrophe and @Dim replacements further down.
            If JOBS = 0 Then
                ' Each filled placeholder adds a trailing comma separator. The comma cleanup
                ' further down removes doubled and trailing separators left by empty values.
                If SO_Text.Contains("@CD") Then SO_Text = SO_Text.Replace("@CD", SO_AddCounter & ", ")
                If Standard = "ENFR" Then
                    ' ENFR fills @008 and @010 before the numbered loops further down. Without
                    ' this, the @010 loop would put Quant1 in place of Quant2.
                    If SO_Text.Contains("@008") Then SO_Text = SO_Text.Replace("@008", ", " & SO_Quant1 & " " & SO_Unit1 & ", ")
                    If SO_Text.Contains("@010") Then SO_Text = SO_Text.Replace("@010", SO_Quant2 & " " & SO_Unit2 & ", ")
                End If

                If SO_Text.Contains("@LEN") Then SO_Text = SO_Text.Replace("@LEN", SO_Quant1 & " " & SO_Unit1 & ", ")
                If SO_Text.Contains("@NOALT") Then SO_Text = SO_Text.Replace("@NOALT", "ingen alternativer, ")
                If SO_Text.Contains("@CORRTYPE") Then SO_Text = SO_Text.Replace("@CORRTYPE", SO_EndCondition & ", ")
                If SO_Text.Contains("@CORROSION") Then SO_Text = SO_Text.Replace("@CORROSION", SO_EndCondition & ",")
                If SO_Text.Contains("@003") Then SO_Text = SO_Text.Replace("@003", Mat & ",")
                If SO_Text.Contains("@WATERLEVEL") Then SO_Text = SO_Text.Replace("@WATERLEVEL", SO_CorrosionLevel & ",")
                If SO_Text.Contains("@WATERLEVEL") Or SO_Text.Contains("Vattennivå @001") Then SO_Text = SO_Text.Replace("@WATERLEVEL", SO_CorrosionLevel & ",")
                ' Once the phrase is present, every @001 in the text gets the water level. The
                ' numbered loop below therefore no longer sees it.
                If SO_Text.Contains("Vattennivå @001") Then SO_Text = SO_Text.Replace("@001", SO_CorrosionLevel & ",")
                ' All of these @CH… tokens take the same value, SO_Other1.
                If SO_Text.Contains("@CHINS") Then SO_Text = SO_Text.Replace("@CHINS", SO_Other1 & ", ")
                If SO_Text.Contains("@CHUTF") Then SO_Text = SO_Text.Replace("@CHUTF", SO_Other1 & ", ")
                If SO_Text.Contains("@CHAS") Then SO_Text = SO_Text.Replace("@CHAS", SO_Other1 & ", ")
                If SO_Text.Contains("@CHMF") Then SO_Text = SO_Text.Replace("@CHMF", SO_Other1 & ", ")
                If SO_Text.Contains("@CHST") Then SO_Text = SO_Text.Replace("@CHST", SO_Other1 & ", ")
                If SO_Text.Contains("@CHSED") Then SO_Text = SO_Text.Replace("@CHSED", SO_Other1 & ", ")
                If SO_Text.Contains("@CHROT") Then SO_Text = SO_Text.Replace("@CHROT", SO_Other1 & ", ")
                If SO_Text.Contains("@CHKAM") Then SO_Text = SO_Text.Replace("@CHKAM", SO_Other1 & ", ")
                If SO_Text.Contains("@CHDEF") Then SO_Text = SO_Text.Replace("@CHDEF", SO_Other1 & ", ")
                If SO_Text.Contains("@CHSPR") Then SO_Text = SO_Text.Replace("@CHSPR", SO_Other1 & ", ")
                If SO_Text.Contains("@CHFOG") Then SO_Text = SO_Text.Replace("@CHFOG", SO_Other1 & ", ")
                If SO_Text.Contains("@CHINT") Then SO_Text = SO_Text.Replace("@CHINT", SO_Other1 & ", ")
                If SO_Text.Contains("@CHDEA") Then SO_Text = SO_Text.Replace("@CHDEA", SO_Other1 & ", ")
                If SO_Text.Contains("@CHINT") Then SO_Text = SO_Text.Replace("@CHINT", SO_Other1 & ", ")
                If SO_Text.Contains("@CHPRF") Then SO_Text = SO_Text.Replace("@CHPRF", SO_Other1 & ", ")
                If SO_Text.Contains("@CHFRF") Then SO_Text = SO_Text.Replace("@CHFRF", SO_Other1 & ", ")
                If SO_Text.Contains("@CHBR") Then SO_Text = SO_Text.Replace("@CHBR", SO_Other1 & ", ")
                If SO_Text.Contains("@019") Then SO_Text = SO_Text.Replace("@019", SO_Quant1 & " " & SO_Unit1 & ",")
                If SO_Text.Contains("@NUM") Then SO_Text = SO_Text.Replace("@NUM", SO_Quant1 & " " & SO_Unit1 & ",")

                If SO_Text.Contains("@AJ") Then
                    ' The integer is compared with "-1" after conversion. A -1 gives the phrase
                    ' for the active standard, falling back to the German wording; any other value
                    ' just removes the token.
                    If SO_Joint = "-1" Then

                        If Standard = "ENITA" Then
                            SO_Text = SO_Text.Replace("@AJ", "ad un giunto tubolare")
                        ElseIf Standard = "NEN" Then
                            SO_Text = SO_Text.Replace("@AJ", "Een verbinding")
                        ElseIf Standard = "ENFR" Then
                            SO_Text = SO_Text.Replace("@AJ", ", Raccord de tuyau")
                        ElseIf Standard = "PACP4" Then
                            SO_Text = SO_Text.Replace("@AJ", "At Joint")
                        ElseIf Standard = "EN13508_Spain" Or Standard = "PES" Then
                            SO_Text = SO_Text.Replace("@AJ", "a un conjunto")
                        ElseIf Standard = "POLDWA" Then
                            SO_Text = SO_Text.Replace("@AJ", "na połączenie")
                        Else
                            SO_Text = SO_Text.Replace("@AJ", "An einer Rohrverbindung")
                        End If

                    Else
                        SO_Text = SO_Text.Replace("@AJ", "")
                    End If
                End If

                If SO_Text.Contains("@002") Then
                    ' And binds tighter than Or. So the token is removed for Dandas text
                    ' containing "Start i", or for text of any standard containing "Slut i".
                    If Standard = "Dandas" And SO_Text.Contains("Start i") Or SO_Text.Contains("Slut i") Then
                        SO_Text = SO_Text.Replace("@002", "")
                    End If
                    ' NORVAR shows @002 as a percentage taken from Other1; the others show Quant1
                    ' with its unit.
                    If Standard = "NORVAR" Then
                        SO_Text = SO_Text.Replace("@002", " Vannstand: " & SO_Other1 & " %,")
                    Else
                        SO_Text = SO_Text.Replace("@002", SO_Quant1 & " " & SO_Unit1 & ",")
                    End If
                End If

                'Kill tech value
                For i As Integer = 1 To 9
                    ' The Dandas start and end phrases are rewritten before @001 is filled. They
                    ' take Quant2 as the second value instead of Quant1.
                    If Standard = "Dandas" And SO_Text.Contains("Start i - Vand @001") Then SO_Text = SO_Text.Replace("Start i - Vand @001", "Start i, " & SO_Quant2 & ", Vand ")
                    If Standard = "Dandas" And SO_Text.Contains("Slut i - Vand @001") Then SO_Text = SO_Text.Replace("Slut i - Vand @001", "Slut i, " & SO_Quant2 & ", Vand ")
                    ' FIN turns @001 into a water-level percentage. Every other standard fills
                    ' @001 to @009 with Quant1 and its unit: a Quant1 of "15" with unit "mm" turns
                    ' "@005" into "15 mm,".
                    If SO_Text.Contains("@001") And Standard = "FIN" Then
                        If SO_Text.Contains("@001") And SO_Text.Contains("@REM") Then
                        End If
                        SO_Text = SO_Text.Replace("@001", ", Veden Korkeus: " & SO_CorrosionLevel & "%")
                    Else
                        If SO_Text.Contains("@00" & i.ToString) Then SO_Text = SO_Text.Replace("@00" & i.ToString, SO_Quant1 & " " & SO_Unit1 & ",")
                    End If
                Next
                'Kill tech value
                For i As Integer = 10 To 50
                    ' Tokens @010 to @050 get the same Quant1-with-unit value.
                    If SO_Text.Contains("@0" & i.ToString) Then SO_Text = SO_Text.Replace("@0" & i.ToString, SO_Quant1 & " " & SO_Unit1 & ",")
                Next
                'Kill tech value
                For i As Integer = 10 To 50
                    ' Same again for the forms written without the leading zero, @10 to @50.
                    If SO_Text.Contains("@" & i.ToString) Then SO_Text = SO_Text.Replace("@" & i.ToString, SO_Quant1 & " " & SO_Unit1 & ",")
                Next


                ' VB's And on two Integers works bit by bit. For clock values 0 to 12 the result
                ' is 12 only when both are 12 (12 And 0 = 0). In that case Dandas stores position
                ' 0.
                If (SO_ClockPosition And SO_ClockPosition2) = 12 And Standard = "Dandas" Then SO_ClockPosition = 0
                ' Clock wording per standard. Norsok and the general branch replace only @CLK; a
                ' remaining @CKL is handled by the next block.
                If SO_Text.Contains("@CLK") Or SO_Text.Contains("@CKL") Then
                    If Standard = "Norsok" Then
                        SO_Text = SO_Text.Replace("@CLK", "klokken " & SO_ClockPosition & " " & cpString & ",")
                        SO_Text = SO_Text.Replace("Klokkeanvisning", "")
                    ElseIf Standard = "FIN" Then
                        ' This assignment changes the form-level cpString, so the "Klo. " text
                        ' stays in effect for later calls too.
                        cpString = "Klo. "
                        If ClockA Then
                            SO_Text = SO_Text.Replace("@CLK", ", " & cpString & SO_ClockPosition & " - " & SO_ClockPosition2 & ",")
                        Else
                            SO_Text = SO_Text.Replace("@CLK", ", " & cpString & SO_ClockPosition & ",")
                        End If
                    Else
                        If Standard = "ENFR" Then
                            If ClockA Then
                                If Standard = "ENFR" Then
                                    ' ENFR range wording: 3 to 9 becomes "de 3 h, à 9 h,".
                                    SO_Text = SO_Text.Replace("@CKL", "de " & SO_ClockPosition & " h, à " & SO_ClockPosition2 & " h,")
                                    SO_Text = SO_Text.Replace("@CLK", "de " & SO_ClockPosition & " h, à " & SO_ClockPosition2 & " h,")
                                Else
                                    SO_Text = SO_Text.Replace("@CKL", SO_ClockPosition & " - " & SO_ClockPosition2 & " " & cpString & ",")
                                    SO_Text = SO_Text.Replace("@CLK", SO_ClockPosition & " - " & SO_ClockPosition2 & " " & cpString & ",")
                                End If
                            Else
                                If Standard = "ENFR" Then
                                    SO_Text = SO_Text.Replace("@CKL", "à " & SO_ClockPosition & " h,")
                                    SO_Text = SO_Text.Replace("@CLK", "à " & SO_ClockPosition & " h,")
                                Else
                                    SO_Text = SO_Text.Replace("@CKL", SO_ClockPosition & " " & cpString & ",")
                                    SO_Text = SO_Text.Replace("@CLK", SO_ClockPosition & " " & cpString & ",")
                                End If
                            End If
                        Else
                            ' General wording: a range becomes "3 - 9 " plus cpString; a single
                            ' position becomes "3 " plus cpString.
                            If ClockA Then
                                SO_Text = SO_Text.Replace("@CLK", SO_ClockPosition & " - " & SO_ClockPosition2 & " " & cpString & ",")
                            Else
                                SO_Text = SO_Text.Replace("@CLK", SO_ClockPosition & " " & cpString & ",")
                            End If
                        End If
                    End If

                End If
                ' This part is ot do a hack for ENFR. I subtitute in the preparsing the CK into CLK
                ' if CKL is existing everything is OK, if CKL not exist than convert it manually to CLK
                If SO_Text.Contains("@CKL") Then
                    ' FIN also needs its clock word here, because this block can run without the
                    ' @CLK block above having set it.
                    If Standard = "FIN" Then cpString = "Klo."
                    If ClockA Then
                        If Standard = "ENFR" Then
                            SO_Text = SO_Text.Replace("@CKL", "de " & SO_ClockPosition & " h, à " & SO_ClockPosition2 & " h,")
                        Else
                            SO_Text = SO_Text.Replace("@CKL", SO_ClockPosition & " - " & SO_ClockPosition2 & " " & cpString & ",")
                        End If
                    Else
                        If Standard = "ENFR" Then
                            SO_Text = SO_Text.Replace("@CKL", "à " & SO_ClockPosition & " h,")
                        Else
                            SO_Text = SO_Text.Replace("@CKL", SO_ClockPosition & " " & cpString & ",")
                        End If
                    End If
                End If


                ' These markers carry no value and are simply removed.
                If SO_Text.Contains("@START") Then SO_Text = SO_Text.Replace("@START", "")
                If SO_Text.Contains("@END") Then SO_Text = SO_Text.Replace("@END", "")

                If SO_Text.Contains("@DT") Then SO_Text = SO_Text.Replace("@DT", "")
                ' Bend and lateral angles share SO_bendingangle. The type flag, 8 or 0, records
                ' which one was entered.
                If SO_Text.Contains("@BENDANGLE") Then SO_Text = SO_Text.Replace("@BENDANGLE", SO_bendingangle & " °,")
                If SO_Text.Contains("@LATERALANGLE") Then SO_Text = SO_Text.Replace("@LATERALANGLE", SO_bendingangle & " °,")
                If SO_Text.Contains("@DEPMAT") Then SO_Text = SO_Text.Replace("@DEPMAT", SO_Depmat & ",")
                If SO_Text.Contains("@WELDING") Then SO_Text = SO_Text.Replace("@WELDING", SO_DamageText & ",")
                If SO_Text.Contains("@MECPART") Then SO_Text = SO_Text.Replace("@MECPART", SO_TypeText & ",")
                If SO_Text.Contains("@MECDAM") Then SO_Text = SO_Text.Replace("@MECDAM", SO_DamageText & ",")
                If SO_Text.Contains("@GENERALL") Then SO_Text = SO_Text.Replace("@GENERALL", SO_TypeText & ",")
                If SO_Text.Contains("@GRADE") Then SO_Text = SO_Text.Replace("@GRADE", SO_Spare4 & ",")
                If SO_Text.Contains("@Grad") Then SO_Text = SO_Text.Replace("@Grad", SO_Spare4 & ",")
                If SO_Text.Contains("@DEPOSITION") Then SO_Text = SO_Text.Replace("@DEPOSITION", SO_Depmat & ",")
                If SO_Text.Contains("@REM") Then SO_Text = SO_Text.Replace("@REM", "")
                If SO_Text.Contains("@CAL") Then SO_Text = SO_Text.Replace("@CAL", "Cross-sectional area loss: " & SO_Quant1)
                ' Empty values leave separators behind, and these steps collapse them. For
                ' example, "Riss, , 3 mm," becomes "Riss, 3 mm," and then "Riss, 3 mm". Each step
                ' runs only once, so longer runs of commas can remain.
                SO_Text = Trim(SO_Text)
                If SO_Text.Contains(", ,") Then SO_Text = SO_Text.Replace(", ,", ",")
                If SO_Text.Contains(" , ,") Then SO_Text = SO_Text.Replace(" , ,", ",")
                If SO_Text.Contains(",  ,") Then SO_Text = SO_Text.Replace(",  ,", ",")
                If SO_Text.Contains(",,") Then SO_Text = SO_Text.Replace(",,", ",")
                If SO_Text.Contains(" ,") Then SO_Text = SO_Text.Replace(" ,", ",")
                If SO_Text.Contains(",  ,") Then SO_Text = SO_Text.Replace(",  ,", ",")
                If SO_Text.Contains(" , ") Then SO_Text = SO_Text.Replace(" , ", ", ")
                If SO_Text.EndsWith(",") Then SO_Text = SO_Text.Remove(SO_Text.Length - 1, 1)

                ' Norsok puts the pre-text in front and joins the remark without a separator. WRC3
                ' skips the remark entirely. Other standards append the remark only when
                ' SaveRemark is "1".
                If Standard = "Norsok" Then
                    SO_Text = CObs.ObsPreText & " " & SO_Text & SO_Remark
                ElseIf Standard = "WRC3" Then
                    GoTo weiter
                ElseIf SO_Remark <> "" Then
                    If SO_Text.EndsWith(",") Then SO_Text = SO_Text.Remove(SO_Text.Length - 1, 1)
                    If SaveRemark = "1" Then
                        SO_Text = SO_Text & ", " & SO_Remark
                    Else
                    End If
                End If

weiter:
                ' Trimming and stripping a trailing comma is done twice. A blank remark can leave
                ' "text,  ", which needs one trim to expose the comma and a second pass to clean
                ' up after it.
                SO_Text = Trim(SO_Text)
                If SO_Text.EndsWith(",") Then SO_Text = SO_Text.Remove(SO_Text.Length - 1, 1)
                SO_Text = Trim(SO_Text)
                If SO_Text.EndsWith(",") Then SO_Text = SO_Text.Remove(SO_Text.Length - 1, 1)
                SO_Text = Replace(SO_Text, vbNewLine, "")


                ' For JP, every comma is removed from the final text.
                If Standard = "JP" Then
                    SO_Text = Replace(SO_Text, ",", "")
                End If

                If SO_Text.Contains("example") Then SO_Text = Replace(SO_Text, "example", "exemple")

                Try
                    ' The remark is added to the display when it is stored separately (SaveRemark
                    ' "0"), so the user still sees it. If this fails for any reason, only the
                    ' plain text is shown.
                    If SaveRemark = "0" Then
                        If SO_Remark = "" Then writeDE(SO_Text, 2) Else writeDE(SO_Text & ", " & SO_Remark, 2)
                    Else
                        writeDE(SO_Text, 2)
                    End If
                Catch
                    writeDE(SO_Text, 2)
                End Try
            End If

            'fix for ' in remarks
            Try
                ' Apostrophes in the remark and the text are stored as the acute accent "´"
                ' instead.
                SO_Remark = SO_Remark.Replace("'", "´")
            Catch

            End Try


            Dim SQ_Apostroph As Integer = 39

            Dim chrr As Char = Chr(SQ_Apostroph)
            SO_Text = Replace(SO_Text, "'", "´", 1, -1, Microsoft.VisualBasic.CompareMethod.Binary)   'quick and dirty fix
            ' The template is cleared so a following call does not reuse this observation's code
            ' or text.
            CObs.ObsText = " "
            CObs.ObsCode = " "
            If Standard = "JP" Then
                ' For JP, Other2 gets a grade letter. It is the fourth character of a
                ' four-character code, or the sixth character of a FREET code (the A, B or C
                ' suffix added at the start of the method).
                If ObsCode.Length = 4 Then SO_Other2 = ObsCode.Substring(3, 1).ToUpper
                If ObsCode.Contains("FREET") Then
                    Try
                        SO_Other2 = ObsCode.Substring(5, 1).ToUpper
                    Catch
                    End Try
                End If
                ' Joint label from jointcounter: 0 gives "J0", 3 gives "J3", and a half step such
                ' as 3.5 gives "J3 ~ J4".
                If jointcounter = 0 Then
                    SO_Other1 = "J0"
                ElseIf jointcounter - Fix(jointcounter) > 0 Then
                    Dim intvalu1 As String = "J" & (jointcounter - 0.5)
                    Dim intvalu2 As String = "J" & (jointcounter + 0.5)
                    SO_Other1 = intvalu1 & " ~ " & intvalu2
                Else
                    SO_Other1 = "J" & jointcounter
                End If
            End If

            'this is for Dandas and has no direct statement in standard
            If Standard = "Dandas" And (SO_Text.Contains("Start i") Or SO_Text.Contains("Slut i") Or SO_Text.Contains("Stop")) Then
                If SO_Text.Contains("Start i") Then
                    SO_Remark = "Start i, " & SO_Remark
                ElseIf SO_Text.Contains("Slut i") Then
                    SO_Remark = "Slut i, " & SO_Remark
                ElseIf SO_Text.Contains("Stop") Then
                    SO_Remark = "Stop, " & SO_Remark
                End If

            End If

            ' This abort phrase sets the type flag to 1 and marks that SI_InternalState must be
            ' written after the save.
            If SO_Text.Contains("Abbruch der Inspektion") Then
                SO_OpCodeTypeflags = 1
                SO_advise_CD = 1
            End If


            Try
                If SO_Text.Contains("@Dim1") Then SO_Text = Replace(SO_Text, "@Dim1", "")
                If SO_Text.Contains("@Dim2") Then SO_Text = Replace(SO_Text, "@Dim2", "")
            Catch x As Exception
            End Try


            ' The Jet connection opens currentproject\DB\dbname and is used for every statement
            ' below, until it is closed near the end of the method.
            Dim dbconComm As New OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & currentproject & "\DB\" & dbname & ";")

            dbconComm.Open()

            'Photoname 
            'Hier werden die neuen Photonamen geladen

            Dim dsCvrtqry = "select max(SO_Counter) from SO_T where SO_Inspecs_ID= ?;"
            Dim dacvrt As OleDbCommand

            ' The next counter is the highest stored SO_Counter plus 1, so a highest value of 7
            ' gives 8. When no row exists yet, MAX returns DBNull and CInt throws; the counter
            ' then falls back to 1 and the exception is logged.
            Try
                dacvrt = CreateCommand(dsCvrtqry, dbconComm, cS.sectionInspectionID)
                SO_counter = CInt(dacvrt.ExecuteScalar) + 1
                dacvrt = CreateCommand(dsCvrtqry, dbconComm, cS.sectionInspectionID)
            Catch myerror As Exception
                SO_counter = 1
                log.WriteToErrorLog(myerror.Message, log.WhoCalledMe, "Error Information.")
            End Try


            ' Update and Insert routine
            If (activSymbol1 = 1 And activAtJoint = "") Or (UpdateIndicator = 1) Then

                Dim updatecmd As OleDbCommand
                Dim updatecmdsql As String
                Dim updatevalues As Object()

                ' There are four variants: clock range or not, times photo or not. The photo
                ' variants leave out SO_ContinousDefect and add SO_Photonumber1 as the counter
                ' plus "_A", for example "8_A". In every variant, SO_Text_EN receives p_keyguid.
                ' The key is wrapped in braces to form a GUID literal.
                If Not ClockA Then
                    If SO_Photofilename1 = "" Then
                        updatecmdsql = "Update  SO_T set  SO_Char2=?,SO_Char1=?, SO_ClockPosition1=?, SO_Unit1=?, SO_Unit2=?, SO_Unit3=? ,SO_Other1=?, SO_MPEGPosition=?, SO_Quant1=?,SO_BendClockH= ?, SO_BendAngleDeg=?,  SO_Quant2=?, SO_Remark=?, SO_OpCode=?, SO_ContinousDefect=?, SO_Position=?, SO_PhotoFilename1=?, SO_PhotoFlag1=?, SO_Text=?,  SO_Material=?,SO_OpCode_TypeFlags=?, SO_Spare4=?, SO_Joint=?, SO_WaterLevel=?, SO_Text_EN= ? where SO_ID =?;"
                        updatevalues = New Object() {SO_Char2, SO_Char1, SO_ClockPosition, SO_Unit1, SO_Unit2, SO_Unit3, SO_Other1, SO_MPegPos, SO_Quant1, SO_ClockPosition, SO_bendingangle, SO_Quant2, SO_Remark, ObsCode, SO_ContinousDefect, sectionlength, SO_Photofilename1, SO_Photoflag2, SO_Text, SO_Depmat, SO_OpCodeTypeflags, SO_Spare4, SO_Joint, SO_CorrosionLevel, p_keyguid.ToString, "{" & activJointcode & "}"}
                    Else
                        updatecmdsql = "Update  SO_T set  SO_Char2=?,SO_Char1=?, SO_ClockPosition1=?, SO_Unit1=?, SO_Unit2=?, SO_Unit3=? ,SO_Other1=?, SO_MPEGPosition=?, SO_Quant1=?,SO_BendClockH= ?, SO_BendAngleDeg=?,  SO_Quant2=?, SO_Remark=?, SO_OpCode=?, SO_Position=?, SO_PhotoFilename1=?, SO_PhotoFlag1=?, SO_Text=?,  SO_Material=?,SO_OpCode_TypeFlags=?, SO_Photonumber1=?, SO_Spare4=?, SO_Joint=?, SO_WaterLevel=?, SO_Text_EN= ? where SO_ID =?;"
                        updatevalues = New Object() {SO_Char2, SO_Char1, SO_ClockPosition, SO_Unit1, SO_Unit2, SO_Unit3, SO_Other1, SO_MPegPos, SO_Quant1, SO_ClockPosition, SO_bendingangle, SO_Quant2, SO_Remark, ObsCode, sectionlength, SO_Photofilename1, SO_Photoflag2, SO_Text, SO_Depmat, SO_OpCodeTypeflags, SO_counter & "_A", SO_Spare4, SO_Joint, SO_CorrosionLevel, p_keyguid.ToString, "{" & activJointcode & "}"}
                    End If
                Else
                    If SO_Photofilename1 = "" Then
                        updatecmdsql = "Update  SO_T set  SO_Char2=?,SO_Char1=?, SO_ClockPosition1=?, SO_Unit1=?, SO_Unit2=?, SO_Unit3=? ,SO_Other1=?, SO_MPEGPosition=?, SO_ClockPosition2=?, SO_Quant1=?,SO_BendClockH= ?, SO_BendAngleDeg=?,  SO_Quant2=?, SO_Remark=?, SO_OpCode=?, SO_ContinousDefect=?, SO_Position=?, SO_PhotoFilename1=?, SO_PhotoFlag1=?, SO_Text=?,  SO_Material=?,SO_OpCode_TypeFlags=?, SO_Spare4=?, SO_Joint=?, SO_WaterLevel=?, SO_Text_EN= ? where SO_ID =?;"
                        updatevalues = New Object() {SO_Char2, SO_Char1, SO_ClockPosition, SO_Unit1, SO_Unit2, SO_Unit3, SO_Other1, SO_MPegPos, SO_ClockPosition2, SO_Quant1, SO_ClockPosition, SO_bendingangle, SO_Quant2, SO_Remark, ObsCode, SO_ContinousDefect, sectionlength, SO_Photofilename1, SO_Photoflag2, SO_Text, SO_Depmat, SO_OpCodeTypeflags, SO_Spare4, SO_Joint, SO_CorrosionLevel, p_keyguid.ToString, "{" & activJointcode & "}"}
                    Else
                        updatecmdsql = "Update  SO_T set  SO_Char2=?,SO_Char1=?, SO_ClockPosition1=?, SO_Unit1=?, SO_Unit2=?, SO_Unit3=? ,SO_Other1=?, SO_MPEGPosition=?, SO_ClockPosition2=?, SO_Quant1=?,SO_BendClockH= ?, SO_BendAngleDeg=?,  SO_Quant2=?, SO_Remark=?, SO_OpCode=?, SO_Position=?, SO_PhotoFilename1=?, SO_PhotoFlag1=?, SO_Text=?,  SO_Material=?,SO_OpCode_TypeFlags=?, SO_Photonumber1=?, SO_Spare4=?, SO_Joint=?, SO_WaterLevel=?, SO_Text_EN= ? where SO_ID =?;"
                        updatevalues = New Object() {SO_Char2, SO_Char1, SO_ClockPosition, SO_Unit1, SO_Unit2, SO_Unit3, SO_Other1, SO_MPegPos, SO_ClockPosition2, SO_Quant1, SO_ClockPosition, SO_bendingangle, SO_Quant2, SO_Remark, ObsCode, sectionlength, SO_Photofilename1, SO_Photoflag2, SO_Text, SO_Depmat, SO_OpCodeTypeflags, SO_counter & "_A", SO_Spare4, SO_Joint, SO_CorrosionLevel, p_keyguid.ToString, "{" & activJointcode & "}"}
                    End If
                End If

                ' The parameters are bound by position, so the values array must follow the order
                ' of the "?" markers exactly. Adding a column means adding its value at the same
                ' place.
                updatecmd = CreateCommand(updatecmdsql, dbconComm, updatevalues)
                daselect.UpdateCommand = updatecmd

                Dim ui As Integer
                ui = daselect.UpdateCommand.ExecuteNonQuery()
                ' Reset after the update, so the next call inserts again unless edit mode is set
                ' anew.
                UpdateIndicator = 0

            Else

                Dim infocmd As OleDbCommand
                Dim insertsqltext As String
                Dim insertvalues As Object()
                If Not ClockA Then
                    If SO_Photofilename1 = "" Then
                        ' Insert when Phototrigger is not set
                        insertsqltext = "insert into SO_T (SO_Char2, SO_Char1, SO_Unit1, SO_Unit2, SO_Unit3,SO_Inspecs_ID, SO_ClockPosition1, SO_BendClockH, SO_Quant1,  SO_Quant2, SO_Remark, SO_Counter, SO_OpCode, SO_Position, SO_PhotoFilename1, SO_PhotoFlag1, SO_Text, SO_Other1, SO_Other2, SO_Material, SO_Spare4, SO_Spare5, SO_MPEGPosition, SO_BendAngleDeg, SO_SatFlag, SO_ClockAndFlag, SO_PhotoFlag2, SO_OpCode_TypeFlags, SO_Joint, SO_Text_EN, SO_ContinousDefect, SO_WaterLevel) values (?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, '0' , '0', '0', ?, ?, ?, ?, ?);"
                        insertvalues = New Object() {SO_Char2, SO_Char1, SO_Unit1, SO_Unit2, SO_Unit3, SO_Insp_ID, SO_ClockPosition, SO_ClockPosition, SO_Quant1, SO_Quant2, SO_Remark, SO_counter, ObsCode, sectionlength, SO_Photofilename1, SO_Photoflag2, SO_Text, SO_Other1, SO_Other2, SO_Depmat, SO_Spare4, SO_EndCondition, SO_MPegPos, SO_bendingangle, SO_OpCodeTypeflags, SO_Joint, p_keyguid.ToString, SO_ContinousDefect, SO_CorrosionLevel}
                    Else
                        ' insert when Phototrigger is set
                        insertsqltext = "insert into SO_T (SO_Char2, SO_Char1, SO_Unit1, SO_Unit2, SO_Unit3,SO_Inspecs_ID, SO_ClockPosition1, SO_BendClockH, SO_Quant1,  SO_Quant2, SO_Remark, SO_Counter, SO_OpCode, SO_Position, SO_PhotoFilename1, SO_PhotoFlag1, SO_Text, SO_Other1, SO_Other2, SO_Material, SO_Spare4, SO_Spare5, SO_MPEGPosition, SO_BendAngleDeg, SO_SatFlag, SO_ClockAndFlag, SO_PhotoFlag2, SO_OpCode_TypeFlags, SO_Photonumber1, SO_Joint, SO_Text_EN, SO_ContinousDefect, SO_WaterLevel) values (?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, '0' , '0', '0', ?, ?, ?, ?, ?, ?);"
                        ' The photo number on insert is the counter plus 1, so a counter of 8
                        ' gives "9_A".
                        insertvalues = New Object() {SO_Char2, SO_Char1, SO_Unit1, SO_Unit2, SO_Unit3, SO_Insp_ID, SO_ClockPosition, SO_ClockPosition, SO_Quant1, SO_Quant2, SO_Remark, SO_counter, ObsCode, sectionlength, SO_Photofilename1, SO_Photoflag2, SO_Text, SO_Other1, SO_Other2, SO_Depmat, SO_Spare4, SO_EndCondition, SO_MPegPos, SO_bendingangle, SO_OpCodeTypeflags, (SO_counter + 1) & "_A", SO_Joint, p_keyguid.ToString, SO_ContinousDefect, SO_CorrosionLevel}
                    End If
                Else
                    If SO_Photofilename1 = "" Then
                        ' Insert when Phototrigger is not set 
                        insertsqltext = "insert into SO_T (SO_Char2, SO_Char1, SO_Unit1, SO_Unit2, SO_Unit3,SO_Inspecs_ID, SO_ClockPosition1, SO_ClockPosition2, SO_BendClockH, SO_Quant1,  SO_Quant2, SO_Remark, SO_Counter, SO_OpCode, SO_Position, SO_PhotoFilename1, SO_PhotoFlag1, SO_Text, SO_Other1, SO_Other2, SO_Material, SO_Spare4, SO_Spare5, SO_MPEGPosition, SO_BendAngleDeg, SO_SatFlag, SO_ClockAndFlag, SO_PhotoFlag2, SO_OpCode_TypeFlags, SO_Joint, SO_Text_EN, SO_ContinousDefect, SO_WaterLevel) values (?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, '0' , '0', '0', ?, ?, ?, ?, ?);"
                        ' The range variant adds SO_ClockPosition2 right after SO_ClockPosition1.
                        insertvalues = New Object() {SO_Char2, SO_Char1, SO_Unit1, SO_Unit2, SO_Unit3, SO_Insp_ID, SO_ClockPosition, SO_ClockPosition2, SO_ClockPosition, SO_Quant1, SO_Quant2, SO_Remark, SO_counter, ObsCode, sectionlength, SO_Photofilename1, SO_Photoflag2, SO_Text, SO_Other1, SO_Other2, SO_Depmat, SO_Spare4, SO_EndCondition, SO_MPegPos, SO_bendingangle, SO_OpCodeTypeflags, SO_Joint, p_keyguid.ToString, SO_ContinousDefect, SO_CorrosionLevel}
                    Else
                        ' insert when Phototrigger is set
                        insertsqltext = "insert into SO_T (SO_Char2, SO_Char1, SO_Unit1, SO_Unit2, SO_Unit3,SO_Inspecs_ID, SO_ClockPosition1, SO_ClockPosition2, SO_BendClockH, SO_Quant1,  SO_Quant2, SO_Remark, SO_Counter, SO_OpCode, SO_Position, SO_PhotoFilename1, SO_PhotoFlag1, SO_Text, SO_Other1, SO_Other2, SO_Material, SO_Spare4, SO_Spare5, SO_MPEGPosition, SO_BendAngleDeg, SO_SatFlag, SO_ClockAndFlag, SO_PhotoFlag2, SO_OpCode_TypeFlags, SO_Photonumber1, SO_Joint, SO_Text_EN, SO_ContinousDefect, SO_WaterLevel) values (?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, '0' , '0', '0', ?, ?, ?, ?, ?, ?);"
                        insertvalues = New Object() {SO_Char2, SO_Char1, SO_Unit1, SO_Unit2, SO_Unit3, SO_Insp_ID, SO_ClockPosition, SO_ClockPosition2, SO_ClockPosition, SO_Quant1, SO_Quant2, SO_Remark, SO_counter, ObsCode, sectionlength, SO_Photofilename1, SO_Photoflag2, SO_Text, SO_Other1, SO_Other2, SO_Depmat, SO_Spare4, SO_EndCondition, SO_MPegPos, SO_bendingangle, SO_OpCodeTypeflags, (SO_counter + 1) & "_A", SO_Joint, p_keyguid.ToString, SO_ContinousDefect, SO_CorrosionLevel}
                    End If
                End If

                infocmd = CreateCommand(insertsqltext, dbconComm, insertvalues)
                daselect.InsertCommand = infocmd

                daselect.InsertCommand.ExecuteNonQuery()
            End If

            'update the sectionlength 
            Try

                ' The rounded length is written back to the section, whichever of the two
                ' statements ran above. Any failure here is ignored.
                Dim updatecmdsqls As String = "Update S_T set S_Sectionlength= ? where S_ID = ?;"
                Dim updatecmds As OleDbCommand
                updatecmds = CreateCommand(updatecmdsqls, dbconComm, sectionlength, "{" & cS.sectionID & "}")
                daselect.UpdateCommand = updatecmds
                Dim ai As Integer
                ai = daselect.UpdateCommand.ExecuteNonQuery()

            Catch ex As Exception
            End Try


            'internalstate raufschieben
            Try
                ' Set only when the abort phrase was found. The section inspection's state is then
                ' set to 1.
                If SO_advise_CD = 1 Then

                    Dim updatecmdsqlssi As String = "Update SI_T set SI_InternalState = ? where SI_ID = ?;"
                    Dim updatecmdssi As OleDbCommand
                    updatecmdssi = CreateCommand(updatecmdsqlssi, dbconComm, SO_advise_CD, "{" & cS.sectionInspectionID & "}")
                    daselect.UpdateCommand = updatecmdssi
                    Dim ri As Integer
                    ri = daselect.UpdateCommand.ExecuteNonQuery()

                End If
            Catch
            End Try

            ' The connection is closed before the helpers run. correctSecLength and
            ' correctSortOrder get the same file name; getData reloads from currentprojectDB.
            dbconComm.Close()
            correctSecLength(dbname)
            correctSortOrder(dbname)
            loadnewproject = True
            getData(currentproject & "\DB\" & currentprojectDB)

            ' The section is reselected by the index saved at the start. This assumes the reload
            ' keeps the same row order.
            UltraGridSec.ActiveRow = UltraGridSec.Rows(activerow)
            scrolltolastrow()
            stephirarchy = 1
            UltraGridObs.Visible = False
            UltraExplorerBar1.Groups("S").Expanded = True
            UltraExplorerBar1.Groups("S").EnsureGroupInView()
            ' If recording is in state 2, it is paused and the state is reset to 0.
            If statusRecording = 2 Then bpause() : statusRecording = 0
            updateCDcolors()

        Catch ex As Exception
            log.WriteToErrorLog(ex.Message, log.WhoCalledMe, "Error Information.")
        End Try

    End Sub

    ''' <summary>
    ''' Adds one "?" parameter per value, in order. OleDb matches these by position, so the name is
    ''' irrelevant. Every value is passed as a string: Nothing becomes "". Numbers are formatted by
    ''' CStr in the current culture, so 12.34 becomes "12,34" under a comma-decimal culture.
    ''' </summary>
    Private Shared Function CreateCommand(ByVal sql As String, ByVal connection As OleDbConnection, ByVal ParamArray values() As Object) As OleDbCommand
        Dim cmd As New OleDbCommand(sql, connection)
        For Each value As Object In values
            Dim text As String = ""
            If value IsNot Nothing Then text = CStr(value)
            If text Is Nothing Then text = ""
            cmd.Parameters.AddWithValue("?", text)
        Next
        Return cmd
    End Function
End Class

' Renders overlay text for a video display from the first row of a section table and the first row
' of an inspection table. The output is chosen by OSDType: the oBOB4 object when it is 1,
' frm1.m_WinCanCOMM when it is 3, and otherwise mostly the frm1.Grabber overlay. The constructor
' fixes the output, the caption set and the form. After that, WriteFirstLine, WorkMask and
' SectionMask fill fixed rows, Obs replaces them with word-wrapped observation text, and cls
' clears the display. Form1.Standard picks the layout and the source fields within each output.
' Errors are swallowed, except in SectionMask, which logs them.
Imports System.Data.Odbc
Imports System.Data.OleDb
Imports TORLATIX
Imports IxviTix.Form1

''' <summary>
''' Keeps no display state beyond the output chosen at construction. Every method rereads
''' Form1.Standard and the DataSets passed in on each call, so the layout follows whatever standard
''' is current when the call is made.
''' </summary>
Public Class clsDE

    ''' <summary>
    ''' Supplies the localized captions, such as S_StartNode.Caption, that prefix most overlay rows.
    ''' It is Nothing after the parameterless constructor; caption lookups then throw, and the
    ''' surrounding Try swallows or logs the error.
    ''' </summary>
    Private langSet As clsStrings
    ''' <summary>
    ''' Selects the output: 1 uses oBOB4, 3 uses frm1.m_WinCanCOMM, and any other value falls to the
    ''' else branches. Those branches use frm1.Grabber or m_WinCanCOMM depending on the method. It
    ''' stays 0 after the parameterless constructor.
    ''' </summary>
    Private OSDType As Integer

    ''' <summary>
    ''' Assigned only when OSDType is 1, from the form's own oBOB4. Only the OSDType 1 branches
    ''' reach it.
    ''' </summary>
    Private oBOB4 As OSD.WinCanTG09.WinCanTG09
    ''' <summary>
    ''' Owns m_WinCanCOMM, Grabber and TimerOSD. It must be set before any method that writes to
    ''' those; otherwise the call throws and the error is swallowed.
    ''' </summary>
    Public frm1 As Form1
    ''' <summary>
    ''' Used only by SectionMask to record the exception it catches. Every other method discards
    ''' exceptions silently.
    ''' </summary>
    Private log As New clsLogging

    Public Sub ProjectMask()


    End Sub

    ''' <summary>
    ''' Overwrites the first line with a run of spaces, using eSETRECORDINFO with the same 2, 1, 0
    ''' arguments that WriteFirstLine uses on its m_WinCanCOMM path. It always goes to m_WinCanCOMM
    ''' whatever OSDType is, and any failure is ignored.
    ''' </summary>
    Public Sub deletefirstline()
        Try
            frm1.m_WinCanCOMM.ExecuteFunction(WinCanCOMM_V4.WinCanCOMM.Functions.eSETRECORDINFO, 2, 1, 0, "          ")
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Writes the optional OSD_First_Line_Work_Mask text from the [General] section of
    ''' Form1.configfile as the first line of the active output. When the value is empty, or reading
    ''' it throws, fline stays the empty string and an empty line is still written.
    ''' </summary>
    Public Sub WriteFirstLine()

        Try
            Dim oIniFile As New Nini.Config.IniConfigSource(Form1.configfile)
            Dim fline As String = ""

            Try
                ' if the value is not set we don't need it
                If oIniFile.Configs("General").Get("OSD_First_Line_Work_Mask").Equals("") Then
                    Exit Try
                Else
                    'Fetch the value
                    fline = oIniFile.Configs("General").Get("OSD_First_Line_Work_Mask")
                End If
            Catch e As Exception
                'lets just ignore it.
            End Try

            ' Both OSDType 1 branches write the same text at the same place, so for OSDType 1 the
            ' standard makes no difference here.
            If OSDType = 1 And (Form1.Standard = "Norsok" Or Form1.Standard = "ISY_XML" Or Form1.Standard = "NORVAR") Then
                oBOB4.WriteTextXY(2, 0, fline)
            ElseIf OSDType = 1 Then
                oBOB4.WriteTextXY(2, 0, fline)

            ElseIf OSDType = 3 Then

                ' If CheckFunction reports anything other than eOK for eSETRECORDINFO, the XY
                ' variant is called with the same arguments instead.
                If frm1.m_WinCanCOMM.CheckFunction(WinCanCOMM_V4.WinCanCOMM.Functions.eSETRECORDINFO) <> WinCanCOMM_V4.WinCanCOMM.ReturnCodes.eOK Then
                    frm1.m_WinCanCOMM.ExecuteFunction(WinCanCOMM_V4.WinCanCOMM.Functions.eSETRECORDINFOXY, 2, 1, 0, fline)
                Else
                    Dim firstline As Integer
                    firstline = 0
                    frm1.m_WinCanCOMM.ExecuteFunction(WinCanCOMM_V4.WinCanCOMM.Functions.eSETRECORDINFO, 2, 1, 0, fline)
                End If
            Else
                ' Any OSDType other than 1 and 3 writes white-on-black text through the grabber
                ' overlay, at arguments 2 and 1.
                frm1.Grabber.ovlWriteTextWithColor(Color.White, Color.Black, Convert.ToInt32(2), Convert.ToInt32(1), fline)

            End If
        Catch e As Exception

        End Try


    End Sub

    ''' <summary>
    ''' Writes the two-row work mask: a location line "place, street" and a direction line built
    ''' from the section's start and end nodes. Only row 0 of SectionsOnly and InspectionsOnly is
    ''' read. An empty or missing table throws inside the outer Try, and the whole call is dropped
    ''' silently.
    ''' </summary>
    Public Sub WorkMask(ByVal dsSec As DataSet, ByVal dsInsp As DataSet)
        Dim drInsp As DataRow
        Dim drSec As DataRow
        Dim S_Location As String
        Dim S_Street As String
        Dim str1 As String
        Dim str2 As String
        Dim startNode As String
        Dim sign As String

        Try
            drSec = dsSec.Tables("SectionsOnly").Rows(0)
            drInsp = dsInsp.Tables("InspectionsOnly").Rows(0)

            ' For OSDType 1 this branch and the next one are identical. Both write str1 and str2
            ' through oBOB4 at positions (2, 1) and (2, 2).
            If OSDType = 1 And (Form1.Standard = "Norsok" Or Form1.Standard = "ISY_XML" Or Form1.Standard = "NORVAR") Then
                Try
                    Dim sign2 As String = "-"
                    Dim startNode2 As String = "-"
                    Dim countDir2 As String = " ~> "

                    Try
                        ' Direction rule used throughout the class: SI_InspectionDir "U" puts the
                        ' end node first with " <~ ", and any other value puts the start node
                        ' first with " ~> ". With start A and end B, "U" gives "B <~ A" and "D"
                        ' gives "A ~> B". A DBNull node throws partway through; values already
                        ' assigned are kept, and the rest keep their "-" and " ~> " defaults.
                        If drInsp("SI_InspectionDir") = "U" Then
                            sign2 = drSec.Item("S_EndNode")
                            startNode2 = drSec.Item("S_StartNode")
                            countDir2 = " <~ "
                        Else
                            sign2 = drSec.Item("S_StartNode")
                            startNode2 = drSec.Item("S_EndNode")
                            countDir2 = " ~> "
                        End If
                    Catch ex As Exception
                    End Try


                    Dim loct = "-"
                    Dim street = "-"
                    ' A DBNull location or street is shown as "-", so str1 is "-, -" when both are
                    ' empty.
                    If IsDBNull(drSec.Item("S_Location")) Then
                    Else
                        loct = drSec.Item("S_Location")
                    End If
                    If IsDBNull(drSec.Item("S_StartStreet")) Then
                    Else
                        street = drSec.Item("S_StartStreet")
                    End If

                    str1 = loct & ", " & street
                    str2 = sign2 & countDir2 & startNode2
                    oBOB4.WriteTextXY(2, 1, str1)
                    oBOB4.WriteTextXY(2, 2, str2)
                Catch ex As Exception

                End Try
            ElseIf OSDType = 1 Then
                Try
                    Dim sign2 As String = "-"
                    Dim startNode2 As String = "-"
                    Dim countDir2 As String = " ~> "

                    Try
                        If drInsp("SI_InspectionDir") = "U" Then
                            sign2 = drSec.Item("S_EndNode")
                            startNode2 = drSec.Item("S_StartNode")
                            countDir2 = " <~ "
                        Else
                            sign2 = drSec.Item("S_StartNode")
                            startNode2 = drSec.Item("S_EndNode")
                            countDir2 = " ~> "
                        End If
                    Catch ex As Exception
                    End Try


                    Dim loct = "-"
                    Dim street = "-"
                    If IsDBNull(drSec.Item("S_Location")) Then
                    Else
                        loct = drSec.Item("S_Location")
                    End If
                    If IsDBNull(drSec.Item("S_StartStreet")) Then
                    Else
                        street = drSec.Item("S_StartStreet")
                    End If

                    str1 = loct & ", " & street
                    str2 = sign2 & countDir2 & startNode2
                    oBOB4.WriteTextXY(2, 1, str1)
                    oBOB4.WriteTextXY(2, 2, str2)
                Catch ex As Exception

                End Try
            ElseIf OSDType = 3 Then
                Try
                    Dim sign2 As String = "-"
                    Dim startNode2 As String = "-"
                    Dim countDir2 As String = " ~> "

                    'sign and start node

                    Try
                        If drInsp("SI_InspectionDir") = "U" Then
                            sign2 = drSec.Item("S_EndNode")
                            startNode2 = drSec.Item("S_StartNode")
                            countDir2 = " <~ "
                        Else
                            sign2 = drSec.Item("S_StartNode")
                            startNode2 = drSec.Item("S_EndNode")
                            countDir2 = " ~> "
                        End If
                    Catch ex As Exception
                    End Try

                    ' For these standards, S_SectionFlow in the first row of
                    ' Form1.UltraGridSectionDetails overrides the inspection direction. The start
                    ' node always comes first, and only the arrow changes: " ~> " for flow "1" and
                    ' " <~ " for anything else, including DBNull. If the grid has no rows, the
                    ' exception is swallowed and the SI_InspectionDir result stays.
                    If Form1.Standard = "FIN" Or Form1.Standard = "NEN" Or Form1.Standard = "SERB" Then

                        Try
                            If Not IsDBNull(Form1.UltraGridSectionDetails.Rows(0).Cells("S_SectionFlow").Value) AndAlso Form1.UltraGridSectionDetails.Rows(0).Cells("S_SectionFlow").Value = "1" Then
                                sign2 = drSec.Item("S_StartNode")
                                startNode2 = drSec.Item("S_EndNode")
                                countDir2 = " ~> "
                            Else
                                sign2 = drSec.Item("S_StartNode")
                                startNode2 = drSec.Item("S_EndNode")
                                countDir2 = " <~ "
                            End If
                        Catch ex As Exception
                        End Try
                    End If

                    Dim loct = "-"
                    Dim street = "-"
                    'in the case json where S_Location is 'NULL'
                    Try
                        ' loct falls back from S_Location to S_Situation only when reading
                        ' S_Location throws, for example when the row has no such column, since
                        ' DataRow.Item throws for an unknown name. A DBNull S_Location keeps "-"
                        ' without trying S_Situation.
                        If IsDBNull(drSec.Item("S_Location")) Then
                            Exit Try
                        End If
                        loct = drSec.Item("S_Location")
                    Catch ex As Exception
                        ' This fallback read sits inside a Catch. If S_Situation also fails, the
                        ' exception reaches the branch's outer Catch and nothing is written for
                        ' this call.
                        If IsDBNull(drSec.Item("S_Situation")) Then
                            Exit Try
                        End If
                        loct = drSec.Item("S_Situation")
                    End Try
                    If IsDBNull(drSec.Item("S_StartStreet")) Then
                    Else
                        street = drSec.Item("S_StartStreet")
                    End If

                    'the case Dandas in AZL mode
                    If Form1.Standard = "Dandas" Then
                        Try
                            If IsDBNull(drSec.Item("S_Location")) Then
                                Exit Try
                            End If
                            loct = drSec.Item("S_Location")
                        Catch ex As Exception
                            If IsDBNull(drSec.Item("S_Situation")) Then
                                Exit Try
                            End If
                            loct = drSec.Item("S_Situation")
                        End Try
                        If IsDBNull(drSec.Item("S_StartStreet")) Then
                        Else
                            street = drSec.Item("S_StartStreet")
                        End If
                    End If


                    str1 = loct & ", " & street
                    str2 = sign2 & countDir2 & startNode2

                    Dim ret As WinCanCOMM_V4.WinCanCOMM.ReturnCodes = Nothing
                    ' OSDType 3 writes the two rows at second arguments 2 and 3, one lower than
                    ' the 1 and 2 used on the oBOB4 path.
                    ret = frm1.m_WinCanCOMM.ExecuteFunction(WinCanCOMM_V4.WinCanCOMM.Functions.eSETRECORDINFOXY, 2, 2, 0, str1)
                    frm1.m_WinCanCOMM.ExecuteFunction(WinCanCOMM_V4.WinCanCOMM.Functions.eSETRECORDINFOXY, 2, 3, 0, str2)

                Catch ex As Exception
                End Try
            ElseIf Form1.Standard = "Norsok" Then
                ' Norsok on an output other than 1 and 3 clears the grabber overlay and writes
                ' five labelled rows, 3 to 7. SectionMask places the same five fields one row
                ' lower.
                frm1.Grabber.ovlCls()

                frm1.Grabber.ovlWriteTextWithColor(Color.White, Color.Black, Convert.ToInt32(2), Convert.ToInt32(3), langSet.S_StartStreet.Caption & " :" & drSec.Item("S_StartStreet"))
                frm1.Grabber.ovlWriteTextWithColor(Color.White, Color.Black, Convert.ToInt32(2), Convert.ToInt32(4), langSet.S_Catchment.Caption & " :" & drSec.Item("S_Catchment"))
                frm1.Grabber.ovlWriteTextWithColor(Color.White, Color.Black, Convert.ToInt32(2), Convert.ToInt32(5), langSet.S_PipeMaterial.Caption & " :" & drSec.Item("S_PipeMaterial"))

                frm1.Grabber.ovlWriteTextWithColor(Color.White, Color.Black, Convert.ToInt32(2), Convert.ToInt32(6), langSet.SI_InspDate.Caption & " :" & drInsp.Item("SI_InspDate"))
                ' Format with "HH:mm" keeps only the 24-hour hour and minute, so a start time of
                ' 14:05:33 shows as 14:05.
                frm1.Grabber.ovlWriteTextWithColor(Color.White, Color.Black, Convert.ToInt32(2), Convert.ToInt32(7), langSet.SI_InspectionStartTime.Caption & " :" & Format(drInsp.Item("SI_InspectionStartTime"), "HH:mm"))

            Else


                ' Any other standard on an output other than 1 and 3 sends both rows to
                ' m_WinCanCOMM at second arguments 2 and 3. str3, startNode3 and countDir3 follow
                ' the same direction rules as the OSDType 3 branch.
                Dim str3 As String = "-"
                Dim startNode3 As String = "-"
                Dim countDir3 As String = " ~> "

                Try
                    If drInsp("SI_InspectionDir") = "U" Then
                        str3 = drSec.Item("S_EndNode")
                        startNode3 = drSec.Item("S_StartNode")
                        countDir3 = " <~ "
                    Else
                        str3 = drSec.Item("S_StartNode")
                        startNode3 = drSec.Item("S_EndNode")
                        countDir3 = " ~> "
                    End If
                Catch ex As Exception
                End Try

                ' Same S_SectionFlow override as in the OSDType 3 branch: start node first, with
                ' the arrow chosen by the flow value.
                If Form1.Standard = "FIN" Or Form1.Standard = "NEN" Or Form1.Standard = "SERB" Then

                    Try
                        If Not IsDBNull(Form1.UltraGridSectionDetails.Rows(0).Cells("S_SectionFlow").Value) AndAlso Form1.UltraGridSectionDetails.Rows(0).Cells("S_SectionFlow").Value = "1" Then
                            str3 = drSec.Item("S_StartNode")
                            startNode3 = drSec.Item("S_EndNode")
                            countDir3 = " ~> "
                        Else
                            str3 = drSec.Item("S_StartNode")
                            startNode3 = drSec.Item("S_EndNode")
                            countDir3 = " <~ "

                        End If
                    Catch ex As Exception
                    End Try
                End If


                sign = "-"
                startNode = "-"

                'the location shown depends on the standard
                If Form1.Standard = "EN13508_Spain" Then
                    If IsDBNull(drSec.Item("S_City")) Then
                    Else
                        sign = drSec.Item("S_City")
                    End If
                ElseIf Form1.Standard = "FIN" Then
                    If IsDBNull(drSec.Item("S_Situation")) Then
                    Else
                        sign = drSec.Item("S_Situation")
                    End If
                ElseIf Form1.Standard = "WSA2008" Or Form1.Standard = "NEN" Then
                    If IsDBNull(drSec.Item("S_City")) Then
                    Else
                        sign = drSec.Item("S_City")
                    End If
                Else
                    If IsDBNull(drSec.Item("S_Location")) Then
                    Else
                        sign = drSec.Item("S_Location")
                    End If
                End If

                ' startNode carries S_StartStreet here, not a node, and becomes the second half of
                ' str1.
                If IsDBNull(drSec.Item("S_StartStreet")) Then
                Else
                    startNode = drSec.Item("S_StartStreet")
                End If

                str1 = sign & ", " & startNode
                str2 = str3 & countDir3 & startNode3

                frm1.m_WinCanCOMM.ExecuteFunction(WinCanCOMM_V4.WinCanCOMM.Functions.eSETRECORDINFOXY, 2, 2, 0, str1)
                frm1.m_WinCanCOMM.ExecuteFunction(WinCanCOMM_V4.WinCanCOMM.Functions.eSETRECORDINFOXY, 2, 3, 0, str2)

                ''Dandas additional information
                If Form1.Standard = "Dandas" Then

                    ' Dandas adds a third line on the grabber overlay at (2, 4). It holds
                    ' SI_Material and SI_Spare2 passed through dandasMaterial and dandasProfil,
                    ' then SI_Dimension followed by " mm".
                    Dim dand As New clsGeneralFunctions

                    frm1.Grabber.ovlWriteTextWithColor(Color.White, Color.Black, Convert.ToInt32(2), Convert.ToInt32(4), dand.dandasMaterial(drInsp.Item("SI_Material")) + ", " + dand.dandasProfil(drInsp.Item("SI_Spare2")) & " " & drInsp.Item("SI_Dimension") & " mm  ")

                End If

            End If

        Catch ex As Exception

        End Try


    End Sub
    ''' <summary>
    ''' Reads the path length from oBOB4 for OSDType 1, or from m_WinCanCOMM's ePATHLEN_0 for
    ''' OSDType 3. The value is right-aligned in eight characters with two decimals, so 3.5 becomes
    ''' "    3.50" and 1234.567 becomes " 1234.57", using the current culture's decimal separator.
    ''' Other OSDType values, and any failure, return the empty string.
    ''' </summary>
    Public Function getDist() As String
        Dim z As String = ""
        Try
            If OSDType = 1 Then
                z = String.Format("{0,8:0.00}", oBOB4.GetPathlen1)
            ElseIf OSDType = 3 Then
                z = String.Format("{0,8:0.00}", frm1.m_WinCanCOMM.GetValue(WinCanCOMM_V4.WinCanCOMM.Values.ePATHLEN_0, True))
            End If
        Catch ex As Exception

        End Try
        Return z
    End Function
    'Create the section Mask in WinCan
    Public Sub SectionMask(ByVal dsSec As DataSet, ByVal dsInsp As DataSet)

        ' Writes the section mask, the block of labelled section and inspection fields. Unlike in
        ' WorkMask, Rows(0) below is read outside any Try, so an empty or missing SectionsOnly or
        ' InspectionsOnly table raises the exception to the caller. Everything after that is
        ' caught and logged.
        Dim str1 As String
        Dim str2 As String
        Dim inspectionDir As String
        Dim drInsp As DataRow
        Dim drSec As DataRow
        Dim strMaterial As String

        drSec = dsSec.Tables("SectionsOnly").Rows(0)
        drInsp = dsInsp.Tables("InspectionsOnly").Rows(0)

        inspectionDir = "-"

        Dim startNode As String = "-"
        Dim endNode As String = "-"
        Dim countDir As String = " ~> "

        Try

            ' This first pass only prepares direction text. NORVAR and Dandas get "Medstrøms" or
            ' "Motstrøms", and the four standards in the last branch get "In Fliessr." or "Gegen
            ' Fliessr.", in each case by whether SI_InspectionDir is "D". FIN and SERB get
            ' startNode, endNode and countDir from S_SectionFlow; every other standard keeps "-"
            ' and " ~> ".
            If Form1.Standard = "NORVAR" Or Form1.Standard = "Dandas" Then
                If drInsp.Item("SI_InspectionDir").ToString = "D" Then
                    inspectionDir = "Medstrøms"
                Else
                    inspectionDir = "Motstrøms"
                End If
            ElseIf Form1.Standard = "FIN" Or Form1.Standard = "SERB" Then

                Try
                    If Not IsDBNull(Form1.UltraGridSectionDetails.Rows(0).Cells("S_SectionFlow").Value) AndAlso Form1.UltraGridSectionDetails.Rows(0).Cells("S_SectionFlow").Value = "1" Then
                        startNode = drSec.Item("S_StartNode")
                        endNode = drSec.Item("S_EndNode")
                        countDir = " ~> "
                    Else
                        startNode = drSec.Item("S_StartNode")
                        endNode = drSec.Item("S_EndNode")
                        countDir = " <~ "
                    End If
                Catch ex As Exception
                End Try
            ElseIf Form1.Standard = "ISY_XML" Or Form1.Standard = "DECH" Or Form1.Standard = "DWA149" Or Form1.Standard = "ISY96" Then
                If drInsp.Item("SI_InspectionDir").ToString = "D" Then
                    inspectionDir = "In Fliessr."
                Else
                    inspectionDir = "Gegen Fliessr."
                End If
            End If

        Catch ex As Exception

        End Try

        Try
            ' Exactly one layout is chosen below. Every branch except the empty JP branch and the
            ' final Else ends with Exit Try, so the tail from the second JP check onward runs only
            ' for JP and for that final Else.
            If Form1.Standard = "JP" Then
            ElseIf OSDType = 1 And (Form1.Standard = "Norsok" Or Form1.Standard = "ISY_XML" Or Form1.Standard = "NORVAR") Then
                Dim drawstuff As New clsDraw

                oBOB4.CLS()

                ' The oBOB4 layout for these three standards is seven labelled rows, 2 to 8,
                ' written after clearing, with inspectionDir taken from the first pass.
                oBOB4.WriteTextXY(2, 2, langSet.S_StartNode.Caption & " :" & drSec.Item("S_StartNode"))
                oBOB4.WriteTextXY(2, 3, langSet.SI_InspectionDir.Caption & " :" & inspectionDir)
                oBOB4.WriteTextXY(2, 4, langSet.S_EndNode.Caption & " :" & drSec.Item("S_EndNode"))
                oBOB4.WriteTextXY(2, 5, langSet.S_Sectionname.Caption & " :" & drSec.Item("S_Sectionname"))
                oBOB4.WriteTextXY(2, 6, langSet.S_PipeMaterial.Caption & " :" & drSec.Item("S_PipeMaterial"))
                oBOB4.WriteTextXY(2, 7, langSet.SI_InspDate.Caption & " :" & drInsp.Item("SI_InspDate"))
                oBOB4.WriteTextXY(2, 8, langSet.SI_InspectionStartTime.Caption & " :" & Format(drInsp.Item("SI_InspectionStartTime"), "HH:mm"))
                Exit Try

            ElseIf OSDType = 1 Then
                ' Other standards on oBOB4 get five rows, 2 to 6: street, catchment, material,
                ' inspection date and start time.
                oBOB4.CLS()
                oBOB4.WriteTextXY(2, 2, langSet.S_StartStreet.Caption & " :" & drSec.Item("S_StartStreet"))
                oBOB4.WriteTextXY(2, 3, langSet.S_Catchment.Caption & " :" & drSec.Item("S_Catchment"))
                oBOB4.WriteTextXY(2, 4, langSet.S_PipeMaterial.Caption & " :" & drSec.Item("S_PipeMaterial"))
                oBOB4.WriteTextXY(2, 5, langSet.SI_InspDate.Caption & " :" & drInsp.Item("SI_InspDate"))
                oBOB4.WriteTextXY(2, 6, langSet.SI_InspectionStartTime.Caption & " :" & Format(drInsp.Item("SI_InspectionStartTime"), "HH:mm"))
                Exit Try

            ElseIf OSDType = 3 Then
                ' A DECH section on a grabber whose DeviceName equals this string gets only two
                ' rows: "Ø diameter/width mm, material" at 8 and the inspection date at 9.
                If Form1.Standard = "DECH" And frm1.Grabber.DeviceName = "Sensoray 2253" Then
                    frm1.m_WinCanCOMM.ExecuteFunction(WinCanCOMM_V4.WinCanCOMM.Functions.eSETRECORDINFOXY, 2, 8, 0, "Ø " & drSec.Item("S_PipeDia") & "/" & drSec.Item("S_PipeWidth") & " mm, " & drSec.Item("S_PipeMaterial"))
                    frm1.m_WinCanCOMM.ExecuteFunction(WinCanCOMM_V4.WinCanCOMM.Functions.eSETRECORDINFOXY, 2, 9, 0, drInsp.Item("SI_InspDate"))
                Else
                    If Form1.Standard = "DECH" Then
                        If drInsp.Item("SI_InspectionDir").ToString = "D" Then
                            inspectionDir = "In Fliessr."
                        Else
                            inspectionDir = "Gegen Fliessr."
                        End If

                        Dim str11 As String = langSet.S_StartNode.Caption & " :" & drSec.Item("S_StartNode")
                        Dim str16 As String = langSet.SI_InspectionDir.Caption & " :" & inspectionDir
                        Dim str12 As String = langSet.S_EndNode.Caption & " :" & drSec.Item("S_EndNode")
                        Dim str13 As String = langSet.S_Sectionname.Caption & " :" & drSec.Item("S_Sectionname")
                        Dim str14 As String = langSet.S_PipeMaterial.Caption & " :" & drSec.Item("S_PipeMaterial")
                        Dim str15 As String = langSet.SI_InspDate.Caption & " :" & drInsp.Item("SI_InspDate")

                        If str11.Length > 26 Then
                            str11 = str11.Remove(25, str11.Length - 25)
                        End If
                        If str16.Length > 26 Then
                            str16 = str16.Remove(25, str16.Length - 25)
                        End If
                        If str12.Length > 26 Then
                            str12 = str12.Remove(25, str12.Length - 25)
                        End If
                        If str13.Length > 26 Then
                            str13 = str13.Remove(25, str13.Length - 25)
                        End If
                        If str14.Length > 26 Then
                            str14 = str14.Remove(25, str14.Length - 25)
                        End If
                        If str15.Length > 26 Then
                            str15 = str15.Remove(25, str15.Length - 25)
                        End If

                        ' DECH otherwise writes three rows with first argument 1 instead of 2:
                        ' section name, shape with diameter, and material.
                        frm1.m_WinCanCOMM.ExecuteFunction(WinCanCOMM_V4.WinCanCOMM.Functions.eSETRECORDINFOXY, 1, 7, 0, "Haltung " & drSec.Item("S_Sectionname"))
                        frm1.m_WinCanCOMM.ExecuteFunction(WinCanCOMM_V4.WinCanCOMM.Functions.eSETRECORDINFOXY, 1, 8, 0, drSec.Item("S_PipeShape") & " Ø " & drSec.Item("S_PipeDia") & " mm")
                        frm1.m_WinCanCOMM.ExecuteFunction(WinCanCOMM_V4.WinCanCOMM.Functions.eSETRECORDINFOXY, 1, 9, 0, drSec.Item("S_PipeMaterial"))

                    ElseIf Form1.Standard = "ENFR" Then
                        Dim strs As New clsStrings()
                        Dim tempDT As DataTable
                        Dim tempDR() As DataRow
                        Dim mDT As String
                        Dim sDT As String

                        ' The material shown is translated. ENFR_FillGrid returns a table whose
                        ' Key column is matched against the raw value, and column 1 of the first
                        ' match is used. Single quotes are doubled for the Select filter, so ab'c
                        ' is searched as 'ab''c'. No match makes tempDR(0) throw, which falls back
                        ' to the raw value; a DBNull raw value then throws inside the Catch, and
                        ' the error is logged.
                        Try
                            'first we get the new table with translated entries
                            tempDT = strs.ENFR_FillGrid("S_PipeMaterial")
                            'then we get the correct row
                            tempDR = tempDT.Select("Key ='" & drSec.Item("S_PipeMaterial").ToString.Replace("'", "''") & "'")
                            'and the correct text from the second column 
                            mDT = tempDR(0)(1).ToString
                        Catch ex As Exception
                            'if we get an exception, we use the string from the DB
                            mDT = drSec.Item("S_PipeMaterial")
                        End Try

                        ' The pipe shape goes through the same lookup and fallback using the
                        ' S_PipeShape table.
                        Try
                            'first we get the new table with translated entries
                            tempDT = strs.ENFR_FillGrid("S_PipeShape")
                            'then we get the correct row
                            tempDR = tempDT.Select("Key ='" & drSec.Item("S_PipeShape").ToString.Replace("'", "''") & "'")
                            'and the correct text from the second column 
                            sDT = tempDR(0)(1).ToString
                        Catch ex As Exception
                            'if we get an exception, we use the string from the DB
                            sDT = drSec.Item("S_PipeShape")
                        End Try


                        frm1.m_WinCanCOMM.ExecuteFunction(WinCanCOMM_V4.WinCanCOMM.Functions.eSETRECORDINFOXY, 2, 7, 0, "Nom du tronçon:  " & drSec.Item("S_Sectionname"))
                        frm1.m_WinCanCOMM.ExecuteFunction(WinCanCOMM_V4.WinCanCOMM.Functions.eSETRECORDINFOXY, 2, 8, 0, sDT & " Ø " & drSec.Item("S_PipeDia") & " mm")
                        frm1.m_WinCanCOMM.ExecuteFunction(WinCanCOMM_V4.WinCanCOMM.Functions.eSETRECORDINFOXY, 2, 9, 0, mDT)


                    ElseIf Form1.Standard = "Dandas" Then

                        Dim dand As New clsGeneralFunctions

                        If drInsp.Item("SI_InspectionDir").ToString = "D" Then
                            inspectionDir = " --> "
                        Else
                            inspectionDir = " <-- "
                        End If

                        Dim Contractor As String

                        ' If the settings file or its [Settings] ContractorName cannot be read,
                        ' Contractor stays Nothing and the row shows only "Firmanavn: ".
                        Try
                            Dim oFirmenIniFile As New Nini.Config.IniConfigSource(Form1.configfile)
                            Contractor = oFirmenIniFile.Configs("Settings").Get("ContractorName")
                        Catch ex As Exception

                        End Try

                        ' With that DeviceName, the whole Dandas summary goes into one row at
                        ' second argument 1: nodes with an arrow, material, profile and dimension.
                        ' Otherwise eight labelled rows, 7 to 14, are written.
                        If frm1.Grabber.DeviceName = "Sensoray 2253" Then
                            frm1.m_WinCanCOMM.ExecuteFunction(WinCanCOMM_V4.WinCanCOMM.Functions.eSETRECORDINFOXY, 2, 1, 0, drSec.Item("S_StartNode") & " " & inspectionDir & " " & drSec.Item("S_EndNode") & " " & dand.dandasMaterial(drInsp.Item("SI_Material")) + ", " + dand.dandasProfil(drInsp.Item("SI_Spare2")) & " " & drInsp.Item("SI_Dimension") & " mm  ")
                        Else
                            frm1.m_WinCanCOMM.ExecuteFunction(WinCanCOMM_V4.WinCanCOMM.Functions.eSETRECORDINFOXY, 2, 7, 0, "Firmanavn: " & Contractor)
                            frm1.m_WinCanCOMM.ExecuteFunction(WinCanCOMM_V4.WinCanCOMM.Functions.eSETRECORDINFOXY, 2, 8, 0, langSet.SI_Operator.Caption & ": " & drInsp.Item("SI_Operator"))
                            frm1.m_WinCanCOMM.ExecuteFunction(WinCanCOMM_V4.WinCanCOMM.Functions.eSETRECORDINFOXY, 2, 9, 0, langSet.SI_RapportNumber.Caption & ": " & drInsp.Item("SI_RapportNumber"))
                            frm1.m_WinCanCOMM.ExecuteFunction(WinCanCOMM_V4.WinCanCOMM.Functions.eSETRECORDINFOXY, 2, 10, 0, langSet.SI_InspectionDir.Caption & ": " & dand.dandasDir(drInsp.Item("SI_InspectionDir")))
                            frm1.m_WinCanCOMM.ExecuteFunction(WinCanCOMM_V4.WinCanCOMM.Functions.eSETRECORDINFOXY, 2, 11, 0, "Profil/Dim.: " & dand.dandasProfil(drInsp.Item("SI_Spare2")) & " " & drInsp.Item("SI_Dimension") & " mm  ")
                            frm1.m_WinCanCOMM.ExecuteFunction(WinCanCOMM_V4.WinCanCOMM.Functions.eSETRECORDINFOXY, 2, 12, 0, "Material: " & dand.dandasMaterial(drInsp.Item("SI_Material")))
                            frm1.m_WinCanCOMM.ExecuteFunction(WinCanCOMM_V4.WinCanCOMM.Functions.eSETRECORDINFOXY, 2, 13, 0, langSet.SI_Cleaned.Caption & ": " & drInsp.Item("SI_Cleaned"))
                            frm1.m_WinCanCOMM.ExecuteFunction(WinCanCOMM_V4.WinCanCOMM.Functions.eSETRECORDINFOXY, 2, 14, 0, langSet.SI_Weather.Caption & ": " & drInsp.Item("SI_Weather"))
                        End If

                    Else

                        If Form1.Standard = "ISY_XML" Or Form1.Standard = "DECH" Or Form1.Standard = "DWA149" Or Form1.Standard = "ISY96" Then

                            If drInsp.Item("SI_InspectionDir").ToString = "D" Then
                                inspectionDir = "In Fliessr."
                            Else
                                inspectionDir = "Gegen Fliessr."
                            End If

                        ElseIf Form1.Standard = "FIN" Then
                            ' FIN adds shape with diameter, cleaning and section type at rows 11
                            ' to 13, before the common rows.
                            frm1.m_WinCanCOMM.ExecuteFunction(WinCanCOMM_V4.WinCanCOMM.Functions.eSETRECORDINFOXY, 2, 11, 0, langSet.S_PipeShape.Caption & " :" & drSec.Item("S_PipeShape") & " Ø " & drSec.Item("S_PipeDia"))
                            frm1.m_WinCanCOMM.ExecuteFunction(WinCanCOMM_V4.WinCanCOMM.Functions.eSETRECORDINFOXY, 2, 12, 0, langSet.SI_Cleaned.Caption & " :" & drInsp.Item("SI_Cleaned"))
                            frm1.m_WinCanCOMM.ExecuteFunction(WinCanCOMM_V4.WinCanCOMM.Functions.eSETRECORDINFOXY, 2, 13, 0, langSet.S_SectionType.Caption & " :" & drSec.Item("S_SectionType"))
                        End If

                        If Form1.Standard = "DECH" And frm1.Grabber.DeviceName = "Sensoray 2253" Then
                            frm1.m_WinCanCOMM.ExecuteFunction(WinCanCOMM_V4.WinCanCOMM.Functions.eSETRECORDINFOXY, 2, 8, 0, "Ø " & drSec.Item("S_PipeDia") & "/" & drSec.Item("S_PipeWidth") & " mm, " & drSec.Item("S_PipeMaterial"))
                            frm1.m_WinCanCOMM.ExecuteFunction(WinCanCOMM_V4.WinCanCOMM.Functions.eSETRECORDINFOXY, 2, 9, 0, drInsp.Item("SI_InspDate"))
                        Else
                            ' These are the common rows 7 to 10. Row 7 joins startNode, countDir
                            ' and endNode, which only FIN and SERB filled in the first pass, so
                            ' other standards show "- ~> -".
                            Dim retCode As WinCanCOMM_V4.WinCanCOMM.ReturnCodes
                            retCode = frm1.m_WinCanCOMM.ExecuteFunction(WinCanCOMM_V4.WinCanCOMM.Functions.eSETRECORDINFOXY, 2, 7, 0, langSet.SI_InspectionDir.Caption & " :" & startNode & countDir & endNode)
                            frm1.m_WinCanCOMM.ExecuteFunction(WinCanCOMM_V4.WinCanCOMM.Functions.eSETRECORDINFOXY, 2, 8, 0, langSet.S_Sectionname.Caption & " :" & drSec.Item("S_Sectionname"))
                            frm1.m_WinCanCOMM.ExecuteFunction(WinCanCOMM_V4.WinCanCOMM.Functions.eSETRECORDINFOXY, 2, 9, 0, langSet.S_PipeMaterial.Caption & " :" & drSec.Item("S_PipeMaterial"))
                            frm1.m_WinCanCOMM.ExecuteFunction(WinCanCOMM_V4.WinCanCOMM.Functions.eSETRECORDINFOXY, 2, 10, 0, langSet.SI_InspDate.Caption & " :" & drInsp.Item("SI_InspDate"))
                        End If

                        ' Writes the location and shape rows at 11 and 12, with DBNull fields
                        ' shown as "-". For example, a DBNull S_PipeShape with diameter 300 gives
                        ' "-  Ø 300". A failure here is swallowed, so rows 7 to 10 stay on the
                        ' display.
                        Try

                            Dim city = "-"
                            Dim street = "-"
                            Dim kennung = "-"
                            Dim durchmesser = "-"

                            If IsDBNull(drSec.Item("S_Location")) Then
                            Else
                                city = drSec.Item("S_Location")
                            End If

                            If IsDBNull(drSec.Item("S_StartStreet")) Then
                            Else
                                street = drSec.Item("S_StartStreet")
                            End If

                            If IsDBNull(drSec.Item("S_PipeShape")) Then
                            Else
                                kennung = drSec.Item("S_PipeShape")
                            End If

                            If IsDBNull(drSec.Item("S_PipeDia")) Then
                            Else
                                durchmesser = drSec.Item("S_PipeDia")
                            End If

                            str1 = city & ", " & street
                            str2 = kennung & "  Ø " & durchmesser

                            frm1.m_WinCanCOMM.ExecuteFunction(WinCanCOMM_V4.WinCanCOMM.Functions.eSETRECORDINFOXY, 2, 11, 0, langSet.S_Location.Caption & " :" & str1)
                            frm1.m_WinCanCOMM.ExecuteFunction(WinCanCOMM_V4.WinCanCOMM.Functions.eSETRECORDINFOXY, 2, 12, 0, langSet.S_PipeShape.Caption & " :" & str2)
                        Catch ex As Exception
                        End Try

                    End If
                End If
                Exit Try
            ElseIf Form1.Standard = "Norsok" Then

                ' Norsok on the grabber clears the overlay and writes rows 4 to 8, one row lower
                ' than the same fields in WorkMask.
                frm1.Grabber.ovlCls()

                frm1.Grabber.ovlWriteTextWithColor(Color.White, Color.Black, Convert.ToInt32(2), Convert.ToInt32(4), langSet.S_StartStreet.Caption & " :" & drSec.Item("S_StartStreet"))
                frm1.Grabber.ovlWriteTextWithColor(Color.White, Color.Black, Convert.ToInt32(2), Convert.ToInt32(5), langSet.S_Catchment.Caption & " :" & drSec.Item("S_Catchment"))
                frm1.Grabber.ovlWriteTextWithColor(Color.White, Color.Black, Convert.ToInt32(2), Convert.ToInt32(6), langSet.S_PipeMaterial.Caption & " :" & drSec.Item("S_PipeMaterial"))

                frm1.Grabber.ovlWriteTextWithColor(Color.White, Color.Black, Convert.ToInt32(2), Convert.ToInt32(7), langSet.SI_InspDate.Caption & " :" & drInsp.Item("SI_InspDate"))
                frm1.Grabber.ovlWriteTextWithColor(Color.White, Color.Black, Convert.ToInt32(2), Convert.ToInt32(8), langSet.SI_InspectionStartTime.Caption & " :" & Format(drInsp.Item("SI_InspectionStartTime"), "HH:mm"))
                Exit Try

            ElseIf Form1.Standard = "Dandas" Then

                Dim dand As New clsGeneralFunctions

                If drInsp.Item("SI_InspectionDir").ToString = "D" Then
                    inspectionDir = " --> "
                Else
                    inspectionDir = " <-- "
                End If

                Dim BuyerName As String

                ' BuyerName is read exactly like Contractor above and stays Nothing if the read
                ' fails, giving "Firmanavn: " alone.
                Try
                    Dim oFirmenIniFile As New Nini.Config.IniConfigSource(Form1.configfile)
                    BuyerName = oFirmenIniFile.Configs("Settings").Get("ContractorName")
                Catch ex As Exception

                End Try

                ' Dandas on the grabber writes ten rows, 6 to 15. Each coded inspection or section
                ' value is passed through the matching clsGeneralFunctions method before display.
                frm1.Grabber.ovlWriteTextWithColor(Color.White, Color.Black, Convert.ToInt32(2), Convert.ToInt32(6), "Firmanavn: " & BuyerName)
                frm1.Grabber.ovlWriteTextWithColor(Color.White, Color.Black, Convert.ToInt32(2), Convert.ToInt32(7), langSet.SI_Operator.Caption & ": " & drInsp.Item("SI_Operator"))
                frm1.Grabber.ovlWriteTextWithColor(Color.White, Color.Black, Convert.ToInt32(2), Convert.ToInt32(8), langSet.SI_RapportNumber.Caption & ": " & drInsp.Item("SI_RapportNumber"))
                frm1.Grabber.ovlWriteTextWithColor(Color.White, Color.Black, Convert.ToInt32(2), Convert.ToInt32(9), langSet.SI_InspectionDir.Caption & ": " & dand.dandasDir(drInsp.Item("SI_InspectionDir")))
                frm1.Grabber.ovlWriteTextWithColor(Color.White, Color.Black, Convert.ToInt32(2), Convert.ToInt32(10), "Profil/Dim.: " & dand.dandasProfil(drInsp.Item("SI_Spare2")) & " " & drInsp.Item("SI_Dimension") & " mm  ")
                frm1.Grabber.ovlWriteTextWithColor(Color.White, Color.Black, Convert.ToInt32(2), Convert.ToInt32(11), "Material: " & dand.dandasMaterial(drInsp.Item("SI_Material")))
                frm1.Grabber.ovlWriteTextWithColor(Color.White, Color.Black, Convert.ToInt32(2), Convert.ToInt32(12), langSet.SI_InUse.Caption & ": " & dand.dandasInUse(drInsp.Item("SI_InUse")))
                frm1.Grabber.ovlWriteTextWithColor(Color.White, Color.Black, Convert.ToInt32(2), Convert.ToInt32(13), langSet.S_System.Caption & ": " & dand.dandasSystem(drSec.Item("S_System")))
                frm1.Grabber.ovlWriteTextWithColor(Color.White, Color.Black, Convert.ToInt32(2), Convert.ToInt32(14), langSet.SI_Cleaned.Caption & ": " & dand.dandasCleaned(drInsp.Item("SI_Cleaned")))
                frm1.Grabber.ovlWriteTextWithColor(Color.White, Color.Black, Convert.ToInt32(2), Convert.ToInt32(15), langSet.SI_Weather.Caption & ": " & dand.dandasWeather(drInsp.Item("SI_Weather")))
                Exit Try

            ElseIf Form1.Standard = "FIN" Then

                ' FIN clears the overlay and writes rows 8 to 13, with row 8 using the direction
                ' computed in the first pass.
                frm1.Grabber.ovlCls()
                frm1.Grabber.ovlWriteTextWithColor(Color.White, Color.Black, Convert.ToInt32(2), Convert.ToInt32(8), langSet.SI_InspectionDir.Caption & ": " & startNode & countDir & endNode)
                frm1.Grabber.ovlWriteTextWithColor(Color.White, Color.Black, Convert.ToInt32(2), Convert.ToInt32(9), langSet.S_PipeMaterial.Caption & ": " & drSec.Item("S_PipeMaterial"))
                frm1.Grabber.ovlWriteTextWithColor(Color.White, Color.Black, Convert.ToInt32(2), Convert.ToInt32(10), langSet.SI_InspDate.Caption & ": " & drInsp.Item("SI_InspDate"))
                frm1.Grabber.ovlWriteTextWithColor(Color.White, Color.Black, Convert.ToInt32(2), Convert.ToInt32(12), langSet.S_PipeDia.Caption & " :" & drSec.Item("S_PipeShape") & " Ø " & drSec.Item("S_PipeDia"))
                frm1.Grabber.ovlWriteTextWithColor(Color.White, Color.Black, Convert.ToInt32(2), Convert.ToInt32(13), langSet.SI_Cleaned.Caption & ": " & drInsp.Item("SI_Cleaned"))
                frm1.Grabber.ovlWriteTextWithColor(Color.White, Color.Black, Convert.ToInt32(2), Convert.ToInt32(11), langSet.S_SectionType.Caption & ": " & drSec.Item("S_SectionType"))
                Exit Try

            ElseIf Form1.Standard = "NEN" Then

                frm1.Grabber.ovlCls()

                Dim dand As New clsGeneralFunctions

                ' NEN got no direction in the first pass, so startNode, endNode and countDir are
                ' derived here with the same S_SectionFlow rule used for FIN and SERB.
                Try
                    If Not IsDBNull(Form1.UltraGridSectionDetails.Rows(0).Cells("S_SectionFlow").Value) AndAlso Form1.UltraGridSectionDetails.Rows(0).Cells("S_SectionFlow").Value = "1" Then
                        startNode = drSec.Item("S_StartNode")
                        endNode = drSec.Item("S_EndNode")
                        countDir = " ~> "
                    Else
                        startNode = drSec.Item("S_StartNode")
                        endNode = drSec.Item("S_EndNode")
                        countDir = " <~ "
                    End If
                Catch ex As Exception

                End Try

                ' NEN material, shape, use and type go through the NEN* methods of
                ' clsGeneralFunctions; the date is written to row 13.
                frm1.Grabber.ovlWriteTextWithColor(Color.White, Color.Black, Convert.ToInt32(2), Convert.ToInt32(8), "Insp.richting: " & startNode & countDir & endNode)
                frm1.Grabber.ovlWriteTextWithColor(Color.White, Color.Black, Convert.ToInt32(2), Convert.ToInt32(9), langSet.S_PipeMaterial.Caption & ": " & dand.NENMaterial(drSec.Item("S_PipeMaterial")))
                frm1.Grabber.ovlWriteTextWithColor(Color.White, Color.Black, Convert.ToInt32(2), Convert.ToInt32(13), langSet.SI_InspDate.Caption & ": " & drInsp.Item("SI_InspDate"))
                frm1.Grabber.ovlWriteTextWithColor(Color.White, Color.Black, Convert.ToInt32(2), Convert.ToInt32(10), langSet.S_PipeDia.Caption & " :" & dand.NENShape(drSec.Item("S_PipeShape")) & " Ø " & drSec.Item("S_PipeDia"))
                frm1.Grabber.ovlWriteTextWithColor(Color.White, Color.Black, Convert.ToInt32(2), Convert.ToInt32(12), langSet.S_SectionUse.Caption & ": " & dand.NENUse(drSec.Item("S_SectionUse")))
                frm1.Grabber.ovlWriteTextWithColor(Color.White, Color.Black, Convert.ToInt32(2), Convert.ToInt32(11), langSet.S_SectionType.Caption & ": " & dand.NENType(drSec.Item("S_SectionType")))
                Exit Try

            ElseIf Form1.Standard = "SERB" Then

                frm1.Grabber.ovlCls()

                ' SERB uses the direction prepared in the first pass, with the same row layout as
                ' FIN.
                frm1.Grabber.ovlWriteTextWithColor(Color.White, Color.Black, Convert.ToInt32(2), Convert.ToInt32(8), "Inspekcija pravac: " & startNode & countDir & endNode)
                frm1.Grabber.ovlWriteTextWithColor(Color.White, Color.Black, Convert.ToInt32(2), Convert.ToInt32(9), langSet.S_PipeMaterial.Caption & ": " & drSec.Item("S_PipeMaterial"))
                frm1.Grabber.ovlWriteTextWithColor(Color.White, Color.Black, Convert.ToInt32(2), Convert.ToInt32(10), langSet.SI_InspDate.Caption & ": " & drInsp.Item("SI_InspDate"))
                frm1.Grabber.ovlWriteTextWithColor(Color.White, Color.Black, Convert.ToInt32(2), Convert.ToInt32(12), langSet.S_PipeDia.Caption & " :" & drSec.Item("S_PipeShape") & " Ø " & drSec.Item("S_PipeDia"))
                frm1.Grabber.ovlWriteTextWithColor(Color.White, Color.Black, Convert.ToInt32(2), Convert.ToInt32(13), langSet.SI_Cleaned.Caption & ": " & drInsp.Item("SI_Cleaned"))
                frm1.Grabber.ovlWriteTextWithColor(Color.White, Color.Black, Convert.ToInt32(2), Convert.ToInt32(11), langSet.S_SectionType.Caption & ": " & drSec.Item("S_SectionType"))
                Exit Try

            Else

                ' The remaining standards only set inspectionDir and strMaterial here, then fall
                ' through to the tail. The four standards named here get "In Fliessr." or "Gegen
                ' Fliessr.", and others get " --> " or " <-- ".
                If Form1.Standard = "ISY_XML" Or Form1.Standard = "DECH" Or Form1.Standard = "DWA149" Or Form1.Standard = "ISY96" Then

                    If drInsp.Item("SI_InspectionDir").ToString = "D" Then
                        inspectionDir = "In Fliessr."
                    Else
                        inspectionDir = "Gegen Fliessr."
                    End If

                ElseIf Form1.Standard = "Dandas" Then


                Else

                    If drInsp.Item("SI_InspectionDir").ToString = "D" Then
                        inspectionDir = " --> "
                    Else
                        inspectionDir = " <-- "
                    End If
                End If


                ' strMaterial first takes the raw field. A DBNull material throws here and the
                ' error is logged, so none of the tail rows are written.
                strMaterial = drSec.Item("S_PipeMaterial")

                ' POLDWA replaces the raw material with its translation, using the same Key lookup
                ' and fallback as ENFR.
                If Form1.Standard = "POLDWA" Then
                    Dim strs As New clsStrings()
                    Dim tempDT As DataTable
                    Dim tempDR() As DataRow

                    Try
                        'first we get the new table with translated entries
                        tempDT = strs.POLDWA_FillGrid("S_PipeMaterial")
                        'then we get the correct row
                        tempDR = tempDT.Select("Key ='" & drSec.Item("S_PipeMaterial").ToString.Replace("'", "''") & "'")
                        'and the correct text from the second column 
                        strMaterial = tempDR(0)(1).ToString
                    Catch ex As Exception
                        'if we get an exception, we use the string from the DB
                        strMaterial = drSec.Item("S_PipeMaterial")
                    End Try

                End If
            End If


            ' JP reads its layout from the JOSD table: each row's Name picks one variable, and
            ' Wert is its value. TextBoxJ1 to J12 hold the texts and NumericUpDown1 to 24 the
            ' positions. A name that never appears leaves its text Nothing and its position 0. If
            ' osdJapan returned Nothing, the loop throws and the error is logged.
            If Form1.Standard = "JP" Then

                Dim osd As DataSet

                osd = osdJapan()
                Dim dr As DataRow
                Dim x1 As String
                Dim x2 As String
                Dim x3 As String
                Dim x4 As String
                Dim x5 As String
                Dim x6 As String
                Dim x7 As String
                Dim x8 As String
                Dim x9 As String
                Dim YZ1 As String
                Dim YZ2 As String
                Dim YZ3 As String
                Dim seg1 As Integer
                Dim seg2 As Integer
                Dim seg3 As Integer
                Dim seg4 As Integer
                Dim seg5 As Integer
                Dim seg6 As Integer
                Dim seg7 As Integer
                Dim seg8 As Integer
                Dim seg9 As Integer
                Dim seg10 As Integer
                Dim seg11 As Integer
                Dim seg12 As Integer
                Dim seg13 As Integer
                Dim seg14 As Integer
                Dim seg15 As Integer
                Dim seg16 As Integer
                Dim seg17 As Integer
                Dim seg18 As Integer
                Dim seg19 As Integer
                Dim seg20 As Integer
                Dim seg21 As Integer
                Dim seg22 As Integer
                Dim seg23 As Integer
                Dim seg24 As Integer
                For Each dr In osd.Tables("OSD").Rows()

                    If dr("Name") = "TextBoxJ1" Then
                        x1 = dr("Wert")
                    ElseIf dr("Name") = "TextBoxJ2" Then
                        x2 = dr("Wert")
                    ElseIf dr("Name") = "TextBoxJ3" Then
                        x3 = dr("Wert")
                    ElseIf dr("Name") = "TextBoxJ4" Then
                        x4 = dr("Wert")
                    ElseIf dr("Name") = "TextBoxJ5" Then
                        x5 = dr("Wert")
                    ElseIf dr("Name") = "TextBoxJ6" Then
                        x6 = dr("Wert")
                    ElseIf dr("Name") = "TextBoxJ7" Then
                        x7 = dr("Wert")
                    ElseIf dr("Name") = "TextBoxJ8" Then
                        x8 = dr("Wert")
                    ElseIf dr("Name") = "TextBoxJ9" Then
                        x9 = dr("Wert")
                    ElseIf dr("Name") = "TextBoxJ10" Then
                        YZ1 = dr("Wert")
                    ElseIf dr("Name") = "TextBoxJ11" Then
                        YZ2 = dr("Wert")
                    ElseIf dr("Name") = "TextBoxJ12" Then
                        YZ3 = dr("Wert")
                    ElseIf dr("Name") = "NumericUpDown1" Then
                        seg1 = dr("Wert")
                    ElseIf dr("Name") = "NumericUpDown2" Then
                        seg2 = dr("Wert")
                    ElseIf dr("Name") = "NumericUpDown3" Then
                        seg3 = dr("Wert")
                    ElseIf dr("Name") = "NumericUpDown4" Then
                        seg4 = dr("Wert")
                    ElseIf dr("Name") = "NumericUpDown5" Then
                        seg5 = dr("Wert")
                    ElseIf dr("Name") = "NumericUpDown6" Then
                        seg6 = dr("Wert")
                    ElseIf dr("Name") = "NumericUpDown7" Then
                        seg7 = dr("Wert")
                    ElseIf dr("Name") = "NumericUpDown8" Then
                        seg8 = dr("Wert")
                    ElseIf dr("Name") = "NumericUpDown9" Then
                        seg9 = dr("Wert")
                    ElseIf dr("Name") = "NumericUpDown10" Then
                        seg10 = dr("Wert")
                    ElseIf dr("Name") = "NumericUpDown11" Then
                        seg11 = dr("Wert")
                    ElseIf dr("Name") = "NumericUpDown12" Then
                        seg12 = dr("Wert")
                    ElseIf dr("Name") = "NumericUpDown13" Then
                        seg13 = dr("Wert")
                    ElseIf dr("Name") = "NumericUpDown14" Then
                        seg14 = dr("Wert")
                    ElseIf dr("Name") = "NumericUpDown15" Then
                        seg15 = dr("Wert")
                    ElseIf dr("Name") = "NumericUpDown16" Then
                        seg16 = dr("Wert")
                    ElseIf dr("Name") = "NumericUpDown17" Then
                        seg17 = dr("Wert")
                    ElseIf dr("Name") = "NumericUpDown18" Then
                        seg18 = dr("Wert")
                    ElseIf dr("Name") = "NumericUpDown19" Then
                        seg19 = dr("Wert")
                    ElseIf dr("Name") = "NumericUpDown20" Then
                        seg20 = dr("Wert")
                    ElseIf dr("Name") = "NumericUpDown21" Then
                        seg21 = dr("Wert")
                    ElseIf dr("Name") = "NumericUpDown22" Then
                        seg22 = dr("Wert")
                    ElseIf dr("Name") = "NumericUpDown23" Then
                        seg23 = dr("Wert")
                    ElseIf dr("Name") = "NumericUpDown24" Then
                        seg24 = dr("Wert")
                    End If

                Next
                ' Position pairing: texts 1 to 8 take NumericUpDown1 to 8 as the first argument
                ' and 9 to 16 as the second. The ninth text uses 17 and 18, and the last three use
                ' 19/20, 21/22 and 23/24. For example, NumericUpDown3 = 2 with NumericUpDown11 = 5
                ' puts TextBoxJ3 at (2, 5).
                frm1.m_WinCanCOMM.ExecuteFunction(WinCanCOMM_V4.WinCanCOMM.Functions.eSETRECORDINFOXY, seg1, seg9, 0, x1)
                frm1.m_WinCanCOMM.ExecuteFunction(WinCanCOMM_V4.WinCanCOMM.Functions.eSETRECORDINFOXY, seg2, seg10, 0, x2)
                frm1.m_WinCanCOMM.ExecuteFunction(WinCanCOMM_V4.WinCanCOMM.Functions.eSETRECORDINFOXY, seg3, seg11, 0, x3)
                frm1.m_WinCanCOMM.ExecuteFunction(WinCanCOMM_V4.WinCanCOMM.Functions.eSETRECORDINFOXY, seg4, seg12, 0, x4)
                frm1.m_WinCanCOMM.ExecuteFunction(WinCanCOMM_V4.WinCanCOMM.Functions.eSETRECORDINFOXY, seg5, seg13, 0, x5)
                frm1.m_WinCanCOMM.ExecuteFunction(WinCanCOMM_V4.WinCanCOMM.Functions.eSETRECORDINFOXY, seg6, seg14, 0, x6)
                frm1.m_WinCanCOMM.ExecuteFunction(WinCanCOMM_V4.WinCanCOMM.Functions.eSETRECORDINFOXY, seg7, seg15, 0, x7)
                frm1.m_WinCanCOMM.ExecuteFunction(WinCanCOMM_V4.WinCanCOMM.Functions.eSETRECORDINFOXY, seg8, seg16, 0, x8)
                frm1.m_WinCanCOMM.ExecuteFunction(WinCanCOMM_V4.WinCanCOMM.Functions.eSETRECORDINFOXY, seg17, seg18, 0, x9)
                frm1.m_WinCanCOMM.ExecuteFunction(WinCanCOMM_V4.WinCanCOMM.Functions.eSETRECORDINFOXY, seg19, seg20, 0, YZ1)
                frm1.m_WinCanCOMM.ExecuteFunction(WinCanCOMM_V4.WinCanCOMM.Functions.eSETRECORDINFOXY, seg21, seg22, 0, YZ2)
                frm1.m_WinCanCOMM.ExecuteFunction(WinCanCOMM_V4.WinCanCOMM.Functions.eSETRECORDINFOXY, seg23, seg24, 0, YZ3)

            Else

                ' This is the same two-row format as the DECH device branch, but without the Ø
                ' sign. It uses strMaterial, so a POLDWA translation is shown.
                If frm1.Grabber.DeviceName = "Sensoray 2253" Then
                    frm1.m_WinCanCOMM.ExecuteFunction(WinCanCOMM_V4.WinCanCOMM.Functions.eSETRECORDINFOXY, 2, 8, 0, drSec.Item("S_PipeDia") & "/" & drSec.Item("S_PipeWidth") & " mm, " & strMaterial)
                    frm1.m_WinCanCOMM.ExecuteFunction(WinCanCOMM_V4.WinCanCOMM.Functions.eSETRECORDINFOXY, 2, 9, 0, drInsp.Item("SI_InspDate"))
                ElseIf frm1.Standard = "AZL" Then

                    ' AZL writes six grabber rows, 5 to 10, with the " --> " or " <-- " arrow from
                    ' the final Else placed between the start and end nodes.
                    frm1.Grabber.ovlWriteTextWithColor(Color.White, Color.Black, Convert.ToInt32(2), Convert.ToInt32(5), langSet.S_StartNode.Caption & ": " & drSec.Item("S_StartNode"))
                    frm1.Grabber.ovlWriteTextWithColor(Color.White, Color.Black, Convert.ToInt32(2), Convert.ToInt32(6), langSet.SI_InspectionDir.Caption & ": " & drSec.Item("S_StartNode") & " " & inspectionDir & " " & drSec.Item("S_EndNode"))

                    frm1.Grabber.ovlWriteTextWithColor(Color.White, Color.Black, Convert.ToInt32(2), Convert.ToInt32(7), langSet.S_EndNode.Caption & ": " & drSec.Item("S_EndNode"))

                    frm1.Grabber.ovlWriteTextWithColor(Color.White, Color.Black, Convert.ToInt32(2), Convert.ToInt32(8), langSet.S_Sectionname.Caption & ": " & drSec.Item("S_Sectionname"))
                    frm1.Grabber.ovlWriteTextWithColor(Color.White, Color.Black, Convert.ToInt32(2), Convert.ToInt32(9), langSet.S_PipeMaterial.Caption & ": " & strMaterial)
                    frm1.Grabber.ovlWriteTextWithColor(Color.White, Color.Black, Convert.ToInt32(2), Convert.ToInt32(10), langSet.SI_InspDate.Caption & ": " & drInsp.Item("SI_InspDate"))

                Else
                    ' The default tail writes four rows, 8 to 11, to m_WinCanCOMM whatever OSDType
                    ' is.
                    frm1.m_WinCanCOMM.ExecuteFunction(WinCanCOMM_V4.WinCanCOMM.Functions.eSETRECORDINFOXY, 2, 8, 0, langSet.S_PipeShape.Caption & " :" & drSec.Item("S_PipeShape") & " Ø " & drSec.Item("S_PipeDia") & " mm, ")
                    frm1.m_WinCanCOMM.ExecuteFunction(WinCanCOMM_V4.WinCanCOMM.Functions.eSETRECORDINFOXY, 2, 9, 0, langSet.S_PipeMaterial.Caption & " :" & strMaterial)
                    frm1.m_WinCanCOMM.ExecuteFunction(WinCanCOMM_V4.WinCanCOMM.Functions.eSETRECORDINFOXY, 2, 10, 0, langSet.SI_InspDate.Caption & " :" & drInsp.Item("SI_InspDate"))
                    frm1.m_WinCanCOMM.ExecuteFunction(WinCanCOMM_V4.WinCanCOMM.Functions.eSETRECORDINFOXY, 2, 11, 0, langSet.SI_InspectionStartTime.Caption & ": " & Format(drInsp.Item("SI_InspectionStartTime"), "HH:mm"))
                End If

            End If

        Catch ex As Exception
            ' Records only the exception message; any rows written before the failure stay on the
            ' display.
            log.WriteToErrorLog(ex.Message, log.WhoCalledMe(), "Error Information.")
        End Try

    End Sub
    ''' <summary>
    ''' Loads every row of the JOSD table from Resources\Settings.mdb under the startup folder into
    ''' a DataSet table named "OSD". Each call opens its own OLE DB connection, and the Using block
    ''' closes it even if Fill throws. On any failure the function returns Nothing, because the
    ''' result is assigned only after a successful fill.
    ''' </summary>
    Function osdJapan() As DataSet
        Try
            Dim dataAdapt As New System.Data.OleDb.OleDbDataAdapter
            Dim dataSet As New DataSet
            Dim connString As String = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\Resources\Settings.mdb"
            Using dbConnection As New OleDbConnection(connString)
            dbConnection.Open()
            Dim queryString As String = "Select * from JOSD;"
            Dim dbCommand As New OleDbCommand(queryString, dbConnection)
            Dim dbDataAdapter As New OleDbDataAdapter(dbCommand)

            dbDataAdapter.Fill(dataSet, "OSD")
            dbConnection.Close()
            End Using

            osdJapan = dataSet
        Catch e As Exception

        End Try


    End Function
    ''' <summary>
    ''' Sets the path length counter, to 0 by default. OSDType 1 passes the value to oBOB4's
    ''' SetPathlen1, with an explicit 0.0 when distance is 0. OSDType 2 and 3 set m_WinCanCOMM's
    ''' ePATHLEN_0. Other values do nothing, and the return codes and any exception are discarded.
    ''' </summary>
    Public Sub setDist(Optional ByVal distance As Double = 0)
        Dim z As Double
        Try
            If OSDType = 1 Then
                If distance = 0 Then
                    z = 0.0
                    oBOB4.SetPathlen1(z)
                Else
                    oBOB4.SetPathlen1(distance)
                End If
            ElseIf OSDType = 3 Then
                Dim result As WinCanCOMM_V4.WinCanCOMM.ReturnCodes = frm1.m_WinCanCOMM.SetValue(WinCanCOMM_V4.WinCanCOMM.Values.ePATHLEN_0, distance)
            ElseIf OSDType = 2 Then
                Dim result As WinCanCOMM_V4.WinCanCOMM.ReturnCodes = frm1.m_WinCanCOMM.SetValue(WinCanCOMM_V4.WinCanCOMM.Values.ePATHLEN_0, distance)
            Else

            End If
        Catch ex As Exception

        End Try
    End Sub
    'Creating the Observation for WinCan
    Public Sub Obs(ByVal text As String, ByVal dsSec As DataSet, ByVal dsInsp As DataSet)
        ' Replaces the masks with a free-text observation: text is wrapped into 25-character lines
        ' and written downward from row i. Afterwards it resets the same Form1 flags that cls
        ' resets. The table rows and SI_InspectionDir are read outside any Try, so an empty or
        ' missing table throws to the caller.
        Dim drInsp As DataRow
        Dim drSec As DataRow
        Dim str3 As String
        Dim countDir As String
        Dim lines() As String

        drSec = dsSec.Tables("SectionsOnly").Rows(0)
        drInsp = dsInsp.Tables("InspectionsOnly").Rows(0)

        str3 = "-"
        Dim startNode As String = "-"
        Dim endNode As String = "-"
        countDir = " ~> "
        Dim dand As New clsGeneralFunctions

        ' str3 is the arrow for the Dandas one-line header. A DBNull direction becomes "" through
        ' ToString and so gets " <-- ".
        If drInsp.Item("SI_InspectionDir").ToString = "D" Then
            str3 = " --> "
        Else
            str3 = " <-- "
        End If

        Try

            Dim oIniFile As New Nini.Config.IniConfigSource(Form1.configfile)

            Dim i As Integer = 5

            Try
                ' if the value is not set we don't need the offset, it stays with the default value 5
                If oIniFile.Configs("General").Get("OSDY").Equals("") Then
                    Exit Try
                Else
                    'Fetch the value
                    i = oIniFile.Configs("General").Get("OSDY")
                End If
            Catch ex As Exception
                'lets just ignore it. Default value is 5
            End Try

            Dim D1 = ""
            Dim D2 = ""
            ' At most 25 lines come back. Longer text yields the single line "Too many Lines", as
            ' SplitStringToLines shows.
            lines = SplitStringToLines(text, 25, True)

            Try
                If OSDType = 1 Then
                    oBOB4.CLS()
                    For x As Integer = 0 To lines.Length - 1
                        ' Trim strips the padding SplitStringToLines added, so the fill flag has
                        ' no visible effect on any branch here.
                        oBOB4.WriteTextXY(2, x + i, Trim(lines(x)))
                    Next
                ElseIf OSDType = 3 Then
                    frm1.m_WinCanCOMM.ExecuteFunction(WinCanCOMM_V4.WinCanCOMM.Functions.eCLEARRECORDDISPLAY, 0, 0, 0, Nothing)
                    For x As Integer = 0 To lines.Length - 1
                        ' With that DeviceName, lines go three rows lower at x + i + 3 with first
                        ' argument 2, and Continue For skips the default write. For Dandas the
                        ' one-line section header at row 1 is rewritten on every iteration. Other
                        ' devices get first argument 1 at row x + i.
                        If frm1.Grabber.DeviceName = "Sensoray 2253" Then
                            frm1.m_WinCanCOMM.ExecuteFunction(WinCanCOMM_V4.WinCanCOMM.Functions.eSETRECORDINFOXY, 2, x + i + 3, 0, Trim(lines(x)))
                            If Form1.Standard = "Dandas" Then
                                Try
                                    frm1.m_WinCanCOMM.ExecuteFunction(WinCanCOMM_V4.WinCanCOMM.Functions.eSETRECORDINFOXY, 2, 1, 0, drSec.Item("S_StartNode") & " " & str3 & " " & drSec.Item("S_EndNode") & " " & dand.dandasMaterial(drInsp.Item("SI_Material")) + ", " + dand.dandasProfil(drInsp.Item("SI_Spare2")) & " " & drInsp.Item("SI_Dimension") & " mm  ")
                                Catch ex As Exception
                                End Try

                            End If
                            Continue For

                        End If
                        frm1.m_WinCanCOMM.ExecuteFunction(WinCanCOMM_V4.WinCanCOMM.Functions.eSETRECORDINFOXY, 1, x + i, 0, Trim(lines(x)))
                    Next

                Else
                    ' Other OSDType values clear through m_WinCanCOMM but write through the
                    ' grabber overlay. JP uses a transparent background instead of black.
                    frm1.m_WinCanCOMM.ExecuteFunction(WinCanCOMM_V4.WinCanCOMM.Functions.eCLEARRECORDDISPLAY, 0, 0, 0, Nothing)

                    For x As Integer = 0 To lines.Length - 1
                        If Form1.Standard = "JP" Then
                            frm1.Grabber.ovlWriteTextWithColor(Color.White, Color.Transparent, 2, x + i, Trim(lines(x)))
                        Else
                            frm1.Grabber.ovlWriteTextWithColor(Color.White, Color.Black, 2, x + i, Trim(lines(x)))

                        End If
                    Next

                End If

                ' Enabled only if none of the writes above threw, since an exception skips
                ' straight to the inner Catch.
                frm1.TimerOSD.Enabled = True

            Catch ex As Exception

            End Try
            ' These resets run even when the writes failed, because the inner Catch absorbs that
            ' error first. They are skipped only when opening the ini file throws.
            Form1.WorkMaskSet = False
            Form1.SectionMaskSet = False
            Form1.firstline = False
            If Form1.Standard = "JP" Then
                Form1.OSDJointCounter = False
            End If

        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Clears the active output: oBOB4 for OSDType 1, m_WinCanCOMM for every other value. The Form1
    ''' flags are reset outside the Try, so they are cleared even if the clear call fails.
    ''' </summary>
    Public Sub cls()
        Try
            If OSDType = 1 Then
                oBOB4.CLS()
            ElseIf OSDType = 3 Then
                frm1.m_WinCanCOMM.ExecuteFunction(WinCanCOMM_V4.WinCanCOMM.Functions.eCLEARRECORDDISPLAY, 0, 0, 0, Nothing)
            Else
                frm1.m_WinCanCOMM.ExecuteFunction(WinCanCOMM_V4.WinCanCOMM.Functions.eCLEARRECORDDISPLAY, 0, 0, 0, Nothing)

            End If
        Catch ex As Exception

        End Try
        Form1.WorkMaskSet = False
        Form1.SectionMaskSet = False
        Form1.firstline = False
        If Form1.Standard = "JP" Then
            Form1.OSDJointCounter = False

        End If

    End Sub
    ''' <summary>
    ''' Leaves frm1, langSet and oBOB4 unset and OSDType at 0. frm1 is public and can be assigned
    ''' afterwards, but langSet and OSDType cannot be set from outside.
    ''' </summary>
    Public Sub New()

    End Sub
    ''' <summary>
    ''' Binds the object to a form, a caption set and an output type. For OSDType 1 it takes the
    ''' form's oBOB4 and calls Init(0, True); a nonzero return code closes it and returns early,
    ''' leaving OSDType at 1. Other types need no setup here.
    ''' </summary>
    Public Sub New(ByVal langSettings As clsStrings, ByRef win As Form1, ByVal OSDT As Integer)

        Try
            frm1 = win
            langSet = langSettings
            OSDType = OSDT
            If OSDType = 1 Then

                oBOB4 = win.oBOB4
                Dim ret As OSD.WinCanTG09.WinCanTG09.RetCodes = oBOB4.Init(0, True)

                If ret <> 0 Then
                    oBOB4.Close()
                    Exit Sub
                End If

            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Word-wraps sText into lines of at most lCharsPerRow characters. It breaks at the last space
    ''' within the first lCharsPerRow + 1 characters and drops that space, or cuts hard when there
    ''' is none. With lCharsPerRow 5, "AAAA BBBB CC" becomes "AAAA", "BBBB" and "CC", each padded to
    ''' 5 when bFillstrings is set.
    ''' </summary>
    Public Function SplitStringToLines(ByVal sText As String, ByVal lCharsPerRow As Long, ByVal bFillstrings As Boolean) As String()

        Dim lPos As Long
        Dim lLastSpace As Long
        Dim bCrFound As Boolean
        Dim lCount As Long
        ' Fixed room for 25 lines, indices 0 to 24. A 26th line fails the assignment, and the
        ' error handler returns the single entry "Too many Lines".
        Dim sResult(24) As String
        Dim str As String

        On Error GoTo InvalidParameter

        str = sText

        Do While Len(str) > lCharsPerRow
            ' A leading line feed is dropped only when the previous pass found none in its first
            ' lCharsPerRow characters. The first pass always drops it because bCrFound starts
            ' False; bCrFound is used only for this check.
            If Strings.Left(str, 1) = vbLf And bCrFound = False Then str = Mid(str, 2)

            bCrFound = False

            For lPos = 1 To lCharsPerRow
                If Mid(str, lPos, 1) = vbLf Then
                    bCrFound = True
                    Exit For
                End If
            Next

            ' Starting at lCharsPerRow + 1 lets a space just past the limit count as the break, so
            ' a line can be exactly lCharsPerRow long. If no space is found, lLastSpace ends at 0
            ' and the hard cut applies.
            For lLastSpace = lCharsPerRow + 1 To 1 Step -1
                If Mid(str, lLastSpace, 1) = " " Then Exit For
            Next

            ' Hard cut: with lCharsPerRow 5, "ABCDEFGH" gives the line "ABCDE" and leaves "FGH".
            If lLastSpace = 0 Then
                sResult(lCount) = Strings.Left(str, lCharsPerRow)
                str = Mid(str, lCharsPerRow + 1)
            Else
                sResult(lCount) = Strings.Left(str, lLastSpace - 1)
                str = Mid(str, lLastSpace + 1)
            End If
            lCount = lCount + 1
        Loop

        ' The remainder becomes the last line; it is at most lCharsPerRow characters and may be
        ' empty, as with "AAAAA " and a width of 5. ReDim Preserve then trims the array to the
        ' lines actually used.
        sResult(lCount) = str
        ReDim Preserve sResult(lCount)

        If bFillstrings Then
            For lCount = 0 To UBound(sResult)
                ' Pads each line with spaces to exactly lCharsPerRow. No line is longer than that,
                ' so Space never gets a negative count.
                sResult(lCount) = sResult(lCount) & Space(lCharsPerRow - Len(sResult(lCount)))
            Next
        End If

        SplitStringToLines = sResult
        Exit Function

InvalidParameter:
        ' Reached from any runtime error in the function, most often the 26th-line overflow. The
        ' caller gets a one-element array.
        ReDim sResult(0)
        sResult(0) = "Too many Lines"
        SplitStringToLines = sResult

    End Function

End Class

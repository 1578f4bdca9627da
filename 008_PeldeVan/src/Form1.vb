' A viewer window that loads a project folder beside the executable, lists inspection records from
' an Access database in a grid, and shows the matching video and PDF when a row is double-clicked.
' On load, the folder name from Viewer.txt is read into EntireFile, the first .mdb under its DB
' folder is picked, and getInspections fills and formats the grid. Every later handler rebuilds
' its paths from EntireFile, so loading must finish first. Most failures are caught and ignored,
' which leaves a control empty instead of stopping the form.
Option Strict Off
Imports System.IO
Imports System.Data.OleDb
Imports System.Globalization
Public Class Form1
    ''' <summary>
    ''' Full path of the first .mdb found under the project's DB folder. It stays Nothing if none is
    ''' found, and then getInspections cannot connect.
    ''' </summary>
    Dim db As String
    Dim report As String
    ''' <summary>
    ''' Name of the project subfolder taken from Viewer.txt. If the file is absent it stays empty,
    ''' and every path then points straight into the executable's folder.
    ''' </summary>
    Dim EntireFile As String = ""

    Private Sub SplitContainer1_Panel1_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs)

    End Sub

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim dir As DirectoryInfo
        Dim bdir As DirectoryInfo
        Dim strFile As StreamReader
        Try
            'test if Viewer.txt is existing
            If File.Exists(Path.GetDirectoryName(Application.ExecutablePath) & "\" & "Viewer.txt") Then
                'open viewer.txt
                strFile = File.OpenText(Path.GetDirectoryName(Application.ExecutablePath) & "\Viewer.txt")

                ' Trailing CR and LF are trimmed so that a final newline in Viewer.txt does not
                ' end up inside the folder name used in each path.
                EntireFile = strFile.ReadToEnd().TrimEnd(ControlChars.Cr, ControlChars.Lf)
                strFile.Close()
            End If
            bdir = New DirectoryInfo(Path.GetDirectoryName(Application.ExecutablePath) & "\" & EntireFile)
            If Directory.Exists(Path.GetDirectoryName(Application.ExecutablePath) & "\" & EntireFile & "\DB\") Then
                Try
                    dir = New DirectoryInfo(Path.GetDirectoryName(Application.ExecutablePath) & "\" & EntireFile & "\DB\")
                    Dim files As FileInfo() = dir.GetFiles("*.mdb")
                    ' Only the first .mdb is used. With no match, files(0) throws, the inner Catch
                    ' ignores it, and db is left unset.
                    db = files(0).FullName
                Catch ex As Exception
                End Try
            End If
            ' Runs even when no database was found; getInspections then fails quietly and the grid
            ' stays empty.
            getInspections()

            Try
                ' Opens the first PDF whose name starts with "Overview__" as the starting
                ' document. If none exists, the indexing throws and nothing is shown.
                Dim dir1 As New DirectoryInfo(Path.GetDirectoryName(Application.ExecutablePath) & "\" & EntireFile & "\Viewer_PDF\")
                Dim files1 As FileInfo() = dir1.GetFiles("Overview__*")
                Dim report = files1(0).FullName
                WebBrowser1.Navigate(report)
            Catch ex As Exception
            End Try
            'Name and Version
            Me.Text = "ValvaRia Express Viewer, Version " & My.Application.Info.Version.ToString

            Try
                Dim f = Path.GetDirectoryName(Application.ExecutablePath) & "\" & EntireFile & "\ProjectDrawing.png"
                ' The drawing button is shown only if ProjectDrawing.png exists at load time.
                If File.Exists(f) Then
                    Button4.Visible = True
                Else
                    Button4.Visible = False
                End If
            Catch ex As Exception
            End Try

        Catch ex As Exception
            ' Reached only for failures outside the inner Try blocks, such as an unreadable
            ' Viewer.txt.
            MessageBox.Show("No Valid Data is available. Please check your project structure.")
        End Try

    End Sub
    ''' <summary>
    ''' Binds the query result to DataGridView1, then renames, hides and marks columns. The column
    ''' setup depends on the columns generated from the DataTable, so it must follow binding.
    ''' </summary>
    Sub getInspections()
        Try
            Dim dt As New DataTable
            Dim conn As OleDbConnection

            conn = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & db)

            ' Joins sections to inspections to observations. A row is kept if its observation has
            ' a clip file name with SO_ClipFlag1 = -1 (Jet's True), or if SO_Counter is 1. Column
            ' order matters: S_Counter is column 0, which the splitter handlers resize.
            Dim cmd As New OleDbCommand("Select S_T.S_Counter, S_StartNode, S_SectionFlow, S_EndNode, S_T.S_Sectionname, SO_T.SO_Counter, SO_T.SO_ClipFileName1, SI_InspectionDir, S_ID FROM (S_T INNER JOIN SI_T ON S_T.S_ID = SI_T.SI_Section_ID) INNER JOIN SO_T ON SI_T.SI_ID = SO_T.SO_Inspecs_ID where (SO_T.SO_ClipFileName1 IS NOT NULL AND SO_T.SO_ClipFlag1 = -1) or (SO_Counter = 1) order by S_T.S_Counter ASC;", conn)
            Dim da As New OleDbDataAdapter(cmd)

            conn.Open()
            Try
                ' The connection is closed in the Finally block even if Fill throws. The outer
                ' Catch then skips all grid formatting.
                da.Fill(dt)
                DataGridView1.DataSource = dt
            Finally
                conn.Close()
            End Try

            DataGridView1.Columns("S_Counter").HeaderText = "#"
            DataGridView1.Columns("S_Counter").Width = "40"
            DataGridView1.Columns("SO_ClipFileName1").Visible = False
            DataGridView1.Columns("SI_InspectionDir").Visible = False

            ' Sets the section column header from the UI culture's two-letter language code:
            ' German, Finnish or Danish text, and English otherwise.
            Dim language = CultureInfo.CurrentCulture.TwoLetterISOLanguageName
            If language = "de" Then
                DataGridView1.Columns("S_Sectionname").HeaderText = "Videoprotokolle"
            ElseIf language = "fi" Then
                DataGridView1.Columns("S_Sectionname").HeaderText = "Tutkimukset"
            ElseIf language = "da" Then
                DataGridView1.Columns("S_Sectionname").HeaderText = "Stræknings ID"
            Else
                DataGridView1.Columns("S_Sectionname").HeaderText = "Inspections"
            End If
            DataGridView1.Columns("S_StartNode").HeaderText = " "
            DataGridView1.Columns("S_SectionFlow").HeaderText = " "
            DataGridView1.Columns("S_EndNode").HeaderText = " "
            DataGridView1.Columns("S_ID").Visible = False

            DataGridView1.Columns("SO_Counter").Visible = False

            ' Replaces the flow value with an arrow. For example, SI_InspectionDir "U" always
            ' gives "<--". Otherwise a flow of "1" gives "-->", and any other value gives "<--".
            For i As Integer = 0 To DataGridView1.Rows.Count - 1
                If DataGridView1.Rows(i).Cells.Item("SI_InspectionDir").Value = "U" Then
                    DataGridView1.Rows(i).Cells.Item("S_SectionFlow").Value = "<--"
                ElseIf DataGridView1.Rows(i).Cells.Item("S_SectionFlow").Value = "1" Then
                    DataGridView1.Rows(i).Cells.Item("S_SectionFlow").Value = "-->"
                Else
                    DataGridView1.Rows(i).Cells.Item("S_SectionFlow").Value = "<--"
                End If
                Try

                    ' Rows that have a clip are highlighted light blue. The Try skips a row whose
                    ' cell value is Nothing.
                    If DataGridView1.Rows(i).Cells.Item("SO_ClipFileName1").Value.ToString <> "" Then
                        DataGridView1.Rows(i).Cells.Item("S_Sectionname").Style.BackColor = Color.LightBlue
                    End If
                Catch ex As Exception

                End Try
            Next

        Catch ex As Exception
        End Try

    End Sub

    Private Sub DataGrid1_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)

    End Sub

    ''' <summary>
    ''' Builds the video and PDF paths from the clicked row. When the executable sits in a drive
    ''' root, GetDirectoryName already ends in a backslash (length 3), so none is added. For
    ''' example, with "E:\", folder P1 and S_ID 17, the result is "E:\P1\Viewer_PDF\17.pdf". A
    ''' header double-click gives RowIndex -1 and is caught.
    ''' </summary>
    Private Sub DataGridView1_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellDoubleClick
        Try
            PictureBox1.Visible = False

            Dim vid_file As String
            vid_file = ""
            Dim overview As String

            If Path.GetDirectoryName(Application.ExecutablePath).Length < 4 Then
                vid_file = (Path.GetDirectoryName(Application.ExecutablePath) & EntireFile & "\Video\" & DataGridView1.Rows.Item(e.RowIndex).Cells("SO_ClipFileName1").Value)
            Else
                vid_file = (Path.GetDirectoryName(Application.ExecutablePath) & "\" & EntireFile & "\Video\" + DataGridView1.Rows.Item(e.RowIndex).Cells("SO_ClipFileName1").Value.ToString.Trim)
            End If

            AxWindowsMediaPlayer1.URL = vid_file

            overview = ""

            If Path.GetDirectoryName(Application.ExecutablePath).Length < 4 Then
                overview = (Path.GetDirectoryName(Application.ExecutablePath) & EntireFile & "\Viewer_PDF\" + DataGridView1.Rows.Item(e.RowIndex).Cells("S_ID").Value.ToString + ".pdf")
            Else
                overview = (Path.GetDirectoryName(Application.ExecutablePath) & "\" & EntireFile & "\Viewer_PDF\" + DataGridView1.Rows.Item(e.RowIndex).Cells("S_ID").Value.ToString + ".pdf")
            End If

            WebBrowser1.Navigate(overview)
        Catch ex As Exception
        End Try
    End Sub

    Private Sub SplitContainer1_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles SplitContainer1.SizeChanged
        Try
            ' Sets column 0 (S_Counter) back to 25 pixels after any resize, overriding the 40 set
            ' at load. Errors before the grid has columns are ignored.
            DataGridView1.Columns(0).Width = "25"
        Catch ex As Exception

        End Try

    End Sub

    Private Sub SplitContainer1_SplitterMoved(ByVal sender As Object, ByVal e As System.Windows.Forms.SplitterEventArgs) Handles SplitContainer1.SplitterMoved
        Try
            DataGridView1.Columns(0).Width = "25"
        Catch ex As Exception

        End Try
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Try
            Me.Close()
            ' The form is closed first, and then the whole application is ended.
            Application.Exit()
        Catch ex As Exception

        End Try
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Try
            Dim hilfe As New frmHelp
            frmHelp.Show()
        Catch ex As Exception

        End Try
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Try
            ' Repeats the load-time lookup so the overview PDF can be shown again after row PDFs
            ' have replaced it.
            Dim dir1 As New DirectoryInfo(Path.GetDirectoryName(Application.ExecutablePath) & "\" & EntireFile & "\Viewer_PDF\")
            Dim files1 As FileInfo() = dir1.GetFiles("Overview__*")
            Dim report = files1(0).FullName
            WebBrowser1.Navigate(report)
        Catch ex As Exception
        End Try
    End Sub

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        Try

            Dim f = Path.GetDirectoryName(Application.ExecutablePath) & "\" & EntireFile & "\ProjectDrawing.png"
            ' Checked again because the file may have been removed since load. Process.Start opens
            ' it with the program associated with .png files.
            If File.Exists(f) Then
                System.Diagnostics.Process.Start(f)
            Else
                MessageBox.Show("No picture file available.")
            End If
        Catch ex As Exception
        End Try
    End Sub
End Class

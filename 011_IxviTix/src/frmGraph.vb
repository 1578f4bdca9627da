Imports ZedGraph

''' <summary>
''' Plots an inclination file (clsSensor: header lines, then from "Values..." on one reading a line,
''' "distance;inclination" or only the inclination) as a curve over the distance.
''' </summary>
Public Class frmGraph
    Inherits System.Windows.Forms.Form

    Friend WithEvents ZedGraphControl1 As ZedGraph.ZedGraphControl
    Private incFile As String

    ''' <summary>
    ''' The controls are built here instead of in a designer file. The window caption is only the
    ''' file name, and the file itself is not read until Load.
    ''' </summary>
    Public Sub New(ByVal incFile As String)
        Me.ZedGraphControl1 = New ZedGraph.ZedGraphControl
        Me.SuspendLayout()
        Me.ZedGraphControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ZedGraphControl1.Name = "ZedGraphControl1"
        Me.Controls.Add(Me.ZedGraphControl1)
        Me.ClientSize = New System.Drawing.Size(800, 500)
        Me.Name = "frmGraph"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.ResumeLayout(False)
        Me.incFile = incFile
        Me.Text = IO.Path.GetFileName(incFile)
    End Sub

    Private Sub frmGraph_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            ' Form1.status supplies the titles. If reading fails, for example because the file is
            ' missing, the exception happens before FillPane, so the pane stays untouched and only
            ' the message box appears.
            FillPane(ZedGraphControl1.GraphPane, ReadInclination(incFile), Form1.status)
            ZedGraphControl1.AxisChange()
            ZedGraphControl1.Invalidate()
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' The readings of an inclination file. A line with one number is taken at its line number as
    ''' distance.
    ''' </summary>
    Public Shared Function ReadInclination(ByVal file As String) As PointPairList
        Dim points As New PointPairList
        Dim values As Boolean = False
        Dim n As Integer = 0
        ' Every line up to and including the one that starts with "Values..." is skipped, because
        ' the marker line itself also reaches Continue For.
        For Each line As String In IO.File.ReadAllLines(file)
            If Not values Then
                values = line.StartsWith("Values...")
                Continue For
            End If
            ' Commas become points so the invariant-culture parse accepts both decimal marks. For
            ' example, "12,5;3,1" gives the parts "12.5" and "3.1".
            Dim parts() As String = line.Replace(",", ".").Split(New Char() {";"c, ControlChars.Tab, " "c}, StringSplitOptions.RemoveEmptyEntries)
            Dim x, y As Double
            Dim inv As Globalization.CultureInfo = Globalization.CultureInfo.InvariantCulture
            If parts.Length >= 2 AndAlso Double.TryParse(parts(0), Globalization.NumberStyles.Float, inv, x) AndAlso Double.TryParse(parts(1), Globalization.NumberStyles.Float, inv, y) Then
                points.Add(x, y)
            ElseIf parts.Length = 1 AndAlso Double.TryParse(parts(0), Globalization.NumberStyles.Float, inv, y) Then
                points.Add(n, y)
            End If
            ' n advances on every line after the marker, including blank or unparsable ones, so
            ' such lines still shift the distances of later one-number lines.
            n += 1
        Next
        Return points
    End Function

    Public Shared Sub FillPane(ByVal pane As GraphPane, ByVal points As PointPairList, ByVal st As status)
        ' Clearing first means that calling FillPane again replaces the curve instead of adding a
        ' second one.
        pane.CurveList.Clear()
        ' If(a, b) takes the English text only when the status string is Nothing.
        pane.Title.Text = If(st.inclinationcurve, "Inclination")
        pane.XAxis.Title.Text = If(st.Distance, "Distance")
        pane.YAxis.Title.Text = If(st.inclinationpercent, "%")
        pane.AddCurve(If(st.inclinationabs, "Inclination"), points, Color.Blue, SymbolType.None)
        pane.AxisChange()
    End Sub

End Class

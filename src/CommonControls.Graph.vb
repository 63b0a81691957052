Imports DevExpress.XtraCharts

'############################################################################################################
' The CommonControls helpers that draw quick graphs: a data set (or several, one tab each) in the
' quick graph window, the best-fit axis ranges of a graph, and the shared handler of axis zoom and
' scroll.
'############################################################################################################

Partial Friend Module CommonControls

    ' Rounds lo and hi out to whole steps of about a Divisions-th of their span.
    Private Sub RoundOut(ByRef lo As Double, ByRef hi As Double, ByVal Divisions As Integer)
        If hi <= lo Then hi = lo + If(lo = 0, 1, Math.Abs(lo) * 0.1)
        Dim stp As Double = 10 ^ Math.Floor(Math.Log10((hi - lo) / Math.Max(Divisions, 1)))
        lo = Math.Floor(lo / stp) * stp
        hi = Math.Ceiling(hi / stp) * stp
    End Sub
    Private Sub SetAxis(ByVal Axis As Axis2D, ByVal lo As Double, ByVal hi As Double, ByVal IncludeZero As Boolean, ByVal Divisions As Integer, ByVal Exact As Boolean)
        If Double.IsNaN(lo) OrElse Double.IsNaN(hi) OrElse Double.IsInfinity(lo) OrElse Double.IsInfinity(hi) Then Exit Sub
        If IncludeZero Then lo = Math.Min(lo, 0) : hi = Math.Max(hi, 0)
        If Not Exact Then RoundOut(lo, hi, Divisions)
        If hi <= lo Then Exit Sub
        Axis.WholeRange.SetMinMaxValues(lo, hi)
        Axis.VisualRange.SetMinMaxValues(lo, hi)
    End Sub

    ' Sets the graph's X, Y and second Y axes to the data bounds given, rounded out to whole steps
    ' of about a Divisions-th of the span (ExactX and ExactY keep the X or Y bounds as they are).
    ' A NaN bound leaves that axis to the chart; IncludeZero takes every axis down (or up) to 0.
    Friend Sub FormatGraphVisualsBestFit(ByVal Graph As AFTGraph, ByVal IncludeZero As Boolean, ByVal XMin As Double, ByVal XMax As Double, ByVal YMin As Double, ByVal YMax As Double, ByVal Y2Min As Double, ByVal Y2Max As Double, Optional ByVal Divisions As Integer = 10, Optional ByVal ExactX As Boolean = False, Optional ByVal ExactY As Boolean = False)
        SetAxis(Graph.AxisX, XMin, XMax, IncludeZero, Divisions, ExactX)
        SetAxis(Graph.AxisY, YMin, YMax, IncludeZero, Divisions, ExactY)
        If Not (Double.IsNaN(Y2Min) OrElse Double.IsNaN(Y2Max)) Then SetAxis(Graph.AxisY2, Y2Min, Y2Max, IncludeZero, Divisions, ExactY)
    End Sub

    ' After a zoom or scroll an axis never shows more than its whole range.
    Friend Sub QuickGraphAxisChangedEvent(ByVal sender As Object, ByVal e As AxisScaleChangedEventArgs)
        If e Is Nothing OrElse e.Axis Is Nothing Then Exit Sub
        Dim w As AxisRange = e.Axis.WholeRange, v As AxisRange = e.Axis.VisualRange
        If w.MinValue Is Nothing OrElse w.MaxValue Is Nothing OrElse v.MinValue Is Nothing OrElse v.MaxValue Is Nothing Then Exit Sub
        Dim lo As Double = Math.Max(CDbl(v.MinValue), CDbl(w.MinValue)), hi As Double = Math.Min(CDbl(v.MaxValue), CDbl(w.MaxValue))
        If hi > lo AndAlso (lo <> CDbl(v.MinValue) OrElse hi <> CDbl(v.MaxValue)) Then v.SetMinMaxValues(lo, hi)
    End Sub

    ' Draws Y (column 1) against X of a data set, and column OverlayColumn (when above 0) on the
    ' second Y axis. MaxXVal/MinXVal bound the X axis (-1 and 100000 leave it to the data).
    Private Sub FillQuickGraph(ByVal Graph As AFTGraph, ByVal Data As RawDataSet, ByVal XTitle As String, ByVal YTitle As String, ByVal OverlayColumn As Integer, ByVal OverlayTitle As String, ByVal Legend1 As String, ByVal Legend2 As String, ByVal MaxXVal As Single, ByVal MinXVal As Single, ByVal ShowPoints As Boolean)
        Graph.Series.Clear()
        Dim cols() As Integer = If(OverlayColumn > 0, {1, OverlayColumn}, {1})
        For Each c As Integer In cols
            Dim s As New Series(If(c = 1, If(Legend1 = "", YTitle, Legend1), If(Legend2 = "", OverlayTitle, Legend2)), ViewType.Line)
            For i As Integer = 1 To Data.NumDataPoints
                s.Points.Add(New SeriesPoint(Data.XValue(i), Data.YValue(i, c)))
            Next
            Graph.Series.Add(s)
            If ShowPoints Then DirectCast(s.View, LineSeriesView).MarkerVisibility = DevExpress.Utils.DefaultBoolean.True
            If c <> 1 Then DirectCast(s.View, LineSeriesView).AxisY = Graph.AxisY2
        Next
        Graph.SetDefaultStyle(OverlayColumn > 0)
        Graph.AxisX.Title.Text = If(XTitle = "", Data.XUnits, XTitle)
        Graph.AxisY.Title.Text = If(YTitle = "", Data.YUnits(1), YTitle)
        If OverlayColumn > 0 Then Graph.AxisY2.Title.Text = OverlayTitle
        Graph.ScaleMe()
        Dim hasMax As Boolean = MaxXVal <> -1, hasMin As Boolean = MinXVal <> 100000
        If hasMax OrElse hasMin Then
            Dim lo As Double = If(hasMin, MinXVal, CDbl(Graph.AxisX.WholeRange.MinValue)), hi As Double = If(hasMax, MaxXVal, CDbl(Graph.AxisX.WholeRange.MaxValue))
            SetAxis(Graph.AxisX, lo, hi, False, 10, True)
        End If
    End Sub

    ' Shows a data set in the quick graph window (modal, over Owner). The tick spacing is left to the
    ' chart; SizeScale enlarges the window.
    Friend Sub DisplayQuickGraphData(ByVal Owner As Control, ByVal Data As RawDataSet, Optional ByVal XTitle As String = "", Optional ByVal YTitle As String = "", Optional ByVal GraphTitle As String = "", Optional ByVal OverlayColumn As Integer = 0, Optional ByVal OverlayTitle As String = "", Optional ByVal Legend1 As String = "", Optional ByVal Legend2 As String = "", Optional ByVal SizeScale As Single = 1, Optional ByVal MaxXVal As Single = -1, Optional ByVal MinXVal As Single = 100000, Optional ByVal MajorXTick As Single = -1, Optional ByVal MinorXTick As Single = -1, Optional ByVal ShowPoints As Boolean = False)
        If Data Is Nothing OrElse Data.NumDataPoints = 0 Then Exit Sub
        Using f As New QuickGraph_Form
            f.Text = GraphTitle
            FillQuickGraph(f.GRA_Curve, Data, XTitle, YTitle, OverlayColumn, OverlayTitle, Legend1, Legend2, MaxXVal, MinXVal, ShowPoints)
            If SizeScale > 1 Then f.Size = New Size(CInt(f.Width * SizeScale), CInt(f.Height * SizeScale))
            f.ShowDialog(Owner)
        End Using
    End Sub

    ' Shows several data sets in the quick graph window, one tab each; the lists run in step.
    Friend Sub DisplayMultiQuickGraphsData(ByVal Owner As Control, ByVal DataSets As List(Of RawDataSet), ByVal TabTitles As List(Of String), ByVal XTitles As List(Of String), ByVal YTitles As List(Of String), ByVal GraphTitles As List(Of String), ByVal OverlayColumns As List(Of Integer), ByVal OverlayTitles As List(Of String), ByVal Legend1s As List(Of String), ByVal Legend2s As List(Of String), ByVal SizeScales As List(Of Single), ByVal MaxXVals As List(Of Single), ByVal MinXVals As List(Of Single), ByVal MajorXTicks As List(Of Single), ByVal MinorXTicks As List(Of Single))
        If DataSets Is Nothing OrElse DataSets.Count = 0 Then Exit Sub
        Using f As New QuickGraph_Form
            For i As Integer = 0 To DataSets.Count - 1
                Dim g As AFTGraph = f.GRA_Curve
                Dim page As TabPage = f.TabPage1
                If i > 0 Then
                    page = New AFTTabPage
                    g = New AFTGraph With {.Dock = DockStyle.Fill}
                    page.Controls.Add(g)
                    f.TabControl1.TabPages.Add(page)
                End If
                page.Text = TabTitles(i)
                FillQuickGraph(g, DataSets(i), XTitles(i), YTitles(i), OverlayColumns(i), OverlayTitles(i), Legend1s(i), Legend2s(i), MaxXVals(i), MinXVals(i), False)
            Next
            f.Text = GraphTitles(0)
            If SizeScales(0) > 1 Then f.Size = New Size(CInt(f.Width * SizeScales(0)), CInt(f.Height * SizeScales(0)))
            f.ShowDialog(Owner)
        End Using
    End Sub

End Module

Imports DevExpress.XtraCharts

'############################################################################################################
' The chart the program's graph windows draw on: an XY chart with a primary and a secondary Y axis.
' Graph(i) is the line view of series i. Series drawn as an overlay go on the secondary Y axis.
'############################################################################################################

Public Class AFTGraph
    Inherits ChartControl
    Public Property BorderStyle As BorderStyle

    Private ReadOnly Property XY As XYDiagram
        Get
            If Not TypeOf Diagram Is XYDiagram Then Diagram = New XYDiagram
            Return DirectCast(Diagram, XYDiagram)
        End Get
    End Property
    Public ReadOnly Property AxisX As AxisX
        Get
            Return XY.AxisX
        End Get
    End Property
    Public ReadOnly Property AxisY As AxisY
        Get
            Return XY.AxisY
        End Get
    End Property
    ' The secondary (right) Y axis, made on first use.
    Public ReadOnly Property AxisY2 As SecondaryAxisY
        Get
            If XY.SecondaryAxesY.Count = 0 Then XY.SecondaryAxesY.Add(New SecondaryAxisY("Y2"))
            Return XY.SecondaryAxesY(0)
        End Get
    End Property
    Default Public ReadOnly Property Item(ByVal Index As Integer) As LineSeriesView
        Get
            Return TryCast(Series(Index).View, LineSeriesView)
        End Get
    End Property
    Public ReadOnly Property SeriesPointView(ByVal Index As Integer) As PointSeriesView
        Get
            Return TryCast(Series(Index).View, PointSeriesView)
        End Get
    End Property

    ' Axis titles and grid lines shown, the legend shown or not. MinValues and MaxValues hold the
    ' X, Y and Y2 limits (in that order); -1, or no array, leaves a limit to the data.
    Public Sub SetDefaultStyle(Optional ByVal ShowLegend As Boolean = True, Optional ByVal MinValues() As Single = Nothing, Optional ByVal MaxValues() As Single = Nothing)
        Legend.Visibility = If(ShowLegend, DevExpress.Utils.DefaultBoolean.True, DevExpress.Utils.DefaultBoolean.False)
        Dim axes() As Axis = {AxisX, AxisY, AxisY2}
        For i As Integer = 0 To 2
            axes(i).Title.Visibility = DevExpress.Utils.DefaultBoolean.True
            axes(i).GridLines.Visible = i < 2
            Dim r As Range = axes(i).WholeRange
            r.Auto = True
            Dim mn As Single = If(MinValues Is Nothing OrElse MinValues.Length <= i, -1, MinValues(i))
            Dim mx As Single = If(MaxValues Is Nothing OrElse MaxValues.Length <= i, -1, MaxValues(i))
            If mn <> -1 AndAlso mx <> -1 AndAlso mx > mn Then
                r.SetMinMaxValues(mn, mx)
            ElseIf mn <> -1 Then
                r.MinValue = mn
            ElseIf mx <> -1 Then
                r.MaxValue = mx
            End If
        Next
    End Sub
    ' Plain solid lines without markers, in the graph's colors, for series Index (-1: all),
    ' colored from the palette entry StartColor on.
    Public Sub SetDefaultLinesStyle(Optional ByVal Index As Integer = -1, Optional ByVal StartColor As Integer = 0)
        Dim palette() As Color = {Color.Blue, Color.Red, Color.Green, Color.Black, Color.Magenta, Color.DarkOrange, Color.Teal, Color.Brown}
        For i As Integer = 0 To Series.Count - 1
            If (Index = -1 OrElse Index = i) AndAlso Item(i) IsNot Nothing Then
                Item(i).Color = palette((StartColor + i) Mod palette.Length)
                Item(i).LineStyle.DashStyle = DashStyle.Solid
                Item(i).LineStyle.Thickness = 2
                Item(i).MarkerVisibility = DevExpress.Utils.DefaultBoolean.False
            End If
        Next
    End Sub

    Private Function AddLine(ByVal Name As String, ByVal OnY2 As Boolean, ByVal IsOverlay As Boolean) As Series
        Dim s As New Series(If(Name = "", "Series " & (Series.Count + 1), Name), ViewType.Line)
        Series.Add(s)
        If OnY2 Then DirectCast(s.View, LineSeriesView).AxisY = AxisY2
        Return s
    End Function
    ' Draws a fitted curve: NumConstants polynomial constants from XMin to xMax in NumPoints steps,
    ' stopping at EndOfCurve when that is above 0, added to the series already drawn (the callers
    ' clear the graph first). An overlay goes on the secondary Y axis.
    Public Sub DrawCurve(ByVal CurveType As Integer, ByVal NumConstants As Integer, ByVal LocalConst() As Single, ByRef xMax As Single, ByRef XMin As Single, ByRef NumPoints As Integer, Optional ByVal IsOverlay As Boolean = False, Optional ByVal EndOfCurve As Single = 0, Optional ByVal SeriesName As String = "")
        Dim s As Series = AddLine(SeriesName, IsOverlay, IsOverlay)
        Dim n As Integer = Math.Max(NumPoints, 1)
        For i As Integer = 0 To n
            Dim x As Double = XMin + (xMax - XMin) * i / n
            If EndOfCurve > 0 AndAlso x > EndOfCurve Then x = EndOfCurve
            Dim y As Double = 0
            For c As Integer = Math.Min(NumConstants, LocalConst.Length) - 1 To 0 Step -1
                y = y * x + LocalConst(c)
            Next
            s.Points.Add(New SeriesPoint(x, y))
            If EndOfCurve > 0 AndAlso x >= EndOfCurve Then Exit For
        Next
    End Sub
    ' Draws column YColumn of a data set against its X values, each scaled by its factor.
    Friend Sub DrawXYData(ByVal LocalRawData As RawDataSet, Optional ByVal YColumn As Integer = 1, Optional ByVal IsOverlay As Boolean = False, Optional ByVal XFactor As Single = 1, Optional ByVal YFactor As Single = 1, Optional ByVal SeriesName As String = "")
        Dim s As Series = AddLine(SeriesName, IsOverlay, IsOverlay)
        For i As Integer = 1 To LocalRawData.NumDataPoints
            s.Points.Add(New SeriesPoint(LocalRawData.XValue(i) * XFactor, LocalRawData.YValue(i, YColumn) * YFactor))
        Next
    End Sub
    ' Adds the data points (1 to NumPoints) as unjoined markers over what is drawn.
    Public Sub OverlayDataPointsOnGraph(ByVal NumPoints As Integer, ByVal XData() As Single, ByVal YData() As Single, ByVal OnY2 As Boolean)
        Dim s As New Series("Data", ViewType.Point)
        For i As Integer = 1 To Math.Min(NumPoints, Math.Min(XData.Length, YData.Length) - 1)
            s.Points.Add(New SeriesPoint(XData(i), YData(i)))
        Next
        Series.Add(s)
        If OnY2 Then DirectCast(s.View, PointSeriesView).AxisY = AxisY2
    End Sub

    ' Fits each axis to its data, rounded out to whole steps.
    Public Sub ScaleMe()
        Dim ranges As New Dictionary(Of Axis, Double())
        For Each s As Series In Series
            Dim ax As Axis = If(TypeOf s.View Is XYDiagramSeriesViewBase AndAlso DirectCast(s.View, XYDiagramSeriesViewBase).AxisY Is AxisY2, CType(AxisY2, Axis), AxisY)
            For Each p As SeriesPoint In s.Points
                Fit(ranges, AxisX, p.NumericalArgument)
                Fit(ranges, ax, p.Values(0))
            Next
        Next
        For Each kv In ranges
            Dim lo As Double = kv.Value(0), hi As Double = kv.Value(1)
            If Double.IsNaN(lo) OrElse Double.IsInfinity(lo) OrElse Double.IsNaN(hi) OrElse Double.IsInfinity(hi) Then Continue For
            If hi <= lo Then hi = lo + If(lo = 0, 1, Math.Abs(lo) * 0.1)
            Dim stp As Double = 10 ^ Math.Floor(Math.Log10((hi - lo) / 5))
            kv.Key.WholeRange.SetMinMaxValues(Math.Floor(lo / stp) * stp, Math.Ceiling(hi / stp) * stp)
        Next
    End Sub
    Private Shared Sub Fit(ByVal ranges As Dictionary(Of Axis, Double()), ByVal ax As Axis, ByVal v As Double)
        If Not ranges.ContainsKey(ax) Then ranges(ax) = {v, v}
        ranges(ax)(0) = Math.Min(ranges(ax)(0), v)
        ranges(ax)(1) = Math.Max(ranges(ax)(1), v)
    End Sub
    ' The graph of the quick graph window, scaled after its grid of data changed.
    Public Sub ScaleMeForGrid()
        ScaleMe()
    End Sub

    ' The data drawn, as text: for each series its name, then one "X<tab>Y" line per point.
    Public Function GetDataString(Optional ByVal ParentForm As Form = Nothing) As String
        Dim sb As New System.Text.StringBuilder
        If ParentForm IsNot Nothing Then sb.AppendLine(ParentForm.Text)
        For Each s As Series In Series
            sb.AppendLine(s.Name)
            sb.AppendLine(AxisX.Title.Text & vbTab & AxisY.Title.Text)
            For Each p As SeriesPoint In s.Points
                sb.AppendLine(p.NumericalArgument.ToString & vbTab & p.Values(0).ToString)
            Next
        Next
        Return sb.ToString
    End Function
End Class

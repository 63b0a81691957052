' Stands in for DevExpress.XtraCharts (a chart control that draws its titles, axes, series, legend and annotations with GDI+).
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports DevExpress.Utils

Namespace DevExpress.XtraCharts
    ''' <summary>
    ''' Draws an XY chart on each paint, in this order. First the visible series settle their axes'
    ''' ranges, taking either the values set or the data rounded out to a round step. Then come
    ''' titles, grid, tick labels, axis titles, series lines and markers, annotations and the
    ''' legend, with CustomPaint raised last. Pixel positions come from the diagram's plot rectangle
    ''' and each axis's Min and Max, which the paint pass stores. Adding, removing or clearing
    ''' series or points, or changing a series' visibility, invalidates the chart; AddRange and
    ''' BeginUpdate hold back the repaint until the batch ends. DevExpress lays out and renders
    ''' charts with its own engine, while here a fixed-margin layout and GDI+ drawing cover line,
    ''' swift plot and point views only.
    ''' </summary>
    Public Enum DashStyle
        Empty = 0 : Solid = 1 : Dash = 2 : Dot = 3 : DashDot = 4 : DashDotDot = 5
    End Enum
    Public Enum ViewType
        Bar = 0 : Point = 1 : Line = 2 : SwiftPlot = 3 : ScatterLine = 4 : Spline = 5 : StepLine = 6 : Area = 7
    End Enum
    Public Enum MarkerKind
        Square = 0 : Diamond = 1 : Triangle = 2 : InvertedTriangle = 3 : Circle = 4 : Plus = 5 : Cross = 6 : Star = 7 : Pentagon = 8 : Hexagon = 9 : ThinCross = 10
    End Enum
    Public Enum ShapeKind
        Rectangle = 0 : RoundedRectangle = 1 : Ellipse = 2
    End Enum
    Public Enum AnnotationConnectorStyle
        None = 0 : Line = 1 : Arrow = 2 : Tail = 3 : NotchedArrow = 4
    End Enum

    Public Class LineStyle
        Public Property DashStyle As DashStyle = DashStyle.Solid
        Public Property Thickness As Integer = 1
    End Class
    Public Class MarkerOptions
        Public Property Kind As MarkerKind = MarkerKind.Square
        Public Property Size As Integer = 6
        Public Property Color As Color = Color.Empty
        Public Property BorderColor As Color = Color.Empty
        Public ReadOnly Property FillStyle As New PolygonFillStyle
    End Class
    Public Enum FillMode
        Empty = 0 : Solid = 1 : Gradient = 2 : Hatch = 3
    End Enum
    ' How a marker is filled (markers are drawn solid).
    Public Class PolygonFillStyle
        Public Property FillMode As FillMode = FillMode.Empty
    End Class

    ' How a series is drawn: line colour and style, markers, and the axes it is measured on.
    Public Class SeriesViewBase
        Public Property Color As Color = Color.Empty
        Public ReadOnly Property LineStyle As New LineStyle
        Public Property EnableAntialiasing As DefaultBoolean = DefaultBoolean.Default
        Public Property MarkerVisibility As DefaultBoolean = DefaultBoolean.Default
        Public ReadOnly Property LineMarkerOptions As New MarkerOptions
        Public Property AxisX As Axis2D
        ' Until an axis is set, a series is measured on its diagram's primary Y axis.
        Friend Owner As SeriesBase
        Private _axisY As Axis2D
        Public Property AxisY As Axis2D
            Get
                Return If(_axisY, TryCast(Owner?.Chart?.Diagram, XYDiagram2D)?.AxisY)
            End Get
            Set(v As Axis2D)
                _axisY = v
            End Set
        End Property
        Friend Overridable ReadOnly Property DrawsLine As Boolean = True
        Friend Overridable ReadOnly Property DrawsMarkers As Boolean
            Get
                Return MarkerVisibility = DefaultBoolean.True
            End Get
        End Property
        Public Function Clone() As Object
            Return MemberwiseClone()
        End Function
    End Class
    ' The views drawn on an XY diagram.
    Public Class XYDiagramSeriesViewBase
        Inherits SeriesViewBase
    End Class
    Public Class LineSeriesView
        Inherits XYDiagramSeriesViewBase
    End Class
    Public Class PointSeriesView
        Inherits XYDiagramSeriesViewBase
        Public ReadOnly Property PointMarkerOptions As MarkerOptions
            Get
                Return LineMarkerOptions
            End Get
        End Property
        Friend Overrides ReadOnly Property DrawsLine As Boolean = False
        Friend Overrides ReadOnly Property DrawsMarkers As Boolean
            Get
                Return True
            End Get
        End Property
    End Class
    Public Class SwiftPlotSeriesViewBase
        Inherits SeriesViewBase
    End Class
    Public Class SwiftPlotSeriesView
        Inherits SwiftPlotSeriesViewBase
    End Class

    Public Class SeriesPoint
        Public Property Argument As String
        Public Property NumericalArgument As Double
        Public Property Values As Double()
        ''' <summary>
        ''' Point colour and IsEmpty are kept but never read. Every point is drawn in its series'
        ''' colour and empty points still join the line, whereas DevExpress honours both.
        ''' </summary>
        Public Property Color As Color = Color.Empty
        Public Property Tag As Object
        Public Property IsEmpty As Boolean
        Public ReadOnly Property Annotations As New SeriesPointAnnotations(Me)
        Public Sub New(argument As Object, ParamArray values As Double())
            Me.Argument = Convert.ToString(argument)
            Dim d As Double
            If Double.TryParse(Me.Argument, d) Then NumericalArgument = d
            Me.Values = values
        End Sub
    End Class
    Public Class SeriesPointAnnotations
        Inherits List(Of Annotation)
        Private ReadOnly Point As SeriesPoint
        Friend Sub New(p As SeriesPoint)
            Point = p
        End Sub
        Public Function AddTextAnnotation(name As String, text As String) As TextAnnotation
            Dim a As New TextAnnotation With {.Name = name, .Text = text, .AnchorPoint = New SeriesPointAnchorPoint With {.SeriesPoint = Point}}
            Add(a)
            Return a
        End Function
    End Class
    Public Class SeriesPointCollection
        Inherits System.Collections.ObjectModel.Collection(Of SeriesPoint)
        Friend Owner As SeriesBase
        Private Updating As Boolean
        Public Sub AddRange(points As IEnumerable(Of SeriesPoint))
            Updating = True
            For Each p In points
                Add(p)
            Next
            Updating = False : Changed()
        End Sub
        Public Sub AddPoint(argument As Object, ParamArray values As Double())
            Add(New SeriesPoint(argument, values))
        End Sub
        Public Sub BeginUpdate()
            Updating = True
        End Sub
        Public Sub EndUpdate()
            Updating = False : Changed()
        End Sub
        Private Sub Changed()
            If Not Updating Then Owner?.Chart?.Invalidate()
        End Sub
        Protected Overrides Sub InsertItem(index As Integer, item As SeriesPoint)
            MyBase.InsertItem(index, item) : Changed()
        End Sub
        Protected Overrides Sub RemoveItem(index As Integer)
            MyBase.RemoveItem(index) : Changed()
        End Sub
        Protected Overrides Sub ClearItems()
            MyBase.ClearItems() : Changed()
        End Sub
    End Class

    Public Class SeriesBase
        Friend Chart As ChartControl
        Public ReadOnly Property Points As New SeriesPointCollection With {.Owner = Me}
        Public Property ArgumentDataMember As String = ""
        ''' <summary>
        ''' DataSource and ArgumentDataMember are not read, so no points come from bound data here,
        ''' while DevExpress fills the series from them.
        ''' </summary>
        Public Property DataSource As Object
        Private _view As SeriesViewBase = New LineSeriesView
        Public Property View As SeriesViewBase
            Get
                _view.Owner = Me : Return _view
            End Get
            Set(v As SeriesViewBase)
                _view = v
            End Set
        End Property
    End Class
    Public Class Series
        Inherits SeriesBase
        Private _visible As Boolean = True
        Public Property Name As String = ""
        Public Property LegendText As String = ""
        Public Property Tag As Object
        Public Property ShowInLegend As Boolean = True
        Public Sub New()
        End Sub
        Public Sub New(name As String, type As ViewType)
            Me.Name = name
            ' Every view type other than SwiftPlot and Point becomes a line view. Bar, Area,
            ' Spline and step views therefore draw as straight polylines, unlike DevExpress.
            View = If(type = ViewType.SwiftPlot, New SwiftPlotSeriesView, If(type = ViewType.Point, CType(New PointSeriesView, SeriesViewBase), New LineSeriesView))
        End Sub
        Public Property Visible As Boolean
            Get
                Return _visible
            End Get
            Set(v As Boolean)
                _visible = v : Chart?.Invalidate()
            End Set
        End Property
    End Class
    Public Class SeriesCollection
        Inherits System.Collections.ObjectModel.Collection(Of Series)
        Private ReadOnly Chart As ChartControl
        Friend Sub New(chart As ChartControl)
            Me.Chart = chart
        End Sub
        ''' <summary>Adds a series and returns its index.</summary>
        Public Shadows Function Add(item As Series) As Integer
            MyBase.Add(item)
            Return Count - 1
        End Function
        Public Sub AddRange(items As IEnumerable(Of Series))
            For Each s In items
                Add(s)
            Next
        End Sub
        Protected Overrides Sub InsertItem(index As Integer, item As Series)
            MyBase.InsertItem(index, item) : item.Chart = Chart : Chart.Invalidate()
        End Sub
        Protected Overrides Sub RemoveItem(index As Integer)
            MyBase.RemoveItem(index) : Chart.Invalidate()
        End Sub
        Protected Overrides Sub ClearItems()
            MyBase.ClearItems() : Chart.Invalidate()
        End Sub
    End Class

    Public Class Title
        Public Property Tag As Object
        Public Property Text As String = ""
        Public Property Font As Font = New Font("Tahoma", 10)
        Public Property TextColor As Color = Color.Black
        Public Property Visibility As DefaultBoolean = DefaultBoolean.Default
        Public Property Alignment As StringAlignment = StringAlignment.Center
        Public Property Visible As Boolean
            Get
                Return Visibility <> DefaultBoolean.False
            End Get
            Set(v As Boolean)
                Visibility = If(v, DefaultBoolean.True, DefaultBoolean.False)
            End Set
        End Property
    End Class
    Public Class ChartTitle
        Inherits Title
    End Class
    Public Class AxisTitle
        Inherits Title
        Public Sub New()
            Font = New Font("Tahoma", 9)
        End Sub
    End Class
    ' The range an axis shows: worked out from the data while Auto, else the values set.
    Public Class AxisRange
        Inherits Range
        ''' <summary>
        ''' Neither flag is read. The automatic range fits the data without forcing zero into view
        ''' or adding side margins, which DevExpress does while these are set.
        ''' </summary>
        Public Property AlwaysShowZeroLevel As Boolean = True
        Public Property AutoSideMargins As Boolean = True
    End Class
    ' The axis labels' format and the tick marks' look (settings the chart keeps).
    Public Class AxisLabel
        Public Property TextPattern As String = ""
    End Class
    Public Class AxisTickmarks
        Public Property Length As Integer = 5
        Public Property CrossAxis As Boolean
    End Class
    Public Class Range
        Public Property Auto As Boolean = True
        ' An end that is not set reads NaN, as the graphs' callers test before a range is known.
        Public Property MinValue As Object = Double.NaN
        Public Property MaxValue As Object = Double.NaN
        ' The room left beyond the data at each end, in axis units.
        Public Property SideMarginsValue As Double
        Public Sub SetMinMaxValues(min As Object, max As Object)
            MinValue = min : MaxValue = max : Auto = False
        End Sub
    End Class
    Public Class Axis2D
        Public Property Name As String = ""
        Public ReadOnly Property Title As New AxisTitle
        Public ReadOnly Property WholeRange As New AxisRange
        Public ReadOnly Property VisualRange As New AxisRange
        ''' <summary>
        ''' Axis visibility and colour are not read: every axis line is drawn in grey, whereas
        ''' DevExpress hides an axis whose Visibility is False and draws it in its Color.
        ''' </summary>
        Public Property Visibility As DefaultBoolean = DefaultBoolean.Default
        Public Property Logarithmic As Boolean
        Public Property Color As Color = Color.Gray
        Public ReadOnly Property GridLines As New GridLines
        Public ReadOnly Property NumericScaleOptions As New NumericScaleOptions
        Public ReadOnly Property Label As New AxisLabel
        ''' <summary>
        ''' No tick marks or minor grid lines are drawn from these; only major grid lines and labels
        ''' appear, unlike DevExpress.
        ''' </summary>
        Public ReadOnly Property Tickmarks As New AxisTickmarks
        Public Property MinorCount As Integer = 2
        Friend Min As Double, Max As Double = 1
        ' The step between grid lines: GridSpacing unless the grid is automatic.
        Friend Function GridStep(auto As Double) As Double
            Return If(NumericScaleOptions.AutoGrid OrElse NumericScaleOptions.GridSpacing <= 0 OrElse (Max - Min) / NumericScaleOptions.GridSpacing > 1000, auto, NumericScaleOptions.GridSpacing)
        End Function
        Public Sub New()
        End Sub
        Public Sub New(name As String)
            Me.Name = name
        End Sub
    End Class
    ' The axes of an XY diagram: the primary X and Y axes and the secondary Y axes.
    Public Class Axis
        Inherits Axis2D
        Public Sub New()
        End Sub
        Public Sub New(name As String)
            MyBase.New(name)
        End Sub
    End Class
    Public Class AxisX
        Inherits Axis
        Public Sub New()
            MyBase.New("Primary AxisX")
        End Sub
    End Class
    Public Class AxisY
        Inherits Axis
        Public Sub New()
            MyBase.New("Primary AxisY")
        End Sub
    End Class
    Public Class SecondaryAxisY
        Inherits Axis
        Public Sub New()
        End Sub
        Public Sub New(name As String)
            MyBase.New(name)
        End Sub
    End Class
    ' How the grid lines of a numeric axis are spaced.
    Public Class NumericScaleOptions
        Public Property AutoGrid As Boolean = True
        Public Property GridSpacing As Double = 1
        Public Property MinGridSpacingLength As Integer = 10
    End Class
    Public Class GridLines
        Public Property Visible As Boolean = True
        Public Property Color As Color = Color.Gainsboro
    End Class
    Public Class SwiftPlotDiagramSecondaryAxisY
        Inherits Axis2D
        Public Sub New()
        End Sub
        Public Sub New(name As String)
            MyBase.New(name)
        End Sub
    End Class
    Public Class SecondaryAxesYCollection
        Inherits List(Of Axis2D)
    End Class

    Public Class ControlCoordinates
        Public ReadOnly Property Point As Point
        Public Sub New(p As Point)
            Point = p
        End Sub
    End Class
    ' The pixel rectangle the series are drawn in and the axes' scales over it.
    Public Class XYDiagram2D
        Public ReadOnly Property AxisX As Axis2D
        Public ReadOnly Property AxisY As Axis2D
        Public ReadOnly Property SecondaryAxesY As New SecondaryAxesYCollection
        Public Sub New()
            Me.New(New Axis2D("Primary AxisX"), New Axis2D("Primary AxisY"))
        End Sub
        Protected Sub New(x As Axis2D, y As Axis2D)
            AxisX = x : AxisY = y
        End Sub
        ''' <summary>
        ''' Rotated is ignored and arguments always run along the horizontal, whereas DevExpress
        ''' swaps the axes when it is set.
        ''' </summary>
        Public Property Rotated As Boolean
        Friend Plot As Rectangle
        Friend Function ToPixel(x As Double, y As Double, ay As Axis2D) As PointF
            Dim ax = AxisX
            ay = If(ay, AxisY)
            Dim fx = Scale(x, ax), fy = Scale(y, ay)
            Return New PointF(CSng(Plot.Left + fx * Plot.Width), CSng(Plot.Bottom - fy * Plot.Height))
        End Function
        Private Shared Function Scale(v As Double, a As Axis2D) As Double
            If a.Logarithmic AndAlso v > 0 AndAlso a.Min > 0 Then Return (Math.Log10(v) - Math.Log10(a.Min)) / Math.Max(1.0E-300, Math.Log10(a.Max) - Math.Log10(a.Min))
            Return (v - a.Min) / Math.Max(1.0E-300, a.Max - a.Min)
        End Function
        Public Function DiagramToPoint(x As Double, y As Double) As ControlCoordinates
            ' A range end that is not known yet (NaN) stands at the axis's own start.
            If Double.IsNaN(x) Then x = AxisX.Min
            If Double.IsNaN(y) Then y = AxisY.Min
            Dim p = ToPixel(x, y, Nothing)
            Return New ControlCoordinates(Point.Round(p))
        End Function
    End Class
    Public Class XYDiagram
        Inherits XYDiagram2D
        Public Sub New()
            MyBase.New(New AxisX, New AxisY)
        End Sub
        Public Shadows ReadOnly Property AxisX As AxisX
            Get
                Return CType(MyBase.AxisX, AxisX)
            End Get
        End Property
        Public Shadows ReadOnly Property AxisY As AxisY
            Get
                Return CType(MyBase.AxisY, AxisY)
            End Get
        End Property
    End Class
    Public Class SwiftPlotDiagram
        Inherits XYDiagram
    End Class

    Public Class Legend
        Public Property Name As String = ""
        Public Property Visibility As DefaultBoolean = DefaultBoolean.Default
        Public Property Font As Font = New Font("Tahoma", 8)
        Public Property Visible As Boolean
            Get
                Return Visibility <> DefaultBoolean.False
            End Get
            Set(v As Boolean)
                Visibility = If(v, DefaultBoolean.True, DefaultBoolean.False)
            End Set
        End Property
    End Class

    Public Class AxisCoordinate
        Public Property AxisValue As Object
        Public Property Axis As Axis2D
    End Class
    Public Class AnnotationAnchorPoint
    End Class
    Public Class PaneAnchorPoint
        Inherits AnnotationAnchorPoint
        Public ReadOnly Property AxisXCoordinate As New AxisCoordinate
        Public ReadOnly Property AxisYCoordinate As New AxisCoordinate
    End Class
    Public Class SeriesPointAnchorPoint
        Inherits AnnotationAnchorPoint
        Public Property SeriesPoint As SeriesPoint
    End Class
    Public Class AnnotationShapePosition
    End Class
    Public Class RelativePosition
        Inherits AnnotationShapePosition
        Public Property Angle As Double
        Public Property ConnectorLength As Double = 20
    End Class
    Public Class Annotation
        Public Property Name As String = ""
        Public Property Visible As Boolean = True
        Public Property AnchorPoint As AnnotationAnchorPoint = New PaneAnchorPoint
        Public Property ShapePosition As AnnotationShapePosition = New RelativePosition
        Public Property ConnectorStyle As AnnotationConnectorStyle = AnnotationConnectorStyle.Line
    End Class
    Public Class TextAnnotation
        Inherits Annotation
        Public Property Text As String = ""
        Public Property Font As Font = New Font("Tahoma", 8)
        Public Property TextColor As Color = Color.Black
        Public Property ShapeKind As ShapeKind
        Public Property EnableAntialiasing As DefaultBoolean = DefaultBoolean.Default
        Public Padding As New Padding(0) ' a field, so Padding.All can be set
        Public ReadOnly Property Border As New AnnotationBorder
    End Class
    Public Class AnnotationBorder
        Public Property Visibility As DefaultBoolean = DefaultBoolean.Default
        Public Property Thickness As Integer = 1
        Public Property Color As Color = Color.Black
    End Class

    Public Class AxisScaleChangedEventArgs
        Inherits EventArgs
        Public ReadOnly Property Axis As Axis2D
        Public Sub New(axis As Axis2D)
            Me.Axis = axis
        End Sub
    End Class
    Public Delegate Sub AxisScaleChangedEventHandler(sender As Object, e As AxisScaleChangedEventArgs)
    Public Class CustomDrawSeriesEventArgs
        Inherits EventArgs
        Public ReadOnly Property Series As SeriesBase
        Public Property LegendText As String
        Public Property LegendDrawOptions As SeriesViewBase
        Public Property LegendMarkerImage As Image
        Public Property DisposeLegendMarkerImage As Boolean
        Public Sub New(series As Series)
            Me.Series = series : LegendText = If(series.LegendText <> "", series.LegendText, series.Name) : LegendDrawOptions = series.View
        End Sub
    End Class
    Public Delegate Sub CustomDrawSeriesEventHandler(sender As Object, e As CustomDrawSeriesEventArgs)
    Public Class CustomPaintEventArgs
        Inherits EventArgs
        Public ReadOnly Property Graphics As Graphics
        Public ReadOnly Property Bounds As Rectangle
        Public Sub New(g As Graphics, bounds As Rectangle)
            Graphics = g : Me.Bounds = bounds
        End Sub
    End Class
    Public Delegate Sub CustomPaintEventHandler(sender As Object, e As CustomPaintEventArgs)

    ' Draws titles, a plot area with ticked axes and grid, each visible series as a line and/or markers, a legend and the annotations.
    Public Class ChartControl
        Inherits Control
        Implements ISupportInitialize
        Private Shared ReadOnly Palette As Color() = {Color.RoyalBlue, Color.Firebrick, Color.ForestGreen, Color.DarkOrange, Color.Purple, Color.Teal, Color.Goldenrod, Color.DeepPink, Color.SaddleBrown, Color.SlateGray}
        Private _diagram As XYDiagram2D = New SwiftPlotDiagram
        ''' <summary>Space kept clear round the chart; a field, so its sides can be set one by one.</summary>
        Public Shadows Padding As New Padding(0)
        Public ReadOnly Property Series As SeriesCollection
        Public ReadOnly Property Titles As New List(Of ChartTitle)
        Public ReadOnly Property Legend As New Legend
        Public ReadOnly Property AnnotationRepository As New List(Of Annotation)
        Public Property AutoLayout As Boolean = True
        ''' <summary>
        ''' No crosshair is drawn whatever this says, where DevExpress shows one while it is
        ''' enabled.
        ''' </summary>
        Public Property CrosshairEnabled As DefaultBoolean = DefaultBoolean.Default
        ' Drawing cache and hit-test switches; they change nothing here.
        Public Property RefreshDataOnRepaint As Boolean = True
        Public Property CacheToMemory As Boolean
        Public Property RuntimeHitTesting As Boolean = True
        ' Writes the chart as drawn on screen to the stream in the given format.
        Public Sub ExportToImage(stream As IO.Stream, format As Imaging.ImageFormat)
            Using bmp As New Bitmap(Math.Max(1, Width), Math.Max(1, Height))
                DrawToBitmap(bmp, New Rectangle(0, 0, bmp.Width, bmp.Height))
                bmp.Save(stream, format)
            End Using
        End Sub
        Public Property BorderStyle As BorderStyle
        Public Property SeriesSerializable As Series()
            Get
                Return Series.ToArray()
            End Get
            Set(v As Series())
                Series.Clear() : Series.AddRange(v)
            End Set
        End Property
        Public Event CustomPaint As CustomPaintEventHandler
        Public Event CustomDrawSeries As CustomDrawSeriesEventHandler
        Public Event AxisScaleChanged As AxisScaleChangedEventHandler
        Public Sub New()
            Series = New SeriesCollection(Me)
            DoubleBuffered = True
            BackColor = Color.White
            SetStyle(ControlStyles.ResizeRedraw, True)
        End Sub
        Public Property Diagram As Object
            Get
                Return _diagram
            End Get
            Set(v As Object)
                _diagram = CType(v, XYDiagram2D) : Invalidate()
            End Set
        End Property
        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
            Invalidate()
        End Sub
        ' A second chart with the same diagram, titles and series list, for reading data off without touching this one.
        Public Function Clone() As Object
            Dim c = CType(Activator.CreateInstance(Me.GetType()), ChartControl)
            c._diagram = _diagram
            c.Titles.AddRange(Titles)
            For Each s In Series
                c.Series.Add(s)
                s.Chart = Me
            Next
            Return c
        End Function
        Private Function ColorOf(s As Series, i As Integer) As Color
            Return If(s.View.Color.IsEmpty, Palette(i Mod Palette.Length), s.View.Color)
        End Function
        Private Sub FitAxes(d As XYDiagram2D, shown As List(Of Series))
            Dim pick = Function(a As Axis2D, vals As IEnumerable(Of Double))
                           Dim rng = If(a.VisualRange.Auto, a.WholeRange, a.VisualRange)
                           Dim oldMin = a.Min, oldMax = a.Max
                           If Not rng.Auto Then
                               a.Min = Convert.ToDouble(rng.MinValue) : a.Max = Convert.ToDouble(rng.MaxValue)
                           Else
                               Dim v = vals.Where(Function(x) Not Double.IsNaN(x) AndAlso Not Double.IsInfinity(x)).ToList()
                               If v.Count = 0 Then v = New List(Of Double) From {0, 1}
                               a.Min = v.Min() : a.Max = v.Max()
                               If a.Max = a.Min Then a.Max = a.Min + If(a.Min = 0, 1, Math.Abs(a.Min) * 0.1)
                               Dim st = NiceStep((a.Max - a.Min) / 5)
                               a.Min = Math.Floor(a.Min / st) * st : a.Max = Math.Ceiling(a.Max / st) * st
                           End If
                           If oldMin <> a.Min OrElse oldMax <> a.Max Then RaiseEvent AxisScaleChanged(Me, New AxisScaleChangedEventArgs(a))
                           Return 0
                       End Function
            pick(d.AxisX, shown.SelectMany(Function(s) s.Points.Select(Function(p) p.NumericalArgument)))
            For Each a In {d.AxisY}.Concat(d.SecondaryAxesY)
                Dim ax = a
                pick(ax, shown.Where(Function(s) If(s.View.AxisY, d.AxisY) Is ax).SelectMany(Function(s) s.Points.Where(Function(p) p.Values IsNot Nothing AndAlso p.Values.Length > 0).Select(Function(p) p.Values(0))))
            Next
        End Sub
        Private Shared Function NiceStep(raw As Double) As Double
            If raw <= 0 OrElse Double.IsNaN(raw) Then Return 1
            Dim m = Math.Pow(10, Math.Floor(Math.Log10(raw))), f = raw / m
            Return m * If(f <= 1, 1, If(f <= 2, 2, If(f <= 5, 5, 10)))
        End Function
        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)
            Dim g = e.Graphics, d = _diagram
            ' Antialiasing is always on, so the views' and annotations' EnableAntialiasing
            ' settings make no difference here.
            g.SmoothingMode = SmoothingMode.AntiAlias
            Dim shown = Series.Where(Function(s) s.Visible).ToList()
            FitAxes(d, shown)
            Dim top = 6
            For Each t In Titles.Where(Function(x) x.Visibility <> DefaultBoolean.False AndAlso x.Text <> "")
                Dim sz = g.MeasureString(t.Text, t.Font, Width)
                Using b As New SolidBrush(t.TextColor), sf As New StringFormat With {.Alignment = t.Alignment}
                    g.DrawString(t.Text, t.Font, b, New RectangleF(0, top, Width, sz.Height), sf)
                End Using
                top += CInt(sz.Height) + 2
            Next
            Dim f = Font
            Dim right = 20 + 60 * d.SecondaryAxesY.Count
            d.Plot = New Rectangle(70 + Padding.Left, top + 10 + Padding.Top, Math.Max(10, Width - 70 - right - Padding.Horizontal), Math.Max(10, Height - top - 10 - 45 - Padding.Vertical))
            Dim p = d.Plot
            Using gp As New Pen(d.AxisX.GridLines.Color), ap As New Pen(Color.Gray), tb As New SolidBrush(Color.Black)
                Dim stX = d.AxisX.GridStep(NiceStep((d.AxisX.Max - d.AxisX.Min) / Math.Max(2, p.Width \ 80)))
                Dim x = Math.Ceiling(d.AxisX.Min / stX) * stX
                While x <= d.AxisX.Max + stX * 0.001
                    Dim px = d.ToPixel(x, d.AxisY.Min, Nothing).X
                    g.DrawLine(gp, px, p.Top, px, p.Bottom)
                    Dim s = FormatTick(x), w = g.MeasureString(s, f).Width
                    g.DrawString(s, f, tb, px - w / 2, p.Bottom + 3)
                    x += stX
                End While
                Dim axes = {d.AxisY}.Concat(d.SecondaryAxesY).ToList()
                For i = 0 To axes.Count - 1
                    Dim a = axes(i), st = a.GridStep(NiceStep((a.Max - a.Min) / Math.Max(2, p.Height \ 50)))
                    Dim edge = If(i = 0, p.Left, p.Right + 60 * (i - 1))
                    g.DrawLine(ap, edge, p.Top, edge, p.Bottom)
                    Dim y = Math.Ceiling(a.Min / st) * st
                    While y <= a.Max + st * 0.001
                        Dim py = d.ToPixel(d.AxisX.Min, y, a).Y
                        If i = 0 AndAlso a.GridLines.Visible Then g.DrawLine(gp, p.Left, py, p.Right, py)
                        Dim s = FormatTick(y), sz = g.MeasureString(s, f)
                        g.DrawString(s, f, tb, If(i = 0, edge - sz.Width - 3, edge + 3), py - sz.Height / 2)
                        y += st
                    End While
                    If a.Title.Visibility <> DefaultBoolean.False AndAlso a.Title.Text <> "" Then
                        Dim st2 = g.Save()
                        g.TranslateTransform(If(i = 0, 4, edge + 44), p.Top + p.Height / 2.0F)
                        g.RotateTransform(-90)
                        Dim w = g.MeasureString(a.Title.Text, a.Title.Font).Width
                        g.DrawString(a.Title.Text, a.Title.Font, tb, -w / 2, 0)
                        g.Restore(st2)
                    End If
                Next
                g.DrawRectangle(ap, p)
                If d.AxisX.Title.Visibility <> DefaultBoolean.False AndAlso d.AxisX.Title.Text <> "" Then
                    Dim w = g.MeasureString(d.AxisX.Title.Text, d.AxisX.Title.Font).Width
                    g.DrawString(d.AxisX.Title.Text, d.AxisX.Title.Font, tb, p.Left + (p.Width - w) / 2, p.Bottom + 20)
                End If
            End Using
            Dim clip = g.Clip
            g.SetClip(p)
            For i = 0 To shown.Count - 1
                Dim s = shown(i), c = ColorOf(s, Series.IndexOf(s))
                Dim pts = s.Points.Where(Function(q) q.Values IsNot Nothing AndAlso q.Values.Length > 0).Select(Function(q) d.ToPixel(q.NumericalArgument, q.Values(0), s.View.AxisY)).Where(Function(q) Not Single.IsNaN(q.X) AndAlso Not Single.IsNaN(q.Y) AndAlso Math.Abs(q.X) < 100000.0F AndAlso Math.Abs(q.Y) < 100000.0F).ToArray()
                Using pen As New Pen(c, Math.Max(1, s.View.LineStyle.Thickness))
                    If s.View.LineStyle.DashStyle > DashStyle.Solid Then pen.DashStyle = CType(s.View.LineStyle.DashStyle - 1, Drawing2D.DashStyle)
                    If s.View.DrawsLine AndAlso pts.Length > 1 Then g.DrawLines(pen, pts)
                    If s.View.DrawsMarkers Then
                        Dim m = s.View.LineMarkerOptions, r = m.Size / 2.0F
                        Using br As New SolidBrush(If(m.Color.IsEmpty, c, m.Color))
                            For Each q In pts
                                ' Circle draws a circle and every other marker kind fills a
                                ' square. BorderColor and FillStyle are not read either, unlike
                                ' the shapes and fills DevExpress draws.
                                If m.Kind = MarkerKind.Circle Then g.FillEllipse(br, q.X - r, q.Y - r, 2 * r, 2 * r) Else g.FillRectangle(br, q.X - r, q.Y - r, 2 * r, 2 * r)
                            Next
                        End Using
                    End If
                End Using
            Next
            Dim onPoints = shown.SelectMany(Function(s) s.Points.SelectMany(Function(q) q.Annotations).Select(Function(a) Tuple.Create(a, s.View.AxisY)))
            For Each t In AnnotationRepository.Select(Function(a) Tuple.Create(a, CType(Nothing, Axis2D))).Concat(onPoints)
                Dim an = TryCast(t.Item1, TextAnnotation)
                If an Is Nothing OrElse Not an.Visible Then Continue For
                Dim ap = TryCast(an.AnchorPoint, PaneAnchorPoint), sp = TryCast(an.AnchorPoint, SeriesPointAnchorPoint), rp = TryCast(an.ShapePosition, RelativePosition)
                Dim q As PointF
                If sp IsNot Nothing AndAlso sp.SeriesPoint IsNot Nothing AndAlso sp.SeriesPoint.Values.Length > 0 Then
                    q = d.ToPixel(sp.SeriesPoint.NumericalArgument, sp.SeriesPoint.Values(0), t.Item2)
                ElseIf ap IsNot Nothing AndAlso ap.AxisXCoordinate.AxisValue IsNot Nothing Then
                    q = d.ToPixel(Convert.ToDouble(ap.AxisXCoordinate.AxisValue), Convert.ToDouble(ap.AxisYCoordinate.AxisValue), ap.AxisYCoordinate.Axis)
                Else
                    Continue For
                End If
                Dim ang = If(rp Is Nothing, 0, rp.Angle * Math.PI / 180), len = If(rp Is Nothing, 0, rp.ConnectorLength)
                Dim at As New PointF(CSng(q.X + len * Math.Cos(ang)), CSng(q.Y - len * Math.Sin(ang)))
                Dim sz = g.MeasureString(an.Text, an.Font)
                Using b As New SolidBrush(an.TextColor), pen As New Pen(an.Border.Color, an.Border.Thickness)
                    ' Every connector style but None is a plain line with no arrow head. A rounded
                    ' rectangle shape draws as a plain rectangle, and the box is always filled
                    ' white.
                    If an.ConnectorStyle <> AnnotationConnectorStyle.None Then g.DrawLine(pen, q, at)
                    Dim box As New RectangleF(at.X - sz.Width / 2 - an.Padding.Left, at.Y - sz.Height / 2 - an.Padding.Top, sz.Width + an.Padding.Horizontal, sz.Height + an.Padding.Vertical)
                    g.FillRectangle(Brushes.White, box)
                    If an.Border.Visibility = DefaultBoolean.True Then If an.ShapeKind = ShapeKind.Ellipse Then g.DrawEllipse(pen, box) Else g.DrawRectangle(pen, box.X, box.Y, box.Width, box.Height)
                    g.DrawString(an.Text, an.Font, b, box.X + an.Padding.Left, box.Y + an.Padding.Top)
                End Using
            Next
            g.Clip = clip
            If Legend.Visibility <> DefaultBoolean.False Then
                Dim y = p.Top + 4
                For Each s In shown.Where(Function(x) x.ShowInLegend)
                    Dim a As New CustomDrawSeriesEventArgs(s)
                    RaiseEvent CustomDrawSeries(Me, a)
                    If String.IsNullOrEmpty(a.LegendText) Then Continue For
                    Dim sz = g.MeasureString(a.LegendText, Legend.Font)
                    Dim x = p.Right - sz.Width - 30
                    Using pen As New Pen(ColorOf(s, Series.IndexOf(s)), 2)
                        g.FillRectangle(Brushes.White, x - 2, y, sz.Width + 28, sz.Height)
                        If a.LegendMarkerImage IsNot Nothing Then g.DrawImage(a.LegendMarkerImage, x, y, 16, sz.Height) Else g.DrawLine(pen, x, y + sz.Height / 2, x + 18, y + sz.Height / 2)
                        g.DrawString(a.LegendText, Legend.Font, Brushes.Black, x + 22, y)
                    End Using
                    If a.DisposeLegendMarkerImage Then a.LegendMarkerImage?.Dispose()
                    y += CInt(sz.Height) + 2
                Next
            End If
            RaiseEvent CustomPaint(Me, New CustomPaintEventArgs(g, ClientRectangle))
        End Sub
        ''' <summary>
        ''' Tick labels always use up to six significant digits; the axis label's TextPattern is not
        ''' read, unlike DevExpress, which formats labels by it.
        ''' </summary>
        Private Shared Function FormatTick(v As Double) As String
            Return If(Math.Abs(v) < 0.000000001, "0", v.ToString("G6"))
        End Function
    End Class
End Namespace

Namespace DevExpress.XtraCharts.Designer
    ' The chart designer is an editing window of its own; here it shows the chart's series and their points read-only.
    Public Class ChartDesigner
        Private ReadOnly Chart As ChartControl
        Public Sub New(chart As Object)
            Me.Chart = TryCast(chart, ChartControl)
        End Sub
        Public Function ShowDialog() As DialogResult
            If Chart Is Nothing Then Return DialogResult.Cancel
            Using f As New Form With {.Text = "Chart", .Size = New Size(500, 400), .StartPosition = FormStartPosition.CenterParent}
                Dim t As New TreeView With {.Dock = DockStyle.Fill}
                For Each s In Chart.Series
                    Dim n = t.Nodes.Add(If(s.LegendText <> "", s.LegendText, s.Name))
                    For Each p In s.Points
                        n.Nodes.Add(p.NumericalArgument & ", " & String.Join(", ", p.Values))
                    Next
                Next
                f.Controls.Add(t)
                Return f.ShowDialog()
            End Using
        End Function
    End Class
End Namespace

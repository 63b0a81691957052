Imports DevExpress.XtraCharts
Imports DevExpress.XtraBars.Docking2010.Views

' A graph of the Graph Results window (FORMGraph is the one being drawn): the chart the graph
' code (AFTGraphData, AFTGraphFunctions, GraphData_Form) fills, its axes and title, what the graph
' shows (graph set, scenarios, animation) and the smaller graphs stacked under it (pnlMultiGraph).
Friend Class Graph_UC
    Inherits UserControl

    Friend Enum GraphAreaEnum
        Graph = 0
        Y1AxisScale = 1
    End Enum

    'A point of a series that the graph marks (pump and system curve points, pulsation frequencies)
    Friend Class SeriesAndPointIndex
        Friend SeriesIndex, PointIndex As Integer
        Friend Value As Double
        Friend Sub New(ByVal SeriesIndex As Integer, ByVal PointIndex As Integer, ByVal Value As Double)
            Me.SeriesIndex = SeriesIndex : Me.PointIndex = PointIndex : Me.Value = Value
        End Sub
    End Class

    'The pipe and section a series of a frequency graph belongs to
    Friend Class PipeAndSection
        Friend Pipe, Section As Integer
        Friend Sub New(ByVal Pipe As Integer, ByVal Section As Integer)
            Me.Pipe = Pipe : Me.Section = Section
        End Sub
    End Class

    Friend WithEvents GRA_Data As New AFTGraph With {.Dock = DockStyle.Fill, .Diagram = New SwiftPlotDiagram}
    Friend WithEvents pnlMultiGraph As New Panel With {.Dock = DockStyle.Bottom, .Height = 0, .AutoScroll = True, .Visible = False}
    Friend WithEvents lblError As New Label With {.Dock = DockStyle.Top, .ForeColor = Color.Red, .AutoSize = False, .Height = 40, .Visible = False}
    Friend GraphHeader As New ChartTitle
    Friend cmGraphsi As New DevExpress.XtraBars.PopupMenu

    Friend GraphGraphset As New Graph_Cls
    Friend GraphGrTransObj As New GraphTransient
    Friend AnimationGraph As AFTGraphData
    Friend AnimationMode As AnimationModeEnum
    Friend AnimationType As paramValEnum
    Friend AnimtaionTimeUnits As String = ""
    Friend docGraphTiler As GraphTiler_UC
    Friend docTabMain As BaseDocument
    Friend ErrorMessages As New List(Of String)
    Friend GraphFormatIndexes As New List(Of Integer)
    Friend ScenarioIDXsExisting As New List(Of Integer)
    Friend MSPRecords As New List(Of SeriesAndPointIndex)
    Friend PFARecords As New List(Of SeriesAndPointIndex)
    Friend SeriesPipesAndSections As New List(Of PipeAndSection)
    Friend JunctionLabels As New List(Of JunctionLabelData)
    Friend XRange, YRange, Y2Range As Tuple(Of Single, Single)
    Friend RunningSolverForSystemCurve, GraphExists, Generated, EqualXDataPoints As Boolean
    Friend GenerationDetails As String = ""
    Friend PlotType As Integer
    Private DragOffset As Point, Dragging As Boolean

    Public Sub New()
        GRA_Data.Titles.Add(GraphHeader)
        GraphHeader.Tag = ""
        Controls.Add(GRA_Data)
        Controls.Add(pnlMultiGraph)
        Controls.Add(lblError)
    End Sub

#Region "Axes and titles"
    Private ReadOnly Property Diagram As SwiftPlotDiagram
        Get
            If Not TypeOf GRA_Data.Diagram Is SwiftPlotDiagram Then GRA_Data.Diagram = New SwiftPlotDiagram
            Return CType(GRA_Data.Diagram, SwiftPlotDiagram)
        End Get
    End Property
    Friend ReadOnly Property GraphAxisX As Axis2D
        Get
            Return Diagram.AxisX
        End Get
    End Property
    Friend ReadOnly Property GraphAxisY As Axis2D
        Get
            Return Diagram.AxisY
        End Get
    End Property
    'The secondary Y axis (made on first use)
    Friend ReadOnly Property GraphAxisY2 As SwiftPlotDiagramSecondaryAxisY
        Get
            If Diagram.SecondaryAxesY.Count = 0 Then Return GraphAxisY2AddSwift()
            Return CType(Diagram.SecondaryAxesY(0), SwiftPlotDiagramSecondaryAxisY)
        End Get
    End Property
    Friend Function GraphAxisY2AddSwift() As SwiftPlotDiagramSecondaryAxisY
        If Diagram.SecondaryAxesY.Count > 0 Then Return CType(Diagram.SecondaryAxesY(0), SwiftPlotDiagramSecondaryAxisY)
        Dim Axis As New SwiftPlotDiagramSecondaryAxisY("Y2")
        Diagram.SecondaryAxesY.Add(Axis)
        Return Axis
    End Function

    'The header without the time line that animation adds under it
    Friend ReadOnly Property GraphHeaderNoTime As String
        Get
            Dim Text As String = GraphHeader.Text
            Return If(Text.Contains(vbNewLine), Text.Substring(0, Text.IndexOf(vbNewLine)), Text)
        End Get
    End Property

    'An axis title's tag holds "parameter (units)": the parameter and the units
    Friend Function GraphTitleGetParm(ByVal Tag As Object) As String
        Dim Text As String = If(Tag Is Nothing, "", Tag.ToString)
        Return If(Text.Contains("("), Text.Substring(0, Text.LastIndexOf("(")).Trim, Text.Trim)
    End Function
    Friend Function GraphTitleGetUnits(ByVal Tag As Object) As String
        Dim Text As String = If(Tag Is Nothing, "", Tag.ToString)
        If Not Text.Contains("(") Then Return ""
        Return Text.Substring(Text.LastIndexOf("(") + 1).TrimEnd(")"c).Trim
    End Function

    'Lets the chart find its axis ranges from the data again
    Friend Sub GraphSetMinMaxReset(ByVal Graph As ChartControl)
        Dim Axes = CType(Graph.Diagram, XYDiagram2D)
        For Each Axis As Axis2D In New Axis2D() {Axes.AxisX, Axes.AxisY}.Concat(Axes.SecondaryAxesY)
            Axis.WholeRange.Auto = True
            Axis.VisualRange.Auto = True
        Next
        Graph.Invalidate()
    End Sub

    'Widens an axis range to whole multiples of the tick spacing
    Friend Sub GraphSetTicks(ByVal Graph As ChartControl, ByVal Area As GraphAreaEnum, ByVal AxisIndex As Integer, ByVal Spacing As Double)
        If Spacing <= 0 Then Return
        Dim Axis As Axis2D = If(Area = GraphAreaEnum.Y1AxisScale, CType(Graph.Diagram, XYDiagram2D).AxisY, CType(Graph.Diagram, XYDiagram2D).AxisX)
        If Axis.WholeRange.MinValue Is Nothing OrElse Axis.WholeRange.MaxValue Is Nothing Then Return
        Axis.WholeRange.SetMinMaxValues(Math.Floor(CDbl(Axis.WholeRange.MinValue) / Spacing) * Spacing, Math.Ceiling(CDbl(Axis.WholeRange.MaxValue) / Spacing) * Spacing)
        Graph.Invalidate()
    End Sub
#End Region

#Region "Series"
    'A new fast line series for the chart; the caller adds it to the chart
    Friend Function GraphSeriesSwiftNew() As Series
        Dim NewSeries As New Series("Series " & (GRA_Data.Series.Count + 1), ViewType.SwiftPlot)
        Return NewSeries
    End Function

    Friend Sub GraphSeriesAddPoint(ByVal GraphSeries As Series, ByVal X As Double, ByVal Y As Double, ByVal Redraw As Boolean)
        GraphSeries.Points.Add(New SeriesPoint(X, Y))
        If Redraw Then GRA_Data.Invalidate()
    End Sub

    'Gives series Index the line colour of its place in the graph's colours
    Friend Sub FormatSeriesLine(ByVal Index As Integer, ByVal GraphSeries As Series)
        Dim Colors() As Color = {Color.Blue, Color.Red, Color.Green, Color.DarkOrange, Color.Purple, Color.Brown, Color.Teal, Color.Magenta, Color.Olive, Color.Black}
        GraphSeries.View.Color = Colors(Math.Abs(Index) Mod Colors.Length)
    End Sub

    'Marks the frequencies picked in the pulsation panel on their pipe sections' series
    Friend Sub AddPFARecords(ByVal clearCurrentRecs As Boolean)
        If clearCurrentRecs Then PFARecords.Clear()
        For Each Picked In FORMMDI.PulsationMgrControl1.GetUserSelectedFrequencies()
            Dim SeriesIndex As Integer = SeriesPipesAndSections.FindIndex(Function(p) p.Pipe = Picked.Item2 AndAlso p.Section = Picked.Item3)
            If SeriesIndex >= 0 AndAlso Not PFARecords.Exists(Function(r) r.SeriesIndex = SeriesIndex AndAlso r.PointIndex = Picked.Item4) Then
                PFARecords.Add(New SeriesAndPointIndex(SeriesIndex, Picked.Item4, Picked.Item1))
            End If
        Next
        GRA_Data.Invalidate()
    End Sub

    'A click on a point of a frequency graph picks the nearest point's frequency in the pulsation panel
    Private Sub GRA_Data_MouseClick(sender As Object, e As MouseEventArgs) Handles GRA_Data.MouseClick
        Dim Diagram = TryCast(GRA_Data.Diagram, XYDiagram2D)
        If Diagram Is Nothing Then Return
        Dim Nearest As Double = 4, NearSeries As Integer = -1, NearPoint As Integer
        For SeriesIndex As Integer = 0 To Math.Min(SeriesPipesAndSections.Count, GRA_Data.Series.Count) - 1
            For PointIndex As Integer = 0 To GRA_Data.Series(SeriesIndex).Points.Count - 1
                Dim Picked As SeriesPoint = GRA_Data.Series(SeriesIndex).Points(PointIndex)
                Dim At As Point = Diagram.DiagramToPoint(Picked.NumericalArgument, Picked.Values(0)).Point
                Dim Distance As Double = Math.Sqrt((At.X - e.X) ^ 2 + (At.Y - e.Y) ^ 2)
                If Distance < Nearest Then Nearest = Distance : NearSeries = SeriesIndex : NearPoint = PointIndex
            Next
        Next
        If NearSeries < 0 Then Return
        FORMMDI.PulsationMgrControl1.AddUserSelectedFrequency(GRA_Data.Series(NearSeries).Points(NearPoint).NumericalArgument, SeriesPipesAndSections(NearSeries).Pipe, SeriesPipesAndSections(NearSeries).Section, NearPoint)
        AddPFARecords(False)
    End Sub

    'Takes away the series of junction labels
    Friend Sub ResetJunctionSeries()
        JunctionLabels.Clear()
        For Index As Integer = GRA_Data.Series.Count - 1 To 0 Step -1
            If TypeOf GRA_Data.Series(Index).Tag Is JunctionLabelData Then GRA_Data.Series.RemoveAt(Index)
        Next
    End Sub
#End Region

#Region "The graph as a whole"
    'Empties the graph; All also forgets what it showed
    Friend Sub clear(ByVal All As Boolean)
        GRA_Data.Series.Clear()
        GRA_Data.AnnotationRepository.Clear()
        GraphHeader.Text = ""
        GraphSetMinMaxReset(GRA_Data)
        MSPRecords.Clear()
        PFARecords.Clear()
        SeriesPipesAndSections.Clear()
        ErrorMessages.Clear()
        ScenarioIDXsExisting.Clear()
        GraphFormatIndexes.Clear()
        For Each Child As Control In pnlMultiGraph.Controls.Cast(Of Control).ToList
            pnlMultiGraph.Controls.Remove(Child)
            Child.Dispose()
        Next
        pnlMultiGraph.Visible = False
        lblError.Visible = False
        If All Then
            GraphExists = False
            Generated = False
            AnimationGraph = Nothing
        End If
        RemoveSeriesNotShownLabel()
    End Sub

    'Puts the area's scales back to the chart's own; the series just drawn stay
    Friend Sub GraphReset(ByVal Area As GraphAreaEnum)
        GraphSetMinMaxReset(GRA_Data)
    End Sub

    'Shows the graph, or the messages of why it cannot be drawn; returns those messages
    Friend Function ShowData(ByVal ShowErrors As Boolean) As String
        Dim Text As String = String.Join(vbCrLf, ErrorMessages)
        lblError.Text = Text
        lblError.Visible = ShowErrors AndAlso Text <> ""
        GraphExists = GRA_Data.Series.Count > 0
        GRA_Data.Invalidate()
        Return Text
    End Function

    'The graph set's format changed: draws the graph again with it
    Friend Sub GraphPropertiesChanged(ByVal GraphSet As Graph_Cls)
        GraphGraphset = GraphSet
        GRA_Data.Invalidate()
    End Sub

    'This graph and the graphs stacked under it
    Friend Function GetGraphs() As List(Of Graph_UC)
        Dim Graphs As New List(Of Graph_UC) From {Me}
        Graphs.AddRange(pnlMultiGraph.Controls.OfType(Of Graph_UC).Reverse())
        Return Graphs
    End Function

    'Shares the main graph's height among the stacked graphs
    Friend Sub ResizeMe()
        Dim Children = pnlMultiGraph.Controls.OfType(Of Graph_UC).ToList
        pnlMultiGraph.Visible = Children.Count > 0
        If Children.Count = 0 Then Return
        Dim Each_ As Integer = Math.Max(100, Height \ (Children.Count + 1))
        pnlMultiGraph.Height = Math.Min(Height - 100, Each_ * Children.Count)
        For Each Child In Children
            Child.Height = Each_
        Next
    End Sub

    'Gives the stacked graphs the main graph's look and the same X range
    Friend Sub FormatStackedGraphs()
        For Each Child In GetGraphs().Skip(1)
            Child.GRA_Data.BackColor = GRA_Data.BackColor
            Child.GRA_Data.ForeColor = GRA_Data.ForeColor
        Next
        ZoomStackedGraphs()
    End Sub
    Friend Sub ZoomStackedGraphs()
        For Each Child In GetGraphs().Skip(1)
            With Child.GraphAxisX.WholeRange
                If GraphAxisX.WholeRange.Auto Then .Auto = True Else .SetMinMaxValues(GraphAxisX.WholeRange.MinValue, GraphAxisX.WholeRange.MaxValue)
            End With
            Child.GRA_Data.Invalidate()
        Next
    End Sub
#End Region

#Region "Labels on the graph"
    'Takes away the labels that tell a series has no data
    Friend Sub RemoveSeriesNotShownLabel()
        For Each Label As Label In GRA_Data.Controls.OfType(Of Label).ToList
            GRA_Data.Controls.Remove(Label)
            Label.Dispose()
        Next
    End Sub

    'A label on the graph is moved with the mouse
    Friend Sub LabelMouseDown(sender As Object, e As MouseEventArgs)
        Dragging = e.Button = MouseButtons.Left
        DragOffset = e.Location
    End Sub
    Friend Sub LabelMouseMove(sender As Object, e As MouseEventArgs)
        If Not Dragging Then Return
        Dim Label = CType(sender, Control)
        Label.Location = New Point(Label.Left + e.X - DragOffset.X, Label.Top + e.Y - DragOffset.Y)
    End Sub
    Friend Sub LabelMouseUp(sender As Object, e As MouseEventArgs)
        Dragging = False
    End Sub
#End Region

End Class

' The graph document of the Graph Results window: the main graph and the graphs tiled with it,
' with the animation controls of an animated graph.
Friend Class GraphTiler_UC
    Inherits UserControl

    'The animation controls (speed)
    Friend Class AnimationController
        Inherits Panel
        Friend WithEvents sld_AnimateSpeed As New TrackBar With {.Dock = DockStyle.Fill, .Minimum = 0, .Maximum = 10, .Value = 5, .TickStyle = TickStyle.None}
        Public Sub New()
            Height = 28
            Dock = DockStyle.Top
            Controls.Add(sld_AnimateSpeed)
            Controls.Add(New Label With {.Text = "Animation Speed:", .Dock = DockStyle.Left, .AutoSize = True, .TextAlign = ContentAlignment.MiddleLeft})
        End Sub
    End Class

    'The main graph (key 0) and its children (1, 2 ...)
    Friend GraphsAndChildren As New Dictionary(Of Integer, Graph_UC)
    Friend ControllerGraph As New AnimationController
    Friend RepositoryItemZoomTrackBar2 As New DevExpress.XtraEditors.Repository.RepositoryItemZoomTrackBar With {.Minimum = 0, .Maximum = 10, .Middle = 5}
    Friend ReadOnly MainGraph As New Graph_UC With {.Dock = DockStyle.Fill}

    Public Sub New()
        MainGraph.docGraphTiler = Me
        Controls.Add(MainGraph)
        Controls.Add(ControllerGraph)
    End Sub

End Class

' The Graph Results window (FormGraphTabber): the graph documents as tabs.
Friend Class GraphTabber_Form
    Inherits Form

    Friend TabbedView1 As New DevExpress.XtraBars.Docking2010.Views.Tabbed.TabbedView
    Friend ReadOnly GraphTiler As New GraphTiler_UC With {.Dock = DockStyle.Fill}
    Friend StandaloneBarDockControl1 As New DevExpress.XtraBars.StandaloneBarDockControl With {.Dock = DockStyle.Top, .Height = 26}

    Public Sub New()
        Text = "Graph Results"
        ClientSize = New Size(900, 640)
        Controls.Add(GraphTiler)
        Controls.Add(StandaloneBarDockControl1)
        Dim Document As New DevExpress.XtraBars.Docking2010.Views.Tabbed.Document With {.Control = GraphTiler, .Caption = "Graph"}
        TabbedView1.Documents.Add(Document)
        GraphMain.docTabMain = Document
    End Sub

    'The tool bar is taken in when the window first loads, as the Visual Report's is: the window is
    'made before the main window fills its bars, and a bar taken in empty shows no items
    Private Sub GraphTabber_Form_Load(sender As Object, e As EventArgs) Handles Me.Load
        AddToolBar(StandaloneBarDockControl1, FORMMenus.tsb_Graph_Results)
    End Sub

    Friend ReadOnly Property GraphMain As Graph_UC
        Get
            Return GraphTiler.MainGraph
        End Get
    End Property

    'The tab headers show only when there is more than one graph document
    Friend Sub SetTabStyles()
        If TabbedView1.Documents.Count = 0 Then
            Dim Document As New DevExpress.XtraBars.Docking2010.Views.Tabbed.Document With {.Control = GraphTiler, .Caption = "Graph"}
            TabbedView1.Documents.Add(Document)
            GraphMain.docTabMain = Document
        End If
        GraphTiler.Visible = True
    End Sub

    Private Sub GraphTabber_Form_Activated(sender As Object, e As EventArgs) Handles Me.Activated
        FORMGraph = GraphMain
        FORMMDI.ActiveContentChanged(Me)
    End Sub

    Private Sub GraphTabber_Form_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        'A primary window is hidden, not closed, until the program ends
        If e.CloseReason = CloseReason.UserClosing Then e.Cancel = True : Hide()
    End Sub

End Class

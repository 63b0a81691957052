' Builds an export of the current results from the output window's tabs and the graph list, and
' writes data to JSON files. GenerateModelExport drives it: GetGrids copies cell, list and tree
' text from three output tabs into dictionaries, then GetGraphs rebuilds each listed graph in
' turn, reads its visible series points and writes each trace to its own file through
' WriteTraceToJSON. Both collectors append progress lines to one shared export log and catch their
' own exceptions into it, so a failure leaves whatever was gathered before it rather than stopping
' the export. Every file goes into a folder made from the batch's result directory and results
' name, created on demand. ReadObjectFromJSONStream reads back what WriteObjAsJSONToStream writes.
Imports System.IO
Imports System.Runtime.Serialization.Json
Imports System.Text
Imports System.Xml
Imports DevExpress.XtraTreeList
Namespace CompareTools
Public Module Tools

#Region "COMPARE/EXPORT"
    ''' <summary>Gets a model export of the current results.</summary>
    Public Function GenerateModelExport(ByRef Batch As Compare_Export) As Compare_Export.Model
        ' Grids and lists are gathered before graphs, and both steps append to the same log on the
        ' model; the batch is passed on only so trace files know their output folder.
        Dim export As New Compare_Export.Model()

        ' get file name (without extension)
        export.FileName = CommonStrings.FileNameWithoutExtension("")

        ' get grid data
        GetGrids(export.ExportLog, export.Grids, export.Lists)

        ' get graph data
        export.Graphs = GetGraphs(Batch, export.ExportLog)

        Return export
    End Function

    ''' <summary>
    ''' Fills the two dictionaries passed in rather than returning new ones. Grids and lists are
    ''' keyed by their tab page name with dots removed, so a second exportable control on the same
    ''' page gives a duplicate key; Dictionary.Add then throws, and the catch below logs it and ends
    ''' the grid export there.
    ''' </summary>
    Public Sub GetGrids(ByRef ExportLog As List(Of String), Grids As Dictionary(Of String, Compare_Export.Model.Grid), Lists As Dictionary(Of String, List(Of String)))
        Try
            ' init grid object
            Dim grid As New Compare_Export.Model.Grid

            Dim tabCount As Integer = 0
            Dim gridCount As Integer = 0

            ExportLog.Add("Starting Grid Export.")

            ' Only these three tabs are walked, in this order, which sets both the log order and
            ' the order entries are added.
            Dim tabs As New List(Of AFTTab) From {FORMOutput.TAB_GeneralOutput, FORMOutput.TAB_PipeOutput, FORMOutput.TAB_JunctionOutput}

            For Each tab As AFTTab In tabs

                ExportLog.Add($"Processing Top Level Tab: {tab.Name}")

                ' iterate tab pages
                For Each tabPage As Control In CType(tab, AFTTab).Controls

                    ExportLog.Add($"Processing Control: {tabPage.Name}")

                    ' verify the control is a tab page
                    If TypeOf tabPage IsNot AFTTabPage Then

                        ' A child of the tab that is not a tab page is logged and skipped instead
                        ' of failing the export.
                        ExportLog.Add($"WARNING: Unexpected Control Type Encountered: '{tabPage.GetType().ToString()}'. Control skipped!")
                        Continue For

                    End If

                    For Each gridHolder As Control In tabPage.Controls

                        ExportLog.Add($"Processing Child Control: {gridHolder.Name}")

                        ' acceptable child controls are aftgrid, listbox and treelist - if others are needed in the future,
                        ' they will need to be accounted for here
                        If TypeOf gridHolder IsNot AFTGrid AndAlso TypeOf gridHolder IsNot ListBox AndAlso TypeOf gridHolder IsNot TreeList Then
                            ' Any control other than the three handled types is logged and
                            ' skipped, so unrelated controls on a page do no harm.
                            ExportLog.Add($"WARNING: Child Control is unexpected type:'{gridHolder.GetType().ToString()}'. Control skipped!")

                            Continue For
                        End If

                        Dim row As New List(Of String)

                        Dim isVisible As Boolean = True

                        If TypeOf gridHolder Is AFTGrid Then

                            ExportLog.Add($"Processing child control of type AFTGrid: {tabPage.Name}")
                            ' clear model
                            grid = New Compare_Export.Model.Grid() With {.Name = tabPage.Name}
                            ' Each grid gets a fresh model named after its tab page, so it never
                            ' shares a row list with an earlier grid.
                            Dim g As AFTGrid = CType(gridHolder, AFTGrid)

                            ' iterate cells
                            For rowIdx As Integer = 0 To g.Rows - 1

                                ' Indices start at 0, so every row and column of the grid is read;
                                ' a grid of 3 rows and 2 columns yields 3 lists of 2 strings each.
                                Dim row_data As New List(Of String)

                                ' output cell(s) on current row
                                For colIdx As Integer = 0 To g.Cols - 1
                                    row_data.Add(g.TextMatrix(rowIdx, colIdx))
                                Next

                                ' add to grid collection
                                grid.RawCellDataStrings.Add(row_data)
                            Next

                            ' Dots are stripped from the key, so a page named "a.b" is stored as
                            ' "ab".
                            Grids.Add(grid.Name.Replace(".", ""), grid)

                        ElseIf TypeOf gridHolder Is ListBox Then

                            ExportLog.Add($"Processing child control of type ListBox: {tabPage.Name}")
                            Dim col As New List(Of String)
                            Dim l As ListBox = CType(gridHolder, ListBox)

                            ' Items keep their list order and are stored through ToString.
                            For Each item In l.Items
                                col.Add(item.ToString())
                            Next

                            Lists.Add(tabPage.Name.Replace(".", ""), col)
                        ElseIf TypeOf gridHolder Is TreeList Then

                            ExportLog.Add($"Processing child control of type TreeList: {tabPage.Name}")
                            Dim col As New List(Of String)
                            Dim l As TreeList = CType(gridHolder, TreeList)

                            ' The tree is flattened into one list of strings, parent before
                            ' children.
                            ExportVisibleOutputTreeNode(l.Nodes, col)

                            Lists.Add(tabPage.Name.Replace(".", ""), col)

                        End If

                    Next
                Next

            Next
            ExportLog.Add($"Grid export complete.")
        Catch ex As Exception
            ' The inner exception is logged when present, otherwise the exception itself; nothing
            ' is rethrown, so the caller receives the entries added before the failure.
            ExportLog.Add($"ERROR: Unexpected error in grid export: {If(ex.InnerException, ex).ToString()}")
        End Try
    End Sub

    ''' <summary>
    ''' Walks the node collection depth first, adding each node's first-column display text before
    ''' recursing into its children; a node A with children B and C, followed by a sibling D, yields
    ''' A, B, C, D. Recursion depth equals the tree depth.
    ''' </summary>
    Public Sub ExportVisibleOutputTreeNode(Nodes As DevExpress.XtraTreeList.Nodes.TreeListNodes, ByRef DataList As List(Of String))
        For Each node As DevExpress.XtraTreeList.Nodes.TreeListNode In Nodes

            DataList.Add(node.GetDisplayText(0))

            ' recursion
            ExportVisibleOutputTreeNode(node.Nodes, DataList)
        Next
    End Sub

    ''' <summary>
    ''' Gets the current result set's graphs.
    ''' </summary>
    Public Function GetGraphs(ByRef Batch As Compare_Export, ByRef ExportLog As List(Of String)) As Dictionary(Of String, Compare_Export.Model.Graph)

        ' Returned in every case, including after an error, holding the graphs finished up to that
        ' point.
        Dim listOfGraphs As New Dictionary(Of String, Compare_Export.Model.Graph)

        Try
            ' The active window and the guide setting are saved first so both can be put back once
            ' the graph window has been activated.
            Dim prevActiveWindow As GlobalDeclarations.PrimaryWindowEnum
            Dim prevGraphAutoShowGuide As Boolean

            ExportLog.Add($"Starting Graph Export.")

            prevActiveWindow = FORMMDI.PrimaryWindowActive
            prevGraphAutoShowGuide = ComponentData.GuideSettings.AutoShowGraphGuide

            ExportLog.Add($"Disable graph guide, set graph tab active, do events.")
            ' The guide setting is turned off before the graph window is activated, so the
            ' activation runs without it, and restored afterwards.
            ComponentData.GuideSettings.AutoShowGraphGuide = False
            FORMMDI.SetActiveForm(FormGraphTabber)
            ' Pumping pending window messages lets the activation finish before the previous state
            ' is restored.
            System.Windows.Forms.Application.DoEvents()

            ExportLog.Add($"Reset graph guide setting and active window.")
            ' The previous window is reselected only when activation changed it; an enum value
            ' with no case here leaves the form as is but still restores the stored value.
            If FORMMDI.PrimaryWindowActive <> prevActiveWindow Then

                Select Case prevActiveWindow
                    Case PrimaryWindowEnum.GRAPH_RESULTS_WINDOW
                        FORMMDI.SetActiveForm(FormGraphTabber)
                    Case PrimaryWindowEnum.MODEL_DATA_WINDOW
                        FORMMDI.SetActiveForm(FORMInput)
                    Case PrimaryWindowEnum.OUTPUT_WINDOW
                        FORMMDI.SetActiveForm(FORMOutput)
                    Case PrimaryWindowEnum.VISUAL_REPORT_WINDOW
                        FORMMDI.SetActiveForm(FORMVisual)
                    Case PrimaryWindowEnum.WORKSPACE_WINDOW
                        FORMMDI.SetActiveForm(FORMWorkspace)
                End Select

                FORMMDI.PrimaryWindowActive = prevActiveWindow

            End If
            ComponentData.GuideSettings.AutoShowGraphGuide = prevGraphAutoShowGuide

            ExportLog.Add($"Graph Process Start.")
            ' Every path that finishes normally pairs this start with GraphProcessEnd(True,
            ' False): the early return when there are no graph sets and the cleanup after the
            ' loop.
            FORMMDI.GraphList.GraphProcessStart(True)

            ' With no graph sets, the graph process is ended and an empty dictionary is returned;
            ' the folder loop never runs.
            If CurrentGraphSets.Count = 0 Then
                ExportLog.Add($"There are no graph list items. Stop export.")
                FORMMDI.GraphList.GraphProcessEnd(True, False)
                Return New Dictionary(Of String, Compare_Export.Model.Graph)
            End If

            Dim graphFolderIndex As Integer = 0
            ' Not reset per folder, so graph numbers run across all folders; folders with 2 and 3
            ' graphs give numbers 0 through 4.
            Dim graphIndex As Integer = 0

            ExportLog.Add($"Begin loop of graph list items. First level nodes are folders.")
            ' First-level nodes are folders and their children are graph items; deeper levels are
            ' not visited.
            For Each lstGraphFolder As Windows.Forms.TreeNode In FORMMDI.GraphList.lst_Current.Nodes

                ExportLog.Add($"Processing graph folder: {lstGraphFolder.Text}")
                For Each lstGraph As Windows.Forms.TreeNode In lstGraphFolder.Nodes

                    ExportLog.Add($"Processing graph list item: {lstGraph.Text}")

                    ' create graph item
                    Dim graph As New Compare_Export.Model.Graph
                    graph.GraphListItemName = lstGraph.Text
                    graph.GraphListItemNumber = graphIndex

                    ExportLog.Add($"Create new graph class, load parameters, and build graph.")
                    ' The item's Tag must hold a Graph_Cls, or the cast throws and the catch ends
                    ' the whole graph export. Parameters are loaded and the graph built before
                    ' FORMGraph.GetGraphs is read, which returns the pages built here.
                    FORMGraphData.DataGraphSet = New Graph_Cls(CType(lstGraph.Tag, Graph_Cls))
                    FORMGraphData.GraphParamsLoad(FORMGraphData.DataGraphSet.GetProperties())
                    FORMGraphData.BuildGraph(lstGraph.Text)

                    Dim graphTabPageIndex As Integer = 0
                    ' Reset for each graph item but not for each page, so series numbers stay
                    ' unique within one graph across its pages; pages with 2 and 3 kept series
                    ' give 0 through 4.
                    Dim graphSeriesIndex As Integer = 0

                    For Each graphTabPage As Graph_UC In FORMGraph.GetGraphs()

                        ExportLog.Add($"Processing graph user control.")
                        For Each graphSeries As DevExpress.XtraCharts.Series In graphTabPage.GRA_Data.Series

                            ExportLog.Add($"Processing graph series: {graphSeries.LegendText}")
                            ' Skipped series take no series number, so numbering counts only
                            ' exported traces.
                            If graphSeries.Visible = False OrElse graphSeries.Name = "Junctions" Then
                                ' skip the junction tag series, it's always last and has useless data in the points
                                ExportLog.Add($"Series is not visible, or it is the junction tag series. Skipped.")
                                Continue For
                            End If

                            ' The series view is cast to a swift plot view, so another view type
                            ' throws; a series drawn against the secondary Y axis takes its titles
                            ' from the Y2 axis below.
                            Dim y2Axis As Boolean = TypeOf CType(graphSeries.View, DevExpress.XtraCharts.SwiftPlotSeriesView).AxisY Is DevExpress.XtraCharts.SwiftPlotDiagramSecondaryAxisY

                            Dim traceInfo As New Compare_Export.Model.Graph.TraceInfo

                            traceInfo.GraphSeriesNumber = graphSeriesIndex

                            ' create model
                            traceInfo.DataFile = $"{CommonStrings.FileNameWithoutExtension("")}.GRAPH#{graphIndex.ToString()}.TRACE#{graphSeriesIndex.ToString()}.AFTTRACE"
                            traceInfo.LegendName = graphSeries.LegendText

                            'Build Graph x,y,y2 titles
                            traceInfo.XAxisTitle = graphTabPage.GraphTitleGetParm(CType(graphTabPage.GraphAxisX.Title, DevExpress.XtraCharts.Title).Text)
                            ' The parameter and units come from the axis title's Tag, which must
                            ' be set, or ToString on it throws.
                            traceInfo.XAxisParameter = graphTabPage.GraphTitleGetParm(CType(graphTabPage.GraphAxisX.Title, DevExpress.XtraCharts.Title).Tag.ToString())
                            traceInfo.XAxisUnit = graphTabPage.GraphTitleGetUnits(CType(graphTabPage.GraphAxisX.Title, DevExpress.XtraCharts.Title).Tag.ToString())
                            If y2Axis Then
                                traceInfo.YAxisTitle = graphTabPage.GraphTitleGetParm(CType(graphTabPage.GraphAxisY2.Title, DevExpress.XtraCharts.Title).Text)
                                traceInfo.YAxisParameter = graphTabPage.GraphTitleGetParm(CType(graphTabPage.GraphAxisY2.Title, DevExpress.XtraCharts.Title).Tag.ToString())
                                traceInfo.YAxisUnit = graphTabPage.GraphTitleGetUnits(CType(graphTabPage.GraphAxisY2.Title, DevExpress.XtraCharts.Title).Tag.ToString())
                            Else
                                traceInfo.YAxisTitle = graphTabPage.GraphTitleGetParm(CType(graphTabPage.GraphAxisY.Title, DevExpress.XtraCharts.Title).Text)
                                traceInfo.YAxisParameter = graphTabPage.GraphTitleGetParm(CType(graphTabPage.GraphAxisY.Title, DevExpress.XtraCharts.Title).Tag.ToString())
                                traceInfo.YAxisUnit = graphTabPage.GraphTitleGetUnits(CType(graphTabPage.GraphAxisY.Title, DevExpress.XtraCharts.Title).Tag.ToString())
                            End If

                            ' extract the data
                            Dim traceData As New Compare_Export.Model.Graph.TraceData

                            Dim points As DevExpress.XtraCharts.SeriesPointCollection = graphSeries.Points

                            ' Bounds start from whatever the new TraceInfo holds and each point
                            ' widens them; for points (0,5) and (2,3), starting outside the data,
                            ' the result is XMin 0, XMax 2, YMin 3, YMax 5.
                            Dim pointsXY As New List(Of System.Drawing.PointF)

                            ' get abscissa variable values
                            For Each point As DevExpress.XtraCharts.SeriesPoint In points

                                Dim xValue As Single = CSng(point.NumericalArgument)
                                ' Only the first value of each point is used; arguments and values
                                ' are narrowed to Single.
                                Dim yValue As Single = CSng(point.Values(0))

                                If yValue < traceInfo.YMin Then traceInfo.YMin = yValue
                                If yValue > traceInfo.YMax Then traceInfo.YMax = yValue
                                If xValue < traceInfo.XMin Then traceInfo.XMin = xValue
                                If xValue > traceInfo.XMax Then traceInfo.XMax = xValue
                                pointsXY.Add(New PointF(xValue, yValue))

                            Next

                            traceData.Data = pointsXY.ToArray()
                            ' Ranges are max minus min, so the example above gives 2 for both X
                            ' and Y.
                            traceInfo.XRange = traceInfo.XMax - traceInfo.XMin
                            traceInfo.YRange = traceInfo.YMax - traceInfo.YMin

                            ' now write the trace to a json file with all the data that was extracted from the series earlier
                            WriteTraceToJSON(Batch, traceData, traceInfo.DataFile)

                            ' Keys join legend text and series number with dots removed; legend
                            ' "P.1" with series 3 becomes "P13", and distinct series numbers keep
                            ' keys apart within a graph.
                            graph.Traces.Add($"{traceInfo.LegendName}{traceInfo.GraphSeriesNumber.ToString()}".Replace(".", ""), traceInfo)

                            graphSeriesIndex += 1

                        Next

                        graphTabPageIndex += 1
                    Next

                    ' dump current graph export to the graph list; a name already listed (the same
                    ' name in another folder) takes the graph number, as a trace takes its series number
                    Dim graphKey As String = graph.GraphListItemName.Replace(".", "")
                    If listOfGraphs.ContainsKey(graphKey) Then graphKey &= graphIndex.ToString()
                    listOfGraphs.Add(graphKey, graph)

                    ' increment index
                    graphIndex += 1
                Next

                graphFolderIndex += 1
            Next


            ExportLog.Add($"Close graph tab, reset views, end graph process.")
            ' Cleanup after the loop closes the built graph tab, resets tab styles, shows the
            ' graph data form again and ends the graph process.
            FormGraphTabber.TabbedView1.Controller.Close(FORMGraph.docTabMain)
            FormGraphTabber.SetTabStyles()

            FORMGraphData.Visible = True

            FORMMDI.GraphList.GraphProcessEnd(True, False)
            ExportLog.Add($"Graph Export complete.")
        Catch ex As Exception
            ' Only the log records the failure; the dictionary built so far is still returned.
            ExportLog.Add($"ERROR: Unexpected error in graph export: {ex.ToString()}")
        End Try

        Return listOfGraphs
    End Function

    ''' <summary>
    ''' Does nothing when the stream or object is Nothing. The writer is created to own the stream
    ''' and indents with tabs, so disposing it also closes the caller's stream; a serialization
    ''' error returns before the flush and is not reported.
    ''' </summary>
    Public Sub WriteObjAsJSONToStream(Stream As Stream, Obj As Object)
        If Stream IsNot Nothing AndAlso Obj IsNot Nothing Then
            Dim serializer As New DataContractJsonSerializer(Obj.GetType())
            Using writer As XmlDictionaryWriter = JsonReaderWriterFactory.CreateJsonWriter(Stream, Encoding.UTF8, True, True, vbTab)
                Try
                    serializer.WriteObject(writer, Obj)
                Catch ex As Exception
                    Return
                End Try
                writer.Flush()
            End Using
        End If
    End Sub

    Public Sub WriteBatchToJSON(Batch As Compare_Export)

        ' CreateDirectory does nothing when the folder already exists, so repeated exports reuse
        ' it.
        Dim outputFolderPath As String = Path.Combine(Batch.OriginalResultDirectory, Batch.BatchResultsName)
        Directory.CreateDirectory(outputFolderPath)

        ' The summary file is named after the results name; FileMode.Create replaces an earlier
        ' one.
        Dim filename As String = Batch.BatchResultsName + ".AFTTESTSUMMARY"
        Using fs = New FileStream(Path.Combine(outputFolderPath, filename), FileMode.Create)
            WriteObjAsJSONToStream(fs, Batch)
        End Using

    End Sub

    ''' <summary>
    ''' Trace files share the batch folder, and FileMode.Create overwrites, so a new export replaces
    ''' traces with the same graph and series numbers.
    ''' </summary>
    Public Sub WriteTraceToJSON(ByRef Batch As Compare_Export, Trace As Compare_Export.Model.Graph.TraceData, FileName As String)

        Dim outputFolderPath As String = Path.Combine(Batch.OriginalResultDirectory, Batch.BatchResultsName)
        Directory.CreateDirectory(outputFolderPath)

        Using fs = New FileStream(Path.Combine(outputFolderPath, FileName), FileMode.Create)
            WriteObjAsJSONToStream(fs, Trace)
        End Using
    End Sub

    ''' <summary>
    ''' Returns Nothing, the default of T, when the stream is Nothing or nothing is read; unlike the
    ''' writer, errors from ReadObject reach the caller.
    ''' </summary>
    Public Function ReadObjectFromJSONStream(Of T)(Stream As Stream) As T
        If Stream IsNot Nothing Then
            Dim dataSerializer As DataContractJsonSerializer = New DataContractJsonSerializer(GetType(T))
            If dataSerializer IsNot Nothing Then
                Dim data As Object = dataSerializer.ReadObject(Stream)
                If data IsNot Nothing Then
                    Return CType(data, T)
                End If
            End If
        End If
        Return Nothing
    End Function
#End Region
End Module
End Namespace

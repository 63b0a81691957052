' Supports the graph and visual-report screens. It moves workspace labels with negative
' coordinates back to their default spots, keeps visual-report parameter groups in step with the
' output display settings, and fills the pipe profile parameter table. It also writes chart series
' out as delimited text for the clipboard, colors object labels against the report background, and
' puts visual-report annotations on the diagram. CopyGraphDataToStr is the entry point for text
' export: it either fills a GraphData_AllData set or calls BuildGraphDataStr once per graph, and
' all those calls share one list of row builders that each later graph extends sideways.
' LoadPipeProfileParameters must run before GetProfileParameterIndexByID can find anything. Option
' Compare Text makes the = and <> string comparisons in this module ignore case.
Option Compare Text
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic
Imports System
Imports DevExpress.Data.Utils
Imports System.Collections.Generic
Imports NationalInstruments.Analysis.Dsp.Filters
Imports NationalInstruments.Analysis.Math
Partial Module Graphics


    Friend CurrentDPI As Integer


    ''' <summary>
    ''' Visual report display settings; FormatObjLabel reads its VRBackColor to choose label colors.
    ''' </summary>
    Friend VisualOutput As VisualPrefInfo

    Private defaultfont As New Font("Arial", 8.5)
    Friend GraphPreference As New GraphStyleType

    Friend NumSetTitles() As String
    Friend NumSetTitlesVisible() As Boolean
    ''' <summary>
    ''' Count of pipe profile parameters. LoadPipeProfileParameters fills the table below with
    ''' indexes 0 to this count minus 1.
    ''' </summary>
    Friend NumPipeProfileParameters As Integer
    Friend PipeProfileParameters() As PipeProfileParameterInfo

    ''' <summary>
    ''' Walks pipes 1 to MaxPipeIndex and junctions 1 to MaxJctIndex. Only a negative absolute label
    ''' X or Y counts as out of bounds, so a label past the right or bottom edge stays where it is.
    ''' </summary>
    Friend Sub CheckOutOfBoundsWSLabels()
        'ITEM:E (84)
        'Sub to make sure all labels are in bounds
        'when graphic is loaded on screen
        'Description: 1. Reset labels that are off the page to their default location

        Dim i As Integer
        Dim c As Integer
        Dim Pobj As Pipe_Cls
        Dim Jobj As JunctionCommon
        Dim OutOfBounds As Boolean

        For i = 1 To MaxPipeIndex
            Pobj = PipeObj(i)
            OutOfBounds = False
            If Pobj.AbsoluteLabelX < 0 Or Pobj.AbsoluteLabelY < 0 Then OutOfBounds = True
            If OutOfBounds Then
                ' The default-location flag is set first, so the label update called with True
                ' runs with the default location already requested.
                Pobj.WSLabelDefaultLocation = True
                Pobj.UpdateLabel(True)

            End If
            ' Releases the reference before the next pipe is fetched.
            Pobj = Nothing
        Next

        For c = 1 To MaxJctIndex
            Jobj = JctObj(c)
            OutOfBounds = False
            ' Same test as for pipes: a negative X or Y alone triggers the reset.
            If Jobj.AbsoluteLabelX < 0 Or Jobj.AbsoluteLabelY < 0 Then OutOfBounds = True
            If OutOfBounds Then
                Jobj.WSLabelDefaultLocation = True
                Jobj.UpdateJctLabel(True)

            End If
            Jobj = Nothing
        Next

    End Sub


    Friend Sub CompareAllVRParamsToOutput()


    End Sub

    ''' <summary>
    ''' Only row 1 of the two-dimensional arrays is used, and NumArray(1) is that row's entry count.
    ''' Parameter IDs index OutputParamArray directly. DisplayOrderArray is read from 1 to
    ''' NumParamsUsed. Entries with no display entry are removed from the group, and entries whose
    ''' units don't match any display entry take the display units.
    ''' </summary>
    Private Sub CompareVRParamGroupToOutput(ByVal NumParamsUsed As Integer, ByRef NumArray() As Integer, ByRef ParameterArray(,) As Integer, ByRef UnitArray(,) As String, ByRef OutputParamArray() As OutputParameter, ByRef DisplayOrderArray() As ComponentData.OutputDisplayStruct)

        Dim i As Integer
        Dim ParamID As Integer
        Dim FirstArrayIndex As Integer
        Dim MatchFound As Boolean
        Dim RemoveParam As Boolean
        Dim NumRemoved As Integer
        Dim j As Integer
        RemoveParam = False

        For i = 1 To NumArray(1)
            ParamID = ParameterArray(1, i)
            FirstArrayIndex = 0
            MatchFound = False

            For j = 1 To NumParamsUsed
                If DisplayOrderArray(j).ParamID = ParamID Then
                    ' Remembers the first display entry with this ID. It supplies the units below
                    ' when no entry with this ID has matching units.
                    If FirstArrayIndex = 0 Then FirstArrayIndex = j
                    ' A unitless parameter matches on its ID alone. A parameter that uses units
                    ' also needs the display entry's units to equal this slot's units.
                    If Not OutputParamArray(ParamID).UsesUnits Then
                        'Unit system independent param
                        MatchFound = True
                        Exit For
                    Else
                        'unit system dependent param
                        If DisplayOrderArray(j).OutputDisplayUnits = UnitArray(1, i) Then
                            MatchFound = True
                            Exit For
                        End If

                    End If

                End If
            Next j

            ' With no display entry for this ID at all, the slot is marked -1 so the compaction
            ' pass drops it. If the ID was found only with other units, the slot is kept and takes
            ' the first matching entry's units; for example, slot units psia against entries in
            ' bar then kPa become bar.
            If Not MatchFound And FirstArrayIndex = 0 Then
                RemoveParam = True
                ParameterArray(1, i) = -1

            Else
                If Not MatchFound Then UnitArray(1, i) = DisplayOrderArray(FirstArrayIndex).OutputDisplayUnits
            End If
        Next i

        ' Compacts the survivors in place, keeping their order. IDs 5, -1, 7, -1, 9 with count 5
        ' move 7 to slot 2 and 9 to slot 3, and the count becomes 3.
        If RemoveParam Then
            NumRemoved = 0
            For i = 1 To NumArray(1)
                If ParameterArray(1, i) < 0 Then 'marked for removal
                    NumRemoved += 1
                ElseIf NumRemoved > 0 Then 'no longer removing, so bump back
                    ParameterArray(1, i - NumRemoved) = ParameterArray(1, i)
                    UnitArray(1, i - NumRemoved) = UnitArray(1, i)
                End If
            Next i

            ' Slots from the new count up to the old count keep their former contents.
            NumArray(1) = NumArray(1) - NumRemoved

        End If
    End Sub

    ''' <summary>
    ''' Builds the fixed 14-entry table. Each entry pairs a display name and visual-report parameter
    ''' ID with the output types read at a pipe's inlet and at its outlet.
    ''' </summary>
    Public Sub LoadPipeProfileParameters()

        ' In EXE_Mode any error jumps to ErrHandler, which ends the sub with the table partly
        ' filled. Outside EXE_Mode errors reach the caller.
        If EXE_Mode Then On Error GoTo ErrHandler

        NumPipeProfileParameters = 14
        ' ReDim without Preserve discards any earlier table, so calling this again rebuilds every
        ' entry.
        ReDim PipeProfileParameters(NumPipeProfileParameters - 1)
        With PipeProfileParameters(0)
            .Description = "Energy Gradeline"
            .ID = VRParam_EnergyGradeLine
            .InletPipeOutputType = q_OutletEGL
            .OutletPipeOutputType = q_EnergyGL
        End With

        With PipeProfileParameters(1)
            .Description = "Elevation"
            .ID = VRParam_Elevation
            .InletPipeOutputType = q_Elevation_In
            .OutletPipeOutputType = q_Elevation_Out

        End With
        With PipeProfileParameters(2)
            .Description = "Friction Factor"
            .ID = VRParam_FrictionFactor
            ' Quantities that have a single value per pipe map the inlet and the outlet to the
            ' same output type.
            .InletPipeOutputType = q_FrictionFactor
            .OutletPipeOutputType = q_FrictionFactor
        End With
        With PipeProfileParameters(3)
            .Description = "Hydraulic Gradeline"
            .ID = VRParam_HydraulicGradeline
            .InletPipeOutputType = q_HydraulicGL
            .OutletPipeOutputType = q_HydraulicGLOut
        End With

        With PipeProfileParameters(4)
            .Description = "Mass Flow Rate"
            .ID = VRParam_MFlow
            .InletPipeOutputType = q_MassFlowRate
            .OutletPipeOutputType = q_MassFlowRate
        End With
        With PipeProfileParameters(5)
            .Description = "Pressure Stagnation"
            .ID = VRParam_PressureStag
            .InletPipeOutputType = q_StagPressureInlet
            .OutletPipeOutputType = q_StagPressureOutlet
        End With
        With PipeProfileParameters(6)
            .Description = "Pressure Static"
            .ID = VRParam_PressureStatic
            .InletPipeOutputType = q_StaticPressureIn
            .OutletPipeOutputType = q_StaticPressureOut
        End With

        With PipeProfileParameters(7)
            .Description = "Residence Time"
            .ID = VRParam_ResidenceTime
            .InletPipeOutputType = q_ResTime
            .OutletPipeOutputType = q_ResTime
        End With
        With PipeProfileParameters(8)
            .Description = "Reynolds Number"
            .ID = VRParam_ReynoldsNumber
            .InletPipeOutputType = q_ReynoldsNumber
            .OutletPipeOutputType = q_ReynoldsNumber
        End With
        With PipeProfileParameters(9)
            .Description = "Temperature"
            .ID = VRParam_Temperature
            .InletPipeOutputType = q_StagTempIn
            .OutletPipeOutputType = q_StagTempOut
        End With
        ' Each With block names its index explicitly, so the order of the blocks doesn't matter.
        ' The final table holds Velocity at 10, Volumetric Flow Rate at 11, Temperature Wall at 12
        ' and Temperature Outer Surface at 13.
        With PipeProfileParameters(12)
            .Description = "Temperature Wall"
            .ID = VRParam_TemperatureWall
            .InletPipeOutputType = q_TWallInletOutput
            .OutletPipeOutputType = q_TWallOutletOutput
        End With
        With PipeProfileParameters(13)
            .Description = "Temperature Outer Surface"
            .ID = VRParam_TemperatureOuterSurface
            .InletPipeOutputType = q_InsulationOutsideTemperatureInletOutput
            .OutletPipeOutputType = q_InsulationOutsideTemperatureOutletOutput
        End With
        With PipeProfileParameters(10)
            .Description = "Velocity"
            .ID = VRParam_Velocity
            .InletPipeOutputType = q_Velocity
            .OutletPipeOutputType = q_Velocity
        End With


        With PipeProfileParameters(11)
            .Description = "Volumetric Flow Rate"
            .ID = VRParam_VolFlow
            .InletPipeOutputType = q_VolFlowRate
            .OutletPipeOutputType = q_VolFlowRate
        End With


        ' Keeps the normal path from running into the handler label.
        Exit Sub
ErrHandler:

    End Sub

    ''' <summary>
    ''' Linear search that returns the first index whose ID matches. A missing table or an unknown
    ''' ID yields 0, which is also the index of the Energy Gradeline entry.
    ''' </summary>
    Friend Function GetProfileParameterIndexByID(ByVal ID As Integer) As Integer
        If PipeProfileParameters Is Nothing Then Return 0

        Dim Index As Integer
        For Index = 0 To PipeProfileParameters.Length - 1
            If PipeProfileParameters(Index).ID = ID Then Return Index
        Next Index

        Return 0


    End Function


    ''' <summary>
    ''' Replaces the clipboard text with the data string the AFTGraph builds. ParentForm is passed
    ''' through as given, including Nothing.
    ''' </summary>
    Public Sub CopyGraphData(ByVal LocalGraph As AFTGraph, Optional ParentForm As Form = Nothing)
        Clipboard.SetText(LocalGraph.GetDataString(ParentForm))

    End Sub

    ''' <summary>
    ''' Has no declared return type, so under Option Strict Off the result is typed Object; each
    ''' path returns a String. Given a chart, only that chart is written through BuildGraphDataStr,
    ''' optionally limited to Series. Without a chart, all graphs on FORMGraph are written. After an
    ''' exception a message box is shown and a single space is returned.
    ''' </summary>
    Friend Function CopyGraphDataToStr(Optional graphData As DevExpress.XtraCharts.ChartControl = Nothing, Optional Series As DevExpress.XtraCharts.Series = Nothing, Optional Separator As String = vbTab)

        Dim IncludeHeaders As Boolean = False
        Dim ExportGraphs As List(Of Graph_UC) = New List(Of Graph_UC)
        Dim AfterFirstGraph As Boolean = False
        Dim datalines As List(Of System.Text.StringBuilder) = New List(Of System.Text.StringBuilder)
        Dim AllLines As System.Text.StringBuilder = New System.Text.StringBuilder
        Dim StackedGraph As Boolean
        Dim StackedPlot As Boolean
        Dim Transient As Boolean
        Dim StackedGraphData As GraphData_AllData
        Dim GraphForm As Graph_UC
        Dim EachSingleGraph As GraphData_SingleGraph

        Dim EachTrace As GraphData_SingleTrace

        Dim DiagramTobesaved As DevExpress.XtraCharts.SwiftPlotDiagram
        Dim GraphSeries As DevExpress.XtraCharts.SwiftPlotSeriesView
        Dim PlotData As DevExpress.XtraCharts.SeriesPoint

        Try

            ' The Finally block restores the default cursor on every exit, including the Return
            ' statements inside Try.
            Cursor.Current = Cursors.WaitCursor
            If graphData Is Nothing Then

                ' With no chart given, every graph on FORMGraph is copied. ExportGraphs(0) below
                ' needs at least one graph.
                ExportGraphs = FORMGraph.GetGraphs()

                ' Transient, StackedPlot and StackedGraph only shape the out-of-memory suggestions
                ' in the handler. IncludeHeaders also makes BuildGraphDataStr write header rows.
                If (FORMGraph.GraphGraphset.GraphType = GraphData_Form.formusageEnum.formusageTransientWHJctData _
                    Or FORMGraph.GraphGraphset.GraphType = GraphData_Form.formusageEnum.formusageTransientWHPipeData) Then
                    Transient = True
                End If

                ' More than one series on the first graph, the Junctions series included, counts
                ' as a stacked plot.
                If ExportGraphs(0).GRA_Data.Series.Count > 1 Then StackedPlot = True
                If ExportGraphs.Count > 1 Then IncludeHeaders = True : StackedGraph = True

                ' Each visible series other than Junctions becomes one trace in the data set,
                ' grouped by graph. The set is then finished with CollectUniqueX before it is
                ' formatted.
                If UseNewGraphCopyMethod Then
                    StackedGraphData = New GraphData_AllData
                    For Each GraphForm In ExportGraphs
                        EachSingleGraph = New GraphData_SingleGraph

                        For Each chartseries As DevExpress.XtraCharts.Series In GraphForm.GRA_Data.Series
                            ' Under Option Compare Text this name test ignores case.
                            If chartseries.Visible = True AndAlso chartseries.Name <> "Junctions" Then 'don't include junctions
                                StackedGraphData.TotalTraceCount += 1
                                EachTrace = New GraphData_SingleTrace
                                EachTrace.Y.LegendName = chartseries.LegendText
                                'Get all the values first:
                                DiagramTobesaved = CType(GraphForm.GRA_Data.Diagram, DevExpress.XtraCharts.SwiftPlotDiagram) 'get plot title values
                                GraphSeries = CType(chartseries.View, DevExpress.XtraCharts.SwiftPlotSeriesView)
                                EachTrace.X.XAxisTitle = DiagramTobesaved.AxisX.Title.Text
                                EachTrace.Y.YAxisTitle = DiagramTobesaved.AxisY.Title.Text
                                ' A trace on the secondary Y axis takes the title of the first
                                ' secondary axis. Under Option Compare Text this test also matches
                                ' the name spelled YAxis2.
                                If GraphSeries.AxisY.Name = "Yaxis2" Then
                                    EachTrace.Y.YAxisTitle = DiagramTobesaved.SecondaryAxesY.Item(0).Title.Text
                                End If

                                ' X comes from each point's numerical argument and Y from its
                                ' first value.
                                For Each PlotData In chartseries.Points
                                    EachTrace.X.XData.Add(PlotData.NumericalArgument)
                                    EachTrace.Y.YData.Add(PlotData.Values(0))

                                Next PlotData
                                ' Ends as the longest trace's point count across all graphs; for
                                ' example, traces of 50, 120 and 80 points give 120.
                                If EachTrace.X.XData.Count > StackedGraphData.TotalRowCount Then StackedGraphData.TotalRowCount = EachTrace.X.XData.Count

                                EachSingleGraph.Traces.Add(EachTrace)
                            End If
                        Next chartseries
                        StackedGraphData.Graphs.Add(EachSingleGraph)
                    Next GraphForm
                    StackedGraphData.CollectUniqueX()
                    ' Batch and interactive output pass different arguments to UniqueSetToText.
                    ' Both separate columns with Separator and end rows with CR LF.
                    If BatchMode Then
                        Return StackedGraphData.UniqueSetToText(False, "0", 0, Separator, vbCrLf)
                    Else
                        Return StackedGraphData.UniqueSetToText(True, "", 1, Separator, vbCrLf)
                    End If
                End If
                ' Graphs are written from the last in the list to the first, so the last graph
                ' fills the leftmost columns and each later call appends to the same rows.
                ' AfterFirstGraph turns True after the first call.
                For N = ExportGraphs.Count - 1 To 0 Step -1
                    BuildGraphDataStr(ExportGraphs(N).GRA_Data, Series, datalines, AfterFirstGraph, Separator, IncludeHeaders)
                    AfterFirstGraph = True
                Next N
            Else 'copy data for specific graph
                ' A single chart is written as the first graph with no forced headers, so it
                ' creates rows rather than appending to them.
                BuildGraphDataStr(graphData, Series, datalines, AfterFirstGraph, Separator, IncludeHeaders)
            End If

            ' Each row builder becomes one line ending in CR LF, and the list is cleared once the
            ' lines are joined.
            For Each lines In datalines
                AllLines.Append(lines.ToString & vbCr & vbLf)
            Next lines
            datalines.Clear()

            Return AllLines.ToString

        Catch ex As Exception
            Dim MsgStr As String
            ' A memory failure is recognized by MEMORY appearing in the exception message in any
            ' case. It offers suggestions chosen by the flags set above, while any other exception
            ' is shown as it is.
            If ex.Message.ToUpper.Contains("MEMORY") Then
                MsgStr = "System has exceeded available memory. Cannot complete the copy operation."
                MsgStr &= vbCrLf & vbCrLf & "Do you want to see suggestions to resolve this issue?"

                If ShowMessage(MsgStr, MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation, Nothing, CType(-1, HelpSource.HelpEnum), MessageBoxDefaultButton.Button1, Nothing, CType(0, MessageBoxOptions)) = DialogResult.Yes Then
                    MsgStr = "Suggestions to resolve the 'exceeded available memory' issue:"
                    MsgStr &= vbCrLf & vbCrLf & " - Set your 'User Options > Other > Data Points per Graph' to a smaller number."
                    If StackedPlot Then
                        MsgStr &= vbCrLf & vbCrLf & " - Remove some of the selected plots for this graph."
                    End If
                    If StackedGraph Then
                        MsgStr &= vbCrLf & vbCrLf & " - Remove some of the graphs from the list of stacked graphs."
                    End If
                    If Transient Then
                        MsgStr &= vbCrLf & vbCrLf & " - Narrow the time range for this transient graph."
                    End If
                    ShowMessage(MsgStr, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Nothing, CType(-1, HelpSource.HelpEnum), MessageBoxDefaultButton.Button1, Nothing, CType(0, MessageBoxOptions))
                End If
            Else
                ShowMessage(ex, MessageBoxButtons.OK, MsgBoxStyle.Exclamation)
            End If
            ' After a failure a single space is returned, not an empty string.
            Return " "
        Finally
            Cursor.Current = Cursors.Default
        End Try

    End Function

    ''' <summary>
    ''' Appends one chart's data to datalines as Separator-delimited rows and returns no value; the
    ''' changed list is the result. It works on a clone, so removing invisible series leaves the
    ''' displayed chart alone. When all traces share their X values there is one X column and then
    ''' one Y column per trace. A trace whose X values differ from the previous trace's gets a blank
    ''' column and its own X column before its Y column.
    ''' </summary>
    Private Function BuildGraphDataStr(ByRef LocalGraph As DevExpress.XtraCharts.ChartControl, ByVal Series As DevExpress.XtraCharts.Series,
                                       ByRef datalines As List(Of Text.StringBuilder), ByVal AfterFirstGraph As Boolean, ByVal Separator As String, ByVal IncludeHeaders As Boolean)

        Dim XData() As Double
        Dim YData(,) As Double
        Dim YDataComp(,) As Double
        Dim SecondYData() As Double
        Dim SecondYComp() As Double
        Dim OrigYData() As Double
        Dim XDataComp() As Double
        Dim SecondYDataCompare() As Double

        Dim ii As Integer
        Dim jj As Integer
        Dim NumLines As Integer
        Dim Parameters As List(Of String) = New List(Of String)
        Dim Xaxis As String = CType(CType(LocalGraph.Diagram, DevExpress.XtraCharts.SwiftPlotDiagram).AxisX, DevExpress.XtraCharts.Axis2D).Title.Text
        Dim Yaxis As String = CType(CType(LocalGraph.Diagram, DevExpress.XtraCharts.SwiftPlotDiagram).AxisY, DevExpress.XtraCharts.Axis2D).Title.Text
        Dim YaxisS As List(Of String) = New List(Of String)
        Dim HasSecondaryAxis As Boolean = False
        Dim axisIndex As Integer
        Dim PointsAverage As Integer
        Dim LocalCopy As DevExpress.XtraCharts.ChartControl
        Dim NumSeries As Integer
        Dim NumPointsperseries() As Integer
        Dim records As Integer
        Dim Allvaluessame As Boolean
        Dim RemoveJunctionLines As Boolean
        ' In EXE_Mode an error jumps to ErrHandler and ends the function, leaving in datalines any
        ' rows already written.
        If EXE_Mode Then On Error GoTo ErrHandler

        Dim Header1 As System.Text.StringBuilder = New Text.StringBuilder
        Dim HeaderParams As System.Text.StringBuilder = New Text.StringBuilder
        ' StackedHeaders keeps the caller's request, while IncludeHeaders can still be switched on
        ' below by a secondary axis or by several traces.
        Dim StackedHeaders As Boolean = IncludeHeaders

        LocalCopy = CType(LocalGraph.Clone, DevExpress.XtraCharts.ChartControl)


        Dim SecondaryYAxis As List(Of String) = New List(Of String)
        Dim SecAxisJustOne As Boolean
        Dim PointNotEqual() As Boolean

        'remove invisible plots from the copy of the chartcontrol
        For jj = LocalCopy.Series.Count - 1 To 0 Step -1
            ' Removing from the end backwards keeps the indexes not yet visited valid. Visible
            ' traces on the secondary Y axis are recorded by legend text, which the header code
            ' looks up later.
            If LocalCopy.Series.Item(jj).Visible = False Then
                LocalCopy.Series.RemoveAt(jj)
            Else
                'pick up secondary yaxis plot title here to see if the series belongs to that 
                If LocalCopy.Series(jj).Name <> "Junctions" Then
                    If CType(CType(LocalCopy.Series(jj).View, DevExpress.XtraCharts.SwiftPlotSeriesView).AxisY, DevExpress.XtraCharts.Axis2D).Name = "YAxis2" Then
                        SecondaryYAxis.Add((LocalCopy.Series(jj).LegendText))
                    End If
                End If
            End If
        Next jj


        'Collect the secondary y axis titles
        If CType(CType(LocalGraph.Diagram, DevExpress.XtraCharts.SwiftPlotDiagram).SecondaryAxesY, DevExpress.XtraCharts.SecondaryAxesYCollection).Count > 0 Then
            HasSecondaryAxis = True

            ' Outside batch mode a secondary axis forces header rows, so each column's axis title
            ' is written out.
            If BatchMode = False Then IncludeHeaders = True
            For axisIndex = 0 To CType(CType(LocalGraph.Diagram, DevExpress.XtraCharts.SwiftPlotDiagram).SecondaryAxesY, DevExpress.XtraCharts.SecondaryAxesYCollection).Count - 1
                YaxisS.Add((CType(CType(LocalGraph.Diagram, DevExpress.XtraCharts.SwiftPlotDiagram).SecondaryAxesY.Item(axisIndex), DevExpress.XtraCharts.Axis2D).Title.Text))
            Next axisIndex
        End If

        'Find the series with most points

        With LocalCopy

            NumSeries = .Series.Count
            ' Sized from the full series count before Junctions is subtracted, so every series has
            ' a slot.
            ReDim NumPointsperseries(NumSeries)
            PointsAverage = 0
            RemoveJunctionLines = False
            For records = 0 To NumSeries - 1
                'skip junctions
                If .Series(records).Name = "Junctions" Then
                    RemoveJunctionLines = True
                Else
                    ' PointsAverage is the largest point count among the non-Junctions series, not
                    ' an average, and it sets the number of data rows. Series of 40, 100 and 75
                    ' points give 100 rows.
                    If .Series(records).Points.Count > PointsAverage Then PointsAverage = .Series(records).Points.Count
                End If
                NumPointsperseries(records) = .Series(records).Points.Count
            Next records

            ' The Junctions series is left out of the trace count that every later loop uses.
            If RemoveJunctionLines Then NumSeries -= 1
        End With

        If Series Is Nothing Then
            ' YData holds X arguments and YDataComp holds Y values, both indexed from 1 by trace
            ' and by point; index 0 stays unused.
            ReDim YData(NumSeries + 1, PointsAverage)
            ReDim XData(PointsAverage)
            ReDim YDataComp(NumSeries + 1, PointsAverage)
            ReDim SecondYData(PointsAverage)
            ReDim SecondYComp(PointsAverage)
            ReDim OrigYData(PointsAverage)

            With LocalCopy
                For ii = 1 To NumSeries
                    Parameters.Add(.Series(ii - 1).LegendText) 'gets trace title and collects into each group of visible plot
                    NumLines = .Series(ii - 1).Points.Count

                    For jj = 1 To CType(NumLines, Integer)
                        YData(ii, jj) = .Series(ii - 1).Points(jj - 1).NumericalArgument 'gets argument value (X) from graph for series
                        YDataComp(ii, jj) = .Series(ii - 1).Points(jj - 1).Values(0) 'gets values (Y) from graph for series

                        ' An empty point becomes NaN, which the row loop writes as a blank cell.
                        If .Series(ii - 1).Points(jj - 1).IsEmpty = True Then YDataComp(ii, jj) = Double.NaN Else YDataComp(ii, jj) = .Series(ii - 1).Points(jj - 1).Values(0)

                    Next jj
                Next ii

            End With
        Else 'single series copy
            ' Only the given series is written, but the arrays still use the chart-wide largest
            ' point count, so rows past the series' own points come out blank.
            NumSeries = 1
            ReDim YData(NumSeries, PointsAverage)
            ReDim XData(PointsAverage)
            ReDim YDataComp(NumSeries, PointsAverage)
            ReDim SecondYData(PointsAverage)
            ReDim SecondYComp(PointsAverage)
            ReDim OrigYData(PointsAverage)

            NumLines = Series.Points.Count
            ' Only slot 0 is set, which is the only slot the row loop reads when NumSeries is 1.
            NumPointsperseries(0) = NumLines

            For jj = 1 To CType(NumLines, Integer)
                YData(1, jj) = Series.Points(jj - 1).NumericalArgument 'gets argument value (X) from graph for series

                If Series.Points(jj - 1).IsEmpty = True Then YDataComp(1, jj) = Double.NaN Else YDataComp(1, jj) = Series.Points(jj - 1).Values(0)

            Next jj

        End If

        'Check for equality of all X arrays (make sure same # of points and that values are identical for numerical comparison, i.e. Log vs Linear axis interpolation points won't match properly due to floating point number precision) before
        'Searching for NANs.
        Allvaluessame = AllArrayValuesSame(YData, NumSeries, PointsAverage)


        ' PointNotEqual is indexed by trace from 1, and trace 1 stays False. When the X columns
        ' differ anywhere, each trace's X values are compared with the previous trace's. So if
        ' traces 1 and 2 share X and trace 3 differs, only trace 3 is flagged.
        ReDim PointNotEqual(NumSeries)
        If Allvaluessame = False Then
            ReDim XDataComp(PointsAverage)
            ReDim SecondYDataCompare(PointsAverage)
            With LocalCopy
                For ii = 2 To NumSeries
                    For jj = 1 To PointsAverage
                        XDataComp(jj) = YData(ii - 1, jj)
                        SecondYDataCompare(jj) = YData(ii, jj)
                    Next jj
                    If CommonNumbers.CompareArrays(XDataComp, SecondYDataCompare) = False Then
                        PointNotEqual(ii) = True
                    End If
                Next ii

            End With
        End If

        If Not BatchMode Then
            ' In interactive use several traces also force header rows, so the legend row names
            ' each column. Batch output keeps the caller's setting.
            If Parameters.Count > 1 Then IncludeHeaders = True
        End If


        'Put the parameters for the graph into the string
        Header1.Append(Xaxis & Separator)
        ' Header1 starts with the X title and gets one Y title per trace. HeaderParams starts
        ' empty and puts a Separator before each legend, leaving the X column blank. With tabs,
        ' two traces A and B where B has its own X, and axis titles X and Y, Header1 reads
        ' X<tab>Y<tab><tab>X<tab>Y and HeaderParams reads <tab>A<tab><tab><tab>B, so the columns
        ' line up.
        For ii = 0 To Parameters.Count - 1
            If ii > 0 Then
                Header1.Append(Separator)
                If PointNotEqual(ii + 1) Then
                    Header1.Append(Separator & Xaxis & Separator)
                    HeaderParams.Append(Separator & Separator)
                End If
            End If

            If HasSecondaryAxis Then
                If SecondaryYAxis.Contains(Parameters(ii)) Then
                    ' Only the first secondary axis title is used, for any trace found in the
                    ' secondary list.
                    Header1.Append((YaxisS.Item(0)))
                Else
                    Header1.Append(Yaxis)
                End If
            Else
                Header1.Append(Yaxis)
            End If

            ' A legend containing the separator would split into extra columns, so commas are
            ' dropped for comma output and tabs for tab output.
            If Parameters(ii).Contains(",") AndAlso Separator = "," Then
                Parameters(ii) = Parameters(ii).Replace(",", "")
            End If
            If Parameters(ii).Contains(vbTab) AndAlso Separator = vbTab Then
                Parameters(ii) = Parameters(ii).Replace(vbTab, "")
            End If

            HeaderParams.Append(Separator & Parameters(ii))
        Next


        'Send 1 scenario at a time
        If IncludeHeaders = True Then
            ' Row 0 of datalines holds the axis titles. Row 1 holds the legend names, and only
            ' when there is more than one trace or the caller asked for headers. Later graphs
            ' append to the same rows after three separators.
            If AfterFirstGraph = True Then
                ' Three separators leave two blank columns between the previous graph's last
                ' column and this graph's X column.
                datalines.Item(0).Append(Separator & Separator & Separator & Header1.ToString)
                If Parameters.Count > 1 OrElse StackedHeaders Then datalines.Item(1).Append(Separator & Separator & Separator & HeaderParams.ToString)
            Else
                datalines.Add(Header1)
                If Parameters.Count > 1 OrElse StackedHeaders Then datalines.Add(HeaderParams)
            End If
        End If

        ' Index of the first data row: 0 with no headers, 1 with only the axis-title row, and 2
        ' when the legend row is written too.
        Dim WriteStart As Integer = 0
        If IncludeHeaders = True Then
            If Parameters.Count > 1 OrElse StackedHeaders Then
                WriteStart = 2
            Else
                WriteStart = 1
            End If
        End If
        ' A later graph with more points than there are rows adds rows first. Each new row is
        ' pre-filled with as many separators as the first data row holds, so its values land in
        ' the same columns; a first data row of 1<tab>2<tab><tab>3 gives PadCount 3.
        If AfterFirstGraph AndAlso datalines.Count < WriteStart + PointsAverage Then
            Dim PadCount As Integer = (datalines.Item(WriteStart).Length - datalines.Item(WriteStart).ToString.Replace(Separator, "").Length) \ Separator.Length
            Do While datalines.Count < WriteStart + PointsAverage
                datalines.Add(New Text.StringBuilder().Insert(0, Separator, PadCount))
            Loop
        End If
        'Loop is set up for copying data to clipboard

        For jj = 1 To PointsAverage 'use max # of points for the X-axis
            ' One text row is built per point index, up to the longest trace. The first graph's
            ' first trace creates each row, and the other traces and later graphs append to rows
            ' that exist, a longer later graph adding its extra rows first. With the header example, a data row reads
            ' "0<tab>5<tab><tab>0.5<tab>7".
            Dim Signleoutput As System.Text.StringBuilder = New Text.StringBuilder
            For ii = 1 To NumSeries
                Dim valday As String
                ' A trace shorter than the longest one gets blank cells for the missing rows.
                If jj > NumPointsperseries(ii - 1) Then
                    valday = "" 'data to shorter series should be replaced by commas.
                Else
                    valday = ToSTR(YDataComp(ii, jj))
                End If

                ' Any value whose text reads NaN, in any case, is written as a blank cell.
                If ToUpperAFT(valday) = "NAN" Then
                    valday = ""
                End If

                ' A later graph appends to the existing row. Its first trace adds the two gap
                ' columns before its X and Y cells, and a trace with its own X adds a blank column
                ' before its X and Y cells.
                If AfterFirstGraph Then
                    If PointNotEqual(ii) = False Then
                        If ii > 1 Then
                            datalines.Item(WriteStart).Append(Separator & valday)
                        Else
                            If valday = "" Then
                                ' A blank point still writes four separators, keeping the two gap
                                ' columns and the empty X and Y cells.
                                datalines.Item(WriteStart).Append(Separator & Separator & Separator & Separator)
                            Else
                                datalines.Item(WriteStart).Append(Separator & Separator & Separator & ToSTR(YData(ii, jj)) & Separator & valday)
                            End If
                        End If
                    Else
                        If ii > 1 Then
                            If valday = "" Then
                                ' Three separators keep the blank column and the empty X and Y
                                ' cells of a missing point.
                                datalines.Item(WriteStart).Append(Separator & Separator & Separator)
                            Else
                                datalines.Item(WriteStart).Append(Separator & Separator & ToSTR(YData(ii, jj)) & Separator & valday)
                            End If
                        Else
                            If valday = "" Then
                                datalines.Item(WriteStart).Append(Separator & Separator & Separator & Separator)
                            Else
                                datalines.Item(WriteStart).Append(Separator & Separator & Separator & ToSTR(YData(ii, jj)) & Separator & valday)
                            End If
                        End If
                    End If
                Else
                    If PointNotEqual(ii) = False Then
                        If ii > 1 Then
                            datalines.Item(WriteStart).Append(Separator & valday)
                        Else
                            If valday = "" Then
                                ' The first graph's first trace creates the row. A blank point
                                ' writes one separator, giving empty X and Y cells.
                                datalines.Add(Signleoutput.Append((Separator & ""))) 'Note the "" insert empty entries for Xdata NAN values for shorter data vectors.)
                            Else
                                datalines.Add(Signleoutput.Append((ToSTR(YData(ii, jj)) & Separator & valday))) 'convert to string
                            End If
                        End If
                    Else
                        If ii > 1 Then
                            If valday = "" Then
                                datalines.Item(WriteStart).Append(Separator & Separator & Separator)
                            Else
                                datalines.Item(WriteStart).Append(Separator & Separator & ToSTR(YData(ii, jj)) & Separator & valday)
                            End If
                        Else
                            If valday = "" Then
                                datalines.Add(Signleoutput.Append((Separator & "")))
                            Else
                                datalines.Add(Signleoutput.Append((ToSTR(YData(ii, jj)) & Separator & valday))) 'convert to string
                            End If
                        End If
                    End If
                End If

            Next ii
            ' Moves to the next row, so point jj lands on row jj - 1 plus the number of header
            ' rows.
            WriteStart += 1
        Next jj

' Reached on an error in EXE_Mode; it also follows the last row on the normal path.
ErrHandler:
        Exit Function

    End Function

    Friend Sub RefreshVRGraphics(Optional ByVal CallFromRun As Boolean = True)

    End Sub


    ''' <summary>
    ''' Sets only the label's text color and returns silently on an error in EXE_Mode.
    ''' </summary>
    Public Sub FormatObjLabel(ByRef ObjectLabel As Northwoods.Go.GoText, ByRef ScaleRatio As Single, ByRef ObjType As Integer)
        'Transform VR label:
        'Description: 1. Color is dependent on VRbackcolor

        If EXE_Mode Then On Error GoTo ErrHandler

        ' When no report background is set, pipes and all other object types use their own
        ' workspace preference colors. With a background, both take the color IdealTextColor
        ' returns for it.
        If ObjType = ObjectType.idPipe Then
            If VisualOutput.VRBackColor.IsEmpty = True Then
                ObjectLabel.TextColor = ComponentData.WorkspacePref.PipeLabelColor
            Else
                ObjectLabel.TextColor = JunctionImages.IdealTextColor(VisualOutput.VRBackColor)
            End If
        Else

            If VisualOutput.VRBackColor.IsEmpty = True Then
                ObjectLabel.TextColor = ComponentData.WorkspacePref.JctLabelColor
            Else
                ObjectLabel.TextColor = JunctionImages.IdealTextColor(VisualOutput.VRBackColor)
            End If
        End If

        Exit Sub

ErrHandler:
    End Sub
    ''' <summary>
    ''' Puts on the visual-report diagram each annotation owned by that form and shown for the
    ''' current scenario path. Annotations are read from 1 to NumAnnotations.
    ''' </summary>
    Friend Sub LoadVRAnnotations()

        If ComponentData.AnnotationMgr IsNot Nothing AndAlso ComponentData.AnnotationMgr.NumAnnotations > 0 Then
            For ii As Integer = 1 To ComponentData.AnnotationMgr.NumAnnotations Step 1
                ' AndAlso means ShowOnThisForm is called only for annotations owned by the
                ' visual-report form.
                If ComponentData.AnnotationMgr.Item(ii).OwnerForm = AnnotationMgr.FORMVR AndAlso ComponentData.AnnotationMgr.Item(ii).ShowOnThisForm(AnnotationMgr.FORMVR, ComponentData.ScenarioMgr.CurrentPathName) = True Then
                    ' Each annotation has its own Try, so a failure skips only the rest of that
                    ' annotation and the loop moves on.
                    Try
                        ' The leader line is added before the annotation. The Contains checks keep
                        ' a repeated call from adding either one twice.
                        If FORMVisual.DiagramVR.Document.Contains(ComponentData.AnnotationMgr.Item(ii).GoAnnotation.Line) Then
                            'already added
                        Else
                            FORMVisual.DiagramVR.Document.Add(ComponentData.AnnotationMgr.Item(ii).GoAnnotation.Line)
                        End If
                        If FORMVisual.DiagramVR.Document.Contains(ComponentData.AnnotationMgr.Item(ii).GoAnnotation) Then
                            'already added
                        Else
                            FORMVisual.DiagramVR.Document.Add(ComponentData.AnnotationMgr.Item(ii).GoAnnotation)
                        End If

                    Catch ex As Exception

                    End Try
                End If
            Next

        End If

    End Sub

End Module

Partial Module AFTGraphFunctions

    Partial Class AFTGraphData

        Friend Title As String

        Friend XTitle As String
        Friend YTitles As List(Of String)

        Friend Series As List(Of AFTSeries)

        Friend JunctionLabelInfo As Hashtable

        Friend GraphInstruction As AFTGraphInstruction

        ''' <summary>Checks the current series for any "No Data" series and returns a string containing all such series</summary>
        Private Function ValidateSeriesData() As String

            Dim InvalidSeriesList As New List(Of AFTSeries)

            'Loop through each of the series included in the graph.
            For Each GraphSeries In Series
                If Not GraphSeries.PlotSeries Then Continue For

                Dim SeriesValues As Boolean = False
                For Each DataVal In GraphSeries.YData
                    'If the current value is not no solution then this series has a proper solution somewhere.
                    If DataVal > GetSpecialOutputFlags(4, False) Then SeriesValues = True
                Next

                If Not SeriesValues Then InvalidSeriesList.Add(GraphSeries)
            Next

            Dim InvalidSeriesString As String = ""

            For Each InvalidSeries In InvalidSeriesList
                ' Each series goes on its own line after "*". The result is "" when all series
                ' have data, which the caller tests with IsNullOrEmpty.
                InvalidSeriesString &= vbCrLf & "*" & InvalidSeries.Name
            Next

            Return InvalidSeriesString

        End Function

        ''' <summary>Returns True when at least one plotted series has a proper solution somewhere.</summary>
        Private Function AnyPlottedSeriesHasData() As Boolean
            For Each GraphSeries In Series
                If Not GraphSeries.PlotSeries Then Continue For
                For Each DataVal In GraphSeries.YData
                    If DataVal > GetSpecialOutputFlags(4, False) Then Return True
                Next
            Next
            Return False
        End Function

        ''' <summary>Plots the current graph on the specified graph control.</summary>
        Friend Sub Plot(ByRef GraphForm As Graph_UC, Optional ByVal AnimationRedraw As Boolean = False, Optional ByVal MultiGraph As Boolean = False)

            Try
                ReorderDesignAlertSeries()

                If ((GraphInstruction.GraphType = GraphTypeEnum.PumpVsSystemCurve) And EnableBrownGarnerelFeatures) Then
                    ReorderPvSSeries()
                End If


                Dim GRA_Graph As DevExpress.XtraCharts.ChartControl = GraphForm.GRA_Data
                Dim GraphSeriesString As DevExpress.XtraCharts.Series

                'Removes all series' from the existing graph.
                If Not AnimationRedraw Then
                    GRA_Graph.Series.Clear()
                    'Removes the label directing users to disabled series' on the outer edge of the grid
                    GraphForm.RemoveSeriesNotShownLabel()
                End If

                'Check for invalid series that have "No Data" before continuing.
                Dim SeriesNoData As String
                If Not AnimationRedraw Then
                    SeriesNoData = ValidateSeriesData()
                Else
                    ' Each run of the check adds a new label, so running it on every time step
                    ' would stack labels.
                    SeriesNoData = ""   'Skip the no data check for animation 
                End If

                If Not String.IsNullOrEmpty(SeriesNoData) Then
                    Dim NoDataLabel As New Label
                    If AnyPlottedSeriesHasData() Then
                        NoDataLabel.Text = "The following series are not displayed, as they have no solution:" & vbCrLf & SeriesNoData
                    Else
                        NoDataLabel.Text = "The specified graph has no solution for any of the selected objects. No graph can be displayed."
                    End If
                    AddHandler NoDataLabel.MouseDown, AddressOf GraphForm.LabelMouseDown
                    AddHandler NoDataLabel.MouseUp, AddressOf GraphForm.LabelMouseUp
                    AddHandler NoDataLabel.MouseMove, AddressOf GraphForm.LabelMouseMove
                    NoDataLabel.Font = New Font(NoDataLabel.Font.FontFamily, 10, FontStyle.Bold)
                    NoDataLabel.ForeColor = Color.Red
                    NoDataLabel.BorderStyle = BorderStyle.FixedSingle
                    NoDataLabel.AutoSize = True
                    GRA_Graph.Controls.Add(NoDataLabel)
                    NoDataLabel.BringToFront()

                    If MultiGraph Then
                        ' The position uses the label's Width, so it is set after the text and
                        ' AutoSize are in place.
                        NoDataLabel.Location = New Point(GRA_Graph.Left + NoDataLabel.Width, GRA_Graph.Top + 25)
                    Else
                        NoDataLabel.Location = New Point((GRA_Graph.Width / 2) - (NoDataLabel.Width / 2), 150)
                    End If
                End If

                'Attempts to add each series to the Data Points object.
                Dim GraphSeriesCollection = New List(Of DevExpress.XtraCharts.Series)
                Dim GraphSeriesCollectionSecondAxis = New List(Of DevExpress.XtraCharts.Series)
                For Each GraphSeries As AFTSeries In Series

                    If Not GraphSeries.PlotSeries Then Continue For

                    If AnimationRedraw Then
                        'Only needs the series' updated data points
                        GraphSeriesString = Nothing
                        For Each CurrentSeries As DevExpress.XtraCharts.Series In GRA_Graph.Series
                            If CurrentSeries.ArgumentDataMember = GraphSeries.Name & AddParen(GraphSeries.ParameterInfo.YUnits, False) & GraphSeries.ScenarioIndex Then
                                GraphSeriesString = CurrentSeries
                                GraphSeriesString.Points.Clear()
                                Exit For
                            End If
                        Next
                    Else
                        GraphSeriesString = FORMGraph.GraphSeriesSwiftNew()
                    End If

                    If GraphSeriesString Is Nothing Then Continue For

                    Try
                        'IR-1016 ' Determine the amount of points to skip if the solutions has more than what the graph can handle
                        Dim SkipPoyntsNum As Integer = 1
                        ' Thinning example: with 25,000 X values and a limit of 10,000, the step
                        ' is Floor(2.5) + 1 = 3, so indices 0, 3, 6, … are kept, about 8,334
                        ' points. A count equal to the limit is not thinned.
                        If GraphSeries.XData.Count > GraphMaxTotalPoints Then
                            SkipPoyntsNum = Math.Floor(GraphSeries.XData.Count / GraphMaxTotalPoints) + 1
                        End If

                        If SkipPoyntsNum < 1 Then SkipPoyntsNum = 1

                        If SkipPoyntsNum > 1 Then
                            'IR-1820 Show the message to the user if data points are skipped
                            AnySkipped = True
                            ' MaxNumSkipped keeps the largest step over all series. Neither field
                            ' is reset in Plot, so both carry over from earlier calls.
                            If MaxNumSkipped < SkipPoyntsNum Then MaxNumSkipped = SkipPoyntsNum
                        End If

                        'IR-580
                        Dim AllValuesInSeriesAreNaN As Boolean = False

                        For i As Integer = 0 To GraphSeries.XData.Count - 1
                            ' YData is read with the same index as XData, so it must have at least
                            ' as many entries.
                            If i Mod SkipPoyntsNum <> 0 Then Continue For   'IR-1016 Skip over the points if needed
                            ' Equals is used because, unlike =, it treats NaN as equal to NaN, so
                            ' the test can detect NaN.
                            If Not GraphSeries.XData(i).Equals(Single.NaN) Then
                                AllValuesInSeriesAreNaN = True
                            End If

                            If Not GraphSeries.YData(i).Equals(Single.NaN) Then
                                AllValuesInSeriesAreNaN = True
                            End If
                            'IR-580

                            FORMGraph.GraphSeriesAddPoint(GraphSeriesString, GraphSeries.XData(i), GraphSeries.YData(i), True)
                        Next

                        ' The flag turns True as soon as any kept X or Y value is a number, so the
                        ' chart series is hidden only when every kept point is NaN in both.
                        ' Skipped points are never checked.
                        If Not AllValuesInSeriesAreNaN Then
                            GraphSeriesString.Visible = False
                        End If
                        'IR-580


                    Catch Ex As Exception
                        ' If adding points fails, the error is logged and the series is still
                        ' named and added with the points it already has.
                        WriteLog(Ex)
                    End Try

                    GraphSeriesString.Name = GraphSeries.Name
                    GraphSeriesString.LegendText = GraphSeries.Name

                    GraphSeriesString.Tag = GraphSeries.Name

                    If TypeOf Me Is AFTAnimatedGraphData Then
                        Dim TempSwiftCategoryBase As New DevExpress.XtraCharts.SeriesBase
                        ' Only animated graphs set this key, and later time steps use it to find
                        ' this chart series again.
                        GraphSeriesString.ArgumentDataMember = GraphSeriesString.Tag & AddParen(GraphSeries.ParameterInfo.YUnits, False) & GraphSeries.ScenarioIndex
                    End If

                    'Set up the properties for the series. 
                    If GraphSeries.IsDesignAlertSeries Then
                        'points will be added in "GraphAddDesignAlertSeries"
                        GraphSeriesString.DataSource = "DA"
                    End If

                    GraphSeriesCollection.Add(GraphSeriesString)
                    ' A series on axis 2 is in both lists: it is drawn from the first and moved to
                    ' the secondary axis from the second.
                    If GraphSeries.DisplayAxis = 2 Then
                        GraphSeriesCollectionSecondAxis.Add(GraphSeriesString)
                    End If
                Next


                If Me.GraphInstruction.GraphType = GraphTypeEnum.PumpVsSystemCurve Then
                    'The Pump Curve data for this Graph
                    Dim PvSInstr = DirectCast(Me.GraphInstruction, AFTGraphInstruction_PumpvSystem)
                    If PvSInstr.PumpSysCurveType <> AFTGraphInstruction_PumpvSystem.PumpSystemCurveTypeEnum.InterstageBleed Then
                        'Get the intersection curves and populate them relative to the system curve
                        Dim PumpCurves = PvSInstr.AORPORProc.FinalizeSeries(PvSInstr.PumpCurveSetByTag)
                        ' This is cleared on every plot so records from earlier plots do not build
                        ' up.
                        GraphForm.PFARecords.Clear()
                        For Each PumpCurveSet As DevExpress.XtraCharts.Series In PumpCurves
                            GraphSeriesCollection.Add(PumpCurveSet)
                            For IdxPoint As Integer = 0 To PumpCurveSet.Points.Count - 1
                                ' The stored index is this curve's position in
                                ' GraphSeriesCollection. It matches GRA_Graph.Series only after a
                                ' full plot, where the chart was cleared before AddRange. Points
                                ' whose first value is 0 get no record.
                                If PumpCurveSet.Points(IdxPoint).Values(0) <> 0 Then GraphForm.PFARecords.Add(New Graph_UC.SeriesAndPointIndex(GraphSeriesCollection.Count - 1, IdxPoint, PumpCurveSet.Points(IdxPoint).Values(0)))
                            Next
                        Next

                    End If
                End If

                ' On a redraw the chart already holds its series and their points were refilled in
                ' place, so adding them again would duplicate them. Pump curves gathered above are
                ' not added then.
                If Not AnimationRedraw Then
                    GRA_Graph.Series.AddRange(GraphSeriesCollection.ToArray())
                End If

                ' The secondary axis is only created on a full plot. Redrawn series keep the axis
                ' they were given then.
                If GraphSeriesCollectionSecondAxis.Count > 0 And Not AnimationRedraw Then
                    Dim GraphForm_SwiftPlotDiagramSecondaryAxesY As DevExpress.XtraCharts.SwiftPlotDiagramSecondaryAxisY = FORMGraph.GraphAxisY2AddSwift()
                    For Each PlotSeries As DevExpress.XtraCharts.Series In GraphSeriesCollectionSecondAxis
                        DirectCast(PlotSeries.View, DevExpress.XtraCharts.SwiftPlotSeriesView).AxisY = GraphForm_SwiftPlotDiagramSecondaryAxesY
                    Next
                End If

                If Not AnimationRedraw Then
                    'Adds the type of Graph to the header.
                    GRA_Graph.Name = Title
                    GraphForm.GraphHeader.Text = Title
                    GraphForm.GraphAxisX.Title.Text = XTitle
                    ' YTitles must have at least one entry.
                    GraphForm.GraphAxisY.Title.Text = YTitles(0)
                    If YTitles.Count > 1 Then
                        GraphForm.GraphAxisY2.Title.Text = YTitles(1)
                    End If


                    'Check if this is a profile graph

                    If GraphInstruction.GraphType = GraphTypeEnum.Profile Then
                        GraphForm.JunctionLabels = New List(Of JunctionLabelData)
                        For Each LabelData As JunctionLabelData In JunctionLabelInfo.Values
                            GraphForm.JunctionLabels.Add(LabelData)
                        Next
                    End If



                End If


            Catch Ex As Exception
                WriteLog(Ex)
            End Try

        End Sub

    End Class

    Class AFTAnimatedGraphData
        Inherits AFTGraphData

        ''' <summary>
        ''' Static series are drawn only at time step 0. SeriesByTimestep holds the series for each
        ''' step.
        ''' </summary>
        Friend StaticSeries As List(Of AFTSeries) = New List(Of AFTSeries)
        Friend SeriesByTimestep As New Dictionary(Of Integer, List(Of AFTSeries))
        Friend ParameterInfo As AFTGraphParameterInfo

        'This sub reorganizes the current series list by scenario, then by parameter name and unit, then min/max/steady-state/current-time
        Private Sub ReoderAnimationSeries()

            Dim OrderedSeries As New Dictionary(Of String, Dictionary(Of Integer, List(Of AFTSeries)))
            Dim DesignAlertSeries As New List(Of AFTSeries)

            ' Pass 0 makes scenario buckets, pass 1 adds the ordinary series, and pass 2 adds
            ' Max/Min/Steady-State series after them in the same parameter bucket. Design alert
            ' series go last.
            For StepIdx As Integer = 0 To 2

                For Each CurrentSeries In Series
                    Dim ScenarioMin As String

                    ' GraphInstruction must be an AFTGraphInstruction_Standard or the cast throws.
                    If (DirectCast(GraphInstruction, AFTGraphInstruction_Standard)).TimeStepRangeByScenario.Count > 1 Then
                        'Multi-scenario: the scenario will be the part before the "-"
                        ScenarioMin = CurrentSeries.Name.Split(New Char() {"-"c})(0).Trim()
                    Else
                        ScenarioMin = "OnlyScenario"
                    End If

                    If StepIdx = 0 Then
                        'Create the series' scenario. If it already exists, skip it
                        If Not OrderedSeries.ContainsKey(ScenarioMin) Then
                            OrderedSeries.Add(ScenarioMin, New Dictionary(Of Integer, List(Of AFTSeries)))
                        End If
                    ElseIf StepIdx = 1 Then
                        'Add all series that are not max, min, current
                        If Not CurrentSeries.Name.Contains("Max") AndAlso Not CurrentSeries.Name.Contains("Min") AndAlso Not CurrentSeries.Name.Contains("Steady-State") AndAlso Not CurrentSeries.IsDesignAlertSeries Then
                            If Not OrderedSeries(ScenarioMin).ContainsKey(CurrentSeries.ParameterInfo.ParameterID) Then
                                OrderedSeries(ScenarioMin).Add(CurrentSeries.ParameterInfo.ParameterID, New List(Of AFTSeries))
                            End If

                            OrderedSeries(ScenarioMin)(CurrentSeries.ParameterInfo.ParameterID).Add(CurrentSeries)
                        End If
                    ElseIf StepIdx = 2 Then
                        'Add all series that are max, min, current
                        If Not CurrentSeries.IsDesignAlertSeries And (CurrentSeries.Name.Contains("Max") Or CurrentSeries.Name.Contains("Min") Or CurrentSeries.Name.Contains("Steady-State")) Then
                            If Not OrderedSeries(ScenarioMin).ContainsKey(CurrentSeries.ParameterInfo.ParameterID) Then
                                OrderedSeries(ScenarioMin).Add(CurrentSeries.ParameterInfo.ParameterID, New List(Of AFTSeries))
                            End If

                            OrderedSeries(ScenarioMin)(CurrentSeries.ParameterInfo.ParameterID).Add(CurrentSeries)

                            'Add series that is a DA series
                        ElseIf CurrentSeries.IsDesignAlertSeries Then
                            DesignAlertSeries.Add(CurrentSeries)

                        End If
                    End If
                Next
            Next

            'Create the ordered series
            Dim NewSeriesList As New List(Of AFTSeries)
            For Each Scenario In OrderedSeries.Keys
                For Each Param In OrderedSeries(Scenario).Keys
                    For Each CurrentSeries In OrderedSeries(Scenario)(Param)
                        NewSeriesList.Add(CurrentSeries)
                    Next
                Next
            Next

            'Add in the DA series at the end
            For Each CurrentSeries In DesignAlertSeries
                NewSeriesList.Add(CurrentSeries)
            Next

            'Assign the new ordered series
            Series = NewSeriesList

        End Sub

        Friend Overloads Sub Plot(GraphForm As Graph_UC, TimeStep As Integer, Optional AnimationOverrride As Boolean = False)

            'Add all of the static series if needed
            Dim ClearAddStatic As Boolean = (TimeStep = 0)
            If AnimationOverrride Then ClearAddStatic = False

            Series.Clear()
            If ClearAddStatic Then Series.AddRange(StaticSeries)

            'Add this time step date if needed (this is will be negative when loading the graph, and positive for animation
            If Not (TimeStep < 0) Then Series.AddRange(SeriesByTimestep(TimeStep))

            'Reorder the series
            ReoderAnimationSeries()

            'Call the normal plot
            Plot(GraphForm, Not ClearAddStatic)
        End Sub


    End Class

End Module

' Turns a graph instruction into the list of AFTGraphData objects that get drawn. Standard graphs
' (transient pipe, transient junction, profile, forces, XTS) are built per parameter. For each
' scenario in the instruction's time-step range, the code opens that scenario's transient output
' file, collects series through GetAllStandardGraphSeriesForScenario and closes the file again;
' design alert series and, in animated mode, time-step series are added afterwards. Pump-vs-system
' and slurry system curve graphs take a separate branch that builds curve series while
' FORMGraph.RunningSolverForSystemCurve is set. ParamRequiresAllStations and
' PathSatisfiesAllStations decide whether a profile path can be plotted for a scenario, and
' CombineAxes decides whether a linked parameter shares the first Y axis.
Option Explicit On

Partial Module AFTGraphFunctions

    ''' <summary>
    ''' Chosen once when the module initializes: app numbers 1 or 9 give "Pump", every other app
    ''' number gives "Compressor/Fan".
    ''' </summary>
    Private PumpTypeText As String = If(GetAppNumber = 1 Or GetAppNumber = 9, "Pump", "Compressor/Fan")
    ''' <summary>
    ''' Module-level list that the standard branch clears at the start of each parameter, so within
    ''' one call its contents never span two parameters.
    ''' </summary>
    Private DesignAlertNamePlotted As New List(Of String)
    ''' <summary>
    ''' Nothing in the shown code assigns this; the same Hashtable reference is given to every
    ''' standard graph data object as JunctionLabelInfo.
    ''' </summary>
    Private JunctionLabels As Hashtable


#Region "Functions that create the Graph Data (X & Y series)"

    ''' <summary>
    ''' Returns one AFTGraphData for each parameter that produced at least one series (standard
    ''' graphs), or exactly one AFTGraphData for system curve graphs. If a parameter needs all
    ''' stations and the current scenario's path fails that check, the function returns early with
    ''' only the graphs built for earlier parameters.
    ''' </summary>
    Public Function BuildAFTGraphDataFromInstruction(ByVal Instruction As AFTGraphInstruction) As List(Of AFTGraphData)
#Disable Warning BC42105 ' Function doesn't return a value on all code paths
#Disable Warning BC42105 ' Function doesn't return a value on all code paths


        Dim GraphData As New List(Of AFTGraphData)
        'Setup generic series booleans based on graph type
        Select Case Instruction.GraphType
            ' Transient graphs ask SetupScenarios to check time differences between scenarios,
            ' while forces and profile graphs check neither; any other graph type skips this
            ' setup.
            Case GraphTypeEnum.TransientPipe, GraphTypeEnum.TransientJct
                FORMGraphData.SetupScenarios(CheckSectionDifferences:=False, CheckTimeDifferences:=True)
            Case GraphTypeEnum.Forces
                FORMGraphData.SetupScenarios(CheckSectionDifferences:=False, CheckTimeDifferences:=False)
            Case GraphTypeEnum.Profile
                FORMGraphData.SetupScenarios(CheckSectionDifferences:=False, CheckTimeDifferences:=False)
        End Select


        ' Item1 is the main title and Item2 the X title. Item3 is used only as the Y title in the
        ' system curve branch; standard graphs build their Y titles from the parameters.
        Dim Titles = GetGraphMainTitleAndAxesTitles(Instruction)


        ' Every graph type other than the two system curve types must arrive as an
        ' AFTGraphInstruction_Standard for this cast.
        If Instruction.GraphType <> GraphTypeEnum.PumpVsSystemCurve And Instruction.GraphType <> GraphTypeEnum.SlurrySystemCurve Then
            Dim StandardInstruction = DirectCast(Instruction, AFTGraphInstruction_Standard)

            ' Makes sure the current scenario is always a key of the range dictionary, because
            ' those keys drive the scenario loops below; its range is requested in seconds.
            If Not StandardInstruction.TimeStepRangeByScenario.ContainsKey(ScenarioMgr.CurrentNumber) Then
                StandardInstruction.TimeStepRangeByScenario.Add(ScenarioMgr.CurrentNumber, FORMGraphData.GetTimeStepRangeForScenario(ScenarioMgr.CurrentNumber, "seconds", True))
            End If

            'Standard Graph
            'Make an AFTGraphData object for each Parameter
            For Each Param In StandardInstruction.Parameters
                ' Cleared once per parameter, before any of that parameter's design alert series
                ' are built.
                DesignAlertNamePlotted.Clear()
                Dim NewGraphData As AFTGraphData
                ' Animation mode None gets a plain AFTGraphData. Any other mode gets an
                ' AFTAnimatedGraphData, which later receives static and time-step series.
                If StandardInstruction.AnimateMode = AFTGraphInstruction_Standard.AnimationMode.None Then
                    NewGraphData = New AFTGraphData
                Else
                    NewGraphData = New AFTAnimatedGraphData
                End If

                ' A failure for one parameter is logged and the output files are closed, then the
                ' loop goes on, so only that parameter's graph is lost.
                Try


                    '==========AFTGraphSeries creation. Data cleanup.==========
                    'For each scenario, Build just a list of series for this param for the current scenario
                    For Each ScenarioIDX In StandardInstruction.TimeStepRangeByScenario.Keys
                        ' Scenarios no longer in ScenarioIDXsExisting are skipped, including those
                        ' removed by PathSatisfiesAllStations during an earlier parameter.
                        If Not FORMGraph.ScenarioIDXsExisting.Contains(ScenarioIDX) Then Continue For

                        ' Any open output files are closed before this scenario's transient output
                        ' file is opened, so the series calls below run with only this scenario's
                        ' file open.
                        CloseMSOutputFiles()
                        TransOutFile.OpenFile(False, ScenarioIDX, False, False)
                        ' PathSatisfiesAllStations runs only when the parameter requires all
                        ' stations. When the current scenario fails, the function returns at once;
                        ' other failing scenarios are skipped and the file is closed. The
                        ' scenario-text flag passed below is True whenever more than one scenario
                        ' is in the range.
                        If ParamRequiresAllStations(Instruction, Param) AndAlso Not PathSatisfiesAllStations(StandardInstruction, ScenarioIDX) Then
                            TransOutFile.CloseFile(False)
                            If ScenarioIDX = ScenarioMgr.CurrentNumber Then
                                Return GraphData
                            End If
                        Else
                            'Run GetSeries for parent parameters
                            NewGraphData.Series.AddRange(GetAllStandardGraphSeriesForScenario(Instruction, Param, ScenarioIDX, 1, StandardInstruction.TimeStepRangeByScenario.Keys.Count > 1))

                            'Run GetSeries for linked parameters
                            For Each LinkedParam In Param.LinkedParameters
                                ' A linked parameter shares axis 1 only when CombineAxes accepts
                                ' both IDs; otherwise it is drawn against axis 2.
                                Dim YAxisNum = If(CombineAxes(Instruction, Param.ParameterID, LinkedParam.ParameterID), 1, 2)
                                NewGraphData.Series.AddRange(GetAllStandardGraphSeriesForScenario(Instruction, LinkedParam, ScenarioIDX, YAxisNum, StandardInstruction.TimeStepRangeByScenario.Keys.Count > 1))
                            Next

                            ' Closed only after both the parent and the linked series have been
                            ' built for this scenario.
                            TransOutFile.CloseFile(False)
                        End If
                    Next

                    '==========Design Alert Series Parameters GTOveride ==========
                    If Param.ShowDesignAlerts AndAlso NewGraphData.Series.Count > 0 Then
                        'Find the first series in NewGraphData.Series that has X data
                        Dim SeriesWithLongestXData As List(Of Single)
                        ' The X data of the first series with any points becomes the x range for
                        ' the design alert series built below.
                        For Each Srs In NewGraphData.Series
                            If Srs.XData.Count > 0 Then
                                SeriesWithLongestXData = Srs.XData
                                Exit For
                            End If
                        Next
                        ' Profile graphs build alerts once per path group, so each path gets its
                        ' own alert series; other graphs pass an empty group name. Alerts for
                        ' linked parameters go on axis 2 here.
                        If Instruction.GraphType = GraphTypeEnum.Profile Then
                            For Each ProfilePathGroupName In StandardInstruction.ProfilePlotFlowPathByGroupName.Keys
                                NewGraphData.Series.AddRange(BuildAllDesignAlertSeriesForParam(Instruction, Param, SeriesWithLongestXData, 1, ProfilePathGroupName))
                                For Each LinkedParam In Param.LinkedParameters
                                    NewGraphData.Series.AddRange(BuildAllDesignAlertSeriesForParam(Instruction, LinkedParam, SeriesWithLongestXData, 2, ProfilePathGroupName))
                                Next
                            Next
                        Else
                            NewGraphData.Series.AddRange(BuildAllDesignAlertSeriesForParam(Instruction, Param, SeriesWithLongestXData, 1, ""))
                            For Each LinkedParam In Param.LinkedParameters
                                NewGraphData.Series.AddRange(BuildAllDesignAlertSeriesForParam(Instruction, LinkedParam, SeriesWithLongestXData, 2, ""))
                            Next
                        End If

                    End If


                    '==========Set parameters for GraphData object==========
                    NewGraphData.GraphInstruction = Instruction
                    ' Copied from the parameter so every AFTGraphData built for it carries that
                    ' parameter's format index.
                    NewGraphData.FormatIndex = Param.FormatIndex
                    NewGraphData.JunctionLabelInfo = JunctionLabels
                    If TypeOf NewGraphData Is AFTAnimatedGraphData Then
                        'ADD THE STATIC SERIES HERE.
                        'Static series are things which overide all other series but do not change with timestep.
                        'These are all the design alert series and any other series you don't want to change with the timestep/scenario.
                        Dim AnimateNewGraphData = DirectCast(NewGraphData, AFTAnimatedGraphData)
                        ' At this point Series holds every scenario series and design alert series
                        ' for this parameter. Copying them into StaticSeries keeps them on every
                        ' frame; for example, two scenarios with one profile series each plus one
                        ' alert series give three static series.
                        AnimateNewGraphData.StaticSeries.AddRange(AnimateNewGraphData.Series)
                        AnimateNewGraphData.ParameterInfo = Param

                        ' Every existing scenario adds its time step 0 series under the single key
                        ' 0, each tagged with its scenario. For example, scenarios 0 and 2 that
                        ' both still exist leave SeriesByTimestep(0) holding series with
                        ' ScenarioIndex 0 and 2.
                        For Each TSIDX In StandardInstruction.TimeStepRangeByScenario.Keys
                            If Not FORMGraph.ScenarioIDXsExisting.Contains(TSIDX) Then Continue For
                            ' The key 0 list is created only by the first scenario; the scenarios
                            ' after it append to it.
                            If Not (AnimateNewGraphData.SeriesByTimestep.ContainsKey(0)) Then
                                AnimateNewGraphData.SeriesByTimestep.Add(0, New List(Of AFTSeries))
                            End If
                            Dim SrsList As New List(Of AFTSeries)
                            SrsList.AddRange(BuildProfileSeriesForScenarioAtTimeStep(DirectCast(NewGraphData, AFTAnimatedGraphData), TSIDX, 0, True))
                            For Each Srs In SrsList
                                Srs.ScenarioIndex = TSIDX
                            Next
                            AnimateNewGraphData.SeriesByTimestep(0).AddRange(SrsList)

                        Next

                    End If

                    '==========Set Axis Labels==========
                    NewGraphData.Title = Titles.Item1
                    NewGraphData.XTitle = Titles.Item2
                    ' The first Y title is the parameter name, followed by its display unit in
                    ' parentheses when the parameter has units.
                    NewGraphData.YTitles.Add(Param.ParameterName & If(UnitsExist(Param.YUnits), " " & AddParen(GetCustomDisplayUnit(Param.YUnitFamily, Param.YUnits), False), ""))

                    For Each LinkedParam In Param.LinkedParameters
                        ' A linked parameter on its own axis gets its own title. A combined one
                        ' rewrites the first title as "Parent/Linked" with the parent's units:
                        ' with linked B and C both combined under A, the title becomes "A/B (u)"
                        ' and then "A/C (u)".
                        Dim YAxisNum = If(CombineAxes(Instruction, Param.ParameterID, LinkedParam.ParameterID), 1, 2)
                        If YAxisNum = 2 Then
                            NewGraphData.YTitles.Add(LinkedParam.ParameterName & If(UnitsExist(LinkedParam.YUnits), " " & AddParen(GetCustomDisplayUnit(LinkedParam.YUnitFamily, LinkedParam.YUnits), False), ""))
                        Else
                            NewGraphData.YTitles(0) = Param.ParameterName & "/" & LinkedParam.ParameterName & If(UnitsExist(Param.YUnits), " " & AddParen(GetCustomDisplayUnit(Param.YUnitFamily, Param.YUnits), False), "")
                        End If

                    Next

                    '==========Add axis data to GraphData object==========
                    If NewGraphData.Series.Count <> 0 Then GraphData.Add(NewGraphData)

                Catch ex As Exception
                    ' Any series already added to NewGraphData for this parameter are dropped,
                    ' because the object is never added to GraphData.
                    WriteLog(ex)
                    CloseMSOutputFiles()
                End Try

            Next


        Else

            'System Curve Graph
            FORMGraph.RunningSolverForSystemCurve = True
            ' System curve graphs always produce exactly one AFTGraphData, even when no curve
            ' series were added to it.
            Dim NewGraphData As New AFTGraphData

            Dim SystemCurveAFTInstruction As AFTGraphInstruction_PumpvSystem = DirectCast(Instruction, AFTGraphInstruction_PumpvSystem)

            Try
                If Instruction.GraphType <> GraphTypeEnum.SlurrySystemCurve Then


                    ' CurveSet is used only in the multi-pump branch to decide whether the
                    ' composite curves are shown; a Nothing value counts there as not shown.
                    Dim CurveSet As AFTGraphInstruction_PumpvSystem.PumpSystemCurveSeriesSet = SystemCurveAFTInstruction.GetCompositeCurveSetAndDetach



                    ' Interstage bleed builds all its curves in one call. Otherwise, exactly one
                    ' pump curve set means the single-pump path, and any other count means the
                    ' multi-pump path.
                    If SystemCurveAFTInstruction.PumpSysCurveType = AFTGraphInstruction_PumpvSystem.PumpSystemCurveTypeEnum.InterstageBleed Then
                        'Interstage Bleed
                        NewGraphData.Series.AddRange(BuildPvSSeries_Interstage_AllCurves(SystemCurveAFTInstruction))
                    Else
                        If SystemCurveAFTInstruction.PumpCurveSetByTag.Count = 1 Then
                            'Single Pump
                            Dim PumpTag = SystemCurveAFTInstruction.GetFirstCurveSetPumpTag

                            NewGraphData.Series.AddRange(BuildPvSSeries_SinglePump_SystemCurve(Instruction, PumpTag))
                            NewGraphData.Series.AddRange(BuildPvSSeries_SinglePump_PumpCurve(Instruction, PumpTag))

                            If SystemCurveAFTInstruction.ShowEfficiencyCurves Then
                                NewGraphData.Series.AddRange(BuildPvSSeries_SinglePump_PumpEfficiencyCurve(SystemCurveAFTInstruction, PumpTag))
                            End If
                        Else
                            'Multi Pump
                            Dim ShowCorrectedCompositeCurve As Boolean = Not CurveSet Is Nothing AndAlso CurveSet.ShowCorrected
                            ' The corrected composite curve is shown when the curve set asks for
                            ' corrected curves; the catalog composite curve is shown when it asks
                            ' for the catalog or the curve.
                            Dim ShowCatalogCompositeCurve As Boolean = Not CurveSet Is Nothing AndAlso (CurveSet.ShowCatalog Or CurveSet.ShowCurve)

                            'Draw the Composite System and Pump Curve
                            NewGraphData.Series.AddRange(BuildPvSSeries_MultiPump_SystemCurve(Instruction, ShowCorrectedCompositeCurve))
                            NewGraphData.Series.AddRange(BuildPvSSeries_MultiPump_CompositePumpCurve(Instruction, ShowCatalogCompositeCurve, ShowCorrectedCompositeCurve))

                            'Draw Corrected Individual Pump Curves (the individual catalog pump curves behind the electronic pump curve)
                            ShowCorrectedCompositeCurve = False
                            ' Both flags are reused for the individual pump curves. They are
                            ' reset, then set from AreAnyIndividualPumpsShown(True) for corrected
                            ' and AreAnyIndividualPumpsShown(False) for catalog.
                            ShowCatalogCompositeCurve = False
                            If SystemCurveAFTInstruction.AreAnyIndividualPumpsShown(True) Then ShowCorrectedCompositeCurve = True
                            If SystemCurveAFTInstruction.AreAnyIndividualPumpsShown(False) Then ShowCatalogCompositeCurve = True
                            If ShowCatalogCompositeCurve Or ShowCorrectedCompositeCurve Then
                                NewGraphData.Series.AddRange(BuildPvSSeries_MultiPump_PumpCurve(DirectCast(Instruction, AFTGraphInstruction_PumpvSystem), ShowCorrectedCompositeCurve, ShowCatalogCompositeCurve, Graph.AORPORProcessor.PumpSpeedEnum.None))
                            End If

                            ' Full speed and minimum speed curves reuse the same corrected and
                            ' catalog flags as the individual curves; only the speed argument
                            ' selects the variant.
                            If SystemCurveAFTInstruction.AreAnyFullSpeedPumpsShown Then
                                NewGraphData.Series.AddRange(BuildPvSSeries_MultiPump_PumpCurve(DirectCast(Instruction, AFTGraphInstruction_PumpvSystem), ShowCorrectedCompositeCurve, ShowCatalogCompositeCurve, Graph.AORPORProcessor.PumpSpeedEnum.FullSpeed))
                            End If

                            If SystemCurveAFTInstruction.AreAnyMinSpeedPumpsShown Then
                                NewGraphData.Series.AddRange(BuildPvSSeries_MultiPump_PumpCurve(DirectCast(Instruction, AFTGraphInstruction_PumpvSystem), ShowCorrectedCompositeCurve, ShowCatalogCompositeCurve, Graph.AORPORProcessor.PumpSpeedEnum.MinSpeed))
                            End If


                            If SystemCurveAFTInstruction.ShowEfficiencyCurves Then
                                NewGraphData.Series.AddRange(BuildPvSSeries_MultiPump_EfficiencyCurve(SystemCurveAFTInstruction))
                            End If

                        End If
                    End If
                Else
                    ' Slurry curves are added only when SSLEnabled is set and the slurry access
                    ' mode is settling. Otherwise the graph data is still added, but with no
                    ' series.
                    If SSLEnabled And FORMMDI.SlurryModulesAccess = slurrymodulesAccessEnum.slurrymodulesSettling Then
                        NewGraphData.Series.AddRange(BuildPvSSeries_Slurry_AllCurves(SystemCurveAFTInstruction))
                    End If

                End If
                '==========Set parameters for GraphData object==========
                NewGraphData.GraphInstruction = SystemCurveAFTInstruction

                '==========Set Axis Labels==========
                NewGraphData.Title = Titles.Item1
                NewGraphData.XTitle = Titles.Item2
                NewGraphData.YTitles.Add(Titles.Item3)

                ' A second Y title for efficiency is added only when efficiency curves are shown,
                ' and its text goes through the language lookup.
                If SystemCurveAFTInstruction.ShowEfficiencyCurves Then
                    NewGraphData.YTitles.Add(LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "Efficiency " & AddParen(GetCustomDisplayUnit("Percent"), False), "", "", "", "", "", ""))
                End If

                '==========Add axis data to GraphData object==========
                GraphData.Add(NewGraphData)
            Catch ex As Exception
                WriteLog(ex)
            End Try
            ' The flag is reset after the Try block, and because the Catch swallows the exception,
            ' it is also cleared when building the curves fails.
            FORMGraph.RunningSolverForSystemCurve = False
        End If


        ' For standard graphs this is the list of parameters that produced series; for system
        ' curve graphs it is the single entry.
        Return GraphData

    End Function


    ''' <summary>
    ''' Only profile graphs can return True. Output animation mode returns True. In any other mode,
    ''' steady analysis returns False; otherwise the result is True when the parent or any linked
    ''' parameter has an ID from 1 to 4 and the parent's ShowSteadyState flag is set.
    ''' </summary>
    Private Function ParamRequiresAllStations(ByVal Instruction As AFTGraphInstruction, Param As AFTGraphParameterInfo) As Boolean
        Dim StandardInstruction As AFTGraphInstruction_Standard = DirectCast(Instruction, AFTGraphInstruction_Standard)

        'Profile Paths
        If Instruction.GraphType = GraphTypeEnum.Profile Then
            If StandardInstruction.AnimateMode = AFTGraphFunctions.AFTGraphInstruction_Standard.AnimationMode.Output Then
                If Not StandardInstruction.AnimateMode = AFTGraphFunctions.AFTGraphInstruction_Standard.AnimationMode.Solver Then
                    Return True
                End If
            Else
                If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeSteady Then
                    Return False
                ElseIf Param.ParameterID = 2 Or
                       Param.ParameterID = 1 Or
                       Param.ParameterID = 3 Or
                       Param.ParameterID = 4 Then
                    If Param.ShowSteadyState Then Return True
                End If
                For Each LinkedParam In Param.LinkedParameters
                    If LinkedParam.ParameterID = 2 Or
                       LinkedParam.ParameterID = 1 Or
                       LinkedParam.ParameterID = 3 Or
                       LinkedParam.ParameterID = 4 Then
                        If Param.ShowSteadyState Then Return True
                    End If

                Next
            End If
        End If
        Return False
    End Function
    ''' <summary>
    ''' Checks every pipe of every profile path group against this scenario's output file and stops
    ''' at the first pipe that fails, so each call adds at most one error message. A failing
    ''' scenario is removed from ScenarioIDXsExisting, which makes later scenario loops skip it.
    ''' </summary>
    Private Function PathSatisfiesAllStations(ByVal StandardInstruction As AFTGraphInstruction_Standard, ByVal ScenarioIndex As Integer) As Boolean
        For Each PathGroupName In StandardInstruction.ProfilePlotFlowPathByGroupName.Keys
            For Each PipeIdx In StandardInstruction.ProfilePlotFlowPathByGroupName.Item(PathGroupName).PipeIndices
                Dim OutFileIdx = TransOutFile.GetObjIndexFromTag(TransObjTypeEnum.TransObjTypePipe, PipeObj(PipeIdx).Number, 0)
                ' In Output animation mode, every pipe's output type must be reportMediumDistance.
                If TransOutFile.PipeTransWHOutType(OutFileIdx) <> InternalReportFileType.reportMediumDistance And StandardInstruction.AnimateMode = AFTGraphFunctions.AFTGraphInstruction_Standard.AnimationMode.Output Then
                    FORMGraph.ScenarioIDXsExisting.Remove(ScenarioIndex)
                    FORMGraph.ErrorMessages.Add("The path for scenario " & ScenarioMgr.Scenario(ScenarioIndex).Name & " cannot be plotted because at least one selected pipe has incomplete Output File information." & vbCrLf & "To change the Output Stations for these pipes, go to Analysis Setup -> Pipe Sectioning and Output -> Output Pipe Stations.")
                    Return False
                End If
                Dim AppNum = ""
                ' For app number 9, output types other than repAtBuilt and reportLeastDistance
                ' fail, unless the scenario is the current one and the pipe has one length
                ' segment.
                If GetAppNumber(AppNum) = 9 And
                        TransOutFile.PipeTransWHOutType(OutFileIdx) <> InternalReportFileType.repAtBuilt _
                    And TransOutFile.PipeTransWHOutType(OutFileIdx) <> InternalReportFileType.reportLeastDistance _
                    Then
                    ' For example, a single-segment pipe passes in the current scenario, but the
                    ' same pipe fails in any other scenario.
                    If Not (ScenarioMgr.CurrentNumber = ScenarioIndex And PipeObj(PipeIdx).NumLengthSegments = 1) Then
                        FORMGraph.ScenarioIDXsExisting.Remove(ScenarioIndex)
                        FORMGraph.ErrorMessages.Add("The path for scenario " & ScenarioMgr.Scenario(ScenarioIndex).Name & " cannot be plotted because at least one selected pipe has incomplete Output File information." & vbCrLf & "To change the Output Stations for these pipes, go to Analysis Setup -> Pipe Sectioning and Output -> Output Pipe Stations.")
                        Return False
                    End If
                End If
            Next
        Next
        Return True
    End Function

    ''' <summary>
    ''' Dispatches on graph type; any type not listed returns an empty list. Profile graphs are
    ''' built once per path group and their series are merged into one list.
    ''' </summary>
    Public Function GetAllStandardGraphSeriesForScenario(ByVal Instruction As AFTGraphInstruction_Standard, ByVal ParamInfo As AFTGraphParameterInfo, ByVal ScenarioIndex As Integer, ByVal YAxisNum As Integer, ByVal AddScenarioText As Boolean) As List(Of AFTSeries)
        Dim AllGraphSeries As New List(Of AFTSeries)

        Select Case Instruction.GraphType
            Case GraphTypeEnum.TransientPipe
                AllGraphSeries.AddRange(BuildAllTransientPipeSeriesForScenario(Instruction, ParamInfo, ScenarioIndex, YAxisNum, AddScenarioText))

            Case GraphTypeEnum.TransientJct
                AllGraphSeries.AddRange(BuildAllTransientJunctionSeriesForScenario(Instruction, ParamInfo, ScenarioIndex, YAxisNum, AddScenarioText))

            Case GraphTypeEnum.Profile
                For Each ProfilePath In Instruction.ProfilePlotFlowPathByGroupName.Keys
                    AllGraphSeries.AddRange(BuildAllProfileSeriesForScenario(Instruction, ParamInfo, ScenarioIndex, YAxisNum, AddScenarioText, ProfilePath, -1))
                Next
            Case GraphTypeEnum.Forces
                AllGraphSeries.AddRange(BuildAllForceSeriesForScenario(Instruction, ParamInfo, ScenarioIndex, YAxisNum, AddScenarioText))
            Case GraphTypeEnum.TransientXTS
                AllGraphSeries.AddRange(BuildAllTransientXTSSeriesForScenario(Instruction, ParamInfo, ScenarioIndex, YAxisNum, AddScenarioText))
        End Select

        ' Every returned series is stamped with its scenario index, including series that came
        ' from more than one path group.
        For Each Series In AllGraphSeries
            Series.ScenarioIndex = ScenarioIndex
        Next

        Return AllGraphSeries
    End Function


    ''' <summary>
    ''' Returns True only when both IDs are in the list for the current graph type and app.
    ''' Transient pipe graphs use {3, 15, 4}. Profile graphs use {0, 1, 3} for app 1, or for app 9
    ''' in a steady analysis, and {3, 15, 4} for app 9 in a transient WH analysis. For example,
    ''' parent 3 with linked 15 on a transient pipe graph shares axis 1, while parent 3 with linked
    ''' 0 goes to axis 2.
    ''' </summary>
    Private Function CombineAxes(ByVal Instruction As AFTGraphInstruction_Standard, ByVal ParentParamID As Integer, ByVal LinkParamID As Integer) As Boolean
        Dim CombineAxesList As New List(Of Integer)
        If Instruction.GraphType = GraphTypeEnum.TransientPipe Then
            CombineAxesList.AddRange({3, 15, 4})
            Return CombineAxesList.Contains(ParentParamID) And CombineAxesList.Contains(LinkParamID)
        ElseIf Instruction.GraphType = GraphTypeEnum.Profile Then
            If GetAppNumber() = 1 Or
               (GetAppNumber() = 9 And FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeSteady) Then
                CombineAxesList.AddRange({0, 1, 3})
                Return CombineAxesList.Contains(ParentParamID) And CombineAxesList.Contains(LinkParamID)

            ElseIf GetAppNumber() = 9 And FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH Then
                CombineAxesList.AddRange({3, 15, 4})
                Return CombineAxesList.Contains(ParentParamID) And CombineAxesList.Contains(LinkParamID)
            End If

        End If
        ' Every other graph type, app and analysis combination keeps linked parameters on their
        ' own axis.
        Return False
    End Function


#End Region

End Module

' Builds the chart series for a profile plot of one parameter against distance along a named
' flow-path group, for one scenario. It walks the group's pipes in order and places each computed
' point at a cumulative X distance, flipping the pipe when its end, not its start, touches the
' current junction. At each point it reads one value per requested kind: max, min and steady
' state, or a single animation kind when a time step is given. Gauge pressure values are converted
' from psia using an ambient pressure. When the current scenario is drawn outside animation, it
' also records each junction's distance and point count in the module-level JunctionLabels table.
' The collected data is then wrapped in named AFTSeries, and a separate helper converts a single
' psia value to the requested pressure units.
Option Strict Off
Option Explicit On
Imports System.Windows.Forms
Imports DevExpress.XtraCharts
Imports Northwoods.Go
Imports Northwoods.Go.Draw
Imports C1.C1Report
Imports System.Drawing
Imports System.Design
Imports DevExpress.XtraEditors
Imports DevExpress.XtraVerticalGrid.Rows
Imports DevExpress.XtraVerticalGrid
Imports ImpLib.Language
Imports DevExpress.XtraSpreadsheet

Partial Module AFTGraphFunctions

#Region "Member Variables"

    'Hash Table containing data for all junctions in a pipeline with key of junction index. 
    'Used to calculate the junction locations with proper X axis position on the Profile Plot graph,
    'Considering how the pipes are faced and optional zoom window.

#End Region

#Region "Building AFT Series"

    ''' <summary>
    ''' This checks the group name or flow path group along with the animation instruction
    ''' to see what kind of plot needs to be created by the graph function. Animations
    ''' take priority over all other graph types.
    ''' </summary>
    ''' <param name="Instruction"></param>
    ''' <param name="ParamInfo"></param>
    ''' <param name="scenarioIndex"></param>
    ''' <param name="YAxisNum"></param>
    ''' <param name="addScenarioText"></param>
    ''' <param name="GroupName"></param>
    ''' <param name="TimeStep"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function BuildAllProfileSeriesForScenario(ByVal Instruction As AFTGraphInstruction_Standard,
                                                     ByVal ParamInfo As AFTGraphParameterInfo,
                                                     ByVal scenarioIndex As Integer,
                                                     ByVal YAxisNum As Integer,
                                                     ByVal addScenarioText As Boolean,
                                                     ByVal GroupName As String,
                                                     Optional ByVal TimeStep As Integer = -1) _
    As List(Of AFTSeries)

        ' Only filled after the pipe walk, so the early return inside the walk hands back an empty
        ' list.
        Dim Series As New List(Of AFTSeries)

        ' Identity scaling (factor 1, offset 0) unless the next call changes it; xfactor turns
        ' lengths read in feet into the graph's X units.
        Dim offset As Single = 0
        Dim factor As Single = 1
        Dim xfactor As Single = Convert_From_Feet(ParamInfo.XUnits)
        Dim YUnits As String = ParamInfo.YUnits

        ' The factor, offset and Y units prepared here feed every GetProfileParamValuePair call
        ' for the main values.
        GetProfileParameterConversionFactorAndOffset(ParamInfo.ParameterID, factor, offset, YUnits)

        ' One raw X/Y bucket per value kind; the keys decide which values are read at each point
        ' and which series are built at the end.
        Dim srcData As New Dictionary(Of paramValEnum, AFTGraphFunctions.ProfileSeriesRawData)

        ' A negative TimeStep (the default -1) means a static plot with max, min and steady-state
        ' buckets; otherwise only one animation bucket is made, chosen by AnimateMode.
        If TimeStep < 0 Then
            srcData.Add(paramValEnum.paramValMax, New ProfileSeriesRawData())
            srcData.Add(paramValEnum.paramValMin, New ProfileSeriesRawData())
            srcData.Add(paramValEnum.paramValSteadyState, New ProfileSeriesRawData())
        Else
            If Instruction.AnimateMode = AFTGraphInstruction_Standard.AnimationMode.Output Then
                srcData.Add(paramValEnum.paramValAnimateOutfile, New ProfileSeriesRawData())
            Else
                srcData.Add(paramValEnum.paramValAnimateSolver, New ProfileSeriesRawData())
            End If
        End If

        ' Prepare the junction label data
        If (TimeStep < 0) And scenarioIndex = ScenarioMgr.CurrentNumber Then
            ' Only do it once right after creating a new Junction Labels list when drawing the current scenario.
            JunctionLabels = New Hashtable()

        End If
        ' jctCount indexes JctIndices so that entry jctCount is the current pipe's starting
        ' junction and jctCount + 1 its far junction; junctionLabelDistance is the X reached at
        ' the end of the pipes done so far.
        Dim totalNumPoints As Integer = 0
        Dim jctCount As Integer = 0
        Dim junctionLabelDistance As Single = 0
        ' For app number 6, or app 20 in a steady analysis, the walk is skipped, so every bucket
        ' stays empty and the series below are built with no points.
        If Not (GetAppNumber() = 6) And Not (GetAppNumber() = 20 And FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeSteady) Then


            '==================================================================================================
            ' XTS PLOT: Draw profile based on pipes rather than flow path group - assumes that pipe is drawn
            ' NOTE:  for XTS there are no restrictions for what is accepted in the Flow Path Box of the Graph builder! 
            '==================================================================================================

            For Each PipeNumIndex As Integer In Instruction.ProfilePlotFlowPathByGroupName(GroupName).PipeIndices
                ' The pipe's number is mapped to its index in the transient output file; a result
                ' of 0 means it was not found there, and the method stops.
                Dim Number As Integer = PipeObj(PipeNumIndex).Number
                Dim PipeIndex As Integer = TransOutFile.GetObjIndexFromTag(TransObjTypeEnum.TransObjTypePipe, Number, 0)
                If PipeIndex = 0 Then Return Series
                ' Total length is read in feet from the output file and scaled, e.g. 100 ft times
                ' an xfactor of 1 gives 100.
                Dim PipeLength As Single = xfactor * TransOutFile.GetPipeInputValue(PipeIndex, TransientOutputFile.PipeInputDataEnum.pipeinputLenTotFeet, 0)

                ' Segment count comes from the output file in multi-scenario mode
                ' (addScenarioText) and from the in-memory pipe otherwise; other cases use 1 for
                ' steady runs or the file's compute sections, and numSegments + 1 points are
                ' emitted per pipe.
                Dim numSegments As Integer
                If (GetAppNumber() = 1 OrElse (GetAppNumber() = 9 And PipeObj(PipeNumIndex).NumLengthSegments > 1 And FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeSteady)) Then
                    If (addScenarioText) Then
                        numSegments = CInt(TransOutFile.GetPipeInputValue(PipeIndex, TransientOutputFile.PipeInputDataEnum.pipeinputNumLenSegs, 0))
                    Else
                        numSegments = PipeObj(PipeNumIndex).NumLengthSegments
                    End If
                Else
                    If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeSteady Then
                        numSegments = 1
                    Else
                        numSegments = TransOutFile.PipeNumComputeSec(PipeIndex)
                    End If
                End If
                ' FindPipeEndpoint reports which end of this pipe meets the current junction; 1
                ' means its start, so the pipe is walked forward.
                Dim pipeEnd As Integer = FindPipeEndpoint(PipeNumIndex, Instruction.ProfilePlotFlowPathByGroupName(GroupName).JctIndices(jctCount))
                ' Uniform spacing: a 100 ft pipe with 4 segments gives stations at 0, 25, 50, 75
                ' and 100 beyond the pipe's start offset.
                Dim deltaD As Single = PipeLength / numSegments
                For pointIndex As Integer = 0 To numSegments
                    Dim pointIndex2 As Integer

                    If (GetAppNumber() = 6) Then deltaD = TransOutFile.GetAxPointSingleValue(PipeInternalParameters.PIPE_INTERNAL_X, PipeIndex, pointIndex, 0, TimeStep, ParamInfo.XUnits, False)


                    ' pointIndex2 is the station index in the pipe's own direction; on a reversed
                    ' pipe with 4 segments, pointIndex 1 reads station 3.
                    If pipeEnd = 1 Then ' start is a junction
                        pointIndex2 = pointIndex
                    Else ' end is a Junction
                        pointIndex2 = numSegments - pointIndex
                    End If

                    ' Only the last point adds the full pipe length to the running distance, so
                    ' earlier points use the pipe's start offset and the next pipe starts from
                    ' this pipe's end.
                    Dim distanceFromStart As Single
                    If (pointIndex = numSegments) Then
                        junctionLabelDistance += PipeLength
                        distanceFromStart = junctionLabelDistance
                    Else
                        If GetAppNumber() = 6 Then
                            distanceFromStart = deltaD + junctionLabelDistance
                        ElseIf PipeObj(PipeNumIndex).NumLengthSegments > 1 AndAlso FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeSteady Then
                            ' Steady pipes with several segments use the cumulative segment
                            ' lengths, which need not be equal; a reversed pipe measures from its
                            ' far end, e.g. total 100 and cumulative 80 to station 3 places that
                            ' point 20 from the junction.
                            If (pipeEnd = 1) Then   ' Start is junction
                                If (addScenarioText) Then   ' if multi scenario - use In file data
                                    distanceFromStart = junctionLabelDistance + TransOutFile.GetPipeCumLengthToSeg(PipeIndex, pointIndex2) * xfactor
                                Else
                                    distanceFromStart = junctionLabelDistance + PipeObj(PipeNumIndex).LengthCumulative(pointIndex2) * xfactor
                                End If
                            Else    ' End is junction
                                If (addScenarioText) Then   ' if multi scenario - use In file data
                                    distanceFromStart = junctionLabelDistance + (TransOutFile.GetPipeInputValue(PipeIndex, TransientOutputFile.PipeInputDataEnum.pipeinputLenTotFeet, 0) - TransOutFile.GetPipeCumLengthToSeg(PipeIndex, pointIndex2)) * xfactor
                                Else
                                    distanceFromStart = junctionLabelDistance + (PipeObj(PipeNumIndex).LengthTotalFeet - PipeObj(PipeNumIndex).LengthCumulative(pointIndex2)) * xfactor
                                End If
                            End If
                        Else
                            ' Uniform spacing along the pipe from its start offset.
                            distanceFromStart = junctionLabelDistance + pointIndex * deltaD
                        End If
                    End If
                    ' Every bucket gets a value at this same X; the pair's Item2 is a second value
                    ' at that X when it is not NaN.
                    For Each paramKey As paramValEnum In srcData.Keys()

                        Dim valuePair As Tuple(Of Single, Single) = GetProfileParamValuePair(paramKey, ParamInfo.ParameterID, offset, factor, PipeIndex, PipeNumIndex, Number, pointIndex2, numSegments, Not (addScenarioText), TimeStep)

                        ' Only parameter IDs 5 and 6 in steady or XTS analyses, and IDs 1 and 2
                        ' otherwise, take the gauge conversion below.
                        Dim shouldReset As Boolean = False
                        If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeSteady Or FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientXTS Then
                            If ParamInfo.ParameterID = 5 Or ParamInfo.ParameterID = 6 Then shouldReset = True

                        Else
                            If ParamInfo.ParameterID = 1 Or ParamInfo.ParameterID = 2 Then shouldReset = True
                        End If
                        If shouldReset Then
                            ' For non-absolute units the value is converted from psia using an
                            ' ambient pressure, and Item2 is set to NaN, so any second value at
                            ' this point is dropped.
                            If Not Units_Mod.IsPressAbsolute(ParamInfo.YUnits) Then

                                Dim pAmb As Single
                                ' Constant ambient pressure comes from the output file in
                                ' multi-scenario mode, else from the system data; otherwise a
                                ' pressure parameter at the same station is read without scaling
                                ' (offset 0, factor 1) and ambient is derived from it.
                                If (ComponentData.SystemData.AmbientPressureVariation = AmbientPressureVariationEnum.ConstantPressure) Then   ' Pressure is constant through the system
                                    If (addScenarioText) Then
                                        pAmb = TransOutFile.GetPAmbientTransValue(0)
                                    Else
                                        pAmb = ComponentData.SystemData.PAmbientPSIA
                                    End If
                                Else    ' Pressure changes through the system, but its always in psia
                                    Dim value As Single
                                    Dim pressureParamID As Integer
                                    If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeSteady Or FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientXTS Then
                                        pressureParamID = 1
                                    Else
                                        pressureParamID = 15
                                    End If
                                    value = GetProfileParamValuePair(paramKey, pressureParamID, 0, 1, PipeIndex, PipeNumIndex, Number, pointIndex2, numSegments, Not (addScenarioText), TimeStep).Item1
                                    If (addScenarioText) Then
                                        pAmb = TransOutFile.GetPAmbientTransValue(value) ' Pressure data is read from the transient output file
                                    Else
                                        pAmb = GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, value, 0)
                                    End If
                                End If
                                valuePair = Tuple.Create(Of Single, Single)(Units_Mod.ConvertPressure(valuePair.Item1,
                                                           "psia",
                                                                ParamInfo.YUnits,
                                                                pAmb), Single.NaN)
                            End If

                        End If


                        ' X is added alongside each Y, including the optional second value, so
                        ' XData and YData stay the same length and a second value draws a vertical
                        ' step at one X.
                        srcData(paramKey).XData.Add(distanceFromStart)
                        srcData(paramKey).YData.Add(valuePair.Item1)
                        If Not Single.IsNaN(valuePair.Item2) Then
                            srcData(paramKey).XData.Add(distanceFromStart)
                            srcData(paramKey).YData.Add(valuePair.Item2)
                        End If

                    Next
                    ' Counts stations once each, not per bucket; a shared junction is counted
                    ' twice, as the last point of one pipe and the first of the next.
                    totalNumPoints += 1
                Next
                ' Special code when drawing the current scenario, not Multi-Scenario mode
                If (TimeStep < 0) And scenarioIndex = ScenarioMgr.CurrentNumber Then
                    ' The first pipe also adds its start junction at distance 0 with 0 points;
                    ' each pipe adds its far junction at the running distance and point count, and
                    ' a junction seen before keeps its first entry.
                    Dim nextJunction As JunctionLabelData
                    ' When looping through the first pipe, identify the first junxtion label as the start junction
                    ' Otherwise, identify the junction label as the end junction of the pipe
                    If JunctionLabels.Count = 0 Then
                        nextJunction = New JunctionLabelData(CStr(Instruction.ProfilePlotFlowPathByGroupName(GroupName).JctIndices(jctCount)),
                                                             0, 0, 0)
                        If JunctionLabels.ContainsKey(nextJunction.JctIndex) Then
                            ' Don't add another start junction - Look for graph error or open ended pipe
                        Else
                            ' Add a start junction
                            JunctionLabels.Add(nextJunction.JctIndex, nextJunction)
                        End If
                    End If
                    nextJunction = New JunctionLabelData(CStr(Instruction.ProfilePlotFlowPathByGroupName(GroupName).JctIndices(jctCount + 1)),
                                                             junctionLabelDistance, totalNumPoints, 0)
                    If JunctionLabels.ContainsKey(nextJunction.JctIndex) Then
                        ' Don't add another junction - Look for graph error or closed loop
                    Else
                        ' Add a junction
                        JunctionLabels.Add(nextJunction.JctIndex, nextJunction)
                    End If
                End If
                ' Moves to the next pipe's starting junction, which relies on JctIndices listing
                ' junctions in path order with one more entry than PipeIndices.
                jctCount += 1
            Next
        Else

            ' No connections between pipes in this group!
        End If

        ' Names take a "scenario - " prefix only in multi-scenario mode and a " - group" suffix
        ' only for a non-empty group, e.g. "Max Pressure - Path1".
        Dim ScenarioString As String = ""
        If (addScenarioText) Then
            ScenarioString = ScenarioMgr.Scenario(scenarioIndex).Name & " - "
        End If
        Dim GroupString As String = ""
        If GroupName <> "" Then
            GroupString = " - " & GroupName
        End If
        If TimeStep < 0 Then
            Dim MaxSeries As New AFTSeries(ScenarioString & "Max " & ParamInfo.ParameterName & GroupString,
                                               srcData(paramValEnum.paramValMax).XData,
                                               srcData(paramValEnum.paramValMax).YData,
                                               ParamInfo,
                                               GraphTypeEnum.Profile,
                                               YAxisNum)
            ' Max and Min series are always added and only hidden through PlotSeries, so the list
            ' keeps the same order whatever the visibility settings.
            If ParamInfo.ShowMax = False Then MaxSeries.PlotSeries = False
            Series.Add(MaxSeries)

            Dim MinSeries As New AFTSeries(ScenarioString & "Min " & ParamInfo.ParameterName & GroupString,
                                               srcData(paramValEnum.paramValMin).XData,
                                               srcData(paramValEnum.paramValMin).YData,
                                               ParamInfo,
                                               GraphTypeEnum.Profile,
                                               YAxisNum)
            If ParamInfo.ShowMin = False Then MinSeries.PlotSeries = False
            Series.Add(MinSeries)

            ' Add steady state current result (not in multi-transient scenarios)
            Dim isSteadyRun As Boolean = (GetAppNumber() = 1 Or GetAppNumber() = 6) And FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeSteady
            Dim checkFirstParam As Boolean
            If GetAppNumber() = 1 Then
                checkFirstParam = ParamInfo.ParameterID = 1
            Else
                checkFirstParam = ParamInfo.ParameterID = 15
            End If
            If ParamInfo.ShowSteadyState OrElse isSteadyRun Then
                ' The steady series is skipped only for the checked parameter while animation is
                ' on; its name gets the "Steady-State " prefix only when it is neither a steady
                ' run nor the checked parameter.
                If (Not checkFirstParam) OrElse Instruction.AnimateMode = AFTGraphInstruction_Standard.AnimationMode.None Then
                    Dim SteadyStateSeries As New AFTSeries(ScenarioString & If(Not (Not isSteadyRun And Not checkFirstParam), "", LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "Steady-State") & " ") & ParamInfo.ParameterName & GroupString,
                                                       srcData(paramValEnum.paramValSteadyState).XData,
                                                       srcData(paramValEnum.paramValSteadyState).YData,
                                                       ParamInfo,
                                                       GraphTypeEnum.Profile,
                                                       YAxisNum)

                    Series.Add(SteadyStateSeries)
                End If
            End If

        Else    ' Animate 
            ' An animation frame gives one series named after the parameter alone; if AnimateMode
            ' is neither Output nor Solver, no series is added.
            If Instruction.AnimateMode = AFTGraphInstruction_Standard.AnimationMode.Output Then
                Dim AnimSeries As New AFTSeries(ScenarioString & ParamInfo.ParameterName & GroupString,
                                               srcData(paramValEnum.paramValAnimateOutfile).XData,
                                               srcData(paramValEnum.paramValAnimateOutfile).YData,
                                               ParamInfo,
                                               GraphTypeEnum.Profile,
                                               YAxisNum)

                Series.Add(AnimSeries)
            ElseIf Instruction.AnimateMode = AFTGraphInstruction_Standard.AnimationMode.Solver Then


                Dim AnimSeries As New AFTSeries(ScenarioString & ParamInfo.ParameterName & GroupString,
                                                srcData(paramValEnum.paramValAnimateSolver).XData,
                                                srcData(paramValEnum.paramValAnimateSolver).YData,
                                                ParamInfo,
                                                GraphTypeEnum.Profile,
                                                YAxisNum)

                Series.Add(AnimSeries)
            End If

        End If


        ' Holds zero to three series for a static plot, or at most one while animating.
        Return Series
    End Function
    ''' <summary>
    ''' Absolute units return ValueIn unchanged; otherwise the psia value is converted using an
    ''' ambient pressure found without a location, via GetPAmbientTransValue(0) in multi-scenario
    ''' mode or GetPAmbientAt with zero arguments.
    ''' </summary>
    Private Function ArrowProfilePressureConversion(ByVal PressureUnits As String, ByVal ValueIn As Single, ByVal isMultiScenario As Boolean) As Single

        If Units_Mod.IsPressAbsolute(PressureUnits) = False Then
            Dim pAmb As Single
            If (ComponentData.SystemData.AmbientPressureVariation = AmbientPressureVariationEnum.ConstantPressure) Then   ' Pressure is constant through the system
                If (isMultiScenario) Then
                    pAmb = TransOutFile.GetPAmbientTransValue(0)
                Else
                    pAmb = ComponentData.SystemData.PAmbientPSIA
                End If
            Else    ' Pressure changes through the system, but its always in psia
                If (isMultiScenario) Then   ' Pressure data is read from the transient output file

                    pAmb = TransOutFile.GetPAmbientTransValue(0)

                Else

                    pAmb = GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, 0, 0)

                End If
            End If

            Return Units_Mod.ConvertPressure(ValueIn,
                                                       "psia",
                                                             PressureUnits,
                                                             pAmb)

        End If
        Return ValueIn
    End Function

#End Region

End Module

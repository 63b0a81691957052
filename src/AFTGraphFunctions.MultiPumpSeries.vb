' Builds the data series for a pump-versus-system graph where several pumps act together in series
' or in parallel. The system-curve routine first saves copies of the pump and control-valve
' junctions. It then changes those junctions in the global JctObj array, steps a flow value over
' NP points and runs the solver at each point, collecting flow and head values into parallel
' lists. It wraps the collected values in AFTSeries objects. Once the loop ends, or fails, it
' copies the saved junction states back, reruns the solver and re-sorts the output, so the model's
' results match their state before graphing. The efficiency routine clears the cancel-form status
' before returning its list.
Partial Module AFTGraphFunctions
#Region ".................PvS Graphs..........................................................."
#Region " ..... Multiple Pumps ..... "
    ''' <summary>
    ''' Create the series of data for the system curve associated with a composite pump.
    ''' </summary>
    ''' <param name="Instruction"></param>
    ''' <param name="ShowCorrected"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function BuildPvSSeries_MultiPump_SystemCurve(ByVal Instruction As AFTGraphInstruction_PumpvSystem, ByVal ShowCorrected As Boolean) As List(Of AFTSeries)

        ' Saved pump junction states keyed by pump tag. They are copied back into JctObj after
        ' plotting, so they must be taken before any pump setting below is changed.
        Dim JctObjRestore As Generic.Dictionary(Of Integer, JunctionCommon)
        ' Saved control valve junction states keyed by valve tag. The restore loop near the end
        ' indexes this by every tag in IgnoreControlValveByTag, so each of those tags must be
        ' present.
        Dim CVObjRestore As Generic.Dictionary(Of Integer, JunctionCommon)
        Dim AftSeriesList As List(Of AFTGraphFunctions.AFTSeries) = New List(Of AFTGraphFunctions.AFTSeries)
        Dim ControlValveTag As Integer
        Dim SolverErrorOccurred As Boolean
        Dim cText As String
        ' Not fixed. When corrected curves are shown, the end-of-curve check below can raise NP,
        ' and NP is never lowered.
        Dim NP As Integer = Instruction.NumberOfPointsPerCurve

        '------- Find Junctions to restore after graphing is complete
        JctObjRestore = Instruction.CreatePumpRestorationPoints
        ' ----- the jct object are used to restore the results of all pumps to their original values after ending this procedure
        CVObjRestore = Instruction.CreateControlValveRestorationPoints

        Dim HdrString As String
        ' Bracketed because Type is a reserved word in Visual Basic. Any curve type other than
        ' Parallel falls to the series value 0.
        Dim [Type] As Integer '0 = series, 1 = parallel
        If Instruction.PumpSysCurveType = AFTGraphInstruction_PumpvSystem.PumpSystemCurveTypeEnum.Parallel Then
            [Type] = 1
            HdrString = "Parallel"
        Else
            [Type] = 0
            HdrString = "Series"
        End If

        ' CurveExplanation collects a readable log of every setting and point, appended to
        ' throughout this routine.
        Instruction.CurveExplanation.Append("" & vbCr & "Number of " & PumpTypeText & "s in Composite Curve = " & Instruction.PumpCurveSetByTag.Count)
        Instruction.CurveExplanation.Append("" & vbCr & PumpTypeText & " Relationship: " & HdrString)
        Dim HideOriginalCurves As Boolean = True
        Dim ShowCorrectedCurves As Boolean = False

        ' Corrected curves are turned on if any pump set asks for them or the caller passes
        ' ShowCorrected. With the feature flag off, HideOriginalCurves stays True and
        ' ShowCorrectedCurves stays False whatever the inputs are.
        If EnableMisaVoFeatures = True Then
            For Each PumpCurveSet As AFTGraphInstruction_PumpvSystem.PumpSystemCurveSeriesSet In Instruction.PumpCurveSetByTag.Values
                If PumpCurveSet.ShowCorrected = True Then
                    HideOriginalCurves = False
                    ShowCorrectedCurves = True
                End If
            Next
            If ShowCorrected = True Then
                HideOriginalCurves = False
                ShowCorrectedCurves = True
            End If
        End If

        Instruction.CurveExplanation.Append(vbCr & PumpTypeText & "s included in curve:")

        ' One working record per pump tag. Every later JctObj access for a pump goes through the
        ' PumpIndex stored here rather than the tag.
        Dim PumpWorkingDict As New generic.Dictionary(Of Integer, PvS_PumpWorkingData) ' Pump Tag, working data
        For Each PumpTag As Integer In Instruction.PumpCurveSetByTag.Keys
            Dim PumpWorkingData As New PvS_PumpWorkingData
            With PumpWorkingData
                ' Converts the tag to the junction array index, which the explanation line just
                ' below already depends on.
                .PumpIndex = JctIndexFromTag(PumpTag)
                ' End-of-curve flow is used later to stretch the plotted flow range so the
                ' corrected curves reach the end of each pump curve.
                .EndOfCurve = Instruction.GetPumpData(PumpTag).FlowEndOfCurve
                .PumpAtEndOfCurve = False
                If EnableMisaVoFeatures = True Then
                    .PumpStationInfo = Instruction.GetPumpStationData(PumpTag)
                    .ShowCorrection = Instruction.PumpCurveSetByTag.Item(PumpTag).ShowCorrection
                End If

            End With
            Instruction.CurveExplanation.Append(vbCr & vbTab & JctObj(PumpWorkingData.PumpIndex).NumberAndName(True, 1, True))
            PumpWorkingDict.Add(PumpTag, PumpWorkingData)
        Next
        ' HdrString is reused as a scratch buffer from here on. Each block rebuilds it before
        ' appending it to the explanation.
        HdrString = ""
        Dim StatusMessage As String
        Dim FlowRate() As Double ' of all junctions
        Dim HdrNumber As Double
        Dim SystemHydGrade As Double

        ' ---------------Graph each plot point
        ' -------------------------------------------------------------------------------------

        Dim PlotFlow As New List(Of Single)
        Dim PlotHydGrade As New List(Of Single)
        Dim PlotHydGradeCorrected As New List(Of Single)
        Dim PC As Integer
        Dim SystemCurveByFixedSpeedPumpTag As New Dictionary(Of Integer, List(Of Single))
        Dim SystemCurveByFixedSpeedPumpTagCorrected As New Dictionary(Of Integer, List(Of Single))
        Try
            Dim ConversionFlow, FlowStart, FlowStop As Single
            Dim FlowStep As Single

            Dim HdrValue As Single = 0.0#
            HdrString = "Curves shown as:"
            HdrString &= vbCr & vbTab & PressureParameterText(Instruction.PressureType, 0, 0, False) & " in " & Instruction.PressureUnits & " vs."

            HdrString &= vbCr & vbTab & FlowParameterText(Instruction.FlowType, 0) & " in " & Instruction.FlowUnits
            Instruction.CurveExplanation.Append(vbCr & HdrString)
            ' In parallel the requested range is split per pump. For example, a range of 0 to 300
            ' with 3 pumps becomes 0 to 100 per pump, and the plotting loop multiplies each point
            ' back by the pump count.
            Select Case [Type]
                Case 0 ' Series
                    FlowStart = Instruction.FlowRange.Item2
                    FlowStop = Instruction.FlowRange.Item3
                Case 1 ' Parallel
                    FlowStart = Instruction.FlowRange.Item2 / Instruction.PumpCurveSetByTag.Count
                    FlowStop = Instruction.FlowRange.Item3 / Instruction.PumpCurveSetByTag.Count
            End Select
            ' With NP = 11 and a per-pump range of 0 to 100, FlowStep is 10.
            FlowStep = (FlowStop - FlowStart) / (NP - 1)
            ' A zero starting flow is moved off zero. Without the feature flag the start becomes
            ' one step, so the points run 10, 20, …, 110 for the example above. With the flag the
            ' start is 0.0001 of FlowStop (0.01 here), so the points run 0.01, 10.01, ….
            If FlowStart = 0.0# Then
                If GlobalDeclarations.EnableMisaVoFeatures = False Then
                    FlowStart = FlowStep
                Else
                    FlowStart = FlowStop * 0.0001 ' avoid flow of zero, but start near 0 flow to capture the whole operating range of the curve
                End If

            End If


            ' Determine the pump conversion factors
            For Each PumpTag As Integer In Instruction.PumpCurveSetByTag.Keys
                ' Runs once for each pump before the operating-point report and the plotting loop
                ' read the per-pump working data.
                GetPumpConversionFactors(Instruction, PumpWorkingDict.Item(PumpTag), ConversionFlow)

            Next
            ' *** Find Pump Operating Conditions
            HdrString = "Operating point for each pump:"
            For Each pumptag As Integer In PumpWorkingDict.Keys
                HdrString &= vbCr & vbTab & GlobalDeclarations.JctObj(PumpWorkingDict.Item(pumptag).PumpIndex).NumberAndName(True, 1, True)
                ' Reallocated for each pump and sized to MaxJctIndex so any junction index can be
                ' read. The same array is filled first with flows and then with pressures.
                ReDim FlowRate(MaxJctIndex)
                ' The output code requested depends on whether the graph is in volumetric or mass
                ' flow. For any other flow type the freshly cleared array leaves the reported flow
                ' at 0.
                Select Case Instruction.FlowType
                    Case GlobalDeclarations.FlowTypeEnum.TYPE_VOLFLOW
                        SolveMod.GetJctOutputVars(FlowRate, 30, Instruction.FlowUnits, 0, True, -1, False, 3, True)
                    Case GlobalDeclarations.FlowTypeEnum.TYPE_MASSFLOW
                        SolveMod.GetJctOutputVars(FlowRate, 29, Instruction.FlowUnits, 0, True, -1, False, 3, True)

                End Select
                HdrNumber = FlowRate(PumpWorkingDict.Item(pumptag).PumpIndex)
                HdrString &= vbTab & CommonNumbers.FormattedNumber(HdrNumber, HdrNumber, HdrNumber, -1) & " " & Instruction.FlowUnits

                Select Case Instruction.PressureType
                    Case PressureTypeEnum.TYPE_HGL
                        SolveMod.GetJctOutputVars(FlowRate, 11, Instruction.PressureUnits, 0, True, -1, False, 3, True)
                    Case PressureTypeEnum.TYPE_PRESSURE
                        SolveMod.GetJctOutputVars(FlowRate, 6, Instruction.PressureUnits, 0, True, -1, False, 3, True)
                End Select
                ' The pressure value read for the pump junction is reported with its sign flipped.
                SystemHydGrade = -FlowRate(PumpWorkingDict.Item(pumptag).PumpIndex)
                ' Converts the fraction to a percentage, so a split factor of 0.5 is reported as
                ' 50.
                HdrNumber = PumpWorkingDict.Item(pumptag).FlowSplitFactor * 100
                HdrString &= vbTab & CommonNumbers.FormattedNumber(SystemHydGrade, SystemHydGrade, SystemHydGrade, -1) & " " & Instruction.PressureUnits
                HdrString &= vbTab & "Percent of total flow = " & CommonNumbers.FormattedNumber(HdrNumber, HdrNumber, HdrNumber, -1)
                Instruction.CurveExplanation.Append("" & vbCr & HdrString)

            Next pumptag
            Instruction.CurveExplanation.AppendLine()


            If [Type] = 1 Then ' ....For a parallel pump curve
                For Each PumpTag As Integer In PumpWorkingDict.Keys

                Next
            Else ' If we are plotting a series multiple pump curve, 
                ' there is no need to signal the solver to follow the same head loss
                ' across each pump
                Dim PumpCount As Boolean = True
                ' Series case: the first pump enumerated becomes the one whose flow is driven, and
                ' every other pump gets SpecialCondition 2. The plotting loop also picks the first
                ' key of the same dictionary, so both loops select the same pump as long as the
                ' dictionary is not modified between them.
                For Each PumpTag As Integer In PumpWorkingDict.Keys
                    If PumpCount = True Then
                        PumpCount = False
                        With JctObj(PumpWorkingDict.Item(PumpTag).PumpIndex).JPump
                            ' The driven pump's flow type (1 or 2) and units are matched to the
                            ' graph's flow type and units, so the DesignFlowHead values set in the
                            ' loop are read in the instruction's units.
                            .PumpType = If(Instruction.FlowType = GlobalDeclarations.FlowTypeEnum.TYPE_VOLFLOW, 1, 2)
                            .DesignFlowHeadUnits = Instruction.FlowUnits
                        End With
                        JctObj(PumpWorkingDict.Item(PumpTag).PumpIndex).SpecialCondition = 0

                    Else


                        JctObj(PumpWorkingDict.Item(PumpTag).PumpIndex).SpecialCondition = 2
                    End If

                Next pumptag

            End If ' End If "Parallel"

            Instruction.CurveExplanation.AppendLine() ' inserts a CRLF at this point

            Instruction.CurveExplanation.Append("" & vbCr & "PLOTTING SYSTEM CURVE" & vbCr)

            Instruction.CurveExplanation.Append("" & vbCr & "Note that all " & PumpTypeText & "s below are set to Fixed Flows at the flow rates reported below.")
            Instruction.CurveExplanation.Append("" & vbCr & "The resulting Head Rise across each " & PumpTypeText & " at the Fixed Flow is also reported below.")
            Instruction.CurveExplanation.Append("" & vbCr & "The Head Rise across each " & PumpTypeText & " equals the system curve Head Loss at that flowrate through that pump.")
            Instruction.CurveExplanation.Append("" & vbCr & "The Head Loss values are averaged together to obtain the system curve ")
            Instruction.CurveExplanation.AppendLine()


            ' Each key is a valve tag. The variable ControlValveTag receives the junction index
            ' returned for it, not the tag.
            For Each CVTankTag As Integer In Instruction.IgnoreControlValveByTag.Keys
                ControlValveTag = JctIndexFromTag(CVTankTag)
                If Instruction.IgnoreControlValveByTag.Item(CVTankTag) = True Then
                    ' set the control valve to not control, meaning full open
                    With GlobalDeclarations.JctObj(ControlValveTag)
                        ' An ignored valve gets ClosedType 0 plus SpecialCondition 2. A
                        ' controlling valve only gets ClosedType 2. Both changes are undone by the
                        ' restore loop after plotting.
                        .JControlValve.ClosedType = 0
                        .SpecialCondition = 2
                    End With
                    HdrString = "Control valve " & JctObj(ControlValveTag).NumberAndName(True, 1, True) & " treated as not controlling and in Full Open state."
                    Instruction.CurveExplanation.Append("" & vbCr & HdrString)
                Else
                    ' set the control valve to control, meaning Never Fail as it will return the pressure at the junction
                    GlobalDeclarations.JctObj(ControlValveTag).JControlValve.ClosedType = 2
                    HdrString = "Control valve " & JctObj(ControlValveTag).NumberAndName(True, 1, True) & " treated as controlling and in Never Fail state (will add pressure if necessary)."
                    Instruction.CurveExplanation.Append("" & vbCr & HdrString)
                End If
            Next

            ' MaxEndOfCurve tracks the largest end-of-curve flow among pumps that have one.
            Dim MaxEndOfCurve As Single = 0
            If EnableMisaVoFeatures = True And ShowCorrectedCurves = True Then
                For Each pumptag As Integer In PumpWorkingDict.Keys
                    With PumpWorkingDict.Item(pumptag)
                        ' Pumps without a positive end-of-curve flow leave NP unchanged.
                        If .EndOfCurve > 0 Then

                            ' Point count needed to reach this pump's end of curve on the current
                            ' grid. Example: EndOfCurve 120, one parallel pump, split factor 0.5
                            ' and 2 pumps gives 120 / 1 = 120; then (120 − 10) / 10 + 1 = 12. CInt
                            ' rounds half to even.
                            Dim MaxN As Integer = CInt(((.EndOfCurve * JctObj(.PumpIndex).JPump.NumberParallelPumps / (.FlowSplitFactor * PumpWorkingDict.Count)) - FlowStart) / FlowStep + 1)
                            ' The test MaxN > NP − 1 means MaxN ≥ NP, so NP only grows. In the
                            ' example, NP goes from 11 to 12, extending the grid past FlowStop
                            ' toward the end of the curve.
                            If MaxN > (NP - 1) Then
                                NP = MaxN
                            End If
                            If MaxEndOfCurve < .EndOfCurve Then
                                MaxEndOfCurve = .EndOfCurve
                            End If
                        End If
                    End With
                Next
            End If
            StatusMessage = "Please wait. Generating " & PumpTypeText & " curve vs. system curve. " & vbCr
            Graph.FormGraphCancel.DisplayStatus(StatusMessage, True)

            If EnableMisaVoFeatures = True And ShowCorrectedCurves = True Then

                ' Must follow the NP adjustment so the station arrays match the final point count.
                ' New Single(n) {} gives indices 0 to n, which is one slot more than
                ' NumFlowPoints.
                For Each aPumpStation As PumpStationClass In Instruction.PumpStationInfo
                    With aPumpStation
                        .NumFlowPoints = NP
                        .FlowPoint = (New Single(.NumFlowPoints) {})
                        .PipingdH = (New Single(.NumFlowPoints) {})
                        .dEGL = (New Single(.NumFlowPoints) {})
                        .PumpdH = (New Single(.NumFlowPoints) {})
                        .SystemdH = (New Single(.NumFlowPoints) {})
                        .PumpStationPipingdP = New RawDataSet
                        ' Each station's piping pressure-drop data set is seeded with the point
                        ' (0, 0).
                        .PumpStationPipingdP.AddXYData(0.0#, 0.0#, 1, 0, False)
                    End With

                Next

            End If

            ' One solver run per plotted point. Any exception inside jumps to the Catch, so points
            ' collected before it are kept.
            For PC = 1 To NP
                Dim NumberOfPumps As Integer = PumpWorkingDict.Count
                Dim PlotPumpFlowY As Single
                Dim PlotSystemFlowX As Single
                Dim PlotSystemHeadY As Single
                Dim PlotSystemCorrectedHeadY As Single
                ' PC = 1 gives FlowStart, and each later point adds one FlowStep.
                PlotPumpFlowY = (PC - 1) * FlowStep + FlowStart

                Select Case [Type]
                    Case 0
                        ' PlotPumpFlowY is in system flow for a Series pump case with one pump being specified to follow
                        For Each PumpTag As Integer In PumpWorkingDict.Keys
                            With PumpWorkingDict.Item(PumpTag)
                                ' The system flow is divided among identical pumps in the
                                ' junction, for example 300 with NumPumps = 3 sets 100.
                                If JctObj(.PumpIndex).JPump.NumPumps > 1 Then ' convert pumping system flow to flow per pump
                                    JctObj(.PumpIndex).JPump.DesignFlowHead = PlotPumpFlowY / JctObj(.PumpIndex).JPump.NumPumps
                                Else ' Otherwise there is only one pump being used to represent the pumping system
                                    JctObj(.PumpIndex).JPump.DesignFlowHead = PlotPumpFlowY
                                End If

                            End With
                            Exit For
                        Next

                    Case 1
                        ' PlotPumpFlowY is in total flow for a parallel pump case in terms of an average flow through each pump, same for all pumps
                        For Each PumpTag As Integer In PumpWorkingDict.Keys
                            With PumpWorkingDict.Item(PumpTag)
                            End With
                        Next
                End Select
                ' This point's label is passed to the solver.
                cText = " " & PumpTypeText & " vs. System Curve, Plot Point # = " & ToSTR(PC) & ", Flow = " & ToSTR(PlotPumpFlowY) & " " & Instruction.FlowUnits
                Graph.FormGraphCancel.DisplayStatus(StatusMessage & " Point " & ToSTR(PC) & " of " & ToSTR(NP) & ", Flow = " & ToSTR(PlotPumpFlowY) & " " & Instruction.FlowUnits & " .", True)

                ' Lets a pending click on the cancel form be processed before the cancel flag is
                ' checked.
                Application.DoEvents()
                ' ------------------------------- Allow for Graph to be Cancelled if an extremely time-consuming solution appears before the user
                If Graph.FormGraphCancel.DisplayStatusCancel = True Then
                    SolverErrorOccurred = True
                    ' Goes to the Catch, which logs the exception and falls through to the
                    ' restoration steps, so the model is still put back.
                    Throw New Exception("Graph cancelled.")
                End If
                ' The error flag passed here is checked straight after, and a solver failure stops
                ' the whole loop at that point.
                SolveMod.RunSolver(SolveMod.runsolverEnum.runsolverGraph, SolverErrorOccurred, cText)

                If SolverErrorOccurred = True Then
                    Throw New Exception("Solver Error Occurred")
                End If
                If SolverErrorOccurred = False Then
                    Dim SystemHeadY As Single = 0.0#
                    Dim SystemCorrectedHeadY As Single = 0.0#
                    Select Case [Type]
                        ' In Multiple pumps in Series, the Total Flow is always 1 times the pump flow
                        Case 0
                            PlotSystemHeadY = SystemHeadY
                            If ShowCorrectedCurves = True Then
                                PlotSystemCorrectedHeadY = SystemCorrectedHeadY
                            End If
                            ' In series the plotted system flow equals the driven pump flow.
                            PlotSystemFlowX = PlotPumpFlowY
                            PlotSystemHeadY = SystemHeadY
                            ' In parallel cases, the system flow equals the sum of all pump flows
                        Case 1

                            ' Reverses the per-pump split made before the loop, for example 100 ×
                            ' 3 pumps = 300.
                            PlotSystemFlowX = PlotPumpFlowY * PumpWorkingDict.Count
                            PlotSystemHeadY = SystemHeadY / NumberOfPumps

                    End Select
                    If PC <= NP Then
                        ' PlotFlow, PlotHydGrade and, when corrected curves are shown,
                        ' PlotHydGradeCorrected grow together one entry per point, so their
                        ' indices line up when they are paired into series.
                        PlotFlow.Add(PlotSystemFlowX)
                        PlotHydGrade.Add(PlotSystemHeadY)

                        If ShowCorrectedCurves = True Then
                            PlotHydGradeCorrected.Add(PlotSystemCorrectedHeadY)
                        End If

                        ' Graphed point message

                        HdrString = "Graphed Data Point #" & PC & " Composite System Flow = " & CommonNumbers.FormattedNumber(PlotSystemFlowX, PlotSystemFlowX, PlotSystemFlowX, -1)
                        HdrString &= vbCr & "Graphed Data Point #" & PC & " Composite System Pressure/Head = " & CommonNumbers.FormattedNumber(PlotSystemHeadY, PlotSystemHeadY, PlotSystemHeadY, -1) & " " & Instruction.PressureUnits
                        Instruction.CurveExplanation.Append("" & vbCr & HdrString)
                        If ShowCorrectedCurves = True Then
                            HdrString = "  Corrected Data Point #" & PC & " Composite System Pressure/Head = " & CommonNumbers.FormattedNumber(PlotSystemCorrectedHeadY, PlotSystemCorrectedHeadY, PlotSystemCorrectedHeadY, -1) & " " & Instruction.PressureUnits
                            Instruction.CurveExplanation.Append("" & vbCr & HdrString)

                        End If

                        Instruction.CurveExplanation.AppendLine()
                    End If
                End If

            Next PC


        Catch ex As Exception
            WriteLog(ex)
        End Try
        ' -----------End of loop that graphs NP flow rates vs. system curve 

        ' .......If the Pump Station Analysis is NOT wanted, then we plot the Uncorrected Curve

        If HideOriginalCurves = True And ShowCorrectedCurves = False AndAlso PlotFlow.Count > 0 Then
            ' The default path: an uncorrected system curve whose label comes from the language
            ' table. Nothing is added if no point was collected, for example when the first solve
            ' is cancelled.
            AftSeriesList.Add(New AFTSeries(LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupGRAPH_INFO, "System Curve", "", "", "", "", "", ""), PlotFlow, PlotHydGrade, Nothing, GraphTypeEnum.PumpVsSystemCurve, 1))
        End If

        'If Pump Station analysis is to be done, we add the corrected system curve, then the pump station piping correction
        'the uncorrected curve will not be displayed along with the others in a Pump Station analysis

        If ShowCorrectedCurves = True AndAlso PlotFlow.Count > 0 Then

            ' In a corrected analysis the corrected head list is paired with the same flow list
            ' and replaces the uncorrected curve.
            AftSeriesList.Add(New AFTSeries(LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupGRAPH_INFO, "System Curve", "", "", "", "", "", ""), PlotFlow, PlotHydGradeCorrected, Nothing, GraphTypeEnum.PumpVsSystemCurve, 1))


            ' One correction series per pump flagged ShowCorrection. Both dictionaries are read
            ' with the same tag, so each key of the first must also be in the second.
            For Each Pumptag As Integer In SystemCurveByFixedSpeedPumpTag.Keys
                If PumpWorkingDict.Item(Pumptag).ShowCorrection = True Then
                    Dim pumpSpeedFixed As Single = GlobalDeclarations.JctObj(PumpWorkingDict.Item(Pumptag).PumpIndex).JPump.Speed

                    ' The label includes the speed as a percentage when it is not 1, so 0.9 is
                    ' shown as "@ 90%".
                    AftSeriesList.Add(New AFTSeries(PumpTypeText & " Correction " & CommonStrings.AddParen("J" & GlobalDeclarations.JctObj(PumpWorkingDict.Item(Pumptag).PumpIndex).Number.ToString & If(pumpSpeedFixed <> 1, " @ " & CStr(100 * pumpSpeedFixed) & "%", ""), False), SystemCurveByFixedSpeedPumpTag.Item(Pumptag), SystemCurveByFixedSpeedPumpTagCorrected.Item(Pumptag), Nothing, GraphTypeEnum.PumpVsSystemCurve, 1))
                End If

            Next

        End If

        ' Clears the cancel-form status text before restoring.
        Graph.FormGraphCancel.DisplayStatus("", True)
        For Each PumpTag As Integer In PumpWorkingDict.Keys
            ' Restores every pump in the working data, whether plotting finished or failed. Each
            ' pump tag must be present in JctObjRestore.
            JctObj(PumpWorkingDict.Item(PumpTag).PumpIndex).CopyMeFrom(JctObjRestore(PumpTag), 5)
        Next

        For Each Tag As Integer In Instruction.IgnoreControlValveByTag.Keys
            ' Same restoration for every valve the instruction listed, including the ones left
            ' controlling.
            JctObj(JctIndexFromTag(Tag)).CopyMeFrom(CVObjRestore(Tag), 5)
        Next

        ' ............now we are restoring the results for the problem

        SolveMod.SolverError = SolveMod.SolverErrorEnum.NO_ERRORS
        ' The error state and label are reset so the final solve reflects only the restored model.
        cText = ""
        ' Re-solves with the restored junction settings so the results match the state before
        ' graphing. The error flag from this run is not checked.
        SolveMod.RunSolver(SolveMod.runsolverEnum.runsolverGraph, SolverErrorOccurred, cText)

        ' When filtering scenarios when solving a graph, the output needs to be sorted before graphing
        ComponentData.ScenarioMgr.UnarchiveOutput(1, False)
        ' The unarchived output is sorted by tag before it is graphed.
        SolveMod.SortOutputByTag()


        ' The list can be empty if no point was collected, and holds more than one series only in
        ' a corrected analysis.
        Return AftSeriesList
    End Function
    ''' <summary>
    ''' Create the composite pump curve series for multiple pumps.
    ''' </summary>
    ''' <param name="Instruction"></param>
    ''' <param name="ShowCatalog"></param>
    ''' <param name="ShowCorrected"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function BuildPvSSeries_MultiPump_CompositePumpCurve(ByVal Instruction As AFTGraphInstruction_PumpvSystem, ByVal ShowCatalog As Boolean, ByVal ShowCorrected As Boolean) As List(Of AFTGraphFunctions.AFTSeries)

        Dim DataSeriesList As New List(Of AFTGraphFunctions.AFTSeries)

    End Function
    ''' <summary>
    ''' Multiple pump composite system curve.
    ''' </summary>
    ''' <param name="Instruction">AFTGraphInstruction object</param>
    ''' <param name="ShowCorrected">Show corrected pump curve</param>
    ''' <param name="ShowOriginalCurves">Show the original pump curve</param>
    ''' <param name="PumpSpeed">Pump speed</param>
    ''' <returns>AFT Series</returns>
    ''' <remarks></remarks>
    Public Function BuildPvSSeries_MultiPump_PumpCurve(ByVal Instruction As AFTGraphInstruction_PumpvSystem, ByVal ShowCorrected As Boolean, _
        ByVal ShowOriginalCurves As Boolean, ByVal PumpSpeed As Graph.AORPORProcessor.PumpSpeedEnum) As List(Of AFTGraphFunctions.AFTSeries)

        Dim DataSeriesList As New List(Of AFTGraphFunctions.AFTSeries)
        Dim PumpTotals As Integer
        ' Number of pumps taking part in the composite curve.
        PumpTotals = Instruction.PumpCurveSetByTag.Count
        ' Point count requested per curve by the instruction.
        Dim nPoints As Integer = Instruction.NumberOfPointsPerCurve

    End Function

    '------------------------------------------------------------------------------------
    Public Function BuildPvSSeries_MultiPump_EfficiencyCurve(ByVal Instruction As AFTGraphInstruction_PumpvSystem) As List(Of AFTGraphFunctions.AFTSeries)

        ' Collects this routine's series for the caller.
        Dim DataSeriesList As New List(Of AFTGraphFunctions.AFTSeries)

        '*** Restore Results ************************************************************************************
        Graph.FormGraphCancel.DisplayStatus("", True)

        ' The status text has just been cleared, so no progress message stays on screen after this
        ' returns.
        Return DataSeriesList

    End Function
#End Region
#End Region
End Module

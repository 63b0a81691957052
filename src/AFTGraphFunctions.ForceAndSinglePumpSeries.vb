' Builds chart series from transient output and from repeated steady solves. The force builder
' reads each selected force set for one scenario over its time range. It thins the points to
' respect GraphMaxTotalPoints and converts them to the axis units. The pump-versus-system builder
' works differently. It saves the pump and control valves, forces the pump to Fixed Flow, and runs
' the solver once per flow point to read the head across the pump. It then restores the saved
' junctions and re-solves the model so later output reflects the real configuration. The two small
' functions simply forward pipe-value queries to TransOutFile.
Option Explicit On

Imports CodeBase.AFTGraphFunctions

Partial Module AFTGraphFunctions

#Region "Standard Functions"
   ''' <summary>
   ''' Forwards its arguments unchanged to TransOutFile.GetSinglePipeTransWHValue. Because the
   ''' parameters are ByRef, any change the callee makes to them reaches the caller.
   ''' </summary>
   Public Function GetSinglePipeValue(ByRef Param As GlobalDeclarations.transFilePipeEnum, ByRef Pipetag As Integer, _
      ByRef PipeSection As Long, Optional ByRef Time As Single = 0.0, Optional ByRef localTimeStep As Long = -1, _
      Optional ByRef Units As String = "None", Optional ByRef ReturnInBaseUnits As Boolean = False) As Single

      Return TransOutFile.GetSinglePipeTransWHValue(Param, Pipetag, PipeSection, Time, localTimeStep, Units, ReturnInBaseUnits)

   End Function

   ''' <summary>
   ''' Forwards its arguments unchanged to TransOutFile.GetMaxMinTransWHSummaryValue and returns
   ''' that single summary value.
   ''' </summary>
   Public Function GetMaxMinSummaryValue(ByRef Param As GlobalDeclarations.transFilePipeEnum, _
                                            ByRef PipeTag As Integer, ByRef PipeSection As Long, _
                                            ByRef MaxMin As GlobalDeclarations.MaxMinEnum, _
                                            Optional ByRef Units As String = "None", Optional ByRef ReturnInBaseUnits As Boolean = False) As Single

      Return TransOutFile.GetMaxMinTransWHSummaryValue(Param, PipeTag, PipeSection, MaxMin, Units, ReturnInBaseUnits)
   End Function
   ''' <summary>
   ''' Produces one AFTSeries per force set ID in the instruction, in the order of ForceSetIDs. All
   ''' series share the same thinned point count and the same unit factors for the chosen Y axis.
   ''' </summary>
   Public Function BuildAllForceSeriesForScenario(ByVal Instruction As AFTGraphInstruction_Standard, ByVal ParamInfo As AFTGraphParameterInfo, _
                                                  ByVal ScenarioIndex As Integer, ByVal YAxisNum As Integer, ByVal AddScenarioText As Boolean) As List(Of AFTSeries)
      'Purpose   Builds series for each force set in the instruction for a given scenario.
      '   Currently, the series are indexed as annular methods 1 to annular methods Max.
      '          If more than 2 methods are plotted at a time, the graph data objects will need to be used
      Dim Series As New List(Of AFTSeries)
      Dim ForceSets As AFTGraphForceInfo = Instruction.ForceSetInfo
      ' For each time range, the Key is the output time step number and the Value is the time in
      ' seconds.
      Dim TimeStepInfo As AFTGraphInstruction_Standard.TimeRangeInfo = Instruction.TimeStepRangeByScenario(ScenarioIndex)
      Dim StartTimeStep As Integer = TimeStepInfo.StartTimeSecondsByTimeStep.Key
      Dim StopTimeStep As Integer = TimeStepInfo.StopTimeSecondsByTimeStep.Key
      Dim StartTime As Single = TimeStepInfo.StartTimeSecondsByTimeStep.Value
      Dim StopTime As Single = TimeStepInfo.StopTimeSecondsByTimeStep.Value
      Dim FileFrequency As Integer = TimeStepInfo.FileDataFrequency

      Dim NeedToDecimate As Boolean = False
      Dim DecimateFrequency As Integer = 1

      Dim NumberTimePoints As Integer
      Dim NumberOfPlots As Integer = Instruction.NumPlots

      ' Counts the stored samples between the start and stop steps. For example, steps 0 to 1000
      ' with a file frequency of 2 give 1000/2+1 = 501 points.
      NumberTimePoints = NearLong((StopTimeStep - StartTimeStep) / FileFrequency + 1, False)

      ' Thins the data when all plots together would exceed the point limit. For example, 2 plots
      ' of 5001 points against a limit of 4000 give 10002/4000 = 2.5, which truncates to 2, plus 1
      ' makes a factor of 3.
      If (NumberOfPlots * NumberTimePoints) / DecimateFrequency > GraphMaxTotalPoints Then
         DecimateFrequency = Int((NumberOfPlots * NumberTimePoints) / DecimateFrequency / GraphMaxTotalPoints) + 1
      End If
      If DecimateFrequency < 1 Then DecimateFrequency = 1
      If DecimateFrequency > 1 Then NeedToDecimate = True

      Dim XCount As Integer = NumberTimePoints
      ' With a factor of 3, 5001 points become about 1667 samples. XCount then sets both the array
      ' size and how many values the force readers are asked for.
      If NeedToDecimate Then XCount = NearLong(CDbl(NumberTimePoints) / CDbl(DecimateFrequency), False)

      Dim TimeOffset As Single = 0.0F
      Dim YOffset As Single
      Dim YUnits As String
      YUnits = If(YAxisNum = 1, ForceSets.YUnits, ForceSets.Y2Units)
      Dim YFactor As Single = Units_Mod.Convert_From_lbf(YUnits)
      Dim XFactor As Single = Units_Mod.Convert_From_seconds(ForceSets.XUnits)
      ' Both arrays are sized 0 to XCount but filled and read from index 1, so slot 0 stays
      ' unused.
      Dim XValues(0 To XCount) As Single
      Dim YValues(0 To XCount) As Single
      Dim XData As List(Of Single), YData As List(Of Single)
      Dim SeriesName As String

      For Each ForceSetID As Integer In ForceSets.ForceSetIDs
         ' The output-file reader takes the force set ID, while the ForceSetManager calls and the
         ' series name use this index.
         Dim FS As Integer = ForceSetManager.GetForceSetIndexFromID(ForceSetID)
         ' Older output files do not supply forces directly. Here the forces are computed from the
         ' stored results, and the times are rebuilt from the data time step times the file
         ' frequency, offset by StartTime.
         If TransOutFile.GetFileVersion < 10 Then
            ForceSetManager.CalcTransientForce(XCount, ForceSets.IncludeMomentum, ForceSets.IncludeFriction, FS, YValues, StartTime, StopTime, False)
            For i As Integer = 1 To XCount
               XValues(i) = ((i - 1) * TransOutFile.GetTimeStepSecondsForData * FileFrequency) + StartTime
            Next i
         Else
            ' Newer files return both the force values and their matching times in a single call,
            ' filling XValues as well.
            TransOutFile.GetRangeForceValues(XCount, ForceSets.IncludeMomentum, ForceSets.IncludeFriction, ForceSetID, YValues, StartTime, StopTime, True, XValues)
         End If

         XData = New List(Of Single)
         YData = New List(Of Single)
         For i As Integer = 1 To XCount
            ' Force values come in lbf and are scaled to the units of whichever Y axis the series
            ' belongs to.
            Dim YValue As Single = YOffset + YFactor * YValues(i)

            ' Times come in seconds and are scaled to the graph's X units.
            XData.Add(XValues(i) * XFactor)
            YData.Add(YValue)
         Next i
         SeriesName = ""
         ' When several scenarios share a graph, the scenario name prefixes the force set name so
         ' the series stay distinguishable.
         If AddScenarioText Then SeriesName &= ComponentData.ScenarioMgr.Scenario(ScenarioIndex).Name & " - "
         SeriesName &= ForceSetManager.ForceSet(FS).ForceSetName
         Dim NewSeries As New AFTSeries(SeriesName, XData, YData, ParamInfo, Instruction.GraphType, YAxisNum)
         Series.Add(NewSeries)
      Next ForceSetID
      Return Series
   End Function
#End Region

#Region "Pump v System Curve"
   ''' <summary>
   ''' Builds the system curve for one pump by fixing the pump flow at evenly spaced rates and
   ''' solving the model at each rate. When the corrected or correction curves are requested under
   ''' EnableMisaVoFeatures, it also fills the pump station arrays. The model is always restored and
   ''' re-solved at the end, whether or not plotting was cancelled.
   ''' </summary>
   Public Function BuildPvSSeries_SinglePump_SystemCurve(ByVal Instruction As AFTGraphInstruction_PumpvSystem, ByVal PumpTag As Integer) As List(Of AFTSeries)

      'Purpose   User has selected to plot pump v system curve. Calculate and display pump curve, pump/system operating point and system curve.
      'Does not change the title of the plot.

      Dim Result As New List(Of AFTSeries)
      Dim GraphCancelled As Boolean
      Dim PumpSpeedBase As Single
      Dim SelUnit As Integer = JctIndexFromTag(PumpTag)

      'Find data points: max, min, and increment in base units
      Dim Points As Integer = Instruction.NumberOfPointsPerCurve
      ' These snapshots are taken before any junction is changed, and they are copied back after
      ' the Try block.
      Dim Restore_Pump As JunctionCommon = Instruction.CreatePumpRestorationPoint(SelUnit)
      Dim Restore_ControlValves As Dictionary(Of Integer, JunctionCommon) = Instruction.CreateControlValveRestorationPoints
      Dim PlotCorrectedCurve As Boolean = False
      Dim PlotUncorrectedCurve As Boolean = False
      Dim singleSeries As AFTSeries
      Dim calculationSeries As AFTSeries
      Dim differenceseries As AFTSeries
      Try

         '   Preload pump curve data
         Dim SeriesSet As AFTGraphInstruction_PumpvSystem.PumpSystemCurveSeriesSet = Instruction.PumpCurveSetByTag(PumpTag)
         Dim CurveText As String

         ' The explanation text accumulates in the instruction and is shown to the user alongside
         ' the graph.
         CurveText = PumpTypeText & " curve for " & PumpTypeText & ":" & JctObj(SelUnit).NumberAndName(True, 1, True)
         'Load instruction explanation with text
         Instruction.CurveExplanation.Append(vbCr & CurveText)
         CurveText = "Curves shown as:"
         CurveText &= vbCr & vbTab & PressureParameterText(Instruction.PressureType, 0, 0, False) & " in " & _
                                       Instruction.PressureUnits & " vs."
         CurveText &= vbCr & vbTab & FlowParameterText(Instruction.FlowType, 0) & " in " & _
                                       Instruction.FlowUnits
         Instruction.CurveExplanation.Append(vbCr & CurveText)

         Dim PumpInfo As GraphData_Form.JctInfo = Instruction.GetPumpData(PumpTag)
         Dim PSInfo As GlobalDeclarations.PumpStationClass = Instruction.GetPumpStationData(PumpTag)
         Dim IsHeadPump As Boolean = JctObj(SelUnit).JPump.PumpType <= 0
         PumpSpeedBase = GetPumpSpeedLocal(SelUnit, False) 'as fraction of normal speed

         '   Build the point-variables
         Dim MinFlow As Single = Instruction.FlowRange.Item2
         Dim MaxFlow As Single = Instruction.FlowRange.Item3
         ' The step is computed before MinFlow is adjusted, so a zero minimum shifts every point
         ' up rather than changing the spacing. For example, min 0, max 100 and 11 points give a
         ' step of 10, and plotted flows of 10 to 100.
         Dim FlowStep As Single = (MaxFlow - MinFlow) / (Points - 1)
         If MinFlow = 0 Then
            ' The step is computed before MinFlow is adjusted, so a zero minimum shifts every
            ' point up rather than changing the spacing. For example, min 0, max 100 and 11 points
            ' give a step of 10, and plotted flows of 10 to 100.
            MinFlow = If(EnableMisaVoFeatures, MaxFlow * 0.0001, FlowStep)
         End If
         Dim UseOperatingPoint As Boolean = False
         Dim UseEndOfCurve As Boolean = False
         Dim FlowAtEndOfCurve As Single
         If EnableMisaVoFeatures Then
            PlotCorrectedCurve = SeriesSet.ShowCorrected
            PlotUncorrectedCurve = SeriesSet.ShowCorrection
            UseEndOfCurve = PlotCorrectedCurve Or PlotUncorrectedCurve
            'Determine end of curve to help with interpolating at the end of curve flow point
            FlowAtEndOfCurve = PumpInfo.FlowEndOfCurve
         End If

         '   Stage 1
         '   Get the Flow and Pressure for the pump/system curve operating point
         Dim PumpSpeedFactor As Single
         Dim OpPtFlow As Single
         ' OpPtFlow becomes a factor from the graph's flow units to lbm/s. For volumetric flow, it
         ' is the conversion to cubic feet per second multiplied by the density in the pump's
         ' first connected pipe.
         Select Case Instruction.FlowType 'to get Flow in lbm/s, as the station piping table is read
            Case GlobalDeclarations.FlowTypeEnum.TYPE_VOLFLOW
               OpPtFlow = Units_Mod.Convert_To_CFS(Instruction.FlowUnits) * PipeObj(JctObj(SelUnit).PipeIndex(1)).rho
            Case GlobalDeclarations.FlowTypeEnum.TYPE_MASSFLOW
               OpPtFlow = Units_Mod.Convert_To_lbm_s(Instruction.FlowUnits, -1, -1)
         End Select
         ' Output arrays are indexed by junction index, so the pump's value is read at SelUnit.
         Dim DummyCollection(0 To MaxJctIndex) As Double 'jct output values
         'Might have changed Control Valve hydraulics
         Select Case Instruction.FlowType
            Case GlobalDeclarations.FlowTypeEnum.TYPE_VOLFLOW
               GetJctOutputVars(DummyCollection, 30, Instruction.FlowUnits, 0, True, -1, False, 3, True)
            Case GlobalDeclarations.FlowTypeEnum.TYPE_MASSFLOW
               GetJctOutputVars(DummyCollection, 29, Instruction.FlowUnits, 0, True, -1, False, 3, True)
         End Select
         ' These readings describe the operating point of the current solution, taken before the
         ' pump is switched to Fixed Flow.
         Dim OpPtFlowOutput As Double = DummyCollection(SelUnit)

         Select Case Instruction.PressureType
            Case GlobalDeclarations.PressureTypeEnum.TYPE_HGL
               GetJctOutputVars(DummyCollection, 11, Instruction.PressureUnits, 0, True, -1, False, 3, True)
            Case GlobalDeclarations.PressureTypeEnum.TYPE_PRESSURE
               GetJctOutputVars(DummyCollection, 6, Instruction.PressureUnits, 0, True, -1, False, 3, True)
         End Select
         ' The junction output is sign-flipped before it is reported as the pump's pressure or
         ' head value.
         Dim OpPtPressureOutput As Double = -DummyCollection(SelUnit)

         Dim OpPtString As String = PumpTypeText & " operating point:" & vbTab & _
                                    FormattedNumber(OpPtFlowOutput, OpPtFlowOutput, OpPtFlowOutput, -1) & " " & _
                                    Instruction.FlowUnits
         OpPtString &= vbTab & FormattedNumber(OpPtPressureOutput, OpPtPressureOutput, OpPtPressureOutput, -1) & " " & _
                       Instruction.PressureUnits
         Instruction.CurveExplanation.Append(vbCr & OpPtString & vbCr)

         Instruction.CurveExplanation.AppendLine()
         Instruction.CurveExplanation.AppendLine(vbCr & "PLOTTING SYSTEM CURVE")
         Instruction.CurveExplanation.Append(vbCr & "Note that the " & PumpTypeText & " is set to Fixed Flow at the flow rate reported below.")
         Instruction.CurveExplanation.Append(vbCr & "The resulting Head Rise across the " & PumpTypeText & " at the Fixed Flow is also reported below.")
         Instruction.CurveExplanation.AppendLine(vbCr & "The Head Rise across the " & PumpTypeText & " equals the system curve Head Loss at that flowrate.")
         '   Set the pump to Fixed Flow in the graph's flow units (Restore_Pump puts it back)
         With JctObj(SelUnit).JPump
            ' Switches the pump to a fixed volumetric or mass flow that matches the graph's flow
            ' type, so each solve below can impose an exact flow.
            .PumpType = If(Instruction.FlowType = GlobalDeclarations.FlowTypeEnum.TYPE_VOLFLOW, PumpTypeEnum.PumpTypeVolFlow, PumpTypeEnum.PumpTypeMassFlow)
            .DesignFlowHeadUnits = Instruction.FlowUnits
         End With
         '   Set all control valves that are to be ignored to FO
         For Each JctTag As Integer In Instruction.IgnoreControlValveByTag.Keys
            Dim JctNum As Integer = JctIndexFromTag(JctTag)
            Dim IgnoreCV As Boolean = Instruction.IgnoreControlValveByTag(JctTag)
            If IgnoreCV Then
               With JctObj(JctNum)
                  .JControlValve.ClosedType = 0 'ControlValveClosedTypeEnum.nocontrolvalveClose_FullOpen
                  .SpecialCondition = 2 'JunctionSpecialConditionsEnum.nonspecialconditionsFullOpen
               End With
               Instruction.CurveExplanation.Append(vbCr & "Control valve " & JctObj(JctNum).NumberAndName(True, 1, True) & " treated as not controlling and in Full Open state.")
            Else
               With JctObj(JctNum)
                  .JControlValve.ClosedType = 2 'ControlValveClosedTypeEnum.nocontrolvalveClose_never
                  .SpecialCondition = 0 'JunctionSpecialConditionsEnum.nospecialcondition
               End With
               Instruction.CurveExplanation.Append(vbCr & "Control valve " & JctObj(JctNum).NumberAndName(True, 1, True) & _
                                                   " treated as controlling and in Never Fail state (will add pressure if necessary).")
            End If
         Next JctTag
         '   Recalculate the points for the pump/system curve and determine pump DeltaH at these flow rates: PumpdH
         Dim NumPipingFlowPts As Integer = Points - 1
         If EnableMisaVoFeatures And UseEndOfCurve Then
            ' Extends the run past the graph's last point when the end of the pump curve lies
            ' beyond it. For example, an end of 60 per pump with 2 pumps, min 10 and step 10 gives
            ' (120-10)/10+1 = 12 points instead of 10.
            Dim PointEndOfCurve As Integer = CInt((FlowAtEndOfCurve * JctObj(SelUnit).JPump.NumberParallelPumps - MinFlow) / FlowStep + 1)
            'Do not change the MinFlow and MaxFlow values, rather only possibly increase the number of flow points
            If PointEndOfCurve > NumPipingFlowPts Then NumPipingFlowPts = PointEndOfCurve
         End If

         If EnableMisaVoFeatures And UseEndOfCurve Then
            For Each StationInfo As GlobalDeclarations.PumpStationClass In Instruction.PumpStationInfo
               With StationInfo
                  'Region is best to use the same size arrays, for simplicity, as used in solutions
                  .NumFlowPoints = NumPipingFlowPts + 1
                  ReDim .FlowPoint(0 To NumPipingFlowPts + 1)
                  ReDim .PipingdH(0 To NumPipingFlowPts + 1)
                  ReDim .dEGL(0 To NumPipingFlowPts + 1)
                  ReDim .PumpdH(0 To NumPipingFlowPts + 1)
                  ReDim .SystemdH(0 To NumPipingFlowPts + 1)
                  .PumpStationPipingdP = New RawDataSet
                  With .PumpStationPipingdP
                     ' Seeds the piping table with a zero-flow, zero-dH point so interpolation has
                     ' a lower anchor.
                     .AddXYData(0.0F, 0.0F, 1, 0, False)
                  End With
               End With
            Next StationInfo
         End If

         Dim RunSolverLabel As String
         RunSolverLabel = "Please wait. Generating " & PumpTypeText & " curve vs. system curve. " & vbCr
         Graph.FormGraphCancel.DisplayStatus(RunSolverLabel, True)

         singleSeries = New AFTSeries
         If EnableMisaVoFeatures Then
            If PlotCorrectedCurve Then calculationSeries = New AFTSeries
            If PlotUncorrectedCurve Then differenceseries = New AFTSeries
         End If
         ' The station's grade lines are in feet of head; this takes them to the graph's units
         Dim APCompWeightFactor As Single = If(Instruction.PressureType = GlobalDeclarations.PressureTypeEnum.TYPE_HGL, Convert_From_Feet(Instruction.PressureUnits), Convert_From_psid(Instruction.PressureUnits) / PToH(JctObj(SelUnit).PipeIndex(1), 32.17404F))
         For NSteps As Integer = 1 To NumPipingFlowPts + 1
            Dim PipingFlow As Single = (NSteps - 1) * FlowStep + MinFlow
            ' The requested flow is the station total, so it is split across the parallel pumps.
            ' For example, 100 with 2 pumps sets 50 on each, and the total is rebuilt later by
            ' multiplying back.
            JctObj(SelUnit).JPump.DesignFlowHead = PipingFlow / JctObj(SelUnit).JPump.NumberParallelPumps

            Dim SolverLabel As String = " " & PumpTypeText & " vs. System Curve, Plot Point # = " & ToSTR(NSteps) & _
               ", Flow = " & ToSTR(PipingFlow) & " " & Instruction.FlowUnits
            Graph.FormGraphCancel.DisplayStatus(RunSolverLabel & " Point " & ToSTR(NSteps) & " of " & ToSTR(NumPipingFlowPts + 1) & _
            ", Flow = " & ToSTR(PipingFlow) & " " & Instruction.FlowUnits, True)
            ' Lets the cancel button be processed between solves. A cancel throws an exception
            ' that the Catch absorbs, so the Finally block still returns whatever points were
            ' gathered.
            System.Windows.Forms.Application.DoEvents()
            If Graph.FormGraphCancel.DisplayStatusCancel Then
               GraphCancelled = True
               Throw New Exception("Graph cancelled.")
            End If

            RunSolver(runsolverEnum.runsolverGraph, GraphCancelled, SolverLabel)
            If GraphCancelled Then Exit For

            If Not GraphCancelled Then
               Dim SystemPressureDMHead As Single
               Dim PressureLossSegment As Double
               ' Clears the output array so no value from the previous solve carries over.
               ReDim DummyCollection(0 To MaxJctIndex) 'jct output values
               Select Case Instruction.PressureType
                  Case GlobalDeclarations.PressureTypeEnum.TYPE_HGL
                     GetJctOutputVars(DummyCollection, 11, Instruction.PressureUnits, SelUnit, True, -1, False, 3, True)
                  Case GlobalDeclarations.PressureTypeEnum.TYPE_PRESSURE
                     GetJctOutputVars(DummyCollection, 6, Instruction.PressureUnits, SelUnit, True, -1, False, 3, True)
               End Select
               ' Uses the same sign flip as the operating point, so each plotted value is the head
               ' or pressure across the pump at this fixed flow.
               SystemPressureDMHead = -DummyCollection(SelUnit)
               Dim FlowDMValue As Double
               Dim PressureDMValue As Double
               FlowDMValue = JctObj(SelUnit).JPump.DesignFlowHead * JctObj(SelUnit).JPump.NumberParallelPumps
               PressureDMValue = SystemPressureDMHead
               Dim OpPtString1 As String = "Graphed Data Point #" & NSteps & ": " & _
                                          "Flow = " & FormattedNumber(FlowDMValue, FlowDMValue, FlowDMValue, -1) & " " & _
                                          Instruction.FlowUnits
               OpPtString1 &= ", Pressure/Head = " & _
                              FormattedNumber(PressureDMValue, PressureDMValue, PressureDMValue, -1) & " " & _
                              Instruction.PressureUnits
               Instruction.CurveExplanation.Append(vbCr & OpPtString1)
               If EnableMisaVoFeatures And UseEndOfCurve Then
                  ' These rereads omit the graph units because the station values are reported as
                  ' feet in the explanation text.
                  GetJctOutputVars(DummyCollection, 11, "", 0, False, -1, False, 3, True)
                  With PSInfo
                     .FlowPoint(NSteps) = JctObj(SelUnit).JPump.DesignFlowHead * JctObj(SelUnit).JPump.NumberParallelPumps
                     .SystemdH(NSteps) = -DummyCollection(SelUnit)
                     'Special logic incase the inlet and outlet junction is the junction for which the reach HR is to be calculated
                     If .InletJctIndex = SelUnit Then
                        GetJctOutputVars(DummyCollection, 9, "", .InletJctIndex, False, -1, False, 3, True)
                     Else
                        GetJctOutputVars(DummyCollection, 10, "", .InletJctIndex, False, -1, False, 3, True)
                     End If
                     Dim PressureAtDesignFlow As Double = DummyCollection(.InletJctIndex)
                     GetJctOutputVars(DummyCollection, 9, "", .OutletJctIndex, False, -1, False, 3, True)
                     ' The station's grade line change is the outlet value minus the inlet value.
                     ' Whatever remains of the pump's system head is attributed to the station
                     ' piping.
                     .dEGL(NSteps) = CSng(DummyCollection(.OutletJctIndex) - PressureAtDesignFlow)
                     .PipingdH(NSteps) = .SystemdH(NSteps) - .dEGL(NSteps)
                     ' If a single junction is both inlet and outlet and is the pump itself, all
                     ' of the head is given to dEGL and the piping share is zero.
                     If (.InletJctIndex = .OutletJctIndex) And (.InletJctIndex = SelUnit) Then
                        'Flow with PS upstream should have all the system head here
                        .dEGL(NSteps) = .SystemdH(NSteps)
                        .PipingdH(NSteps) = 0
                     End If
                     Dim pZero As Double = 0
                     PressureLossSegment = .dEGL(NSteps) * APCompWeightFactor
                     ' The table's X values are stored in lbm/s, which is why the end-of-curve
                     ' lookup below also multiplies by OpPtFlow.
                     .PumpStationPipingdP.AddXYData(.FlowPoint(NSteps) * OpPtFlow, .PipingdH(NSteps), 1, 0, False)
                     ' Points inside the plotted span and not past the pump's end of curve go
                     ' straight into the correction series. The 0.01 allows for rounding in the
                     ' flow sum.
                     If .FlowPoint(NSteps) <= ((FlowStep * (Points - 1)) + 0.01) And (.FlowPoint(NSteps) <= PumpInfo.FlowEndOfCurve) Then
                        If PlotUncorrectedCurve Then
                           differenceseries.XData.Add(.FlowPoint(NSteps))
                           differenceseries.YData.Add(.PipingdH(NSteps) * APCompWeightFactor)
                        End If
                        ' An exact hit on the end-of-curve flow sets the flag, so no interpolated
                        ' point is added there later.
                        If PipingFlow = PumpInfo.FlowEndOfCurve Then
                           '----------- adding a point directly at end of curve here# --------------------------------------------------------
                           UseOperatingPoint = True
                        End If
                     Else
                        ' At the first point beyond the end of curve, the correction is
                        ' interpolated at the end-of-curve flow and added once. The flag blocks
                        ' any repeats.
                        If Not UseOperatingPoint Then
                           'Could add points to both curses for the portion after system, but before operating point.
                           'The points will be interpolated from existing points,i.e. should never hurt anything
                           pZero = .PumpStationPipingdP.GetInterpolatedValue(PumpInfo.FlowEndOfCurve * OpPtFlow, 1, True, False, 0) * APCompWeightFactor
                           If PlotUncorrectedCurve Then
                              differenceseries.XData.Add(PumpInfo.FlowEndOfCurve)
                              differenceseries.YData.Add(CSng(pZero))
                           End If
                           UseOperatingPoint = True
                        End If
                     End If

                     Instruction.CurveExplanation.Append(vbCr & _
                             "  " & PumpTypeText & " piping dH = " & FormattedNumber(.PipingdH(NSteps), .PipingdH(NSteps), .PipingdH(NSteps), -1) & " feet")
                     Instruction.CurveExplanation.Append(", System piping dH = " & FormattedNumber(.dEGL(NSteps), .dEGL(NSteps), .dEGL(NSteps), -1) & " feet")

                     If UseEndOfCurve Then
                        Instruction.CurveExplanation.Append(vbCr & _
                          "  Corrected Data Point #" & NSteps & " System Pressure/Head = " & _
                         FormattedNumber(PressureLossSegment, PressureLossSegment, PressureLossSegment, -1) & " " & _
                         Instruction.PressureUnits)
                        Instruction.CurveExplanation.Append(vbCr & _
                              "  (" & PumpTypeText & " correction Pressure/Head = " & _
                                     FormattedNumber(.PipingdH(NSteps), .PipingdH(NSteps), .PipingdH(NSteps), -1) & _
                                     " " & Instruction.PressureUnits & " at flow = " & _
                                     FormattedNumber(.FlowPoint(NSteps), .FlowPoint(NSteps), .FlowPoint(NSteps), -1) & _
                                     " " & Instruction.FlowUnits & ")")
                     End If
                  End With
               End If
               Instruction.CurveExplanation.AppendLine()
               ' The extra steps added for the end of curve only feed the station arrays. Only the
               ' first Points-1 steps are plotted.
               If NSteps <= Points - 1 Then
                  singleSeries.XData.Add(PipingFlow)
                  singleSeries.YData.Add(SystemPressureDMHead)
                  If PlotCorrectedCurve Then
                     calculationSeries.XData.Add(PipingFlow)
                     calculationSeries.YData.Add(CSng(PressureLossSegment))
                  End If
               End If
            End If
            'Should not need to do restoration here because each time solver runs, each point is fully calculated
         Next NSteps
      Catch ex As Exception
      Finally
         'Handle the case of no data gathered
         If Not PlotCorrectedCurve Then
            ' When the corrected curve is requested, it takes the System Curve name in place of
            ' the uncorrected one. An empty series is dropped rather than returned.
            singleSeries.Name = LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupGRAPH_INFO, "System Curve", "", "", "", "", "", "")
            If singleSeries.XData.Count > 0 Then Result.Add(singleSeries)
         End If
         If PlotCorrectedCurve Then
            calculationSeries.Name = LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupGRAPH_INFO, "System Curve", "", "", "", "", "", "")
            If calculationSeries.XData.Count > 0 Then Result.Add(calculationSeries)
         End If
         If PlotUncorrectedCurve Then
            ' The correction series is labelled with the pump junction number, plus its speed when
            ' the speed is not normal. For example, a speed fraction of 0.9 adds " @ 90%".
            differenceseries.Name = PumpTypeText & " Correction " & AddParen("J" & JctObj(SelUnit).Number.ToString & If(PumpSpeedBase <> 1.0F, " @ " & CStr(PumpSpeedBase * 100.0F) & "%", ""), False)
            If differenceseries.XData.Count > 0 Then Result.Add(differenceseries)
         End If

         Graph.FormGraphCancel.DisplayStatus("", True)
      End Try
      'reset values as necessary
      JctObj(SelUnit).CopyMeFrom(Restore_Pump, 5)
      For Each JctTag As Integer In Instruction.IgnoreControlValveByTag.Keys
         Dim JctNum As Integer = JctIndexFromTag(JctTag)
         JctObj(JctNum).CopyMeFrom(Restore_ControlValves(JctTag), 5)
      Next JctTag
      ' Clears any solver error from the graph runs, then performs a normal solve and re-sorts the
      ' output. This keeps the displayed results in step with the restored model.
      SolverError = SolverErrorEnum.NO_ERRORS
      RunSolver(runsolverEnum.runsolverNormal, GraphCancelled, "")
      SortOutputByTag()
      Return Result
   End Function
#End Region

End Module

Partial Module AFTGraphFunctions

#Region "PvS"

    ''' <summary>
    ''' Builds up to three series: an optional pump curve, the system curve, and an optional water
    ''' system curve. Solver and pipe/junction state is changed during the sweep and restored after
    ''' label 10. That restore also runs after a cancel or a caught exception, so the result may
    ''' hold fewer series than requested.
    ''' </summary>
    Public Function BuildPvSSeries_Slurry_AllCurves(ByVal Instruction As AFTGraphInstruction_PumpvSystem) As List(Of AFTSeries)


        'Builds the series for Slurry Pump vs System curves

        '25-Oct-10:  Implemented run-out flow limit for junctions of type Pump
        '29-Jun-11:  Removed calls to "SolveScenario".
        '29-Jun-11:  Added capability for setting a different fluid "MU" when running water.

        Dim pumpIndex As Integer
        Dim FlowStart, FlowEnd, FlowChange As Single
        Dim status, statusTitle As String
        Dim PressureChange As Single
        Dim runoutFlow As Single
        Dim ListSysCurve_QOutput As List(Of Single)
        Dim ListSysCurve_POutput As List(Of Single)
        Dim curveSeries_AllCurves As List(Of AFTSeries)


        'Establish the list of AFTSeries objects (storing the Q & P series for the given graph).
        curveSeries_AllCurves = New List(Of AFTSeries)


        'Initialize a temporary 'PressuresAll' array for the purpose of adjusting the controlling pressure single scenario solver->RunSolver functionality:
        Dim PressuresAll(GlobalDeclarations.MaxJctIndex) As Double

        'Pull Distal Pressures for the system:
        Dim intDist_Junc_Jct_Index As Integer = Instruction.SlurryFlowPath.JctIndices(0)

        ' The first junction in the flow path is taken as the distal end and the last as the
        ' proximal end. Both index lists must be non-empty.
        Dim intProx_Junc_Jct_Index As Integer = Instruction.SlurryFlowPath.JctIndices(Instruction.SlurryFlowPath.JctIndices.Count - 1)

        Dim startPipeIndex As Integer = Instruction.SlurryFlowPath.PipeIndices(0)
        Dim endPipeIndex As Integer = Instruction.SlurryFlowPath.PipeIndices(Instruction.SlurryFlowPath.PipeIndices.Count - 1)

        ' Both end values are read before any sweep. "Head Total" and "Pressure Total" use them as
        ' a fixed baseline for every point.
        SolveMod.GetJctOutputVars(PressuresAll, 36, "", intDist_Junc_Jct_Index, False, -1, False, SolveMod.posdirEnum.posinflow, True)
        Dim distalInitPress As Double = PressuresAll(intDist_Junc_Jct_Index)

        SolveMod.GetJctOutputVars(PressuresAll, 51, "", intProx_Junc_Jct_Index, False, -1, False, SolveMod.posdirEnum.posinflow, True)
        Dim proxEndPress As Double = PressuresAll(intProx_Junc_Jct_Index)

        'Initialize the TotMach variable to determine if a no-flow condition can occur on the pump curve.
        Dim TotMach As Integer = 0
        Dim intNumTanks As Integer = 0

        'Determine how many pumps exist in the graph instruciton flow path:
        Dim DictPumpSpeed As New Dictionary(Of Integer, Single)

        For Each jctIndex As Integer In Instruction.SlurryFlowPath.JctIndices
            Dim jct As JunctionCommon = JctObj(jctIndex)

            'Pump found.  Store the junction index and add one to the TotMach tracking variable:
            If jct.JctType = GJDgraphGO.jcttype.jctPump Then
                TotMach += 1
                ' Dictionary.Add throws on a repeated key, so each pump junction may appear only
                ' once in the flow path.
                DictPumpSpeed.Add(jctIndex, GetPumpSpeedLocal(jctIndex, False))

            ElseIf jct.JctType = GJDgraphGO.jcttype.jctTank Then
                intNumTanks += 1
            End If

        Next

        'Establish the network flowrate knowns:
        Dim systemCurvePumpFlow As Object = 0
        Dim dblKnownFlowrateRateFixed As Single = 0
        For Each jctIndex As Integer In Instruction.SlurryFlowPath.JctIndices

            ' If several slurry machine junctions are in the path, the last one wins. A value of 0
            ' in systemCurvePumpFlow means no fixed flowpoint was found.
            If JctObj(jctIndex).JctType = GJDgraphGO.jcttype.GCSlurryMachine Then
                'System Pump Flowpoint:
                systemCurvePumpFlow = jctIndex
                ' The original known flow is kept so it can be written back once the sweep has
                ' overwritten it.
                dblKnownFlowrateRateFixed = JctObj(jctIndex).JFlowKnown.Flow
            End If
        Next


        'Establish the system curve and if we are operating with a fixed OR unknown flowpoint. 
        'If we have an unknown flowpoint then set the flow equal to Zero so the solver algorithm runs using the pressure found at the DistalEndJunction going into slurry mode.
        If systemCurvePumpFlow = 0 Then

            'Run a typical system curve if the distal initial and the proximal end pressures are fixed in pressure
            If SolveMod.IsJctAPressTypeBoundary(intDist_Junc_Jct_Index) And SolveMod.IsJctAPressTypeBoundary(intProx_Junc_Jct_Index) Then
                ' With pressure boundaries at both ends, the proximal junction is switched to
                ' fixed-flow mode. Each point's flow is then set through SystemCurveMdot, and the
                ' flag is cleared again at the end.
                JctObj(intProx_Junc_Jct_Index).SystemCurveIsFixedFlow = True
                JctObj(intProx_Junc_Jct_Index).SystemCurvePipeIndexWithFlow = Instruction.SlurryFlowPath.PipeIndices(Instruction.SlurryFlowPath.PipeIndices.Count - 1)

            End If

        End If


        'Copy Pump Object to a seperate temporary object for use in curve generation:
        'This is to anticipate changes made in the actual component data that would alter the functional curve components:

        'Dictionary to hold the "pump junc" object copied from jctobj
        Dim dictPumps As New Dictionary(Of Integer, JunctionCommon)
        Dim dictPumpsConfig As New Dictionary(Of Integer, PumpConfig)

        ' Copies are taken before any live junction is modified. The restore step writes these
        ' copies back over JctObj.
        For Each jctIndex As Integer In Instruction.SlurryFlowPath.JctIndices
            If JctObj(jctIndex).JctType = GJDgraphGO.jcttype.jctPump Then
                dictPumps.Add(jctIndex, New JunctionCommon)
                Dim jctpss As JunctionCommon = dictPumps.Item(jctIndex)
                jctpss.InitializeJctType(GJDgraphGO.jcttype.jctPump)
                jctpss.ThisIsATempObj = True
                jctpss.CopyMeFrom(GlobalDeclarations.JctObj(jctIndex), GJDgraphGO.CopyType.copyBASIC)
                dictPumpsConfig.Add(jctIndex, New PumpConfig)
                dictPumpsConfig.Item(jctIndex) = jctpss.JPump.PumpConfig(jctpss.JPump.CurrentConfig)
            End If
        Next


        'Dictionary to hold the "tank junc" object copied from jctobj
        Dim dictTanks As New Dictionary(Of Integer, JunctionCommon)

        'Copy the tank object in question into the temporary object list:
        For Each jctIndex As Integer In Instruction.SlurryFlowPath.JctIndices
            If JctObj(jctIndex).JctType = GJDgraphGO.jcttype.jctTank Then
                dictTanks.Add(jctIndex, New JunctionCommon)
                Dim jctpss As JunctionCommon = dictTanks.Item(jctIndex)
                jctpss.InitializeJctType(GJDgraphGO.jcttype.jctTank)
                jctpss.ThisIsATempObj = True
                jctpss.CopyMeFrom(GlobalDeclarations.JctObj(jctIndex), GJDgraphGO.CopyType.copyBASIC)
                ' jctSCDistal is set on the live tank, not on the copy. The copy is what gets
                ' written back to JctObj during restore.
                JctObj(jctIndex).SpecialCondition = JunctionCommon.specialconditionEnum.jctSCDistal
            End If
        Next

        Dim slurryInfo As SlurryInfo = Instruction.SlurryInfo


        'Pull Generic Slurry data for the specific scenario in question:

        'Code taken from form_slurry
        Dim UnitsConvertToDimlessToFlowrate As Single

        With slurryInfo

            ' This factor turns the chosen flow quantity into a mass flow. Example: 2 ft3/s of
            ' volumetric flow at SlurryRho 70 gives 2 * 70 = 140.
            Select Case Instruction.SlurryFlowParamName
                Case "Mass Flowrate" : UnitsConvertToDimlessToFlowrate = Units_Mod.Convert_To_lbm_s(Instruction.FlowUnits, -1, -1)
                Case "Velocity" : UnitsConvertToDimlessToFlowrate = Units_Mod.Convert_to_FPS(Instruction.FlowUnits) * .SlurryMdot / .SlurryV
                Case "Volumetric Flowrate" : UnitsConvertToDimlessToFlowrate = Units_Mod.Convert_To_CFS(Instruction.FlowUnits) * .SlurryRho
                Case "8V/D" : UnitsConvertToDimlessToFlowrate = 1 / Units_Mod.Convert_To_seconds(Instruction.FlowUnits) * .SlurryMdot * .SlurryID / .SlurryV
            End Select


        End With


        ' Dividing a pump pressure rise by this value gives feet of head, as the "Head" cases
        ' below rely on. It must be rebuilt whenever SlurryRho changes.
        Dim ConvertFromYBase As Single = slurryInfo.SlurryRho * ComponentData.SystemData.Gravity * 0.0069444438888889

        FlowStart = Instruction.FlowRange.Item2 * UnitsConvertToDimlessToFlowrate
        FlowEnd = Instruction.FlowRange.Item3 * UnitsConvertToDimlessToFlowrate
        ' NumberOfPointsPerCurve must be at least 2, or this divides by zero. Example: a range of
        ' 0 to 100 with 11 points gives a step of 10.
        FlowChange = (FlowEnd - FlowStart) / (Instruction.NumberOfPointsPerCurve - 1)

        ' The solver cannot run at zero flow, so the first point moves up one step. Example: 0 to
        ' 100 with 11 points becomes 10, 19, 28 ... 100.
        If FlowStart = 0 Then
            FlowStart = FlowChange
        End If

        Dim disLength As Single = 0
        For Each pipeIndex As Integer In Instruction.SlurryFlowPath.PipeIndices

            ' This is the total path length in feet. It is the divisor for the Im, Jm, SEC and Tau
            ' gradients.
            disLength += GlobalDeclarations.PipeObj(pipeIndex).LengthTotalFeet
        Next


        status = "Generating slurry system curve:" & vbNewLine

        Graph.FormGraphCancel.DisplayStatus(status, True)

        'Stores the original pipe fluid properties while the water curve is generated.
        Dim PipeToWaterProperty As Dictionary(Of Integer, Tuple(Of Single, Single))
        PipeToWaterProperty = New Dictionary(Of Integer, Tuple(Of Single, Single))


        Try

            'Move the slurry pump curve to the RENVEVIA TGC Add Series Process for the PvS
            'generic output process in RENVEVIA Impulse viewer.

            'Establish the List(Of Single) variables to store the curve point data:
            ListSysCurve_QOutput = New List(Of Single)
            ListSysCurve_POutput = New List(Of Single)

            'Check to see if a Slurry Pump Exists in the pipe network and if they do, apply a slurry pump curve:
            If slurryInfo.SlurryPumpsExistAllHaveCurves = True And Instruction.SlurryShowPumpCurve Then

                ' Only the first pump in the path supplies the run-out limit and the flow units.
                For Each jctIndex_pump As Integer In dictPumpsConfig.Keys
                    pumpIndex = jctIndex_pump
                    Exit For
                Next

                'Set a new jctPSS and jctJctPSS variables to be of the JunctionCommon and PumpConfig variables for the sole purpose of house-keeping in this process
                Dim pmpPSS As PumpConfig = dictPumpsConfig(pumpIndex)
                Dim jctPSS As JunctionCommon = dictPumps(pumpIndex)

                runoutFlow = -1 'Initialize a temporary runoutFLow variable.
                ' The run-out limit is brought to mass flow so it can be compared with the sweep
                ' points. A volumetric limit of 1 ft3/s at SlurryRho 70 gives 70.
                If pmpPSS.RunoutFlow > 0 Then 'If we have a maximum possible pump flow...

                    If jctPSS.JPump.FlowType = 0 Then 'If our flowrate is volumetric...
                        runoutFlow = (pmpPSS.RunoutFlow * Units_Mod.Convert_To_CFS(jctPSS.JPump.FlowUnits)) * slurryInfo.SlurryRho
                    Else
                        runoutFlow = pmpPSS.RunoutFlow * Units_Mod.Convert_To_lbm_s(jctPSS.JPump.FlowUnits, -1, -1)
                    End If
                End If

                'Convert dimless runoutflow after accounting for speed and impeller ratio.
                If runoutFlow > 0 Then
                    ' A live speed of exactly 1 falls back to the locally computed pump speed.
                    ' Example: 100 * 0.9 speed * 0.95 impeller = 85.5.
                    If JctObj(pumpIndex).JPump.Speed <> 1 Then
                        runoutFlow = runoutFlow * JctObj(pumpIndex).JPump.Speed * JctObj(pumpIndex).JPump.ImpellerRatio
                    Else
                        runoutFlow = runoutFlow * DictPumpSpeed(pumpIndex) * JctObj(pumpIndex).JPump.ImpellerRatio
                    End If
                End If

                'Generate the pump curve data:
                Dim defaultSystemPumpCurvePointsReset As Integer
                Dim pumpIndex_FlowRange As Integer
                Dim Q_Axis_PumpCurve As Single
                Dim Y_AxisValue_ftlbf_lbm_PumpCurve As Single
                Dim MaxPressureGauge_PumpCurve As Single

                MaxPressureGauge_PumpCurve = 0

                defaultSystemPumpCurvePointsReset = Instruction.NumberOfPointsPerCurve

                For i As Integer = 1 To defaultSystemPumpCurvePointsReset

                    ' CInt rounds the flow to a whole number, with halves going to the even value.
                    ' 10.5 becomes 10 and 11.5 becomes 12.
                    pumpIndex_FlowRange = CInt(((CDbl((i - 1)) / CDbl(Instruction.NumberOfPointsPerCurve - 1)) * (FlowEnd - FlowStart)) + FlowStart)

                    'Initialize pump total dp for the system pump curve:
                    Dim pumpTotalDP As Single = 0

                    For Each jctIndex_pump As Integer In Instruction.SlurryFlowPath.JctIndices

                        ' The pump rises of all pumps in the path are summed, so pumps in series
                        ' stack.
                        If JctObj(jctIndex_pump).JctType <> GJDgraphGO.jcttype.jctPump Then 'Conditional needed because we are going to be using the "JctIndices" list 
                            'To establish the pump curve data.  When we apply a temporary solver curve to the component bank, the modifcations only occur with the template graphing pipe networks.
                            ' Normally, this would spit out an error since the componentbank and the graphing component bank have the same number of components and structure except for a couple
                            ' modifications to the component bank.

                        Else

                            Dim pumpTotalPressureChange As Single = SolveMod.PumpDP(jctIndex_pump, pumpIndex_FlowRange, True, False, DictPumpSpeed(jctIndex_pump), False, False)

                            ' A negative rise past the end of the curve is held at 0, so the
                            ' summed curve never drops below zero.
                            If pumpTotalPressureChange < 0 Then
                                pumpTotalPressureChange = 0
                            End If

                            pumpTotalDP += pumpTotalPressureChange
                        End If

                    Next

                    'Convert the system curve pressure point:
                    Select Case Instruction.SlurryPressureParamName
                        Case "Head Frictional" : pumpTotalDP = pumpTotalDP / ConvertFromYBase * Units_Mod.GetConversionFactor(GJDgraphGO.DomainType.dLength, "Feet", Instruction.PressureUnits)
                        Case "Head Total" : pumpTotalDP = pumpTotalDP / ConvertFromYBase * Units_Mod.GetConversionFactor(GJDgraphGO.DomainType.dLength, "Feet", Instruction.PressureUnits)
                        ' Im scales the head gradient by the first pipe's SLROutput_Sm. Jm below
                        ' uses the gradient as it is.
                        Case "Im" : pumpTotalDP = (pumpTotalDP / ConvertFromYBase / disLength) * PipeObj(startPipeIndex).SLROutput_Sm * Units_Mod.Convert_From_FtPerFt(Instruction.PressureUnits)
                        Case "Jm" : pumpTotalDP = (pumpTotalDP / ConvertFromYBase / disLength) * Units_Mod.Convert_From_FtPerFt(Instruction.PressureUnits)
                        Case "Pressure Frictional" : pumpTotalDP *= Units_Mod.Convert_From_psid(Instruction.PressureUnits)
                        Case "Pressure Total" : pumpTotalDP *= Units_Mod.Convert_From_psid(Instruction.PressureUnits)
                        Case "SEC"
                            'Database cannot handle the SEC when graphing against the water curve.  Usually we have a non-water
                            'fluid that has a less negative SEC than water.  So, the graph fails with multiple curves.
                            WriteLog()
                        ' The head gradient is multiplied by SlurryID / 4 to give a wall stress
                        ' figure.
                        Case "Tau" : pumpTotalDP = pumpTotalDP / ConvertFromYBase / disLength * slurryInfo.SlurryID * slurryInfo.SlurryRho * 0.0069444438888889 / 4 * Units_Mod.ConvertPressure(1, "", Instruction.PressureUnits, -1)
                    End Select

                    If pumpIndex_FlowRange <= runoutFlow Or runoutFlow <= 0 Then

                        'Reset the multipliers here and add the flowpoint to the new flowrange.
                        Q_Axis_PumpCurve = pumpIndex_FlowRange / UnitsConvertToDimlessToFlowrate
                        Y_AxisValue_ftlbf_lbm_PumpCurve = pumpTotalDP

                        'Add Q and P points to their respective lists on Pump Curve:
                        ListSysCurve_QOutput.Add(Q_Axis_PumpCurve)
                        ListSysCurve_POutput.Add(Y_AxisValue_ftlbf_lbm_PumpCurve)
                    Else
                        ListSysCurve_QOutput.Add(Q_Axis_PumpCurve)
                        ListSysCurve_POutput.Add(Y_AxisValue_ftlbf_lbm_PumpCurve)
                    End If

                    MaxPressureGauge_PumpCurve = Maximum(pumpTotalDP, MaxPressureGauge_PumpCurve)

                Next

                'Add the slurry pump curve to the series builder if desired:

                curveSeries_AllCurves.Add(New AFTSeries(GlobalDeclarations.LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupGRAPH_INFO, "Pump Curve", "", "", "", "", "", ""), ListSysCurve_QOutput, ListSysCurve_POutput, Nothing, GlobalDeclarations.GraphTypeEnum.PumpVsSystemCurve, 1))

                'Clear the pump curve output lists:
                ListSysCurve_QOutput.Clear()
                ListSysCurve_POutput.Clear()


            End If

            For Each jctIndex As Integer In Instruction.SlurryFlowPath.JctIndices


                ' Pumps on the live network are marked jctSCDistal for the system sweep. The pump
                ' copies restore their original state afterwards.
                If JctObj(jctIndex).JctType = GJDgraphGO.jcttype.jctPump Then

                    'Establish Jct Pump Data:
                    JctObj(jctIndex).SpecialCondition = JunctionCommon.specialconditionEnum.jctSCDistal


                End If
            Next

            'Vary the flowrate by applying a uni-directional change across the system.
            If systemCurvePumpFlow > 0 Then

                ' With a fixed flowpoint, the mass-flow range is moved into that flowpoint's own
                ' units, because JFlowKnown.Flow is written directly with these values.
                Select Case JctObj(systemCurvePumpFlow).JFlowKnown.FlowType
                    Case GlobalDeclarations.InputFmt.FMTusmass
                        FlowStart *= Units_Mod.Convert_from_lbm_s(JctObj(systemCurvePumpFlow).JFlowKnown.FlowUnits, -1, -1, -1)
                        FlowEnd *= Units_Mod.Convert_from_lbm_s(JctObj(systemCurvePumpFlow).JFlowKnown.FlowUnits, -1, -1, -1)
                    Case GlobalDeclarations.InputFmt.FMTusvol
                        FlowStart = (FlowStart / slurryInfo.SlurryRho) * Units_Mod.Convert_From_CFS(JctObj(systemCurvePumpFlow).JFlowKnown.FlowUnits)
                        FlowEnd = (FlowEnd / slurryInfo.SlurryRho) * Units_Mod.Convert_From_CFS(JctObj(systemCurvePumpFlow).JFlowKnown.FlowUnits)
                End Select
            End If

            ' The step is recomputed after the unit change so the sweep covers the converted
            ' range.
            FlowChange = (FlowEnd - FlowStart) / (Instruction.NumberOfPointsPerCurve - 1)

            If FlowStart = 0 Then
                FlowStart = FlowChange 'Cannot get a 0 flowrate


            End If

            Dim curveIndex As Integer = 0
            Do

                For i As Integer = 1 To Instruction.NumberOfPointsPerCurve


                    ' The value is interpolated in Double and stored as Single. The first point
                    ' equals FlowStart and the last equals FlowEnd.
                    Dim flowAtPoint As Single = CSng(((CDbl(i - 1) / (Instruction.NumberOfPointsPerCurve - 1)) * (FlowEnd - FlowStart)) + FlowStart)

                    'Solve scenario- Run the full network each time
                    statusTitle = " System Curve, Plot Point # = " & ToSTR(i) & ", Flow = " & ToSTR(flowAtPoint) & " " & GetCustomDisplayUnit(Instruction.FlowUnits)

                    If systemCurvePumpFlow > 0 Then

                        ' Only the slurry pass divides by SlurryFlowMultiplier. The water pass
                        ' writes the flow unchanged.
                        If curveIndex = 0 Then
                            'If this is a slurry curve, then update the pump scenario knowns accordingly with the fixed flowpoint knowns:
                            JctObj(systemCurvePumpFlow).JFlowKnown.Flow = flowAtPoint / JctObj(systemCurvePumpFlow).JFlowKnown.SlurryFlowMultiplier

                        Else

                            JctObj(systemCurvePumpFlow).JFlowKnown.Flow = flowAtPoint

                        End If

                    Else
                        ' Without a fixed flowpoint, the flow is driven through SystemCurveMdot on
                        ' the proximal junction as a mass flow.
                        JctObj(intProx_Junc_Jct_Index).SystemCurveMdot = flowAtPoint
                    End If


                    Dim cancel As Boolean = 0

                    Graph.FormGraphCancel.DisplayStatus(status & " Point " & ToSTR(i) & " of " & ToSTR(Instruction.NumberOfPointsPerCurve) & ", Flow = " & ToSTR(flowAtPoint) & " " & Instruction.FlowUnits & " .", True)

                    ' DoEvents lets the cancel button be processed between solves. A cancel here
                    ' skips any remaining curves but still reaches the restore code.
                    System.Windows.Forms.Application.DoEvents()

                    'Allow the user to cancel the graph curve generation (if needed):
                    If Graph.FormGraphCancel.DisplayStatusCancel Then
                        cancel = True
                        GoTo 10
                    End If

                    SolveMod.RunSolver(SolveMod.runsolverEnum.runsolverGraph, cancel, statusTitle)

                    ' A cancel raised inside the solver ends this curve early. The points gathered
                    ' so far are still added as a series below.
                    If cancel Then

                        Exit For
                    End If

                    'Establish Average Backpressure and initial press variables:
                    SolveMod.GetJctOutputVars(PressuresAll, SolveMod.jcoutEnum.joP, "", intDist_Junc_Jct_Index, False, -1, False, SolveMod.posdirEnum.posinflow, True)
                    Dim distalInitPressure As Single = PressuresAll(intDist_Junc_Jct_Index)

                    SolveMod.GetJctOutputVars(PressuresAll, SolveMod.jcoutEnum.jopr, "", intProx_Junc_Jct_Index, False, -1, False, SolveMod.posdirEnum.posinflow, True)
                    Dim proxEndPressure As Single = PressuresAll(intProx_Junc_Jct_Index)

                    Select Case Instruction.SlurryPressureParamName
                        Case "Head Frictional" : PressureChange = (distalInitPressure - proxEndPressure) * Units_Mod.GetConversionFactor(GJDgraphGO.DomainType.dLength, "Feet", Instruction.PressureUnits)
                        ' The pre-sweep end difference is added back. Example: a sweep of 120 - 20
                        ' = 100, plus a baseline of 30 - 10 = 20, gives 120.
                        Case "Head Total" : PressureChange = (distalInitPressure - proxEndPressure + proxEndPress - distalInitPress) * Units_Mod.GetConversionFactor(GJDgraphGO.DomainType.dLength, "Feet", Instruction.PressureUnits)
                        ' The slurry pass uses SLROutput_Sm and the water pass uses SLROutput_Sf.
                        Case "Im" : If curveIndex = 0 Then
                                PressureChange = (((distalInitPressure - proxEndPressure) / disLength) * PipeObj(startPipeIndex).SLROutput_Sm) * Units_Mod.Convert_From_FtPerFt(Instruction.PressureUnits)
                            Else

                                PressureChange = (((distalInitPressure - proxEndPressure) / disLength) * PipeObj(startPipeIndex).SLROutput_Sf) * Units_Mod.Convert_From_FtPerFt(Instruction.PressureUnits)
                            End If
                        Case "Jm" : PressureChange = ((distalInitPressure - proxEndPressure) / disLength) * Units_Mod.Convert_From_FtPerFt(Instruction.PressureUnits)
                        ' Head becomes pressure by the same factor as ConvertFromYBase, then goes
                        ' to the display units.
                        Case "Pressure Frictional" : PressureChange = (distalInitPressure - proxEndPressure) * slurryInfo.SlurryRho * ComponentData.SystemData.Gravity * 0.0069444438888889 * Units_Mod.Convert_From_psid(Instruction.PressureUnits)
                        Case "Pressure Total" : PressureChange = (distalInitPressure - proxEndPressure + proxEndPress - distalInitPress) * slurryInfo.SlurryRho * ComponentData.SystemData.Gravity * 0.0069444438888889 * Units_Mod.Convert_From_psid(Instruction.PressureUnits)
                        Case "SEC" : PressureChange = ((distalInitPressure - proxEndPressure) / disLength) * PipeObj(startPipeIndex).SLROutput_Sm

                            PressureChange = PressureChange / slurryInfo.SlurrySs / slurryInfo.SlurryCvd * Units_Mod.Convert_From_DecimalSEC(Instruction.PressureUnits)
                        Case "Tau" : PressureChange = (distalInitPressure - proxEndPressure) / disLength * slurryInfo.SlurryID * slurryInfo.SlurryRho * 0.0069444438888889 / 4 * Units_Mod.ConvertPressure(1, "", Instruction.PressureUnits, -1)
                    End Select


                    'Add Flow to Lists of Dimensless Flow and Pressure:
                    If systemCurvePumpFlow > 0 Then
                        ' Flows that were written in the flowpoint's units are brought back to
                        ' mass flow, then to the chosen display quantity, so both curves share one
                        ' axis.
                        Select Case JctObj(systemCurvePumpFlow).JFlowKnown.FlowType
                            Case GlobalDeclarations.InputFmt.FMTusmass : flowAtPoint = flowAtPoint * Units_Mod.Convert_To_lbm_s(JctObj(systemCurvePumpFlow).JFlowKnown.FlowUnits, -1, -1) / UnitsConvertToDimlessToFlowrate
                            Case GlobalDeclarations.InputFmt.FMTusvol : flowAtPoint = flowAtPoint * Units_Mod.Convert_To_CFS(JctObj(systemCurvePumpFlow).JFlowKnown.FlowUnits) * slurryInfo.SlurryRho / UnitsConvertToDimlessToFlowrate
                        End Select
                    Else
                        flowAtPoint /= UnitsConvertToDimlessToFlowrate
                    End If

                    ListSysCurve_QOutput.Add(flowAtPoint)
                    ListSysCurve_POutput.Add(PressureChange)


                Next

                'Add the flow/dimensionless flow point to the flowrange list:
                If curveIndex = 0 Then
                    curveSeries_AllCurves.Add(New AFTSeries(GlobalDeclarations.LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupGRAPH_INFO, "System Curve", "", "", "", "", "", ""), ListSysCurve_QOutput, ListSysCurve_POutput, Nothing, GlobalDeclarations.GraphTypeEnum.PumpVsSystemCurve, 1))
                Else

                    curveSeries_AllCurves.Add(New AFTSeries(GlobalDeclarations.LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupGRAPH_INFO, "Water System Curve", "", "", "", "", "", ""), ListSysCurve_QOutput, ListSysCurve_POutput, Nothing, GlobalDeclarations.GraphTypeEnum.PumpVsSystemCurve, 1))

                End If

                'If we are showing the water curve, then run the component setting modifcations back to water.
                If Instruction.SlurryShowWaterCurve Then

                    ' Water settings are applied once, after the slurry curve and before the
                    ' second pass.
                    If curveIndex = 0 Then
                        ListSysCurve_QOutput.Clear()
                        ListSysCurve_POutput.Clear()

                        ' Slurry modules are disabled while the water curve is solved. They are
                        ' set to settling during restore.
                        FORMMDI.SlurryModulesAccess = GlobalDeclarations.slurrymodulesAccessEnum.slurrymodulesDisable

                        ' Each pipe's rho and mu are saved before being overwritten with pure
                        ' fluid values. Pipe indices run from 1 to MaxPipeIndex.
                        For p As Integer = 1 To GlobalDeclarations.MaxPipeIndex
                            PipeToWaterProperty.Add(p, Tuple.Create(PipeObj(p).rho, PipeObj(p).mu))
                            ' When VariableProperties is 1, each pipe takes its own fluid.
                            ' Otherwise every pipe takes project fluid 1.
                            If ComponentData.SystemData.VariableProperties = 1 Then
                                PipeObj(p).rho = ComponentData.SystemData.ProjectFluid(PipeObj(p).FluidIndex).DensityPureFluid * 0.06242796548856326
                                PipeObj(p).mu = ComponentData.SystemData.ProjectFluid(PipeObj(p).FluidIndex).ViscosityPureFluid * 0.6719690688969898
                            Else
                                PipeObj(p).rho = ComponentData.SystemData.ProjectFluid(1).DensityPureFluid * 0.06242796548856326
                                PipeObj(p).mu = ComponentData.SystemData.ProjectFluid(1).ViscosityPureFluid * 0.6719690688969898
                            End If
                        Next

                        ' Pipe 1's water values rebuild the axis factors, so the water curve is
                        ' converted with water density.
                        With slurryInfo
                            .SlurryRho = PipeObj(1).rho
                            .SlurryMdot = Math.Abs(PipeObj(1).OutputFlowPipe)
                            .SlurryQ = .SlurryMdot / .SlurryRho
                            .SlurryV = .SlurryQ / PipeObj(1).Area(GlobalDeclarations.diaChangeEnum.diaSolverReduced)
                            .SlurrySs = PipeObj(1).SLROutput_Ss
                            .SlurryCvd = PipeObj(1).SLROutput_Cvd

                            Select Case Instruction.SlurryFlowParamName
                                Case "Mass Flowrate" : UnitsConvertToDimlessToFlowrate = Units_Mod.Convert_To_lbm_s(Instruction.FlowUnits, -1, -1)
                                Case "Velocity" : UnitsConvertToDimlessToFlowrate = Units_Mod.Convert_to_FPS(Instruction.FlowUnits) * .SlurryMdot / .SlurryV
                                Case "Volumetric Flowrate" : UnitsConvertToDimlessToFlowrate = Units_Mod.Convert_To_CFS(Instruction.FlowUnits) * .SlurryRho
                                Case "8V/D" : UnitsConvertToDimlessToFlowrate = 1 / Units_Mod.Convert_To_seconds(Instruction.FlowUnits) * .SlurryMdot * .SlurryID / .SlurryV
                            End Select
                        End With

                        ConvertFromYBase = slurryInfo.SlurryRho * ComponentData.SystemData.Gravity * 0.0069444438888889

                        FlowStart = Instruction.FlowRange.Item2 * UnitsConvertToDimlessToFlowrate
                        FlowEnd = Instruction.FlowRange.Item3 * UnitsConvertToDimlessToFlowrate

                        ' The water range goes through the same flowpoint unit conversion as the
                        ' slurry range did.
                        If systemCurvePumpFlow > 0 Then

                            Select Case JctObj(systemCurvePumpFlow).JFlowKnown.FlowType
                                Case GlobalDeclarations.InputFmt.FMTusmass
                                    FlowStart *= Units_Mod.Convert_from_lbm_s(JctObj(systemCurvePumpFlow).JFlowKnown.FlowUnits, -1, -1, -1)
                                    FlowEnd *= Units_Mod.Convert_from_lbm_s(JctObj(systemCurvePumpFlow).JFlowKnown.FlowUnits, -1, -1, -1)
                                Case GlobalDeclarations.InputFmt.FMTusvol
                                    FlowStart = (FlowStart / slurryInfo.SlurryRho) * Units_Mod.Convert_From_CFS(JctObj(systemCurvePumpFlow).JFlowKnown.FlowUnits)
                                    FlowEnd = (FlowEnd / slurryInfo.SlurryRho) * Units_Mod.Convert_From_CFS(JctObj(systemCurvePumpFlow).JFlowKnown.FlowUnits)
                            End Select
                        End If

                        FlowChange = (FlowEnd - FlowStart) / (Instruction.NumberOfPointsPerCurve - 1)

                        If FlowStart = 0 Then
                            FlowStart = FlowChange
                        End If
                    End If

                Else
                    ' Without a water curve the loop makes one pass. With one it makes two:
                    ' curveIndex 0 for slurry and 1 for water.
                    Exit Do 'Exit if we are not showing the water curves.
                End If
                curveIndex += 1

            Loop While (curveIndex <= 1)

            'Wrap-up Flow Generation
            status = "Curve data has been generated. Please wait for data to be displayed. "
            Graph.FormGraphCancel.DisplayStatus(status, True)

        Catch ex As Exception

        End Try

10:


        'Set the pipe fluid properties back to their original values after the water curve.
        If Instruction.SlurryShowWaterCurve = True Then
            FORMMDI.SlurryModulesAccess = GlobalDeclarations.slurrymodulesAccessEnum.slurrymodulesSettling

            ' The count is zero when the water pass never started, for example after a cancel. In
            ' that case there is nothing to write back.
            If PipeToWaterProperty.Count > 0 Then
                For p As Integer = 1 To GlobalDeclarations.MaxPipeIndex
                    PipeObj(p).rho = PipeToWaterProperty(p).Item1
                    PipeObj(p).mu = PipeToWaterProperty(p).Item2
                Next
            End If

        End If

        ' Only junctions copied at the start are restored. Other junctions keep whatever the sweep
        ' left.
        For Each jctIndex As Integer In Instruction.SlurryFlowPath.JctIndices

            If dictPumps.ContainsKey(jctIndex) Then
                JctObj(jctIndex).CopyMeFrom(dictPumps(jctIndex), GJDgraphGO.CopyType.copyBASIC)
            ElseIf dictTanks.ContainsKey(jctIndex) Then
                JctObj(jctIndex).CopyMeFrom(dictTanks(jctIndex), GJDgraphGO.CopyType.copyBASIC)
            End If

        Next

        'Set the solver settings back to their original values.
        If systemCurvePumpFlow > 0 Then
            ' The original flow is written back whenever a fixed flowpoint was swept.
            JctObj(systemCurvePumpFlow).JFlowKnown.Flow = dblKnownFlowrateRateFixed
        End If

        JctObj(intProx_Junc_Jct_Index).SystemCurveIsFixedFlow = False

        ' The error state is cleared and the network is re-solved, so live output matches the
        ' restored model before the archive is unpacked.
        SolveMod.SolverError = SolveMod.SolverErrorEnum.NO_ERRORS

        SolveMod.RunSolver(GJDgraphGO.Solver_Modes.reSolveMode, False, "")

        'Unarchive the output after the solver has been run.
        ComponentData.ScenarioMgr.UnarchiveOutput(GJDgraphGO.OutArchiveSetting.ActiveArch, False)
        SolveMod.SortOutputByTag()

        Graph.FormGraphCancel.DisplayStatus("", True)

        Return curveSeries_AllCurves


    End Function

#End Region

End Module

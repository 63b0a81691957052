' Computes one time step of the transient boundary condition at an air valve junction, reading and
' writing the solver's shared PipeObj and JctObj arrays. When the valve is closed (Zone 0), the
' junction either squeezes or expands a trapped gas pocket through GasAccumulatorIteration or
' passes liquid straight through. Unless that work has already ended the step, the code then
' decides whether the valve should be open. An open valve is solved by a relaxed Newton iteration
' on the ratio of gas-pocket pressure to external pressure, across four flow zones. Gas mass,
' volume, pressure and that ratio are then stored on JAirValve for the next step. Results reach
' the pipes through UpdateData_KnownPressure or UpdateData_KnownFlow, and any failure sets
' TransientSolverError instead of propagating.
Partial Module SolverTransient_Mod

    '--------------------------------------------------------------------------------------
    '    Sub AirValveCalc
    '
    'Purpose:   Obtain transient boundary conditions for the specified air
    '               valve junction at the given time step
    '
    'Inputs:    JctObj array imported from m_Object
    '
    'Outputs:   JctObj array
    '
    '--------------------------------------------------------------------------------------
    Private Sub AirValveCalc(ByRef jct As Integer, ByRef CurrentTime As Single)

        ' Any exception in the step is caught at the bottom, shown, and turned into an
        ' AIR_VALVE_ITERATION_ERROR, so the caller has to check TransientSolverError after every
        ' call.
        Try

            Dim CurrentPipeIndex As Integer, PipeIndex As Integer
            Dim downsec As Long, upsec As Long
            Dim CoeffOfPressure As Double, DsCoeff As Double, UsCoeff As Double, GasCoeff As Double
            Dim FlowThruAirValve As Double, SumCdAQs As Double, SumFlowQ As Double
            Dim LastGasVolume As Double, LastGasPressure As Double, LastFlowOut As Double, GasRho As Single
            Dim GasExponent As Single, PV_N As Single
            Dim C1 As Double, C2 As Double, Cp As Double, HalfDtOverRho As Double, Cm As Double
            Dim ValveIterOK As Boolean, FirstAndOnlyIter As Boolean
            Dim LastPressure As Double, NewGasVolume As Double
            Dim MsgArgs As List(Of String)
            Dim OpenValve As Boolean
            Dim GasMassError As Single, IterError As Single, RelaxationFactor As Single
            Dim MaxIterationCount As Long, IterationCount As Long
            Dim NumItersWithoutConvergence As Long = 0
            Dim OverIterate1 As Boolean, intermediateOrificeEngaged As Boolean
            Dim DsFlowOld As Double, UsFlowOld As Double
            Dim UsDensity As Single, DsDensity As Single
            Dim qrCSub As Double, DeltaT As Single
            Dim ResidualFlow As Double, LhsFlow As Double, Bx As Double, Cx As Double
            Dim Ratio As Double, FlowOfDeviceOut As Double, PrevFlowOfDeviceOut As Double, PRatioIntOrifice As Double
            Dim GasDensity As Double, fx As Double, dfxdr As Double, Deltax As Double, NewMassFlow As Double

            ' CurrentPipeIndex/downsec describe the pipe end touching the junction from one side
            ' and PipeIndex/upsec the other. An index of 0 means no pipe on that side, which is
            ' why every later use of a pipe is guarded by the pipe count or an index test.
            Call GetConnectingPipeSectionNums(jct, CurrentPipeIndex, downsec, PipeIndex, upsec)
            If CurrentPipeIndex > 0 Then
                With PipeObj(CurrentPipeIndex)
                    ' For a partially filled pipe (status 3 or more) the section used is the one
                    ' at the moving liquid front, not the section at the pipe end.
                    If .PartialPipeStatus >= 3 Then downsec = .CurrentLiquidLevelStation
                End With
            End If
            If PipeIndex > 0 Then
                With PipeObj(PipeIndex)
                    If .PartialPipeStatus >= 3 Then upsec = .CurrentLiquidLevelStation
                End With
            End If

            ' These four coefficients are the characteristic-line terms for the two connecting
            ' sections. They are reused below both for liquid flow-through and for the
            ' ResidualFlow/LhsFlow terms of the open-valve equation.
            Call GetCharacteristicConstants(CurrentPipeIndex, downsec, PipeIndex, upsec, CoeffOfPressure, DsCoeff, UsCoeff, GasCoeff)

            With JctObj(jct).JAirValve
                ' DelayTimer counts how long the junction pressure has stayed at or below the
                ' crack pressure. Any step above crack resets it, so only an unbroken run of
                ' low-pressure steps longer than DelaySetpoint can open a non-inlet valve further
                ' down.
                If JctObj(jct).TransientJctPressure > .CrackPressurePSIA Then
                    .DelayTimer = 0
                Else
                    .DelayTimer = .DelayTimer + TransientControl.TimeStep
                End If
            End With

            ' Zone 0 is the closed state. Zones 1 to 4 are the open flow regimes chosen inside the
            ' Newton loop.
            If JctObj(jct).JAirValve.Zone = 0 Then
                If JctObj(jct).PartialConnectedPipeStatus >= 3 Then
                    ' With a partially filled pipe at the junction, the current junction pressure
                    ' is simply held as the boundary value for this step.
                    Call UpdateData_KnownPressure(jct, JctObj(jct).TransientJctPressure, False, 0, False, False, False, 0, 0, 0, 0)
                    ' Only a ValveType 1 valve keeps its gas-pocket flag in this case; any other
                    ' type drops it.
                    If JctObj(jct).JAirValve.ValveType <> 1 Then JctObj(jct).GasPocketExists = False
                Else

                    With JctObj(jct).JAirValve
                        If (.ValveType = 1 Or .ValveType = 2) And .GasMass > 0 Then     'Includes LV2 Eq. 5.3.5 and 5.3.7
                            JctObj(jct).GasPocketExists = True
                            LastGasVolume = .GasVolume
                            LastGasPressure = .GasPressure
                            LastFlowOut = .LastLiquidFlowOut
                            GasRho = JctObj(jct).rho
                            GasExponent = 1.0!
                            ' GasExponent is fixed at 1, so PV_N is the isothermal constant P·V of
                            ' the pocket. For example, P = 20 and V = 0.5 give PV_N = 10, and
                            ' GasAccumulatorIteration keeps that product while it solves for the
                            ' new volume.
                            PV_N = LastGasPressure * (LastGasVolume ^ GasExponent)
                            Call SumJct(jct, SumCdAQs, SumFlowQ)
                            C1 = SumFlowQ / SumCdAQs
                            C2 = 1 / SumCdAQs

                            ' Cp is the part of the trapezoidal volume update known from the last
                            ' step. The new volume is Cp + HalfDtOverRho·Cm, which matches
                            ' NewGasVolume computed after the iteration.
                            Cp = LastGasVolume + (LastFlowOut * DeltaTime) / (2 * GasRho)
                            HalfDtOverRho = DeltaTime / (2 * GasRho)
                            Cm = LastFlowOut
                            ' When both the predicted volume and the last outflow are negative,
                            ' Cm's starting value is flipped positive before iterating, and a
                            ' one-time caution is raised.
                            If Cp < 0 AndAlso Cm < 0 Then
                                Cm = Math.Abs(Cm)
                                ' VacValveMgsShown is shared module state, so this caution is
                                ' stored and sent to the MessageManager at most once per run,
                                ' whichever junction triggers it first.
                                If VacValveMgsShown = False Then
                                    VacValveMgsShown = True
                                    NumStoredWarnings = NumStoredWarnings + 1
                                    ' NumStoredWarnings is bumped before the ReDim Preserve, so
                                    ' the new warning goes into the slot just added at the top of
                                    ' StoredWarnings.
                                    ReDim Preserve StoredWarnings(NumStoredWarnings)
                                    With StoredWarnings(NumStoredWarnings)
                                        .WarningLevel = warninglevelEnum.warninglevelCaution
                                        .LangGroup = LangGroupEnum.langgroupSPECIAL_VALVE_INFO
                                        .MsgString = "It is recommended that you run this model again with shorter time steps and shorter pipe sections as selected in the Pipe Sectioning and Output group in Analysis Setup – this may provide better accuracy in the air valve calculation at junction " & JctObj(jct).NumberAndName(False, 1, True)
                                        .ObjType = objtypesEnum.objtypeJct
                                        .ObjIndex = jct
                                        MsgArgs = New List(Of String) From {JctObj(jct).NumberAndName(False, 1, True)}
                                        MessageManager.addMessage(MessageMgr.messageTypeEnum.ImpVacValveRunWithShorterTimeStepAndPipeSections, MsgArgs, JctObj(jct).Number, False)
                                    End With
                                End If
                            End If
                            ' GasAccumulatorIteration returns the new liquid outflow in Cm (passed
                            ' ByRef). A False return ends the step with the solver error set and
                            ' leaves the valve state untouched.
                            ValveIterOK = GasAccumulatorIteration(C1, C2, Cp, HalfDtOverRho, PV_N, GasExponent, Cm)
                            If Not ValveIterOK Then
                                TransientSolverError = SolverErrorEnum.AIR_VALVE_ITERATION_ERROR
                                Exit Sub
                            End If

                            ' Pressure follows from the linear junction relation set up by C1/C2.
                            ' Under the DVCM cavitation model it is not allowed to fall below
                            ' vapor pressure.
                            LastPressure = (SumFlowQ + Cm) / SumCdAQs
                            If ActiveCavitationModel = cavitationModelEnum.cavitationModelDVCM Then
                                If LastPressure < JctObj(jct).VaporPressure Then
                                    LastPressure = JctObj(jct).VaporPressure
                                End If
                            End If
                            FirstAndOnlyIter = False
                            ' Trapezoidal rule on the outflow. Example: LastGasVolume 1.0,
                            ' DeltaTime 0.02, Cm 3, LastFlowOut 1, GasRho 2 gives 1.0 + 0.01·4/2 =
                            ' 1.02.
                            NewGasVolume = LastGasVolume + DeltaTime / 2 * (Cm + LastFlowOut) / GasRho
                            ' When the crack test for the valve type is met, the pocket stays
                            ' sealed. Pressure, outflow and volume are committed and the step ends
                            ' here without evaluating the open-valve logic.
                            If (.ValveType = 1 And LastPressure > .CrackPressurePSIA) Or (.ValveType = 2 And LastPressure < .CrackPressurePSIA) Then  'Gas Accumulator or Air Inlet Valve
                                Call UpdateData_KnownPressure(jct, LastPressure, True, 0, FirstAndOnlyIter, False, False, 0, 0, 0, 0)
                                .GasPressure = LastPressure                                                                 'LT&PC equation 5.3.9
                                .LastLiquidFlowOut = Cm
                                .GasVolume = NewGasVolume
                                ' Partially filled pipes read the gas pressure as the pressure
                                ' acting on their moving liquid boundary, so both connected pipes
                                ' get it.
                                If PartiallyFullPipeConnectedToJct(jct, True, False) Then
                                    If CurrentPipeIndex > 0 Then PipeObj(CurrentPipeIndex).PressureAtMovingBoundary = .GasPressure
                                    If PipeIndex > 0 Then PipeObj(PipeIndex).PressureAtMovingBoundary = .GasPressure
                                End If
                                Exit Sub
                            End If
                            ' A positive new volume only updates the junction pressure, and
                            ' control falls through to the opening test with the stored gas state
                            ' unchanged.
                            If NewGasVolume > 0 Then
                                JctObj(jct).TransientJctPressure = LastPressure
                            Else
                                ' The pocket has collapsed, so its volume is pinned to a tiny
                                ' positive value. This keeps the ideal-gas pressure on the next
                                ' line finite instead of dividing by zero.
                                .GasVolume = 0.000001     '0.000001 is in MKS
                                .GasPressure = .GasMass * .GasTemperature * .GasConstant * 0.0069444438888889 / .GasVolume   'See derivation on bottom of page 179 of LT&PC
                                If ActiveCavitationModel = cavitationModelEnum.cavitationModelDVCM Then
                                    If LastPressure < JctObj(jct).VaporPressure Then
                                        LastPressure = JctObj(jct).VaporPressure
                                    End If
                                End If
                                ' The boundary gets the (possibly vapor-clamped) liquid pressure,
                                ' not the very high gas pressure just computed for the collapsed
                                ' pocket.
                                Call UpdateData_KnownPressure(jct, LastPressure, True, 0, FirstAndOnlyIter, False, False, 0, 0, 0, 0)
                                ' LastLiquidFlowOut is rebuilt as the time-averaged net liquid
                                ' leaving the junction. Flow arriving at the downstream end of the
                                ' first pipe counts as negative, and flow entering the upstream
                                ' end of the second pipe counts as positive.
                                If JctObj(jct).NumberOfPipes = 2 Then
                                    .LastLiquidFlowOut = (-0.5 * (PipeObj(CurrentPipeIndex).FlowDnSecOld(downsec) + PipeObj(CurrentPipeIndex).FlowDnSecNew(downsec)))
                                    .LastLiquidFlowOut = .LastLiquidFlowOut + 0.5 * (PipeObj(PipeIndex).FlowUpSecOld(upsec) + PipeObj(PipeIndex).FlowUpSecNew(upsec))
                                Else
                                    If PipeObj(CurrentPipeIndex).DownstreamJctIndex = jct Then
                                        .LastLiquidFlowOut = (-0.5 * (PipeObj(CurrentPipeIndex).FlowDnSecOld(downsec) + PipeObj(CurrentPipeIndex).FlowDnSecNew(downsec)))
                                    Else
                                        ' With a single pipe starting at the junction, its
                                        ' upstream-end flow is read using downsec, because
                                        ' GetConnectingPipeSectionNums returns the lone pipe's
                                        ' section in that variable.
                                        .LastLiquidFlowOut = 0.5 * (PipeObj(CurrentPipeIndex).FlowUpSecOld(downsec) + PipeObj(CurrentPipeIndex).FlowUpSecNew(downsec))
                                    End If
                                End If
                                JctObj(jct).GasPocketExists = False
                                Exit Sub
                            End If
                        Else
                            ' No gas pocket: a dead-end junction with one pipe has zero flow.
                            ' Otherwise the valve behaves as a lossless through-junction, using
                            ' the DGCM routine under that cavitation model or the
                            ' characteristic-line interior flow otherwise.
                            If JctObj(jct).NumberOfPipes = 1 Then
                                FlowThruAirValve = 0.0
                            ElseIf ActiveCavitationModel = cavitationModelEnum.cavitationModelDGCM Then
                                Call JctCalcLosslessDGCM(jct, True, FlowThruAirValve)
                            Else
                                FlowThruAirValve = InteriorPipeFlow(CoeffOfPressure, DsCoeff, UsCoeff, GasCoeff, 0)
                            End If

                            Call UpdateData_KnownFlow(jct, FlowThruAirValve, True, 0, 0, True, False)
                            JctObj(jct).GasPocketExists = False
                        End If
                    End With
                End If
            End If

            With JctObj(jct).JAirValve

                ' Opening rules: any nonzero zone stays open. A non-inlet valve opens once
                ' DelayTimer passes DelaySetpoint. An inlet valve opens at or above crack
                ' pressure, but only while it still holds gas mass.
                OpenValve = False
                If .Zone <> 0 Then
                    OpenValve = True
                ElseIf .ValveType <> AirValveEnum.airInletValve And .DelayTimer > .DelaySetpoint Then
                    OpenValve = True
                ElseIf .ValveType = AirValveEnum.airInletValve And JctObj(jct).TransientJctPressure >= .CrackPressurePSIA Then
                    If .GasMass > 0 Then OpenValve = True
                End If

                If OpenValve Then
                    ' A valve with no flow area in either direction never enters the iteration and
                    ' leaves all its state as it was.
                    If .CdAInFt2 > 0 OrElse .CdAOutFt2 > 0 Then

                        GasMassError = 0.000001
                        MaxIterationCount = 10000
                        OverIterate1 = False
                        IterationCount = 0
                        ' The user settings override the defaults only when they are in range. The
                        ' relaxation must lie in (0, 1], and the iteration cap and tolerance must
                        ' be positive.
                        If TransientControl.AirValveRelax > 0 And TransientControl.AirValveRelax <= 1 Then
                            RelaxationFactor = TransientControl.AirValveRelax
                        Else
                            RelaxationFactor = 0.1  'Default FORTRAN Impulse code value
                        End If
                        If TransientControl.AirValveMaxIter > 0 Then MaxIterationCount = TransientControl.AirValveMaxIter
                        If TransientControl.AirValveTol > 0 Then GasMassError = TransientControl.AirValveTol

                        ' An "opened" event is logged only on the step where the valve leaves Zone
                        ' 0; steps taken while already open log nothing here.
                        If .Zone = 0 Then
                            Call JctObj(jct).AddTransientMessage(BuildEventMessage(jct, CurrentTime, "opened"), CurrentTime)
                        End If

                        ' Old-step flows at the two pipe ends and their densities feed the linear
                        ' terms of the mass balance. For a single pipe, the missing side's flow is
                        ' zero and both densities are the same pipe's density.
                        If JctObj(jct).NumberOfPipes = 2 Then
                            DsFlowOld = PipeObj(CurrentPipeIndex).FlowDnSecOld(downsec)
                            UsFlowOld = PipeObj(PipeIndex).FlowUpSecOld(upsec)
                            UsDensity = PipeObj(CurrentPipeIndex).rho
                            DsDensity = PipeObj(PipeIndex).rho
                        Else
                            If PipeObj(CurrentPipeIndex).DownstreamJctIndex = jct Then
                                DsFlowOld = PipeObj(CurrentPipeIndex).FlowDnSecOld(downsec)
                                UsFlowOld = 0.0
                                UsDensity = PipeObj(CurrentPipeIndex).rho
                                DsDensity = UsDensity
                            Else
                                DsFlowOld = 0.0
                                UsFlowOld = PipeObj(CurrentPipeIndex).FlowUpSecOld(downsec)
                                DsDensity = PipeObj(CurrentPipeIndex).rho
                                UsDensity = DsDensity
                            End If
                        End If
                        ' qrCSub is the smallest pressure ratio allowed. Under DVCM with a
                        ' positive vapor pressure it is vapor pressure over external pressure;
                        ' otherwise it is 1e-10, which keeps Ratio positive so that the fractional
                        ' powers below stay defined.
                        If ActiveCavitationModel = cavitationModelEnum.cavitationModelDVCM AndAlso JctObj(jct).VaporPressure > 0 Then qrCSub = JctObj(jct).VaporPressure / .GasExternalPressurePSIA Else qrCSub = 0.0000000001
                        DeltaT = DeltaTime
                        If JctObj(jct).NumberOfPipes = 2 Then
                            ' The quadratic and linear coefficients in Ratio come from writing
                            ' each side's characteristic-line flow in terms of pocket pressure,
                            ' Ratio × GasExternalPressurePSIA. A side's term is dropped when its
                            ' coefficient is zero or its pipe is empty, so no division by zero
                            ' occurs.
                            If (Not EmptyPipeConnectedToJct(jct, True, False)) And GasCoeff <> 0 And UsCoeff <> 0 Then
                                ResidualFlow = .GasExternalPressurePSIA * (1 / (GasCoeff * DsDensity) + 1 / (UsCoeff * UsDensity))
                                LhsFlow = 2 * .GasVolume / DeltaT + UsFlowOld / DsDensity - DsFlowOld / UsDensity - DsCoeff / (GasCoeff * DsDensity) - CoeffOfPressure / (UsCoeff * UsDensity)
                            ElseIf PipeObj(CurrentPipeIndex).PartialPipeStatus <> 5 And UsCoeff <> 0 Then
                                ResidualFlow = .GasExternalPressurePSIA * (1 / (UsCoeff * UsDensity))
                                LhsFlow = 2 * .GasVolume / DeltaT + UsFlowOld / DsDensity - DsFlowOld / UsDensity - CoeffOfPressure / (UsCoeff * UsDensity)
                            ElseIf PipeObj(PipeIndex).PartialPipeStatus <> 5 And GasCoeff <> 0 Then
                                ResidualFlow = .GasExternalPressurePSIA * (1 / (GasCoeff * DsDensity))
                                LhsFlow = 2 * .GasVolume / DeltaT + UsFlowOld / DsDensity - DsFlowOld / UsDensity - DsCoeff / (GasCoeff * DsDensity)
                            Else
                                ' With neither side able to contribute a pressure-dependent term,
                                ' the equation becomes linear in Ratio.
                                ResidualFlow = 0.0
                                LhsFlow = 2 * .GasVolume / DeltaT + UsFlowOld / DsDensity - DsFlowOld / UsDensity
                            End If
                        Else
                            ' Single pipe: which characteristic applies depends on whether the
                            ' pipe ends or starts at the junction, mirroring the two-pipe terms
                            ' with the absent side removed.
                            If PipeObj(CurrentPipeIndex).DownstreamJctIndex = jct Then
                                If (Not EmptyPipeConnectedToJct(jct, True, False)) And UsCoeff <> 0 Then
                                    ResidualFlow = .GasExternalPressurePSIA * (1 / (UsCoeff * UsDensity))
                                    LhsFlow = 2 * .GasVolume / DeltaT - DsFlowOld / UsDensity - CoeffOfPressure / (UsCoeff * UsDensity)
                                Else
                                    ResidualFlow = 0.0
                                    LhsFlow = 2 * .GasVolume / DeltaT - DsFlowOld / UsDensity
                                End If
                            Else
                                If (Not EmptyPipeConnectedToJct(jct, True, False)) And GasCoeff <> 0 Then
                                    ResidualFlow = .GasExternalPressurePSIA * (1 / (GasCoeff * DsDensity))
                                    LhsFlow = 2 * .GasVolume / DeltaT + UsFlowOld / DsDensity - DsCoeff / (GasCoeff * DsDensity)
                                Else
                                    ResidualFlow = 0.0
                                    LhsFlow = 2 * .GasVolume / DeltaT + UsFlowOld / DsDensity
                                End If
                            End If
                        End If

                        ' Bx and Cx hold the gas-mass side of the equation,
                        ' −CMult·(2·GasMass/DeltaT + LastFlowIn + FlowOfDeviceOut). This is
                        ' 2/DeltaT times the trapezoidal new mass computed after the loop, so fx =
                        ' 0 balances that mass against the pressure-dependent liquid-side terms in
                        ' Ratio.
                        Bx = -.CMult
                        Cx = -.CMult * (2 * .GasMass / DeltaT + .LastFlowIn)

                        ' The ratio left from the previous step is the first guess. A zero means
                        ' no earlier solution (or a reset), so an inlet valve starts from junction
                        ' pressure over crack pressure and the other types start at 1.
                        Ratio = .PRatio 'Watch out - Ratio is assumed valid between passes
                        If Ratio = 0 Then
                            If .ValveType = AirValveEnum.airInletValve Then
                                Ratio = JctObj(jct).TransientJctPressure / .CrackPressurePSIA     'Initial area - Largest ratio - First computation is largest ratio
                                'Note this is a little bit dangerous, as the ratio could go over 1.0
                            Else
                                Ratio = 1
                            End If
                        End If
                        ' An enormous starting flow makes the first relative change large, so the
                        ' loop cannot report convergence before a real flow has been computed.
                        FlowOfDeviceOut = 1.0E+10 '    artificially high.  Next results could be either higher or lower.
                        PRatioIntOrifice = FlowOfDeviceOut

                        Do
                            ' The inner loop runs relaxed Newton steps until the device flow stops
                            ' changing or the iteration budget runs out. The outer loop restarts
                            ' it from a new guess when it fails or sticks at the lower bound.
                            Do Until IterationCount > MaxIterationCount Or OverIterate1
                                PrevFlowOfDeviceOut = FlowOfDeviceOut
                                IterationCount = IterationCount + 1
                                ' Newton steps may leave Ratio at or below the floor. Raising it
                                ' back before use keeps Ratio^exp and the negative powers in zones
                                ' 2 and 3 finite.
                                If Ratio < qrCSub Then Ratio = qrCSub  'Prevents the Ratio = 0 or neg value from affecting the solution
                                ' The orifice state from the previous pass is kept so a change can
                                ' be logged. UseIntOrifice is then recomputed from scratch on
                                ' every pass.
                                intermediateOrificeEngaged = .UseIntOrifice
                                .UseIntOrifice = False
                                If .ValveType = AirValveEnum.airIntermediateValve AndAlso .Zone >= 3 Then
                                    ' Gas density at the trial pressure, from the ideal gas law,
                                    ' converts mass flow to volumetric flow for the flow-based
                                    ' trigger.
                                    GasDensity = Ratio * .GasExternalPressurePSIA / (.GasTemperature * .GasConstant * 0.0069444438888889)

                                    Select Case .IntermediateOrificeTriggerType
                                        Case 0  'Pratio
                                            ' The pressure-ratio trigger engages the intermediate
                                            ' orifice once the trial ratio exceeds the set
                                            ' threshold on the valve.
                                            If .PRatioIntOrifice < Ratio Then .UseIntOrifice = True
                                        Case 1  'Flow
                                            If IterationCount = 1 Then
                                                ' The local PRatioIntOrifice is reused here to hold
                                                ' a volumetric outflow. The first pass uses the
                                                ' stored LastFlowIn and later passes use the current
                                                ' trial flow. Both are negated, so outflow
                                                ' (negative) becomes positive before it is compared
                                                ' with the trigger.
                                                PRatioIntOrifice = -.LastFlowIn / GasDensity
                                            Else
                                                PRatioIntOrifice = -FlowOfDeviceOut / GasDensity
                                            End If
                                            If PRatioIntOrifice > .IntermediateOrificeTriggerCFS Then .UseIntOrifice = True
                                    End Select

                                    ' Because the trigger is re-evaluated every Newton pass, the
                                    ' engaged/disengaged messages can fire more than once within a
                                    ' single time step.
                                    If .UseIntOrifice <> intermediateOrificeEngaged Then
                                        If .UseIntOrifice = True Then
                                            Call JctObj(jct).AddTransientMessage(BuildEventMessage(jct, CurrentTime, "intermediate orifice engaged"), CurrentTime)
                                        Else
                                            Call JctObj(jct).AddTransientMessage(BuildEventMessage(jct, CurrentTime, "intermediate orifice disengaged"), CurrentTime)
                                        End If
                                    End If
                                End If

                                ' Four zones by pressure ratio. At or below PRatioCritical, sonic
                                ' inflow is a constant FlowSonicIn, so the derivative has no flow
                                ' term. Between critical and 1 is subsonic inflow, exactly 1 is no
                                ' flow, up to 1/PRatioCritical is subsonic outflow, and above that
                                ' is sonic outflow. With PRatioCritical 0.5, zone 3 covers 1 <
                                ' Ratio < 2.
                                If Ratio <= .PRatioCritical Then
                                    .Zone = 1
                                    FlowOfDeviceOut = .FlowSonicIn
                                    fx = ResidualFlow * Ratio ^ 2 + LhsFlow * Ratio + Bx * FlowOfDeviceOut + Cx
                                    dfxdr = 2 * ResidualFlow * Ratio + LhsFlow
                                ElseIf Ratio < 1.0 Then
                                    .Zone = 2
                                    ' Subsonic inflow follows the isentropic orifice form
                                    ' CSubIn·sqrt(Ratio^exp1 − Ratio^exp2). It is positive,
                                    ' meaning gas entering the pocket, which matches how
                                    ' FlowOfDeviceOut adds to the mass update.
                                    FlowOfDeviceOut = .CSubIn * ((Ratio ^ .exp1 - Ratio ^ .exp2) ^ 0.5)
                                    fx = ResidualFlow * Ratio ^ 2 + LhsFlow * Ratio + Bx * FlowOfDeviceOut + Cx
                                    ' The derivative of the square root blows up when its radicand
                                    ' is zero or negative. The flow term is then left out, and
                                    ' Newton uses only the liquid-side slope.
                                    If (Ratio ^ .exp1 - Ratio ^ .exp2) > 0 Then
                                        dfxdr = 2 * ResidualFlow * Ratio + LhsFlow + Bx * 0.5 * .CSubIn * ((Ratio ^ .exp1 - Ratio ^ .exp2) ^ -0.5) * (.exp1 * Ratio ^ (.exp1 - 1.0!) - .exp2 * Ratio ^ (.exp2 - 1.0!))
                                    Else
                                        dfxdr = 2 * ResidualFlow * Ratio + LhsFlow        'last term just drops out
                                    End If
                                ElseIf Ratio = 1.0 Then
                                    .Zone = 2
                                    FlowOfDeviceOut = 0
                                    fx = ResidualFlow * Ratio ^ 2 + LhsFlow * Ratio + Bx * FlowOfDeviceOut + Cx
                                    dfxdr = 2 * ResidualFlow * Ratio + LhsFlow
                                ElseIf Ratio < 1.0! / .PRatioCritical Then
                                    .Zone = 3
                                    If .UseIntOrifice Then
                                        ' Outflow is negative and uses the inverted ratio in the
                                        ' powers. The smaller intermediate-orifice coefficient
                                        ' replaces CSubOut while UseIntOrifice is set.
                                        FlowOfDeviceOut = -.CSubOutIntermediate * Ratio * ((Ratio ^ (-.exp1) - Ratio ^ (-.exp2)) ^ 0.5)
                                    Else
                                        FlowOfDeviceOut = -.CSubOut * Ratio * ((Ratio ^ (-.exp1) - Ratio ^ (-.exp2)) ^ 0.5)
                                    End If
                                    fx = ResidualFlow * Ratio ^ 2 + LhsFlow * Ratio + Bx * FlowOfDeviceOut + Cx
                                    If (Ratio ^ (-.exp1) - Ratio ^ (-.exp2)) > 0 Then
                                        If .UseIntOrifice Then
                                            ' Product rule on −C·Ratio·sqrt(g(Ratio)): the first
                                            ' flow term is the derivative of Ratio, the second the
                                            ' derivative of the square root.
                                            dfxdr = 2 * ResidualFlow * Ratio + LhsFlow - Bx * .CSubOutIntermediate * ((Ratio ^ (-.exp1) - Ratio ^ (-.exp2)) ^ 0.5) - Bx * 0.5 * Ratio * .CSubOutIntermediate * ((Ratio ^ (-.exp1) - Ratio ^ (-.exp2)) ^ (-0.5)) * (-.exp1 * Ratio ^ (-.exp1 - 1.0!) + .exp2 * Ratio ^ (-.exp2 - 1.0!))
                                        Else
                                            dfxdr = 2 * ResidualFlow * Ratio + LhsFlow - Bx * .CSubOut * ((Ratio ^ (-.exp1) - Ratio ^ (-.exp2)) ^ 0.5) - Bx * 0.5 * Ratio * .CSubOut * ((Ratio ^ (-.exp1) - Ratio ^ (-.exp2)) ^ (-0.5)) * (-.exp1 * Ratio ^ (-.exp1 - 1.0!) + .exp2 * Ratio ^ (-.exp2 - 1.0!))
                                        End If
                                    Else
                                        dfxdr = 2 * ResidualFlow * Ratio + LhsFlow        'last term just drops out
                                    End If
                                Else
                                    .Zone = 4
                                    If .UseIntOrifice Then
                                        ' Choked outflow grows linearly with pocket pressure, so
                                        ' its derivative is just the coefficient.
                                        FlowOfDeviceOut = -.CSonicOutIntermediate * Ratio
                                    Else
                                        FlowOfDeviceOut = -.CSonicOut * Ratio
                                    End If
                                    fx = ResidualFlow * Ratio ^ 2 + LhsFlow * Ratio + Bx * FlowOfDeviceOut + Cx
                                    If .UseIntOrifice Then
                                        dfxdr = 2 * ResidualFlow * Ratio + LhsFlow - Bx * .CSonicOutIntermediate
                                    Else
                                        dfxdr = 2 * ResidualFlow * Ratio + LhsFlow - Bx * .CSonicOut
                                    End If
                                End If
                                ' Relaxed Newton step. With RelaxationFactor 0.1, fx = 2 and dfxdr
                                ' = 4, Deltax = −0.05, taking Ratio from 1.0 to 0.95.
                                Deltax = -(fx / dfxdr) * RelaxationFactor

                                ' A step that would go below the floor is cut short so that Ratio
                                ' lands exactly on qrCSub.
                                If Ratio + Deltax >= qrCSub Then
                                    Ratio = Ratio + Deltax
                                Else
                                    Deltax = Ratio - qrCSub    'Lowest value
                                    Ratio = qrCSub
                                End If
                                ' Convergence uses the relative change in device flow, or the
                                ' absolute change when the new flow is exactly zero, so the
                                ' relative test never divides by zero.
                                If FlowOfDeviceOut <> 0 Then
                                    IterError = Math.Abs((PrevFlowOfDeviceOut - FlowOfDeviceOut) / FlowOfDeviceOut)
                                Else
                                    IterError = Math.Abs(PrevFlowOfDeviceOut - FlowOfDeviceOut)
                                End If
                                If IterError < GasMassError Then OverIterate1 = True
                            Loop

                            ' After the iteration cap is hit, up to 10 restarts are tried from
                            ' ever larger guesses (external pressure × attempt × 10). Beyond that,
                            ' the error flag is set but the last iterate is still used to finish
                            ' the step.
                            If IterationCount > MaxIterationCount Then
                                If NumItersWithoutConvergence < 10 Then ' try a new initial estimate
                                    IterationCount = 0
                                    NumItersWithoutConvergence = NumItersWithoutConvergence + 1
                                    Ratio = .GasExternalPressurePSIA * NumItersWithoutConvergence * 10.0!
                                    OverIterate1 = False
                                    Continue Do
                                End If
                                'give up, flag a problem and go on
                                TransientSolverError = SolverErrorEnum.AIR_VALVE_ITERATION_ERROR
                            End If

                            ' One-directional valve types: a gas accumulator's negative (out of
                            ' pocket) flow and an inlet valve's positive flow are zeroed before
                            ' the mass update.
                            If (.ValveType = AirValveEnum.gasAccumulatorValve And FlowOfDeviceOut < 0) Or
                                    (.ValveType = AirValveEnum.airInletValve And FlowOfDeviceOut > 0) Then
                                FlowOfDeviceOut = 0
                            End If

                            ' Trapezoidal gas mass update. Example: GasMass 0.01, DeltaT 0.02,
                            ' LastFlowIn 0.2, FlowOfDeviceOut 0.3 gives 0.01 + 0.01·0.5 = 0.015.
                            NewMassFlow = .GasMass + DeltaT / 2 * (.LastFlowIn + FlowOfDeviceOut)

                            ' A mass that is zero, negative or not a number means the pocket has
                            ' emptied, so the valve is shut and its gas state reset.
                            If Not (NewMassFlow > 0) Then GoTo CloseTheValve

                            ' A converged ratio sitting on the floor is treated as stuck and
                            ' retried from a larger guess. The iteration count is not reset here,
                            ' so such retries share the remaining budget, and
                            ' NumItersWithoutConvergence is shared with the cap restarts above.
                            If Not (Ratio <= qrCSub) Then Exit Do
                            NumItersWithoutConvergence = NumItersWithoutConvergence + 1
                            Ratio = .GasExternalPressurePSIA * NumItersWithoutConvergence * 20.0!
                            OverIterate1 = False
                        Loop

                        ' Commit the solution: pressure from the ratio, and volume from the ideal
                        ' gas law at that pressure, using the same conversion factor as the gas
                        ' density above.
                        .GasPressure = Ratio * .GasExternalPressurePSIA
                        .GasMass = NewMassFlow
                        .LastFlowIn = FlowOfDeviceOut
                        .GasVolume = .GasMass * .GasTemperature * .GasConstant * 0.0069444438888889 / .GasPressure
                        ' The ratio is stored so the next step's iteration starts from this
                        ' solution.
                        .PRatio = Ratio
                        Call UpdateData_KnownPressure(jct, .GasPressure, True, 0, False, False, False, 0, 0, 0, 0)
                        JctObj(jct).GasPocketExists = True
                        ' A gas accumulator whose pocket ends above external pressure, or an inlet
                        ' valve whose pocket ends below it, returns to Zone 0. The gas is kept, so
                        ' the closed-valve gas-pocket path takes over next step.
                        If (.ValveType = AirValveEnum.gasAccumulatorValve And Ratio > 1) Or (.ValveType = AirValveEnum.airInletValve And Ratio < 1) Then
                            .Zone = 0
                            ' The net liquid outflow is captured the same way as in the
                            ' collapsed-pocket branch, because the closed-valve gas path needs it
                            ' as LastFlowOut.
                            If JctObj(jct).NumberOfPipes = 2 Then
                                .LastLiquidFlowOut = (-0.5 * (PipeObj(CurrentPipeIndex).FlowDnSecOld(downsec) + PipeObj(CurrentPipeIndex).FlowDnSecNew(downsec)))
                                .LastLiquidFlowOut = .LastLiquidFlowOut + 0.5 * (PipeObj(PipeIndex).FlowUpSecOld(upsec) + PipeObj(PipeIndex).FlowUpSecNew(upsec))
                            ElseIf PipeObj(CurrentPipeIndex).DownstreamJctIndex = jct Then
                                .LastLiquidFlowOut = (-0.5 * (PipeObj(CurrentPipeIndex).FlowDnSecOld(downsec) + PipeObj(CurrentPipeIndex).FlowDnSecNew(downsec)))
                            Else
                                .LastLiquidFlowOut = 0.5 * (PipeObj(CurrentPipeIndex).FlowUpSecOld(downsec) + PipeObj(CurrentPipeIndex).FlowUpSecNew(downsec))
                            End If
                            Call JctObj(jct).AddTransientMessage(BuildEventMessage(jct, CurrentTime, "closed"), CurrentTime)
                        End If

                        Exit Sub

' CloseTheValve is reached only by the GoTo above, when the gas mass has run out. Reaching it by
' falling through is impossible because of the Exit Sub just before it.
CloseTheValve:
                        .Zone = 0
                        .GasMass = 0
                        .GasVolume = 0
                        .LastFlowIn = 0
                        ' The pressure ratio is reset to crack over external pressure, so a later
                        ' opening starts its Newton iteration from the crack point instead of
                        ' zero.
                        .GasPressure = .CrackPressurePSIA
                        .PRatio = .CrackPressurePSIA / .GasExternalPressurePSIA

                        ' Next to an empty pipe, the current junction pressure is held; otherwise
                        ' liquid passes through exactly as in the closed-valve branch with no gas.
                        If EmptyPipeConnectedToJct(jct, True, False) Then       'The valve behaves like a regular junction until positive pressures are felt next to the valve
                            Call UpdateData_KnownPressure(jct, JctObj(jct).TransientJctPressure, False, 0, False, False, False, 0, 0, 0, 0)
                            JctObj(jct).GasPocketExists = False
                        Else
                            If JctObj(jct).NumberOfPipes = 1 Then
                                FlowThruAirValve = 0.0
                            ElseIf ActiveCavitationModel = cavitationModelEnum.cavitationModelDGCM Then
                                Call JctCalcLosslessDGCM(jct, True, FlowThruAirValve)
                            Else
                                FlowThruAirValve = InteriorPipeFlow(CoeffOfPressure, DsCoeff, UsCoeff, GasCoeff, 0)
                            End If
                            Call UpdateData_KnownFlow(jct, FlowThruAirValve, True, 0, 0, False, False)
                            JctObj(jct).GasPocketExists = False
                        End If

                        ' The "closed" event is logged whichever boundary treatment was applied
                        ' above.
                        Call JctObj(jct).AddTransientMessage(BuildEventMessage(jct, CurrentTime, "closed"), CurrentTime)

                    End If
                End If
            End With

            ' Reached when the valve stays closed or has no flow area; the boundary set earlier in
            ' the closed-valve branch stands.
            Exit Sub

        Catch ex As Exception
            ' The message is shown but the step is not retried; the error flag carries the failure
            ' back to the transient driver.
            Call ShowMessage(ex, Nothing, "")
            TransientSolverError = SolverErrorEnum.AIR_VALVE_ITERATION_ERROR
            Exit Sub
        End Try

    End Sub

End Module

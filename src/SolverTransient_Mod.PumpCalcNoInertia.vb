' Sets the speed and flow of one pump junction for one transient time step, treating the pump as
' having no rotating inertia, so its speed jumps straight to the controlled value. It starts from
' the previous step's flow and a speed picked by control type (centrifugal) or flowrate type
' (positive displacement). It then reads the characteristic constants of the connecting pipe
' sections, replacing the suction side with the surface pressure for submerged pumps. One branch
' of a chain is then chosen: closed integral check valve, empty pipe, known flow, free
' centrifugal, positive displacement, flow-controlled or pressure-controlled. Each branch either
' imposes a flow through UpdateData_KnownFlow or hands off to an empty-pipe, flow or
' pressure-control routine. Finally it stores the flow and the control pressures, raises DVCM
' pipe-end pressures to vapor pressure and estimates centrifugal power, all through
' JctObj(jct).JPump and PipeObj.
Option Strict Off
Option Explicit On

#Region "Imports"
Imports EGIS.ShapeFileLib
#End Region

Partial Module SolverTransient_Mod

#Region "SolverDeclarations"

#End Region

#Region "DGCodeAdditions"

#End Region

#Region "Pumps"
    ''' <summary>
    ''' Works on junction jct at CurrentTime, reading and writing fields of JctObj(jct).JPump and
    ''' the new stagnation pressures of the two connecting pipe sections; it must run after those
    ''' sections' characteristic constants can be evaluated for this step.
    ''' </summary>
    Private Sub PumpCalcNoInertia(ByRef jct As Integer, ByRef CurrentTime As Single)
        '------------------------------------------------------------------------
        '  PumpCalcNoInertia
        '
        '  Purpose :	Determine how the pump works if inertia not considered
        '
        '
        '  Global Variables Passed:
        '
        ' PumpObj()
        ' PumpCurve()
        ' LastPumpFlow
        '
        '  Global Variables Changed:
        '
        ' JctObj().Pump.PumpIsControllingTransient
        ' JctObj().Pump.LastSpeed
        ' JctObj().QSum
        ' JctObj().Pump.LastSuctionPressure
        ' JctObj().Pump.LastDischargePressure
        ' PipeObj()
        ' JctObj().Pump.LastPower
        ' JctObj().QSum()
        '-------------------------------------------------------------------------
        Dim SpeedIteration As Single
        ' Starts as the previous step's LastPumpFlow and keeps that value unless a control or
        ' branch replaces it; its final value becomes the next step's LastPumpFlow.
        Dim VolumeFlow As Double
        ' Characteristic constants of the connecting sections; A is the suction-side pressure term
        ' that a submerged pump overrides, and the closed-check-valve branch forms A - C *
        ' VolumeFlow from it.
        Dim A, B, C, D As Double
        ' pipe1 and seg1 are the suction-side pipe and segment, and jct2 and seg2 index the
        ' discharge-side pipe in PipeObj despite the name; pipe1 is set to 0 for a submerged pump
        ' so later code skips the suction pipe.
        Dim pipe1, jct2 As Integer
        Dim seg1, seg2 As Long
        ' Snapshot of LastSpeed taken before this step overwrites it, so a change from zero to
        ' positive speed can be reported as "pump regained control".
        Dim lastspeed As Single
        ' HeadControlled is the pressure set point after any elevation conversion, and
        ' ComparePressure is the measured pressure on the controlled side.
        Dim HeadControlled, ComparePressure As Single
        Dim DeltaHeadCurrentHalf, DeltaPressCurrentTotal As Single

#Region "Flow and speed determination"

        With JctObj(jct).JPump

            ' Default flow is the last step's flow; fixed-flow controls below replace it.
            VolumeFlow = .LastPumpFlow
            lastspeed = .LastSpeed

            ' For centrifugal pumps only the speed is fixed here, except the flow and efficiency
            ' controllers, which also fix the flow.
            If .PumpType = PumpTypeEnum.CentrifugalPump Then
                Select Case .ControlType
                    Case PumpControlType.Constant_Speed
                        ' Constant-speed control takes its speed from the control schedule, using
                        ' SteadySpeed as the steady value; both LastSpeed and SpeedSolver receive
                        ' it.
                        SpeedIteration = GetControlParameterValue(jct, CurrentTime, .SteadySpeed, -1, -1, False, False, False, 1, 0.0F)
                        .LastSpeed = SpeedIteration 'control speed, not iterated using EGL equation
                        .SpeedSolver = SpeedIteration
                    ' These control types run at speed 1.0.
                    Case PumpControlType.On_Off, CType(4, PumpControlType)
                        SpeedIteration = 1.0F
                        .LastSpeed = SpeedIteration 'control speed, not iterated using EGL equation
                        .SpeedSolver = SpeedIteration
                    Case PumpControlType.Flow_Controller
                        SpeedIteration = 1.0F
                        .LastSpeed = SpeedIteration 'control speed, not iterated using EGL equation
                        .SpeedSolver = SpeedIteration
                        ' Flow controller: speed is held at 1.0 and the flow is taken from the
                        ' schedule, based on the combined steady flow.
                        VolumeFlow = GetControlParameterValue(jct, CurrentTime, CSng(.SteadyFlowCombinedPump), PumpCurveTypes.Head_v_Flow, -1, False, False, False, 1, 0.0F)
                    Case PumpControlType.Efficiency_Controller
                        SpeedIteration = 1.0F
                        .LastSpeed = SpeedIteration 'control speed, not iterated using EGL equation
                        .SpeedSolver = SpeedIteration
                        VolumeFlow = GetControlParameterValue(jct, CurrentTime, CSng(.SteadyFlowCombinedPump), PumpCurveTypes.Efficiency_v_Flow, -1, False, False, False, 1, 0.0F)
                    ' With the integral check valve open the speed is 1.0; when it is closed the
                    ' previous LastSpeed is kept, and LastSpeed itself is not rewritten in this
                    ' case.
                    Case PumpControlType.Check_Valve_Controller, PumpControlType.One_Way_Check_Valve
                        If Not .IntegralCheckValveClosed Then
                            SpeedIteration = 1.0F
                        Else
                            SpeedIteration = .LastSpeed
                        End If
                        .SpeedSolver = SpeedIteration
                    ' SpeedIteration stays at its Single default of 0 here, as it also does for PD
                    ' flowrate type 0.
                    Case Else
                        'OK
                End Select
            Else
                ' Positive displacement pumps choose flow by PD_FlowrateType 0, 1 or 2; any other
                ' value leaves the previous flow and zero speed.
                Select Case .PD_FlowrateType

                    Case 0
                        ' Type 0: the scheduled flow is multiplied by the number of parallel
                        ' pumps, with a different curve-type argument for gear/vane pumps than for
                        ' other PD pumps.
                        If .PumpType = PumpTypeEnum.PositiveDisplacementPumps_Gear_and_vane Then
                            VolumeFlow = GetControlParameterValue(jct, CurrentTime, CSng(.SteadyFlowCombinedPump), PumpCurveTypes.Head_v_Flow, -1, False, False, False, 1, 0.0F) * .NumberParallelPumps
                        Else
                            VolumeFlow = GetControlParameterValue(jct, CurrentTime, CSng(.SteadyFlowCombinedPump), PumpCurveTypes.Efficiency_v_Flow, -1, False, False, False, 1, 0.0F) * .NumberParallelPumps
                        End If
                    Case 1
                        SpeedIteration = GetControlParameterValue(jct, CurrentTime, .SteadySpeed, -1, -1, False, False, False, 1, 0.0F)
                        .LastSpeed = SpeedIteration 'pump correspondingflow
                        .SpeedSolver = SpeedIteration

                        ' The periodic flow is read from the pump angle, with UpdateLastStepVals
                        ' passed on as the flag.
                        If UpdateLastStepVals Then
                            VolumeFlow = GetPDPumpPeriodicFlowUsingAngle(jct, True)
                        Else
                            VolumeFlow = GetPDPumpPeriodicFlowUsingAngle(jct, False)
                        End If

                        If .PumpType = PumpTypeEnum.PositiveDisplacementPumps_Gear_and_vane Then
                            ' The angle-based flow is scaled by a design-unit conversion, which
                            ' differs between gear/vane and other PD pumps, then by parallel count
                            ' and slurry multiplier; for example, 2 parallel pumps with a
                            ' multiplier of 1 double the converted flow.
                            VolumeFlow = VolumeFlow * Convert_To_CFS(.DesignFlowHeadUnits) * .rho * .NumberParallelPumps * .SlurryFlowMultiplier
                        Else
                            VolumeFlow = VolumeFlow * Convert_To_lbm_s(.DesignFlowHeadUnits, -1, -1) * .NumberParallelPumps * .SlurryFlowMultiplier
                        End If

                    Case 2 'Control Speed
                        SpeedIteration = GetControlParameterValue(jct, CurrentTime, .SteadySpeed, -1, -1, False, False, False, 1, 0.0F)
                        .LastSpeed = SpeedIteration 'control speed, not iterated using EGL equation
                        .SpeedSolver = SpeedIteration

                        If UpdateLastStepVals Then
                            VolumeFlow = GetPDPumpPeriodicFlowUsingAngle(jct, True)
                        Else
                            VolumeFlow = GetPDPumpPeriodicFlowUsingAngle(jct, False)
                        End If
                        ' Type 2 applies rho, parallel count and slurry multiplier but no
                        ' design-unit conversion.
                        VolumeFlow = VolumeFlow * .rho * .NumberParallelPumps * .SlurryFlowMultiplier
                End Select
            End If

        End With

#End Region

        ' Finds the suction and discharge pipe sections, whose constants feed every solution
        ' branch below.
        GetConnectingPipeSectionNums(jct, pipe1, seg1, jct2, seg2)
        GetCharacteristicConstants(pipe1, seg1, jct2, seg2, A, B, C, D)
        ' A submerged pump has no suction pipe: C is zeroed so the flow does not act on the
        ' suction term, and A becomes the surface pressure.
        If JctObj(jct).JPump.SubmergedPump Then
            C = 0.0
            pipe1 = 0
            With JctObj(jct).JPump
                ' With variable G and a head-type surface, the head is turned into pressure; for
                ' example, a surface head of 12 at a suction elevation of 2 gives 10 * rho * G *
                ' pCon plus the ambient pressure at that elevation.
                If ComponentData.SystemData.VariableGExists And .SubmergedPumpSurfaceType = SubmergedPumpSurfaceTypeEnum.Head Then
                    A = (.SubmergedPressureSolver - JctObj(jct).JctElevation(1)) * JctObj(jct).rho * G * pCon + GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, JctObj(jct).JctElevation(1), 0)
                Else
                    A = JctObj(jct).JPump.SubmergedPressureSolver
                End If
            End With
        End If

#Region "Solve for pump condition"

        ' Closed-valve branch: the integral check valve is closed, no special solver condition is
        ' set, and the pump has no flow, pressure or fixed-flow control; the flow is forced to
        ' zero.
        If JctObj(jct).JPump.IntegralCheckValveClosed And JctObj(jct).SpecialConditionSolver = 0 And Not (JctObj(jct).JPump.IsControlFlowPump Or JctObj(jct).JPump.IsControlDischargePressurePump Or JctObj(jct).JPump.IsControlSuctionPressurePump Or JctObj(jct).JPump.IsFixedFlowPump) Then
            'flow is = 0 because specified to be a pump with a integral check valve being closed
            VolumeFlow = 0.0#
            UpdateData_KnownFlow(jct, VolumeFlow, False, 0, 0.0F, False, False)
            If ActiveCavitationModel = cavitationModelEnum.cavitationModelDVCM Then
                If JctObj(jct).JPump.SubmergedPump Then
                    pipe1 = 0
                End If
                ' Vapor calculations use the known zero flow; for a submerged pump pipe1 = 0
                ' signals that there is no suction pipe.
                KnownFlowJctVaporCalculations(jct, VolumeFlow, pipe1, seg1, jct2, seg2)
            End If

            With JctObj(jct).JPump

                ' Pressure the pump could deliver at zero flow and the current speed: the suction
                ' term plus the pump rise less the junction hydrostatic term; subtracting the
                ' discharge stagnation pressure gives the pressure difference across the closed
                ' valve.
                DeltaPressCurrentTotal = A - C * VolumeFlow + PumpPressureRiseCalcKnownSpeedAndFlow(jct, SpeedIteration, VolumeFlow) - DP_JctHydro(jct)
                DeltaHeadCurrentHalf = DeltaPressCurrentTotal - PipeObj(jct2).PStagSecNew(seg2)

                ' For example, a total of 120 against a discharge pressure of 100 leaves 20; with
                ' DeltaPressureSolver at 15 the valve opens, and flow resumes only from the next
                ' step because zero flow was already imposed.
                If DeltaHeadCurrentHalf > .DeltaPressureSolver Then  'tell the user if a check valve has just opened
                    .IntegralCheckValveClosed = False
                    JctObj(jct).AddTransientMessage(BuildEventMessage(jct, CurrentTime, "check valve opened"), CurrentTime)
                End If
            End With
            JctObj(jct).JPump.PumpIsControllingTransient = False
        ElseIf JctObj(jct).SpecialCondition = jctSpecialCondition.EmptyPipe And Not JctObj(jct).JPump.TransientExists Then 'empty pipe, pump has no control valve
            If EmptyPipeConnectedToJct(jct, False, True) Then
                Call JctCalcEmptyPipe(jct, True, VolumeFlow)
            Else
                ' With no empty pipe attached, the flow comes from the pipe constants alone, with
                ' no pump pressure rise added.
                VolumeFlow = InteriorPipeFlow(A, B, C, D, DP_JctHydro(jct))
            End If

            With JctObj(jct).JPump
                If .IntegralCheckValve Then
                    If Not .IntegralCheckValveClosed Then
                        ' An open valve closes once the flow falls below the closing flowrate, and
                        ' this step's flow is set to zero.
                        If VolumeFlow < .CloseFlowrateSolver Then 'check valve has just closed, must have gone past the closing reading during iteration
                            VolumeFlow = 0.0#
                            .IntegralCheckValveClosed = True
                            JctObj(jct).AddTransientMessage(BuildEventMessage(jct, CurrentTime, "check valve closed"), CurrentTime)
                        End If
                    Else
                        VolumeFlow = 0.0#
                        If .SubmergedPump Then
                            ' For a valve that is already closed, the opening pressure difference
                            ' is the suction pressure (or submerged surface pressure) minus the
                            ' discharge stagnation pressure.
                            DeltaHeadCurrentHalf = .SubmergedPressureSolver - PipeObj(jct2).PStagSecNew(seg2)
                        Else
                            DeltaHeadCurrentHalf = PipeObj(pipe1).PStagSecNew(seg1) - PipeObj(jct2).PStagSecNew(seg2)
                        End If
                        If DeltaHeadCurrentHalf > .DeltaPressureSolver Then  'tell the user if a integral check valve has just opened
                            .IntegralCheckValveClosed = False
                            JctObj(jct).AddTransientMessage(BuildEventMessage(jct, CurrentTime, "check valve re-opened"), CurrentTime)
                        End If
                    End If
                End If
            End With

            ' Imposes the flow from this branch, including a zero flow set by the valve logic.
            UpdateData_KnownFlow(jct, VolumeFlow, False, 0, 0.0F, False, True)
            If ActiveCavitationModel = cavitationModelEnum.cavitationModelDVCM Then PumpVaporCalculations(jct, SpeedIteration, pipe1, jct2, A, B, C, D, CurrentTime)

            JctObj(jct).JPump.PumpIsControllingTransient = False
        ElseIf JctObj(jct).SpecialCondition = jctSpecialCondition.KnownFlow And Not JctObj(jct).JPump.TransientExists Then
            'Special condition is set if either pipes are set as empty, but the pump volume makes this a retricudulated network
            'No need to determine actual flow for this timestep, as it was defined in Calc_QSUM_EmptyPipes  
            VolumeFlow = 0.0#
            ' The flow of this junction was fixed elsewhere, so zero is passed here.
            UpdateData_KnownFlow(jct, VolumeFlow, False, 0, 0.0F, False, False)
            If ActiveCavitationModel = cavitationModelEnum.cavitationModelDVCM Then
                If JctObj(jct).JPump.SubmergedPump Then
                    pipe1 = 0
                End If
                KnownFlowJctVaporCalculations(jct, VolumeFlow, pipe1, seg1, jct2, seg2)
            End If

            JctObj(jct).JPump.PumpIsControllingTransient = False



        ElseIf JctObj(jct).JPump.PumpType = PumpTypeEnum.CentrifugalPump And Not JctObj(jct).JPump.IsControlFlowPump And (Not JctObj(jct).JPump.IsControlDischargePressurePump Or JctObj(jct).JPump.ControlIfExceeded >= 1) And (Not JctObj(jct).JPump.IsControlSuctionPressurePump Or JctObj(jct).JPump.ControlIfExceeded >= 1) Then
            'A centrifugal pump for which flow will be calculated
            If EmptyPipeConnectedToJct(jct, False, True) Then
                Call JctCalcEmptyPipe(jct, True, VolumeFlow)  'the pump volue is determined by QSum
            Else
                ' Solves the flow at the speed fixed above from the pump curve and the pipe
                ' constants.
                VolumeFlow = PumpFlowCalcKnownSpeed(jct, A, B, C, D, SpeedIteration, CurrentTime, False, 0.0F)
                ' The flow is imposed only above the GetSpecialOutputFlags threshold and when the
                ' model is not DGCM.
                If VolumeFlow > GetSpecialOutputFlags(0, True) And ActiveCavitationModel <> cavitationModelEnum.cavitationModelDGCM Then ' set to minimum flow for transient
                    UpdateData_KnownFlow(jct, VolumeFlow, False, 0, 0.0F, False, False)
                End If
            End If

            If ActiveCavitationModel = cavitationModelEnum.cavitationModelDVCM And VolumeFlow > GetSpecialOutputFlags(0, True) Then
                PumpVaporCalculations(jct, SpeedIteration, pipe1, jct2, A, B, C, D, CurrentTime)
            End If

            With JctObj(jct).JPump
                ' Check-valve logic runs only when the flow exceeds the same threshold.
                If .IntegralCheckValve And VolumeFlow > GetSpecialOutputFlags(0, True) Then
                    If Not .IntegralCheckValveClosed Then
                        If VolumeFlow < .CloseFlowrateSolver Then 'check valve has just closed, must have gone past the closing reading during iteration
                            VolumeFlow = 0.0#
                            UpdateData_KnownFlow(jct, VolumeFlow, False, 0, 0.0F, False, False)
                            .IntegralCheckValveClosed = True
                            JctObj(jct).AddTransientMessage(BuildEventMessage(jct, CurrentTime, "check valve closed"), CurrentTime)
                        End If
                    Else
                        VolumeFlow = 0.0#
                        UpdateData_KnownFlow(jct, VolumeFlow, False, 0, 0.0F, False, False)
                        ' Opening test at zero flow: A plus the pump rise less the hydrostatic
                        ' term, compared with the discharge stagnation pressure; unlike the
                        ' closed-valve branch there is no C term.
                        DeltaPressCurrentTotal = A + PumpPressureRiseCalcKnownSpeedAndFlow(jct, SpeedIteration, VolumeFlow) - DP_JctHydro(jct)
                        DeltaHeadCurrentHalf = DeltaPressCurrentTotal - PipeObj(jct2).PStagSecNew(seg2)

                        If DeltaHeadCurrentHalf > .DeltaPressureSolver Then  'check valve has re-opened since last time
                            .IntegralCheckValveClosed = False
                            JctObj(jct).AddTransientMessage(BuildEventMessage(jct, CurrentTime, "check valve re-opened"), CurrentTime)
                        End If
                        If ActiveCavitationModel = cavitationModelEnum.cavitationModelDVCM Then
                            PumpVaporCalculations(jct, SpeedIteration, pipe1, jct2, A, B, C, D, CurrentTime)
                        End If
                    End If
                End If
            End With

            With JctObj(jct).JPump
                .PumpIsControllingTransient = False
                ' Pressure-limited pumps: compare the measured pressure with the set point to
                ' decide whether the pump takes control this step.
                If .IsControlDischargePressurePump Or .IsControlSuctionPressurePump Then
                    HeadControlled = GetControlParameterValue(jct, CurrentTime, CSng(.ControlValueSolver), -1, .ControlType, False, False, False, 1, 0.0F)

                    If .IsControlDischargePressurePump Then
                        If ComponentData.SystemData.VariableGExists And .ControlType = PumpControlType.Constant_Speed Then
                            ' With variable G and constant-speed control, a head set point is
                            ' turned into pressure at the discharge elevation JctElevation(2); the
                            ' suction case uses JctElevation(1).
                            HeadControlled = (HeadControlled - JctObj(jct).JctElevation(2)) * JctObj(jct).rho * G * pCon + GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, JctObj(jct).JctElevation(2), 0)
                        End If
                        ' Under DVCM the set point is not allowed below the vapor pressure.
                        If ActiveCavitationModel = cavitationModelEnum.cavitationModelDVCM And HeadControlled < JctObj(jct).VaporPressure Then
                            HeadControlled = JctObj(jct).VaporPressure
                        End If
                        If .ControlPressureStagnation = controlPressureTypeEnum.utcControlPresStatic Then
                            ComparePressure = GetStaticPressure(jct2, seg2, 0.0F, True)
                        Else
                            ComparePressure = PipeObj(jct2).PStagSecNew(seg2)
                        End If

                    ElseIf .IsControlSuctionPressurePump Then
                        If ComponentData.SystemData.VariableGExists And .ControlType = PumpControlType.Constant_Speed Then
                            HeadControlled = (HeadControlled - JctObj(jct).JctElevation(1)) * JctObj(jct).rho * G * pCon + GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, JctObj(jct).JctElevation(1), 0)
                        End If
                        If ActiveCavitationModel = cavitationModelEnum.cavitationModelDVCM And HeadControlled < JctObj(jct).VaporPressure Then
                            HeadControlled = JctObj(jct).VaporPressure
                        End If
                        If .ControlPressureStagnation = controlPressureTypeEnum.utcControlPresStatic Then
                            ComparePressure = GetStaticPressure(pipe1, seg1, 0.0F, True)
                        Else
                            ComparePressure = PipeObj(pipe1).PStagSecNew(seg1)
                        End If
                    End If
                    'check to see if the controlled pump should take control
                    If (ComparePressure > HeadControlled Or VolumeFlow < GetSpecialOutputFlags(0, True)) And .ControlIfExceeded = 1 Then
                        ' PumpControlPressureCalc sets LastSpeed and the flow; a positive speed
                        ' marks the pump as controlling the transient.
                        PumpControlPressureCalc(jct, CurrentTime, A, B, C, D, VolumeFlow)
                        If .LastSpeed > 0.0F Then
                            .PumpIsControllingTransient = True
                        Else
                            .PumpIsControllingTransient = False
                        End If
                        ' Reported only when the speed goes from zero at the start of the step to
                        ' positive now.
                        If lastspeed = 0.0F And .LastSpeed > 0.0F Then
                            JctObj(jct).AddTransientMessage(BuildEventMessage(jct, CurrentTime, "pump regained control"), CurrentTime)
                        End If
                    ElseIf (ComparePressure < HeadControlled Or VolumeFlow < GetSpecialOutputFlags(0, True)) And .ControlIfExceeded = 2 Then 'check to see if the pump should stop control
                        ' Same handling for the fall-below mode.
                        PumpControlPressureCalc(jct, CurrentTime, A, B, C, D, VolumeFlow)

                        If .LastSpeed > 0.0F Then
                            .PumpIsControllingTransient = True
                        Else
                            .PumpIsControllingTransient = False
                        End If
                        If lastspeed = 0.0F And .LastSpeed > 0.0F Then
                            JctObj(jct).AddTransientMessage(BuildEventMessage(jct, CurrentTime, "pump regained control"), CurrentTime)
                        End If
                    End If
                End If
            End With

        ElseIf (JctObj(jct).JPump.PumpType = PumpTypeEnum.PositiveDisplacementPumps_Gear_and_vane) Or (JctObj(jct).JPump.PumpType = PumpTypeEnum.PositiveDisplacementPumps_Other) Then
            'PositiveDisplacementPumps_Other,PositiveDisplacementPumps_Gear_and_vane except with specialconditions (such as an empty pipe attached
            'Note:  this code would be the same for PD pumps with or without internal pressure reduction devices
            'that differ from a circulating valve 
            If ActiveCavitationModel = cavitationModelEnum.cavitationModelDGCM Then
                ' The flow fixed in the first section is imposed; under DGCM the final argument is
                ' True.
                Call UpdateData_KnownFlow(jct, VolumeFlow, False, 0, 0.0F, False, True)
            Else   'DVCM and non-cavitation
                Call UpdateData_KnownFlow(jct, VolumeFlow, False, 0, 0.0F, False, False)
            End If
            If ActiveCavitationModel = cavitationModelEnum.cavitationModelDVCM Then
                If JctObj(jct).JPump.SubmergedPump Then
                    pipe1 = 0
                End If
                KnownFlowJctVaporCalculations(jct, VolumeFlow, pipe1, seg1, jct2, seg2)
            End If

            JctObj(jct).JPump.PumpIsControllingTransient = False

        ElseIf JctObj(jct).JPump.IsControlFlowPump Then
            If ActiveCavitationModel = cavitationModelEnum.cavitationModelDGCM Then
                ' The flow from the flow or efficiency controller is imposed directly.
                Call UpdateData_KnownFlow(jct, VolumeFlow, False, 0, 0.0F, False, True)
            Else   'DVCM and non-cavitation
                Call UpdateData_KnownFlow(jct, VolumeFlow, False, 0, 0.0F, False, False)
            End If
            If ActiveCavitationModel = cavitationModelEnum.cavitationModelDVCM Then
                If JctObj(jct).JPump.SubmergedPump Then
                    pipe1 = 0
                End If
                KnownFlowJctVaporCalculations(jct, VolumeFlow, pipe1, seg1, jct2, seg2)
            End If
            With JctObj(jct).JPump
                Select Case .ControlType
                    Case PumpControlType.Constant_Speed
                        ' SpecialConditionSolver is set to 2 at zero speed and back to 0 at
                        ' nonzero speed; the flow controllers use 1 for zero flow. Any nonzero
                        ' value keeps the closed-valve branch from being taken on later steps.
                        If .SpeedSolver = 0 And JctObj(jct).SpecialConditionSolver = 0 Then
                            JctObj(jct).SpecialConditionSolver = 2
                        ElseIf .SpeedSolver <> 0.0F And JctObj(jct).SpecialConditionSolver = 2 Then
                            JctObj(jct).SpecialConditionSolver = 0
                        End If
                    Case PumpControlType.Flow_Controller, PumpControlType.Efficiency_Controller
                        If VolumeFlow = 0.0# And JctObj(jct).SpecialConditionSolver = 0 Then
                            JctObj(jct).SpecialConditionSolver = 1
                        ElseIf VolumeFlow <> 0.0 And JctObj(jct).SpecialConditionSolver = 1 Then
                            JctObj(jct).SpecialConditionSolver = 0
                        End If
                    Case PumpControlType.One_Way_Check_Valve
                        'no action required
                    Case PumpControlType.Check_Valve_Controller
                        'no action required
                    Case Else
                        'OK
                End Select
            End With
            If JctObj(jct).TransientOutput Then
                ' With transient output on, the reported speed is the one matching the current
                ' flow, since without inertia the pump reaches it at once.
                JctObj(jct).JPump.LastSpeed = CalcCtrlPumpSpeed(jct, 1) 'reported pump speed is speed based on current flow.   without intertial effects pump immediately goes to this speed
                JctObj(jct).JPump.SpeedSolver = JctObj(jct).JPump.LastSpeed
            End If

            JctObj(jct).JPump.PumpIsControllingTransient = True
        ElseIf JctObj(jct).JPump.IsControlDischargePressurePump Or JctObj(jct).JPump.IsControlSuctionPressurePump Then
            ' Pressure-controlled pumps not handled above always control, and their speed and flow
            ' come from PumpControlPressureCalc.
            PumpControlPressureCalc(jct, CurrentTime, A, B, C, D, VolumeFlow)

            With JctObj(jct).JPump
                If .LastSpeed > 0.0F Then
                    .PumpIsControllingTransient = True
                Else
                    .PumpIsControllingTransient = False
                End If
                If lastspeed = 0.0F And .LastSpeed > 0.0F Then
                    JctObj(jct).AddTransientMessage(BuildEventMessage(jct, CurrentTime, "pump regained control"), CurrentTime)
                End If
            End With

        End If

#End Region

#Region "Update Common pump variables"

        ' Stored so the next step starts from this flow.
        JctObj(jct).JPump.LastPumpFlow = VolumeFlow

        'update pump suction and discharge pressures
        If JctObj(jct).JPump.IsControlDischargePressurePump Or JctObj(jct).JPump.IsControlSuctionPressurePump Then
            ' A submerged pump keeps its surface-based suction pressure.
            If Not JctObj(jct).JPump.SubmergedPump Then  '   last suction Pressure is determined from the submerged surface pressure
                If JctObj(jct).JPump.ControlPressureStagnation <> controlPressureTypeEnum.utcControlPresStatic Then
                    JctObj(jct).JPump.LastSuctionPressure = PipeObj(pipe1).PStagSecNew(seg1)
                Else
                    JctObj(jct).JPump.LastSuctionPressure = GetStaticPressure(pipe1, seg1, 0.0F, True)
                End If
            End If

            ' The discharge pressure uses the same static or stagnation choice as the control
            ' comparison.
            If JctObj(jct).JPump.ControlPressureStagnation <> controlPressureTypeEnum.utcControlPresStatic Then
                JctObj(jct).JPump.LastDischargePressure = PipeObj(jct2).PStagSecNew(seg2)
            Else
                JctObj(jct).JPump.LastDischargePressure = GetStaticPressure(jct2, seg2, 0.0F, True)
            End If
        End If

        ' Under DVCM, a pipe end whose static pressure has dropped below the vapor pressure vp(1)
        ' has its stagnation pressure reset to the value matching the vapor pressure; the pipe1 >
        ' 0 test skips submerged pumps.
        If ActiveCavitationModel = cavitationModelEnum.cavitationModelDVCM Then
            If pipe1 > 0 Then
                With PipeObj(pipe1)
                    Dim [Static] As Single = GetStaticPressure(pipe1, seg1, .vp(1), False)
                    If [Static] < .vp(1) Then .PStagSecNew(seg1) = GetStagnationPressure(.vp(1), pipe1, seg1)
                End With
            End If
            If jct2 > 0 Then
                With PipeObj(jct2)
                    Dim [Static] As Single = GetStaticPressure(jct2, seg2, .vp(1), False)
                    If [Static] < .vp(1) Then .PStagSecNew(seg2) = GetStagnationPressure(.vp(1), jct2, seg2)
                End With
            End If
        End If

        ' Power comes from the curve for one pump at LastSpeed; for example, a flow of 30 through
        ' 3 parallel pumps is evaluated at 10.
        If JctObj(jct).JPump.PumpType = PumpTypeEnum.CentrifugalPump Then
            'Estimate last power based on pump curve
            JctObj(jct).JPump.LastPower = CSng(JctObj(jct).JPump.CalcPowerSolverUnits(JctObj(jct).JPump.CurrentConfig, VolumeFlow / JctObj(jct).JPump.NumberParallelPumps, True, JctObj(jct).JPump.LastSpeed, False))
        End If

#End Region
    End Sub
#End Region

End Module

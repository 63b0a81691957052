' Advances one relief-valve junction through one transient time step: it refreshes the valve's
' setpoint pressures, finds the valve Cv from the stored open, closed, opening or closing state,
' and hands that Cv, or a held junction pressure, to the junction update routines. The pipe
' characteristic values from the connecting pipes feed the setpoints, then a state dispatch, then
' a transition check that can rerun the dispatch once with the new state. The method shares the
' JctObj(jct) record and its JReliefValve fields with the rest of the solver. It reads the
' previous step's LastCv, LastValveFlow and TransientState and, when UpdateLastStepVals is set,
' writes this step's values back for the next call.
Partial Module SolverTransient_Mod

#Region "Relief Valve"
    ''' <summary>
    ''' Works on the junction at index jct and uses CurrentTime for the timed opening and closing
    ''' tables, the event start times and the event messages. The routine does not return a value:
    ''' its results are the junction update calls it makes and the JReliefValve fields it writes.
    ''' Setpoints must be computed before the state checks, because both the pressure-control Cv and
    ''' the open and close tests compare against them. Some flags (SwitchRVToPressureControl,
    ''' OpenedOnHighPressure, OpenedOnLowPressure, EventStartTime) are written straight to the
    ''' shared record, so they persist even when the last-step values are not saved.
    ''' </summary>
    Private Sub ReliefValveCalc(ByRef jct As Integer, ByRef CurrentTime As Single)

        'Purpose:   This routine models the transient relief valve component.  This routine
        '           adjusts the relief valve Cv as necessary and determines the flow through
        '           the transient relief valve.  The pipe pressure at the junction and the
        '           applied control parameters determine the valve opening/closing state.

        Dim KvCv As Single
        ' KvCv is the working Cv for this step, already divided by the square root of
        ' DesignFactor. KvCvValue holds the Kv read from a timed table for loss types 7 and 8, and
        ' it is what gets saved as LastKv for ValveType 3.
        Dim KvCvValue As Single
        Dim DummyKvCv As Single
        Dim ValveFlow As Double
        Dim PressCtrlFlow As Double
        ' ValveType 3 keeps its flow in TrvValveFlow and the other types keep theirs in ValveFlow.
        ' The end of the routine saves whichever one matches the valve type as LastValveFlow.
        Dim TrvValveFlow As Double
        ' These hold the result of the pressure-control trial made while a valve is opening. They
        ' replace the timed values only if the pressure-based Cv turns out smaller.
        Dim PressCtrlTrvFlow As Double
        Dim ValvePressure As Double
        Dim OriginalJctPressure As Double
        Dim ValveCV As Double
        Dim deltaP As Double
        Dim Pup As Double
        Dim Pdn As Double
        Dim jVup As Double
        Dim jVdn As Double
        ' Reference pressure for unbalanced valves. It is the downstream stagnation pressure for
        ' ValveType 1 and the back pressure for types 2 and 3, so the open and close tests compare
        ' a pressure difference with the differential setpoints.
        Dim PCheckRV As Double
        Dim Velocity As Double
        Dim CurrentPressure As Double
        Dim dummy As Double
        Dim lowerbound As Double
        Dim PipeNumUp As Integer
        Dim pipesecUp As Long
        Dim PipeNumDown As Integer
        Dim pipesecDown As Long
        Dim PipeIndexUp As Integer
        Dim i As Integer
        Dim OpeningTypeValue As Integer
        Dim SkipPressureCheck As Boolean
        Dim CurrentValveStatus As GlobalDeclarations.jctstatusEnum
        ' Counts passes through the Do loop. Pass 1 runs the state dispatch and the transition
        ' check; a Continue Do after a transition gives pass 2, which reruns only the dispatch.
        ' The loop therefore runs at most twice.
        Dim RvChangedCVAndFlowedOppositeDirections As Integer
        ' Set when the Cv has been driven to zero during this pass. It forces the closing branch
        ' of the transition check whatever the current state is.
        Dim REV_FLOW_TO_ZERO As Boolean
        Dim TransientOpeningStart As Boolean
        Dim TransientClosingStart As Boolean
        Dim closeTransActive As Boolean
        Dim TransRate As Single
        Dim RvAreaChange As Single
        Dim RvAreaChangeOpening As Single

        'variable Cv (pressure dependent) variables
        Dim CvLow As Single
        ' These hold a pressure-versus-Cv straight line. Its two end points come either from the
        ' blowdown and overpressure setpoints or from a bracketing pair in the raw data table.
        Dim CvHigh As Single
        Dim PressLow As Single
        Dim PressHigh As Single
        Dim PLookup As Single
        Dim PointsFound As Boolean
        Dim PointLow As Integer
        Dim PointHigh As Integer
        Dim curvslope As Single
        Dim yint As Single

        'remote sensing variables
        Dim RemPosIndex As Integer
        Dim RemPos As Integer
        Dim PipeRemPressure As Double
        Dim RemPipeElevation As Double    'elevation of the pipe point that is being sensed by the relief valve
        Dim PAmbientAtRemPipeElevation As Double
        ' The first two flags allow an open valve to close on the remote pressure, and the two
        ' Closed flags allow a closed valve to open on it. Only the balanced transition check sets
        ' them.
        Dim UseRemoteSensing_NoSurgeAnt As Boolean
        Dim UseRemoteSensing_SurgeAnt As Boolean
        Dim UseRemoteSensingPipe_NoSurgeAnt_Closed As Boolean
        Dim UseRemoteSensingPipe_SurgeAnt_Closed As Boolean
        'end of remote sensing variables

        'Define status and controlling variables
        Dim CrackValue As Single
        Dim CrackLowValue As Single
        Dim BlowDownValue As Single
        Dim OverpressureValue As Single
        Dim BackPressureValue As Single

        'Get connecting pipe information for this junction.  From these pipes the valve
        'pressure, density, flow area, and wave speed are determined in the relief valve flow
        'calculations.
        GetConnectingPipeSectionNums(jct, PipeNumUp, pipesecUp, PipeNumDown, pipesecDown)

        'Calculate the characteristic constants of the pipes
        GetCharacteristicConstants(PipeNumUp, pipesecUp, PipeNumDown, pipesecDown, Pup, Pdn, jVup, jVdn)

        ' Pup and jVup describe the upstream characteristic, in the form P = Pup - jVup*V, and Pdn
        ' and jVdn describe the downstream one. Every Cv and pressure calculation below combines
        ' these four values.
        With GlobalDeclarations.JctObj(jct).JReliefValve
            ' Balanced valves keep absolute setpoints. Each setpoint is the head above the
            ' junction, turned into pressure, plus the ambient pressure at the junction elevation.
            ' The open and close tests for balanced valves therefore compare raw stagnation
            ' pressures with them.
            If .Balanced = True Then
                'Update the variable g data based on the variable elevation
                If ComponentData.SystemData.VariableGExists And .CrackPressureType = 0 Then
                    If CommonStrings.UnitsExist(.OverPressureUnits) = True Then
                        ' Example: an overpressure of 150 ft at a junction at 50 ft elevation
                        ' leaves 100 ft of head. That head is multiplied by the junction density,
                        ' G and the fixed factor, and the ambient pressure at 50 ft is added.
                        ' These values are recomputed only when variable gravity exists and
                        ' CrackPressureType is 0; otherwise the stored solver values are used as
                        ' they are.
                        .OverpressureSolver = (.OverPressure * Units_Mod.Convert_To_Feet(.OverPressureUnits) - GlobalDeclarations.JctObj(jct).JctElevation(1)) * GlobalDeclarations.JctObj(jct).rho * SolveMod.G * 0.0002158399718807119 + SolveMod.GetPAmbientAt(GlobalDeclarations.PressureAmbientLocationEnum.UseElevation, 0, 0, GlobalDeclarations.JctObj(jct).JctElevation(1), 0)
                    End If
                    If CommonStrings.UnitsExist(.BlowdownPressureUnits) = True Then
                        .BlowdownPressureSolver = (.BlowdownPressure * Units_Mod.Convert_To_Feet(.BlowdownPressureUnits) - GlobalDeclarations.JctObj(jct).JctElevation(1)) * GlobalDeclarations.JctObj(jct).rho * SolveMod.G * 0.0002158399718807119 + SolveMod.GetPAmbientAt(GlobalDeclarations.PressureAmbientLocationEnum.UseElevation, 0, 0, GlobalDeclarations.JctObj(jct).JctElevation(1), 0)
                    End If
                    'crack pressure and remote sensing data
                    If .UseRemoteSensing Then
                        'there will be only one remote sensing location and it will CrackPressureSolver (CrackPressureLowSolver will be for surge anticipation and whatever opening
                        'low value might be desired)
                        RemPipeElevation = GlobalDeclarations.PipeObj(Workspace_Mod.PipeIndexFromTag(.RemotePipeNumber)).PipeElevationFeet(.RemoteLocationType)
                        ' With remote sensing the setpoints refer to the sensed pipe point. The
                        ' elevation, the ambient pressure and, below, the density all come from
                        ' that pipe, not from the junction.
                        PAmbientAtRemPipeElevation = SolveMod.GetPAmbientAt(GlobalDeclarations.PressureAmbientLocationEnum.UseElevation, 0, 0, RemPipeElevation, 0)

                        ' CrackPressureSolver now holds the remote high setpoint. Every later test
                        ' that uses CrackValue, including the surge-anticipation tests, compares
                        ' the remote pipe pressure with it.
                        If CommonStrings.UnitsExist(.RemoteSetpointHighUnits) = True Then
                            'redefining this as a high setpoint rather than crack pressure if remote sensing is used
                            .CrackPressureSolver = (.RemoteSetpointHigh * Units_Mod.Convert_To_Feet(.RemoteSetpointHighUnits) - RemPipeElevation) * GlobalDeclarations.PipeObj(Workspace_Mod.PipeIndexFromTag(.RemotePipeNumber)).rho * SolveMod.G * 0.0002158399718807119 + PAmbientAtRemPipeElevation
                        End If
                        ' The low setpoint matters only for surge anticipation. Without it,
                        ' CrackPressureLowSolver is forced to 0 so that stale data cannot trigger
                        ' an opening.
                        If .UseSurgeAnticipation = True Then
                            If CommonStrings.UnitsExist(.RemoteSetpointLowUnits) = True Then
                                'redefining this as a low setpoint rather than crack pressure low if remote sensing is used
                                .CrackPressureLowSolver = (.RemoteSetpointLow * Units_Mod.Convert_To_Feet(.RemoteSetpointLowUnits) - RemPipeElevation) * GlobalDeclarations.PipeObj(Workspace_Mod.PipeIndexFromTag(.RemotePipeNumber)).rho * SolveMod.G * 0.0002158399718807119 + PAmbientAtRemPipeElevation
                            End If
                        Else
                            'set the value for those who aren't using it
                            .CrackPressureLowSolver = 0
                        End If
                    Else
                        If CommonStrings.UnitsExist(.CrackPressureUnits) = True Then
                            .CrackPressureSolver = (.CrackPressure * Units_Mod.Convert_To_Feet(.CrackPressureUnits) - GlobalDeclarations.JctObj(jct).JctElevation(1)) * GlobalDeclarations.JctObj(jct).rho * SolveMod.G * 0.0002158399718807119 + SolveMod.GetPAmbientAt(GlobalDeclarations.PressureAmbientLocationEnum.UseElevation, 0, 0, GlobalDeclarations.JctObj(jct).JctElevation(1), 0)
                        End If
                    End If
                    ' Back pressure is needed only by ValveType 2 and 3. It is absolute in both
                    ' the balanced and the unbalanced branch, because it replaces a downstream
                    ' pipe pressure.
                    If (.ValveType = 2 Or .ValveType = 3) Then
                        If CommonStrings.UnitsExist(.BackPressureUnits) = True Then
                            .BackPressureSolver = (.BackPressure * Units_Mod.Convert_To_Feet(.BackPressureUnits) - GlobalDeclarations.JctObj(jct).JctElevation(1)) * GlobalDeclarations.JctObj(jct).rho * SolveMod.G * 0.0002158399718807119 + SolveMod.GetPAmbientAt(GlobalDeclarations.PressureAmbientLocationEnum.UseElevation, 0, 0, GlobalDeclarations.JctObj(jct).JctElevation(1), 0)
                        End If
                    End If
                End If

                ' The solver setpoints are copied into Single locals, so the comparisons below use
                ' single-precision values. CrackLowValue is only assigned on this balanced path;
                ' on the unbalanced path it stays 0.
                CrackValue = .CrackPressureSolver
                CrackLowValue = .CrackPressureLowSolver
                BlowDownValue = .BlowdownPressureSolver
                OverpressureValue = .OverpressureSolver
                If .ValveType = 2 Or .ValveType = 3 Then
                    BackPressureValue = .BackPressureSolver
                End If
                ' Starting flow or pressure by type. Balanced ValveType 1 recomputes its flow from
                ' LastCv and the current characteristics, ValveType 2 reuses the last step's flow,
                ' and ValveType 3 starts from the junction's current transient pressure.
                Select Case .ValveType
                    Case 1
                        ValveFlow = ValveFlowCalc(Pup, Pdn, jVup, jVdn, .LastCv, GlobalDeclarations.JctObj(jct).rho, SolveMod.DP_JctHydro(jct))
                    Case 2
                        ValveFlow = .LastValveFlow
                    Case 3
                        ValvePressure = GlobalDeclarations.JctObj(jct).TransientJctPressure
                End Select

            ' Unbalanced valves keep differential setpoints: head times density, G and the fixed
            ' factor, with no elevation offset or ambient term. Their tests subtract a reference
            ' pressure first.
            ElseIf .Balanced = False Then
                'Update the variable g data based on the variable elevation
                If ComponentData.SystemData.VariableGExists And .CrackPressureType = 0 Then
                    If CommonStrings.UnitsExist(.OverPressureUnits) = True Then
                        .OverpressureSolver = .OverPressure * Units_Mod.Convert_To_Feet(.OverPressureUnits) * GlobalDeclarations.JctObj(jct).rho * SolveMod.G * 0.0002158399718807119
                    End If
                    If CommonStrings.UnitsExist(.BlowdownPressureUnits) = True Then
                        .BlowdownPressureSolver = .BlowdownPressure * Units_Mod.Convert_To_Feet(.BlowdownPressureUnits) * GlobalDeclarations.JctObj(jct).rho * SolveMod.G * 0.0002158399718807119
                    End If
                    If CommonStrings.UnitsExist(.CrackPressureUnits) = True Then
                        .CrackPressureSolver = .CrackPressure * Units_Mod.Convert_To_Feet(.CrackPressureUnits) * GlobalDeclarations.JctObj(jct).rho * SolveMod.G * 0.0002158399718807119
                    End If
                    If (.ValveType = 2 Or .ValveType = 3) Then
                        If CommonStrings.UnitsExist(.BackPressureUnits) = True Then
                            .BackPressureSolver = (.BackPressure * Units_Mod.Convert_To_Feet(.BackPressureUnits) - GlobalDeclarations.JctObj(jct).JctElevation(1)) * GlobalDeclarations.JctObj(jct).rho * SolveMod.G * 0.0002158399718807119 + SolveMod.GetPAmbientAt(GlobalDeclarations.PressureAmbientLocationEnum.UseElevation, 0, 0, GlobalDeclarations.JctObj(jct).JctElevation(1), 0)
                        End If
                    End If
                End If

                ' Unbalanced ValveType 1 and 2 both start from LastValveFlow, since neither has a
                ' balanced flow formula here.
                OverpressureValue = .OverpressureSolver
                CrackValue = .CrackPressureSolver
                BlowDownValue = .BlowdownPressureSolver
                If .ValveType = 2 Or .ValveType = 3 Then
                    BackPressureValue = .BackPressureSolver
                End If
                Select Case .ValveType
                    Case 1, 2
                        ValveFlow = .LastValveFlow
                    Case 3
                        ValvePressure = GlobalDeclarations.JctObj(jct).TransientJctPressure
                End Select
            End If
            ' Setting jVdn to zero turns the downstream characteristic into a fixed pressure equal
            ' to the back pressure. This happens after the setpoints are copied, so
            ' BackPressureValue is already set.
            If .ValveType = 2 Then
                'an exit valve discharges against the back pressure
                jVdn = 0.0#
                Pdn = BackPressureValue
            End If
        End With    'global reliefvalve(jct)

        ' Any nonzero SpecialCondition bypasses the state machine entirely and sets the Cv
        ' directly. Values other than 5 and 2 leave KvCv at its initial 0.
        If GlobalDeclarations.JctObj(jct).SpecialCondition <> 0 Then
            If GlobalDeclarations.JctObj(jct).SpecialCondition = 5 Then
                ' Condition 5 holds the valve shut for the whole step.
                KvCv = 0
            ElseIf GlobalDeclarations.JctObj(jct).SpecialCondition = 2 Then
                'For a calibration run, the relief valve Cv should be set by the user as the steady Cv.
                'However, in the graphical output user perspective, all flows are decreased to 85% of the
                'transient solver calculated values.  Therefore, Jct.DesignFactor is used to adjust the
                'pipe flows to their corresponding transient solver values so that the relief valve Cv
                'can be properly calibrated.  If Jct.DesignFactor = 1, then this equation does nothing to the
                'user input relief valve Cv.
                KvCv = GlobalDeclarations.JctObj(jct).JReliefValve.SteadyCV / GlobalDeclarations.JctObj(jct).DesignFactor ^ 0.5
            End If
            ' ValveType 3 passes its back pressure and its own flow variable, and the other types
            ' pass ValveFlow and a zero back pressure. This same split is repeated at every update
            ' below.
            If GlobalDeclarations.JctObj(jct).JReliefValve.ValveType = 3 Then
                UpdateData_KnownReliefValveCv(jct, KvCv, TrvValveFlow, Pup, Pdn, jVup, jVdn, BackPressureValue)
            Else
                UpdateData_KnownReliefValveCv(jct, KvCv, ValveFlow, Pup, Pdn, jVup, jVdn, 0.0#)
            End If
        Else

            ' The state is read once from TransientState and then evolves locally in
            ' CurrentValveStatus. It is written back to the record only at the end of the routine.
            RvChangedCVAndFlowedOppositeDirections = 0 'initialize the counter
            Dim TransCVChanged As Boolean = False ' initialize

            ' Unconditional loop. It leaves either by Exit Do after one pass, or after a second
            ' pass started by a Continue Do when a transition lands directly in Open or Closed.
            Do
                REV_FLOW_TO_ZERO = False 'initialize
                RvChangedCVAndFlowedOppositeDirections = RvChangedCVAndFlowedOppositeDirections + 1 '   increment counter

                With GlobalDeclarations.JctObj(jct).JReliefValve

                    'Do this first time through only!!!!!
                    If RvChangedCVAndFlowedOppositeDirections = 1 Then CurrentValveStatus = .TransientState

                    ' Seeds the Cv for pressure-controlled valves. Loss types 0, 1 and 7 start
                    ' from the scaled steady Cv, and 3, 5 and 8 start from LastCv. Any other loss
                    ' type keeps whatever KvCv already holds.
                    If .ValveType = 3 Then
                        'pressure-controlled relief valve: start from the steady or last Cv
                        Select Case .LossType
                            Case 0, 1, 7
                                KvCv = .SteadyCV / GlobalDeclarations.JctObj(jct).DesignFactor ^ 0.5
                            Case 3, 5, 8
                                KvCv = .LastCv
                        End Select
                    End If
                End With    'global reliefvalve(jct)

                ' Each state computes KvCv and calls exactly one junction update, except where a
                ' rate limit or the vapor check triggers a second update, or the ValveType 3 path
                ' holds pressure instead.
                Select Case CurrentValveStatus
                    Case GlobalDeclarations.jctstatusEnum.jctstatusOpen
                        OpeningTypeValue = GlobalDeclarations.JctObj(jct).JReliefValve.OpeningType
                        ' OpeningType 0 or 1 without the pressure-control switch means a timed
                        ' valve that has finished opening, so it sits at its scaled steady Cv.
                        If (OpeningTypeValue = 0 Or OpeningTypeValue = 1) AndAlso Not GlobalDeclarations.JctObj(jct).JReliefValve.SwitchRVToPressureControl Then
                            'time controlled valve that is fully open
                            KvCv = GlobalDeclarations.JctObj(jct).JReliefValve.SteadyCV / GlobalDeclarations.JctObj(jct).DesignFactor ^ 0.5
                            If GlobalDeclarations.JctObj(jct).JReliefValve.ValveType = 3 Then
                                UpdateData_KnownReliefValveCv(jct, KvCv, TrvValveFlow, Pup, Pdn, jVup, jVdn, BackPressureValue)
                            Else
                                UpdateData_KnownReliefValveCv(jct, KvCv, ValveFlow, Pup, Pdn, jVup, jVdn, 0.0#)
                            End If
                            ' Setting the switch here means that, from the next call on, the same
                            ' open ValveType 3 valve takes the pressure-controlled branch instead
                            ' of the fixed steady Cv.
                            If GlobalDeclarations.JctObj(jct).JReliefValve.ValveType = 3 AndAlso GlobalDeclarations.JctObj(jct).JReliefValve.ClosingType = 2 Then
                                GlobalDeclarations.JctObj(jct).JReliefValve.SwitchRVToPressureControl = True
                            End If
                        ElseIf OpeningTypeValue >= 0 And OpeningTypeValue <= 2 Then
                            'pressure controlled valve
                            With GlobalDeclarations.JctObj(jct).JReliefValve
                                ' Builds the pressure difference deltaP and its close threshold
                                ' lowerbound for each type. Balanced ValveType 1 has no close test
                                ' in this branch.
                                Select Case .ValveType
                                    Case 1
                                        If .Balanced Then
                                            SkipPressureCheck = True
                                        Else
                                            SkipPressureCheck = False
                                            deltaP = Pup - Pdn
                                            lowerbound = BlowDownValue
                                        End If
                                    Case 2
                                        SkipPressureCheck = False
                                        deltaP = Pup - Pdn
                                        If .Balanced Then
                                            lowerbound = BlowDownValue - BackPressureValue
                                        Else
                                            lowerbound = BlowDownValue
                                        End If
                                    Case 3
                                        SkipPressureCheck = False
                                        ' The weighted form is the pressure where the upstream
                                        ' line Pup - jVup*V meets the line Pdn + jVdn*V. Example:
                                        ' Pup 100, Pdn 50, jVup 1, jVdn 3 give V = 50/4 = 12.5, a
                                        ' junction pressure of 87.5, and deltaP = 87.5 minus the
                                        ' back pressure.
                                        deltaP = (Pup * jVdn + Pdn * jVup) / (jVup + jVdn) - BackPressureValue
                                        If .Balanced Then
                                            lowerbound = BlowDownValue - BackPressureValue
                                        Else
                                            lowerbound = BlowDownValue
                                        End If
                                End Select

                                ' At or below blowdown the Cv goes to zero. The zero is then
                                ' caught below and marks the step for closing.
                                If Not SkipPressureCheck AndAlso deltaP <= lowerbound Then
                                    'the pressure dropped below the blowdown pressure
                                    KvCv = 0
                                    If .ValveType = 3 Then TrvValveFlow = 0.0#
                                Else
                                    If .ValveType = 3 Then
                                        ValvePressure = GlobalDeclarations.JctObj(jct).TransientJctPressure
                                        If .Balanced Then
                                            CalcFlowandPressForInlineExitRV(jct, Pup, Pdn, jVup, jVdn, BackPressureValue, OverpressureValue, BlowDownValue, TrvValveFlow, ValvePressure, KvCv, SolveMod.TransientSolverError)
                                        Else
                                            ' Unbalanced setpoints are differential, so adding the
                                            ' back pressure makes them comparable with absolute
                                            ' pressures. Example: overpressure 20 and back
                                            ' pressure 30 are passed as 50.
                                            CalcFlowandPressForInlineExitRV(jct, Pup, Pdn, jVup, jVdn, BackPressureValue, OverpressureValue + BackPressureValue, BlowDownValue + BackPressureValue, TrvValveFlow, ValvePressure, KvCv, SolveMod.TransientSolverError)
                                        End If
                                    Else 'any other type of valve, calculate the Cv in a typical fashion
                                        CalcCvAndFlowForInternalOrExitRV(jct, Pup, Pdn, jVup, jVdn, OverpressureValue, BlowDownValue, SolveMod.TransientSolverError, ValveFlow, KvCv)
                                    End If
                                    ' On an iteration failure the routine returns immediately. No
                                    ' junction update is made and no last-step values are saved,
                                    ' so the error code is what the caller must check.
                                    If SolveMod.TransientSolverError = SolveMod.SolverErrorEnum.RELIEF_VALVE_ITERATION_ERROR Then Exit Sub
                                    ' Clamps the Cv into the range 0 to MaxCv divided by the
                                    ' square root of DesignFactor.
                                    If KvCv > .MaxCv / GlobalDeclarations.JctObj(jct).DesignFactor ^ 0.5 Then
                                        KvCv = .MaxCv / GlobalDeclarations.JctObj(jct).DesignFactor ^ 0.5
                                    ElseIf KvCv < 0 Then
                                        KvCv = 0
                                    End If
                                End If

                                'limit the change of the Cv to the closing or opening rate
                                TransCVChanged = False
                                ' The closing rate limits how far the Cv can drop below LastCv in
                                ' one step. Example: MaxCv 100, DesignFactor 1, LastCv 50 gives 50
                                ' percent to GetMaxRate; a rate of 200 per second with a TimeStep
                                ' of 0.01 gives a floor of 48, so a requested 30 becomes 48.
                                If KvCv < .LastCv And .ApplyClosingRate Then
                                    RvAreaChange = GetMaxRate(jct, 0, .LastCv / (.MaxCv / GlobalDeclarations.JctObj(jct).DesignFactor ^ 0.5) * 100)
                                    TransRate = .LastCv - RvAreaChange * ComponentData.SectioningData.TimeStep
                                    If TransRate < 0 Then TransRate = 0
                                    If KvCv < TransRate Then
                                        KvCv = TransRate
                                        TransCVChanged = True
                                    End If
                                ' This branch is also reached when the Cv falls but no closing
                                ' rate applies. In that case the result is below LastCv, the
                                ' opening cap cannot bind, and the Cv passes unchanged.
                                ElseIf .ApplyOpeningRate Then
                                    RvAreaChangeOpening = GetMaxRate(jct, 1, .LastCv / (.MaxCv / GlobalDeclarations.JctObj(jct).DesignFactor ^ 0.5) * 100)
                                    TransRate = .LastCv + RvAreaChangeOpening * ComponentData.SectioningData.TimeStep
                                    If TransRate > .MaxCv / GlobalDeclarations.JctObj(jct).DesignFactor ^ 0.5 Then TransRate = .MaxCv / GlobalDeclarations.JctObj(jct).DesignFactor ^ 0.5
                                    If KvCv > TransRate Then
                                        KvCv = TransRate
                                        TransCVChanged = True
                                    End If
                                End If
                                ' A Cv of zero, whether from blowdown or from the rate floor, sets
                                ' REV_FLOW_TO_ZERO. The transition check then closes the valve.
                                If KvCv <= 0 Then
                                    KvCv = 0
                                    If .ValveType = 3 Then TrvValveFlow = 0.0#
                                    REV_FLOW_TO_ZERO = True
                                End If

                                ' ValveType 1 and 2 update the junction here unless the Cv went to
                                ' zero. ValveType 3 chooses between a known-Cv update and a held
                                ' pressure.
                                Select Case .ValveType
                                    Case 1
                                        If Not REV_FLOW_TO_ZERO Then
                                            UpdateData_KnownReliefValveCv(jct, KvCv, ValveFlow, Pup, Pdn, jVup, jVdn, 0.0#)
                                            ' When vapor is present at the junction, the Cv is
                                            ' recomputed from the post-update pressures and the
                                            ' junction is updated a second time with the
                                            ' rate-limited result.
                                            If VaporExistsAtJct(jct, 0, True) Then
                                                If Not .Balanced Then
                                                    If ValveFlow > 0.0# Then
                                                        ' Back-calculates the Cv from the flow just obtained
                                                        ' and the upstream-to-downstream stagnation pressure
                                                        ' drop, using the fixed factors in the expression.
                                                        ' Non-positive flow gives a zero Cv.
                                                        KvCv = ValveFlow / 0.0022280100000000003 / GlobalDeclarations.JctObj(jct).rho / CommonNumbers.Sqrt((GlobalDeclarations.PipeObj(PipeNumUp).PStagSecNew(pipesecUp) - GlobalDeclarations.PipeObj(PipeNumDown).PStagSecNew(pipesecDown)) * (62.375 / GlobalDeclarations.JctObj(jct).rho))
                                                    Else
                                                        KvCv = 0
                                                    End If
                                                Else
                                                    ' VariableDataType 0 uses a straight line from zero
                                                    ' Cv at blowdown to MaxCv at overpressure. Any other
                                                    ' value reads the Cv-versus-pressure table.
                                                    If GlobalDeclarations.JctObj(jct).JReliefValve.VariableDataType = 0 Then
                                                        CvLow = 0
                                                        CvHigh = GlobalDeclarations.JctObj(jct).JReliefValve.MaxCv
                                                        PressLow = BlowDownValue
                                                        PressHigh = OverpressureValue
                                                    Else
                                                        ' Below the table's first pressure the routine
                                                        ' returns at once with zero flow. It makes no
                                                        ' junction update and stores no last-step values.
                                                        If GlobalDeclarations.PipeObj(PipeNumUp).PStagSecNew(pipesecUp) < ComponentData.RawDataManager(.RDSetIndexCV).FirstValidSolverXValue(1) Then
                                                            ValveFlow = 0.0#
                                                            Exit Sub
                                                        End If
                                                        ' Above the table's last pressure, the lookup
                                                        ' pressure is held at that last point.
                                                        If GlobalDeclarations.PipeObj(PipeNumUp).PStagSecNew(pipesecUp) > ComponentData.RawDataManager(.RDSetIndexCV).LastValidSolverXValue(1) Then
                                                            PLookup = ComponentData.RawDataManager(.RDSetIndexCV).LastValidSolverXValue(1)
                                                        Else
                                                            PLookup = GlobalDeclarations.PipeObj(PipeNumUp).PStagSecNew(pipesecUp)
                                                        End If
                                                        ' Finds the two table points that bracket PLookup.
                                                        ' If none are found, the line end points keep their
                                                        ' previous values.
                                                        PointsFound = ComponentData.RawDataManager(.RDSetIndexCV).GetDataPointsForInterpolation(PLookup, PointLow, PointHigh, 1, False, False)
                                                        If PointsFound Then
                                                            PressLow = ComponentData.RawDataManager(.RDSetIndexCV).XValueSolverUnits(PointLow)
                                                            CvLow = ComponentData.RawDataManager(.RDSetIndexCV).YValueSolverUnits(PointLow, 1)
                                                            PressHigh = ComponentData.RawDataManager(.RDSetIndexCV).XValueSolverUnits(PointHigh)
                                                            CvHigh = ComponentData.RawDataManager(.RDSetIndexCV).YValueSolverUnits(PointHigh, 1)
                                                        End If
                                                    End If
                                                    ' Example with VariableDataType 0: blowdown 90,
                                                    ' overpressure 110, MaxCv 100 and DesignFactor 1
                                                    ' give a slope of 5 and an intercept of -450. An
                                                    ' upstream pressure of 100 gives a Cv of 50, 115
                                                    ' gives 125 clamped to 100, and 85 gives -25 clamped
                                                    ' to 0.
                                                    CvLow = CvLow / GlobalDeclarations.JctObj(jct).DesignFactor ^ 0.5
                                                    CvHigh = CvHigh / GlobalDeclarations.JctObj(jct).DesignFactor ^ 0.5
                                                    CommonNumbers.GetStraightLineEqn(PressLow, CvLow, PressHigh, CvHigh, curvslope, yint)
                                                    KvCv = curvslope * GlobalDeclarations.PipeObj(PipeNumUp).PStagSecNew(pipesecUp) + yint
                                                    If KvCv > GlobalDeclarations.JctObj(jct).JReliefValve.MaxCv / GlobalDeclarations.JctObj(jct).DesignFactor ^ 0.5 Then
                                                        KvCv = GlobalDeclarations.JctObj(jct).JReliefValve.MaxCv / GlobalDeclarations.JctObj(jct).DesignFactor ^ 0.5
                                                    ElseIf KvCv < 0.0# Then
                                                        KvCv = 0
                                                    End If
                                                End If

                                                ' The same opening and closing rate limits are
                                                ' applied again, to the vapor-based Cv, before the
                                                ' second update.
                                                TransCVChanged = False
                                                If KvCv < .LastCv And .ApplyClosingRate Then
                                                    RvAreaChange = GetMaxRate(jct, 0, .LastCv / (.MaxCv / GlobalDeclarations.JctObj(jct).DesignFactor ^ 0.5) * 100)
                                                    TransRate = .LastCv - RvAreaChange * ComponentData.SectioningData.TimeStep
                                                    If TransRate < 0 Then TransRate = 0
                                                    If KvCv < TransRate Then
                                                        KvCv = TransRate
                                                        TransCVChanged = True
                                                    End If
                                                ElseIf .ApplyOpeningRate Then
                                                    RvAreaChangeOpening = GetMaxRate(jct, 1, .LastCv / (.MaxCv / GlobalDeclarations.JctObj(jct).DesignFactor ^ 0.5) * 100)
                                                    TransRate = .LastCv + RvAreaChangeOpening * ComponentData.SectioningData.TimeStep
                                                    If TransRate > .MaxCv / GlobalDeclarations.JctObj(jct).DesignFactor ^ 0.5 Then TransRate = .MaxCv / GlobalDeclarations.JctObj(jct).DesignFactor ^ 0.5
                                                    If KvCv > TransRate Then
                                                        KvCv = TransRate
                                                        TransCVChanged = True
                                                    End If
                                                End If
                                                If KvCv <= 0 Then
                                                    KvCv = 0
                                                    REV_FLOW_TO_ZERO = True
                                                End If
                                                UpdateData_KnownReliefValveCv(jct, KvCv, ValveFlow, Pup, Pdn, jVup, jVdn, 0.0#)
                                            End If
                                        End If
                                    Case 2
                                        ' ValveType 2 updates only when the Cv is positive. A zero
                                        ' Cv is left to the transition check.
                                        If Not REV_FLOW_TO_ZERO Then UpdateData_KnownReliefValveCv(jct, KvCv, ValveFlow, Pup, Pdn, jVup, jVdn, 0.0#)
                                    Case 3
                                        ' A known-Cv update is made when the Cv is zero, was
                                        ' limited by a rate, or reached the maximum, since the
                                        ' valve can no longer hold the set pressure. Otherwise the
                                        ' valve holds ValvePressure and passes the negated
                                        ' TrvValveFlow.
                                        If REV_FLOW_TO_ZERO Or TransCVChanged Or KvCv >= CSng(.MaxCv / GlobalDeclarations.JctObj(jct).DesignFactor ^ 0.5) Then
                                            UpdateData_KnownReliefValveCv(jct, KvCv, TrvValveFlow, Pup, Pdn, jVup, jVdn, BackPressureValue)
                                        Else
                                            'the valve holds the junction pressure
                                            UpdateData_KnownPressure(jct, ValvePressure, True, 0, False, False, True, 0, 0, 0, -1 * TrvValveFlow)
                                            ' Only the discrete vapor cavity model needs the extra
                                            ' vapor calculation at the held-pressure junction.
                                            If ActiveCavitationModel = GlobalDeclarations.cavitationModelEnum.cavitationModelDVCM Then
                                                ValveVaporCalculations(jct, -1, PipeNumUp, PipeNumDown, Pup, Pdn, jVup, jVdn)
                                            End If
                                        End If
                                End Select
                            End With
                        End If

                    ' A closed valve always updates with a zero Cv. This is also the case that the
                    ' second pass runs after a transition to Closed.
                    Case GlobalDeclarations.jctstatusEnum.jctstatusClosed
                        KvCv = 0
                        If GlobalDeclarations.JctObj(jct).JReliefValve.ValveType = 3 Then
                            UpdateData_KnownReliefValveCv(jct, KvCv, TrvValveFlow, Pup, Pdn, jVup, jVdn, BackPressureValue)
                        Else
                            UpdateData_KnownReliefValveCv(jct, KvCv, ValveFlow, Pup, Pdn, jVup, jVdn, 0.0#)
                        End If

                    Case GlobalDeclarations.jctstatusEnum.jctstatusClosing
                        'Handle the pressure-controlled relief valves.
                        If GlobalDeclarations.JctObj(jct).JReliefValve.ValveType = 3 Then
                            ' For ValveType 3, the valve pressure comes from the upstream
                            ' characteristic and the current velocity at the pipe section next to
                            ' this junction: P = Pup - jVup*V.
                            i = GetPipeSectionAtEnd(jct, PipeNumUp, -1)
                            Velocity = GlobalDeclarations.PipeObj(PipeNumUp).FlowUpSecNew(i)
                            ValvePressure = Pup - jVup * Velocity
                        End If

                        With GlobalDeclarations.JctObj(jct).JReliefValve

                            ' Marks whether a closing transient table is active for this junction
                            ' during the closing event.
                            GlobalDeclarations.JctObj(jct).TransientExists = .TransientExistsClosing

                            'Handle the control parameter value determination based on the loss type
                            Select Case .LossType
                                Case 0, 5 'steady state cv (and cv-KV table)
                                    KvCv = SolveMod.GetControlParameterValue(jct, CurrentTime, .SteadyCV, -1, -1, False, False, False, 1, GlobalDeclarations.JctObj(jct).EventStartTimeOffset)
                                Case 7, 8     '7=K-KV table, 8=constant KV
                                    'get Kv
                                    KvCvValue = SolveMod.GetControlParameterValue(jct, CurrentTime, .SteadyKV, -1, -1, False, False, False, 1, GlobalDeclarations.JctObj(jct).EventStartTimeOffset)
                                    'now update Cv
                                    KvCv = CvFromParameter(KvCvValue, .LossType, jct)
                                Case 1
                                    'get K
                                    DummyKvCv = SolveMod.GetControlParameterValue(jct, CurrentTime, .SteadyK, -1, -1, False, True, True, 1, GlobalDeclarations.JctObj(jct).EventStartTimeOffset)
                                    'now update Cv
                                    KvCv = CvFromParameter(DummyKvCv, .LossType, jct)
                                ' Loss type 12 reads a flow area over time, refreshes the junction
                                ' loss data, and converts the resulting loss constant into a Cv
                                ' for the first connected pipe.
                                Case 12
                                    .FlowAreaSolver = Units_Mod.Convert_To_Feet_Squared(.FlowAreaUnits) * SolveMod.GetControlParameterValue(jct, CurrentTime, .SteadyCV, -1, -1, False, False, False, 1, GlobalDeclarations.JctObj(jct).EventStartTimeOffset)
                                    SolveMod.SetJctLossData(jct, True, False)
                                    PipeIndexUp = GlobalDeclarations.JctObj(jct).PipeIndex(1)
                                    'DummyKvCv is currently holding the loss value, but it is local so ok to use this
                                    DummyKvCv = SolveMod.JctConstant(jct, 0)
                                    KvCv = Solver3.Cv_From_K_Fathom(PipeIndexUp, DummyKvCv, GlobalDeclarations.diaChangeEnum.diaSolverReduced)
                                ' These loss types set no Cv here, so KvCv keeps the value it
                                ' already had, which is the seeded value for ValveType 3 and
                                ' otherwise 0 on the first pass.
                                Case 2 'constant zeta not available to the moving reaction head valve
                                Case 3
                                Case 4 'don't do anything for standard K values
                                Case 6 'K and area
                            End Select

                            ' The scaling is applied once here, after the table lookup, so the
                            ' table itself holds unscaled Cv values.
                            KvCv = KvCv / GlobalDeclarations.JctObj(jct).DesignFactor ^ 0.5
                            ' Reaching zero ends the closing event. The event flag and the time
                            ' offset are cleared, and because no Continue Do follows, the
                            ' transition check on this pass sees the valve as Closed.
                            If KvCv <= 0 Then  'Changed to <= from <  3/20/2015   'Changed == to < to avoid the valve closing instead of finishing if it gets down to exactly 0.0 in the time step  7/3/02
                                KvCv = 0
                                CurrentValveStatus = GlobalDeclarations.jctstatusEnum.jctstatusClosed
                                GlobalDeclarations.JctObj(jct).TransEventFlag = 0
                                GlobalDeclarations.JctObj(jct).AddTransientMessage(BuildEventMessage(jct, CurrentTime, "closed"), CurrentTime)
                                GlobalDeclarations.JctObj(jct).EventStartTimeOffset = 0
                                'look for the start of the opening
                            ElseIf .OpeningType = 1 Then  'modded 2/21/11 This will OVERRIDE all other criteria other than valve fully closed
                                ' Only OpeningType 1 allows a valve that is still closing to start
                                ' opening again. Reaching full closure, handled above, takes
                                ' priority.
                                TransientOpeningStart = False
                                If GlobalDeclarations.JctObj(jct).JReliefValve.ValveType = 3 Then
                                    'if this is a pressure-controlled relief valve then use the current valve pressure
                                    CurrentPressure = ValvePressure
                                Else
                                    CurrentPressure = GlobalDeclarations.PipeObj(PipeNumUp).PStagSecNew(pipesecUp)
                                End If
                                ' Balanced valves compare the absolute pressure with the crack
                                ' setpoint. Unbalanced valves compare the difference above
                                ' PCheckRV with it.
                                If .Balanced = True Then
                                    If CurrentPressure >= CrackValue Then TransientOpeningStart = True
                                ElseIf .Balanced = False Then
                                    dummy = CrackValue
                                    If .ValveType = 1 Then
                                        PCheckRV = GlobalDeclarations.PipeObj(PipeNumDown).PStagSecNew(pipesecDown)
                                    ElseIf (.ValveType = 2 Or .ValveType = 3) Then
                                        PCheckRV = BackPressureValue
                                    End If
                                    If (CurrentPressure - PCheckRV) >= dummy Then TransientOpeningStart = True
                                End If

                                ' The opening starts from this moment. The time offset set below
                                ' lets the opening table continue from the current Cv instead of
                                ' from its start.
                                If TransientOpeningStart = True Then
                                    'initialize the opening and record relevant info
                                    CurrentValveStatus = GlobalDeclarations.jctstatusEnum.jctstatusOpening
                                    GlobalDeclarations.JctObj(jct).EventStartTime = CurrentTime
                                    GlobalDeclarations.JctObj(jct).TransEventFlag = 1
                                    GlobalDeclarations.JctObj(jct).AddTransientMessage(BuildEventMessage(jct, CurrentTime, "started to open"), CurrentTime)
                                    'Find the cv corresponding to the current time and assign to the EventStartTimeOffset so that
                                    'the arrival time is computed correctly in the normal transient section of the rv routine.
                                    With GlobalDeclarations.JctObj(jct)
                                        ' TransEventFlag was just set to 1, so the lookup uses
                                        ' TransientData0. The Cv is multiplied back by the square
                                        ' root of DesignFactor because the table holds unscaled
                                        ' values. Example: DesignFactor 0.81 and KvCv 40 search
                                        ' the table for 36.
                                        If KvCv > 0 Then
                                            Select Case .TransEventFlag
                                                Case 1
                                                    .EventStartTimeOffset = .TransientData0.GetInterpolatedXValueFromY(KvCv * GlobalDeclarations.JctObj(jct).DesignFactor ^ 0.5, 1, True, 0, False)
                                                Case 2
                                                    .EventStartTimeOffset = .TransientData1.GetInterpolatedXValueFromY(KvCv * GlobalDeclarations.JctObj(jct).DesignFactor ^ 0.5, 1, True, 0, False)
                                            End Select
                                        Else
                                            .EventStartTimeOffset = 0
                                        End If
                                    End With
                                End If
                            End If
                            ' The junction is updated with the timed Cv whether or not an opening
                            ' started on this step.
                            If GlobalDeclarations.JctObj(jct).JReliefValve.ValveType = 3 Then
                                UpdateData_KnownReliefValveCv(jct, KvCv, TrvValveFlow, Pup, Pdn, jVup, jVdn, BackPressureValue)
                            Else
                                UpdateData_KnownReliefValveCv(jct, KvCv, ValveFlow, Pup, Pdn, jVup, jVdn, 0.0#)
                            End If
                        End With    'global reliefvalve(jct)

                    Case GlobalDeclarations.jctstatusEnum.jctstatusOpening
                        'Handle the pressure-controlled relief valves.
                        If GlobalDeclarations.JctObj(jct).JReliefValve.ValveType = 3 Then
                            ' As in the closing state, ValveType 3 gets its valve pressure from
                            ' the upstream characteristic and the current upstream-end velocity.
                            i = GetPipeSectionAtEnd(jct, PipeNumUp, -1)
                            Velocity = GlobalDeclarations.PipeObj(PipeNumUp).FlowUpSecNew(i)
                            ValvePressure = Pup - jVup * Velocity
                        End If

                        With GlobalDeclarations.JctObj(jct).JReliefValve

                            GlobalDeclarations.JctObj(jct).TransientExists = .TransientExistsOpening

                            'Handle the control parameter value determination based on the loss type
                            Select Case .LossType
                                Case 0, 5 'steady state and cv-KV table
                                    KvCv = SolveMod.GetControlParameterValue(jct, CurrentTime, .SteadyCV, -1, -1, False, False, False, 1, GlobalDeclarations.JctObj(jct).EventStartTimeOffset)
                                Case 7, 8
                                    'get Kv
                                    KvCvValue = SolveMod.GetControlParameterValue(jct, CurrentTime, .SteadyKV, -1, -1, False, False, False, 1, GlobalDeclarations.JctObj(jct).EventStartTimeOffset)
                                    'now update Cv
                                    KvCv = CvFromParameter(KvCvValue, .LossType, jct)
                                Case 1
                                    'get K
                                    DummyKvCv = SolveMod.GetControlParameterValue(jct, CurrentTime, .SteadyK, -1, -1, False, True, True, 1, GlobalDeclarations.JctObj(jct).EventStartTimeOffset)
                                    'now update Cv
                                    KvCv = CvFromParameter(DummyKvCv, .LossType, jct)
                                Case 12
                                    .FlowAreaSolver = Units_Mod.Convert_To_Feet_Squared(.FlowAreaUnits) * SolveMod.GetControlParameterValue(jct, CurrentTime, .SteadyCV, -1, -1, False, False, False, 1, GlobalDeclarations.JctObj(jct).EventStartTimeOffset)
                                    SolveMod.SetJctLossData(jct, True, False)
                                    PipeIndexUp = GlobalDeclarations.JctObj(jct).PipeIndex(1)
                                    'DummyKvCv is currently holding the loss value, but it is local so ok to use this
                                    DummyKvCv = SolveMod.JctConstant(jct, 0)
                                    KvCv = Solver3.Cv_From_K_Fathom(PipeIndexUp, DummyKvCv, GlobalDeclarations.diaChangeEnum.diaSolverReduced)
                                Case 2 'constant zeta not available to the moving reaction head valve
                                Case 3
                                Case 4 'don't do anything for standard K values
                                Case 6 'K and area
                            End Select

                            KvCv = KvCv / GlobalDeclarations.JctObj(jct).DesignFactor ^ 0.5
                            ' Reaching the scaled steady Cv ends the opening, so the Cv is capped
                            ' there and the valve becomes Open. ClosingType 2 then hands the open
                            ' valve to pressure control.
                            If KvCv >= .SteadyCV / GlobalDeclarations.JctObj(jct).DesignFactor ^ 0.5 Then  'This section corrects for user-defined max cv out of bounds and lets the valve finish opening.  7/10/02
                                KvCv = .SteadyCV / GlobalDeclarations.JctObj(jct).DesignFactor ^ 0.5
                                CurrentValveStatus = GlobalDeclarations.jctstatusEnum.jctstatusOpen
                                GlobalDeclarations.JctObj(jct).TransEventFlag = 0
                                GlobalDeclarations.JctObj(jct).EventStartTime = 0
                                GlobalDeclarations.JctObj(jct).AddTransientMessage(BuildEventMessage(jct, CurrentTime, "finished opening"), CurrentTime)
                                If .ClosingType = 2 Then
                                    .SwitchRVToPressureControl = True    'added 2/21/11 if a valve is to be pressure controlled during its opening and closing events then calculate
                                End If
                                GlobalDeclarations.JctObj(jct).EventStartTimeOffset = 0
                            ' For ClosingType 2, a pressure-based Cv is computed alongside the
                            ' timed one. Its results are kept in separate variables, so the timed
                            ' values survive if it is not used.
                            ElseIf .ClosingType = 2 Then   'added 2/21/11 if a valve is to be pressure controlled during its opening and closing events then calculate
                                If .ValveType = 3 Then
                                    OriginalJctPressure = ValvePressure
                                    If .Balanced Then
                                        CalcFlowandPressForInlineExitRV(jct, Pup, Pdn, jVup, jVdn, BackPressureValue, OverpressureValue, BlowDownValue, PressCtrlTrvFlow, OriginalJctPressure, ValveCV, SolveMod.TransientSolverError)
                                    ElseIf Not .Balanced Then
                                        CalcFlowandPressForInlineExitRV(jct, Pup, Pdn, jVup, jVdn, BackPressureValue, OverpressureValue + BackPressureValue, BlowDownValue + BackPressureValue, PressCtrlTrvFlow, OriginalJctPressure, ValveCV, SolveMod.TransientSolverError)
                                    End If
                                Else 'any other type of valve, calculate the Cv in a typical fashion
                                    CalcCvAndFlowForInternalOrExitRV(jct, Pup, Pdn, jVup, jVdn, OverpressureValue, BlowDownValue, SolveMod.TransientSolverError, PressCtrlFlow, ValveCV)
                                End If
                                If SolveMod.TransientSolverError = SolveMod.SolverErrorEnum.RELIEF_VALVE_ITERATION_ERROR Then Exit Sub
                                If ValveCV > .MaxCv / GlobalDeclarations.JctObj(jct).DesignFactor ^ 0.5 Then
                                    ValveCV = .MaxCv / GlobalDeclarations.JctObj(jct).DesignFactor ^ 0.5
                                ElseIf ValveCV < 0.0# Then
                                    ValveCV = 0.0#
                                End If
                                'if the pressure based Cv is less than the timed Cv then switch to pressure control
                                If ValveCV < KvCv Then
                                    ' The smaller, pressure-based Cv wins. The valve is treated as
                                    ' Open under pressure control and its flow, and for ValveType
                                    ' 3 its pressure, replace the timed values.
                                    .SwitchRVToPressureControl = True
                                    CurrentValveStatus = GlobalDeclarations.jctstatusEnum.jctstatusOpen
                                    'save the Cv value
                                    KvCv = ValveCV
                                    If .ValveType = 3 Then
                                        If KvCv <= 0 Then
                                            TrvValveFlow = 0.0#
                                            REV_FLOW_TO_ZERO = True
                                        End If
                                        ValvePressure = OriginalJctPressure
                                        TrvValveFlow = PressCtrlTrvFlow
                                    Else
                                        ValveFlow = PressCtrlFlow
                                    End If
                                    GlobalDeclarations.JctObj(jct).AddTransientMessage(BuildEventMessage(jct, CurrentTime, "switched from time control to pressure control"), CurrentTime)
                                End If
                            End If

                            'look for the start of the closing
                            If .ClosingType = 1 Then

                                ' ClosingType 1 lets a valve that is still opening begin closing
                                ' once the pressure falls to blowdown.
                                TransientClosingStart = False

                                If GlobalDeclarations.JctObj(jct).JReliefValve.ValveType = 3 Then
                                    'if this is a pressure-controlled relief valve then use the current valve pressure
                                    CurrentPressure = ValvePressure
                                Else
                                    CurrentPressure = GlobalDeclarations.PipeObj(PipeNumUp).PStagSecNew(pipesecUp)
                                End If
                                If .Balanced Then

                                    ' Balanced valves test the absolute pressure against the
                                    ' absolute blowdown setpoint.
                                    If CurrentPressure <= BlowDownValue Then TransientClosingStart = True

                                ElseIf Not .Balanced Then

                                    lowerbound = BlowDownValue

                                    If .ValveType = 1 Then
                                        PCheckRV = GlobalDeclarations.PipeObj(PipeNumDown).PStagSecNew(pipesecDown)
                                    ElseIf (.ValveType = 2 Or .ValveType = 3) Then
                                        PCheckRV = BackPressureValue
                                    End If
                                    ' Unbalanced valves test the difference above PCheckRV against
                                    ' the differential blowdown.
                                    If (CurrentPressure - PCheckRV) <= lowerbound Then TransientClosingStart = True
                                End If

                                ' TransEventFlag is set to 2 before the offset lookup, so the
                                ' lookup below uses TransientData1.
                                If TransientClosingStart Then   'handle the closing start
                                    'start closing
                                    CurrentValveStatus = GlobalDeclarations.jctstatusEnum.jctstatusClosing
                                    GlobalDeclarations.JctObj(jct).EventStartTime = CurrentTime
                                    GlobalDeclarations.JctObj(jct).TransEventFlag = 2
                                    GlobalDeclarations.JctObj(jct).AddTransientMessage(BuildEventMessage(jct, CurrentTime, "started to close"), CurrentTime)
                                    'Find the cv corresponding to the current time and assign to the EventStartTimeOffset so that
                                    'the arrival time is computed correctly in the normal transient section of the rv routine.
                                    With GlobalDeclarations.JctObj(jct)
                                        ' Finds the closing-table position whose unscaled Cv
                                        ' matches the current Cv, so the closing curve starts from
                                        ' the present opening. A zero Cv starts the curve at
                                        ' offset 0.
                                        If KvCv > 0 Then
                                            Select Case .TransEventFlag
                                                Case 1
                                                    .EventStartTimeOffset = .TransientData0.GetInterpolatedXValueFromY(KvCv * GlobalDeclarations.JctObj(jct).DesignFactor ^ 0.5, 1, True, 0, False)
                                                Case 2
                                                    .EventStartTimeOffset = .TransientData1.GetInterpolatedXValueFromY(KvCv * GlobalDeclarations.JctObj(jct).DesignFactor ^ 0.5, 1, True, 0, False)
                                            End Select
                                        Else
                                            .EventStartTimeOffset = 0
                                        End If
                                    End With
                                End If

                            End If

                            ' The junction is updated with the Cv left by the timing, the
                            ' pressure-control switch or the closing start.
                            If GlobalDeclarations.JctObj(jct).JReliefValve.ValveType = 3 Then
                                UpdateData_KnownReliefValveCv(jct, KvCv, TrvValveFlow, Pup, Pdn, jVup, jVdn, BackPressureValue)
                            Else
                                UpdateData_KnownReliefValveCv(jct, KvCv, ValveFlow, Pup, Pdn, jVup, jVdn, 0.0#)
                            End If
                        End With    'global reliefvalve(jct)
                End Select

                'The state transitions are only checked the first time through for the step
                If RvChangedCVAndFlowedOppositeDirections <> 1 Then Exit Do

                ' On the first pass the checks below compare the pressures with the setpoints and
                ' move the state between Open and Closed or into a transient. A Continue Do reruns
                ' the dispatch with the new state.
                With GlobalDeclarations.JctObj(jct).JReliefValve

                    ' Balanced valves can use remote sensing and surge anticipation.
                    ' PipeRemPressure stays 0 when remote sensing is off.
                    If GlobalDeclarations.JctObj(jct).JReliefValve.Balanced = True Then
                        'define which pipe might matter for remote sensing (NOT for pipe pressure on opening)
                        If .UseRemoteSensing = True Then
                            'this is the valve pressure used for opening if a remote location is being used
                            RemPosIndex = Workspace_Mod.PipeIndexFromTag(.RemotePipeNumber)
                            ' RemoteLocationType 1 senses the first section of the remote pipe and
                            ' 2 senses its last section, NSections.
                            Select Case .RemoteLocationType
                                Case 1
                                    RemPos = 0
                                Case 2
                                    RemPos = GlobalDeclarations.PipeObj(RemPosIndex).NSections
                            End Select
                            PipeRemPressure = GlobalDeclarations.PipeObj(RemPosIndex).PStagSecNew(RemPos)
                            'If we're using remote sensing AND surge anticipation AND the valve is open
                            'then are we higher than the crack pressure:  if so, then OpenedOnHighPressure = true
                            If .UseSurgeAnticipation = True Then
                                ' An open valve that sees the remote pressure reach the high
                                ' setpoint is marked as opened on high pressure. That mark later
                                ' allows it to close once the remote pressure falls between the
                                ' two setpoints.
                                If CurrentValveStatus = GlobalDeclarations.jctstatusEnum.jctstatusOpen Then
                                    If .OpenedOnHighPressure = False And PipeRemPressure >= CrackValue Then .OpenedOnHighPressure = True
                                End If
                            End If
                        End If
                        'setpoint and pressure data
                        CurrentPressure = GlobalDeclarations.PipeObj(PipeNumUp).PStagSecNew(pipesecUp)
                        'conditions for closing an open valve
                        UseRemoteSensing_NoSurgeAnt = False
                        UseRemoteSensing_SurgeAnt = False
                        ' These are the remote-sensing reasons to close. Without surge
                        ' anticipation the remote pressure must fall below the high setpoint; with
                        ' it, a valve that opened on high pressure closes when the remote pressure
                        ' lies between the low and high setpoints.
                        If .UseRemoteSensing And Not .UseSurgeAnticipation And PipeRemPressure < CrackValue Then
                            UseRemoteSensing_NoSurgeAnt = True
                        ElseIf .UseSurgeAnticipation And .OpenedOnHighPressure And PipeRemPressure < CrackValue And PipeRemPressure > CrackLowValue Then
                            UseRemoteSensing_SurgeAnt = True
                        End If
                        'conditions for opening a closed valve
                        UseRemoteSensingPipe_NoSurgeAnt_Closed = False
                        UseRemoteSensingPipe_SurgeAnt_Closed = False
                        ' These are the remote-sensing reasons to open. Either the remote pressure
                        ' reaches the high setpoint, or, with surge anticipation, it drops to the
                        ' low setpoint. In both cases the local pressure must still be above
                        ' blowdown.
                        If .UseRemoteSensing And PipeRemPressure >= CrackValue And CurrentPressure > BlowDownValue Then
                            UseRemoteSensingPipe_NoSurgeAnt_Closed = True
                        ElseIf .UseSurgeAnticipation And PipeRemPressure <= CrackLowValue And CurrentPressure > BlowDownValue Then
                            UseRemoteSensingPipe_SurgeAnt_Closed = True
                        End If
                        ' Because And binds tighter than Or in VB, REV_FLOW_TO_ZERO alone enters
                        ' this branch whatever the state is. The other conditions need the valve
                        ' to be Open.
                        If CurrentValveStatus = GlobalDeclarations.jctstatusEnum.jctstatusOpen And ((CurrentPressure <= BlowDownValue OrElse UseRemoteSensing_NoSurgeAnt) OrElse UseRemoteSensing_SurgeAnt) Or REV_FLOW_TO_ZERO Then  'modded to incorporate remote sensing 5/19/10
                            ' With ClosingType 2 and a closing rate, the valve ramps down instead
                            ' of shutting. A positive ramped Cv keeps the valve open for this
                            ' step; a non-positive one becomes zero and closes it.
                            If KvCv > 0 And .ClosingType = 2 And .ApplyClosingRate Then  'modded for remote sensing 5/19/10
                                'find the change in the RV area at the rate used to close the valve
                                RvAreaChange = GetMaxRate(jct, 0, .LastCv / (.MaxCv / GlobalDeclarations.JctObj(jct).DesignFactor ^ 0.5) * 100)
                                'resulting Cv should be the last Cv minus the rate change times the time step
                                TransRate = .LastCv - RvAreaChange * ComponentData.SectioningData.TimeStep
                                If TransRate > 0 Then
                                    KvCv = TransRate
                                    TransCVChanged = True
                                    If GlobalDeclarations.JctObj(jct).JReliefValve.ValveType = 3 Then
                                        UpdateData_KnownReliefValveCv(jct, KvCv, TrvValveFlow, Pup, Pdn, jVup, jVdn, BackPressureValue)
                                    Else
                                        UpdateData_KnownReliefValveCv(jct, KvCv, ValveFlow, Pup, Pdn, jVup, jVdn, 0.0#)
                                    End If
                                Else
                                    KvCv = 0
                                    REV_FLOW_TO_ZERO = True
                                End If
                            End If
                            ' determine the closing state
                            If .ClosingType = 3 Then
                                ' ClosingType 3 never changes state here. Otherwise a zero Cv
                                ' closes the valve, a rate-limited Cv keeps it open, and any other
                                ' closing condition closes it.
                                closeTransActive = False
                            ElseIf REV_FLOW_TO_ZERO = True Then
                                closeTransActive = True
                            ElseIf TransCVChanged = True Then
                                closeTransActive = False
                            Else
                                closeTransActive = True
                            End If

                            ' Clearing the pressure-control switch sends the next opening back to
                            ' the timed branch.
                            If closeTransActive = True Then
                                GlobalDeclarations.JctObj(jct).EventStartTimeOffset = 0
                                .SwitchRVToPressureControl = False 'disable pressure control when fully opened or closed since it directs flows and is only for open valves
                                ' With a closing table the valve enters Closing from the table
                                ' start, since the offset was just cleared. Without one it goes
                                ' straight to Closed.
                                If .TransientExistsClosing = True Then
                                    CurrentValveStatus = GlobalDeclarations.jctstatusEnum.jctstatusClosing
                                    GlobalDeclarations.JctObj(jct).EventStartTime = CurrentTime
                                    GlobalDeclarations.JctObj(jct).TransEventFlag = 2
                                    GlobalDeclarations.JctObj(jct).AddTransientMessage(BuildEventMessage(jct, CurrentTime, "started to close"), CurrentTime)
                                Else
                                    'added for remote sensing 5/19/10
                                    If .UseSurgeAnticipation = True Then 'reset surge condition markers
                                        ' The surge markers are cleared so that the next opening
                                        ' records afresh which setpoint caused it.
                                        .OpenedOnLowPressure = False
                                        .OpenedOnHighPressure = False
                                    End If
                                    CurrentValveStatus = GlobalDeclarations.jctstatusEnum.jctstatusClosed
                                    GlobalDeclarations.JctObj(jct).AddTransientMessage(BuildEventMessage(jct, CurrentTime, "closed"), CurrentTime)
                                    ' The second pass runs the Closed case, updating the junction
                                    ' with a zero Cv, and then leaves the loop.
                                    Continue Do
                                End If
                            End If
                            ' determine the opening state
                        ElseIf CurrentValveStatus = GlobalDeclarations.jctstatusEnum.jctstatusClosed And ((Not .UseRemoteSensing And CurrentPressure >= CrackValue) OrElse UseRemoteSensingPipe_NoSurgeAnt_Closed OrElse UseRemoteSensingPipe_SurgeAnt_Closed) Then
                            ' A new opening starts its timed table from the beginning.
                            GlobalDeclarations.JctObj(jct).EventStartTimeOffset = 0
                            If .TransientExistsOpening = True Then
                                CurrentValveStatus = GlobalDeclarations.jctstatusEnum.jctstatusOpening
                                GlobalDeclarations.JctObj(jct).EventStartTime = CurrentTime
                                GlobalDeclarations.JctObj(jct).TransEventFlag = 1
                                GlobalDeclarations.JctObj(jct).AddTransientMessage(BuildEventMessage(jct, CurrentTime, "started to open"), CurrentTime)
                            Else
                                ' determine which pressure was used to open the valve
                                If .UseSurgeAnticipation = True Then
                                    ' Records whether the low or the high remote setpoint opened
                                    ' the valve. This decides whether the close test for surge
                                    ' anticipation applies later.
                                    If PipeRemPressure <= CrackLowValue Then
                                        .OpenedOnLowPressure = True
                                        .OpenedOnHighPressure = False
                                    ElseIf PipeRemPressure >= CrackValue Then
                                        .OpenedOnLowPressure = False
                                        .OpenedOnHighPressure = True
                                    End If
                                End If

                                CurrentValveStatus = GlobalDeclarations.jctstatusEnum.jctstatusOpen
                                GlobalDeclarations.JctObj(jct).AddTransientMessage(BuildEventMessage(jct, CurrentTime, "opened"), CurrentTime)
                                ' The second pass runs the Open case with the new state, so the Cv
                                ' and the junction update for an opened valve happen on this same
                                ' step.
                                Continue Do
                            End If
                        End If
                    ' Unbalanced valves use the differential test only, with no remote sensing or
                    ' surge anticipation.
                    ElseIf .Balanced = False Then

                        'setpoint and pressure data
                        lowerbound = BlowDownValue
                        dummy = CrackValue
                        CurrentPressure = GlobalDeclarations.PipeObj(PipeNumUp).PStagSecNew(pipesecUp)

                        If .ValveType = 1 Then
                            PCheckRV = GlobalDeclarations.PipeObj(PipeNumDown).PStagSecNew(pipesecDown)
                        ElseIf (.ValveType = 2 Or .ValveType = 3) Then
                            PCheckRV = BackPressureValue
                        End If
                        ' The same precedence applies as in the balanced check: REV_FLOW_TO_ZERO
                        ' alone triggers the closing logic.
                        If CurrentValveStatus = GlobalDeclarations.jctstatusEnum.jctstatusOpen And CurrentPressure - PCheckRV <= lowerbound Or REV_FLOW_TO_ZERO Then
                            ' determine the closing state
                            If .ClosingType = 3 Then
                                closeTransActive = False
                            ElseIf REV_FLOW_TO_ZERO = True Then
                                closeTransActive = True
                            ElseIf TransCVChanged = True Then
                                closeTransActive = False
                            Else
                                closeTransActive = True
                            End If

                            If closeTransActive = True Then
                                GlobalDeclarations.JctObj(jct).EventStartTimeOffset = 0
                                .SwitchRVToPressureControl = False 'disable pressure control when fully opened or closed since it directs flows and is only for open valves
                                If .TransientExistsClosing = True Then
                                    CurrentValveStatus = GlobalDeclarations.jctstatusEnum.jctstatusClosing
                                    GlobalDeclarations.JctObj(jct).EventStartTime = CurrentTime
                                    GlobalDeclarations.JctObj(jct).TransEventFlag = 2
                                    GlobalDeclarations.JctObj(jct).AddTransientMessage(BuildEventMessage(jct, CurrentTime, "started to close"), CurrentTime)
                                Else
                                    CurrentValveStatus = GlobalDeclarations.jctstatusEnum.jctstatusClosed
                                    GlobalDeclarations.JctObj(jct).AddTransientMessage(BuildEventMessage(jct, CurrentTime, "closed"), CurrentTime)
                                    Continue Do
                                End If
                            End If
                        ElseIf CurrentValveStatus = GlobalDeclarations.jctstatusEnum.jctstatusClosed And CurrentPressure - PCheckRV >= dummy Then
                            ' determine the opening state
                            GlobalDeclarations.JctObj(jct).EventStartTimeOffset = 0
                            ' With an opening table the valve enters Opening; otherwise it opens
                            ' at once and the second pass computes its Cv.
                            If .TransientExistsOpening = True Then
                                CurrentValveStatus = GlobalDeclarations.jctstatusEnum.jctstatusOpening
                                GlobalDeclarations.JctObj(jct).EventStartTime = CurrentTime
                                GlobalDeclarations.JctObj(jct).TransEventFlag = 1
                                GlobalDeclarations.JctObj(jct).AddTransientMessage(BuildEventMessage(jct, CurrentTime, "started to open"), CurrentTime)
                            Else
                                CurrentValveStatus = GlobalDeclarations.jctstatusEnum.jctstatusOpen
                                GlobalDeclarations.JctObj(jct).AddTransientMessage(BuildEventMessage(jct, CurrentTime, "opened"), CurrentTime)
                                Continue Do
                            End If
                        End If

                    End If

                End With    'global reliefvalve(jct)
                ' Reached when no transition needed a second pass, or when the transition entered
                ' a timed Closing or Opening state, which takes effect from the next call.
                Exit Do
            Loop
        End If

        ' The state and Cv are saved only when UpdateLastStepVals is set. Otherwise a repeated
        ' call starts again from the same stored values, although flags written directly to the
        ' record above are kept.
        If UpdateLastStepVals Then
            With GlobalDeclarations.JctObj(jct).JReliefValve
                .TransientStateLastStep = .TransientState
                .TransientState = CurrentValveStatus
                .LastCv = KvCv
                ' ValveType 3 saves the Kv from the timed tables. The other types convert the
                ' final Cv to Kv.
                If .ValveType = 3 Then
                    .LastKv = KvCvValue
                    .LastValveFlow = TrvValveFlow
                Else
                    ' LastCv and LastValveFlow saved here set the next step's rate limits and its
                    ' starting flow for ValveType 1 and 2.
                    .LastKv = Units_Mod.Cv_To_Kv(KvCv)
                    .LastValveFlow = ValveFlow
                End If
            End With    'global reliefvalve(jct)
        End If

    End Sub

#End Region

End Module

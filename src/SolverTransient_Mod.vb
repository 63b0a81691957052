Imports CodeBase.ComponentCommon
Imports CodeBase.CommonNumbers

Partial Module SolverTransient_Mod

#Region "NewTransient Variables"


    Friend LongRuntimeChecks As SolverTransientCommon.ExcessiveRunTimeChecks

    Friend UpdateLastStepVals As Boolean
    'To save number of artificial steps if BC reached a steady state
    ' check out problem id:663 with cross fully closed
    Friend NumArtificialTransient As Long
    'to count time for main loop
    Private Trans_Exec_Time As Single
    Friend DebugOutput As Boolean
    Friend DebugSummary As Boolean
    Friend DebugDetails As Boolean

    'Check if the models allows cavitation and which model is being used
    Private ModelCavitation As Boolean
    Private ActiveCavitationModel As cavitationModelEnum


    'check if model has events to save computing time on each step
    Private EventsExist As Boolean

    'if model has events those two variables store the start and stop time of these events
    Private TransientStartTimeSeconds As Single

    Private TransientStopTimeSeconds As Single

    ''' <summary>
    ''' DeltaTime is the solution step. It equals DeltaTimeSingleStep on a single grid and twice it
    ''' on a staggered grid.
    ''' </summary>
    Private DeltaTime As Single

    Private DeltaTimeSingleStep As Single 'Single-Step technique

    'Starting time step for transient, if full steadystate solution
    ' is run first this is the last step of the steady state solution
    Private StartTimeStep As Long

    'Holds the current time step() For transient, starts with 0 and
    'increments until the last Time step
    Friend CurrentStep As Long


    'Webwrite is used to control on how often information Is
    ' written to the Event window
    Private WriteCount As Long

    'Holds the current time
    Friend CurrentTime As Single

    ' External error messages
    ' external error messages encountered are stored here.
    Private NumSavedErrorMessages As Long
    Private SavedErrorMessages() As String
    Private PSI As Single 'pressure unit

    Private UserAutoSaveSetting As Boolean
    Private InternalException As Exception


    Friend ConnectorLinks As New List(Of ConnectorLink)





    Friend StaticPressureOfAllSectionsAcrossAllTime As New List(Of List(Of List(Of Single)))
    Friend StaticPressuresOfAllPipesSections As New List(Of List(Of Single))
    Friend StaticPressuresOf1PipesSections As New List(Of Single)


#End Region

#Region "Transient Solver Control"






    ''' <summary>
    ''' Decides how a control valve at junction jct responds once it can no longer hold
    ''' ControlPressure during the transient step. It can rate-limit the valve Cv, recompute
    ''' junction flow and cavitation, and move State to a failed, opening or closing state. Of the
    ''' ByRef arguments only mDotValve and State are written here. The CurrentTime argument shadows
    ''' the module field of the same name, so messages use the caller's time.
    ''' </summary>
    Private Sub CheckControlValveFailure(ByRef jct As Integer, ByRef CurrentTime As Single, ByRef LocalValveType As Integer, ByRef ControlPressure As Double, ByRef LocalStagnation As Integer, ByRef cp1 As Double, ByRef CM2 As Double, ByRef BP1 As Double, ByRef BM2 As Double, ByRef mDotValve As Double, ByRef Up_Pipe As Integer, ByRef nSecUp As Long, ByRef Down_Pipe As Integer, ByRef nSecDown As Long, ByRef State As cvStateEnum, ByRef ShowMessages As Boolean)

        Dim CvLocal As Single
        Dim FailureArea As Double
        Dim DP_JctHydro As Single
        Dim MeasuredPressure As Double
        Dim TimeToFailure As Single
        Dim NewCVStroke As Single
        Dim MaxValveRate As Single

        Dim FlagUseLastCv_LT_CV As Boolean
        Dim TempCvValue As Single
        ' Every unqualified member below refers to JctObj(jct).JControlValve.
        With JctObj(jct).JControlValve


            'Now test to see if the valve is full shut because its trying to close
            'further than exists
            'Also the control valve may be failed due to cavitation and this smooths the
            'transition from cv failure to cavitation
            CvLocal = .FullyOpenCV
            ' The guard keeps a zero FullyOpenCV from dividing by zero. In that case FailureArea
            ' stays 0 and the failure test falls back to reverse flow or the rate-limit flag.
            If CvLocal > 0.0! Then
                ' FailureArea is the pressure drop the fully open valve needs to pass mDotValve.
                ' It uses the same relation and constants as the Cv line further down, solved for
                ' pressure instead of Cv. It is compared against DP_JctHydro further down, so it
                ' must stay in the same units.
                FailureArea = (mDotValve ^ 2) / (CvLocal ^ 2) / (JctObj(jct).rho * 62.375) / 4.964028560100001E-06
            Else
                FailureArea = 0
            End If

            'check if flow approximates the settling time to check any rates
            If .ApplyClosingRate Or .ApplyOpeningRate Then
                FlagUseLastCv_LT_CV = False
                ' The pressures on the next line are read after this update. Moving it would
                ' change which section pressures the required-Cv calculation uses.
                UpdateData_KnownFlow(jct, mDotValve, False, 0, 0, False, False)
                ' The local DP_JctHydro is separate from the SolveMod.DP_JctHydro(jct) array. This
                ' first difference leaves out the junction term, which the later comparison adds.
                DP_JctHydro = CSng(PipeObj(Up_Pipe).PStagSecNew(nSecUp) - PipeObj(Down_Pipe).PStagSecNew(nSecDown))
                ' With no positive pressure drop, or with reverse flow, the Cv formula below would
                ' divide by zero or has no meaning. The target Cv is therefore set directly: 0 for
                ' valve type 0, otherwise fully open unless flow is reversed.
                If DP_JctHydro <= 0 Or mDotValve < 0 Then
                    If LocalValveType = 0 Then
                        TempCvValue = 0
                    Else
                        TempCvValue = .FullyOpenCV
                        If mDotValve < 0.0! Then
                            TempCvValue = 0.0
                        End If
                    End If
                Else
                    ' Cv needed to pass mDotValve across the current pressure difference. This is
                    ' the inverse of the FailureArea relation above.
                    TempCvValue = CSng(CommonNumbers.Sqrt((mDotValve ^ 2) / Math.Abs(DP_JctHydro) / (JctObj(jct).rho * 62.375) / 4.964028560100001E-06))
                End If
                ' The rate limit only applies when the requested Cv moves in a direction whose
                ' limit is enabled. Otherwise the requested Cv is used unchanged.
                If TempCvValue < .LastCv And .ApplyClosingRate Then
                    ' Rate lookup uses valve stroke in percent. Example: LastCv 40 with
                    ' FullyOpenCV 160 gives 25.
                    NewCVStroke = .LastCv / .FullyOpenCV * 100.0
                    ' Second argument selects the direction: 0 is used for closing here and 1 for
                    ' opening.
                    MaxValveRate = .GetMaxControlValveRate(jct, 0, NewCVStroke)
                    ' TimeToFailure holds a Cv, not a time. It is the lowest Cv reachable from
                    ' LastCv in one TimeStep at the closing rate. Example: LastCv 40, rate 100 per
                    ' second, TimeStep 0.1 gives 30. A requested Cv of 20 is then held at 30.
                    TimeToFailure = .LastCv - (MaxValveRate * ComponentData.SectioningData.TimeStep)
                    ' Clamp so a large rate or step never drives the reachable Cv below zero.
                    If TimeToFailure < 0 Then TimeToFailure = 0
                    If TempCvValue < TimeToFailure Then FlagUseLastCv_LT_CV = True
                ElseIf TempCvValue > .LastCv And .ApplyOpeningRate Then
                    NewCVStroke = .LastCv / .FullyOpenCV * 100.0
                    MaxValveRate = .GetMaxControlValveRate(jct, 1, NewCVStroke)
                    TimeToFailure = .LastCv + (MaxValveRate * ComponentData.SectioningData.TimeStep)
                    ' Clamp so the opening limit never exceeds the fully open Cv.
                    If TimeToFailure > .FullyOpenCV Then TimeToFailure = .FullyOpenCV
                    If TempCvValue > TimeToFailure Then FlagUseLastCv_LT_CV = True
                End If
                ' When the flag is set, the valve is held at the Cv it can reach this step, not
                ' the requested one.
                If FlagUseLastCv_LT_CV Then
                    CvLocal = TimeToFailure
                Else
                    CvLocal = TempCvValue
                End If
                ' Flow is recomputed with the possibly limited Cv, and then the junction and
                ' cavitation state are updated with that flow.
                mDotValve = ValveFlowCalc(cp1, CM2, BP1, BM2, CvLocal, JctObj(jct).rho, SolveMod.DP_JctHydro(jct))
                UpdateData_KnownFlow(jct, mDotValve, False, 0, 0, False, False)
                ' Only the active cavitation model is run. With neither DVCM nor DGCM selected, no
                ' vapour calculation happens.
                If ActiveCavitationModel = cavitationModelEnum.cavitationModelDVCM Then
                    ValveVaporCalculations(jct, CvLocal, Up_Pipe, Down_Pipe, cp1, CM2, BP1, BM2)
                ElseIf ActiveCavitationModel = cavitationModelEnum.cavitationModelDGCM Then
                    ValveCalcDGCM(jct, CvLocal, mDotValve, 0, 0, False)
                End If
            Else
                ' Without rate limits only DVCM is evaluated at this point. DGCM is handled later,
                ' after the state decision.
                If ActiveCavitationModel = cavitationModelEnum.cavitationModelDVCM Then
                    'DVCM - If cavitation takes out the valve then don't start
                    '       with a full status on the control valve
                    If FailureArea > 0.0! Then
                        CvLocal = CSng(CommonNumbers.Sqrt((mDotValve ^ 2) / Math.Abs(FailureArea) / (JctObj(jct).rho * 62.375) / 4.964028560100001E-06))
                    End If
                    ValveVaporCalculations(jct, CvLocal, Up_Pipe, Down_Pipe, cp1, CM2, BP1, BM2)
                End If
            End If

            ' This difference includes the junction term, so it is directly comparable with
            ' FailureArea.
            DP_JctHydro = CSng(PipeObj(Up_Pipe).PStagSecNew(nSecUp) - (PipeObj(Down_Pipe).PStagSecNew(nSecDown) + SolveMod.DP_JctHydro(jct)))

            ' Control is treated as lost when any of three things holds: the available pressure
            ' difference is below what the fully open valve needs at this flow, the flow has
            ' reversed, or the rate limit stopped the valve short of its target Cv. If none holds,
            ' the method leaves State and mDotValve as they were after the earlier steps.
            If DP_JctHydro < FailureArea Or mDotValve < 0.0! Or FlagUseLastCv_LT_CV Then

                ' Without a closing rate the valve shuts at once, with zero Cv and zero flow. With
                ' a closing rate, the rate-limited Cv and flow from above are kept.
                If Not .ApplyClosingRate Then
                    CvLocal = 0.0!
                    mDotValve = 0.0#
                End If

                UpdateData_KnownFlow(jct, mDotValve, False, 0, 0, False, False)

                If ActiveCavitationModel = cavitationModelEnum.cavitationModelDVCM Then
                    ValveVaporCalculations(jct, CvLocal, Up_Pipe, Down_Pipe, cp1, CM2, BP1, BM2)
                End If

                'Setup temporary local variables to search for failure
                Select Case LocalValveType

                    ' Valve type 0 watches downstream pressure and loses control when it rises
                    ' above ControlPressure.
                    Case 0

                        'Select actions in a stagnation system (PLC actions)
                        '
                        MeasuredPressure = PipeObj(Down_Pipe).PStagSecNew(nSecDown)
                        ' A stagnation flag of 1 switches the measurement from stagnation to
                        ' static pressure.
                        If LocalStagnation = 1 Then
                            MeasuredPressure = GetStaticPressure(Down_Pipe, nSecDown, 0, True)
                        End If

                        'instead of using just failclose, we need to add actions to take in case it failed or failedclose

                        'testing if the original control action fails, then we need to follow some action
                        If MeasuredPressure > ControlPressure Then


                            ' An active override always fails closed here, whatever
                            ' FailureActionOutlet says. The override then returns to normal.
                            If .OverrideState = cvoverrideStateEnum.cvoverrideStateOverrideActive Then
                                If ShowMessages Then
                                    JctObj(jct).AddTransientMessage(BuildEventMessage(jct, CurrentTime, "override lost control and failed closed"), CurrentTime)
                                End If
                                State = cvStateEnum.cvStateFailedClosed
                                .OverrideState = cvoverrideStateEnum.cvoverrideStateNormal

                                'for transient, determines if we should open/close it or fail it
                                .TransientStartTime = 0
                                ' Only the index for the direction of the new state is reset.
                                .StartIndexClosing = 0
                            Else
                                ' FailureActionOutlet = 1 fails closed. Any other value goes
                                ' toward open, ramping if an opening transient exists.
                                If .FailureActionOutlet = 1 Then
                                    If ShowMessages Then
                                        JctObj(jct).AddTransientMessage(BuildEventMessage(jct, CurrentTime, "lost control and failed closed"), CurrentTime)
                                    End If
                                    State = cvStateEnum.cvStateFailedClosed
                                    'for transient, determines if we should open/close it or fail it
                                    .TransientStartTime = 0
                                    .StartIndexClosing = 0
                                Else
                                    If .TransientExistsOpening Then
                                        If ShowMessages Then
                                            JctObj(jct).AddTransientMessage(BuildEventMessage(jct, CurrentTime, "lost control and started to open"), CurrentTime)
                                        End If

                                        'set the state to start openning
                                        State = cvStateEnum.cvStateOpeningTowardsFailure

                                        'we need to set it again since it did not start from here
                                        .TransientStartTime = CurrentTime
                                        .StartIndexOpening = 0
                                    Else
                                        If ShowMessages Then
                                            JctObj(jct).AddTransientMessage(BuildEventMessage(jct, CurrentTime, "lost control and failed open"), CurrentTime)
                                        End If

                                        'fail it to open otherwise
                                        State = cvStateEnum.cvStateFailedOpen
                                        'Now free up the system as you have the failed
                                        CvLocal = .FullyOpenCV

                                        ' A connected empty pipe takes its own path, skipping the
                                        ' valve flow and cavitation update.
                                        If EmptyPipeConnectedToJct(jct, False, True) Then
                                            'this is an error condition, set the velocity to zero and exit
                                            JctCalcEmptyPipe(jct, True, mDotValve)
                                        Else
                                            ' A zero or negative fully open Cv is treated as a
                                            ' plain pipe connection instead of a valve.
                                            If CvLocal > 0.0! Then
                                                mDotValve = ValveFlowCalc(cp1, CM2, BP1, BM2, CvLocal, JctObj(jct).rho, SolveMod.DP_JctHydro(jct))
                                            Else
                                                mDotValve = InteriorPipeFlow(cp1, CM2, BP1, BM2, SolveMod.DP_JctHydro(jct))
                                            End If

                                            UpdateData_KnownFlow(jct, mDotValve, False, 0, 0, False, False)
                                            If ActiveCavitationModel = cavitationModelEnum.cavitationModelDVCM Then
                                                ValveVaporCalculations(jct, CvLocal, Up_Pipe, Down_Pipe, cp1, CM2, BP1, BM2)
                                            ElseIf ActiveCavitationModel = cavitationModelEnum.cavitationModelDGCM Then
                                                ValveCalcDGCM(jct, CvLocal, mDotValve, 0, 0, False)
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        Else
                            'THE SYSTEM IS GOOD. CONTINUE AS NORMAL
                            If FlagUseLastCv_LT_CV Then
                                ' Keeps the rate-limited Cv, so the valve still cannot jump to
                                ' fully open in one step.
                                CvLocal = TimeToFailure
                            Else
                                CvLocal = .FullyOpenCV 'at this point, our current control action does not fail, then we need to set our control valve
                            End If

                            If EmptyPipeConnectedToJct(jct, False, True) Then
                                JctCalcEmptyPipe(jct, True, mDotValve)

                            Else
                                If CvLocal > 0.0! Then
                                    mDotValve = ValveFlowCalc(cp1, CM2, BP1, BM2, CvLocal, JctObj(jct).rho, SolveMod.DP_JctHydro(jct))
                                Else
                                    mDotValve = InteriorPipeFlow(cp1, CM2, BP1, BM2, SolveMod.DP_JctHydro(jct))
                                End If

                                UpdateData_KnownFlow(jct, mDotValve, False, 0, 0, False, False)

                                If ActiveCavitationModel = cavitationModelEnum.cavitationModelDVCM Then
                                    ValveVaporCalculations(jct, CvLocal, Up_Pipe, Down_Pipe, cp1, CM2, BP1, BM2)
                                ElseIf ActiveCavitationModel = cavitationModelEnum.cavitationModelDGCM Then
                                    ValveCalcDGCM(jct, CvLocal, mDotValve, 0, 0, False)
                                End If
                            End If

                            ' An active override always ends FailedOpen in this branch and returns
                            ' to normal.
                            If .OverrideState = cvoverrideStateEnum.cvoverrideStateOverrideActive Then
                                If ShowMessages Then
                                    JctObj(jct).AddTransientMessage(BuildEventMessage(jct, CurrentTime, "override lost control and failed open"), CurrentTime)
                                End If

                                'set it to failed open
                                State = cvStateEnum.cvStateFailedOpen

                                'set our valve to normal instead of override
                                .OverrideState = cvoverrideStateEnum.cvoverrideStateNormal

                                'for transient, determines if we should open/close it or fail it
                                .TransientStartTime = 0
                                .StartIndexOpening = 0

                            Else
                                'test if flow requested to be it fail it to open or not
                                If .FailureActionInlet = 0 Then
                                    If ShowMessages Then
                                        JctObj(jct).AddTransientMessage(BuildEventMessage(jct, CurrentTime, "lost control and failed open"), CurrentTime)
                                    End If

                                    'set it to failed open
                                    State = cvStateEnum.cvStateFailedOpen

                                    'for transient, determines if we should open/close it or fail it
                                    .TransientStartTime = 0
                                    .StartIndexOpening = 0

                                Else

                                    'start closing the valve instead of failing it
                                    If .TransientExistsClosing Then
                                        If ShowMessages Then
                                            JctObj(jct).AddTransientMessage(BuildEventMessage(jct, CurrentTime, "lost control and started to close"), CurrentTime)
                                        End If

                                        State = cvStateEnum.cvStateClosingTowardsFailure

                                        'we need to set it again since it did not start from here
                                        .TransientStartTime = CurrentTime
                                        .StartIndexClosing = 0

                                    Else
                                        If ShowMessages Then
                                            JctObj(jct).AddTransientMessage(BuildEventMessage(jct, CurrentTime, "lost control and failed closed"), CurrentTime)
                                        End If

                                        State = cvStateEnum.cvStateFailedClosed
                                        'Now free up the system as you have the failed
                                        CvLocal = 0.0!

                                        'call again to check if empty pipe is connected and calculate flow from it
                                        If EmptyPipeConnectedToJct(jct, False, True) Then
                                            'this is an error condition, set the velocity to zero and exit
                                            JctCalcEmptyPipe(jct, True, mDotValve)
                                        Else

                                            mDotValve = ValveFlowCalc(cp1, CM2, BP1, BM2, CvLocal, JctObj(jct).rho, SolveMod.DP_JctHydro(jct))

                                            UpdateData_KnownFlow(jct, mDotValve, False, 0, 0, False, False)

                                            If ActiveCavitationModel = cavitationModelEnum.cavitationModelDVCM Then
                                                ValveVaporCalculations(jct, CvLocal, Up_Pipe, Down_Pipe, cp1, CM2, BP1, BM2)
                                            ElseIf ActiveCavitationModel = cavitationModelEnum.cavitationModelDGCM Then
                                                ValveCalcDGCM(jct, CvLocal, mDotValve, 0, 0, False)

                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If

                    ' Valve type 1 watches upstream pressure and loses control when it falls below
                    ' ControlPressure.
                    Case 1
                        'Select actions in a non-stagnation system (PLC actions)
                        '
                        MeasuredPressure = PipeObj(Up_Pipe).PStagSecNew(nSecUp)
                        If LocalStagnation = 1 Then
                            MeasuredPressure = GetStaticPressure(Up_Pipe, nSecUp, 0, True)
                        End If

                        ' With an override active, a stopped or reversed upstream flow also counts
                        ' as loss of control, even when pressure is above the setpoint.
                        If MeasuredPressure < ControlPressure Or (.OverrideState = cvoverrideStateEnum.cvoverrideStateOverrideActive And (PipeObj(Up_Pipe).FlowSecNew(nSecUp) <= 0)) Then
                            If .OverrideState = cvoverrideStateEnum.cvoverrideStateOverrideActive Then
                                If ShowMessages Then
                                    JctObj(jct).AddTransientMessage(BuildEventMessage(jct, CurrentTime, "override lost control and failed closed"), CurrentTime)
                                End If
                                State = cvStateEnum.cvStateFailedClosed
                                .OverrideState = cvoverrideStateEnum.cvoverrideStateNormal

                                'for transient, determines if we should open/close it or fail it
                                .TransientStartTime = 0
                                .StartIndexClosing = 0

                            Else
                                ' FailureActionInlet = 1 fails closed. Any other value goes toward
                                ' open.
                                If .FailureActionInlet = 1 Then
                                    If ShowMessages Then
                                        JctObj(jct).AddTransientMessage(BuildEventMessage(jct, CurrentTime, "lost control and failed closed"), CurrentTime)
                                    End If
                                    State = cvStateEnum.cvStateFailedClosed
                                    .TransientStartTime = 0
                                    .StartIndexClosing = 0

                                Else

                                    If .TransientExistsOpening Then
                                        If ShowMessages Then
                                            JctObj(jct).AddTransientMessage(BuildEventMessage(jct, CurrentTime, "lost control and started to open fully"), CurrentTime)
                                        End If

                                        'set the state to start openning
                                        State = cvStateEnum.cvStateOpeningTowardsFailure

                                        'we need to set it again since it did not start from here
                                        .TransientStartTime = CurrentTime
                                        .StartIndexOpening = 0
                                    Else
                                        If ShowMessages Then
                                            JctObj(jct).AddTransientMessage(BuildEventMessage(jct, CurrentTime, "lost control and failed open"), CurrentTime)
                                        End If
                                        State = cvStateEnum.cvStateFailedOpen
                                        'Now free up the system as you have the failed
                                        CvLocal = .FullyOpenCV

                                        If EmptyPipeConnectedToJct(jct, False, True) Then
                                            'this is an error condition, set the velocity to zero and exit
                                            JctCalcEmptyPipe(jct, True, mDotValve)
                                        Else

                                            If CvLocal > 0.0! Then
                                                mDotValve = ValveFlowCalc(cp1, CM2, BP1, BM2, CvLocal, JctObj(jct).rho, SolveMod.DP_JctHydro(jct))
                                            Else
                                                mDotValve = InteriorPipeFlow(cp1, CM2, BP1, BM2, SolveMod.DP_JctHydro(jct))
                                            End If

                                            UpdateData_KnownFlow(jct, mDotValve, False, 0, 0, False, False)
                                            If ActiveCavitationModel = cavitationModelEnum.cavitationModelDVCM Then
                                                ValveVaporCalculations(jct, CvLocal, Up_Pipe, Down_Pipe, cp1, CM2, BP1, BM2)
                                            ElseIf ActiveCavitationModel = cavitationModelEnum.cavitationModelDGCM Then
                                                ValveCalcDGCM(jct, CvLocal, mDotValve, 0, 0, False)

                                            End If
                                        End If
                                    End If
                                End If
                            End If

                        Else
                            'THE SYSTEM IS GOOD. CONTINUE AS NORMAL
                            If FlagUseLastCv_LT_CV Then
                                CvLocal = TimeToFailure
                            Else
                                ' This is the same object as the With block, written out in full.
                                CvLocal = JctObj(jct).JControlValve.FullyOpenCV 'at this point, our current control action does not fail
                            End If

                            If EmptyPipeConnectedToJct(jct, False, True) Then
                                JctCalcEmptyPipe(jct, True, mDotValve)
                            Else
                                If CvLocal > 0 Then
                                    mDotValve = ValveFlowCalc(cp1, CM2, BP1, BM2, CvLocal, JctObj(jct).rho, SolveMod.DP_JctHydro(jct))
                                Else
                                    mDotValve = InteriorPipeFlow(cp1, CM2, BP1, BM2, SolveMod.DP_JctHydro(jct))
                                End If

                                UpdateData_KnownFlow(jct, mDotValve, False, 0, 0, False, False)

                                If ActiveCavitationModel = cavitationModelEnum.cavitationModelDVCM Then
                                    ValveVaporCalculations(jct, CvLocal, Up_Pipe, Down_Pipe, cp1, CM2, BP1, BM2)
                                ElseIf ActiveCavitationModel = cavitationModelEnum.cavitationModelDGCM Then
                                    ValveCalcDGCM(jct, CvLocal, mDotValve, 0, 0, False)

                                End If
                            End If

                            If .OverrideState = cvoverrideStateEnum.cvoverrideStateOverrideActive Then
                                If ShowMessages Then
                                    JctObj(jct).AddTransientMessage(BuildEventMessage(jct, CurrentTime, "override lost control and failed open"), CurrentTime)
                                End If
                                State = cvStateEnum.cvStateFailedOpen
                                .OverrideState = cvoverrideStateEnum.cvoverrideStateNormal

                                'for transient, determines if we should open/close it or fail it
                                .TransientStartTime = 0
                                .StartIndexOpening = 0

                            Else
                                ' FailureActionOutlet = 0 fails open. Any other value closes,
                                ' ramping if a closing transient exists.
                                If .FailureActionOutlet = 0 Then
                                    If ShowMessages Then
                                        JctObj(jct).AddTransientMessage(BuildEventMessage(jct, CurrentTime, "lost control and failed open"), CurrentTime)
                                    End If
                                    State = cvStateEnum.cvStateFailedOpen

                                    'for transient, determines if we should open/close it or fail it
                                    .TransientStartTime = 0
                                    .StartIndexOpening = 0

                                Else

                                    'start closing the valve instead of fail it
                                    If .TransientExistsClosing Then
                                        If ShowMessages Then
                                            JctObj(jct).AddTransientMessage(BuildEventMessage(jct, CurrentTime, "lost control and started to close"), CurrentTime)
                                        End If

                                        State = cvStateEnum.cvStateClosingTowardsFailure

                                        'we need to set it again since it did not start from here
                                        .TransientStartTime = CurrentTime
                                        .StartIndexClosing = 0

                                    Else
                                        If ShowMessages Then
                                            JctObj(jct).AddTransientMessage(BuildEventMessage(jct, CurrentTime, "lost control and failed closed"), CurrentTime)
                                        End If
                                        State = cvStateEnum.cvStateFailedClosed
                                        'Now free up the system as you have the failed
                                        CvLocal = 0.0!

                                        If EmptyPipeConnectedToJct(jct, False, True) Then
                                            'this is an error condition, set the velocity to zero and exit
                                            JctCalcEmptyPipe(jct, True, mDotValve)
                                        Else

                                            mDotValve = ValveFlowCalc(cp1, CM2, BP1, BM2, CvLocal, JctObj(jct).rho, SolveMod.DP_JctHydro(jct))
                                            UpdateData_KnownFlow(jct, mDotValve, False, 0, 0, False, False)
                                            If ActiveCavitationModel = cavitationModelEnum.cavitationModelDVCM Then
                                                ValveVaporCalculations(jct, CvLocal, Up_Pipe, Down_Pipe, cp1, CM2, BP1, BM2)
                                            ElseIf ActiveCavitationModel = cavitationModelEnum.cavitationModelDGCM Then
                                                ValveCalcDGCM(jct, CvLocal, mDotValve, 0, 0, False)

                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                End Select
            End If

        End With


    End Sub

#End Region
    End Module

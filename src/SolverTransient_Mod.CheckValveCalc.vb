#Region "Imports"

Imports System.Text
Imports DevExpress.Spreadsheet
Imports NationalInstruments.Analysis.Dsp

#End Region

Partial Module SolverTransient_Mod


#Region "Vaporous Cavitation Support and Check Valves"

    ''' <summary>
    ''' Advances one check valve by one time step. It starts from the state saved at the end of the
    ''' last step, updates Cv for any running closing or reopening transient, computes the flow, and
    ''' applies the close and reopen rules. New Cv, Kv and state are stored only when
    ''' UpdateLastStepVals is set.
    ''' </summary>
    Private Sub CheckValveCalc(ByRef jct As Integer, ByRef CurrentTime As Single)
        Dim Ap As Single
        Dim a As Double
        Dim b As Double
        Dim C As Double
        Dim D As Double
        Dim pipenum As Integer
        Dim secnum As Long
        Dim pipenum2 As Integer
        Dim secnum2 As Long
        Dim cv As Single
        Dim kv As Single
        Dim q As Double
        Dim checkKv As Single
        Dim uaa As Single
        Dim deltap As Single
        Dim tmp As Double
        Dim L As Double
        Dim M As Double
        Dim rtmp As Double
        Dim speedup As Boolean
        Dim rz As Double
        Dim rx2 As Double
        Dim rhoJct As Double
        Dim ds As Double
        Dim ChkValve As CheckValve

        ChkValve = JctObj(jct).JCheckValve
        ' Swing-check and translating-disk valves carry their Cv from the previous step, because
        ' their disk motion is integrated over time. Other inertia models always start each step
        ' from the steady Cv.
        Dim badBData As Boolean = ((ChkValve.ValveInertiaModel = CheckValve.checkvalveInertiaType.SwingCheck) Or (ChkValve.ValveInertiaModel = CheckValve.checkvalveInertiaType.TranslatingDisk))

        If badBData Then
            If JctObj(jct).SpecialConditionSolver = 2 Then
                ' Dividing Cv by the square root of DesignFactor scales the loss coefficient,
                ' which goes as 1/Cv^2, by DesignFactor. For example, SteadyCV 100 with
                ' DesignFactor 4 gives cv 50.
                cv = ChkValve.SteadyCV / (JctObj(jct).DesignFactor ^ 0.5)
            Else
                cv = ChkValve.LastCv
            End If
        Else
            cv = ChkValve.SteadyCV / (JctObj(jct).DesignFactor ^ 0.5)
        End If

        kv = Cv_To_Kv(cv)
        deltap = ChkValve.DeltaPressureSolver
        Dim CheckStatus As GlobalDeclarations.jctstatusEnum
        CheckStatus = ChkValve.TransientState
        ' From here on the valve is reached through JctObj(jct).JCheckValve, not through this
        ' local reference.
        ChkValve = Nothing
        Select Case CheckStatus
            Case jctstatusEnum.jctstatusOpen
                Select Case JctObj(jct).JCheckValve.ValveInertiaModel
                    Case CheckValve.checkvalveInertiaType.SwingCheck
                        If JctObj(jct).SpecialConditionSolver = 2 Then
                            'use cv for this step - this was modified from current setting during initialization
                        Else
                            Call CalcSwingCheckValveCv(jct, cv)
                            kv = Cv_To_Kv(cv)
                        End If
                    Case CheckValve.checkvalveInertiaType.TranslatingDisk
                        If JctObj(jct).SpecialConditionSolver = 2 Then
                            'use cv for this step - this was modified from current setting during initialization
                        Else
                            Call CalcTranslatingCheckValveCv(jct, cv)
                            kv = Cv_To_Kv(cv)
                        End If
                End Select

            Case jctstatusEnum.jctstatusClosed
                cv = 0
                kv = 0

            Case jctstatusEnum.jctstatusInadequate
                'not sure what to do for this check

            Case jctstatusEnum.jctstatusOpening
                With JctObj(jct).JCheckValve
                    'reopening event - must run new transient
                    JctObj(jct).TransientExists = .TransientExistsOpening
                    Select Case .LossType
                        Case 0
                            'constant resistance type
                            cv = GetControlParameterValue(jct, CurrentTime, .SteadyCV, -1, -1, False, False, False, 1, 0)
                        Case 1
                            'constant k type
                            checkKv = GetControlParameterValue(jct, CurrentTime, .SteadyK, -1, -1, False, True, True, 1, 0)
                            cv = CvFromParameter(checkKv, .LossType, jct)
                        Case 7
                            'constant kv type
                            kv = GetControlParameterValue(jct, CurrentTime, .SteadyKv, -1, -1, False, False, False, 1, 0)
                            cv = CvFromParameter(kv, .LossType, jct)
                    End Select
                    cv /= JctObj(jct).DesignFactor ^ 0.5
                    kv = Cv_To_Kv(cv)

                    ' Reopening finishes once the transient Cv reaches the design-scaled steady
                    ' Cv. The value is then held at that steady Cv so it cannot exceed it.
                    If cv >= .SteadyCV / (JctObj(jct).DesignFactor ^ 0.5) Then
                        CheckStatus = jctstatusEnum.jctstatusOpen
                        ' A TransEventFlag of 0 marks no event in progress. Starting a reopen sets
                        ' it to 1 and starting a close sets it to 2.
                        JctObj(jct).TransEventFlag = 0
                        cv = .SteadyCV / (JctObj(jct).DesignFactor ^ 0.5)
                        kv = Cv_To_Kv(cv)
                        .TransientStartTime = 0
                        JctObj(jct).AddTransientMessage(BuildEventMessage(jct, CurrentTime, "finished reopening"), CurrentTime)
                    End If
                End With

            Case jctstatusEnum.jctstatusClosing
                'transient has been running and has not shut the valve off
                With JctObj(jct).JCheckValve
                    'closing event - must run new transient
                    JctObj(jct).TransientExists = .TransientExistsClosing
                    Select Case .LossType
                        Case 0
                            'constant resistance type
                            cv = GetControlParameterValue(jct, CurrentTime, .SteadyCV, -1, -1, False, False, False, 1, 0)
                        Case 1
                            'constant k type
                            checkKv = GetControlParameterValue(jct, CurrentTime, .SteadyK, -1, -1, False, True, True, 1, 0)
                            cv = CvFromParameter(checkKv, .LossType, jct)
                        Case 7
                            'constant kv type
                            kv = GetControlParameterValue(jct, CurrentTime, .SteadyKv, -1, -1, False, False, False, 1, 0)
                            cv = CvFromParameter(kv, .LossType, jct)
                    End Select
                    cv /= JctObj(jct).DesignFactor ^ 0.5
                    kv = Cv_To_Kv(cv)
                    ' Closing finishes once the transient Cv reaches zero or less. Cv and Kv are
                    ' then held at exactly zero.
                    If cv <= 0 Then
                        CheckStatus = jctstatusEnum.jctstatusClosed
                        JctObj(jct).TransEventFlag = 0
                        cv = 0
                        kv = 0
                        .TransientStartTime = 0
                        JctObj(jct).AddTransientMessage(BuildEventMessage(jct, CurrentTime, "closed"), CurrentTime)
                    End If
                End With

        End Select

        Call GetConnectingPipeSectionNums(jct, pipenum, secnum, pipenum2, secnum2)

        'First, deal with having empty pipes next to the junction.
        If EmptyPipeConnectedToJct(jct, False, True) Then 'Test to see if the junction connects to an empty pipe.  
            'Need to be aware that in above call it checks all the attached 
            'pipes for emptiness. 
            JctCalcEmptyPipe(jct, True, q) 'calculate the flowrate for the empty pipe case
        Else
            ' VB names are not case-sensitive, so A and B here are the same variables as the a and
            ' b declared above; all four constants feed every later ValveFlowCalc call.
            Call GetCharacteristicConstants(pipenum, secnum, pipenum2, secnum2, A, B, C, D) 'get the constants for head-flow cuvre

            ' The DGCM path returns q from ValveCalcDGCM and does not call UpdateData_KnownFlow
            ' here.
            If ActiveCavitationModel = cavitationModelEnum.cavitationModelDGCM Then
                'DGCM implementation of F(Q).  Q result is returned as volume, where the flow area = DGCM_CV_AREA_FRACTION
                Call ValveCalcDGCM(jct, cv, q, 0.0#, DP_JctHydro(jct), False)    'DGCM flow calc

            Else
                q = ValveFlowCalc(A, B, C, D, cv, JctObj(jct).rho, DP_JctHydro(jct))   'calculate flowrate through valve using H-Q curve
                Call UpdateData_KnownFlow(jct, q, False, 0, 0, False, False) 'set the flow-related parameters in the junction data

            End If

            With JctObj(jct).JCheckValve
                'did not used to need to do anything in this case, but now if delta p is > then the steady state pressure, then this check
                'will not be able to reclose through the rest of the transient - need to set the velocity and deceleration values that
                'indicate changed flow has and will started again to force a reclosure
                If (CheckStatus = jctstatusEnum.jctstatusClosed) And (.ValveInertiaModel = CheckValve.checkvalveInertiaType.CloseOnDeceleration) Then
                    JctObj(jct).SpecialConditionSolver = 1
                    .MaxClosingVelocity = 0 'set these to zero to indicate need to rest check valve again
                    .CloseFlowrateSolver = 0 'have to load these with starting values for this to start up again
                Else
                    If (.ValveInertiaModel = CheckValve.checkvalveInertiaType.CloseOnDeceleration) And (.ResetCheckValve = False) Then
                        'calculate horizontal velocity
                        'this velocity needs to be horizontal if vertical in either section then
                        ds = q / GetRhoAtJct(jct, pipenum) / (PipeObj(pipenum).Area(diaChangeEnum.diaSolverReduced))
                        ' While forward velocity is zero or positive, deceleration samples are
                        ' gathered. The first negative velocity turns the collected samples into a
                        ' deceleration and sets the closing parameters.
                        If ds >= 0 Then
                            If .DecelWindowSize < 0 Then 'if less than zero then this is a single step window
                                'keep track of the time steps where the decel begins and ends
                                If (ds < .SteadyVelForDecel) And Not (NearRealNumbers(ds, .SteadyVelForDecel, 0.99999)) Then
                                    'is decelerating enough to set the close criteria - should be stopped if we get something smaller than now - this assumes straight deceleration line (constant rate of change in values)
                                    If Not .DecelStarted Then
                                        .DecelStarted = True
                                        ' The start time is taken one time step before the first
                                        ' sample below the steady velocity, so the measured
                                        ' interval covers the step in which the drop began.
                                        .DecelStartTime = (CurrentTime - ComponentData.SectioningData.TimeStep)
                                    End If
                                    .DecelStopTime = CurrentTime
                                    .FinalVelForDecel = ds
                                ElseIf (ds >= .SteadyVelForDecel) And .DecelStarted Then
                                    'already started but this data point is too much - need to reset things
                                    .DecelStarted = False
                                End If
                            Else
                                ' This is a sliding window with the oldest sample at index 0 and
                                ' the newest at the end, holding DecelWindowSizeTimeSteps samples
                                ' once full.
                                If .DecelData.Count = .DecelWindowSizeTimeSteps Then
                                    'filled up by last step so remove last step and add a new data point
                                    .DecelData.RemoveAt(0)
                                    .DecelData.Add(ds)
                                Else
                                    .DecelData.Add(ds)
                                End If
                            End If
                        Else
                            If .DecelWindowSize < 0 Then
                                'just use the differences to compute deceleration - going to be steep decel, so not used much
                                .Deceleration = (.SteadyVelForDecel - .FinalVelForDecel) / (.DecelStopTime - .DecelStartTime)
                            Else
                                ' The deceleration is the drop from the oldest to the newest
                                ' sample over the window span. For example, five samples from 10
                                ' down to 6 with time step 0.01 give (10 - 6) / (4 * 0.01) = 100.
                                .Deceleration = (.DecelData(0) - .DecelData(.DecelData.Count - 1)) / ((.DecelData.Count - 1) * ComponentData.SectioningData.TimeStep)
                            End If
                            'set the actual parameters needed to begin the check valve closing
                            If JctObj(jct).SpecialCondition = 0 Then
                                'skip if in the process of a special condition
                                Select Case .PerformanceDataType
                                    Case checkvalvePerformanceDataType.NonDimensional
                                        ' Deceleration is made non-dimensional by the valve
                                        ' diameter and the minimum full-open velocity squared. For
                                        ' example, deceleration 10, diameter 1 and velocity 5 give
                                        ' 0.4. The looked-up closing velocity is scaled back by
                                        ' the same velocity.
                                        ds = .Deceleration * .DiaForDecel / .MinFullOpenVelocity ^ 2
                                        If DecelerationInValidRange(.PerformanceDataType, .DynamicPerformanceDataSource, ds, -1) Then
                                            .MaxClosingVelocity = .MinFullOpenVelocity * GetCheckValveMaxClosingVelocity(.PerformanceDataType, .DynamicPerformanceDataSource, ds, -1)
                                            ' This is stored in the same units as q, because the
                                            ' closing test later compares q directly against
                                            ' CloseFlowrateSolver.
                                            .CloseFlowrateSolver = .MaxClosingVelocity * PipeObj(pipenum).Area(diaChangeEnum.diaSolverReduced) * JctObj(jct).rho
                                            ' Setting ResetCheckValve stops further deceleration
                                            ' sampling until something clears it again.
                                            .ResetCheckValve = True

                                            Dim sb As New StringBuilder
                                            sb.Append("closing parameters set")
                                            ' PreferredUnits(3) is used as the velocity unit and
                                            ' PreferredUnits(41) as the deceleration unit,
                                            ' matching the converters applied to each value.
                                            Dim fw As Single = .MaxClosingVelocity * Convert_From_FPS(ComponentData.ParameterData.PreferredUnits(3))
                                            sb.Append(" (").Append(LanguageObj.GetLangString(LangGroupEnum.langgroupSPECIAL_VALVE_INFO, "Forward Velocity to Close Valve", "", "", "", "", "", "")).Append(": ").Append(FormattedNumber(CStr(fw), CStr(fw), CStr(fw), ComponentData.OutputData.Digits)).Append(" ").Append(ComponentData.ParameterData.PreferredUnits(3)).Append(", ")
                                            fw = .Deceleration * Convert_From_ft_p_sec2(ComponentData.ParameterData.PreferredUnits(41))
                                            sb.Append(LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Fluid Deceleration", "", "", "", "", "", "")).Append(": ").Append(FormattedNumber(CStr(fw), CStr(fw), CStr(fw), ComponentData.OutputData.Digits)).Append(" ").Append(ComponentData.ParameterData.PreferredUnits(41)).Append(")")
                                            JctObj(jct).AddTransientMessage(BuildEventMessage(jct, CurrentTime, sb.ToString()), CurrentTime)
                                        Else
                                            'this is a invalid valve deceleration that has caused it to get too small - need to close it off
                                            TransientSolverError = SolverErrorEnum.CHKVLV_DECELERATION_OUTOFRANGE
                                            ' The jump skips the DVCM vapor step and the saving of
                                            ' last-step values, so the valve state stored from the
                                            ' previous step is left unchanged.
                                            GoTo JctModSolverExit
                                        End If
                                    Case checkvalvePerformanceDataType.Dimensional
                                        If DecelerationInValidRange(.PerformanceDataType, .DynamicPerformanceDataSource, .Deceleration, -1) Then
                                            ' Dimensional data is looked up with the raw
                                            ' deceleration. Only the user-defined case below
                                            ' passes jct for a per-junction table.
                                            .MaxClosingVelocity = GetCheckValveMaxClosingVelocity(.PerformanceDataType, .DynamicPerformanceDataSource, .Deceleration, -1)
                                            .CloseFlowrateSolver = .MaxClosingVelocity * PipeObj(pipenum).Area(diaChangeEnum.diaSolverReduced) * JctObj(jct).rho
                                            .ResetCheckValve = True


                                            Dim sb As New StringBuilder
                                            sb.Append("closing parameters set")
                                            Dim fw As Single = .MaxClosingVelocity * Convert_From_FPS(ComponentData.ParameterData.PreferredUnits(3))
                                            sb.Append(" (").Append(LanguageObj.GetLangString(LangGroupEnum.langgroupSPECIAL_VALVE_INFO, "Forward Velocity to Close Valve", "", "", "", "", "", "")).Append(": ").Append(FormattedNumber(CStr(fw), CStr(fw), CStr(fw), ComponentData.OutputData.Digits)).Append(" ").Append(ComponentData.ParameterData.PreferredUnits(3)).Append(", ")
                                            fw = .Deceleration * Convert_From_ft_p_sec2(ComponentData.ParameterData.PreferredUnits(41))
                                            sb.Append(LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Fluid Deceleration", "", "", "", "", "", "")).Append(": ").Append(FormattedNumber(CStr(fw), CStr(fw), CStr(fw), ComponentData.OutputData.Digits)).Append(" ").Append(ComponentData.ParameterData.PreferredUnits(41)).Append(")")
                                            JctObj(jct).AddTransientMessage(BuildEventMessage(jct, CurrentTime, sb.ToString()), CurrentTime)
                                        Else
                                            'this is a invalid valve deceleration that has caused it to get too small - need to close it off
                                            TransientSolverError = SolverErrorEnum.CHKVLV_DECELERATION_OUTOFRANGE
                                            GoTo JctModSolverExit
                                        End If
                                    Case checkvalvePerformanceDataType.UserDefined
                                        If DecelerationInValidRange(.PerformanceDataType, .DynamicPerformanceDataSource, .Deceleration, jct) Then
                                            .MaxClosingVelocity = GetCheckValveMaxClosingVelocity(.PerformanceDataType, .DynamicPerformanceDataSource, .Deceleration, jct)
                                            .CloseFlowrateSolver = .MaxClosingVelocity * PipeObj(pipenum).Area(diaChangeEnum.diaSolverReduced) * JctObj(jct).rho
                                            .ResetCheckValve = True


                                            Dim sb As New StringBuilder
                                            sb.Append("closing parameters set")
                                            Dim fw As Single = .MaxClosingVelocity * Convert_From_FPS(ComponentData.ParameterData.PreferredUnits(3))
                                            sb.Append(" (").Append(LanguageObj.GetLangString(LangGroupEnum.langgroupSPECIAL_VALVE_INFO, "Forward Velocity to Close Valve", "", "", "", "", "", "")).Append(": ").Append(FormattedNumber(CStr(fw), CStr(fw), CStr(fw), ComponentData.OutputData.Digits)).Append(" ").Append(ComponentData.ParameterData.PreferredUnits(3)).Append(", ")
                                            fw = .Deceleration * Convert_From_ft_p_sec2(ComponentData.ParameterData.PreferredUnits(41))
                                            sb.Append(LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Fluid Deceleration", "", "", "", "", "", "")).Append(": ").Append(FormattedNumber(CStr(fw), CStr(fw), CStr(fw), ComponentData.OutputData.Digits)).Append(" ").Append(ComponentData.ParameterData.PreferredUnits(41)).Append(")")
                                            JctObj(jct).AddTransientMessage(BuildEventMessage(jct, CurrentTime, sb.ToString()), CurrentTime)
                                        Else
                                            'this is a invalid valve deceleration that has caused it to get too small - need to close it off
                                            TransientSolverError = SolverErrorEnum.CHKVLV_DECELERATION_OUTOFRANGE
                                            GoTo JctModSolverExit
                                        End If
                                End Select
                            End If
                        End If
                    End If
                End If

            End With

        End If

        'Determine Check Valve Transient values
        If CheckStatus = jctstatusEnum.jctstatusClosed Then Ap = PipeObj(pipenum).PStagSecNew(secnum) - PipeObj(pipenum2).PStagSecNew(secnum2)

        ' Ap is only set when the status is Closed; for any other status it keeps its default of
        ' 0. A Closing valve therefore meets the Ap > deltap reopen test only when deltap is below
        ' zero.
        If (JctObj(jct).JCheckValve.ValveInertiaModel = CheckValve.checkvalveInertiaType.SwingCheck) Or _
            (JctObj(jct).JCheckValve.ValveInertiaModel = CheckValve.checkvalveInertiaType.TranslatingDisk) Then 'New check valve model.
            ' While a special condition is active, state changes are made only if
            ' AllowOpenInTransient is set.
            If (JctObj(jct).SpecialConditionSolver > 0) And Not JctObj(jct).JCheckValve.AllowOpenInTransient Then
                'skip everything...setting these flags not correct and could cause problems
            Else
                ' For the disk-motion models the valve is closed when the motion model brings Cv
                ' to zero. The stored disk positions are reset along with the state.
                If (cv <= 0) And (CheckStatus = jctstatusEnum.jctstatusOpen) Then
                    CheckStatus = jctstatusEnum.jctstatusClosed
                    JctObj(jct).AddTransientMessage(BuildEventMessage(jct, CurrentTime, "closed"), CurrentTime)
                    Select Case JctObj(jct).JCheckValve.ValveInertiaModel
                        Case CheckValve.checkvalveInertiaType.SwingCheck
                            With JctObj(jct).JCheckValve
                                .OldTheta = 0
                                .PrevTheta = 0
                            End With
                        Case CheckValve.checkvalveInertiaType.TranslatingDisk
                            With JctObj(jct).JCheckValve
                                .OldXPos = 0
                                .PrevXPos = 0
                            End With
                    End Select
                ElseIf (Ap > deltap) And (CheckStatus = jctstatusEnum.jctstatusClosed) Then

                    'use calcvalveflow to calculate new q for valve Cv to prevent closure
                    rhoJct = GetRhoAtJct(jct, pipenum)

                    With JctObj(jct).JCheckValve
                        speedup = False
                        M = 1.0E-6
                        rtmp = JctObj(jct).JCheckValve.SteadyCV
                        tmp = rtmp / 2
                        L = 0
                        Dim iter1 As Integer = 0
                        Dim iter2 As Integer
                        ' This is a bisection for a Cv between L (starting at 0) and rtmp
                        ' (starting at SteadyCV), with a first guess at the midpoint. For example,
                        ' with SteadyCV 100 the first try is 50. If rx2 > Ap the next try is 75,
                        ' otherwise 25. The loop stops on a match, when both bounds close within
                        ' 1e-6, or after 10000 passes.
                        Do Until speedup Or iter1 > 10000 'searches for Cv that give sufficen flow to reopen
                            iter1 += 1
                            If ActiveCavitationModel = cavitationModelEnum.cavitationModelDGCM Then
                                'DGCM implementation of F(Q).  Q result is returned as volume
                                Call ValveCalcDGCM(jct, CSng(tmp), rz, 0.0#, DP_JctHydro(jct), False)    'DGCM flow calc
                            Else
                                rz = ValveFlowCalc(A, B, C, D, tmp, JctObj(jct).rho, DP_JctHydro(jct))    'calculate flowrate through valve using H-Q curve
                            End If
                            ' A negative flow means the trial Cv cannot pass forward flow. The
                            ' lower bound is pushed up toward rtmp until the flow turns positive
                            ' or 10000 tries are used up.
                            If rz < 0 Then
                                iter2 = 0
                                Do While (rz <= 0) And (iter2 <= 10000)
                                    iter2 += 1
                                    L = tmp
                                    tmp = (rtmp + L) / 2
                                    If ActiveCavitationModel = cavitationModelEnum.cavitationModelDGCM Then
                                        'DGCM implementation of F(Q).  Q result is returned as volume
                                        Call ValveCalcDGCM(jct, CSng(tmp), rz, 0.0#, DP_JctHydro(jct), False)    'DGCM flow calc
                                    Else
                                        rz = ValveFlowCalc(A, B, C, D, tmp, JctObj(jct).rho, DP_JctHydro(jct))
                                    End If
                                Loop
                            End If
                            ' iter2 is only reset when a negative flow is met. A value above 10000
                            ' can only come from the inner loop failing to find positive flow.
                            If iter2 > 10000 Then GoTo 500 'exit if no positive flow found (for num iterations)
                            ' rx2 is the pressure drop implied by flow rz through trial Cv tmp.
                            ' The search below adjusts tmp until rx2 matches the available
                            ' pressure difference Ap to within 0.001.
                            rx2 = rz ^ 2 / (tmp ^ 2 * 0.000004964028560100001 * rhoJct * 62.375)
                            If (Math.Abs(rx2 - Ap) < 0.001) Or ((Math.Abs(tmp - L) <= 0.000001) And (Math.Abs(rtmp - tmp) <= 0.000001)) Then
                                speedup = True
                            ElseIf rx2 > Ap Then
                                L = tmp
                                tmp = (rtmp + L) / 2
                            Else
                                rtmp = tmp
                                tmp = (rtmp + L) / 2
                            End If
                        Loop
500:
                        'now set the Cv to this value that provides sufficient flow to open the valve
                        Select Case JctObj(jct).JCheckValve.ValveInertiaModel
                            Case CheckValve.checkvalveInertiaType.SwingCheck
                                ' In both outcomes the disk is placed at ThetaMax before
                                ' CalcSwingCheckValveCv runs, so the valve-motion model restarts
                                ' from that position with the Cv found by the search.
                                If (iter1 > 10000) Or (iter2 > 10000) Then 'setting cv to zero will prevent this valve from opening until new transient is entered
                                    cv = 0
                                    .PrevTheta = .ThetaMax
                                    .OldTheta = .ThetaMax
                                Else
                                    cv = tmp
                                    .PrevTheta = .ThetaMax
                                    .OldTheta = .ThetaMax
                                End If
                                Call CalcSwingCheckValveCv(jct, cv)
                            Case CheckValve.checkvalveInertiaType.TranslatingDisk
                                ' In both outcomes the disk is placed at FullCloseLengthFt before
                                ' CalcTranslatingCheckValveCv runs, so the motion model restarts
                                ' from that position.
                                If (iter1 > 10000) Or (iter2 > 10000) Then 'setting cv to zero will prevent this valve from opening until new transient is entered
                                    cv = 0
                                    .PrevXPos = .FullCloseLengthFt
                                    .OldXPos = .FullCloseLengthFt
                                Else
                                    cv = tmp
                                    .PrevXPos = .FullCloseLengthFt
                                    .OldXPos = .FullCloseLengthFt
                                End If
                                Call CalcTranslatingCheckValveCv(jct, cv)
                        End Select
                    End With

                    If ActiveCavitationModel = cavitationModelEnum.cavitationModelDGCM Then
                        'DGCM implementation of F(Q).  Q result is returned as volume
                        Call ValveCalcDGCM(jct, cv, q, 0.0#, DP_JctHydro(jct), False)    'DGCM flow calc
                    Else
                        q = ValveFlowCalc(A, B, C, D, cv, JctObj(jct).rho, DP_JctHydro(jct)) 'calculate flowrate through valve using H-Q curve
                        Call UpdateData_KnownFlow(jct, q, False, 0, 0, False, False)
                    End If

                    ' The valve is reported reopened only if the motion model leaves a positive
                    ' Cv. Otherwise it stays Closed for this step.
                    If cv > 0 Then
                        CheckStatus = jctstatusEnum.jctstatusOpen
                        JctObj(jct).AddTransientMessage(BuildEventMessage(jct, CurrentTime, "reopened"), CurrentTime)
                    End If
                End If
            End If
        Else
            If (JctObj(jct).SpecialConditionSolver > 0) And Not JctObj(jct).JCheckValve.AllowOpenInTransient Then
                'skip everything...setting these flags not correct and could cause problems
            Else
                'check to see if it has reached the end flowrate specified for closing
                If (q <= JctObj(jct).JCheckValve.CloseFlowrateSolver) And ((CheckStatus = jctstatusEnum.jctstatusOpen) Or (CheckStatus = jctstatusEnum.jctstatusOpening)) Then
                    'see if the data supports a closure event - could be a dvcm anticipation or something
                    If JctObj(jct).JCheckValve.TransientExistsClosing Then
                        ' With closing data available the valve follows the closing transient over
                        ' later steps. Without it the valve shuts in this step.
                        CheckStatus = jctstatusEnum.jctstatusClosing
                        'need to put the first time step in here
                        JctObj(jct).EventStartTime = CurrentTime - Solver3.GetEventStartTime(jct, 1)
                        JctObj(jct).TransEventFlag = 2
                        JctObj(jct).AddTransientMessage(BuildEventMessage(jct, CurrentTime, "started to close"), CurrentTime)
                    Else
                        CheckStatus = jctstatusEnum.jctstatusClosed
                        cv = 0
                        kv = 0
                        ' The zero flow is also written to the junction data, so a closed valve
                        ' passes no flow in this step.
                        q = 0
                        Call UpdateData_KnownFlow(jct, q, False, 0, 0, False, False)
                        If JctObj(jct).JCheckValve.ValveInertiaModel = CheckValve.checkvalveInertiaType.CloseOnDeceleration Then
                            ' Only CloseOnDeceleration valves get SpecialConditionSolver = 1 here.
                            ' That value is also set when such a valve is found Closed above.
                            JctObj(jct).SpecialConditionSolver = 1 'this should allow it to then be reopened in normal manner
                        End If
                        JctObj(jct).AddTransientMessage(BuildEventMessage(jct, CurrentTime, "closed"), CurrentTime)
                    End If

                ElseIf (Ap > deltap) And ((CheckStatus = jctstatusEnum.jctstatusClosed) Or (CheckStatus = jctstatusEnum.jctstatusClosing)) Then
                    ' With opening data available the valve follows the reopening transient.
                    ' Without it the valve returns at once to the steady Cv and the flow is
                    ' recomputed.
                    If JctObj(jct).JCheckValve.TransientExistsOpening Then
                        CheckStatus = jctstatusEnum.jctstatusOpening
                        'need to put the first time step in here
                        JctObj(jct).EventStartTime = CurrentTime - Solver3.GetEventStartTime(jct, 0)
                        JctObj(jct).TransEventFlag = 1
                        JctObj(jct).AddTransientMessage(BuildEventMessage(jct, CurrentTime, "started to reopen"), CurrentTime)
                    Else
                        CheckStatus = jctstatusEnum.jctstatusOpen
                        cv = JctObj(jct).JCheckValve.SteadyCV / (JctObj(jct).DesignFactor ^ 0.5) 'back to the original cv
                        kv = Cv_To_Kv(cv)
                        'recalc the flowrate - need to use the bigger of P1 or P2 for this

                        If ActiveCavitationModel = cavitationModelEnum.cavitationModelDGCM Then
                            'DGCM implementation of F(Q).  Q result is returned as volume
                            Call ValveCalcDGCM(jct, cv, q, 0.0#, DP_JctHydro(jct), False)    'DGCM flow calc
                        Else
                            'regular F(Q) calc
                            q = ValveFlowCalc(A, B, C, D, cv, JctObj(jct).rho, DP_JctHydro(jct))   'calculate flowrate through valve using H-Q curve
                            Call UpdateData_KnownFlow(jct, q, False, 0, 0, False, False)
                        End If

                        JctObj(jct).AddTransientMessage(BuildEventMessage(jct, CurrentTime, "reopened"), CurrentTime)
                    End If
                End If
            End If
        End If

        ' The vapor calculation runs after the final cv for this step is known, so it uses the
        ' post-event valve setting.
        If ActiveCavitationModel = cavitationModelEnum.cavitationModelDVCM Then ValveVaporCalculations(jct, _
         cv, pipenum, pipenum2, A, B, C, D)
        ' When this flag is off, the next call reads the same LastCv and TransientState again, so
        ' the step can be solved again from the same starting state.
        If UpdateLastStepVals Then
            JctObj(jct).JCheckValve.LastCv = cv
            JctObj(jct).JCheckValve.LastKv = kv
            JctObj(jct).JCheckValve.TransientState = CheckStatus
        End If
        '
JctModSolverExit:

    End Sub

#End Region


End Module

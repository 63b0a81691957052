' Calculates one transient time step at a control-valve junction, for a valve that holds either a
' pressure (Inlet and Outlet types) or a flow (FCV type). ControlValveCalc sets the target and a
' window of allowed Cv values limited by the opening and closing rates. It then solves the
' junction pressures and flow from the neighbouring pipe characteristics and works back to the Cv
' (Kp) that this would need. CheckCvBounds clamps that Cv in place and reports whether it hit a
' limit; if it did, the flow is recomputed from the clamped Cv. LastCv, LastFlow and
' TransientState on the junction's JControlValve carry state between steps and are written only
' when UpdateLastStepVals is set.
Option Compare Text

Partial Module SolverTransient_Mod

    ' FLOW CONTROL AND/OR VALVE DEVICE
    Private Sub ControlValveCalc(ByRef jct As Integer, ByRef CurrentTime As Single)

        ' Characteristic-line constants for the sections on each side of the valve, filled by
        ' GetCharacteristicConstants and passed on to CheckCvBounds and ValveFlowCalc.
        Dim CPlus, CMinus, BPlus, BMinus As Double
        Dim ipBC, ipFC As Integer
        Dim jnBC, jnFC As Long
        Dim ControlledFlow As Double
        Dim Kp As Double
        Dim ControlPressure As Double
        Dim ControlledCv As Double
        Dim CvState As cvStateEnum
        Dim P_Up, P_Down As Double
        Dim MaxCv, MinCv As Double
        Dim I_Lim As Boolean

        ' Must run before GetCharacteristicConstants, which reads the constants from the pipe and
        ' section numbers found here.
        Call GetConnectingPipeSectionNums(jct, ipBC, jnBC, ipFC, jnFC)
        Call GetCharacteristicConstants(ipBC, jnBC, ipFC, jnFC, CPlus, CMinus, BPlus, BMinus)

        'Set reference to valve Object
        With JctObj(jct).JControlValve

            'FIND VALVE CONTROL PARAMETER
            Select Case .ValveType
                ' An Inlet valve holds the pressure on its downstream side, so the downstream
                ' elevation, index 2, is used.
                Case ValveTypes.Inlet
                    If (SystemData.VariableGExists And .ControlType = cvControlTypes.cvControlPressure) Then
                        ' With variable gravity, the control head is turned into a pressure about
                        ' the junction elevation, then the ambient pressure at that elevation is
                        ' added.
                        ControlPressure = (.PressureControlSolver - JctObj(jct).JctElevation(2)) * JctObj(jct).rho * G * pCon + GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, JctObj(jct).JctElevation(2), 0)
                    Else
                        ' The previous step's flow enters through the static term: with
                        ' StaticMultiplier 0.5 and LastFlow 4 this adds 0.5*16 = 8 to the control
                        ' value.
                        ControlPressure = GetControlParameterValue(jct, CurrentTime, .PressureControlSolver, -1, .ControlType, False, False, False, 1, 0) + .StaticMultiplier * .LastFlow ^ 2
                    End If
                ' An Outlet valve holds its upstream pressure, so the upstream elevation, index 1,
                ' is used.
                Case ValveTypes.Outlet
                    If (SystemData.VariableGExists And .ControlType = cvControlTypes.cvControlPressure) Then
                        ControlPressure = (.PressureControlSolver - JctObj(jct).JctElevation(1)) * JctObj(jct).rho * G * pCon + GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, JctObj(jct).JctElevation(1), 0)
                    Else
                        ControlPressure = GetControlParameterValue(jct, CurrentTime, .PressureControlSolver, -1, .ControlType, False, False, False, 1, 0) + .StaticMultiplier * .LastFlow ^ 2
                    End If
                Case ValveTypes.FCV
                    ' For an FCV the control value is a target flow, not a pressure.
                    ControlledFlow = GetControlParameterValue(jct, CurrentTime, .FlowControlSolver, .ControlType, -1, False, False, False, 1, 0)
                    '<--embedded check for successfully maintaining control 26-Feb-08
                    If ControlledFlow = 0 Then
                        .FCV_ControlledClosed = True
                    Else
                        .FCV_ControlledClosed = False
                    End If
                    '<--embedded check for successfully maintaining control 26-Feb-08
            End Select
            ' Working copy of the state; it is written back to TransientState only at the end,
            ' under UpdateLastStepVals.
            CvState = .TransientState

            Select Case CvState
                ' In this state the valve runs as a plain valve through ValveCalc: no rate window,
                ' no bounds check and no state change.
                Case cvStateEnum.cvStateCvTrasnsientAfterControl
                    '(Transient does not require iteration)
                    Call ValveCalc(jct, CurrentTime, True)
                Case Else
                    'JUST SET THE CV TO THE MAX (AND AFTER RATE USED) OR MIN (AFTER RATE USED) AS DEMANDED
                    'APPLY RATE LIMIT(S)-------------
                    If .ApplyOpeningRate = True Then
                        ' The rate is looked up at the current percent open. Example: LastCv 50,
                        ' FullyOpenCV 100 (50%), rate 20 per second, DeltaTime 0.1 gives MaxCv =
                        ' Min(100, 52) = 52.
                        MaxCv = Math.Min(.FullyOpenCV, .LastCv + .GetMaxControlValveRate(jct, cvControlValveRate.cvOpeningRate, (.LastCv / .FullyOpenCV) * 100.0) * DeltaTime)
                    Else
                        MaxCv = .FullyOpenCV
                    End If
                    If .ApplyClosingRate = True Then
                        ' The same example for closing gives MinCv = 48. If LastCv is 1 the result
                        ' is -1, which is then raised to 0.
                        MinCv = .LastCv - .GetMaxControlValveRate(jct, cvControlValveRate.cvClosingRate, (.LastCv / .FullyOpenCV) * 100.0) * DeltaTime
                        MinCv = Math.Max(MinCv, 0) 'don't allow to be negative (POTENTIALLY USE ZEROCV HERE)
                    Else
                        MinCv = 0
                    End If

                    '###################
                    Select Case .ValveType
                        Case ValveTypes.FCV
                            ' From here ControlledCv holds a flow, not a Cv. The Cv is formed
                            ' later in Kp from this flow and the pressure drop.
                            ControlledCv = ControlledFlow

                            ' With the flow known, PP and PM give the pressures at the upstream
                            ' and downstream sections.
                            P_Up = PP(ControlledCv, ipBC, jnBC)
                            P_Down = PM(ControlledCv, ipFC, jnFC)
                            If ActiveCavitationModel = cavitationModelEnum.cavitationModelDGCM Then
                                ValveCalcKnownFLowDGCM(jct, ControlledCv, 0, 0, 0, 0, 0, False, 0)
                            End If

                        Case ValveTypes.Outlet
                            P_Up = ControlPressure
                            ' With the upstream pressure fixed at the set point, MP gives the flow
                            ' the upstream characteristic allows, and PM then gives the downstream
                            ' pressure.
                            ControlledCv = MP(P_Up, ipBC, jnBC, False, 0)
                            P_Down = PM(ControlledCv, ipFC, jnFC)

                            If ActiveCavitationModel = cavitationModelEnum.cavitationModelDGCM Then
                                ValveCalcKnownPressureDGCM(jct, P_Up, 0, 0, ControlledCv, 0, 0, StagStaticTypeEnum.StagnationType)
                            End If

                        Case ValveTypes.Inlet
                            P_Down = ControlPressure
                            ' Mirror of the Outlet case: the downstream pressure is fixed, MM
                            ' gives the flow and PP gives the upstream pressure.
                            ControlledCv = MM(P_Down, ipFC, jnFC, False, 0)
                            P_Up = PP(ControlledCv, ipBC, jnBC)

                            If ActiveCavitationModel = cavitationModelEnum.cavitationModelDGCM Then
                                ValveCalcKnownPressureDGCM(jct, 0, P_Down, 0, ControlledCv, 0, 0, StagStaticTypeEnum.StagnationType)
                            End If
                    End Select

                    'USE STRICT EQUALITY TO AVOID DV OVERLAP.
                    If ActiveCavitationModel = cavitationModelEnum.cavitationModelDVCM And VaporExistsAtJct(jct, 0, False) Then
                        ' Vapor on both sides: both pressures are set to the upstream pipe's vp(1)
                        ' and the flow to zero, so the valve passes nothing this step.
                        If PipeObj(ipBC).VVSecOld(jnBC, True) > 0 And PipeObj(ipFC).VVSecOld(jnFC, True) > 0 Then
                            P_Up = PipeObj(ipBC).vp(1)
                            P_Down = P_Up
                            ControlledCv = 0

                        ElseIf PipeObj(ipBC).VVSecOld(jnBC, True) > 0 And P_Down > PipeObj(ipFC).vp(1) Then
                            ' Vapor only upstream, while the downstream pressure is still above
                            ' the downstream vp(1): only the upstream pressure is pinned to vapor
                            ' pressure.
                            P_Up = PipeObj(ipBC).vp(1)

                        ElseIf PipeObj(ipFC).VVSecOld(jnFC, True) > 0 And P_Up > PipeObj(ipBC).vp(1) Then
                            ' Vapor only downstream, while the upstream pressure is above the
                            ' upstream vp(1): only the downstream pressure is pinned.
                            P_Down = PipeObj(ipFC).vp(1)

                        End If
                    End If

                    '##############
                    If ActiveCavitationModel = cavitationModelEnum.cavitationModelDVCM Then
                        ' Net driving pressure across the valve after taking off the junction's
                        ' hydrostatic difference.
                        Kp = P_Up - (P_Down + DP_JctHydro(jct))
                        ' Turns flow and pressure drop into a signed valve coefficient. Its sign
                        ' follows the net pressure, and its size grows with flow and shrinks as
                        ' the pressure drop grows.
                        Kp = Sign(Kp, True) * Sqrt(ControlledCv ^ 2 / Math.Abs(Kp) / (JctObj(jct).rho * 62.375) / 4.964028560100001E-06)
                        ' Kp is passed ByRef: CheckCvBounds may replace it with a limit and sets
                        ' I_Lim when it does.
                        Call CheckCvBounds(Kp, MaxCv, MinCv, I_Lim, ControlPressure, CPlus, CMinus, P_Up, P_Down, jct)

                        ' Once Cv is clamped, the target flow no longer holds, so the flow is
                        ' solved again from the characteristics with the clamped Kp before the
                        ' vapor calculations.
                        If I_Lim = True Then
                            ControlledCv = ValveFlowCalc(CPlus, CMinus, BPlus, BMinus, Kp, JctObj(jct).rho, DP_JctHydro(jct))
                            Call UpdateData_KnownFlow(jct, ControlledCv, False, 0, 0, False, False)
                            Call ValveVaporCalculations(jct, Kp, ipBC, ipFC, CPlus, CMinus, BPlus, BMinus)
                        Else
                            Call UpdateData_KnownFlow(jct, ControlledCv, False, 0, 0, False, False)
                            Call ValveVaporCalculations(jct, Kp, ipBC, ipFC, CPlus, CMinus, BPlus, BMinus)
                        End If

                    ElseIf ActiveCavitationModel = cavitationModelEnum.cavitationModelDGCM Then

                        ' The DGCM calls made above have already stored flow and stagnation
                        ' pressures in the pipes, so Kp is built from those stored values.
                        ControlledCv = PipeObj(ipBC).FlowDnSecNew(jnBC)
                        P_Up = PipeObj(ipBC).PStagSecNew(jnBC)
                        P_Down = PipeObj(ipFC).PStagSecNew(jnFC)

                        Kp = P_Up - (P_Down + DP_JctHydro(jct))
                        Kp = Sign(Kp, True) * Sqrt(ControlledCv ^ 2 / Math.Abs(Kp) / (JctObj(jct).rho * 62.375) / 4.964028560100001E-06)
                        Call CheckCvBounds(Kp, MaxCv, MinCv, I_Lim, ControlPressure, CPlus, CMinus, P_Up, P_Down, jct)

                        If I_Lim = True Then
                            ' Only a clamped Cv needs the DGCM valve solution redone; otherwise
                            ' the stored values from the known-flow or known-pressure call stand.
                            Call ValveCalcDGCM(jct, Kp, ControlledCv, 0.0, DP_JctHydro(jct), False)
                        End If

                    Else
                        'NOTE: FCV SHOULD BE PARSED THROUGH FLOW CONSTRAINT (NOT CONTROL VALVE).
                        Kp = P_Up - (P_Down + DP_JctHydro(jct))
                        ' Without a cavitation model the Kp calculation and clamping are the same
                        ' as the DVCM branch, but no vapor calculation follows.
                        Kp = Sign(Kp, True) * Sqrt(ControlledCv ^ 2 / Math.Abs(Kp) / (JctObj(jct).rho * 62.375) / 4.964028560100001E-06)
                        Call CheckCvBounds(Kp, MaxCv, MinCv, I_Lim, ControlPressure, CPlus, CMinus, P_Up, P_Down, jct)

                        If I_Lim = True Then
                            ' As in the DVCM branch, a clamped Kp means the flow has to be solved
                            ' again from the characteristics.
                            ControlledCv = ValveFlowCalc(CPlus, CMinus, BPlus, BMinus, Kp, JctObj(jct).rho, DP_JctHydro(jct))
                            Call UpdateData_KnownFlow(jct, ControlledCv, False, 0, 0, False, False)
                            '##############
                        Else
                            Call UpdateData_KnownFlow(jct, ControlledCv, False, 0, 0, False, False)
                        End If

                    End If

                    ' State changes and last-step values are committed only when this flag is set,
                    ' so repeated calls within one step all use the same LastCv and LastFlow.
                    If UpdateLastStepVals = True Then
                        Select Case CvState
                            ' While controlling, any limit hit marks a failure. CheckCvBounds sets
                            ' Kp to MaxCv or MinCv by direct assignment, so an exact compare picks
                            ' failed open, and any other limited value counts as failed closed.
                            Case cvStateEnum.cvStateControlling
                                If I_Lim = True Then
                                    If Kp = MaxCv Then
                                        CvState = cvStateEnum.cvStateFailedOpen
                                    Else
                                        CvState = cvStateEnum.cvStateFailedClosed
                                    End If
                                    ' The message is logged only on the change from controlling to
                                    ' failed.
                                    JctObj(jct).AddTransientMessage(BuildEventMessage(jct, CurrentTime, "could not maintain control"), CurrentTime)
                                End If

                            ' In a failed state, an unlimited result returns the valve to control.
                            ' A limited result can still switch it between failed open and failed
                            ' closed, depending on which limit Kp now sits at.
                            Case cvStateEnum.cvStateFailedClosed, cvStateEnum.cvStateFailedOpen
                                If I_Lim = False Then
                                    CvState = cvStateEnum.cvStateControlling
                                    JctObj(jct).AddTransientMessage(BuildEventMessage(jct, CurrentTime, "regained control"), CurrentTime)
                                Else
                                    ' These compares use NearRealNumbers with a tolerance rather
                                    ' than exact equality, and each one changes the state only if
                                    ' the valve is not already in that failed state.
                                    If NearRealNumbers(Kp, MaxCv, 0.99999) = True And (CvState <> cvStateEnum.cvStateFailedOpen) Then
                                        CvState = cvStateEnum.cvStateFailedOpen
                                    ElseIf NearRealNumbers(Kp, MinCv, 0.99999) = True And (CvState <> cvStateEnum.cvStateFailedClosed) Then
                                        CvState = cvStateEnum.cvStateFailedClosed
                                    End If
                                End If
                        End Select

                        'UPDATE VALUES FOR NEXT TIMESTEP
                        .LastCv = Kp
                        ' LastFlow is taken from the upstream pipe's solved downstream-end flow.
                        ' Together with LastCv just set, it feeds the static term and the rate
                        ' window on the next step.
                        .LastFlow = PipeObj(ipBC).FlowDnSecNew(jnBC)
                        .TransientState = CvState
                    End If
            End Select
        End With
    End Sub

    ''' <summary>
    ''' Clamps the Cv passed in ControlledCv (the caller's Kp) in place and sets CvOutOfBounds. The
    ''' checks run in order and later ones can overwrite earlier results: failed states first, then
    ''' FCV limits or inlet/outlet pressure tests, then range and set-point tests, then DGCM
    ''' flow-direction tests.
    ''' </summary>
    Private Sub CheckCvBounds(ByRef ControlledCv As Double, _
                          ByVal MaxCv As Double, _
                          ByVal MinCv As Double, _
                          ByRef CvOutOfBounds As Boolean, _
                          ByVal ControlPressure As Double, _
                          ByVal CP As Double, _
                          ByVal CM As Double, _
                          ByVal P_up As Double, _
                          ByVal P_Down As Double, _
                          ByVal jct As Integer)

        Dim PipeDn, PipeUp As Integer
        Dim FinalSec_PipeDn As Long
        Dim InitialSec_PipeUp As Long
        ' Declared as Object, so the later compares with zero are late-bound on the value read
        ' from the pipe.
        Dim FlowDnPipeFinalSec As Object

        PipeUp = JctObj(jct).PipeIndex(PipeEndEnum.peUpStream)
        PipeDn = JctObj(jct).PipeIndex(PipeEndEnum.peDownStream)
        FinalSec_PipeDn = PipeObj(PipeUp).NSections
        InitialSec_PipeUp = 0
        ' Flow at the last section of the upstream pipe, the one next to the valve; the DGCM
        ' direction checks read it.
        FlowDnPipeFinalSec = PipeObj(PipeUp).FlowDnSecNew(FinalSec_PipeDn)

        ' A valve already in a failed state is held at 0 or at FullyOpenCV, ignoring the rate
        ' window, and is always reported as limited.
        Select Case JctObj(jct).JControlValve.TransientState
            Case cvStateEnum.cvStateFailedClosed
                CvOutOfBounds = True
                ControlledCv = 0.0#
            Case cvStateEnum.cvStateFailedOpen
                CvOutOfBounds = True
                ControlledCv = JctObj(jct).JControlValve.FullyOpenCV

            Case Else
                With JctObj(jct).JControlValve


                    'FLOW CONSTRAINT-EXCEEDS A CV
                    If .ValveType = ValveTypes.FCV Then

                        ' The upper check applies only when MaxCv is positive. A Cv of zero or
                        ' less counts as failure unless the FCV was deliberately closed. Example:
                        ' MaxCv 52 and Kp 60 gives 52 under FailOpenCv, otherwise MinCv.
                        If (ControlledCv > MaxCv And MaxCv > 0) Or (ControlledCv <= 0.0# And .FCV_ControlledClosed = False) Then
                            'UNREALISTIC FLOW ATTEMPTED
                            If .FailureActionInlet = cvFailureActionEnum.FailOpenCv Then
                                ControlledCv = MaxCv
                            Else
                                ControlledCv = MinCv
                            End If
                            CvOutOfBounds = True
                        ElseIf ControlledCv < MinCv And MinCv <> 0.0# Then
                            ControlledCv = MinCv
                            CvOutOfBounds = True
                        Else
                            CvOutOfBounds = False
                        End If

                    Else
                        'INLET OR OUTLET CONTROL VALVE-ONLY CHECK FOR LIMITS ON FULLY OPEN CV AND FOR V/V EXISTING AT CONTROL PRESSURES
                        If CP < CM And ControlPressure < CM And CP < ControlPressure And _
                          (PipeObj(PipeDn).VVSecOld(InitialSec_PipeUp, True) <= 0.0#) Then

                            'If cv jct is on the downstream side of the CV then the CM should be very small (heading upstream)...
                            'If the CM = 0 then the precious 7 lines of code are useless (as CM can't be > cp even if it is not
                            'set to be! So what is that correct answer to be in:
                            ' CP < CM   ( we know it is)
                            ' CP < ControlPressure
                            ' but ControlPressure is ON THE DOWNstream side of the valve (so the answer is meaningless, problem is
                            ' the where the cavity traps the CM and so the answer is wrong. We should pass CM back to the functions
                            ' to perform this check
                            'I think it would be harder, but perhaps the answer is to perform a calc to find out if CM < CP <ControlPressure
                            'elsewhere and pass this back as a parameter.
                            If .FailureActionInlet = cvFailureActionEnum.FailCloseCv Then
                                ControlledCv = MinCv
                            Else
                                ControlledCv = MaxCv
                            End If
                            CvOutOfBounds = True

                        ElseIf CP < ControlPressure Then
                            'If cv jct is on the downstream side of the CV...as above
                            If .FailureActionInlet = cvFailureActionEnum.FailCloseCv Then
                                ControlledCv = MinCv
                            Else
                                ControlledCv = MaxCv
                            End If
                            CvOutOfBounds = True

                        ElseIf CM > ControlPressure And (PipeObj(PipeDn).VVSecOld(InitialSec_PipeUp, True) <= 0.0#) Then
                            'If cv jct is on the upstream side of the CV..the vapor volume check also should not be required
                            If .FailureActionOutlet = cvFailureActionEnum.FailCloseCv Then
                                ControlledCv = MinCv
                            Else
                                ControlledCv = MaxCv
                            End If
                            CvOutOfBounds = True

                        Else
                            'ONLY THE VALVE PRESSURE JUNCTION BEING CONTROLLED SHOULD BE DETERMINED BY THE FULLY OPEN CV
                            'NOTE:FULLY OPEN CV SHOULD BE PARSED THROUGH FLOW CONSTRAINT (NOT CONTROL VALVE).
                            If (ControlledCv > MaxCv And MaxCv > 0) Or ControlledCv < 0.0# Then
                                'THE CONTROL VALVE WAS TRYING TO OPEN TO AN UNREALISTIC DEGREE OR CLOSE SUFFICIENTLY TO CAUSE NEGATIVE FLOWS.
                                If .ValveType = ValveTypes.Outlet Then
                                    If .FailureActionOutlet = cvFailureActionEnum.FailCloseCv Then
                                        ControlledCv = MinCv
                                    Else
                                        ControlledCv = MaxCv
                                    End If
                                    CvOutOfBounds = True
                                ' Each valve type uses its own failure action here; a type other
                                ' than Inlet or Outlet leaves ControlledCv as it is.
                                ElseIf .ValveType = ValveTypes.Inlet Then
                                    If .FailureActionInlet = cvFailureActionEnum.FailCloseCv Then
                                        ControlledCv = MinCv
                                    Else
                                        ControlledCv = MaxCv
                                    End If
                                    CvOutOfBounds = True
                                End If
                            ElseIf ControlledCv < MinCv And MinCv <> 0.0# Then
                                'THE CONTROL VALVE HAS CLOSED SUFFICIENTLY TO ITS MINIMUM LIMIT
                                ControlledCv = MinCv
                                ' Being held at a nonzero minimum still counts as a limit, which
                                ' the caller's state logic treats as failed closed.
                                CvOutOfBounds = True
                            Else
                                'ALL IS FINE
                                CvOutOfBounds = False
                            End If

                            ' Even a Cv inside the range is forced to a limit if the solved
                            ' controlled pressure drifted from the set point, overriding the
                            ' result just set.
                            If .ValveType = ValveTypes.Outlet And Not NearRealNumbers(P_up, ControlPressure, 0.99999) Then
                                If .FailureActionInlet = cvFailureActionEnum.FailCloseCv Then
                                    ControlledCv = MinCv
                                Else
                                    ControlledCv = MaxCv
                                End If
                                CvOutOfBounds = True
                            ' Same set-point test for an Inlet valve, using the downstream
                            ' pressure.
                            ElseIf .ValveType = ValveTypes.Inlet And Not NearRealNumbers(P_Down, ControlPressure, 0.99999) Then
                                If .FailureActionInlet = cvFailureActionEnum.FailCloseCv Then
                                    ControlledCv = MinCv
                                Else
                                    ControlledCv = MaxCv
                                End If
                                CvOutOfBounds = True
                            End If

                            ' Under DGCM, reverse flow at the upstream pipe's end also forces a
                            ' limit. These tests come last, so they override everything above.
                            If ActiveCavitationModel = cavitationModelEnum.cavitationModelDGCM Then

                                Select Case .ValveType
                                    Case Is = ValveTypes.Outlet
                                        ' Reverse flow is flagged whichever side has the higher
                                        ' pressure; only the failure action used differs between
                                        ' the two cases.
                                        If FlowDnPipeFinalSec < 0 And (P_up > P_Down) Then
                                            'THE CONTROL VALVE IS ATTEMPTING FLOW IN AN INCORRECT DIRECTION
                                            If .FailureActionInlet = cvFailureActionEnum.FailCloseCv Then
                                                ControlledCv = MinCv
                                            Else
                                                ControlledCv = MaxCv
                                            End If
                                            CvOutOfBounds = True

                                        ElseIf FlowDnPipeFinalSec < 0 And (P_Down > P_up) Then
                                            'THE CONTROL VALVE IS ATTEMPTING FLOW IN AN INCORRECT DIRECTION
                                            If .FailureActionOutlet = cvFailureActionEnum.FailCloseCv Then
                                                ControlledCv = MinCv
                                            Else
                                                ControlledCv = MaxCv
                                            End If
                                            CvOutOfBounds = True
                                        End If

                                    Case Is = ValveTypes.Inlet
                                        ' For an Inlet valve, three reverse-flow cases are tested
                                        ' in order, and the first match sets the result.
                                        If (FlowDnPipeFinalSec < 0) And (P_up < ControlPressure) Then
                                            'THE CONTROL VALVE IS ATTEMPTING FLOW IN AN INCORRECT DIRECTION
                                            If .FailureActionInlet = cvFailureActionEnum.FailCloseCv Then
                                                ControlledCv = MinCv
                                            Else
                                                ControlledCv = MaxCv
                                            End If
                                            CvOutOfBounds = True

                                        ElseIf (FlowDnPipeFinalSec < 0) And (CM > ControlPressure) Then
                                            'THE CONTROL VALVE IS ATTEMPTING FLOW IN AN INCORRECT DIRECTION
                                            If .FailureActionOutlet = cvFailureActionEnum.FailCloseCv Then
                                                ControlledCv = MinCv
                                            Else
                                                ControlledCv = MaxCv
                                            End If
                                            CvOutOfBounds = True

                                        ElseIf (FlowDnPipeFinalSec < 0) And (P_up > P_Down) Then
                                            'THE CONTROL VALVE IS ATTEMPTING FLOW IN AN INCORRECT DIRECTION
                                            If .FailureActionOutlet = cvFailureActionEnum.FailCloseCv Then
                                                ControlledCv = MinCv
                                            Else
                                                ControlledCv = MaxCv
                                            End If
                                            CvOutOfBounds = True
                                        End If

                                    ' An FCV under DGCM keeps whatever the earlier checks
                                    ' produced.
                                    Case ValveTypes.FCV
                                        'if FCV attempts to flow in an incorrect direction we do not adjust it.
                                End Select
                            End If
                        End If
                    End If
                End With
        End Select

    End Sub


End Module

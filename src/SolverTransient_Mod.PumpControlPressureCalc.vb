Option Strict Off
Option Explicit On


Imports EGIS.ShapeFileLib
Imports DevExpress.XtraCharts
Imports DevExpress.XtraSpreadsheet
Imports DevExpress.Utils
Imports NationalInstruments.Analysis.Math
Imports NationalInstruments.Analysis.Dsp
Imports NationalInstruments.Analysis.Conversion
Imports NationalInstruments.Analysis.SpectralMeasurements

Imports System.Drawing.Printing
Imports System.Math
Imports System.Runtime.InteropServices
Imports Microsoft.VisualBasic.FileIO


Partial Module SolverTransient_Mod


    ' Solver variables


    Friend Function GetStaticPressure(ByRef Pipe As Integer, _
                                     ByRef nSec As Long, _
                             Optional ByRef VaporPressure As Single = 0, _
                             Optional ByRef GetTrueStaticPressure As Boolean = False) As Single
        '*******************************************************************************
        'Purpose:   Get static transient pressure pressure for a given pipe section
        '           This function may return the static or stagnation pressure
        '           depending on the transient model used.  If the transient model
        '           does not include inertia, we assume stagnation pressure is
        '           the same as the computed static pressure.  If inertia is included
        '           in the model, model the pressure drop like we do for friction
        '           and compute the static pressure.  When the stagnation pressure
        '           is the same as static due to no inertia, these are the options
        '           supported:
        '           1. If in animation mode(called directly from a routine like
        '              GetStaticPressureAv) assume we want to return
        '              the static pressure but 'fudged.'  The vapor pressure
        '              at the junction raised to the stagnation pressure at each
        '              cell so  we can avoid dividing by zero or avoid a
        '              validation error in the contouring options.
        '           2. If in non-animation mode (called from a routine like
        '              top of this function returns the corrected stagnation
        '              pressure at a cell because we will be using it directly
        '              in the cavitation logic.
        '*******************************************************************************

        Dim PipeObj As Pipe_Cls

        PipeObj = GlobalDeclarations.PipeObj(Pipe)
        If TransientControl.CavitationPressureType = StagStaticTypeEnum.StagnationType And GetTrueStaticPressure = False Then
            ' In stagnation mode the stored value is returned unchanged unless
            ' GetTrueStaticPressure forces the static value.
            GetStaticPressure = PipeObj.PStagSecNew(nSec)
        Else
            ' Static equals stagnation minus AP times Q squared. For example, PStag 10, AP 0.5 and
            ' Q 2 give 10 - 2 = 8.
            GetStaticPressure = PipeObj.PStagSecNew(nSec) - PipeObj.AP * PipeObj.FlowSecNew(nSec) ^ 2
        End If

        PipeObj = Nothing

    End Function

    Private Sub ControlValvePDCVCalc(ByRef jct As Integer, ByRef CurrentTime As Single)

        Dim cp1, cm2, bp1, bm2, flow As Double
        Dim ipipe, isec As Integer
        Dim idown As Long

        Dim UpnSections As Long

        Dim ValveObj As ControlValve

        Dim ctrlPDCV As Double

        ValveObj = JctObj(jct).JControlValve

        ctrlPDCV = GetControlParameterValue(jct, CurrentTime, ValveObj.PressureControlSolver, -1, ValveObj.ControlType, True, False, False, 1, 0)
        ' A negative control differential is treated as zero, which also makes LastCv -1 below.
        If ctrlPDCV < 0 Then ctrlPDCV = 0


        If ValveObj.TransientState = ValveState.ValveClosed Then
            ' A closed valve exits here, before LastCv is updated, so LastCv keeps its value from
            ' the last open step.
            ValveCalc(jct, CurrentTime, True)   'No flow so don't bother with all the calculations below
            Exit Sub
        End If

        ValveObj = Nothing


        'make sure the borders are not calculated
        If EmptyPipeConnectedToJct(jct, False, True) Then
            JctCalcEmptyPipe(jct, True, flow)
        Else
            GetConnectingPipeSectionNums(jct, ipipe, idown, isec, UpnSections)
            GetCharacteristicConstants(ipipe, idown, isec, UpnSections, cp1, cm2, bp1, bm2)
            ' Special conditions 0 and 2 use the same control differential, and 1 forces zero
            ' flow. Any other value leaves flow at its initial 0.
            If JctObj(jct).SpecialCondition = 0 Then
                flow = InteriorPipeFlow(cp1, cm2, bp1, bm2, ctrlPDCV + DP_JctHydro(jct))
            ElseIf JctObj(jct).SpecialCondition = 1 Then
                flow = 0
            ElseIf JctObj(jct).SpecialCondition = 2 Then 'Special condition is an open discharge to atmosphere
                flow = InteriorPipeFlow(cp1, cm2, bp1, bm2, ctrlPDCV + DP_JctHydro(jct))
            End If

            Call UpdateData_KnownFlow(jct, flow, True, 0, 0, False, True)

            If ActiveCavitationModel = cavitationModelEnum.cavitationModelDVCM Then
                Call ValveVaporCalculations(jct, True, ipipe, isec, cp1, cm2, bp1, bm2)
            End If
        End If               'not empty pipe

        ValveObj = JctObj(jct).JControlValve
        ' Cv is backed out from the flow and the control differential. With rho 62.375 the
        ' pressure term reduces to the square root of ctrlPDCV, for example 2 for a ctrlPDCV of 4.
        If ctrlPDCV > 0 Then
            ValveObj.LastCv = flow / (JctObj(jct).rho * 0.0022280100000000003) / (ctrlPDCV * 62.375 / JctObj(jct).rho) ^ 0.5

        Else
            ' -1 marks that no Cv could be derived for this step.
            ValveObj.LastCv = -1 'prevent divide by zero error
        End If
        ValveObj = Nothing

    End Sub

    Private Function PumpDPTransient(ByRef jct As Integer, ByRef Flow As Double) As Single
        'Get constant-speed-curve pump dp for a pump from pump curve and its input flowrate
        'Input flowrate is in user units (gpm or cumh) for flow curves and in psi for pressure curves
        Dim CurveIndex As Integer
        Dim deltaP As Double
        Dim hPipe As Single
        Dim JctPipeNum As Integer

        Dim TempFlow As Single
        Dim iPump As Integer

        Dim PumpObj As Pump = JctObj(jct).JPump

        ' Pump types other than FixedSpeed, and curve fits other than polynomial or linear, return
        ' 0.
        Select Case PumpObj.PumpType
            Case PumpTypeEnum.FixedSpeed

                'Get the pump curve index

                Select Case PumpObj.PumpConfig(PumpObj.CurrentConfig).CurveFitType
                    Case PumpCurveTypeEnum.curvefitPoly  'Curve fit pump
                        deltaP = 0
                        For CurveIndex = 0 To PumpObj.PumpConfig(PumpObj.CurrentConfig).NumCurveFitConsts - 1  'create cubic using curve fit constants
                            ' This is a polynomial in Flow / TransientPumpCQ, scaled afterwards by
                            ' TransientPumpCH and DesignFactor. For example, constants 100, -2 and
                            ' -0.5 at Flow / CQ = 4 give 100 - 8 - 8 = 84 before scaling.
                            deltaP = deltaP + PumpObj.ConstantFullSpeed(CurveIndex) * (Flow / PumpObj.TransientPumpCQ) ^ CurveIndex
                        Next CurveIndex
                        PumpDPTransient = deltaP * PumpObj.TransientPumpCH * JctObj(jct).DesignFactor
                    Case PumpCurveTypeEnum.curvefitLinear
                        If PumpObj.PressureType = PumpPressureTypeEnum.StaticPressure Then
                            ' hPipe is only set under this condition and only used under the same
                            ' condition below, so the two tests must stay matched.
                            JctPipeNum = JctObj(jct).PipeIndex(1)
                            hPipe = PipeObj(JctPipeNum).HToP
                        End If
                        ' Flow is narrowed to Single here before the curve lookup.
                        TempFlow = Flow
                        ' For the density flow type the flow is divided by the junction density
                        ' before the curve lookup.
                        If PumpObj.FlowType = PumpFlowTypeEnum.density Then TempFlow = TempFlow / JctObj(jct).rho
                        deltaP = JctObj(jct).DesignFactor * PumpObj.TransientPumpCH * _
                                 RawDataManager(PumpObj.PumpCurveSetIndex).GetInterpolatedValueSolverUnits(TempFlow, 1, True, 0, False, False, False)

                        If PumpObj.PressureType = PumpPressureTypeEnum.StaticPressure Then
                            deltaP = deltaP * hPipe
                        End If

                        PumpDPTransient = deltaP
                End Select

        End Select

        PumpObj = Nothing

    End Function

    Private Sub PumpControlPressureCalc(ByRef jct As Integer, ByRef CurrentTime As Single, ByRef cp1 As Double, _
                                        ByRef CM2 As Double, ByRef BP1 As Double, ByRef BM2 As Double, ByRef mdotpump As Double)
        '*******************************************************************************
        'Purpose:    Compute a pump-controlling pressure with a pump controlling
        '            pressure on either the suction or discharge side of the pump
        '            and using the Pressure/Tailwater pump control type on a single
        '            pump.
        '
        '            (Methods used to calculate mdotpump based on the control
        '             parameters)
        '             1.  If we have reservoirs on both sides with a differential
        '                 pressure on the reservoirs, compute mdot with the
        '                 differential pressure
        '             2.  Otherwise, if we have a reservoir tailwater and still
        '                 have mdot for pump control, compute mdot with the pressure
        '                 at the tail water
        '             3.  Otherwise, if we can't compute mdot any other way,
        '                 use the pressure control head to estimate the pressure
        '                 at the tailwater and compute mdot based on it.
        '
        'Called from: CalcPhysicalJunctionFlows
        '*******************************************************************************

        'Local declarations:
        'TW = Pressure at tail water
        'DischargeHead = Head on gauge pressure in the pipe at the discharge side of the pump
        'SuctionPressure = stagnation pressure [not static pressure] at the pump inlet pipe.
        'tailwater_elevation = elevation of the reservoir used for tailwater or suction reservoir pressure calcs
        'UseTailwater = True - control pressure is same as pressure of the tailwater reservoir
        '               False - control pressure is set earlier in input, like set on the upstream head tank.
        'GroundTestTank = Pressure at the ground level height above the reservoir or at a suction or discharge head tank
        'TWPLUSdHTOLerance = Water height above the tank exit plus a smidge so the junction is definately underwater

        Dim TW As Single
        Dim DischargeHead As Double
        Dim SuctionPressure As Double
        Dim tailwater_elevation As Single
        Dim UseTailwater As Boolean
        Dim GroundTestTank As Double
        Dim TWPLUSdHTOLERANCE As Double

        'Local declarations for pump control calcs
        Dim ipipe As Integer, BeforeJunction As Integer
        Dim AfterJunction As Integer
        Dim iafterValve As Integer, ibeforeValve As Integer
        Dim bsecAfterValve As Long, bsecBeforeValve As Long

        Dim SpecialValveControl As Integer   ' 0= normal pump; 1 = Quick closure when discharge is closed; 2 = Quick closure when suction is closed
        Dim BeforePipeIteration As Long
        Dim AfterPipeIteration As Long
        Dim ControlParameter As Double
        Dim DPPump As Double
        Dim JctPressureHeadDischarge As Double
        Dim JctPressureHeadSuction As Single
        Dim dpPumpCalc As Single   'the calculated pump dp
        Dim dpPumpControl As Single  'dp created by pump controlling pressure - = downstream pressure calced in this function - upstream pressure
        Dim DischargePressure As Double
        Dim coefa As Double
        Dim coefb As Double, coefc As Double, cm1 As Double, bm1 As Double
        Dim DischargeHead1 As Double
        Dim pout As Double, TailpipeElevation As Single, ElevationDS As Double
        Dim ElevationSuctionJct As Double, ElevationControlJct As Double
        Dim WriteEventMessage As String

        If JctObj(jct).JctType <> JunctionType.PumpJct Then Exit Sub

        'Initialize; set up accordingly to BeforeJunction and AfterJunction or just don't do this calculation

        GetConnectingPipeSectionNums(jct, BeforeJunction, BeforePipeIteration, AfterJunction, AfterPipeIteration)

        With JctObj(jct).JPump

            Select Case .ControlType
                ' Control types 3 and 4 hold discharge pressure, and 5 and 6 hold suction
                ' pressure. Any other type leaves SpecialValveControl at 0 and both valve pipe
                ' indices at 0.
                Case 3, 4   'pump has control of discharge pressure
                    SpecialValveControl = 2
                    iafterValve = AfterJunction
                    bsecAfterValve = AfterPipeIteration
                    ibeforeValve = BeforeJunction
                    bsecBeforeValve = BeforePipeIteration
                Case 5, 6   'pump has control of suction pressure
                    SpecialValveControl = 1
                    ' For suction control the pipe roles swap. The known pressure goes on the pipe
                    ' before the pump, and the flow from that pipe's downstream end is then
                    ' imposed on the pipe after the pump.
                    ibeforeValve = AfterJunction
                    bsecBeforeValve = AfterPipeIteration
                    iafterValve = BeforeJunction
                    bsecAfterValve = BeforePipeIteration
            End Select

            'get value of control parameter which is currently the control pressure
            ControlParameter = GetControlParameterValue(jct, CurrentTime, .ControlValueSolver, -1, -1, False, False, False, 1, 0)

            ' Only with transient model 1, no special condition, and control type 3 or 5 is the
            ' control value treated as a head. Its height above JctElevation(SpecialValveControl)
            ' is converted to pressure, and ambient pressure at that elevation is added.
            ' SpecialValveControl is 2 for discharge and 1 for suction, and it selects the
            ' elevation.
            If .TransientModel = 1 And .TransientSpecialCondition = 0 And (.ControlType = 5 Or .ControlType = 3) Then
                'Need to correct control head to account for front-to-back pressure rise
                'If normal suction pump (case b) OR normal discharge pressure control
                DPPump = (ControlParameter - JctObj(jct).JctElevation(SpecialValveControl)) _
                      * JctObj(jct).rho * G * pCon _
                      + GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, JctObj(jct).JctElevation(SpecialValveControl), 0)
            Else
                DPPump = ControlParameter
            End If
            If .ControlPressureStagnation = 0 Then  'pump control pressure is static.
                ' A static discharge set point is raised by DP_JctHydro. Static suction set points
                ' and stagnation set points are used as given.
                If SpecialValveControl = 2 Then DPPump = DPPump + DP_JctHydro(jct)
            End If


            'Set the constant pressure boundary condition at jct = pumpjct + 1
            If ActiveCavitationModel = cavitationModelEnum.cavitationModelDVCM Then
                ' With DVCM the imposed boundary pressure is never below the junction vapor
                ' pressure.
                If DPPump < JctObj(jct).VaporPressure Then
                    DPPump = JctObj(jct).VaporPressure
                End If
            End If

            ' The known-pressure condition is entered before the stagnation-to-static step below,
            ' so reordering the two changes which value the boundary receives.
            ' LastDischargePressure and LastSuctionPressure are stored after that step.
            UpdateData_KnownPressure(jct, DPPump, False, iafterValve, False, False, .ControlPressureStagnation = 0, 0, 0, 0, 0) 'enter a known pressure condition at a junction

            'Convert DPPump from stagnation to static if required
            If .ControlPressureStagnation = 1 Then Call CalcLocalLosses(jct, DPPump, iafterValve)

            'calculate Prev flow thru pump if have characteristic curves for upstream and downstream pipes
            If .ControlType = 3 Or .ControlType = 4 Then 'pump has control of discharge pressure
                mdotpump = PipeObj(iafterValve).FlowUpSecNew(bsecAfterValve)
                .LastDischargePressure = DPPump
            Else  'pump has control of suction pressure
                mdotpump = PipeObj(iafterValve).FlowDnSecNew(bsecAfterValve)
                .LastSuctionPressure = DPPump
            End If

            Call UpdateData_KnownFlow(jct, mdotpump, False, ibeforeValve, 0, False, True) 'update information at this junction


            'Stop pump control if the suction pressure exceeds the downstream pressure +pump type C head
            If PipeObj(BeforeJunction).PStagSecNew(BeforePipeIteration) > PipeObj(AfterJunction).PStagSecNew(AfterPipeIteration) + DP_JctHydro(jct) _
               And Not .IntegralCheckValveClosed Then

                ' The lost-control message is only written when PumpIsControllingTransient is set,
                ' and this routine never changes that flag.
                If .PumpIsControllingTransient Then
                    WriteEventMessage = BuildEventMessage(jct, CurrentTime, "pump lost control")
                    JctObj(jct).AddTransientMessage(WriteEventMessage, CurrentTime)
                End If
                If EmptyPipeConnectedToJct(jct, False, True) Then
                    Call JctCalcEmptyPipe(jct, True, mdotpump)
                Else

                    mdotpump = PumpFlowCalcKnownSpeed(jct, cp1, CM2, BP1, BM2, 0, CurrentTime, False, 0)
                    Call UpdateData_KnownFlow(jct, mdotpump, False, 0, 0, False, False)

                End If
                If ActiveCavitationModel = cavitationModelEnum.cavitationModelDVCM Then
                    PumpVaporCalculations(jct, 0, BeforeJunction, AfterJunction, cp1, CM2, BP1, BM2, CurrentTime)
                End If

                ' The check-valve block below runs after this and can overwrite LastSpeed,
                ' including this zero.
                .LastSpeed = 0
            Else    '   Pump is below suction (before junction) pressure and we can compute its speed
                .LastSpeed = Solver3.CalcCtrlPumpSpeed(jct, 1)
            End If

            If .IntegralCheckValve = True Then
                If .IntegralCheckValveClosed = False Then
                    ' Closing is decided from the flow computed this step. Once closed, the flow
                    ' is zeroed and the pressure at the known-pressure pipe end is recorded in
                    ' place of the set point.
                    If mdotpump < .CloseFlowrateSolver Then
                        mdotpump = 0
                        Call UpdateData_KnownFlow(jct, mdotpump, False, 0, 0, False, False)  'Reset the old pump flowrate to zero.
                        .IntegralCheckValveClosed = True
                        WriteEventMessage = BuildEventMessage(jct, CurrentTime, "check valve closed")
                        JctObj(jct).AddTransientMessage(WriteEventMessage, CurrentTime)
                        .LastSpeed = PumpSpeedControlledPumpWithClosedCheckValve(jct, DPPump, cp1)

                        If .ControlType = 3 Or .ControlType = 4 Then 'pump has control of discharge pressure
                            .LastDischargePressure = PipeObj(iafterValve).PStagSecNew(bsecAfterValve)
                        Else
                            .LastSuctionPressure = PipeObj(iafterValve).PStagSecNew(bsecAfterValve)
                        End If
                    Else
                        .LastSpeed = Solver3.CalcCtrlPumpSpeed(jct, 1)
                    End If
                Else
                    ' While the valve is closed the flow is held at zero every step. The valve
                    ' re-opens only when cp1 plus the pump rise at zero flow, less DP_JctHydro,
                    ' exceeds the pressure after the pump by more than DeltaPressureSolver.
                    ' Re-opening takes effect from the next call, since this step's flow is
                    ' already zero.
                    mdotpump = 0
                    Call UpdateData_KnownFlow(jct, mdotpump, False, 0, 0, False, False)  'Reset the old pump flowrate to zero.

                    .LastSpeed = PumpSpeedControlledPumpWithClosedCheckValve(jct, DPPump, cp1)

                    If .ControlType = 3 Or .ControlType = 4 Then 'pump has control of discharge pressure
                        .LastDischargePressure = PipeObj(iafterValve).PStagSecNew(bsecAfterValve)
                    Else
                        .LastSuctionPressure = PipeObj(iafterValve).PStagSecNew(bsecAfterValve)
                    End If

                    dpPumpControl = cp1 + PumpPressureRiseCalcKnownSpeedAndFlow(jct, .LastSpeed, mdotpump) - DP_JctHydro(jct)
                    dpPumpCalc = dpPumpControl - PipeObj(AfterJunction).PStagSecNew(AfterPipeIteration)
                    If dpPumpCalc > .DeltaPressureSolver Then  'open the check valve
                        .IntegralCheckValveClosed = False
                        WriteEventMessage = BuildEventMessage(jct, CurrentTime, "check valve re-opened")
                        JctObj(jct).AddTransientMessage(WriteEventMessage, CurrentTime)
                    End If
                End If
            End If

            ' SpeedSolver takes the final LastSpeed from whichever branch ran last.
            .SpeedSolver = .LastSpeed

        End With


    End Sub
    'Piping Arrangement for discharge pressure control
    '                             (ipipe = which pipe is before the pump and after the junction containing the pump
    ' Pipe(Before.NSections-1) (Before.Number)                        Pipe(After.NSections-1)(After.Number)
    '          o-----------------o(Jct)-------------------o------------------o
    ' (ibeforeValve index in array starting at 0)   [iafterValve index in array starting at 1]

    '                     isec and asec denote section counterds
    '  C+ eqn  CP0 = BP0*Q0+CP1 where C-eqn is on the ibeforeValve pipe and ibeforeValve+1 pipe

    'Piping arrangement for suction pressure or tailwater pressure control.
    '                             (ipipe = which pipe is before the pump and after the junction containing the pump
    ' Pipe(Before.NSections-1) (Before.Number)                        Pipe(After.NSections-1)(After.Number)
    '          o------------------o(Jct)-------------------o
    ' (index in array starting at 0)                   [index in array starting at 1]
    '
    '                     isec and asec denote section counterds
    '  C+ eqn  CP0 = BP0*Q0+CP1 where C-eqn is on the ibeforeValve pipe and ibeforeValve+1 pipe

    Private Sub AddSavedErrorMessage(ByRef NewMessage As String)

        'This code is called by calcPhysicalJunctionFlows in all modes OTHER than animation mode

        Select Case FORMGraph.AnimationMode
            ' During solver animation in rapid or one-by-one mode the message is dropped and not
            ' counted.
            Case AnimationModeEnum.modeANIMATION_TRANSIENT_RAPID, AnimationModeEnum.modeANIMATION_TRANSIENT_ONEBYONE
                If FORMGraph.AnimationType = paramValEnum.paramValAnimateSolver Then Exit Sub
        End Select

        NumSavedErrorMessages = NumSavedErrorMessages + 1
        ' The array grows by one element per message and is used from index 1. Index 0 stays
        ' empty, so NumSavedErrorMessages equals the upper bound.
        ReDim Preserve SavedErrorMessages(NumSavedErrorMessages)
        SavedErrorMessages(NumSavedErrorMessages) = NewMessage

    End Sub

    Private Function BuildEventMessage(ByRef jct As Integer, ByRef CurrentTime As Single, ByRef ShortMessage As String) As String

        BuildEventMessage = LanguageObj.GetLangString(LangGroupEnum.langgroupEVENT_MESSAGES, _
                                            "xxxx Junction yyyy " + ShortMessage + " at Time: zzzz seconds", _
                                            ComponentData.JunctionTypeText(JctObj(jct).JctType), _
                                            JctObj(jct).NumberAndName(False, 1, True), _
                                            FormattedNumber(CStr(CurrentTime), CStr(CurrentTime), CStr(CurrentTime), OutputData.Digits), _
                                            "", "", "")

        ' The unit word is swapped after translation, so only a literal "seconds" left in the
        ' translated text is replaced, and every occurrence of it is replaced.
        BuildEventMessage = BuildEventMessage.Replace("seconds", GetCustomDisplayUnit(24, "seconds"))

        ' Building a message also registers the event with MessageManager, so call this once per
        ' event; a second call for the same event registers it twice.
        MessageManager.AddEvent(jct, CurrentTime, ShortMessage)

    End Function

    Friend Function GetTransientExecutionTime() As Single

        '*******************************************************************************
        'Purpose:    Get how long does the transient solver take to run
        '
        '*******************************************************************************


        GetTransientExecutionTime = Trans_Exec_Time

    End Function

    Private Sub GeneralComponentCalc(ByRef jct As Integer)

        Dim ResultantFlow As Double
        Dim ResultantKFactor As Double
        Dim Cv As Single
        Dim CP1 As Double, CM2 As Double, BP1 As Double, BM2 As Double
        Dim ipipe As Integer, VaporFlowDown As Double
        Dim DownIC As Integer             'Is it IC = 1 or IC = 0 for pipe
        Dim nsec As Long                'Computational node to solve flows for
        Dim UpnSections As Long            'Number of sections in Upstream pipe
        Dim UpIC As Integer         'Integer representing upstream IC of pipe
        Dim AddLoss As Single
        Dim DeltaP As Double
        Dim UpPFlow As Single

        If EmptyPipeConnectedToJct(jct, False, True) Then
            JctCalcEmptyPipe(jct, False, 0)
            Exit Sub
        End If

        GetConnectingPipeSectionNums(jct, ipipe, nsec, UpIC, UpnSections)
        ' This seeds ResultantFlow with the previous step's downstream flow, and the DGCM call
        ' receives this value.
        ResultantFlow = PipeObj(ipipe).FlowDnSecOld(nsec)

        With JctObj(jct).JGenComp

            If JctObj(jct).SpecialCondition = 1 Then
                ' With special condition 1 the K-factor is -1 and the clamping below is skipped.
                ResultantKFactor = -1

            Else
                If .IsConstantDP Then
                    DeltaP = .DPConstant
                    Cv = 1

                Else    'not a constant pressure drop
                    ' The sign of the second connected pipe index picks which end of the area pipe
                    ' supplies the flow: section 0 when positive, the last section otherwise.
                    If JctObj(jct).PipeIndexSigned(2) > 0 Then
                        UpPFlow = PipeObj(Solver3.GetPipeIndexForArea(jct)).FlowUpSecNew(0)
                    Else
                        UpPFlow = PipeObj(Solver3.GetPipeIndexForArea(jct)).FlowDnSecNew(PipeObj(Solver3.GetPipeIndexForArea(jct)).NSections)
                    End If

                    ResultantKFactor = FindKFactor(jct, .LossType, .FlowType, UpPFlow, ipipe, JctObj(jct).PipeAreaForLossSqFt, False)

                End If

                'Limit to prevent overflow
                If ResultantKFactor > 1.0E+35 Then ResultantKFactor = 1.0E+35
                ' K is clamped to the range 0 to 1.0E+35 so Cv_From_K_Fathom gets a finite,
                ' non-negative K.
                If ResultantKFactor < 0 Then ResultantKFactor = 0
            End If

            If .IsConstantDP = False Then
                Cv = Solver3.Cv_From_K_Fathom(ipipe, CSng(ResultantKFactor), diaChangeEnum.diaSolverReduced)
                If Cv > 0 Then
                    ' Cv scales as one over the square root of DesignFactor, so a DesignFactor of
                    ' 4 halves Cv. Only positive Cv values are scaled.
                    Cv = Cv / (JctObj(jct).DesignFactor ^ 0.5)
                End If
            End If

        End With

        Call GetCharacteristicConstants(ipipe, nsec, UpIC, UpnSections, CP1, CM2, BP1, BM2)

        ' A zero K-factor or a non-negative Cv is solved here. A negative Cv with a nonzero K
        ' falls through to BranchCalc.
        If Cv >= 0 Or ResultantKFactor = 0 Then
            If JctObj(jct).JGenComp.IsConstantDP Or ResultantKFactor = 0 Then
                ' When K is zero and the pressure drop is not constant, DeltaP is still 0, so only
                ' DP_JctHydro drives the flow.
                ResultantFlow = InteriorPipeFlow(CP1, CM2, BP1, BM2, DeltaP + DP_JctHydro(jct))
                ' A Cv of -1 is passed on to the vapor calculations when the flow comes from a
                ' fixed pressure difference.
                Cv = -1

            Else    'Not a constant pressure drop
                If ActiveCavitationModel = cavitationModelEnum.cavitationModelDGCM Then
                    Call ValveCalcDGCM(jct, Cv, ResultantFlow, 0, DP_JctHydro(jct), False)
                Else
                    ResultantFlow = ValveFlowCalc(CP1, CM2, BP1, BM2, Cv, JctObj(jct).rho, DP_JctHydro(jct))
                End If
            End If
            UpdateData_KnownFlow(jct, ResultantFlow, True, 0, 0, False, True) 'update information at this junction
            'Calculate Vapor Flow for Reverse (Down) Flow
            If ActiveCavitationModel = cavitationModelEnum.cavitationModelDVCM Then
                ValveVaporCalculations(jct, Cv, ipipe, UpIC, CP1, CM2, BP1, BM2)
            End If
        Else    'variable K-factor is <=0 so treat element as a fully open valve or as a branch.
            BranchCalc(jct, 0)
        End If

    End Sub


    Friend Function GetStagnationPressure(ByRef StaticPressure As Double, _
                                  ByRef Pipe As Integer, _
                                  ByRef nSec As Long) As Single

        '*******************************************************************************
        'Purpose:   Get stagnation transient pressure for a given pipe section
        '           This function accounts for the type of transient model used
        '           and the relationshop of stagnation and static pressures across
        '           a cell.
        '
        'ByRef StaticPressure As Double -   The static pressure for the pipe section.
        'ByRef Pipe as Integer -    The pipe index (like 1, 2,....)
        'ByRef nsec as Long -    The section number in the pipeline (from 0 - to NSections)
        '
        'This function can be called directly from a transient routine like
        'calcphysical or from a contouring routine like
        'GetPipeSectionContourValue
        '*******************************************************************************


        Dim PipeObj As Pipe_Cls


        PipeObj = GlobalDeclarations.PipeObj(Pipe)
        ' This is the inverse of the static branch of GetStaticPressure: stagnation equals static
        ' plus AP times Q squared, for example 8 + 0.5 * 2 ^ 2 = 10. In stagnation mode the input
        ' is returned unchanged, so a value taken from GetStaticPressure with
        ' GetTrueStaticPressure set does not round-trip.
        If TransientControl.CavitationPressureType = StagStaticTypeEnum.StagnationType Then
            GetStagnationPressure = StaticPressure

        Else '(transient control is set to use static pressure)

            'Return the stagnation pressure computed from the static pressure
            GetStagnationPressure = StaticPressure + PipeObj.AP * PipeObj.FlowSecNew(nSec) ^ 2

        End If


        PipeObj = Nothing

    End Function

    Private Sub dbgCheckPressures(Optional ByRef EndPointsOnly As Boolean = False)

        '*******************************************************************************
        'Purpose:    Check pressures in the pipes for below vapor pressure
        '
        '*******************************************************************************

        If EXE_Mode Then Exit Sub

        Dim Pipenum As Integer, isec As Long
        Dim Pout As Double
        Dim usrchoice As MsgBoxResult
        Dim StartIsec As Long

        Dim PipeObj As Pipe_Cls

        StartIsec = 1
        For Pipenum = 1 To MaxPipeIndex
            PipeObj = GlobalDeclarations.PipeObj(Pipenum)
            If EndPointsOnly Then
                ' A step of NSections visits only the two ends of each pipe.
                StartIsec = PipeObj.NSections
            End If

            For isec = 0 To PipeObj.NSections Step StartIsec
                ' In stagnation mode this compares the stagnation value, since
                ' GetTrueStaticPressure is False.
                Pout = GetStaticPressure(Pipenum, isec, 0, False)

                If Pout < PipeObj.vp(1) And Not NearRealNumbers(Pout, PipeObj.vp(1), 0.99999) Then 'If we are below vapor pressure.
                End If
            Next isec

            PipeObj = Nothing
        Next Pipenum

    End Sub


    Private Sub dbgDetailClip(ByRef CurrentTime As Single, Optional ByRef PrintDebug As Boolean = False, Optional ByRef CreateFile As Boolean = False)

        '*******************************************************************************
        'Purpose:    Print the flow and pressure variables for the transient solution
        '            to a display
        '
        '*******************************************************************************

        If EXE_Mode Then Exit Sub

        Dim isec As Long, idown As Long, line As String, Filename As String
        Dim IJs(1) As Integer
        Dim NumPipes As Integer, i As Integer
        Dim Posn As Integer, NP As Long
        Dim FileNumber As Integer

        Dim i_array As Integer, StartLine As String
        Dim junc As Integer
        Dim Nprec As Integer
        Nprec = 10

        If PrintDebug Then
            FileNumber = FreeFile()
            Filename = BuildFilePath("details.txt", 7, 0)
            If CreateFile Then
                ' Output truncates details.txt, while Append adds this step after earlier ones.
                FileOpen(FileNumber, Filename, OpenMode.Output)
            Else
                FileOpen(FileNumber, Filename, OpenMode.Append)
            End If
        End If
        ' Rows are written in the order of IJs as filled by SortedObjects.
        Call SortedObjects(objtypesEnum.objtypePipe, sortsetEnum.sortsetAll, NumPipes, IJs, 0)


        ' The step number is CurrentTime divided by DeltaTimeSingleStep, for example 0.05 / 0.01
        ' gives step 5.
        StartLine = "Time=" & vbTab & CurrentTime & vbTab & _
         "Step = " & vbTab & CStr(NearLong(CurrentTime / DeltaTimeSingleStep, True))


        StartLine = StartLine & vbCrLf

        line = StartLine

        line = line + "Pipe" + vbTab + "Parameter"
        ' Header columns run to the longest pipe, so shorter pipes leave trailing columns blank.
        For NP = 0 To MaxNumberOfSections()
            line = line + vbTab + CStr(NP)
        Next

        line = line + vbCrLf

        For junc = 1 To MaxPipeIndex
            i = IJs(junc)

            Dim PipeObj As Pipe_Cls

            PipeObj = GlobalDeclarations.PipeObj(i)
            line = line + CStr(PipeObj.Number) + vbTab + "Pressure Old"

            For isec = 0 To PipeObj.NSections
                line = line + vbTab + FormattedNumber(PipeObj.PStagSecOld(isec), Nprec, Nprec, Nprec)
            Next isec
            line = line + vbCrLf
            If Not ModelCavitation Then
                line = line + CStr(PipeObj.Number) + vbTab + "MassFlow Old"
            Else
                line = line + CStr(PipeObj.Number) + vbTab + "MassFlow Up Old"
            End If
            For isec = 0 To PipeObj.NSections
                line = line + vbTab + FormattedNumber(PipeObj.FlowUpSecOld(isec), Nprec, Nprec, Nprec)
            Next isec
            line = line + vbCrLf

            If ModelCavitation Then
                line = line + CStr(PipeObj.Number) + vbTab + "MassFlow Down Old"
                For isec = 0 To PipeObj.NSections
                    line = line + vbTab + FormattedNumber(PipeObj.FlowDnSecOld(isec), Nprec, Nprec, Nprec)
                Next isec
                line = line + vbCrLf

                line = line + CStr(PipeObj.Number) + vbTab + "Vapor Volume Old"
                For isec = 0 To PipeObj.NSections
                    line = line + vbTab + FormattedNumber(PipeObj.VVSecOld(isec, True), Nprec, Nprec, Nprec)
                Next isec
                line = line + vbCrLf
            End If

            line = line + CStr(PipeObj.Number) + vbTab + "Elevation"
            For isec = 0 To PipeObj.NSections
                line = line + vbTab + FormattedNumber(PipeObj.ZSec(isec), Nprec, Nprec, Nprec)

            Next isec
            line = line + vbCrLf

            line = line + CStr(PipeObj.Number) + vbTab + "DZ"
            ' NA fills column 0 because DZ and resistance start at section 1, which keeps the
            ' columns aligned with the header.
            line = line + vbTab + "NA"
            For isec = 1 To PipeObj.NSections
                line = line + vbTab + FormattedNumber(PipeObj.dz(isec), Nprec, Nprec, Nprec)
            Next isec
            line = line + vbCrLf

            line = line + CStr(PipeObj.Number) + vbTab + "Resistance"
            line = line + vbTab + "NA"
            For isec = 1 To PipeObj.NSections
                line = line + vbTab + Format(PipeObj.RSec(isec), "0.000000E+00")
            Next isec
            line = line + vbCrLf

            line = line + CStr(PipeObj.Number) + vbTab + "B"
            For isec = 0 To PipeObj.NSections
                ' B and density are per-pipe values, repeated in every column to keep the grid
                ' aligned.
                line = line + vbTab + FormattedNumber(PipeObj.B, Nprec, Nprec, Nprec)
            Next isec
            line = line + vbCrLf

            line = line + CStr(PipeObj.Number) + vbTab + "Density"
            For isec = 0 To PipeObj.NSections
                line = line + vbTab + FormattedNumber(PipeObj.rho, Nprec, Nprec, Nprec)
            Next isec
            line = line + vbCrLf

            line = line + CStr(PipeObj.Number) + vbTab + "CP"
            For isec = 0 To PipeObj.NSections
                line = line + vbTab + FormattedNumber(PipeObj.cp(isec), Nprec, Nprec, Nprec)
            Next isec
            line = line + vbCrLf

            line = line + CStr(PipeObj.Number) + vbTab + "BP"
            For isec = 0 To PipeObj.NSections
                line = line + vbTab + FormattedNumber(PipeObj.BP(isec), Nprec, Nprec, Nprec)
            Next isec
            line = line + vbCrLf

            line = line + CStr(PipeObj.Number) + vbTab + "CM"
            For isec = 0 To PipeObj.NSections
                line = line + vbTab + FormattedNumber(PipeObj.CM(isec), Nprec, Nprec, Nprec)
            Next isec
            line = line + vbCrLf

            line = line + CStr(PipeObj.Number) + vbTab + "BM"
            For isec = 0 To PipeObj.NSections
                line = line + vbTab + FormattedNumber(PipeObj.BM(isec), Nprec, Nprec, Nprec)
            Next isec
            line = line + vbCrLf

            line = line + CStr(PipeObj.Number) + vbTab + "Pressure New"
            For isec = 0 To PipeObj.NSections
                line = line + vbTab + FormattedNumber(PipeObj.PStagSecNew(isec), Nprec, Nprec, Nprec)
            Next isec
            line = line + vbCrLf

            If Not ModelCavitation Then
                line = line + CStr(PipeObj.Number) + vbTab + "MassFlow New"
            Else
                line = line + CStr(PipeObj.Number) + vbTab + "MassFlow Up New"
            End If
            For isec = 0 To PipeObj.NSections
                line = line + vbTab + FormattedNumber(PipeObj.FlowUpSecNew(isec), Nprec, Nprec, Nprec)
            Next isec
            line = line + vbCrLf

            If ModelCavitation Then
                line = line + CStr(PipeObj.Number) + vbTab + "MassFlow Down New"
                For isec = 0 To PipeObj.NSections
                    line = line + vbTab + FormattedNumber(PipeObj.FlowDnSecNew(isec), Nprec, Nprec, Nprec)
                Next isec
                line = line + vbCrLf

                line = line + CStr(PipeObj.Number) + vbTab + "Vapor Volume New"
                For isec = 0 To PipeObj.NSections
                    line = line + vbTab + FormattedNumber(PipeObj.VVSecNew(isec), Nprec, Nprec, Nprec)
                Next isec
                line = line + vbCrLf
            End If
            line = line + vbCrLf

            PipeObj = Nothing
        Next junc

        ' The whole report is built as one string and written in a single call. Without PrintDebug
        ' it is built and then discarded.
        If PrintDebug Then
            PrintLine(FileNumber, line)
            FileClose(FileNumber)
        End If

    End Sub


End Module

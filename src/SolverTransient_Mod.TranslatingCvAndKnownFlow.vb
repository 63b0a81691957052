' Advances junction boundary conditions by one transient time step for translating check valves,
' known-flow junctions, dead ends and branches. It also supplies helpers that write flows and
' pressures onto the end nodes of connected pipes. Each calculation reads old-step pipe flows and
' characteristic constants, picks a path by ActiveCavitationModel (none, DGCM or DVCM), and writes
' new-step flows and stagnation pressures into PipeObj arrays. State carried between steps lives
' on the junction objects: check valve disk positions and last Cv, the known-flow FlowSolver and
' the branch BoundaryFlowSolver, each refreshed near the end of its routine so the next step sees
' this step's value. A positive PipeIndexSigned entry means the junction touches that pipe's last
' section; a negative one means section 0.
Option Strict Off
Option Explicit On

Imports DevExpress.XtraEditors
Imports DevExpress.Utils
Imports DevExpress.XtraCharts
Imports DevExpress.XtraVerticalGrid
Imports DevExpress.XtraTreeList
Imports DevExpress.XtraTreeList.Columns
Imports DevExpress.XtraTreeList.Nodes
Imports DevExpress.XtraTab
Imports DevExpress.XtraTabbedMdi
Imports C1.C1Excel
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Grid
Imports C1.Win.C1FlexGrid
Imports System

Partial Module SolverTransient_Mod

    ''' <summary>
    ''' Solves together for the disk position and the flow of a translating check valve. A
    ''' two-variable Newton iteration works on a disk force balance and a valve flow equation, with
    ''' bisection on position as a fallback after 100 passes. The final position is turned into the
    ''' Cv returned in ValveCv. Positions run from CvA (zero) to CvB (max travel length). Cv is zero
    ''' at CvB and equals SteadyCV divided by the square root of DesignFactor at CvA.
    ''' </summary>
    Private Sub CalcTranslatingCheckValveCv(ByRef JctIndex As Integer, ByRef ValveCv As Double)

        If JctObj(JctIndex).JctType <> JunctionTypeEnum.TranslatingCheckValve Then Exit Sub

        Dim PipeNum1 As Integer, PipeNum2 As Integer
        Dim SecNum1 As Long, SecNum2 As Long
        GetConnectingPipeSectionNums(JctIndex, PipeNum1, SecNum1, PipeNum2, SecNum2)

        Dim Ca As Double, Cb As Double, Cc As Double, Cp As Double
        GetCharacteristicConstants(PipeNum1, SecNum1, PipeNum2, SecNum2, Ca, Cb, Cc, Cp)

        Dim Ri As Double, ae As Double, ad As Double, ac As Double, ab As Double
        Dim bd As Double, bc As Double
        Dim Ast As Double, DiskW As Double, M As Double, Kspr As Double
        Dim atest1 As Double, atest2 As Double
        Dim Conv1 As Double, Conv2 As Double
        Dim NIter As Integer
        Dim Al As Double, Bl As Double, Cdiff As Double
        Dim CvB As Double, CvA As Double
        Dim DelV As Double, DelX As Double, StartKp As Double, ZeroForceLengthFt As Double, ChVlvOrient As Double, FluidMasU As Double
        Dim CalcMass As Double
        Dim ChkValve As CheckValve
        Dim DelXold As Double, Lds As Double, Constant As Double, errxacc As Double, discon As Boolean, converg As Boolean
        Dim MaxIter As Integer
        Dim Gset As Double, Gsetold As Double
        Dim PlusMin As Double
        Dim ResRho As Double = GetRhoAtJct(JctIndex, PipeNum1)
        Dim DeltaTime As Double
        Dim DegToRad As Double = 0.01745329277777778

        Dim vcorr As Double
        ChkValve = JctObj(JctIndex).JCheckValve
        ' PrevXPos and OldXPos are the disk positions one and two steps back. With the current
        ' position they form the second difference used as disk acceleration in the inertia term.
        DelXold = ChkValve.PrevXPos
        Dim DelXp As Double = ChkValve.OldXPos
        DiskW = ChkValve.DiskWeightLbf
        M = ChkValve.DiskMass
        Ast = ChkValve.DiskAreaFt2
        Lds = ChkValve.FullCloseLengthFt
        Kspr = ChkValve.SpringConstant
        ZeroForceLengthFt = ChkValve.ZeroForceLengthFt
        CvA = 0.0#
        CvB = ChkValve.MaxTravelLengthFt
        ChVlvOrient = ChkValve.ValveOrientationAngle
        FluidMasU = ChkValve.FluidMass
        CalcMass = ChkValve.CalcFluidMass
        StartKp = ChkValve.SteadyCV / (JctObj(JctIndex).DesignFactor ^ 0.5)
        DeltaTime = ComponentData.SectioningData.TimeStep

        ' When the last position is zero, the older one is zeroed too, so a disk resting at the
        ' CvA stop carries no acceleration history.
        If DelXold = 0.0# Then
            DelXp = 0.0#
        End If

        ' Ri scales the flow-squared over Cv-squared term into a pressure force on the disk area.
        ' Al is the same factor without the area, used in the flow equation. Bl and Cdiff combine
        ' the characteristic constants of both connecting pipes.
        Ri = 144.0# * Ast / (0.0022280100000000003 ^ 2 * ResRho * 62.375)
        Al = 1.0# / (0.0022280100000000003 ^ 2 * ResRho * 62.375)
        Bl = Cc + Cp
        Cdiff = Cb - Ca

        ab = JctObj(JctIndex).JCheckValve.PrevXPos
        ' Keeps the Newton start off the CvB stop; the clamp after each step also keeps ab at or
        ' below 0.9999 times CvB.
        If NearRealNumbers(ab, CvB, 0.99999) Then ab = CvB - 0.1
        ' The flow guess is last step's downstream flow at the first pipe's junction section. A
        ' zero old flow is replaced by 1e-5 because ad is proportional to DelX, and ad is a
        ' divisor when DelV is formed.
        If PipeObj(PipeNum1).FlowDnSecOld(SecNum1) <> 0.0# Then
            DelX = PipeObj(PipeNum1).FlowDnSecOld(SecNum1)
        Else
            DelX = 0.00001
        End If
        errxacc = 0.00001
        PlusMin = 0.000001
        Constant = 0.000001
        NIter = 0 'calculations are started with 1
        MaxIter = 1000
        Do
            NIter = NIter + 1

            ' Conv1 and Conv2 are the intercept and slope of Cv as a line in position, refreshed
            ' for the current ab on each pass. Conv1 + Conv2·ab then appears squared and cubed as
            ' a divisor below.
            ChkValve.GetCvLengthLineConstants(JctIndex, ab, Conv1, Conv2)

            ' ae is the disk force residual: weight component along the valve axis, plus spring
            ' force (zero at ZeroForceLengthFt), minus the flow pressure force, minus mass times
            ' acceleration. Acceleration is the second difference of positions over DeltaTime
            ' squared, divided by 32.17404 ft/s² to turn pound mass into pound force. Added fluid
            ' mass grows with the distance moved this step, scaled by CalcMass.
            ae = DiskW * Math.Sin(ChVlvOrient * DegToRad) + Kspr * (ZeroForceLengthFt - ab) _
                 - (Ri * (DelX * Math.Abs(DelX))) / ((Conv1 + Conv2 * ab) ^ 2) _
                 - (M + FluidMasU + CalcMass * ResRho * Ast * Math.Abs(ab - DelXold)) * (ab - 2 * DelXold + DelXp) / (32.17404 * (DeltaTime ^ 2))
            ' ad is the derivative of ae with respect to the flow DelX.
            ad = (-1.0#) * ((2.0# * Ri * DelX) / ((Conv1 + Conv2 * ab) ^ 2))
            ' ac is the derivative of ae with respect to position. Close to DelXold the sign of
            ' ab−DelXold is undefined, so the derivative of the |ab−DelXold| added-mass term is
            ' dropped. Elsewhere (ab−DelXold)/|ab−DelXold| supplies that sign.
            If NearRealNumbers(ab, DelXold, 0.99999) Then
                ac = (2.0# * Ri * Conv2 * (DelX * Math.Abs(DelX))) / ((Conv1 + Conv2 * ab) ^ 3) _
                     - ((M + FluidMasU + CalcMass * Ast * ResRho * Math.Abs(ab - DelXold))) / (32.17404 * (DeltaTime ^ 2)) _
                     - Kspr
            Else
                ac = (2.0# * Ri * Conv2 * (DelX * Math.Abs(DelX))) / ((Conv1 + Conv2 * ab) ^ 3) _
                     - ((M + FluidMasU + CalcMass * Ast * ResRho * Math.Abs(ab - DelXold))) / (32.17404 * (DeltaTime ^ 2)) _
                     - CalcMass * Ast * ResRho * (ab - 2 * DelXold + DelXp) * ((ab - DelXold) / Math.Abs(ab - DelXold)) _
                     / (32.17404 * (DeltaTime ^ 2)) - Kspr

            End If
            ' atest1 is the flow-equation residual for the current Cv. bd and bc are its
            ' derivatives with respect to DelX and ab.
            atest1 = Al * (DelX * Math.Abs(DelX)) / (Conv1 + Conv2 * ab) ^ 2 + Bl * DelX + Cdiff
            bd = Bl + 2.0# * Al * DelX / (Conv1 + Conv2 * ab) ^ 2
            bc = (-1.0#) * (2.0# * Al * Conv2 * (DelX * Math.Abs(DelX)) / (Conv1 + Conv2 * ab) ^ 3)

            ' Cramer's rule on the Jacobian rows (ac, ad) and (bc, bd) gives the position step. A
            ' singular Jacobian yields a zero step instead of a division by zero.
            If ac * bd - bc * ad = 0.0# Then
                atest2 = 0.0#
            Else
                atest2 = (atest1 * ad - ae * bd) / (ac * bd - bc * ad)
            End If

            ab = ab + atest2
            If ab > CvB * 0.9999 Then ab = CvB * 0.9999
            If ab < CvA Then ab = CvA

            ' DelV back-substitutes the position step into the linearised force equation ae +
            ' ac·atest2 + ad·DelV = 0.
            If ad = 0.0# Then
                DelV = 0.0#
            Else
                DelV = ((-1.0#) * ae) / ad - (atest2 * ac) / ad
            End If

            ' Flow is kept on the side set by the sign of Ca−Cb. For example, with Ca>Cb, DelX=2
            ' and DelV=−3, the step would reverse the flow, so DelX becomes |vcorr|/2 = 1, half
            ' the previous value. On the first pass vcorr is still zero, which gives zero.
            If (Ca - Cb) > 0.0# Then
                If (DelX + DelV) > 0.0# Then DelX = DelX + DelV Else DelX = Math.Abs(vcorr) / 2
            Else
                If (DelX + DelV) < 0.0# Then DelX = DelX + DelV Else DelX = (-1.0#) * Math.Abs(vcorr) / 2
            End If

            vcorr = DelX

            discon = False
            converg = False

            ' Converged when both residuals are within 1e-6. On pass 1000 a looser test on their
            ' sum (1e-5) is also accepted.
            If (Math.Abs(ae) <= Constant And Math.Abs(atest1) <= PlusMin) Then
                discon = True
                converg = True
            ElseIf (NIter >= MaxIter) Then
                If (Math.Abs(ae) + Math.Abs(atest1)) <= errxacc Then
                    discon = True
                    converg = True
                End If
            End If

            ' After 100 Newton passes, bisection brackets the position between ab and a bound. The
            ' bracket is [ab, CvB] when ab is closer to CvB than to Gsetold, otherwise [CvA, ab].
            ' Gsetold is zero on first entry and keeps its last value between passes.
            If (NIter > 100) Then
                If (Math.Abs(ab - CvB) < Math.Abs(ab - Gsetold)) Then
                    Gset = CvB
                    Gsetold = ab
                Else
                    Gset = ab
                    Gsetold = CvA
                End If
                Dim iter1 As Integer = 0
                Do
                    ab = Gsetold + (Gset - Gsetold) / 2

                    ' Each midpoint takes its flow from ValveFlowCalc for that Cv, so only the
                    ' force residual has to reach zero.
                    DelX = ValveFlowCalc(Ca, Cb, Cc, Cp, Conv1 + Conv2 * ab, ResRho, 0.0#) 'calc the delX for b
                    ae = DiskW * Math.Sin(ChVlvOrient * DegToRad) + Kspr * (ZeroForceLengthFt - ab) _
                    - (Ri * (DelX * Math.Abs(DelX))) / ((Conv1 + Conv2 * ab) ^ 2) _
                    - (M + FluidMasU + CalcMass * ResRho * Ast * Math.Abs(ab - DelXold)) * (ab - 2 * DelXold + DelXp) / (32.17404 * (DeltaTime ^ 2))

                    ' These penalty terms raise ae near CvA and lower it near CvB, keeping the
                    ' bisection inside the stops. For example, ab−CvA = 1e-6 adds
                    ' (1e-6/1.01e-6)^10 ≈ 0.905, while at 1e-4 the term is about 1e-20. Likewise
                    ' CvB−ab = 1e-4 subtracts about 0.905.
                    ae = ae + (10 ^ (-6) / (10 ^ (-8) + ab - CvA)) ^ 10
                    ae = ae - (10 ^ (-4) / (10 ^ (-6) + CvB - ab)) ^ 10

                    atest1 = Al * (DelX * Math.Abs(DelX)) / (Conv1 + Conv2 * ab) ^ 2 + Bl * DelX + Cdiff

                    ' Stops when the force balance holds or the half-width drops below 1e-14. The
                    ' result snaps to CvA when within 1e-5 of it, or to CvB when NearRealNumbers
                    ' judges it near. Setting both flags ends the outer loop; after 1000 halvings
                    ' without this, Newton resumes from the bisected ab.
                    If Math.Abs(ae) < Constant Or (Gset - Gsetold) / 2 < 1.0E-14 Then
                        converg = True
                        discon = True
                        If ab - CvA < 0.00001 Then ab = CvA
                        If NearRealNumbers(ab, CvB, 0.99999) Then ab = CvB
                        Exit Do
                    End If

                    ' A positive force residual moves the lower bound up to ab, otherwise the
                    ' upper bound moves down.
                    If ae > 0.0# Then
                        Gsetold = ab
                    Else
                        Gset = ab
                    End If

                    iter1 = iter1 + 1
                Loop While (iter1 <= 1000)
            End If

        Loop Until (discon And converg) Or NIter > MaxIter

        ChkValve = JctObj(JctIndex).JCheckValve
        ' The outer loop ends unconverged only after 1001 passes. A disk beyond 99% of CvB is then
        ' taken as at CvB; otherwise the solver error is set and the routine exits without
        ' updating the stored valve state.
        If NIter > MaxIter Then
            If ab > CvB * 0.99 Then
                ab = CvB
            Else
                TransientSolverError = SolverErrorEnum.CHKVLV_SWINGCHK_ITERATION_ERROR
                Exit Sub
            End If
        End If

        ' Positions at either stop map to the end-point Cvs. Between them, Cv comes from the line
        ' constants at the final position.
        If ab >= CvB Then
            ab = CvB
            ValveCv = 0.0#
        ElseIf ab <= CvA Then
            ab = CvA
            ValveCv = StartKp
        Else
            ChkValve.GetCvLengthLineConstants(JctIndex, ab, Conv1, Conv2)
            ValveCv = Conv2 * ab + Conv1
        End If

        ' Shifts the position history, so the previous position becomes OldXPos and the new one
        ' PrevXPos for the next step's second difference.
        With ChkValve
            .LastCv = ValveCv
            .LastKv = Cv_To_Kv(ValveCv)
            .OldXPos = DelXold
            .PrevXPos = ab
        End With

    End Sub

    ''' <summary>
    ''' Imposes a prescribed flow at a known-flow junction. It builds the flow for CurrentTime from
    ''' the control schedule and an optional sine, then applies it the way the active cavitation
    ''' model needs.
    ''' </summary>
    Private Sub FlowKnownCalc(ByRef jct As Integer, ByRef CurrentTime As Single)

        Dim JctFlow, JctFlowSolver, deltaFlow, Coeff As Double
        Dim CoefB As Double, CoefC As Double
        Dim Ca As Double, Cb As Double, Cc As Double, Cp As Double
        Dim result As Double
        Dim PipeNum1 As Integer, SecNum1 As Long

        With JctObj(jct).JFlowKnown
            '// Get the current jct flow.
            JctFlow = GetControlParameterValue(jct, CurrentTime, .SteadyFlow, .FlowType, -1, False, False, False, 1, 0.0!) * _
                .SlurryFlowMultiplier
            If .Periodic Then
                ' Adds A·sin(2πft). For example, amplitude 10, frequency 0.5 and t = 1.5 give
                ' sin(1.5π) = −1, so −10, which ChoppedSine turns into +10. The added part is
                ' scaled by SlurryFlowMultiplier like the base flow.
                deltaFlow = .AmplitudeSolver * Math.Sin(6.2831854 * .Frequency * CurrentTime)
                If .ChoppedSine Then deltaFlow = Math.Abs(deltaFlow)
                JctFlow = JctFlow + deltaFlow * .SlurryFlowMultiplier
            End If
            ' Keeps the previous step's flow before FlowSolver is overwritten at the end; DVCM
            ' vapor-volume updates take both old and new flows.
            JctFlowSolver = .FlowSolver
        End With

        If EmptyPipeConnectedToJct(jct, False, True) Then
            JctCalcEmptyPipe(jct, True, JctFlow)
        Else

            '// Implement the flow boundary condition.
            Select Case ActiveCavitationModel
                Case cavitationModelEnum.cavitationModelNone
                    UpdateData_KnownFlow(jct, JctFlow, False, 0, JctObj(jct).JFlowKnown.Resistance, False, False)

                Case cavitationModelEnum.cavitationModelDGCM
                    ' Under DGCM, the junction's pipe end section gets its pressure from
                    ' PressureCalcDGCM. Its coefficients come from characteristic constants, old
                    ' face flows, the section's VVSec and RTM values, PSI and the prescribed flow.
                    ' SubVpCheck then checks the result against the old pressure and vapor
                    ' pressure vp(1).
                    PipeNum1 = JctObj(jct).PipeIndex(1)
                    SecNum1 = GetPipeSectionAtEnd(jct, PipeNum1, -1)

                    Coeff = JctObj(jct).JFlowKnown.Resistance * JctFlow
                    With PipeObj(PipeNum1)

                        GetCharacteristicConstants(PipeNum1, SecNum1, PipeNum1, SecNum1,
                                                   Ca, Cb, Cc, Cp)

                        ' Position 0 fixes the upstream face at the prescribed flow and gets the
                        ' downstream face from MM. Otherwise the downstream face is fixed and the
                        ' upstream face comes from MP. Both receive Coeff = Resistance·JctFlow.
                        If JctObj(jct).JFlowKnown.Position = 0 Then

                            CoefB = (-Cp * DeltaTime * (-.FlowDnSecOld(SecNum1) + .FlowUpSecOld(SecNum1) + (.FlowDnSecOld(SecNum1) + JctFlow _
                                            - .FlowUpSecOld(SecNum1)) * PSI) + Cp * .rho * .VVSecNew(SecNum1) - DeltaTime * PSI * (Cb + .vp(1))) / (DeltaTime * PSI)

                            CoefC = (-Cp * .rho * .RTM(SecNum1) + Cb * DeltaTime * PSI * .vp(1) + Cp * (DeltaTime * (-.FlowDnSecOld(SecNum1) _
                                      + .FlowUpSecOld(SecNum1) + (.FlowDnSecOld(SecNum1) + JctFlow - .FlowUpSecOld(SecNum1)) * PSI) _
                                      - .rho * .VVSecNew(SecNum1)) * .vp(1)) / (DeltaTime * PSI)

                            result = PressureCalcDGCM(CoefB, CoefC, .vp(1))

                            SubVpCheck(result, .PStagSecOld(SecNum1), .vp(1), DeltaTime, jct, False)
                            .PStagSecNew(SecNum1) = result

                            .FlowUpSecNew(SecNum1) = JctFlow
                            .FlowDnSecNew(SecNum1) = MM(.PStagSecNew(SecNum1), PipeNum1, SecNum1, False, Coeff)

                        Else

                            CoefB = Cc * (.FlowDnSecOld(SecNum1) - .FlowUpSecOld(SecNum1) - Ca * PSI / Cc - .FlowDnSecOld(SecNum1) * PSI _
                                    + .rho * .VVSecOld(SecNum1, True) / DeltaTime + PSI * (.FlowUpSecOld(SecNum1) + JctFlow - .vp(1) / Cc)) / PSI

                            CoefC = Cc * (-(.rho * .RTM(SecNum1) / DeltaTime) + (.FlowUpSecOld(SecNum1) + .FlowDnSecOld(SecNum1) * (-1.0! + PSI) _
                                    + Ca * PSI / Cc - (.FlowUpSecOld(SecNum1) + JctFlow) * PSI - .rho * .VVSecOld(SecNum1, True) / DeltaTime) * .vp(1)) / PSI

                            result = PressureCalcDGCM(CoefB, CoefC, .vp(1))

                            SubVpCheck(result, .PStagSecOld(SecNum1), .vp(1), DeltaTime, jct, False)
                            .PStagSecNew(SecNum1) = result

                            .FlowDnSecNew(SecNum1) = JctFlow
                            .FlowUpSecNew(SecNum1) = MP(.PStagSecNew(SecNum1), PipeNum1, SecNum1, False, Coeff)

                        End If

                    End With
                    ' UpdateData_KnownFlow still runs after the DGCM node update, with the same
                    ' arguments as the no-cavitation case.
                    UpdateData_KnownFlow(jct, JctFlow, False, 0, _
                                        JctObj(jct).JFlowKnown.Resistance, _
                                        False, False)

                Case cavitationModelEnum.cavitationModelDVCM
                    ' Under DVCM without vapor, the known flow is applied first. If the junction
                    ' pressure then falls below vapor pressure, the junction switches to a
                    ' pressure boundary at vapor pressure and pins pipe flows to the prescribed
                    ' flow. Vapor volume is then tracked, with flow signs flipped when Position is
                    ' nonzero.
                    If Not VaporExistsAtJct(jct, 0, False) Then

                        UpdateData_KnownFlow(jct, JctFlow, True, 0, JctObj(jct).JFlowKnown.Resistance, False, False)
                        If JctObj(jct).TransientJctPressure < JctObj(jct).VaporPressure Then

                            result = JctObj(jct).VaporPressure
                            UpdateData_KnownPressure(jct, result, True, 0, True, False, False, 0.0#, 0.0#, 0.0#, 0.0#)
                            UpdateFlowsAtKnownFlowJct(jct, JctFlow, 0)
                            If JctObj(jct).JFlowKnown.Position = 0 Then

                                UpdateData_JctVaporVolumes(jct, JctFlowSolver, JctFlow, 0)

                            Else

                                UpdateData_JctVaporVolumes(jct, -JctFlowSolver, -JctFlow, 0)

                            End If
                        End If

                    Else

                        ' With vapor present, pressure is held at vapor pressure and the cavity
                        ' volume is updated from old and new flows. If the cavity is gone
                        ' afterwards, the known flow is reapplied with zero resistance. If
                        ' pressure is still below vapor pressure, every connected pipe end is set
                        ' to vapor pressure.
                        result = JctObj(jct).VaporPressure
                        UpdateData_KnownPressure(jct, result, False, 0, True, False, False, 0.0#, 0.0#, 0.0#, 0.0#)

                        UpdateFlowsAtKnownFlowJct(jct, JctFlow, 0)
                        If JctObj(jct).JFlowKnown.Position = 0 Then

                            UpdateData_JctVaporVolumes(jct, JctFlowSolver, JctFlow, 0)

                        Else

                            UpdateData_JctVaporVolumes(jct, -JctFlowSolver, -JctFlow, 0)

                        End If

                        If Not VaporExistsAtJct(jct, 0, True) Then

                            UpdateData_KnownFlow(jct, JctFlow, True, 0, 0.0!, False, False)
                            If JctObj(jct).TransientJctPressure < JctObj(jct).VaporPressure Then
                                SetJctPressure(jct, result)
                            End If

                        End If

                    End If

            End Select
        End If
        ' Stored so the next step's DVCM update sees this step's flow as the old one.
        JctObj(jct).JFlowKnown.FlowSolver = JctFlow
    End Sub

    ''' <summary>
    ''' Treats a dead end as a zero known flow with zero resistance. Under DGCM it delegates to
    ''' ClosedJctDGCMCalc. Under DVCM the vapor test uses static pressure at the pipe's junction
    ''' section.
    ''' </summary>
    Private Sub DeadEndCalc(ByRef jct As Integer)
        Dim JctFlow As Double = 0.0#
        Dim Pres1 As Double
        Dim PipeNum As Integer
        Dim SecNum As Long
        GetConnectingPipeSectionNums(jct, PipeNum, SecNum, 0, -1)

        Select Case ActiveCavitationModel
            Case cavitationModelEnum.cavitationModelNone
                UpdateData_KnownFlow(jct, JctFlow, False, 0, 0.0!, False, False)

            Case cavitationModelEnum.cavitationModelDGCM
                PipeNum = JctObj(jct).PipeIndex(1)
                ClosedJctDGCMCalc(jct, PipeNum)

            Case cavitationModelEnum.cavitationModelDVCM
                If Not VaporExistsAtJct(jct, 0, False) Then
                    UpdateData_KnownFlow(jct, JctFlow, False, 0, 0.0!, False, False)
                    If GetStaticPressure(PipeNum, SecNum, JctObj(jct).VaporPressure, False) < _
                        JctObj(jct).VaporPressure Then

                        Pres1 = JctObj(jct).VaporPressure
                        UpdateData_KnownPressure(jct, Pres1, True, 0, True, False, False, 0.0#, 0.0#, 0.0#, 0.0#)
                        UpdateFlowsAtKnownFlowJct(jct, JctFlow, 0)
                        UpdateData_JctVaporVolumes(jct, 0.0#, 0.0#, 0)

                    End If
                ElseIf ActiveCavitationModel = cavitationModelEnum.cavitationModelDVCM Then

                    Pres1 = JctObj(jct).VaporPressure
                    UpdateData_KnownPressure(jct, Pres1, False, 0, True, False, False, 0.0#, 0.0#, 0.0#, 0.0#)
                    UpdateFlowsAtKnownFlowJct(jct, JctFlow, 0)
                    UpdateData_JctVaporVolumes(jct, 0.0#, 0.0#, 0)

                    If Not VaporExistsAtJct(jct, 0, True) Then

                        UpdateData_KnownFlow(jct, JctFlow, False, 0, 0.0!, False, False)
                        If GetStaticPressure(PipeNum, SecNum, JctObj(jct).VaporPressure, False) < _
                            JctObj(jct).VaporPressure Then

                            Pres1 = JctObj(jct).VaporPressure
                            ' Vapor pressure is converted to stagnation pressure before it is
                            ' written to the pipe ends.
                            Pres1 = GetStagnationPressure(Pres1, PipeNum, SecNum)
                            SetJctPressure(jct, Pres1)

                        End If

                    End If

                End If
        End Select
    End Sub
    ''' <summary>
    ''' Writes a prescribed flow into the junction-side node of connected pipes.
    ''' </summary>
    Private Sub UpdateFlowsAtKnownFlowJct(ByRef jct As Integer, ByRef JctFlow As Double, _
                                           Optional ByRef Pipe As Integer = 0)
        Dim pipeLoc As Integer
        Dim SecNum As Long
        Dim startIndx As Integer
        Dim endIndx As Integer
        Dim i As Integer

        ' Pipe 0 means every connected pipe; otherwise only the connection slot that holds that
        ' pipe index.
        If Pipe = 0 Then
            startIndx = 1
            endIndx = JctObj(jct).NumberOfPipes
        Else
            startIndx = JctObj(jct).GetPipeConnectIndexFromPipeIndex(Pipe)
            endIndx = startIndx
        End If


        With JctObj(jct)


            For i = startIndx To endIndx

                pipeLoc = .PipeIndexSigned(i)

                ' With ModelCavitation only one face of the end node is set, so the node's two
                ' face flows may differ. Without it both faces get JctFlow.
                If pipeLoc > 0 Then
                    SecNum = PipeObj(pipeLoc).NSections
                    PipeObj(pipeLoc).FlowDnSecNew(SecNum) = JctFlow
                    If Not ModelCavitation Then PipeObj(pipeLoc).FlowUpSecNew(SecNum) = JctFlow
                Else
                    pipeLoc = Math.Abs(pipeLoc)
                    SecNum = 0
                    PipeObj(pipeLoc).FlowUpSecNew(SecNum) = JctFlow
                    If Not ModelCavitation Then PipeObj(pipeLoc).FlowDnSecNew(SecNum) = JctFlow
                End If

            Next

        End With

    End Sub

    ''' <summary>
    ''' Writes one stagnation pressure into the junction-side node of every connected pipe: the last
    ''' section for a positive signed index, section 0 for a negative one.
    ''' </summary>
    Private Sub SetJctPressure(ByRef jct As Integer, ByRef JctPressure As Double)
        Dim k As Integer
        Dim PipeNum As Integer
        Dim SecNum As Long

        For k = 1 To JctObj(jct).NumberOfPipes

            PipeNum = JctObj(jct).PipeIndexSigned(k)

            If PipeNum > 0 Then
                SecNum = PipeObj(PipeNum).NSections
            Else
                PipeNum = Math.Abs(PipeNum)
                SecNum = 0
            End If

            PipeObj(PipeNum).PStagSecNew(SecNum) = JctPressure

        Next k

    End Sub

    ''' <summary>
    ''' Sets the pressure at a branch from the flows of its connected pipes plus any external
    ''' boundary flow, then stores that boundary flow for the next step.
    ''' </summary>
    Private Sub BranchCalc(ByRef jct As Integer, ByRef CurrentTime As Single)
        Dim Under_Branch, SumFlow, Coeff, DeltaFlow As Double

        DeltaFlow = 0.0#
        Coeff = 0.0#

        With JctObj(jct)

            Select Case .JctType
                Case JunctionTypeEnum.Branch
                    With .JBranch
                        DeltaFlow = GetControlParameterValue(jct, CurrentTime, .SteadyFlow, .BoundaryFlowType, -1, False, False, False, 1, 0.0!)
                        ' Under DGCM at time zero Coeff takes this step's flow; otherwise it takes
                        ' last step's stored BoundaryFlowSolver. For non-branch junctions
                        ' DeltaFlow and Coeff stay zero.
                        If ActiveCavitationModel = cavitationModelEnum.cavitationModelDGCM _
                            And CurrentTime = 0.0# Then Coeff = DeltaFlow _
                        Else Coeff = .BoundaryFlowSolver
                    End With

            End Select

        End With

        If EmptyPipeConnectedToJct(jct, False, True) Then
            JctCalcEmptyPipe(jct, False, 0.0#)
        Else
            ' SumJct returns the combined term Under_Branch and the flow sum. Without cavitation,
            ' pressure = (SumFlow + DeltaFlow)/Under_Branch; for example, 50 and 10 over 2 give
            ' 30.
            SumJct(jct, Under_Branch, SumFlow)

            Select Case ActiveCavitationModel
                Case cavitationModelEnum.cavitationModelNone
                    UpdateData_KnownPressure(jct, (SumFlow + DeltaFlow) / Under_Branch, True, 0, False, False, False, 0.0#, 0.0#, 0.0#, 0.0#)

                Case cavitationModelEnum.cavitationModelDGCM
                    BranchVaporCalculations(jct, DeltaFlow, Coeff, SumFlow, Under_Branch, 0.0#)

                Case cavitationModelEnum.cavitationModelDVCM
                    BranchVaporCalculations(jct, DeltaFlow, Coeff, SumFlow, Under_Branch, 0.0#)

            End Select
        End If
        If JctObj(jct).JctType = JunctionTypeEnum.Branch Then
            JctObj(jct).JBranch.BoundaryFlowSolver = DeltaFlow
        End If

    End Sub

    ''' <summary>
    ''' Returns the loss coefficient for one connection slot: a branch picks K_In or K_Out by old
    ''' flow direction, a tee uses FindTeeLoss, and other junction types give 0.
    ''' </summary>
    Private Function GetKFromBranchOrTee(ByVal BranchPipeIndex As Integer, ByVal jct As Integer) As Single

        Dim SecNum As Long
        Dim myK As Single


        If JctObj(jct).JctType = JunctionTypeEnum.Branch Then

            With JctObj(jct)
                SecNum = GetPipeSectionAtEnd(jct, .PipeIndex(BranchPipeIndex), -1)
                ' Positive old flow picks K_Out at a last-section end but K_In at a section-0 end,
                ' so one direction relative to the junction maps to the same coefficient. Zero
                ' flow picks K_In and K_Out respectively.
                If .PipeIndexSigned(BranchPipeIndex) > 0 Then
                    If PipeObj(.PipeIndex(BranchPipeIndex)).FlowDnSecOld(SecNum) > 0 Then
                        myK = .JBranch.K_Out(BranchPipeIndex)
                    Else
                        myK = .JBranch.K_In(BranchPipeIndex)
                    End If
                Else
                    If PipeObj(.PipeIndex(BranchPipeIndex)).FlowUpSecOld(SecNum) > 0 Then
                        myK = .JBranch.K_In(BranchPipeIndex)
                    Else
                        myK = .JBranch.K_Out(BranchPipeIndex)
                    End If
                End If
            End With

        ElseIf JctObj(jct).JctType = JunctionTypeEnum.Tee Then
            myK = FindTeeLoss(jct, JctObj(jct).PipeIndex(BranchPipeIndex), -1, False)

        Else
            Return (0.0!)

        End If

        Return (myK)

    End Function

End Module

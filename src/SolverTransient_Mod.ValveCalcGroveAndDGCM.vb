' Computes flow through valve junctions during a transient time step, along with helpers used by
' those calculations. ValveCalcGrove iterates a relaxed flow estimate against an interpolated
' valve curve, applies the result through UpdateData_KnownFlow, then back-computes Cv. The DGCM
' path solves a two-equation Newton system for upstream pressure and valve pressure drop, using
' the void volumes at the two adjoining end sections. Both read old-time section values from the
' shared JctObj and PipeObj arrays, together with DeltaTime and PSI, and write new-time ones.
' GetPipeSectionAtEnd maps a junction connection to the pipe's first or last section, and
' dbgPrintData dumps one junction's section values to the clipboard.
Option Strict Off
Option Explicit On

Partial Module SolverTransient_Mod

#Region "Variables"


#End Region


#Region "Subroutines and Functions"

    ''' <summary>
    ''' Imbalances under 1e-6 in magnitude are zeroed. Because the argument is ByRef, the caller's
    ''' variable is cleared too.
    ''' </summary>
    Private Function BVCalc(ByRef VolOld As Double, ByRef rho As Single, ByRef OldFlowImbalance As Double) As Double  'Consistent with the C-1 term developed in Simpson's solution of the impulse momentum equation within any multiple junction.

        If Math.Abs(OldFlowImbalance) < 0.000001 Then
            OldFlowImbalance = 0.0
        End If

        ' Example: VolOld = 2, rho = 1000, DeltaTime = 0.01, PSI = 0.5 gives 2*1000/0.01/0.5 =
        ' 400000, plus (0.5/0.5)*imbalance. So with PSI = 0.5 the old imbalance is added unscaled.
        BVCalc = (VolOld * rho / DeltaTime / PSI) + ((1 - PSI) / PSI) * OldFlowImbalance 'NM3pt2 Changed 2012

    End Function


    ''' <summary>
    ''' Returns the section of Pipe that touches junction jct: NSections when the signed pipe index
    ''' is positive, 0 when it is not, and -1 when the pipe is not connected. A ConnectIndex in
    ''' 1..NumberOfPipes that matches Pipe narrows the search to that single connection.
    ''' </summary>
    Private Function GetPipeSectionAtEnd(ByRef jct As Integer, ByRef Pipe As Integer, Optional ByRef ConnectIndex As Integer = -1) As Long
        Dim Connection As Integer
        Dim ConnectionStart As Integer
        Dim ConnectionFinish As Integer
        ConnectionStart = 0
        ConnectionFinish = JctObj(jct).NumberOfPipes
        If (ConnectIndex >= 1 And ConnectIndex <= JctObj(jct).NumberOfPipes) Then
            If (JctObj(jct).PipeIndex(ConnectIndex) = Pipe) Then
                ConnectionStart = ConnectIndex
                ConnectionFinish = ConnectIndex
            End If
        End If
        ' An out-of-range or non-matching ConnectIndex leaves the start at 0 and falls back to a
        ' full scan. Example: pipes (3, 7) signed (3, -7), Pipe = 7, ConnectIndex = 1; index 1
        ' holds pipe 3, so the scan finds pipe 7 at connection 2 and returns 0.
        If (ConnectionStart = 0) Then
            ConnectionStart = 1
            ConnectionFinish = JctObj(jct).NumberOfPipes
        End If
        With JctObj(jct)
            For Connection = ConnectionStart To ConnectionFinish
                If Pipe = .PipeIndex(Connection) Then
                    If .PipeIndexSigned(Connection) > 0 Then
                        GetPipeSectionAtEnd = PipeObj(Pipe).NSections
                        Exit Function
                    Else
                        GetPipeSectionAtEnd = 0
                        Exit Function
                    End If
                End If
            Next Connection
        End With
        GetPipeSectionAtEnd = -1
    End Function


    ''' <summary>
    ''' Fixed-point iteration: each pass linearises the valve curve around the current drop and
    ''' solves for a new flow from the lines cp1 - BP1*m and CM2 + BM2*m. It then relaxes toward
    ''' that flow. mDotValve is both the starting guess and the result, and Cv is recomputed from
    ''' the final flow.
    ''' </summary>
    Private Sub ValveCalcGrove(ByRef jct As Integer, ByRef cp1 As Double, ByRef CM2 As Double, ByRef BP1 As Double, ByRef BM2 As Double,
                                    ByRef CrackPressureDP As Single, ByRef ValveClosed As Boolean, ByRef BackPressure As Double, ByRef Cv As Single, ByRef mDotValve As Double)

        Dim One As Double 'guess at mDotValve
        Dim zero1 As Double
        Dim zero2 As Double
        Dim deltaP As Double
        Dim DeltaPOZ1 As Single
        Dim DeltaMDot As Single
        Dim DeltaMDotSum As Single
        Dim Clow As Single
        Dim Cu As Single
        Dim m As Single
        Dim n As Single
        Dim IterationLimit As Long
        Dim IterationCount As Long
        Dim PrevDeltaP As Double
        Dim ValveRelax As Single 'relaxation allows the characteristic of the valve to dominate the timing of the movement of the liquid mass at the valve.

        'Valve relaxation factor, default is 0.5
        If ComponentData.TransientControl.ReliefValveRelax > 0 And ComponentData.TransientControl.ReliefValveRelax <= 1 Then
            ValveRelax = ComponentData.TransientControl.ReliefValveRelax
        Else
            ValveRelax = 0.5
        End If

        ' DeltaMDotSum is the tolerance on the relative change in pressure drop, and DeltaMDot is
        ' the offset between the two curve sample points.
        DeltaPOZ1 = 1
        DeltaMDotSum = 0.00001
        IterationCount = 0
        IterationLimit = 1000
        DeltaMDot = 0.01

        Dim Pipe1 As Integer
        Dim Sec1 As Long
        Dim Pipe2 As Integer
        Dim Sec2 As Long

        GetConnectingPipeSectionNums(jct, Pipe1, Sec1, Pipe2, Sec2)

        ' A closed valve, or a drop below the cracking pressure, fixes the flow at zero and
        ' returns before the curve is read.
        If (cp1 - CM2 < CrackPressureDP) Or ValveClosed Then
            'The valve is closed or the pressure is less than the cracking press
            mDotValve = 0
            Cv = 0 'Added for spray valve normal valve opening
            UpdateData_KnownFlow(jct, mDotValve, False, 0, 0, False, False)
            Exit Sub
        End If


        Dim cvIndex1 As Single
        Dim cvIndex2 As Single

        With JctObj(jct).TransientData1
            cvIndex1 = .FirstValidSolverXValue(1)
            cvIndex2 = .LastValidSolverXValue(1)
        End With

        ' Starting at -1 means the first pass's relative change is measured against -1, so that
        ' pass almost never ends the loop.
        deltaP = -1
        Do While Not (DeltaPOZ1 < DeltaMDotSum Or IterationCount > IterationLimit)
            IterationCount = IterationCount + 1

            One = mDotValve

            ' zero1 is the drop left after both characteristic losses. It is clamped up to the
            ' first valid curve x so interpolation stays on the curve.
            zero1 = cp1 - BP1 * mDotValve - CM2 - BM2 * mDotValve
            If zero1 < cvIndex1 Then
                zero1 = cvIndex1
            End If

            zero2 = zero1 + DeltaMDot
            ' When zero1 is so large that adding the offset leaves it unchanged, the offset
            ' becomes 0.1% of zero1 and stays so for later passes. For example, zero1 = 1e15 gives
            ' an offset of 1e12.
            If zero1 = zero2 Then
                DeltaMDot = zero1 * 0.001
                zero2 = zero1 + DeltaMDot
            End If
            ' If the upper sample would pass the last valid x, the second sample is taken below
            ' zero1 instead.
            If zero1 < cvIndex2 And zero2 > cvIndex2 Then
                zero2 = zero1 - DeltaMDot
            End If

            Clow = JctObj(jct).TransientData1.GetInterpolatedValueSolverUnits(zero1, 1, False, 0, False, False, False)
            Cu = JctObj(jct).TransientData1.GetInterpolatedValueSolverUnits(zero2, 1, False, 0, False, False, False)
            ' The two samples define a straight line. Its coefficients are scaled by rho^1.5 and
            ' the same constant pair used to convert back to Cv after the loop.
            CommonNumbers.GetStraightLineEqn(CSng(zero1), Clow, CSng(zero2), Cu, n, m)
            m = m * JctObj(jct).rho ^ 1.5 * 0.0022280100000000003 / 7.897784499465657
            n = n * JctObj(jct).rho ^ 1.5 * 0.0022280100000000003 / 7.897784499465657

            PrevDeltaP = deltaP
            deltaP = cp1 - CM2 - BP1 * mDotValve - BM2 * mDotValve
            ' The formulas treat the line as C = m + n*x with flow = C*sqrt(drop). With n = 0 the
            ' drop is (mDot/m)^2; otherwise the x giving the current flow is (mDot/sqrt(deltaP) -
            ' m)/n. The result is subtracted from cp1 - CM2 and divided by BP1 + BM2.
            If n = 0 Then
                mDotValve = (cp1 - CM2 - (mDotValve / m) ^ 2) / (BP1 + BM2)  '(S1 + S3) 
            Else
                If deltaP > 0 Then
                    mDotValve = (cp1 - CM2 - (mDotValve / deltaP ^ 0.5 - m) / n) / (BP1 + BM2)  '(S1 + S3)
                Else
                    mDotValve = 0
                End If
            End If

            ' Under-relaxation: a previous flow of 10, a new flow of 14 and a factor of 0.5 give
            ' 12.
            mDotValve = One + ValveRelax * (mDotValve - One)

            ' Convergence is the relative change in drop between passes, falling back to the
            ' absolute change when the drop is exactly zero.
            If deltaP <> 0 Then
                DeltaPOZ1 = Math.Abs((deltaP - PrevDeltaP) / deltaP)
            Else
                DeltaPOZ1 = Math.Abs(deltaP - PrevDeltaP)
            End If

        Loop

        ' The error is raised only when the limit was hit and the change still exceeds ten times
        ' the tolerance, so a limit-reached run with change under 1e-4 is accepted. On the error
        ' path no flow is applied and Cv keeps its incoming value.
        If IterationCount > IterationLimit And DeltaPOZ1 > DeltaMDotSum * 10 Then
            SolveMod.TransientSolverError = SolveMod.SolverErrorEnum.VALVE_ITERATION_ERROR
        Else

            UpdateData_KnownFlow(jct, mDotValve, False, 0, 0, False, False)

            ' Below vapour pressure at the junction, the end sections' new stagnation pressures
            ' are reset from each pipe's vp(1).
            If (PressureLowerThanVaporPresAtJct(jct, 0)) Then
                With PipeObj(Pipe1)
                    .PStagSecNew(Sec1) = GetStagnationPressure(.vp(1), Pipe1, Sec1)
                End With
                If Pipe2 <> 0 Then
                    With PipeObj(Pipe2)
                        .PStagSecNew(Sec2) = GetStagnationPressure(.vp(1), Pipe2, Sec2)
                    End With
                End If
            End If

            ' Cv comes from the final flow and the stagnation pressure difference across the
            ' valve. BackPressure is the downstream side when there is no second pipe.
            If mDotValve > 0 Then
                If Pipe2 <> 0 Then
                    zero1 = PipeObj(Pipe1).PStagSecNew(Sec1) - PipeObj(Pipe2).PStagSecNew(Sec2)
                Else
                    zero1 = PipeObj(Pipe1).PStagSecNew(Sec1) - BackPressure
                End If
                Cv = (mDotValve * 7.897784499465657 / (0.0022280100000000003 * JctObj(jct).rho ^ 1.5 * zero1 ^ 0.5)) 'Cv = m/ SQRT(DP) -  Pipe1 -- value at jct 
            Else
                Cv = 0 'Added for spray valve normal valve opening
            End If
        End If
    End Sub

    ''' <summary>
    ''' Builds a tab-separated table for junction 6 and replaces the clipboard text with it. For
    ''' each connected pipe it lists old and new pressure, flows at the end section and its
    ''' neighbour, and VVSecOld/VVSecNew, then each connection's resistance.
    ''' </summary>
    Private Sub dbgPrintData(ByVal CurrentTime As Single, Optional ByVal PrintDebug As Boolean = False, Optional ByVal CreateFile As Boolean = False)

        Dim Connect As Integer
        Dim LastSec, SecOneUp As Long
        Dim Pipe As Integer
        Dim JCTToDebug As Integer
        Dim s As String

        JCTToDebug = 6

        s = "Time=" & vbTab & CurrentTime & vbCrLf

        s = s & "Pipe#"
        s = s & vbTab & "PSecOld"
        s = s & vbTab & "PSecNew"
        s = s & vbTab & "FlowSecOld End"
        s = s & vbTab & "FlowSecNew End"
        s = s & vbTab & "FlowSecOld +1"
        s = s & vbTab & "FlowSecNew +1"
        s = s & vbTab & "VVSecOld"
        s = s & vbTab & "VVSecNew"

        s = s & vbCrLf

        With JctObj(JCTToDebug)
            For Connect = 1 To .NumberOfPipes
                Pipe = .PipeIndex(Connect)
                ' A positive signed index puts the last section at the junction, with the
                ' neighbour one section inward; otherwise sections 0 and 1 are used. Upstream
                ' flows are listed for section 0, downstream flows for the last section.
                If .PipeIndexSigned(Connect) > 0 Then
                    LastSec = PipeObj(Pipe).NSections
                    SecOneUp = LastSec - 1
                Else
                    LastSec = 0
                    SecOneUp = 1
                End If
                With PipeObj(Pipe)
                    s = s & .Number
                    s = s & vbTab & .PStagSecOld(LastSec)
                    s = s & vbTab & .PStagSecNew(LastSec)
                    If (LastSec = 0) Then
                        s = s & vbTab & .FlowUpSecOld(LastSec)
                        s = s & vbTab & .FlowUpSecNew(LastSec)
                        s = s & vbTab & .FlowUpSecOld(SecOneUp)
                        s = s & vbTab & .FlowUpSecNew(SecOneUp)
                    Else
                        s = s & vbTab & .FlowDnSecOld(LastSec)
                        s = s & vbTab & .FlowDnSecNew(LastSec)
                        s = s & vbTab & .FlowDnSecOld(SecOneUp)
                        s = s & vbTab & .FlowDnSecNew(SecOneUp)
                    End If
                    s = s & vbTab & .VVSecOld(LastSec, True)
                    s = s & vbTab & .VVSecNew(LastSec)

                End With
                s = s & vbCrLf
            Next Connect
        End With

        s = s & vbCrLf
        s = s & "Jct#"
        s = s & vbTab & "R1"
        s = s & vbTab & "R2"
        s = s & vbTab & "R3"
        s = s & vbCrLf

        With JctObj(JCTToDebug)
            s = s & .Number
            For Connect = 1 To JctObj(JCTToDebug).NumberOfPipes
                s = s & vbTab & .JTeeWye.Resistance(Connect)
            Next Connect
        End With
        Clipboard.Clear()
        Clipboard.SetText(s)
    End Sub

    ''' <summary>
    ''' Forwards every argument unchanged to ValveCalcDGCM_Version2b, so ValveCalcDGCM_Version2
    ''' below is not reached through this entry point.
    ''' </summary>
    Private Sub ValveCalcDGCM(ByVal jct As Integer, ByVal Cv As Single, ByRef mDotValve As Double, Optional ByVal BackPressure As Double = 0.0#, Optional ByRef DpHydro As Double = 0.0#, Optional ByVal isReliefValve As Boolean = False)

        ValveCalcDGCM_Version2b(jct, Cv, mDotValve, BackPressure, DpHydro, isReliefValve)

        Exit Sub

    End Sub

    ''' <summary>
    ''' Solves a two-pipe valve under the DGCM model for P1, the upstream end pressure, and DP, the
    ''' drop across the valve. It uses damped Newton steps and keeps the best point seen. Negative
    ''' Cv, near-zero Cv and single-pipe junctions are handed to other routines first.
    ''' </summary>
    Private Sub ValveCalcDGCM_Version2(ByVal jct As Integer, ByVal Cv As Single, ByRef mDotValve As Double, Optional ByVal BackPressure As Double = 0.0#, Optional ByRef DpHydro As Double = 0.0#, Optional ByVal isReliefValve As Boolean = False)

        Dim Pipe1, Pipe2 As Integer
        Dim Sec1, Sec2 As Long
        Dim Cp1, Bp1, Cm2, Bm2 As Double
        Dim Density, TimeStep As Double
        Dim V1Old, V2Old As Double
        Dim b5, m5, a5, e5, c5 As Double
        Dim FlowDn2Old, FlowDnNew, FlowUp1Old, FlowUpNew, FlowDn1Old As Double
        Dim P1, DP, P2 As Double
        Dim SignStar As Double
        Dim ErrorRequired As Double
        Dim ConvergenceCriteria As Double
        Dim jj As Integer
        Dim IterCount As Double
        Dim Iterations As Integer
        Dim Fa, FPa, OneHalf, Fb, FPb, FPbDP As Double
        Dim StepP1, StepDP As Double
        Dim GrowthFactor As Double
        Dim JQuit, ErrorOnOff As Boolean
        Dim mDotLossless, mDotPrimeOne As Double
        Dim BestP1, BestDP, BestError, ForceConverge As Double
        Dim NumberOfIterations, StallLimit As Double

        'skip the section if the cavitation model is not DGCM
        If ActiveCavitationModel <> GlobalDeclarations.cavitationModelEnum.cavitationModelDGCM Then Exit Sub

        Call GetConnectingPipeSectionNums(jct, Pipe1, Sec1, Pipe2, Sec2)
        Call GetCharacteristicConstants(Pipe1, Sec1, Pipe2, Sec2, Cp1, Cm2, Bp1, Bm2)

        ' The negative test runs before the small-Cv test, so any negative Cv takes the lossless
        ' path rather than the closed one.
        If Cv < 0 Then
            Call JctCalcLosslessDGCM(jct, False, mDotValve)
            Exit Sub
        End If

        'special case for very small valve opening.
        If Cv < 1.0E-09 Or Single.IsNaN(Cv) Then
            mDotValve = 0
            If JctObj(jct).NumberOfPipes = 1 Then
                Call ClosedJctDGCMCalc(jct, Pipe1)
            Else
                Call ClosedJctDGCMCalc(jct, Pipe1)
                Call ClosedJctDGCMCalc(jct, Pipe2)
            End If
            Exit Sub
        End If

        'deal with single branch junction
        If JctObj(jct).NumberOfPipes = 1 Then
            Call ValveCalcDGCM_Exit(jct, Cv, mDotValve, BackPressure, 0.0#)
            Exit Sub
        End If

        JQuit = False
        ConvergenceCriteria = 100.0#

        jj = 5
        GrowthFactor = 1.0#

        Density = JctObj(jct).rho
        TimeStep = DeltaTime

        StallLimit = 500.0#
        BestError = 1000.0#

        ' The ValveFlowCalc estimate sets provisional interior pressures on both characteristic
        ' lines before the lossless junction call.
        mDotPrimeOne = ValveFlowCalc(Cp1, Cm2, Bp1, Bm2, Cv, Density, DpHydro)

        PipeObj(Pipe1).PInteriorNew(Sec1) = Cp1 - Bp1 * mDotPrimeOne
        PipeObj(Pipe2).PInteriorNew(Sec2) = Cm2 + Bm2 * mDotPrimeOne

        Call JctCalcLosslessDGCM(jct, True, mDotLossless)

        ' Tolerance is 1e-4 for relief valves, 1e-6 for pressure valve type H and 1e-8 otherwise.
        ' A relief valve entering with negative flow returns -1 without solving.
        If isReliefValve Then
            ErrorRequired = 0.0001
            If mDotValve < 0 Then
                mDotValve = -1
                Exit Sub
            End If
        ElseIf JctObj(jct).JctType = GlobalDeclarations.JctTypeEnum.JctTypePressureValveH Then
            ErrorRequired = 0.000001
            ErrorOnOff = True
        Else
            ErrorRequired = 0.00000001
        End If

        'Begin the search over the number of iterations
        For Iterations = 0 To jj
            Select Case Iterations
                Case 1
                    GrowthFactor = 0.5
                    ConvergenceCriteria = 1000.0#
                Case 2
                    GrowthFactor = 0.1
                    ConvergenceCriteria = 1000.0#
                Case 3
                    GrowthFactor = 0.05
                    ConvergenceCriteria = 5000.0#
                Case 4
                    GrowthFactor = 0.01
                    ConvergenceCriteria = 20000.0#
                Case 5
                    GrowthFactor = 0.001
                    ConvergenceCriteria = 1000000.0#
                    StallLimit = 200.0#
            End Select
            NumberOfIterations = 0.0#

            With PipeObj(Pipe1)
                FlowUp1Old = .FlowUpSecOld(Sec1)
                FlowDn1Old = .FlowDnSecOld(Sec1)
                V1Old = .VVSecOld(Sec1, True)
                If BestP1 = 0 Then
                    P1 = .PStagSecOld(Sec1)
                Else
                    P1 = BestP1
                End If
            End With

            With PipeObj(Pipe2)
                FlowDn2Old = .FlowDnSecOld(Sec2)
                V2Old = .VVSecOld(Sec2, True)
                If BestDP = 0 Then
                    DP = P1 - .PStagSecOld(Sec2)
                Else
                    DP = BestDP
                End If
            End With

            ' m5*SignStar equals PSI*TimeStep*mDotValve/Density, since sqrt(62.375/Density) =
            ' sqrt(Density*62.375)/Density. a5*P1 plus the Cp1 part of b5 equals
            ' -PSI*TimeStep*(Cp1 - P1)/(Bp1*Density). So Fa is the old volume plus PSI-weighted
            ' new and old flow differences, minus RTM/(P1 - vp); Fb does the same for pipe 2 at P1
            ' - DP.
            b5 = (1 - PSI) * TimeStep * (FlowDn1Old - FlowUp1Old) / Density + V1Old - PSI * TimeStep * Cp1 / (Density * Bp1)
            m5 = PSI * TimeStep * 0.0022280100000000003 * Cv * CommonNumbers.Sqrt(62.375 / Density)
            a5 = PSI * TimeStep / (Bp1 * Density)
            e5 = (1 - PSI) * (FlowDn2Old - FlowDn1Old) * TimeStep / Density + V2Old - TimeStep * PSI * Cm2 / (Density * Bm2)
            c5 = TimeStep * PSI / (Density * Bm2)

            For IterCount = 1 To ConvergenceCriteria
                JQuit = False
                NumberOfIterations = NumberOfIterations + 1.0#

                ' SignStar is sign(DP)*sqrt(|DP|), so the valve flow reverses with DP.
                SignStar = CommonNumbers.Sqrt(Math.Abs(DP)) * Math.Abs(DP) / DP

                With PipeObj(Pipe1)
                    ' FPa is dFa/dP1, OneHalf serves as dFa/dDP, and FPbDP serves as dFb/dDP. Both
                    ' DP derivatives are zero when SignStar is zero.
                    Fa = m5 * SignStar + a5 * P1 + b5 - .RTM(Sec1) / (P1 - .vp(1))
                    FPa = a5 + .RTM(Sec1) / (.vp(1) - P1) ^ 2.0#

                    If SignStar <> 0 Then
                        OneHalf = m5 / (2.0# * SignStar)
                    Else
                        OneHalf = 0.0
                    End If
                End With

                With PipeObj(Pipe2)
                    Fb = c5 * (P1 - DP) - m5 * SignStar + e5 - .RTM(Sec2) / (P1 - DP - .vp(1))
                    FPb = c5 + .RTM(Sec2) / (DP - P1 + .vp(1)) ^ 2.0#

                    If SignStar <> 0 Then
                        FPbDP = -c5 - m5 / (2.0# * SignStar) - .RTM(Sec2) / (DP - P1 + .vp(1)) ^ 2.0#
                    Else
                        FPbDP = 0.0
                    End If
                End With

                ' A point is kept only if it lowers |Fa| + |Fb| with both end pressures above
                ' vapour pressure, which also resets the stall counter. Values above 1e10 abandon
                ' the current pass.
                If Math.Abs(Fa) + Math.Abs(Fb) < BestError And P1 > PipeObj(Pipe1).vp(1) And P1 - DP > PipeObj(Pipe2).vp(1) Then
                    BestP1 = P1
                    BestDP = DP
                    BestError = Math.Abs(Fa) + Math.Abs(Fb)
                    NumberOfIterations = 0.0
                ElseIf Math.Abs(Fa) + Math.Abs(Fb) > 10000000000.0 Or P1 > 10000000000.0 Or DP > 10000000000.0 Then
                    Exit For
                End If

                ' After StallLimit iterations without improvement, setting the counter to its cap
                ' ends the inner loop once this step is taken.
                If NumberOfIterations > StallLimit Then
                    IterCount = ConvergenceCriteria
                End If

                ' Newton step for the 2x2 system in P1 and DP, solved by Cramer's rule.
                StepP1 = (Fb * OneHalf - Fa * FPbDP) / (FPa * FPbDP - OneHalf * FPb)
                StepDP = (Fb * FPa - Fa * FPb) / (OneHalf * FPb - FPa * FPbDP)

                ' And binds tighter than Or, so ForceConverge > 0 alone passes this first test.
                ' Acceptance still needs small residuals, pressures above vapour pressure and
                ' positive VVSecNew at both sections.
                If Math.Abs(StepP1) / Math.Abs(P1) < ErrorRequired And Math.Abs(StepDP) / Math.Abs(DP) < ErrorRequired Or ForceConverge > 0 Then
                    If Math.Abs(Fa) < ErrorRequired And Math.Abs(Fb) < ErrorRequired Then
                        If P1 > PipeObj(Pipe1).vp(1) And P1 - DP > PipeObj(Pipe2).vp(1) And (PipeObj(Pipe1).VVSecNew(Sec1) > 0 And PipeObj(Pipe2).VVSecNew(Sec2) > 0) Then
                            JQuit = True
                            Exit For
                        End If
                    End If
                End If

                P1 = P1 + StepP1 * GrowthFactor
                DP = DP + StepDP * GrowthFactor

            Next IterCount

            If JQuit Then
                Exit For
            End If

        Next Iterations

        ' Results come from the best point rather than the last iterate, so a pass that diverged
        ' leaves the earlier best values in place.
        P2 = BestP1 - BestDP

        SubVpCheck(BestP1, PipeObj(Pipe1).PStagSecOld(Sec1), PipeObj(Pipe1).vp(1), DeltaTime, jct, False)
        SubVpCheck(P2, PipeObj(Pipe2).PStagSecOld(Sec2), PipeObj(Pipe2).vp(1), DeltaTime, jct, False)

        ' End flows follow from the characteristic lines at the solved pressures. The valve flow
        ' becomes pipe 1's downstream flow and pipe 2's upstream flow.
        FlowUpNew = (Cp1 - BestP1) / Bp1
        FlowDnNew = (P2 - Cm2) / Bm2

        SignStar = CommonNumbers.Sqrt(Math.Abs(BestDP)) * Math.Abs(BestDP) / BestDP
        mDotValve = 0.0022280100000000003 * Cv * CommonNumbers.Sqrt(JctObj(jct).rho * 62.375) * SignStar

        With PipeObj(Pipe1)
            .PStagSecNew(Sec1) = BestP1
            .FlowUpSecNew(Sec1) = FlowUpNew
            .FlowDnSecNew(Sec1) = mDotValve
        End With

        With PipeObj(Pipe2)
            .PStagSecNew(Sec2) = P2
            .FlowUpSecNew(Sec2) = mDotValve
            .FlowDnSecNew(Sec2) = FlowDnNew
        End With

        ' Void volumes are updated only after the new pressures and flows are stored.
        Call UpdateVV_DGCM(jct)

    End Sub

#End Region


End Module

' Two versions of the transient valve calculation for the discrete gas cavity model. Each picks a
' lossless, closed, dead-ended or two-pipe path from the valve coefficient and the pipe count. For
' two pipes, both solve together for the upstream section pressure and the pressure drop across
' the valve, using a two-equation Newton scheme built on the sections' characteristic constants
' and previous-step values. Version2b guards Newton with a golden-ratio flow bracket, checked
' through known-flow and known-pressure valve calls, and may retry with the flow reversed;
' Version3 repeats Newton in passes with shrinking relaxation and keeps the best point. Both end
' by writing new pressures and flows into the two sections and calling UpdateVV_DGCM.
Option Compare Text
Option Strict Off
Option Explicit On

Partial Module SolverTransient_Mod

#Region "Jct Calculations "
    'These methods are associated with the junctions of the conduit network.
    '
    Private Sub ValveCalcDGCM_Version2b(ByVal jct As Integer, ByVal Cv As Single, ByRef mDotValve As Double, _
         Optional ByVal BackPressure As Double = 0, Optional ByRef DpHydro As Double = 0, Optional ByVal isReliefValve As Boolean = False)

        ' Only the DGCM cavitation model is handled here; for any other model the routine returns
        ' without touching mDotValve or the pipe arrays.
        If ActiveCavitationModel <> cavitationModelEnum.cavitationModelDGCM Then Exit Sub

        'GetConnectingPipeSectionNums
        Dim up As Integer
        Dim dn As Integer
        Dim secUp As Long
        Dim secDn As Long
        ' Fills up/dn with the upstream and downstream pipe indices and secUp/secDn with the
        ' sections that meet this junction; every later read and write goes through these four
        ' values.
        GetConnectingPipeSectionNums(jct, up, secUp, dn, secDn)

        'GetCharacteristicConstants
        Dim RTMup As Double
        Dim RTMdn As Double
        Dim vpUp As Double
        Dim vpDn As Double
        ' These constants define the compatibility lines used throughout: upstream P = RTMup -
        ' RTMdn*m and downstream P = vpUp + vpDn*m, which is how mDotUp and mDotDn are recovered
        ' at the end.
        GetCharacteristicConstants(up, secUp, dn, secDn, RTMup, vpUp, RTMdn, vpDn)

        Dim rho As Double
        Dim DT As Double
        Dim QUp As Double
        Dim QDown As Double
        Dim QDownDn As Double
        Dim VoldUp As Double
        Dim VOldDn As Double
        Dim PoldUp As Double
        Dim PDn As Double
        Dim PUpKnown As Double
        Dim dpFraction As Double
        Dim deltaP As Double
        Dim deltaPModified As Double
        Dim Q11 As Double
        Dim Q21 As Double
        Dim Q31 As Double
        Dim Q12 As Double
        Dim Q32 As Double
        Dim RHSup As Double
        Dim RHSdn As Double
        Dim dUp1 As Double
        Dim dUp2 As Double
        Dim dDn1 As Double
        Dim dDn2 As Double
        Dim dPcalc As Double
        Dim dQcalc As Double
        Dim mDotUp As Double
        Dim mDotDn As Double
        Dim mDotLossless As Double
        Dim mDotQuasi As Double
        Dim mDotKnownP As Double
        Dim mDotTrial As Double
        Dim mDotLow As Double
        Dim mDotHigh As Double
        Dim mDotRange As Double
        Dim goldenFactor As Double
        Dim CvTrial As Double
        Dim CvTrialVp As Double
        Dim rhsSumSaved As Double
        Dim PoldUpSaved As Double
        Dim PDnSaved As Double
        Dim dpSaved As Double
        Dim eps As Double
        Dim tolRHSSum As Object
        Dim loopMax As Double
        Dim iter As Double
        Dim flowDir As Integer
        Dim converged As Boolean
        Dim useBisection As Boolean
        Dim vHigh As Boolean

        ' Branch order matters: a NaN Cv fails both Cv < 0 and Cv < 1.0E-9, so the explicit IsNaN
        ' test is what sends it to the closed-valve case rather than the main solve. A negative Cv
        ' is the lossless flag.
        If Cv < 0 Then 'This block deals with the special case of the lossless valve
            JctCalcLosslessDGCM(jct, False, mDotValve)
        ElseIf Cv < 1.0E-9 Or Single.IsNaN(Cv) Then 'This block deals with a closed valve

            mDotValve = 0

            ' With one pipe only the upstream side exists, so only that section is closed off;
            ' otherwise both connecting sections are handled as closed ends.
            If JctObj(jct).NumberOfPipes = 1 Then 'The closed dead-ended valve is a special case

                ClosedJctDGCMCalc(jct, up)

            Else

                'treat as a closed junction
                ClosedJctDGCMCalc(jct, up)
                ClosedJctDGCMCalc(jct, dn)

            End If

        ElseIf JctObj(jct).NumberOfPipes = 1 Then 'Calls the special calculation for valves that are the final element in a conduit network

            ' A single-pipe valve discharges against BackPressure, so the two-section solve below
            ' does not apply.
            ValveCalcDGCM_Exit(jct, Cv, mDotValve, BackPressure, 0)

        Else 'This block is the main calculation

            Dim vpCheckDone As Boolean
            Dim pVapor As Double
            Dim reversed As Boolean
            Dim lowFlowTried As Boolean

            ' The lossless flow is used only to size the flow bracket and to compare its sign with
            ' the quasi-steady flow when deciding on a reversed retry.
            JctCalcLosslessDGCM(jct, True, mDotLossless)
            ' mDotQuasi fixes the initial flow direction and is the direction restored if the
            ' reversed retry is rejected.
            mDotQuasi = ValveFlowCalc(RTMup, vpUp, RTMdn, vpDn, Cv, JctObj(jct).rho, DpHydro)

            'compute pressures for the quasi-steady flow
            PipeObj(up).PInteriorNew(secUp) = PP(mDotQuasi, up, secUp)
            ' Interior pressures at both valve faces are preset from the quasi-steady flow before
            ' the transient search.
            PipeObj(dn).PInteriorNew(secDn) = PM(mDotQuasi, dn, secDn)

            eps = 0.00000001
            tolRHSSum = 0.00001
            ' flowDir carries the direction; in this version dpFraction is kept as a non-negative
            ' magnitude and the direction is applied through flowDir.
            flowDir = CommonNumbers.Sign(mDotQuasi, True)
            reversed = False

            ' Runs at most twice: once in the quasi-steady direction and, if the bracketed search
            ' ends unresolved, once more with flowDir reversed; the second pass exits on every
            ' path.
            Do
                converged = False
                vpCheckDone = False
                lowFlowTried = False
                ' Each pass resets the convergence, vapour-check and low-flow flags and rebuilds
                ' the bracket, so the reversed attempt starts its search afresh.
                loopMax = 1000

                rho = JctObj(jct).rho
                DT = DeltaTime

                'get values from previous time step
                With PipeObj(up)
                    QUp = .FlowUpSecOld(secUp)
                    QDown = .FlowDnSecOld(secUp)
                    VoldUp = .VVSecOld(secUp, True)
                    PoldUp = .PStagSecOld(secUp)
                End With
                With PipeObj(dn)
                    QDownDn = .FlowDnSecOld(secDn)
                    VOldDn = .VVSecOld(secDn, True)
                    ' dpFraction starts as the magnitude of the previous-step drop, upstream old
                    ' stagnation pressure minus downstream old stagnation pressure plus DpHydro.
                    dpFraction = Math.Abs(PoldUp - (.PStagSecOld(secDn) + DpHydro))
                End With

                'set up variable group
                Q11 = (1 - PSI) * DT * (QDown - QUp) / rho + VoldUp - PSI * DT * RTMup / (rho * RTMdn)
                Q21 = PSI * DT * 0.0022280100000000003 * Cv * CommonNumbers.Sqrt(62.375 / rho)
                Q31 = PSI * DT / (RTMdn * rho)
                ' Downstream counterpart: Q32*Pdn with the vpUp/vpDn term gives PSI*DT*mDotDn/rho,
                ' and the old inflow to the downstream section is taken as QDown, the upstream
                ' section's old outflow.
                Q12 = (1 - PSI) * (QDownDn - QDown) * DT / rho + VOldDn - DT * PSI * vpUp / (rho * vpDn)
                Q32 = DT * PSI / (rho * vpDn)

                'bracket for the flow search
                mDotLow = 0
                ' Bracket on the flow magnitude runs from zero to ten times the lossless flow,
                ' never below 10. A lossless flow of 0.4 gives 4, raised to 10; a lossless flow of
                ' 3 gives 30.
                mDotHigh = Math.Abs(mDotLossless * 10)
                If mDotHigh < 10 Then
                    mDotHigh = 10
                End If
                mDotRange = mDotHigh - mDotLow
                goldenFactor = 1.62
                ' Dividing the range by 1.62 places a trial about 62 percent up the bracket, e.g.
                ' 10/1.62 = 6.17 for the initial range; this seeds mDotKnownP with the search
                ' direction.
                mDotKnownP = (mDotLow + mDotRange / goldenFactor) * flowDir

                For iter = 1 To loopMax
                    ' deltaP is the signed square root of the drop; deltaPModified is the signed
                    ' drop, which places the downstream face at PoldUp - (deltaPModified +
                    ' DpHydro).
                    deltaP = CommonNumbers.Sqrt(Math.Abs(dpFraction)) * flowDir
                    deltaPModified = dpFraction * flowDir
                    useBisection = False

                    'upstream residual and derivatives
                    With PipeObj(up)
                        ' Upstream residual: the flow-balance terms minus .RTM(secUp)/(PoldUp -
                        ' .vp(1)); it is zero when they agree.
                        RHSup = Q21 * deltaP + Q31 * PoldUp + Q11 - .RTM(secUp) / (PoldUp - .vp(1))
                        ' dUp1 and dUp2 are the partial derivatives with respect to PoldUp and
                        ' dpFraction. Q21/(2*deltaP) holds in either direction: flowDir = -1 and
                        ' dpFraction = 4 give deltaP = -2 and a slope of -1/4 = 1/(2*deltaP). At
                        ' zero drop the slope is infinite, so it is set to zero.
                        dUp1 = Q31 + .RTM(secUp) / (.vp(1) - PoldUp) ^ 2
                        If deltaP <> 0 Then
                            dUp2 = Q21 / (2 * deltaP)
                        Else
                            dUp2 = 0
                        End If
                    End With

                    'downstream residual and derivatives
                    With PipeObj(dn)
                        ' Downstream residual has the same form with the valve flow entering
                        ' instead of leaving, evaluated at the downstream pressure implied by
                        ' PoldUp and the drop.
                        RHSdn = Q32 * (PoldUp - (deltaPModified + DpHydro)) - Q21 * deltaP + Q12 - .RTM(secDn) / (PoldUp - (deltaPModified + DpHydro) - .vp(1))
                        dDn1 = Q32 + .RTM(secDn) / (deltaPModified + DpHydro - PoldUp + .vp(1)) ^ 2
                        If deltaP <> 0 Then
                            dDn2 = -Q32 - Q21 / (2 * deltaP) - .RTM(secDn) / (deltaPModified + DpHydro - PoldUp + .vp(1)) ^ 2
                        Else
                            dDn2 = 0
                        End If
                    End With

                    ' Cramer's rule solves J*[dP, dQ] = -[RHSup, RHSdn]; the second denominator is
                    ' the negated determinant, supplying the minus sign. A zero slope leaves both
                    ' steps at zero, which the low-flow and bracket logic below treats as a stall.
                    If dUp2 <> 0 And dDn2 <> 0 Then 'use Cramer's rule - a Newton-Raphson method of iteration for solving nonlinear equations
                        dPcalc = (RHSdn * dUp2 - RHSup * dDn2) / (dUp1 * dDn2 - dUp2 * dDn1)
                        dQcalc = (RHSdn * dUp1 - RHSup * dDn1) / (dUp2 * dDn1 - dUp1 * dDn2)
                    Else
                        dPcalc = 0
                        dQcalc = 0
                    End If

                    'check convergence
                    If Math.Abs(dPcalc) / Math.Abs(PoldUp) < eps And (Math.Abs(dQcalc) / Math.Abs(dpFraction) < eps Or (dpFraction < 1.0E-9 And dQcalc < eps)) Then
                        If Math.Abs(RHSup) < eps And Math.Abs(RHSdn) < eps Then
                            If PoldUp > PipeObj(up).vp(1) And PoldUp - dpFraction * flowDir > PipeObj(dn).vp(1) Then
                                converged = True
                                Exit For
                            End If
                            ' A solution at or below vapour pressure is rejected: the vapour flag
                            ' is raised and a bracket step is taken instead.
                            If iter < loopMax Then
                                vHigh = True
                                useBisection = True
                            End If
                        End If
                    End If

                    PoldUp += dPcalc
                    dpFraction += dQcalc

                    ' A negative update is clipped to zero rather than flipping the direction;
                    ' flipping is left to the reversed retry.
                    If dpFraction < 0 Then dpFraction = 0
                    If PoldUp < PipeObj(up).vp(1) Or PoldUp - dpFraction * flowDir < PipeObj(dn).vp(1) Then vHigh = True

                    ' A stalled Newton step first triggers one probe at a flow of 0.001 in the
                    ' current direction; a second stall in the same pass forces a bracket step.
                    If dQcalc = 0 And dPcalc = 0 Then
                        If lowFlowTried Then
                            useBisection = True
                        Else
                            mDotTrial = 0.001
                            ValveCalcKnownFLowDGCM(jct, mDotTrial * flowDir, 0, PUpKnown, 0, PDn, CvTrial, vHigh, CvTrialVp)
                            lowFlowTried = True
                        End If
                    Else
                        ' Otherwise the flow implied by the new drop goes to the known-flow valve
                        ' routine, which sets CvTrial for the comparison with Cv below. In the
                        ' first nine iterations a 1 percent overshoot of the bracket is tolerated
                        ' before forcing a bracket step.
                        mDotTrial = 0.0022280100000000003 * Cv * CommonNumbers.Sqrt(JctObj(jct).rho * 62.375) * CommonNumbers.Sqrt(Math.Abs(dpFraction))
                        ValveCalcKnownFLowDGCM(jct, mDotTrial * flowDir, 0, PUpKnown, 0, PDn, CvTrial, vHigh, CvTrialVp)
                        If iter < 10 Then
                            If mDotTrial < mDotLow * 0.99 Or mDotTrial > mDotHigh * 1.01 Then useBisection = True
                        Else
                            If mDotTrial < mDotLow Or mDotTrial > mDotHigh Then useBisection = True
                        End If
                    End If

                    'step inside the bracket
                    If useBisection Then
                        ' E.g. low 2 and high 12 give a trial of 2 + 10/1.62 = 8.17. The drop is
                        ' recomputed by inverting the valve flow formula and PoldUp takes PUpKnown
                        ' from that call, so the next Newton step starts from the trial.
                        mDotRange = mDotHigh - mDotLow
                        mDotTrial = mDotLow + mDotRange / goldenFactor
                        ValveCalcKnownFLowDGCM(jct, mDotTrial * flowDir, 0, PUpKnown, 0, PDn, CvTrial, vHigh, CvTrialVp)
                        dpFraction = (mDotTrial / (0.0022280100000000003 * Cv * CommonNumbers.Sqrt(JctObj(jct).rho * 62.375))) ^ 2
                        PoldUp = PUpKnown
                    End If

                    'pressure at or below vapor pressure
                    If vHigh Then
                        CvTrial = CvTrialVp
                        If Not vpCheckDone Then
                            If flowDir > 0 Then
                                pVapor = PipeObj(dn).vp(1)
                                ValveCalcKnownPressureDGCM(jct, 0, pVapor, 0, mDotKnownP, 0, 0, StagStaticTypeEnum.StagnationType)
                            Else
                                pVapor = PipeObj(up).vp(1)
                                ValveCalcKnownPressureDGCM(jct, pVapor, 0, 0, mDotKnownP, 0, 0, StagStaticTypeEnum.StagnationType)
                            End If
                            If mDotLow < Math.Abs(mDotKnownP) And Math.Abs(mDotKnownP) < mDotHigh And CommonNumbers.Sign(mDotKnownP, True) = flowDir Then
                                CvTrial = 0
                                mDotTrial = Math.Abs(mDotKnownP)
                            End If
                            vpCheckDone = True
                        End If
                    End If

                    'narrow the bracket
                    If CvTrial < Cv And Not CvTrial < 0 And mDotTrial < mDotHigh Then
                        mDotLow = mDotTrial
                    ElseIf mDotTrial > mDotLow Then
                        mDotHigh = mDotTrial
                    End If
                    mDotRange = mDotHigh - mDotLow
                    If mDotRange < 0.00000001 And useBisection Then
                        converged = True
                        Exit For
                    End If
                Next iter

                ' useBisection reflects only the last iteration. A final bracket step with
                ' residuals above eps leads either to a reversed retry, when the quasi-steady and
                ' lossless flows disagree in sign or the residual sum exceeds tolRHSSum, or, on
                ' the second attempt, to choosing between the two directions.
                If useBisection Then
                    If Math.Abs(RHSup) > eps Or Math.Abs(RHSdn) > eps Then
                        If reversed Then
                            'keep the better of the two flow directions
                            If rhsSumSaved < Math.Abs(RHSup) + Math.Abs(RHSdn) Or CommonNumbers.Sign(PoldUp - PDn, True) <> CommonNumbers.Sign(flowDir, True) Then
                                PoldUp = PoldUpSaved
                                PDn = PDnSaved
                                dpFraction = dpSaved
                                flowDir = CommonNumbers.Sign(mDotQuasi, True)
                            End If
                            Exit Do
                        ElseIf CommonNumbers.Sign(mDotQuasi, True) <> CommonNumbers.Sign(mDotLossless, True) Or Math.Abs(RHSup) + Math.Abs(RHSdn) > tolRHSSum Then
                            'try again with the opposite flow direction
                            flowDir = -flowDir
                            rhsSumSaved = Math.Abs(RHSup) + Math.Abs(RHSdn)
                            PoldUpSaved = PoldUp
                            PDnSaved = PDn
                            dpSaved = dpFraction
                            reversed = True
                        Else
                            Exit Do
                        End If
                    Else
                        Exit Do
                    End If
                Else
                    ' Only a Newton finish recomputes PDn from PoldUp, the signed drop and
                    ' DpHydro; bracket finishes keep the PDn value already held.
                    PDn = PoldUp - dpFraction * flowDir - DpHydro
                    Exit Do
                End If
            Loop

            ' Both face pressures pass through SubVpCheck against their previous-step values and
            ' vapour pressure before flows are derived from them.
            SubVpCheck(PoldUp, PipeObj(up).PStagSecOld(secUp), PipeObj(up).vp(1), DeltaTime, jct, False)

            SubVpCheck(PDn, PipeObj(dn).PStagSecOld(secDn), PipeObj(dn).vp(1), DeltaTime, jct, False)

            ' Flows into and out of the valve follow from the characteristic lines; e.g. RTMup =
            ' 100, RTMdn = 2 and PoldUp = 90 give mDotUp = 5.
            mDotUp = (RTMup - PoldUp) / RTMdn
            mDotDn = (PDn - vpUp) / vpDn

            deltaP = CommonNumbers.Sqrt(Math.Abs(dpFraction)) * flowDir
            ' Valve mass flow is 0.0022280100000000003*Cv*Sqrt(rho*62.375) times the signed root
            ' of the drop, the expression the bracket step inverts; a drop of 4 with flowDir = -1
            ' gives -2 times that product.
            mDotValve = 0.0022280100000000003 * Cv * CommonNumbers.Sqrt(JctObj(jct).rho * 62.375) * deltaP

            ' The valve flow is written as the upstream section's outflow and the downstream
            ' section's inflow, so both sections carry the same junction flow when UpdateVV_DGCM
            ' runs.
            With PipeObj(up)
                .PStagSecNew(secUp) = PoldUp
                .FlowUpSecNew(secUp) = mDotUp
                .FlowDnSecNew(secUp) = mDotValve
            End With

            With PipeObj(dn)
                .PStagSecNew(secDn) = PDn
                .FlowUpSecNew(secDn) = mDotValve
                .FlowDnSecNew(secDn) = mDotDn
            End With

            UpdateVV_DGCM(jct)

        End If 'lossless

    End Sub
    '
    Private Sub ValveCalcDGCM_Version3(ByVal jct As Integer, ByVal Cv As Single, ByRef mDotValve As Double, _
         Optional ByVal BackPressure As Double = 0, Optional ByRef DpHydro As Double = 0, Optional ByVal isReliefValve As Boolean = False)

        ' Same model guard, section lookup and dispatch by Cv and pipe count as the routine above;
        ' only the two-pipe solve differs.
        If ActiveCavitationModel <> cavitationModelEnum.cavitationModelDGCM Then Exit Sub

        'GetConnectingPipeSectionNums
        Dim up As Integer
        Dim dn As Integer
        Dim secUp As Long
        Dim secDn As Long
        GetConnectingPipeSectionNums(jct, up, secUp, dn, secDn)

        'GetCharacteristicConstants
        Dim RTMup As Double
        Dim RTMdn As Double
        Dim vpUp As Double
        Dim vpDn As Double
        GetCharacteristicConstants(up, secUp, dn, secDn, RTMup, vpUp, RTMdn, vpDn)

        Dim rho As Double
        Dim DT As Double
        Dim QUp As Double
        Dim QDown As Double
        Dim QDownDn As Double
        Dim VoldUp As Double
        Dim VOldDn As Double
        Dim PoldUp As Double
        Dim PDn As Double
        Dim dpFraction As Double
        Dim deltaP As Double
        Dim Q11 As Double
        Dim Q21 As Double
        Dim Q31 As Double
        Dim Q12 As Double
        Dim Q32 As Double
        Dim RHSup As Double
        Dim RHSdn As Double
        Dim dUp1 As Double
        Dim dUp2 As Double
        Dim dDn1 As Double
        Dim dDn2 As Double
        Dim dPcalc As Double
        Dim dQcalc As Double
        Dim mDotUp As Double
        Dim mDotDn As Double
        Dim mDotQuasi As Double
        Dim mDotLossless As Double
        Dim tol As Double
        Dim maxIter As Double
        Dim numPasses As Integer
        Dim pass As Integer
        Dim iter As Double
        Dim relax As Double
        Dim converged As Boolean
        Dim isCheckValve As Boolean
        Dim bestPup As Double
        Dim bestDp As Double
        Dim bestRHS As Double
        Dim forceConvergeCheck As Double

        If Cv < 0 Then 'This block deals with the special case of the lossless valve
            JctCalcLosslessDGCM(jct, False, mDotValve)
        ElseIf Cv < 1.0E-9 Or Single.IsNaN(Cv) Then 'This block deals with a closed valve

            mDotValve = 0

            If JctObj(jct).NumberOfPipes = 1 Then 'The closed dead-ended valve is a special case

                ClosedJctDGCMCalc(jct, up)

            Else

                'treat as a closed junction
                ClosedJctDGCMCalc(jct, up)
                ClosedJctDGCMCalc(jct, dn)

            End If

        ElseIf JctObj(jct).NumberOfPipes = 1 Then 'Calls the special calculation for valves that are the final element in a conduit network

            ValveCalcDGCM_Exit(jct, Cv, mDotValve, BackPressure, 0)

        Else 'This block is the main calculation

            ' Pass 0 takes full Newton steps (relax 1) for at most 100 iterations; later passes
            ' shrink relax and allow far more iterations.
            converged = False
            maxIter = 100
            numPasses = 5
            relax = 1

            rho = JctObj(jct).rho
            DT = DeltaTime

            Dim stallCount As Double
            ' stallCount counts iterations since the best point last improved, and exceeding
            ' stallLimit ends the current pass. bestRHS starts at 1000, so only points with a
            ' smaller residual sum are recorded.
            Dim stallLimit As Double = 500
            bestRHS = 1000

            ' Here the face pressures for the quasi-steady flow are set directly from the
            ' characteristic lines, and mDotQuasi plays no further part in the solve.
            mDotQuasi = ValveFlowCalc(RTMup, vpUp, RTMdn, vpDn, Cv, rho, DpHydro)
            PipeObj(up).PInteriorNew(secUp) = RTMup - RTMdn * mDotQuasi
            PipeObj(dn).PInteriorNew(secDn) = vpUp + vpDn * mDotQuasi

            JctCalcLosslessDGCM(jct, True, mDotLossless)

            ' Tolerance depends on valve kind: 1e-4 for relief valves, 1e-6 for junction type 20,
            ' 1e-8 otherwise. A relief valve with a negative incoming mDotValve returns -1 at
            ' once, after the interior pressures are preset but before any section values are
            ' written.
            If isReliefValve Then
                tol = 0.0001
                If mDotValve < 0 Then
                    mDotValve = -1
                    Exit Sub
                End If
            ElseIf JctObj(jct).JctType = 20 Then
                tol = 0.000001
                isCheckValve = True
            Else
                tol = 0.00000001
            End If

            'each pass uses a smaller relaxation factor
            For pass = 0 To numPasses
                Select Case pass
                    Case 1
                        relax = 0.5
                        maxIter = 1000
                    Case 2
                        relax = 0.1
                        maxIter = 1000
                    Case 3
                        relax = 0.05
                        maxIter = 5000
                    Case 4
                        relax = 0.01
                        maxIter = 20000
                    Case 5
                        relax = 0.001
                        maxIter = 1000000
                        stallLimit = 200
                End Select

                stallCount = 0

                'start from the previous time step or the best point found so far
                With PipeObj(up)
                    QUp = .FlowUpSecOld(secUp)
                    QDown = .FlowDnSecOld(secUp)
                    VoldUp = .VVSecOld(secUp, True)
                    If bestPup = 0 Then
                        PoldUp = .PStagSecOld(secUp)
                    Else
                        PoldUp = bestPup
                    End If
                End With
                With PipeObj(dn)
                    QDownDn = .FlowDnSecOld(secDn)
                    VOldDn = .VVSecOld(secDn, True)
                    If bestDp = 0 Then
                        ' Here dpFraction is a signed drop with no DpHydro, and the downstream
                        ' face pressure in the residuals is PoldUp - dpFraction.
                        dpFraction = PoldUp - .PStagSecOld(secDn)
                    Else
                        dpFraction = bestDp
                    End If
                End With

                'set up variable group
                Q11 = (1 - PSI) * DT * (QDown - QUp) / rho + VoldUp - PSI * DT * RTMup / (rho * RTMdn)
                Q21 = PSI * DT * 0.0022280100000000003 * Cv * CommonNumbers.Sqrt(62.375 / rho)
                Q31 = PSI * DT / (RTMdn * rho)
                Q12 = (1 - PSI) * (QDownDn - QDown) * DT / rho + VOldDn - DT * PSI * vpUp / (rho * vpDn)
                Q32 = DT * PSI / (rho * vpDn)

                For iter = 1 To maxIter
                    converged = False
                    stallCount += 1
                    ' Math.Sign gives 0 for a zero drop, so deltaP = 0 and no Newton step is taken
                    ' below.
                    deltaP = CommonNumbers.Sqrt(Math.Abs(dpFraction)) * Math.Sign(dpFraction)

                    'upstream residual and derivatives
                    With PipeObj(up)
                        ' The balances are multiplied through by the pressure above vapour
                        ' pressure, removing the division by (P - vp) and its singularity there.
                        ' dUp1 and dUp2 follow from the product rule, with 1/(2*deltaP) again as
                        ' the slope of the signed root.
                        RHSup = (Q21 * deltaP + Q31 * PoldUp + Q11) * (PoldUp - .vp(1)) - .RTM(secUp)
                        dUp1 = Q11 + Q21 * deltaP + Q31 * PoldUp - Q31 * (.vp(1) - PoldUp)
                        If deltaP <> 0 Then
                            dUp2 = -Q21 * (.vp(1) - PoldUp) / (2 * deltaP)
                        Else
                            dUp2 = 0
                        End If
                    End With

                    'downstream residual and derivatives
                    With PipeObj(dn)
                        RHSdn = (Q32 * (PoldUp - dpFraction) - Q21 * deltaP + Q12) * (PoldUp - dpFraction - .vp(1)) - .RTM(secDn)
                        dDn1 = Q12 - Q21 * deltaP - Q32 * (dpFraction - PoldUp - .vp(1)) - Q32 * (dpFraction - PoldUp)
                        If deltaP <> 0 Then
                            dDn2 = Q21 * deltaP - Q12 + (Q32 + Q21 / (2 * deltaP)) * (dpFraction - PoldUp + .vp(1)) + Q32 * (dpFraction - PoldUp)
                        Else
                            dDn2 = 0
                        End If
                    End With

                    'remember the best point found so far
                    If Math.Abs(RHSup) + Math.Abs(RHSdn) < bestRHS And PoldUp > PipeObj(up).vp(1) And PoldUp - dpFraction > PipeObj(dn).vp(1) Then
                        bestPup = PoldUp
                        bestDp = dpFraction
                        bestRHS = Math.Abs(RHSup) + Math.Abs(RHSdn)
                        stallCount = 0
                    ElseIf Math.Abs(RHSup) + Math.Abs(RHSdn) > 1.0E+10 Or PoldUp > 1.0E+10 Or dpFraction > 1.0E+10 Then
                        Exit For
                    End If

                    ' Setting the loop variable to maxIter lets the current step finish and then
                    ' ends the pass.
                    If stallCount > stallLimit Then iter = maxIter

                    'use Cramer's rule - a Newton-Raphson method of iteration for solving nonlinear equations
                    If deltaP <> 0 Then
                        dPcalc = (RHSdn * dUp2 - RHSup * dDn2) / (dUp1 * dDn2 - dUp2 * dDn1)
                        dQcalc = (RHSdn * dUp1 - RHSup * dDn1) / (dUp2 * dDn1 - dUp1 * dDn2)
                    Else
                        dPcalc = 0
                        dQcalc = 0
                    End If

                    'check convergence
                    If (Math.Abs(dPcalc) / Math.Abs(PoldUp) < tol And Math.Abs(dQcalc) / Math.Abs(dpFraction) < tol) Or forceConvergeCheck > 0 Then
                        If Math.Abs(RHSup) < tol And Math.Abs(RHSdn) < tol Then
                            If PoldUp > PipeObj(up).vp(1) And PoldUp - dpFraction > PipeObj(dn).vp(1) And (PipeObj(up).VVSecNew(secUp) > 0 And PipeObj(dn).VVSecNew(secDn) > 0) Then
                                converged = True
                                Exit For
                            End If
                        End If
                    End If

                    ' Relaxed Newton update; with relax below 1 only that fraction of each step is
                    ' taken.
                    PoldUp += dPcalc * relax
                    dpFraction += dQcalc * relax
                Next iter

                ' A converged pass ends the search; otherwise the next pass retries from the best
                ' point with a smaller relax.
                If converged Then
                    Exit For
                End If
            Next pass

            ' The result always comes from the best recorded point, not the last iterate. If no
            ' iterate ever had both sides above vapour pressure, the previous time step's
            ' pressures are used instead.
            If bestPup = 0 Then
                bestPup = PipeObj(up).PStagSecOld(secUp)
                bestDp = bestPup - PipeObj(dn).PStagSecOld(secDn)
            End If
            ' PDn comes from the signed drop without DpHydro, matching the residuals above.
            PDn = bestPup - bestDp

            SubVpCheck(bestPup, PipeObj(up).PStagSecOld(secUp), PipeObj(up).vp(1), DeltaTime, jct, False)

            SubVpCheck(PDn, PipeObj(dn).PStagSecOld(secDn), PipeObj(dn).vp(1), DeltaTime, jct, False)

            mDotUp = (RTMup - bestPup) / RTMdn
            mDotDn = (PDn - vpUp) / vpDn

            ' Math.Sign(bestDp) takes the place of flowDir, so a negative best drop yields a
            ' reverse valve flow from the same formula as the routine above.
            deltaP = CommonNumbers.Sqrt(Math.Abs(bestDp)) * Math.Sign(bestDp)
            mDotValve = 0.0022280100000000003 * Cv * CommonNumbers.Sqrt(JctObj(jct).rho * 62.375) * deltaP

            ' Section writes mirror the routine above, giving both sections the same junction flow
            ' before UpdateVV_DGCM runs.
            With PipeObj(up)
                .PStagSecNew(secUp) = bestPup
                .FlowUpSecNew(secUp) = mDotUp
                .FlowDnSecNew(secUp) = mDotValve
            End With

            With PipeObj(dn)
                .PStagSecNew(secDn) = PDn
                .FlowUpSecNew(secDn) = mDotValve
                .FlowDnSecNew(secDn) = mDotDn
            End With

            UpdateVV_DGCM(jct)

        End If 'lossless

    End Sub

#End Region

End Module

' Solves the flow through a valve junction for one transient time step under the DGCM model, using
' two routines. ValveCalcDGCM_Version4 handles a valve between two pipe sections and hands
' one-pipe junctions to ValveCalcDGCM_Exit, which handles a valve discharging against a back
' pressure. Both take characteristic constants E, F, G, H from GetCharacteristicConstants and a
' starting flow EU from ValveFlowCalc. They then iterate the section pressures until the RTM
' residual of each section agrees with the valve law, where flow is proportional to Cv times the
' signed square root of the pressure drop. Results go into PStagSecNew, FlowUpSecNew and
' FlowDnSecNew of the shared PipeObj array, and UpdateVV_DGCM is then called.
Imports System.Math

Partial Module SolverTransient_Mod

#Region "Valves"

    ''' <summary>
    ''' Damped two-unknown Newton solve for the stagnation pressures P1 (pnum1 section) and P2
    ''' (pnum2 section). mDotValve brings a prior value in for relief valves and carries the
    ''' converged flow out, and DpHydro shifts the drop the valve sees to P1 - P2 - DpHydro.
    ''' </summary>
    Private Sub ValveCalcDGCM_Version4(ByVal jct As Integer, ByVal Cv As Single, ByRef mDotValve As Double,
                            Optional ByVal BackPressure As Double = 0.0,
                           Optional ByRef DpHydro As Double = 0.0, Optional ByVal isReliefValve As Boolean = False)
        'solves for the mass flow rate through the valve
        If ActiveCavitationModel <> cavitationModelEnum.cavitationModelDGCM Then Exit Sub

        Dim pnum1, pnum2 As Integer
        Dim snum1, snum2 As Long

        ' pnum1/snum1 and pnum2/snum2 identify the two pipe sections meeting at the valve; the
        ' updates below are written to these sections.
        GetConnectingPipeSectionNums(jct, pnum1, snum1, pnum2, snum2)

        Dim E As Double, G As Double, F As Double, H As Double
        GetCharacteristicConstants(pnum1, snum1, pnum2, snum2, E, G, F, H)

        Dim rho, DelT, P1old, P2old, C4, C2, P1c1, C5, P2c1 As Double
        Dim V1, V2, S1, P1, P2, deltav, deltap As Double
        Dim dP, direction, new_dP, TolV As Double
        Dim P1c2, P2c2, dR1dP1, dR1dP2, dR2dP1, dR2dP2, dPerror, Cdq0 As Double
        Dim EU, MinError, TolP, loop2, Vdp0, dpnrwrkr, nearzeroflag, valveerror, TempV As Double
        Dim dpOut1, dpOut2, dpOut3, dpOut4 As Double
        Dim kadj, nrwrkr, coarseLoop As Integer
        Dim dp1_closed As Boolean = False

        ' A negative Cv skips the valve law and treats the junction as lossless.
        If Cv < 0.0 Then
            JctCalcLosslessDGCM(jct, False, mDotValve)
            Exit Sub
        End If

        ' A Cv below 1e-9, or NaN, counts as fully closed: flow is zeroed and the connected
        ' sections are solved as closed ends, with only pnum1 handled when there is one pipe.
        If Cv < 0.000000001 Or Single.IsNaN(Cv) Then
            mDotValve = 0.0
            If JctObj(jct).NumberOfPipes = 1 Then
                ClosedJctDGCMCalc(jct, pnum1)
            Else
                ClosedJctDGCMCalc(jct, pnum1)
                ClosedJctDGCMCalc(jct, pnum2)
            End If
            Exit Sub
        End If

        ' A closed path is solved the same way as a closed valve, on both sections.
        If PathIsClosed(jct, pnum1, pnum2, snum1, snum2) Then
            ClosedJctDGCMCalc(jct, pnum1)
            ClosedJctDGCMCalc(jct, pnum2)
            Exit Sub
        End If

        ' A single-pipe junction has no downstream section, so the exit solver handles it against
        ' BackPressure.
        If JctObj(jct).NumberOfPipes = 1 Then
            'go to valve to exit condition
            ValveCalcDGCM_Exit(jct, Cv, mDotValve, BackPressure)
            Exit Sub
        End If

        Dim breakout As Boolean = False
        ' loopmaxIter, dtpsi and loop2max hold the schedule of the first coarse pass; later passes
        ' replace them in the Select Case below.
        Dim loopmaxIter As Double = 100
        Dim loopmaxPsi As Integer = 5
        Dim dtpsi As Double = 1

        rho = JctObj(jct).rho
        DelT = DeltaTime
        Dim loop2max As Double = 50
        ' MinError starts large so the first residual pair with both pressures above vp(1) is
        ' saved as the best so far.
        MinError = 1000

        ''START EU
        EU = ValveFlowCalc(E, G, F, H, Cv, rho, DpHydro)
        ' Initial pressures come from the characteristic lines at flow EU: E - F*EU on the pnum1
        ' side and G + H*EU on the pnum2 side.
        PipeObj(pnum1).PInteriorNew(snum1) = E - F * EU
        PipeObj(pnum2).PInteriorNew(snum2) = G + H * EU

        ' TempV receives the lossless-junction result and is passed on to NearZeroFlowHelper.
        JctCalcLosslessDGCM(jct, True, TempV)

        ' TolV serves as both the relative and the absolute convergence tolerance: relief valves
        ' use the loosest value, SVBR junctions a middle value, and other valves the tightest.
        If isReliefValve Then
            TolV = 0.0001
            ' A relief valve whose incoming mDotValve is negative returns -1 without iterating.
            If mDotValve < 0 Then
                mDotValve = -1
                Exit Sub
            End If

        ElseIf JctObj(jct).JctType = JunctionTypeEnum.JctType_SVBR Then
            TolV = 0.000001
            ' dp1_closed lets the last coarse pass end without flagging an error when its
            ' iterations run out.
            dp1_closed = True ''6.15.16
        Else
            TolV = 0.00000001
        End If

        ' Coarse passes 0 to 5 shrink the Newton damping factor dtpsi from 1 to 0.001 while
        ' raising the iteration cap, so a pass that fails to settle is retried with smaller, more
        ' numerous steps; breakout stops the passes early.
        For coarseLoop = 0 To loopmaxPsi 'coarse adjust
            Select Case coarseLoop
                Case Is = 1
                    dtpsi = 0.5
                    loopmaxIter = 1000.0
                Case Is = 2
                    dtpsi = 0.1
                    loopmaxIter = 1000.0

                Case Is = 3
                    dtpsi = 0.05
                    loopmaxIter = 5000.0
                Case Is = 4
                    dtpsi = 0.01
                    loopmaxIter = 20000.0
                Case Is = 5
                    dtpsi = 0.001
                    loopmaxIter = 1000000.0
                    loop2max = 200.0
            End Select
            ' TolP counts iterations since the best residual last improved; it also gates the
            ' near-zero-flow check below.
            TolP = 0
            'set P1 P2

#Region "initialize P1, V1, S1"
            With PipeObj(pnum1)
                S1 = .FlowUpSecOld(snum1)
                V1 = .FlowDnSecOld(snum1)
                P1old = .VVSecOld(snum1, True)
                ' Vdp0 stays 0 until a best pair is saved, so the first pass starts from the old
                ' stagnation pressure and later passes restart from the best point found.
                If Vdp0 = 0 Then
                    P1 = .PStagSecOld(snum1)
                Else
                    P1 = Vdp0
                End If
            End With
#End Region
#Region "initialize P2, V2, S2"
            With PipeObj(pnum2)
                V2 = .FlowDnSecOld(snum2)
                P2old = .VVSecOld(snum2, True)
                ' dpnrwrkr is the P2 partner of Vdp0.
                If dpnrwrkr = 0 Then
                    P2 = .PStagSecOld(snum2)
                Else
                    P2 = dpnrwrkr
                End If
            End With
#End Region

            ' C4 and P1c1 collect the pnum1 terms of the PSI-weighted step, and C2 scales the
            ' valve flow term, so that R1 = (C2*signed root drop + P1c1*P1 + C4)*(P1 - vp(1)) -
            ' RTM.
            C4 = (1 - PSI) * DelT * (V1 - S1) / rho + P1old - PSI * DelT * E / (rho * F)

            C2 = PSI * DelT * 0.0022280100000000003 * Cv * CommonNumbers.Sqrt(62.375 / rho) 'CV FROM gpm TO ft^3/s - rho needs to be in units of lbm/ft^3

            P1c1 = PSI * DelT / (F * rho)

            ' C5 and P2c1 are the matching terms for the pnum2 section, where valve flow enters
            ' with the opposite sign.
            C5 = (1 - PSI) * (V2 - V1) * DelT / rho + P2old - DelT * PSI * G / (rho * H)

            P2c1 = DelT * PSI / (rho * H)

            ' Inner Newton loop; loop2 can be forced to loopmaxIter to end a pass early, or
            ' advanced by hand before jumping back to begin_loop2.
            For loop2 = 1 To loopmaxIter
begin_loop2:
                breakout = False
                TolP += 1

                ' The valve law uses the signed square root of the drop: for P1 - P2 - DpHydro =
                ' -4, direction is -1 and new_dP is -2.
                dP = Abs(P1 - P2 - DpHydro)
                ' The regular path runs while |EU| exceeds the flow a 0.0001 drop would carry
                ' (sqrt(0.0001) = 0.01), during the first iterations after an improvement, or once
                ' near-zero handling has started.
                If Abs(EU) > 0.0022280100000000003 * Cv * CommonNumbers.Sqrt(rho * 62.375) * CommonNumbers.Sqrt(0.0001) Or TolP < 3 Or nearzeroflag <> 0 Then
                    If dP <> 0.0 Then
                        direction = (P1 - P2 - DpHydro) / Abs(P1 - P2 - DpHydro)
                        new_dP = CommonNumbers.Sqrt(dP) * direction
                    Else
                        ' A zero drop is replaced by a tiny positive value so the C2/(2*new_dP)
                        ' Jacobian terms stay finite.
                        new_dP = 0.000000000001
                    End If
                Else
                    ' Low-flow case: NearZeroFlowHelper receives P1, P2 and mDotValve and sets
                    ' nearzeroflag, and a negative flag ends the routine at once.
                    NearZeroFlowHelper(jct, P1, P2, Cv, TempV, nearzeroflag, mDotValve)
                    If nearzeroflag < 0 Then
                        Exit Sub
                    End If

                    ' The drop is recomputed from the pressures the helper returned.
                    dP = Abs(P1 - P2 - DpHydro)
                    direction = (P1 - P2 - DpHydro) / dP
                    new_dP = CommonNumbers.Sqrt(dP) * direction
                End If

                With PipeObj(pnum1)
                    ' P1c2 and P2c2 are the residuals R1 and R2 of the two sections; the dR terms
                    ' are their partial derivatives in P1 and P2 and form the 2x2 Jacobian.
                    P1c2 = (C2 * new_dP + P1 * P1c1 + C4) * (P1 - .vp(1)) - .RTM(snum1)
                    dR1dP1 = C4 - (.vp(1) - P1) * (P1c1 + C2 / (2.0 * new_dP)) + C2 * new_dP + P1c1 * P1
                    dR1dP2 = C2 * (.vp(1) - P1) / (2.0 * new_dP)
                End With
                With PipeObj(pnum2)
                    P2c2 = (P2c1 * P2 - C2 * new_dP + C5) * (P2 - .vp(1)) - .RTM(snum2)
                    dR2dP2 = C5 + (P2 - .vp(1)) * (P2c1 + C2 / (2.0 * new_dP)) - C2 * new_dP + P2c1 * P2
                    dR2dP1 = -C2 * (P2 - .vp(1)) / (2.0 * new_dP)
                End With

                '----------------------------------------------------------------------
                If Abs(P1c2) + Abs(P2c2) < MinError And P1 > PipeObj(pnum1).vp(1) And P2 > PipeObj(pnum2).vp(1) Then
                    ''generalized approach to save the last "satisfactory" values of P1 and P2 - only useful for higher order iterations
                    Vdp0 = P1
                    ' Vdp0 and dpnrwrkr keep the pair with the lowest combined residual seen with
                    ' both pressures above vp(1); they seed later coarse passes and the
                    ' last-resort fallback, and resetting TolP restarts the stall count.
                    dpnrwrkr = P2
                    MinError = Abs(P1c2) + Abs(P2c2)
                    TolP = 0
                End If
                ''----------------------------------------------------------------------
                If TolP > loop2max Then
                    ' A pass ends when loop2max iterations go by without a better residual, or
                    ' after a few iterations once near-zero handling is active.
                    loop2 = loopmaxIter
                ElseIf nearzeroflag <> 0 And TolP > 2 Then
                    loop2 = loopmaxIter
                End If

                ' dPerror and Cdq0 are the Newton corrections for P1 and P2 by Cramer's rule on
                ' J*[dP1, dP2] = -[R1, R2]; Cdq0's denominator is the same determinant written
                ' with the opposite sign.
                dPerror = (P2c2 * dR1dP2 - P1c2 * dR2dP2) / (dR1dP1 * dR2dP2 - dR1dP2 * dR2dP1)

                Cdq0 = (P2c2 * dR1dP1 - P1c2 * dR2dP1) / (dR1dP2 * dR2dP1 - dR1dP1 * dR2dP2)

                ' Convergence needs the relative Newton steps below TolV (or a positive
                ' nearzeroflag) and then both absolute residuals below TolV.
                If Abs(dPerror) / Abs(P1) < TolV And Abs(Cdq0) / Abs(P2) < TolV Or nearzeroflag > 0 Then
                    If Abs(P1c2) < TolV And Abs(P2c2) < TolV Then
                        ' deltav and deltap are the section flows implied by the characteristic
                        ' lines at the solved pressures.
                        deltav = (E - P1) / F
                        deltap = (P2 - G) / H

                        ' When nearzeroflag is 1, the flow set by NearZeroFlowHelper is kept.
                        If nearzeroflag <> 1 Then
                            mDotValve = 0.0022280100000000003 * Cv * CommonNumbers.Sqrt(rho * 62.375) * new_dP
                        End If
                        ' Each new VV is the old value plus the PSI-weighted difference of the
                        ' section's downstream and upstream flows over the step, divided by rho.
                        PipeObj(pnum1).VVSecNew(snum1) = P1old + (PSI * (mDotValve - deltav) + (1 - PSI) * (V1 - S1)) * DeltaTime / rho

                        PipeObj(pnum2).VVSecNew(snum2) = P2old + (PSI * (deltap - mDotValve) + (1 - PSI) * (V2 - V1)) * DeltaTime / rho
                        ' The state is accepted only when both pressures are above vp(1) and both
                        ' new VV values are positive; otherwise one of the corrections below is
                        ' tried.
                        If P1 > PipeObj(pnum1).vp(1) And P2 > PipeObj(pnum2).vp(1) And (PipeObj(pnum1).VVSecNew(snum1) > 0.0 And PipeObj(pnum2).VVSecNew(snum2) > 0.0) Then
                            ''added this if statement because sometimes  (5.6.20)
                            ''reverse flow starts momentarily without letting the VV go
                            ''negative below.  shouldn't increase runtime

                            breakout = True
                            Exit For
                        End If
                        ' Corrections run only while iterations remain, and each restarts at
                        ' begin_loop2 without applying the Newton step.
                        If loop2 < loopmaxIter Then
                            If P2 < PipeObj(pnum2).vp(1) And ValveFlowCalc(E, G, F, H, Cv, rho, DpHydro) > 0 Then
                                With PipeObj(pnum2)
                                    SubVpCheck(P2, .PStagSecOld(snum2), .vp(1), DelT, jct, False)

                                    nrwrkr = 0
                                    ' Stepping search on P2. Stage 0 raises P2 by 0.01 until the
                                    ' valveerror returned by ValveCalcKnownPressureDGCM reaches
                                    ' Cv, and stage 1 lowers it by 0.001 until valveerror falls to
                                    ' Cv. Stage 2 raises it by 0.0001; stages 1 and 2 accept a
                                    ' match within 0.5% of Cv, and otherwise stage 2 backs off
                                    ' 0.00005 and stops. At most 1000 evaluations are made.
                                    For kadj = 1 To 1000
                                        dpOut1 = 0.0
                                        dpOut2 = 0.0
                                        dpOut3 = 0.0
                                        dpOut4 = 0.0
                                        ValveCalcKnownPressureDGCM(jct, dpOut1, P2, dpOut2, dpOut3, dpOut4, valveerror, StagStaticTypeEnum.StagnationType)
                                        ' P1 follows from the known-pressure valve solution.
                                        P1 = PipeObj(pnum1).PStagSecNew(snum1)
                                        Select Case nrwrkr

                                            Case Is = 0 'make pressure higher at valvle to increase flow
                                                If valveerror < Cv Then
                                                    P2 = P2 + (0.01)

                                                Else
                                                    nrwrkr = 1
                                                    P2 = P2 - (0.001)

                                                End If

                                            Case Is = 1
                                                If valveerror > Cv Then
                                                    P2 = P2 - (0.001)

                                                Else
                                                    ' Relative match: for Cv = 10, a valveerror between
                                                    ' 9.95 and 10.05 passes.
                                                    If Abs(valveerror - Cv) / Cv < 0.005 Then
                                                        GoTo ExitCdq
                                                    Else
                                                        nrwrkr = 2
                                                        P2 = P2 + (0.0001)

                                                    End If
                                                End If

                                            Case Is = 2

                                                If valveerror < Cv Then
                                                    P2 = P2 + (0.0001)

                                                Else
                                                    If Abs(valveerror - Cv) / Cv < 0.005 Then
                                                        GoTo ExitCdq
                                                    Else
                                                        P2 = P2 - (0.00005)

                                                        dpOut4 = 0.0
                                                        dpOut3 = 0.0
                                                        dpOut2 = 0.0
                                                        dpOut1 = 0.0
                                                        ' A final evaluation at the backed-off P2 makes P1
                                                        ' consistent with it before leaving.
                                                        ValveCalcKnownPressureDGCM(jct, dpOut4, P2, dpOut3, dpOut2, dpOut1, valveerror, StagStaticTypeEnum.StagnationType)

                                                        P1 = PipeObj(pnum1).PStagSecNew(snum1)
                                                        GoTo ExitCdq
                                                    End If
                                                End If

                                        End Select
                                    Next
ExitCdq:
                                End With
                            ElseIf P1 < PipeObj(pnum1).vp(1) Then
                                ' Runs the same three-stage search on P1 when P1 is below vp(1),
                                ' taking P2 from the known-pressure solution.
                                With PipeObj(pnum1)
                                    SubVpCheck(P1, .PStagSecOld(snum1), .vp(1), DelT, jct, False)
                                    nrwrkr = 0
                                    For kadj = 1 To 1000
                                        dpOut1 = 0.0
                                        dpOut2 = 0.0
                                        dpOut3 = 0.0
                                        dpOut4 = 0.0
                                        ValveCalcKnownPressureDGCM(jct, P1, dpOut1, dpOut2, dpOut3, dpOut4, valveerror, StagStaticTypeEnum.StagnationType)

                                        P2 = PipeObj(pnum2).PStagSecNew(snum2)
                                        Select Case nrwrkr

                                            Case Is = 0 'make pressure higher at valvle to increase flow
                                                If valveerror < Cv Then
                                                    P1 = P1 + (0.01)

                                                Else
                                                    nrwrkr = 1
                                                    P1 = P1 - (0.001)

                                                End If

                                            Case Is = 1
                                                If valveerror > Cv Then
                                                    P1 = P1 - (0.001)

                                                Else
                                                    If Abs(valveerror - Cv) / Cv < 0.005 Then
                                                        GoTo ExitCdq2
                                                    Else
                                                        nrwrkr = 2
                                                        P1 = P1 + (0.0001)

                                                    End If
                                                End If

                                            Case Is = 2

                                                If valveerror < Cv Then
                                                    P1 = P1 + (0.0001)

                                                Else
                                                    If Abs(valveerror - Cv) / Cv < 0.005 Then
                                                        GoTo ExitCdq2
                                                    Else
                                                        P1 = P1 - (0.00005)

                                                        dpOut4 = 0.0
                                                        dpOut3 = 0.0
                                                        dpOut2 = 0.0
                                                        dpOut1 = 0.0
                                                        ValveCalcKnownPressureDGCM(jct, P1, dpOut4, dpOut3, dpOut2, dpOut1, valveerror, StagStaticTypeEnum.StagnationType)

                                                        P2 = PipeObj(pnum2).PStagSecNew(snum2)
                                                        GoTo ExitCdq2
                                                    End If
                                                End If

                                        End Select
                                    Next
ExitCdq2:
                                End With
                            ElseIf PipeObj(pnum1).VVSecNew(snum1) < 0 Then
                                With PipeObj(pnum1)
                                    ' A negative VV smaller in size than half of TolV is accepted;
                                    ' a larger one is passed to NegVvCorrection along with P1,
                                    ' deltav and mDotValve.
                                    If Abs(.VVSecNew(snum1)) < (0.5 * TolV) Then
                                        breakout = True
                                        Exit For
                                    Else
                                        NegVvCorrection(.VVSecNew(snum1), pnum1, snum1, P1, deltav, mDotValve, pnum2, snum2)
                                    End If
                                End With
                            ElseIf PipeObj(pnum2).VVSecNew(snum2) < 0 Then
                                With PipeObj(pnum2)

                                    If Abs(.VVSecNew(snum2)) < (0.5 * TolV) Then
                                        breakout = True
                                        Exit For
                                    Else

                                        ' For the pnum2 section the flows are passed as mDotValve
                                        ' then deltap, that section's upstream and downstream
                                        ' flows.
                                        NegVvCorrection(.VVSecNew(snum2), pnum1, snum1, P2, mDotValve, deltap, pnum2, snum2)
                                    End If
                                End With
                            End If
                            ' The manual increment counts the correction as an iteration, since
                            ' the GoTo bypasses the For step.
                            loop2 += 1
                            GoTo begin_loop2
                        End If
                    End If
                End If

                ' Damped Newton update; dtpsi is the current pass's fraction of the full step.
                P1 += dPerror * dtpsi
                P2 += Cdq0 * dtpsi

                ' Out of iterations on the last coarse pass: the code falls back to the best saved
                ' pair instead of the last iterate.
                If loop2 = loopmaxIter Then
                    If coarseLoop >= loopmaxPsi Then
                        ' SVBR junctions accept the current state whatever the residual.
                        If dp1_closed = True Then
                            If Abs(P1c2) < TolV Then
                                breakout = True
                                Exit For
                            Else
                                breakout = True
                                Exit For
                            End If
                        End If

                        ' The residuals are recomputed at the best pair so it can be judged.
                        P1 = Vdp0
                        P2 = dpnrwrkr
                        new_dP = CommonNumbers.Sqrt(Abs(P1 - P2 - DpHydro)) * ((P1 - P2 - DpHydro) / Abs(P1 - P2 - DpHydro))
                        P1c2 = (C2 * new_dP + P1 * P1c1 + C4) * (P1 - PipeObj(pnum1).vp(1)) - PipeObj(pnum1).RTM(snum1)
                        P2c2 = (P2c1 * P2 - C2 * new_dP + C5) * (P2 - PipeObj(pnum2).vp(1)) - PipeObj(pnum2).RTM(snum2)
                        ' The first failure switches on near-zero handling and reruns the loop
                        ' from the best pair.
                        If nearzeroflag = 0 Then
                            NearZeroFlowHelper(jct, P1, P2, Cv, TempV, nearzeroflag, mDotValve)

                            GoTo begin_loop2
                        End If

                        ' Loosened acceptance at the square root of TolV: for TolV = 1e-8 the
                        ' limit is 1e-4.
                        If Abs(P1c2) < 10.0 ^ (CommonNumbers.log10(TolV) / 2) And Abs(P2c2) < 10.0 ^ (CommonNumbers.log10(TolV) / 2) Then
                            breakout = True
                            Exit For
                        End If
                        ' With nearzeroflag 1, the helper's result is accepted.
                        If nearzeroflag = 1 Then
                            NearZeroFlowHelper(jct, P1, P2, Cv, TempV, nearzeroflag, mDotValve)

                            breakout = True
                            Exit For
                        End If

                        ' Otherwise the failure is reported through SolveMod.TransientSolverError,
                        ' except for relief valves, which take EU as the flow with P1 and P2 from
                        ' PP and PM.
                        If dp1_closed Then
                            SolveMod.TransientSolverError = SolveMod.SolverErrorEnum.DGCM_GENCOMP_ITERATION_ERROR
                        ElseIf isReliefValve Then
                            mDotValve = EU
                            P1 = PP(mDotValve, pnum1, snum1)
                            P2 = PM(mDotValve, pnum2, snum2)
                        Else
                            SolveMod.TransientSolverError = SolveMod.SolverErrorEnum.DGCM_VALVE_ITERATION_ERROR
                        End If

                        Exit Sub
                    End If
                End If
            Next

            ' breakout skips the remaining coarse passes.
            If breakout Then Exit For

        Next

        ' SubVpCheck receives each section's final pressure and vp(1) before the flow is computed
        ' from them.
        With PipeObj(pnum1)
            SubVpCheck(P1, .PStagSecOld(snum1), .vp(1), DeltaTime, jct, False)
        End With
        With PipeObj(pnum2)
            SubVpCheck(P2, .PStagSecOld(snum2), .vp(1), DeltaTime, jct, False)
        End With

        dP = Abs(P1 - P2 - DpHydro)
        ' A drop of 1e-14 or less gives no usable direction, so the junction is finished as
        ' lossless.
        If dP > 1.0E-14 Then
            direction = (P1 - P2 - DpHydro) / Abs(P1 - P2 - DpHydro)
            new_dP = CommonNumbers.Sqrt(dP) * direction
        Else
            JctCalcLosslessDGCM(jct, True, mDotValve)
            Exit Sub
        End If

        deltav = (E - P1) / F
        deltap = (P2 - G) / H
        ' The pnum1 section sends mDotValve out of its downstream face, and the pnum2 section
        ' receives it on its upstream face.
        mDotValve = 0.0022280100000000003 * Cv * CommonNumbers.Sqrt(JctObj(jct).rho * 62.375) * new_dP 'CV FROM gpm TO ft^3/s
        With PipeObj(pnum1)
            .PStagSecNew(snum1) = P1
            .FlowUpSecNew(snum1) = deltav
            .FlowDnSecNew(snum1) = mDotValve

        End With
        With PipeObj(pnum2)
            .PStagSecNew(snum2) = P2
            .FlowUpSecNew(snum2) = mDotValve
            .FlowDnSecNew(snum2) = deltap

        End With

        UpdateVV_DGCM(jct)

        'write ending values to an output file
        If EXE_Mode = False Then
            ' Unless EXE_Mode is set, a tab-separated line with loop2, coarseLoop, P1, P2 and
            ' MinError is appended to a per-junction text file.
            Dim Path As String = "S:\DGCM_Testing\" & "ValveTest_J" & JctObj(jct).Number & ".txt"
            FileIO.FileSystem.WriteAllText(Path, CStr(loop2) & vbTab & CStr(coarseLoop) & vbTab & CStr(P1) & vbTab & CStr(P2) & vbTab & CStr(MinError) & vbCrLf, True)
        End If

    End Sub

    ''' <summary>
    ''' Solves a valve at one pipe section discharging to BackPressure. The unknown is dPGuess, the
    ''' magnitude of the drop across the valve, with Toggle carrying its sign, found by Newton steps
    ''' held inside a bisection bracket.
    ''' </summary>
    Private Sub ValveCalcDGCM_Exit(ByVal jct As Integer, Cv As Single, ByRef mDotValve As Double, ByVal BackPressure As Double, Optional ByVal dPHydro As Double = 0.0)
        ''solves for the mass flow rate through the valve
        Dim pnum1, pnum2 As Integer
        Dim snum1, snum2 As Long
        If ActiveCavitationModel <> cavitationModelEnum.cavitationModelDGCM Then Exit Sub

        ' Only one-pipe junctions are handled; others return with mDotValve unchanged.
        If JctObj(jct).NumberOfPipes <> 1 Then
            Exit Sub
        End If

        GetConnectingPipeSectionNums(jct, pnum1, snum1, pnum2, snum2)

        Dim E As Double, G As Double, F As Double, H As Double
        GetCharacteristicConstants(pnum1, snum1, pnum2, snum2, E, G, F, H)

        Dim rho, DelT, Patm, TolV, TolV_M, C4, C2, P1c1, P1, S1, S2, EU As Double
        Dim dPGuess, dPSigned, new_dP, P1c2, dPdQ, deltaQ, dPCalc As Double
        Dim MinDp, MaxDp, rangeWidth, bisectDivisor, A, B, ErrorStored, dPStored, loop1 As Double
        Dim loopmax, Toggle As Integer
        Dim breakout As Boolean = False
        Dim BothPossibilities, outOfRange, belowVp, maxCapped As Boolean

        ' TolV is the inner-loop tolerance; TolV_M is the larger residual above which the other
        ' flow direction is tried.
        loopmax = 100
        TolV = 0.00000001
        TolV_M = 0.00001

        rho = JctObj(jct).rho
        DelT = DeltaTime
        Patm = BackPressure

        If Cv < 0.0 Then
            JctCalcLosslessDGCM(jct, False, mDotValve)
            Exit Sub
        End If
        ' The closed-valve threshold here is 1e-6, against 1e-9 in the two-pipe solver.
        If Cv < 0.000001 Then
            mDotValve = 0.0
            ClosedJctDGCMCalc(jct, pnum1)
            Exit Sub
        End If

        ''START EU
        EU = ValveFlowCalc(E, BackPressure, F, 0.0, Cv, rho, dPHydro)
        ''END EU
        PipeObj(pnum1).PInteriorNew(snum1) = E - F * EU

        JctCalcLosslessDGCM(jct, False, 1.0)

        S1 = PipeObj(pnum1).FlowUpSecNew(snum1)

        ' Toggle takes the sign of E - Patm and fixes the sign of both the drop and the flow.
        Toggle = CommonNumbers.Sign(E - Patm, True)

        Do
            MinDp = 0.0
            ' The bracket's upper bound is ten times the drop that would carry EU through the
            ' valve: if EU needs a drop of 0.5, MaxDp is 5, and it is never below 2.
            MaxDp = 10.0 * (EU / (0.0022280100000000003 * Cv * CommonNumbers.Sqrt(JctObj(jct).rho * 62.375))) ^ 2
            If MaxDp < 2.0 Then MaxDp = 2.0

            ' Out-of-range guesses restart at MinDp + (MaxDp - MinDp)/1.62, for example about 6.17
            ' for the bracket [0, 10].
            bisectDivisor = 1.62
            breakout = False
            maxCapped = False
            belowVp = False

            With PipeObj(pnum1)
                ' The first guess is the old stagnation pressure minus the back pressure; only its
                ' magnitude is used, with Toggle's sign.
                dPGuess = .PStagSecOld(snum1) - Patm
                ' C4, C2 and P1c1 play the same roles as in the two-pipe solver, with Patm
                ' standing in for the downstream pressure so that the residual is written in terms
                ' of the drop.
                C4 = (1 - PSI) * (.FlowDnSecOld(snum1) - .FlowUpSecOld(snum1)) * DelT / rho + PSI * DelT * (Patm - E) / (F * rho) + .VVSecOld(snum1, True)
                C2 = PSI * DelT * 0.0022280100000000003 * Cv * CommonNumbers.Sqrt(62.375 / rho)
                P1c1 = PSI * DelT / (rho * F)
            End With

            For loop1 = 1 To loopmax
                dPSigned = Abs(dPGuess) * Toggle
                new_dP = CommonNumbers.Sqrt(Abs(dPGuess)) * Toggle
                outOfRange = False
                belowVp = False

                With PipeObj(pnum1)
                    ' R = C2*root drop + P1c1*drop + C4 - RTM/(P - vp(1)), with P = drop + Patm;
                    ' dPdQ is its derivative in the drop and is undefined at a zero drop, where it
                    ' is set to 0.
                    P1c2 = C2 * new_dP + P1c1 * dPSigned + C4 - .RTM(snum1) / (dPSigned + Patm - .vp(1))
                    If new_dP <> 0 Then
                        dPdQ = P1c1 + C2 / (2.0 * new_dP) + .RTM(snum1) / (dPSigned + Patm - .vp(1)) ^ 2
                    Else
                        dPdQ = 0
                    End If
                End With

                ' A zero derivative gives no Newton step, so the guess is treated as out of range
                ' and bisected.
                If dPdQ <> 0 Then
                    deltaQ = P1c2 / dPdQ
                Else
                    deltaQ = 0
                    outOfRange = True
                End If

                dPGuess -= deltaQ
                ' Negative magnitudes are clamped to 0; belowVp marks a guess whose pipe pressure
                ' falls under vp(1).
                If dPGuess < 0 Then dPGuess = 0
                If Patm + dPGuess * Toggle < PipeObj(pnum1).vp(1) Then belowVp = True

                ' During the first nine iterations the bracket gets 1% slack, so early Newton
                ' steps landing near its edges are kept.
                If loop1 < 10 Then
                    If dPGuess < MinDp * 0.99 Or dPGuess > MaxDp * 1.01 Then outOfRange = True
                Else
                    If dPGuess < MinDp Or dPGuess > MaxDp Then outOfRange = True
                End If

                If outOfRange Then
                    rangeWidth = MaxDp - MinDp
                    dPGuess = MinDp + rangeWidth / bisectDivisor
                    ' A bracket narrower than TolV ends the search at its bisection point.
                    If rangeWidth < TolV Then
                        breakout = True
                        Exit For
                    End If
                End If

                mDotValve = 0.0022280100000000003 * Cv * CommonNumbers.Sqrt(rho * 62.375) * CommonNumbers.Sqrt(Abs(dPGuess)) * Toggle

                With PipeObj(pnum1)
                    ' A and B set up PressureCalcDGCM to recompute the section pressure from the
                    ' flow implied by dPGuess; this gives an independent drop, dPCalc, to test the
                    ' guess against.
                    A = F * (.FlowDnSecOld(snum1) - .FlowUpSecOld(snum1) - E * PSI / F - .FlowDnSecOld(snum1) * PSI + rho * .VVSecOld(snum1, True) / DeltaTime + PSI * (.FlowUpSecOld(snum1) + mDotValve - .vp(1) / F)) / PSI
                    B = F * (-(rho * .RTM(snum1) / DeltaTime) + (.FlowUpSecOld(snum1) + .FlowDnSecOld(snum1) * (-1 + PSI) + E * PSI / F - (.FlowUpSecOld(snum1) + mDotValve) * PSI - rho * .VVSecOld(snum1, True) / DeltaTime) * .vp(1)) / PSI
                    P1 = PressureCalcDGCM(A, B, .vp(1))
                    dPCalc = P1 - Patm
                    SubVpCheck(P1, PipeObj(pnum1).PStagSecOld(snum1), .vp(1), DelT, jct, belowVp)
                End With

                ' If the recomputed drop is smaller than the guess, or points the other way, the
                ' guess is too large and becomes the upper bound; otherwise it becomes the lower
                ' bound.
                If dPGuess > Abs(dPCalc) Or CommonNumbers.Sign(dPCalc, True) <> Toggle Then
                    If dPGuess < MaxDp Then MaxDp = dPGuess
                Else
                    If dPGuess > MinDp Then MinDp = dPGuess
                End If

                ' With reverse flow the pipe pressure is Patm minus the drop, so once it falls
                ' below vp(1) the drop is capped at |Patm - vp(1)|, and only the first time.
                If belowVp And Toggle < 0 And Not maxCapped Then
                    MaxDp = Abs(Patm - PipeObj(pnum1).vp(1))
                    maxCapped = True
                End If

                ' The residual is re-evaluated at the updated guess so the convergence test uses
                ' the current point.
                dPSigned = Abs(dPGuess) * Toggle
                new_dP = CommonNumbers.Sqrt(Abs(dPGuess)) * Toggle
                With PipeObj(pnum1)
                    P1c2 = C2 * new_dP + P1c1 * dPSigned + C4 - .RTM(snum1) / (dPSigned + Patm - .vp(1))
                    If new_dP <> 0 Then
                        dPdQ = P1c1 + C2 / (2.0 * new_dP) + .RTM(snum1) / (dPSigned + Patm - .vp(1)) ^ 2
                        deltaQ = P1c2 / dPdQ
                    Else
                        dPdQ = 0
                        deltaQ = 0
                    End If
                End With

                If Abs(P1c2) < TolV And Abs(deltaQ) < TolV Then
                    breakout = True
                    Exit For
                End If
            Next

            ' The Do loop ends when the last iteration was in range or the residual is at most
            ' TolV_M; otherwise the opposite direction is tried once, remembering this direction's
            ' residual and guess.
            If Not outOfRange Then Exit Do
            If Not Abs(P1c2) > TolV_M Then Exit Do
            ' On the second attempt the direction with the smaller residual wins, and if the first
            ' was better its guess and sign are restored.
            If BothPossibilities Then
                If Abs(P1c2) > ErrorStored Then
                    dPGuess = dPStored
                    Toggle = -Toggle
                End If
                Exit Do
            End If

            Toggle = -Toggle
            ErrorStored = Abs(P1c2)
            dPStored = dPGuess
            BothPossibilities = True
        Loop

        ' The final pressure is rebuilt from the chosen drop and direction: Patm 14.7, dPGuess 4
        ' and Toggle -1 give 10.7.
        P1 = Patm + dPGuess * Toggle

        SubVpCheck(P1, PipeObj(pnum1).PStagSecOld(snum1), PipeObj(pnum1).vp(1), DeltaTime, jct, False)

        ' S2 is the characteristic-line flow on the section's upstream face at that pressure.
        S2 = (E - P1) / F

        mDotValve = 0.0022280100000000003 * Cv * CommonNumbers.Sqrt(JctObj(jct).rho * 62.375) * CommonNumbers.Sqrt(Abs(dPGuess)) * Toggle

        With PipeObj(pnum1)
            .PStagSecNew(snum1) = P1
            .FlowUpSecNew(snum1) = S2
            .FlowDnSecNew(snum1) = mDotValve

        End With

        UpdateVV_DGCM(jct)

    End Sub

#End Region

End Module

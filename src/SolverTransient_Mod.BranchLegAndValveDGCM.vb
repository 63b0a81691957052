Option Strict Off
Option Explicit On

Partial Module SolverTransient_Mod

    '((((((((((((((((((((((((((((((((((((((((((((((((((((((((((((((((((((((((((((((((((((
    '''(((((((((((((((((((((((((((((( DGCM FUNCTIONS ((((((((((((((((((((((((((((((((((((
    '((((((((((((((((((((((((((((((((((((((((((((((((((((((((((((((((((((((((((((((((((((((
    Private Sub BranchLegFlowWithLoss(ByVal PipeIndex As Integer, ByVal Cv As Single, ByRef mDotLeg As Double, _
       ByVal BranchPressure As Double, ByVal jct As Single)

        ' Under any other cavitation model the routine returns without touching mDotLeg or the
        ' pipe arrays.
        If ActiveCavitationModel = GlobalDeclarations.cavitationModelEnum.cavitationModelDGCM Then
            Dim nSectionConn As Long
            ' The section number decides every branch below: a positive value is the Pipe to
            ' Branch case, and zero is handled as Branch to Pipe.
            nSectionConn = GetPipeSectionAtEnd(jct, PipeIndex, -1)
            Dim a As Double, c As Double, b As Double, d As Double
            ' Zero puts the pipe in the downstream slot, so only c and d are filled; otherwise the
            ' pipe is in the upstream slot and only a and b are filled. Each branch below uses
            ' just the matching pair.
            If nSectionConn = 0 Then
                Call GetCharacteristicConstants(0, 0, PipeIndex, nSectionConn, a, c, b, d)
            Else
                Call GetCharacteristicConstants(PipeIndex, nSectionConn, 0, 0, a, c, b, d)
            End If
            Dim ChangeSign As Boolean : ChangeSign = False
            Dim LoopMax As Integer : LoopMax = 100
            Dim tol As Double : tol = 0.0000000001 ' accuracy applied to change in FlowExit during iterations
            Dim OldFuncTol As Double : OldFuncTol = 0.000001 ' accuracy applied to flow balance equation ("FuncOld") to ensure Jct pressures
            ' are set within acceptable variance of each other
            Dim LoopInc As Double
            Dim OldFunc As Double
            Dim version As Boolean
            Dim OldVpCheck As Boolean
            Dim FuncLoop As Double
            Dim FuncLoopSaved As Double, SavedFunc As Double
            Dim SolnPress As Double
            Dim FlowUp As Double, FlowDown As Double
            Dim CoeffA As Double, CoeffB As Double, CoeffC As Double
            ' Density goes through a Single temporary so ValveFlowCalc can update it, and the
            ' updated value feeds every coefficient, bound and flow below.
            Dim FluidDensity As Double : FluidDensity = GlobalDeclarations.PipeObj(PipeIndex).rho
            Dim dt As Double : dt = DeltaTime
            Dim sgn As Integer
            Dim FlowExit As Double
            Dim tmpR As Single
            If nSectionConn > 0 Then ' connecting pipe is at an upper section, i.e. Pipe to Branch
                tmpR = FluidDensity
                ' A first flow estimate from the valve law and the characteristic alone, ignoring
                ' the cavity; it seeds the provisional interior pressure and the initial upper
                ' bound of the search.
                FlowExit = ValveFlowCalc(a, BranchPressure, b, 0, Cv, tmpR, 0)
                FluidDensity = tmpR
                ' Provisional interior pressure from the upstream characteristic, P = a - b * Q,
                ' written before the cavity iteration refines the section.
                GlobalDeclarations.PipeObj(PipeIndex).PInteriorNew(nSectionConn) = a - b * FlowExit
                ' The direction of the drop starts from the sign of a - BranchPressure; the
                ' unknown in the loop below is only the magnitude of the drop, OldFunc.
                sgn = CommonNumbers.Sign(a - BranchPressure, True)
            Else  ' connecting pipe is at an downstream section, i.e. Branch to Pipe 
                tmpR = FluidDensity
                ' Branch to Pipe case: the branch is upstream and the pipe's downstream
                ' characteristic gives P = c + d * Q.
                FlowExit = ValveFlowCalc(BranchPressure, c, 0, d, Cv, tmpR, 0)
                FluidDensity = tmpR
                GlobalDeclarations.PipeObj(PipeIndex).PInteriorNew(nSectionConn) = c + d * FlowExit
                sgn = CommonNumbers.Sign(BranchPressure - c, True)
            End If
            ' The loop runs at most twice: a first pass, and, if that pass ends outside the
            ' bracket with a residual above OldFuncTol, a second pass with the direction reversed;
            ' the second pass always exits.
            While True         ' outer loop switches direction of pressure iterations if necessary
                Dim LoopLow As Double : LoopLow = 0.0
                ' The upper bound is ten times the drop implied by the first flow estimate under
                ' the valve law; for example, an estimate implying a drop of 4 gives LoopUp = 40,
                ' while LoopLow starts at 0.
                Dim LoopUp As Double : LoopUp = 10 * Math.Pow(FlowExit / (0.0022280100000000003 * Cv * CommonNumbers.Sqrt(FluidDensity * 62.375)), 2)
                ' Each reset after a failed step lands at LoopLow plus the bracket width divided
                ' by 1.62; with LoopLow = 0 and LoopUp = 50 the next guess is about 30.86.
                LoopInc = 1.62
                ChangeSign = False                     ' indication that iterations have zoomed in past a tolerance
                Dim HydraulicsOnly As Boolean : HydraulicsOnly = False
                Dim bPressureLess As Boolean : bPressureLess = False                ' indication of low pressure
                Dim SubvpFlag As Boolean : SubvpFlag = False
                With GlobalDeclarations.PipeObj(PipeIndex)
                    If nSectionConn > 0 Then
                        ' Starting guess is the previous-step pressure difference across the loss;
                        ' it may be negative and is clamped at zero after the first step.
                        OldFunc = (.PStagSecOld(nSectionConn) - BranchPressure)
                        ' The loop residual is CoeffA + CoeffB * signed root of the drop + CoeffC
                        ' * signed drop - RTM / (section pressure - vp). CoeffA holds the old
                        ' cavity volume and the PSI-weighted old flow imbalance, CoeffB turns the
                        ' valve law into PSI * dt * Q / rho, and CoeffC carries the characteristic
                        ' flow. A zero residual means the new cavity volume matches the new
                        ' pressure.
                        CoeffA = (1 - PSI) * (.FlowDnSecOld(nSectionConn) - .FlowUpSecOld(nSectionConn)) * dt / FluidDensity + _
                            PSI * dt * (BranchPressure - a) / (b * FluidDensity) + .VVSecOld(nSectionConn, True)
                        CoeffB = PSI * dt * 0.0022280100000000003 * Cv * CommonNumbers.Sqrt(62.375 / FluidDensity)
                        CoeffC = PSI * dt / (FluidDensity * b)
                    Else
                        ' Branch to Pipe: the same balance with the drop measured from the branch
                        ' to the section, so signs on the characteristic terms flip and d, c
                        ' replace b, a.
                        OldFunc = (BranchPressure - .PStagSecOld(nSectionConn))
                        CoeffA = (1 - PSI) * (.FlowDnSecOld(nSectionConn) - .FlowUpSecOld(nSectionConn)) * dt / FluidDensity + .VVSecOld(nSectionConn, True) + _
                            dt * PSI / FluidDensity * BranchPressure / d - dt * PSI * c / (FluidDensity * d)
                        CoeffB = -dt * PSI * 0.0022280100000000003 * Cv * CommonNumbers.Sqrt(62.375 / FluidDensity)
                        CoeffC = -dt * PSI / (FluidDensity * d)
                    End If
                End With
                Dim i As Double
                For i = 1 To LoopMax
                    ' TransformedFlow is the signed pressure drop, not a flow; RootDeltaP is the
                    ' signed square root that the valve law needs.
                    Dim TransformedFlow As Double : TransformedFlow = System.Math.Abs(OldFunc) * sgn
                    Dim RootDeltaP As Double : RootDeltaP = CommonNumbers.Sqrt(System.Math.Abs(OldFunc)) * sgn
                    Dim DP_Loop As Double
                    Dim DfDP_Loop As Double
                    version = False
                    bPressureLess = False
                    SubvpFlag = False
                    With GlobalDeclarations.PipeObj(PipeIndex)
                        If nSectionConn > 0 Then
                            ' The section pressure here is BranchPressure plus the signed drop, so
                            ' the cavity term grows without bound as that pressure approaches vp.
                            FuncLoop = CoeffB * RootDeltaP + CoeffC * TransformedFlow + CoeffA - .RTM(nSectionConn) / (TransformedFlow + _
                                BranchPressure - .vp(1))
                            ' At a zero drop the square-root term has no finite slope, so the
                            ' derivative is set to zero. That blocks the Newton step and forces a
                            ' bracket reset through version.
                            If RootDeltaP <> 0 Then
                                DfDP_Loop = CoeffC + CoeffB / (2 * RootDeltaP) + .RTM(nSectionConn) / (TransformedFlow + BranchPressure - .vp(1)) ^ 2
                            Else
                                DfDP_Loop = 0
                            End If
                        Else
                            FuncLoop = CoeffB * RootDeltaP + CoeffC * TransformedFlow + CoeffA - .RTM(nSectionConn) / (BranchPressure - _
                                    TransformedFlow - .vp(1))
                            If RootDeltaP <> 0 Then
                                DfDP_Loop = CoeffC + CoeffB / (2 * RootDeltaP) - .RTM(nSectionConn) / (TransformedFlow - BranchPressure + .vp(1)) ^ 2
                            Else
                                DfDP_Loop = 0
                            End If
                        End If
                    End With
                    ' A zero derivative gives no step and marks the guess for a bracket reset.
                    If DfDP_Loop <> 0 Then
                        DP_Loop = FuncLoop / DfDP_Loop
                    Else
                        DP_Loop = 0
                        version = True
                    End If
                    OldFunc = OldFunc - DP_Loop
                    ' The unknown is a magnitude, so a step that overshoots below zero is clamped
                    ' to zero instead of reversing the direction.
                    If OldFunc < 0 Then OldFunc = 0
                    If nSectionConn > 0 Then
                        ' A section pressure below vp sets bPressureLess, which blocks convergence
                        ' on this guess and can trigger the sub-vp cap further down.
                        If BranchPressure + OldFunc * sgn < GlobalDeclarations.PipeObj(PipeIndex).vp(1) Then
                            bPressureLess = True
                        End If
                    Else
                        ' Branch to Pipe: the section pressure is BranchPressure minus the signed
                        ' drop.
                        If BranchPressure - OldFunc * sgn < GlobalDeclarations.PipeObj(PipeIndex).vp(1) Then
                            bPressureLess = True
                        End If
                    End If
                    ' During the first nine iterations, and before the sub-vp cap is applied, a
                    ' guess may sit up to 1% outside the bracket without a reset; after that, any
                    ' excursion forces one.
                    If i < 10 And Not HydraulicsOnly Then
                        If OldFunc < LoopLow * 0.99 Or OldFunc > LoopUp * 1.01 Then version = True
                    Else
                        If OldFunc < LoopLow Or OldFunc > LoopUp Then version = True
                    End If
                    ' Convergence needs both a small residual and a small step, and a section
                    ' pressure not below vp.
                    If Math.Abs(FuncLoop) < tol And Math.Abs(DP_Loop) < tol And
                        Not bPressureLess Then
                        ChangeSign = True : Exit For
                    End If
                    If version Then                 ' new direction generator
                        ' Once the bracket has narrowed below tol after the fifth iteration, the
                        ' search stops and accepts the current guess.
                        Dim StepJump As Double : StepJump = LoopUp - LoopLow
                        OldFunc = LoopLow + StepJump / LoopInc
                        If StepJump < tol And i > 5 Then
                            ChangeSign = True : Exit For
                        End If
                    End If
                    ' Leg flow implied by the current guess through the valve law; it feeds the
                    ' closed-form section pressure below.
                    mDotLeg = _
                        0.0022280100000000003 * Cv * CommonNumbers.Sqrt(FluidDensity * 62.375) * _
                        CommonNumbers.Sqrt(System.Math.Abs(OldFunc)) * sgn

                    Dim p As Double

                    ' iteration methods for each end of the pipe (upstream and downstream)
                    Dim p3 As Double
                    Dim FuncNew As Double
                    With GlobalDeclarations.PipeObj(PipeIndex)
                        If nSectionConn > 0 Then
                            ' p3 and FuncNew are the coefficients PressureCalcDGCM takes to give
                            ' the pressure the section would have with mDotLeg leaving it into the
                            ' branch; p is the drop that pressure implies.
                            p3 = b * (.FlowDnSecOld(nSectionConn) - .FlowUpSecOld(nSectionConn) - a * PSI / b - .FlowDnSecOld(nSectionConn) _
                            * PSI + FluidDensity * .VVSecOld(nSectionConn, True) / DeltaTime + _
                            PSI * (.FlowUpSecOld(nSectionConn) + mDotLeg - .vp(1) / b)) / PSI
                            FuncNew = b * (-(FluidDensity * .RTM(nSectionConn) / DeltaTime) + (.FlowUpSecOld(nSectionConn) + .FlowDnSecOld(nSectionConn) *
                            (-1 + PSI) + a * PSI / b - (.FlowUpSecOld(nSectionConn) + mDotLeg) * PSI - FluidDensity * .VVSecOld(nSectionConn, True) _
                            / DeltaTime) * .vp(1)) / PSI
                            SolnPress = PressureCalcDGCM(p3, FuncNew, .vp(1))
                            p = SolnPress - BranchPressure
                            ' SubVpCheck may raise SubvpFlag, which feeds the sub-vp cap after the
                            ' bracket update.
                            Call SubVpCheck(SolnPress, GlobalDeclarations.PipeObj(PipeIndex).PStagSecOld(nSectionConn),
                                            .vp(1), dt, jct, SubvpFlag)
                        Else
                            ' Branch to Pipe: the same closed-form pressure, with mDotLeg entering
                            ' the section from the branch and c, d as the characteristic.
                            p3 = (-(dt * (d * (-.FlowDnSecOld(nSectionConn) + .FlowUpSecOld(nSectionConn) + (.FlowDnSecOld(nSectionConn) - _
                            .FlowUpSecOld(nSectionConn) + mDotLeg) * PSI) + PSI * (c + .vp(1)))) + d * FluidDensity * .VVSecOld(nSectionConn, True)) _
                            / (dt * PSI)
                            FuncNew = (c * dt * PSI * .vp(1) - d * (-(dt * (-.FlowDnSecOld(nSectionConn) + .FlowUpSecOld(nSectionConn) _
                            + (.FlowDnSecOld(nSectionConn) - .FlowUpSecOld(nSectionConn) + mDotLeg) * PSI) * .vp(1)) + FluidDensity * (.RTM(nSectionConn) +
                             .vp(1) * .VVSecOld(nSectionConn, True)))) / (dt * PSI)
                            SolnPress = PressureCalcDGCM(p3, FuncNew, .vp(1))
                            p = BranchPressure - SolnPress
                            Call SubVpCheck(SolnPress, GlobalDeclarations.PipeObj(PipeIndex).PStagSecOld(nSectionConn),
                                            .vp(1), dt, jct, SubvpFlag)
                        End If
                    End With
                    ' When the guessed drop exceeds the drop implied by the section pressure, or
                    ' that implied drop points the other way, the guess becomes the new upper
                    ' bound; otherwise it becomes the new lower bound. Example: guess 30 with
                    ' implied drop 20 gives LoopUp = 30.
                    If OldFunc > Math.Abs(p) Or CommonNumbers.Sign(p, True) <> sgn Then
                        If OldFunc < LoopUp Then LoopUp = OldFunc
                    Else
                        If OldFunc > LoopLow Then LoopLow = OldFunc
                    End If
                    ' check for sub-vp condition in branch
                    If nSectionConn > 0 Then
                        ' Pipe to Branch with a negative direction: when the section falls below
                        ' vp, the upper bound is capped at the gap between branch pressure and vp,
                        ' the largest drop that keeps the section at vp. HydraulicsOnly makes this
                        ' happen once and removes the 1% slack.
                        If (bPressureLess Or SubvpFlag) And sgn < 0 And Not HydraulicsOnly Then
                            LoopUp = Math.Abs(BranchPressure - GlobalDeclarations.PipeObj(PipeIndex).vp(1))
                            HydraulicsOnly = True
                        End If
                    Else
                        ' Branch to Pipe: the same cap, applied when the direction is positive.
                        If (bPressureLess Or SubvpFlag) And sgn > 0 And Not HydraulicsOnly Then
                            LoopUp = Math.Abs(BranchPressure - GlobalDeclarations.PipeObj(PipeIndex).vp(1))
                            HydraulicsOnly = True
                        End If
                    End If
                Next                ' end convergence loop
                ' Ending outside the bracket with a residual above OldFuncTol triggers the
                ' reverse-direction pass. On the second such ending, the saved first-pass guess
                ' and direction are restored if they gave the smaller residual.
                If version Then
                    If Math.Abs(FuncLoop) > OldFuncTol Then
                        If OldVpCheck Then              ' reverse direction check for vp, if this has already been done, exit procedure (may have failed this time)
                            If Math.Abs(FuncLoop) > FuncLoopSaved Then
                                OldFunc = SavedFunc
                                sgn = -sgn
                            End If
                            Exit While
                        Else
                            ' OldVpCheck is never reset inside the routine, so a second failure
                            ' always ends the loop.
                            sgn = -sgn
                            FuncLoopSaved = Math.Abs(FuncLoop)
                            SavedFunc = OldFunc
                            OldVpCheck = True
                        End If
                    Else
                        Exit While
                    End If
                Else
                    Exit While
                End If
            End While
            ' Final values come from the accepted OldFunc and sgn, not from the last inner
            ' iterate, so a restored first-pass guess is honoured.
            If nSectionConn > 0 Then
                SolnPress = BranchPressure + OldFunc * sgn
                Call SubVpCheck(SolnPress, GlobalDeclarations.PipeObj(PipeIndex).PStagSecOld(nSectionConn),
                                GlobalDeclarations.PipeObj(PipeIndex).vp(1), DeltaTime, jct, False)
                ' Flow entering the section from the pipe comes from the upstream characteristic
                ' at the final pressure.
                FlowUp = (a - SolnPress) / b
                mDotLeg = _
                    0.0022280100000000003 * Cv * CommonNumbers.Sqrt(FluidDensity * 62.375) * _
                    CommonNumbers.Sqrt(System.Math.Abs(OldFunc)) * sgn
                With GlobalDeclarations.PipeObj(PipeIndex)
                    .PStagSecNew(nSectionConn) = SolnPress
                    .FlowUpSecNew(nSectionConn) = FlowUp
                    .FlowDnSecNew(nSectionConn) = mDotLeg
                    ' The leg flow is stored as leaving the section, but returned negated to the
                    ' caller for this case; the Branch to Pipe case returns it unchanged.
                    mDotLeg = -mDotLeg
                End With
            Else
                SolnPress = BranchPressure - OldFunc * sgn
                Call SubVpCheck(SolnPress, GlobalDeclarations.PipeObj(PipeIndex).PStagSecOld(nSectionConn),
                                GlobalDeclarations.PipeObj(PipeIndex).vp(1), DeltaTime, jct, False)
                ' Outflow into the pipe comes from the downstream characteristic, Q = (P - c) / d.
                FlowDown = (SolnPress - c) / d
                mDotLeg = _
                    0.0022280100000000003 * Cv * CommonNumbers.Sqrt(FluidDensity * 62.375) * _
                    CommonNumbers.Sqrt(System.Math.Abs(OldFunc)) * sgn
                With GlobalDeclarations.PipeObj(PipeIndex)
                    .PStagSecNew(nSectionConn) = SolnPress
                    .FlowUpSecNew(nSectionConn) = mDotLeg
                    .FlowDnSecNew(nSectionConn) = FlowDown
                End With
            End If
        End If
    End Sub

    '  Subroutine for a pipe connected to a Relief Valve Jct

    Private Sub ValveCalcKnownFLowDGCM(ByRef jct As Integer, ByRef JctFlow As Double, Optional ByRef FlowUpNew As Double = 0, _
        Optional ByRef Pu As Double = 0, Optional ByRef FlowDownNew As Double = 0, Optional ByRef Pd As Double = 0, _
        Optional ByRef Cv As Double = 0, Optional ByRef SubVpCorrected As Boolean = False, Optional ByRef Cv_True As Double = 0)

        ' Sets the pressures and face flows on both sides of a relief valve when the valve flow
        ' JctFlow is already known, then returns the Cv that the pressures and flow imply. With
        ' zero flow, both sides are solved as closed ends.
        Dim b As Double
        Dim ReliefDS_Pipe As Integer, ReliefUS_Section As Long, ReliefUS_Pipe As Integer, ReliefDS_Section As Long
        Dim Co As Double, Ci As Double, Zo As Double, Zi As Double, Zi_spare As Double, Ci_spare As Double
        Dim DownstreamVp As Boolean, UpstreamVp As Boolean
        Dim P_Down As Double, p_Up As Double, P_DownHydro As Double

        ' Cv_True stays zero unless a sub-vp correction happens on the flowing path.
        Cv_True = 0
        If ActiveCavitationModel = GlobalDeclarations.cavitationModelEnum.cavitationModelDGCM Then
            Call GetConnectingPipeSectionNums(jct, ReliefUS_Pipe, ReliefUS_Section, ReliefDS_Pipe, ReliefDS_Section)
            ' Zero flow: each side is solved as a closed end, and any sub-vp adjustment on either
            ' side is reported through SubVpCorrected while Cv is forced to zero.
            If JctFlow = 0 Then
                Call ClosedJctDGCMCalc(jct, ReliefUS_Pipe)
                Call ClosedJctDGCMCalc(jct, ReliefDS_Pipe)
                With GlobalDeclarations.PipeObj(ReliefUS_Pipe)
                    Pu = .PStagSecNew(ReliefUS_Section)
                    Call SubVpCheck(Pu, .PStagSecOld(ReliefUS_Section), .vp(1), DeltaTime, jct, UpstreamVp)
                End With
                With GlobalDeclarations.PipeObj(ReliefDS_Pipe)
                    Pd = .PStagSecNew(ReliefDS_Section)
                    Call SubVpCheck(Pd, .PStagSecOld(ReliefDS_Section), .vp(1), DeltaTime, jct, DownstreamVp)
                End With
                Cv = 0
                SubVpCorrected = UpstreamVp Or DownstreamVp
            Else
                With GlobalDeclarations.PipeObj(ReliefUS_Pipe)
                    Call GetCharacteristicConstants(ReliefUS_Pipe, ReliefUS_Section, ReliefUS_Pipe, ReliefUS_Section, Co, Zo,
                                                    Ci, Zi)
                    ' Same closed-form coefficients as the Pipe to Branch case of
                    ' BranchLegFlowWithLoss, with JctFlow as the outflow of the upstream section;
                    ' Co and Ci play the roles of a and b.
                    Zi_spare = Ci * (.FlowDnSecOld(ReliefUS_Section) - .FlowUpSecOld(ReliefUS_Section) - Co * PSI / Ci - _
                               .FlowDnSecOld(ReliefUS_Section) * PSI + .rho * .VVSecOld(ReliefUS_Section, True) / DeltaTime + PSI * (.FlowUpSecOld(ReliefUS_Section) + JctFlow - _
                        .vp(1) / Ci)) / PSI
                    Ci_spare = Ci * (-(.rho * .RTM(ReliefUS_Section) / DeltaTime) + (.FlowUpSecOld(
                        ReliefUS_Section) + .FlowDnSecOld(ReliefUS_Section) * (-1 + PSI) + Co * PSI / Ci - (.FlowUpSecOld(ReliefUS_Section) _
                        + JctFlow) * PSI - .rho * .VVSecOld(ReliefUS_Section, True) / DeltaTime) * .vp(1)) / PSI
                    Pu = PressureCalcDGCM(Zi_spare, Ci_spare, .vp(1))
                    ' p_Up keeps the pressure from PressureCalcDGCM before SubVpCheck runs on Pu,
                    ' so Cv_True uses the unchecked pressures while Cv uses the checked ones.
                    p_Up = Pu
                    Call SubVpCheck(Pu, .PStagSecOld(ReliefUS_Section), .vp(1), DeltaTime, jct, UpstreamVp)
                    ' Inflow to the upstream section comes from MP at the final pressure; the
                    ' section's outflow is the known valve flow.
                    FlowUpNew = MP(Pu, ReliefUS_Pipe, ReliefUS_Section, False, b)
                    .PStagSecNew(ReliefUS_Section) = Pu
                    .FlowUpSecNew(ReliefUS_Section) = FlowUpNew
                    .FlowDnSecNew(ReliefUS_Section) = JctFlow
                End With
                With GlobalDeclarations.PipeObj(ReliefDS_Pipe)
                    Call GetCharacteristicConstants(ReliefDS_Pipe, ReliefDS_Section, ReliefDS_Pipe, ReliefDS_Section, Co, Zo,
                                                    Ci, Zi)
                    ' Downstream side: JctFlow enters the section, with Zo and Zi as the
                    ' characteristic constants in the same form as the Branch to Pipe case.
                    Zi_spare = (-(DeltaTime * (Zi * (-.FlowDnSecOld(ReliefDS_Section) + .FlowUpSecOld(ReliefDS_Section) + (.FlowDnSecOld(ReliefDS_Section) - _
                        .FlowUpSecOld(ReliefDS_Section) + JctFlow) * PSI) + PSI * (Zo + .vp(1)))) + Zi * .rho * .VVSecOld(ReliefDS_Section, True)) / (DeltaTime * PSI)
                    Ci_spare = (Zo * DeltaTime * PSI * .vp(1) - Zi * (-(DeltaTime * (-.FlowDnSecOld(ReliefDS_Section) + .FlowUpSecOld(ReliefDS_Section) _
                                           + (.FlowDnSecOld(ReliefDS_Section) - .FlowUpSecOld(ReliefDS_Section) + JctFlow) * PSI) * .vp(1)) + .rho * (.RTM(ReliefDS_Section) + .vp(1) _
                            * .VVSecOld(ReliefDS_Section, True)))) / (DeltaTime * PSI)
                    Pd = PressureCalcDGCM(Zi_spare, Ci_spare, .vp(1))
                    P_Down = Pd
                    Call SubVpCheck(Pd, .PStagSecOld(ReliefDS_Section), .vp(1), DeltaTime, jct, DownstreamVp)
                    FlowDownNew = MM(Pd, ReliefDS_Pipe, ReliefDS_Section, False, b)
                    .PStagSecNew(ReliefDS_Section) = Pd
                    .FlowUpSecNew(ReliefDS_Section) = JctFlow
                    .FlowDnSecNew(ReliefDS_Section) = FlowDownNew
                End With
                ' Cavity volumes are updated only after both neighbouring sections hold new
                ' pressures and flows.
                UpdateVV_DGCM(jct)

                ' update col u/s and d/s of jct
                P_DownHydro = Pd + SolveMod.DP_JctHydro(jct)
                Call SubVpCheck(P_DownHydro, GlobalDeclarations.PipeObj(ReliefDS_Pipe).PStagSecOld(ReliefDS_Section),
                                GlobalDeclarations.PipeObj(ReliefDS_Pipe).vp(1), DeltaTime, jct, DownstreamVp)
                ' Inverts the valve law, since 4.9640285601E-06 is the square of 0.00222801. The
                ' result is signed by sign(Pu - P_DownHydro) * sign(JctFlow), so flow running
                ' against the pressure drop gives a negative Cv. Example: a law that produced
                ' JctFlow with Cv = 2 returns 2 here.
                Cv = CommonNumbers.Sqrt(JctFlow ^ 2 / Math.Abs(Pu - P_DownHydro) / (GlobalDeclarations.JctObj(jct).rho * 62.375) / 4.964028560100001E-06) * _
                    ((Pu - P_DownHydro) / Math.Abs(Pu - P_DownHydro)) * (JctFlow / Math.Abs(JctFlow))
                If UpstreamVp Or DownstreamVp Then
                    SubVpCorrected = True
                    Cv_True = CommonNumbers.Sqrt(JctFlow ^ 2 / Math.Abs(p_Up - P_Down) / (GlobalDeclarations.JctObj(jct).rho * 62.375) / 4.964028560100001E-06) * _
                        ((p_Up - P_Down) / Math.Abs(p_Up - P_Down)) * (JctFlow / Math.Abs(JctFlow))
                Else
                    SubVpCorrected = False
                End If
            End If
        End If
    End Sub


    '   Subroutine for a pipe connected to a Relief Valve Jct by stagnation pressure

    Private Sub ValveCalcKnownPressureDGCM(ByRef jct As Integer, Optional ByRef upPressure As Double = 0, _
        Optional ByRef DnPressure As Double = 0, Optional ByRef upFlow As Double = 0, Optional ByRef ValveFlow As Double = 0, _
        Optional ByRef DnFlow As Double = 0, Optional ByRef Cv As Double = 0, _
           Optional ByRef PressureType As GlobalDeclarations.StagStaticTypeEnum = GlobalDeclarations.StagStaticTypeEnum.StagnationType)

        Dim b As Double
        Dim ReliefDS_Pipe As Integer, ReliefUS_Section As Long, ReliefUS_Pipe As Integer, ReliefDS_Section As Long
        Dim Co As Double, Ci As Double, Zo As Double, Zi As Double, Zi_spare As Double, Ci_spare As Double

        If ActiveCavitationModel = GlobalDeclarations.cavitationModelEnum.cavitationModelDGCM Then
            Call GetConnectingPipeSectionNums(jct, ReliefUS_Pipe, ReliefUS_Section, ReliefDS_Pipe, ReliefDS_Section)
            ' A nonzero upPressure means the upstream pressure is given; zero selects the path
            ' where DnPressure is given.
            If upPressure <> 0 Then
                With GlobalDeclarations.PipeObj(ReliefUS_Pipe)
                    Call GetCharacteristicConstants(ReliefUS_Pipe, ReliefUS_Section, ReliefUS_Pipe, ReliefUS_Section, Co, Zo,
                                                    Ci, Zi)
                    Dim nPressure As Double
                    If PressureType = GlobalDeclarations.StagStaticTypeEnum.StaticType Then
                        ' A static input is converted to stagnation by adding AP times the square
                        ' of the previous-step face flow.
                        nPressure = upPressure + .AP * (.FlowUpSecOld(ReliefUS_Section) ^ 2)
                    Else
                        nPressure = upPressure
                    End If
                    Call SubVpCheck(nPressure, .PStagSecOld(ReliefUS_Section), .vp(1), DeltaTime, jct, False)
                    upFlow = MP(nPressure, ReliefUS_Pipe, ReliefUS_Section, False, b)
                    ' With the section pressure known, the cavity volume RTM / (P - vp) is fixed,
                    ' so the cavity balance is rearranged to give the valve outflow directly
                    ' without iteration.
                    ValveFlow = _
                                  .rho * .RTM(ReliefUS_Section) / (PSI * DeltaTime * (nPressure - .vp(1))) _
                                      + upFlow _
                                      - (1 - PSI) * (.FlowDnSecOld(ReliefUS_Section) - .FlowUpSecOld(ReliefUS_Section)) / PSI _
                                      - .VVSecOld(ReliefUS_Section, True) * .rho / (PSI * DeltaTime)
                    .PStagSecNew(ReliefUS_Section) = nPressure
                    .FlowUpSecNew(ReliefUS_Section) = upFlow
                    .FlowDnSecNew(ReliefUS_Section) = ValveFlow
                End With
                With GlobalDeclarations.PipeObj(ReliefDS_Pipe)
                    Call GetCharacteristicConstants(ReliefDS_Pipe, ReliefDS_Section, ReliefDS_Pipe, ReliefDS_Section, Co, Zo,
                                                    Ci, Zi)
                    ' That valve flow enters the downstream section, whose pressure then follows
                    ' in closed form through PressureCalcDGCM.
                    Zi_spare = (-Zi * DeltaTime * (-.FlowDnSecOld(ReliefDS_Section) + .FlowUpSecOld(ReliefDS_Section) + (.FlowDnSecOld(ReliefDS_Section) + _
                              ValveFlow - .FlowUpSecOld(ReliefDS_Section)) * PSI) + Zi * .rho * .VVSecOld(ReliefDS_Section,
                                                                                                              True) - DeltaTime * PSI * (Zo + _
                               .vp(1))) / (DeltaTime * PSI)
                    Ci_spare = (-Zi * .rho * .RTM(ReliefDS_Section) + Zo * DeltaTime * PSI * .vp(1) + Zi *
                                  (DeltaTime * (-.FlowDnSecOld(ReliefDS_Section) + .FlowUpSecOld(ReliefDS_Section) + (.FlowDnSecOld(ReliefDS_Section) + _
                              ValveFlow - .FlowUpSecOld(ReliefDS_Section)) * PSI) - .rho * .VVSecOld(ReliefDS_Section, True)) * .vp(1)) / (DeltaTime * PSI)
                    DnPressure = PressureCalcDGCM(Zi_spare, Ci_spare, .vp(1))
                    Call SubVpCheck(DnPressure, .PStagSecOld(ReliefDS_Section), .vp(1), DeltaTime, jct, False)
                    DnFlow = MM(DnPressure, ReliefDS_Pipe, ReliefDS_Section, False, b)
                    .PStagSecNew(ReliefDS_Section) = DnPressure
                    .FlowUpSecNew(ReliefDS_Section) = ValveFlow
                    .FlowDnSecNew(ReliefDS_Section) = DnFlow
                End With

            Else

                With GlobalDeclarations.PipeObj(ReliefDS_Pipe)
                    Call GetCharacteristicConstants(ReliefDS_Pipe, ReliefDS_Section, ReliefDS_Pipe, ReliefDS_Section, Co, Zo,
                                                    Ci, Zi)
                    Dim nPressure As Double
                    If PressureType = GlobalDeclarations.StagStaticTypeEnum.StaticType Then
                        ' Same static-to-stagnation conversion, using the previous-step downstream
                        ' face flow of the downstream section.
                        nPressure = DnPressure + .AP * (.FlowDnSecOld(ReliefDS_Section) ^ 2)
                    Else
                        nPressure = DnPressure
                    End If
                    Call SubVpCheck(nPressure, .PStagSecOld(ReliefDS_Section), .vp(1), DeltaTime, jct, False)
                    DnFlow = MM(nPressure, ReliefDS_Pipe, ReliefDS_Section, False, b)
                    ' The same rearranged balance, solved for the flow entering the downstream
                    ' section, which is the valve flow.
                    ValveFlow = _
                                   .VVSecOld(ReliefDS_Section, True) * .rho / (PSI * DeltaTime) _
                                       + DnFlow _
                                       + (1 - PSI) * (.FlowDnSecOld(ReliefDS_Section) - .FlowUpSecOld(ReliefDS_Section)) / PSI _
                                       - .rho * .RTM(ReliefDS_Section) / (PSI * DeltaTime * (nPressure - .vp(1)))
                    .PStagSecNew(ReliefDS_Section) = nPressure
                    .FlowUpSecNew(ReliefDS_Section) = ValveFlow
                    .FlowDnSecNew(ReliefDS_Section) = DnFlow
                End With
                With GlobalDeclarations.PipeObj(ReliefUS_Pipe)
                    Call GetCharacteristicConstants(ReliefUS_Pipe, ReliefUS_Section, ReliefUS_Pipe, ReliefUS_Section, Co, Zo,
                                                    Ci, Zi)
                    ' The computed valve flow leaves the upstream section, whose pressure then
                    ' follows in closed form.
                    Zi_spare = Ci * (.FlowDnSecOld(ReliefUS_Section) - .FlowUpSecOld(ReliefUS_Section) - Co * PSI / Ci - _
                               .FlowDnSecOld(ReliefUS_Section) * PSI + .rho * .VVSecOld(ReliefUS_Section, True) / DeltaTime +
                               PSI * (.FlowUpSecOld(ReliefUS_Section) + ValveFlow - .vp(1) / Ci)) / PSI
                    Ci_spare = Ci * (-(.rho * .RTM(ReliefUS_Section) / DeltaTime) + (.FlowUpSecOld(
                               ReliefUS_Section) + .FlowDnSecOld(ReliefUS_Section) * (-1 + PSI) + Co * PSI / Ci - (.FlowUpSecOld(ReliefUS_Section) _
                               + ValveFlow) * PSI - .rho * .VVSecOld(ReliefUS_Section, True) / DeltaTime) * .vp(1)) / PSI
                    upPressure = PressureCalcDGCM(Zi_spare, Ci_spare, .vp(1))
                    Call SubVpCheck(upPressure, .PStagSecOld(ReliefUS_Section), .vp(1), DeltaTime, jct, False)
                    upFlow = MP(upPressure, ReliefUS_Pipe, ReliefUS_Section, False, b)
                    .PStagSecNew(ReliefUS_Section) = upPressure
                    .FlowUpSecNew(ReliefUS_Section) = upFlow
                    .FlowDnSecNew(ReliefUS_Section) = ValveFlow
                End With
            End If
            ' Runs on both paths, after both neighbouring sections hold new values.
            UpdateVV_DGCM(jct)
            ' update col u/s and d/s of jct
            Cv = CommonNumbers.Sqrt(ValveFlow ^ 2 / Math.Abs(upPressure - DnPressure) / (GlobalDeclarations.JctObj(jct).rho * 62.375) / 4.964028560100001E-06)
        End If
    End Sub

    '   Sub-procedure to calculate the pressure for a branch with a DGCM spray nozzle-type discharge into the atmosphere

    Private Sub DischargeCalcDGCM(ByRef jct As Long, ByRef BackPressure As Single, ByRef ExitFlowOld As Double, _
                                  ByRef ExitFlowNew As Double, ByRef Cv As Double, ByRef JctPressure As Double)

        ' Finds the interior pressure at a junction that discharges through a nozzle-type loss to
        ' BackPressure. The residual is the PSI-weighted cavity balance, and Newton iteration
        ' solves it, with the exit flow recomputed from the valve law at each step.
        Dim Zo As Double, Zi As Double, Co As Double, Ci As Double  ' Method of Characteristic constants at g&d

        '  Initial connections and checks

        Dim UpPipe As Integer, Up_Sect As Long, dn_pipe As Integer, dn_sect As Long   ' integers for nodes and pipes
        Call GetConnectingPipeSectionNums(jct, UpPipe, Up_Sect, dn_pipe, dn_sect)      ' routine to find pipe nodes at jct
        Call GetCharacteristicConstants(UpPipe, Up_Sect, dn_pipe, dn_sect, Co, Zo, Ci, Zi)    ' routine to find characteristic constants
        ' With no downstream pipe the discharge is handled as a valve exit, and the reported
        ' pressure is the new pressure of the upstream section.
        If dn_pipe = 0 Then
            Call ValveCalcDGCM_Exit(jct, Cv, ExitFlowNew, BackPressure, 0)
            JctPressure = GlobalDeclarations.PipeObj(UpPipe).PStagSecNew(Up_Sect)
            Exit Sub
        End If

        '  Newton-Raphson variables

        Dim Iteration As Integer, Tollerance As Double
        Dim DeltaQ As Double, DeltaQnorm As Double
        Dim ConvergenceFlag As Boolean
        Dim Density As Double
        Dim FlowUpOld As Double, FlowDnOld As Double, Rtm As Double, Vp_i_Old As Double, VvOld As Double
        Dim InteriorP As Double

        '  Get current discharge values at jct 

        Iteration = 1000
        Density = GlobalDeclarations.JctObj(jct).rho
        InteriorP = JctPressure
        Tollerance = 0.000001
        With GlobalDeclarations.PipeObj(UpPipe)
            FlowUpOld = .FlowUpSecOld(Up_Sect)
            Rtm = .RTM(Up_Sect)
            Vp_i_Old = .vp(1)
            VvOld = .VVSecOld(Up_Sect, True)
            ' The previous-step section pressure replaces the incoming JctPressure as the Newton
            ' starting guess, so the value passed in only survives when the iteration fails.
            InteriorP = .PStagSecOld(Up_Sect)
        End With
        With GlobalDeclarations.PipeObj(dn_pipe)
            FlowDnOld = .FlowDnSecOld(dn_sect)
        End With

        ' Newton-Raphson iteration for interior pressure

        Dim FuncPressure As Double, DfDp As Double
        Dim i As Integer
        For i = 1 To Iteration
            DeltaQ = System.Math.Abs(InteriorP - BackPressure)            ' "Q" term equivalent to velocity^2 as indicated in Thorley, 2nd Ed. page 613
            DeltaQnorm = CommonNumbers.Sign(InteriorP - BackPressure, True)
            ' Signed exit flow at the current guess; a guess below BackPressure gives inflow from
            ' the back side.
            ExitFlowNew = 0.0022280100000000003 * Cv * CommonNumbers.Sqrt(Density * 62.375) * CommonNumbers.Sqrt(DeltaQ) * DeltaQnorm
            ' interior pressure function and derivative
            FuncPressure = VvOld + DeltaTime / Density * (PSI * (ExitFlowNew + (InteriorP - Zo) / Zi - (Co - InteriorP) / Ci) + (1 - PSI) * _
                        (ExitFlowOld + FlowDnOld - FlowUpOld)) - Rtm / (InteriorP - Vp_i_Old)
            ' The derivative combines the cavity term, the two characteristic admittances 1/Zi and
            ' 1/Ci, and the valve-law slope. The valve-law slope is left out when the drop is
            ' exactly zero, where it would be unbounded.
            DfDp = Rtm / ((InteriorP - Vp_i_Old) ^ 2) + PSI * DeltaTime / Density * ((1 / Zi) + (1 / Ci) + _
            If(DeltaQ > 0, (0.0022280100000000003 * Cv * CommonNumbers.Sqrt(Density * 62.375)) / (2 * CommonNumbers.Sqrt(DeltaQ)), 0))
            ' Newton-Raphson iteration & convergence check; return pressure if criteria met
            If DfDp < 0.0000000001 Then
                ' A derivative that is near zero or negative stops the solve and flags the spray
                ' error instead of taking an unreliable step.
                SolveMod.TransientSolverError = SolveMod.SolverErrorEnum.DGCM_SPRAY_ERROR
                Exit Sub
            End If
            InteriorP = InteriorP - FuncPressure / DfDp
            ' Convergence is tested on the step relative to the updated pressure, 1e-6, so the
            ' check scales with the pressure level.
            If System.Math.Abs(FuncPressure / DfDp / InteriorP) < Tollerance Then
                ConvergenceFlag = True
                Exit For
            End If
        Next
        If ConvergenceFlag Then   ' reconstruct variables for dimensional analysis
            JctPressure = InteriorP
        Else
            ' After 1000 iterations without convergence, JctPressure keeps its incoming value and
            ' the error flag is set; ExitFlowNew holds the flow from the last guess evaluated.
            SolveMod.TransientSolverError = SolveMod.SolverErrorEnum.DGCM_SPRAY_ERROR
        End If
    End Sub

    ''' <summary>
    ''' Sums the magnitudes of the new upstream and downstream face flows at both sections and calls
    ''' the path closed when the total is below 1e-8. For example, face flows of 0, 0, 5e-9 and 0
    ''' total 5e-9 and count as closed.
    ''' </summary>
    Private Function PathIsClosed(ByRef jct As Long, ByRef Up_Pipe As Integer, ByRef Down_Pipe As Integer, _
      ByRef nSecUp As Long, ByRef nSecDown As Long) As Boolean

        '   Routine to test if pipe path is closed

        Dim FlowTemp As Double
        With GlobalDeclarations.PipeObj(Up_Pipe)
            FlowTemp = Math.Abs(.FlowUpSecNew(nSecUp)) + Math.Abs(.FlowDnSecNew(nSecUp))
        End With
        With GlobalDeclarations.PipeObj(Down_Pipe)
            FlowTemp = FlowTemp + Math.Abs(.FlowUpSecNew(nSecDown)) + Math.Abs(.FlowDnSecNew(nSecDown))
        End With
        If FlowTemp < 0.00000001 Then
            PathIsClosed = True
            Exit Function
        End If
        PathIsClosed = False
    End Function
End Module

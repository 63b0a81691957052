' Evaluates the loss coefficient that a wye junction adds to one of its three connected pipes
' while the solver iterates. The junction's pipe indices come from JctObj, and densities and
' reduced areas come from PipeObj. The three junction flows arrive in FlowPipeTee, and its inlet
' and straight entries may be rewritten in place so each flow split stays between MinSplit and 1 -
' MinSplit. Pattern selects the method: 5 uses an angle-dependent momentum expression built on
' KsPrime, 6 uses empirical polynomials in the two split ratios, and every other pattern yields
' zero.
Partial Module SolveMod

#Region "Loss Evaluations"

    ''' <summary>
    ''' Returns the coefficient for PipeIndex, referenced to that pipe's own flow. The branch pipe
    ''' always gets zero, and a PipeIndex that matches none of the three pipes falls through to the
    ''' function's default of zero. Angle is ByVal, so halving it below affects only this call.
    ''' </summary>
    Private Function WyeLoss(ByRef FlowPipeTee() As Double, ByRef Pattern As Integer, ByRef JctIndex As Integer,
                             ByRef PipeIndex As Integer, ByVal Angle As Single) As Single
        Dim PipeBranch As Integer
        Dim RatioAreaPipes As Single
        Dim RuAngle As Single
        Dim rhoR As Single
        Dim UjctNum As Single
        Dim Ujct As Single
        Dim rhoex As Single
        Dim Pipe1 As Integer
        Dim Pipe2 As Integer
        Dim Pipe3 As Integer
        Dim RatioMagnitudeIn As Single
        Dim RatioMagnitudeMground As Single
        Dim RatioAreaPipesIn As Single
        Dim RatioAreaPipesMground As Single
        Dim Kappa As Double
        Dim KappaPrimeMground As Single
        Dim MinMassFlow As Integer = 0
        Dim KIn As Single
        Dim KStrght As Single
        Dim MinSplit As Single

        ' The user floor on the split ratio is accepted only within 0 to 0.1, and anything else,
        ' including negatives, falls back to 0.001. With 0, the clamps below only cap ratios at 1.
        If UserMinFlowSplit >= 0 And UserMinFlowSplit <= 0.1 Then
            MinSplit = UserMinFlowSplit
        Else
            MinSplit = 0.001
        End If

        ' A junction flagged nocomp contributes no loss, whatever the pattern or flows.
        If JctObj(JctIndex).JTeeWye.LossType = enumLTeeWye.nocomp Then
            WyeLoss = 0
        Else

            'all other calculations

            With JctObj(JctIndex)
                ' Pipe3, the branch leg, is the reference for both methods: its flow is the
                ' denominator of both split ratios, and its velocity or dynamic pressure is the
                ' numerator of the final scaling.
                Pipe1 = .PipeIndex(enumJunctionFLnum.FLin)   ' find the 3 pipe indices
                Pipe2 = .PipeIndex(enumJunctionFLnum.FLstrght)
                Pipe3 = .PipeIndex(enumJunctionFLnum.FLbrnch)
            End With

            Select Case Pattern
                Case 1 To 4 ' no calculation
                    WyeLoss = 0

                Case 5

                    ' The loss formulas use half the supplied angle, so an input of 60 is
                    ' evaluated at 30.
                    Angle = Angle / 2

                    PipeBranch = Pipe3

                    rhoex = PipeObj(PipeBranch).rho
                    ' Here RatioAreaPipes holds the density ratio rho3/rho1, so the split ratio
                    ' below is |Q1/Q3| * rho3/rho1. With equal densities, Q1 = 2 and Q3 = 10 give
                    ' 0.2.
                    RatioAreaPipes = PipeObj(Pipe3).rho / PipeObj(Pipe1).rho
                    ' Velocity in the branch pipe is Q3 / (reduced area * density). It is taken
                    ' before any clamping, and Q3 itself is never rewritten.
                    UjctNum = FlowPipeTee(enumPipeJunction.Q3_junction) / (PipeObj(PipeBranch).Area(diaChangeEnum.diaSolverReduced) * rhoex)
                    RatioMagnitudeIn = Math.Abs(CDbl(FlowPipeTee(enumPipeJunction.Q1_junction) / FlowPipeTee(enumPipeJunction.Q3_junction)) * RatioAreaPipes)

                    ' Capping at 1 first lets the clamp below pull an oversized ratio back to 1 -
                    ' MinSplit.
                    If RatioMagnitudeIn > 1 Then
                        RatioMagnitudeIn = 1
                    End If

                    RatioAreaPipesIn = PipeObj(Pipe1).Area(diaChangeEnum.diaSolverReduced) / PipeObj(PipeBranch).Area(diaChangeEnum.diaSolverReduced)

                    ' flow split cannot be equal to 0 or 1 in order to prevent a divide by 0 during the solution process

                    If RatioMagnitudeIn < MinSplit Then
                        ' Moving the ratio also rewrites Q1 in the caller's array to match,
                        ' keeping its sign. With MinSplit 0.001, Q3 = 1 and equal densities, Q1 =
                        ' 0.0005 becomes 0.001. A Q1 of exactly zero stays zero because Math.Sign
                        ' returns 0.
                        RatioMagnitudeIn = MinSplit
                        FlowPipeTee(enumPipeJunction.Q1_junction) = Math.Sign(FlowPipeTee(enumPipeJunction.Q1_junction)) * RatioMagnitudeIn * Math.Abs(FlowPipeTee(enumPipeJunction.Q3_junction) / RatioAreaPipes)
                    ElseIf RatioMagnitudeIn > 1 - MinSplit Then
                        RatioMagnitudeIn = 1 - MinSplit
                        FlowPipeTee(enumPipeJunction.Q1_junction) = Math.Sign(FlowPipeTee(enumPipeJunction.Q1_junction)) * RatioMagnitudeIn * Math.Abs(FlowPipeTee(enumPipeJunction.Q3_junction) / RatioAreaPipes)
                    End If

                    rhoex = PipeObj(PipeBranch).rho
                    ' The straight leg gets the same treatment: RatioAreaPipes is now rho3/rho2,
                    ' and Q2 may be rewritten by the clamp below.
                    RatioAreaPipes = PipeObj(Pipe3).rho / PipeObj(Pipe2).rho
                    RatioMagnitudeMground = Math.Abs(CDbl(FlowPipeTee(enumPipeJunction.Q2_junction) / FlowPipeTee(enumPipeJunction.Q3_junction)) * RatioAreaPipes)

                    If RatioMagnitudeMground > 1 Then
                        RatioMagnitudeMground = 1
                    End If

                    RatioAreaPipesMground = PipeObj(Pipe2).Area(diaChangeEnum.diaSolverReduced) / PipeObj(PipeBranch).Area(diaChangeEnum.diaSolverReduced)

                    If RatioMagnitudeMground < MinSplit Then
                        RatioMagnitudeMground = MinSplit
                        FlowPipeTee(enumPipeJunction.Q2_junction) = Math.Sign(FlowPipeTee(enumPipeJunction.Q2_junction)) * RatioMagnitudeMground * Math.Abs(FlowPipeTee(enumPipeJunction.Q3_junction) / RatioAreaPipes)
                    ElseIf RatioMagnitudeMground > 1 - MinSplit Then
                        RatioMagnitudeMground = 1 - MinSplit
                        FlowPipeTee(enumPipeJunction.Q2_junction) = Math.Sign(FlowPipeTee(enumPipeJunction.Q2_junction)) * RatioMagnitudeMground * Math.Abs(FlowPipeTee(enumPipeJunction.Q3_junction) / RatioAreaPipes)
                    End If

                    ' The branch pipe carries no coefficient from this method.
                    If PipeIndex = Pipe3 Then
                        WyeLoss = 0
                    Else
                        If PipeIndex = Pipe1 Then
                            Kappa = 1.0#
                            KappaPrimeMground = 1
                            ' The coefficient uses x = split ratio / area ratio in 1 + (1 -
                            ' KsPrime(Angle)) * x^2 - 2x cos(Angle), where the constant converts
                            ' degrees to radians. Kappa and KappaPrimeMground are fixed at 1 in
                            ' both legs.
                            RuAngle = Kappa + (KappaPrimeMground - KsPrime(Angle)) * (RatioMagnitudeIn / RatioAreaPipesIn) ^ 2 - 2 * (RatioMagnitudeIn / RatioAreaPipesIn) * Math.Cos(0.01745329277777778 * Angle)
                            rhoR = PipeObj(PipeIndex).rho
                            ' Velocity in the evaluated leg uses the possibly clamped flow, so the
                            ' clamp changes both x and this denominator.
                            Ujct = FlowPipeTee(enumPipeJunction.Q1_junction) / (PipeObj(PipeIndex).Area(diaChangeEnum.diaSolverReduced) * rhoR)
                        ElseIf PipeIndex = Pipe2 Then
                            Kappa = 1.0#
                            KappaPrimeMground = 1
                            RuAngle = Kappa + (KappaPrimeMground - KsPrime(Angle)) * (RatioMagnitudeMground / RatioAreaPipesMground) ^ 2 - 2 * (RatioMagnitudeMground / RatioAreaPipesMground) * Math.Cos(0.01745329277777778 * Angle)
                            rhoR = PipeObj(PipeIndex).rho
                            Ujct = FlowPipeTee(enumPipeJunction.Q2_junction) / (PipeObj(PipeIndex).Area(diaChangeEnum.diaSolverReduced) * rhoR)
                        End If

                        ' The coefficient is referenced to the branch velocity, and multiplying by
                        ' (UjctNum/Ujct)^2 re-expresses it against the evaluated pipe's velocity;
                        ' a branch twice as fast scales it by 4. Near-zero velocity, or a
                        ' PipeIndex matching neither leg (Ujct left at 0), yields zero.
                        If Math.Abs(Ujct) > 0.0000000001 Then
                            WyeLoss = RuAngle * (UjctNum / Ujct) ^ 2
                        Else
                            WyeLoss = 0
                        End If
                    End If

                Case 6

                    Angle = Angle / 2

                    PipeBranch = Pipe3

                    ' In this pattern rhoex holds the density ratio rho3/rho1 rather than a
                    ' density, taking the role RatioAreaPipes has in pattern 5.
                    rhoex = PipeObj(PipeBranch).rho / PipeObj(Pipe1).rho
                    RatioMagnitudeIn = Math.Abs(CDbl(FlowPipeTee(enumPipeJunction.Q1_junction) / FlowPipeTee(enumPipeJunction.Q3_junction)) * rhoex)

                    If RatioMagnitudeIn > 1 Then
                        RatioMagnitudeIn = 1
                    End If

                    RatioAreaPipesIn = PipeObj(Pipe1).Area(diaChangeEnum.diaSolverReduced) / PipeObj(PipeBranch).Area(diaChangeEnum.diaSolverReduced)

                    If RatioMagnitudeIn < MinSplit Then
                        RatioMagnitudeIn = MinSplit
                        FlowPipeTee(enumPipeJunction.Q1_junction) = Math.Sign(FlowPipeTee(enumPipeJunction.Q1_junction)) * RatioMagnitudeIn * Math.Abs(FlowPipeTee(enumPipeJunction.Q3_junction) / rhoex)
                    ElseIf RatioMagnitudeIn > 1 - MinSplit Then
                        RatioMagnitudeIn = 1 - MinSplit
                        FlowPipeTee(enumPipeJunction.Q1_junction) = Math.Sign(FlowPipeTee(enumPipeJunction.Q1_junction)) * RatioMagnitudeIn * Math.Abs(FlowPipeTee(enumPipeJunction.Q3_junction) / rhoex)
                    End If

                    ' The straight leg repeats the same steps with rho3/rho2, and its clamp may
                    ' rewrite Q2.
                    rhoex = PipeObj(PipeBranch).rho / PipeObj(Pipe2).rho
                    RatioMagnitudeMground = Math.Abs(CDbl(FlowPipeTee(enumPipeJunction.Q2_junction) / FlowPipeTee(enumPipeJunction.Q3_junction)) * rhoex)

                    If RatioMagnitudeMground > 1 Then
                        RatioMagnitudeMground = 1
                    End If

                    RatioAreaPipesMground = PipeObj(Pipe2).Area(diaChangeEnum.diaSolverReduced) / PipeObj(PipeBranch).Area(diaChangeEnum.diaSolverReduced)

                    If RatioMagnitudeMground < MinSplit Then
                        RatioMagnitudeMground = MinSplit
                        FlowPipeTee(enumPipeJunction.Q2_junction) = Math.Sign(FlowPipeTee(enumPipeJunction.Q2_junction)) * RatioMagnitudeMground * Math.Abs(FlowPipeTee(enumPipeJunction.Q3_junction) / rhoex)
                    ElseIf RatioMagnitudeMground > 1 - MinSplit Then
                        RatioMagnitudeMground = 1 - MinSplit
                        FlowPipeTee(enumPipeJunction.Q2_junction) = Math.Sign(FlowPipeTee(enumPipeJunction.Q2_junction)) * RatioMagnitudeMground * Math.Abs(FlowPipeTee(enumPipeJunction.Q3_junction) / rhoex)
                    End If

                    If PipeIndex = Pipe3 Then
                        WyeLoss = 0

                    Else

                        ' The bands apply to the halved angle, so input angles below 40, below 80
                        ' and the rest select the three coefficient sets. Each K is a quadratic in
                        ' its own leg's split ratio plus a quartic term shared by both ratios.
                        Select Case Angle
                            Case Is < 20
                                ' For example, a halved angle of 15 with both ratios at 0.5 gives
                                ' KIn = 3.65 + 0.07 * 0.125 - 0.925 - 2.64 = 0.09375, and KStrght
                                ' is the same by symmetry.
                                KIn = 7.3 * RatioMagnitudeIn + 0.07 * (RatioMagnitudeIn ^ 4 + RatioMagnitudeMground ^ 4) - 3.7 * RatioMagnitudeIn ^ 2 - 2.64
                                KStrght = 7.3 * RatioMagnitudeMground + 0.07 * (RatioMagnitudeIn ^ 4 + RatioMagnitudeMground ^ 4) - 3.7 * RatioMagnitudeMground ^ 2 - 2.64

                            Case Is < 40
                                KIn = 6.6 * RatioMagnitudeIn + 0.25 * (RatioMagnitudeIn ^ 4 + RatioMagnitudeMground ^ 4) - 3 * RatioMagnitudeIn ^ 2 - 2.3
                                KStrght = 6.6 * RatioMagnitudeMground + 0.25 * (RatioMagnitudeIn ^ 4 + RatioMagnitudeMground ^ 4) - 3 * RatioMagnitudeMground ^ 2 - 2.3

                            Case Else
                                KIn = 5.6 * RatioMagnitudeIn + 0.5 * (RatioMagnitudeIn ^ 4 + RatioMagnitudeMground ^ 4) - 2 * RatioMagnitudeIn ^ 2 - 1.8
                                KStrght = 5.6 * RatioMagnitudeMground + 0.5 * (RatioMagnitudeIn ^ 4 + RatioMagnitudeMground ^ 4) - 2 * RatioMagnitudeMground ^ 2 - 1.8
                        End Select

                        ' Zero flow in the evaluated leg returns zero instead of dividing by a
                        ' zero dynamic pressure. A zero flow passes through the clamp unchanged,
                        ' so this branch can be reached.
                        If PipeIndex = Pipe1 Then
                            If FlowPipeTee(enumPipeJunction.Q1_junction) = 0 Then
                                WyeLoss = 0
                            Else
                                ' The coefficient is scaled by DynPressureInPipe_Fathom for the
                                ' branch flow in Pipe3, divided by the same function for the
                                ' inlet's possibly clamped flow. This re-expresses it against the
                                ' inlet's dynamic pressure.
                                WyeLoss = KIn * DynPressureInPipe_Fathom(FlowPipeTee(enumPipeJunction.Q3_junction), Pipe3) / DynPressureInPipe_Fathom(FlowPipeTee(enumPipeJunction.Q1_junction), Pipe1)
                            End If

                        ElseIf PipeIndex = Pipe2 Then
                            If FlowPipeTee(enumPipeJunction.Q2_junction) = 0 Then
                                WyeLoss = 0
                            Else
                                ' The straight leg uses KStrght with Q2 and Pipe2 in the same way.
                                ' A PipeIndex matching neither leg leaves the result at its
                                ' default of zero.
                                WyeLoss = KStrght * DynPressureInPipe_Fathom(FlowPipeTee(enumPipeJunction.Q3_junction), Pipe3) / DynPressureInPipe_Fathom(FlowPipeTee(enumPipeJunction.Q2_junction), Pipe2)
                            End If

                        End If
                    End If
            End Select
        End If
    End Function

#End Region


End Module

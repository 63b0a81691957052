' Works out the loss coefficient that a three-pipe tee or wye junction applies to one of its
' pipes. It takes a flow pattern number from 1 to 6 and the current flows in the run, branch 1 and
' branch 2, held in slots 1, 2 and 3 of the flow array. TeeAreaChangeLoss handles patterns 1 to 4
' with its own formulas and passes patterns 5 and 6 to TeeStraightLoss, which has formulas for all
' six. Both read areas and densities from PipeObj, the tee layout and loss type from JctObj, and
' the minimum split from UserMinFlowSplit. When a split is too small, both overwrite entries of
' the flow array, so the caller sees the adjusted flows. In each pattern the coefficient is built
' on one reference pipe and then rescaled to the target pipe, either by a squared ratio of
' flow/(area*density) or by a ratio of dynamic pressures from DynPressureInPipe_Fathom.
Partial Module SolveMod


#Region "Tee and Wye Loss Calculation - Diameter change at any of the three pipes connected to the tee or wye."
    ''' <summary>
    ''' Returns the coefficient for pipe PipeIndex at junction JctIndex. Angle is passed by value,
    ''' so the flips and caps below stay inside this call. FlowPipeTee holds the run, branch 1 and
    ''' branch 2 flows in slots 1 to 3, and slot 3 may be rewritten here. A junction loss type of 2
    ''' gives zero for every pattern.
    ''' </summary>
    Private Function TeeAreaChangeLoss(ByRef FlowPipeTee() As Double, ByRef Pattern As Integer, ByRef JctIndex As Integer, ByRef PipeIndex As Integer, ByVal Angle As Single) As Single
        'True flow direction is used for all calculations.
        Dim VelSquared As Single, VelSquared2 As Single, A2_A1 As Single, KsDPrime_Dpr As Single, Ks_Dpr As Single, K_2 As Single, Cutoff_Flow As Single
        Dim FlowSquared As Single
        Dim AreaRatio As Single
        Dim cPipeBr1 As Integer, cPipeBr2 As Integer, cPipeRun As Integer
        Dim cNext As Integer
        Dim Rho2_Rho1 As Single
        Dim rho2 As Single
        Dim gs, g As Single
        Dim CfDynPressureRightPipe As Single
        Dim PlocTri As Single
        Dim cdpryn As Integer, JctNode As Integer
        Dim thetaRad As Single

        cdpryn = CInt(JctNode = 0)

        ' Cutoff_Flow is the smallest density-corrected split the formulas will use. A user value
        ' is taken only if it lies from 0 to 0.1 inclusive; anything else, such as 0.25 or -1,
        ' falls back to 0.001.
        If UserMinFlowSplit >= 0.0# And UserMinFlowSplit <= 0.1 Then
            Cutoff_Flow = UserMinFlowSplit
        Else
            Cutoff_Flow = 0.001
        End If

        If JctObj(JctIndex).JTeeWye.LossType = 2 Then
            TeeAreaChangeLoss = 0.0#
        Else
            With JctObj(JctIndex)
                ' Slot 1 of the junction's pipe list is read as the run and slots 2 and 3 as
                ' branch 1 and branch 2. FlowPipeTee uses the same 1-2-3 order, and every case
                ' below depends on that match.
                cPipeRun = .PipeIndex(1)
                cPipeBr1 = .PipeIndex(2)
                cPipeBr2 = .PipeIndex(3)
            End With

            Select Case Pattern
                Case 1              'Run -diverg-> Br1,Br2
                    ' Pattern 1 uses the run as the reference pipe, so the run itself gets zero
                    ' and only the two branches get a coefficient.
                    If PipeIndex = cPipeRun Then
                        TeeAreaChangeLoss = 0.0#                'no loss for flow out of run
                    Else
                        ' The angle is flipped, then capped at 90. For example, 45 becomes 135 and
                        ' is capped to 90, while 120 becomes 60, so only inputs above 90 give
                        ' angles below 90 here.
                        Angle = 180 - Angle     'Flow downstream so must change angle
                        If Angle > 90 Then Angle = 90
                        thetaRad = 0.01745329277777778 * Angle      'converting angle to radians
                        cNext = cPipeRun
                        ' This is the reference pipe's flow divided by its area times density. At
                        ' the end, the square of this over the target pipe's same quantity
                        ' converts K from the reference basis to the target basis.
                        VelSquared = FlowPipeTee(1) / (PipeObj(cNext).Area(diaChangeEnum.diaSolverReduced) * PipeObj(cNext).rho)
                        Rho2_Rho1 = (PipeObj(cNext).rho) / PipeObj(cPipeBr2).rho
                        ' FlowSquared is branch 2's share of the reference flow, corrected by the
                        ' density ratio. Abs drops the flow direction, so reversed flows give the
                        ' same split.
                        FlowSquared = Math.Abs(FlowPipeTee(3) / FlowPipeTee(1) * Rho2_Rho1)
                        ' Branch 1's share is worked out the same way and passed to the branch-1
                        ' correlation. Unlike FlowSquared, it is never clamped.
                        CfDynPressureRightPipe = System.Math.Abs(FlowPipeTee(2) / FlowPipeTee(1) * Rho2_Rho1)
                        If FlowSquared < Cutoff_Flow Then   'Limits K at one end of range
                            FlowSquared = Cutoff_Flow       'K ~=200
                            ' The caller's branch-2 flow is rewritten to match the clamped split,
                            ' keeping its sign. For example, with Cutoff_Flow 0.001, run flow 10
                            ' and equal densities, a branch-2 flow of 0.002 (split 0.0002) becomes
                            ' 0.01.
                            FlowPipeTee(3) = Math.Sign(FlowPipeTee(3)) * FlowSquared * Math.Abs(FlowPipeTee(1) / Rho2_Rho1)
                        End If
                        ' The upper clamp keeps the split in the range Cutoff_Flow to 1 before it
                        ' enters the formulas.
                        If FlowSquared > 1.0# Then FlowSquared = 1.0#
                        If PipeIndex = cPipeBr2 Then
                            ' Both area ratios here use the solver-reduced diameter setting and
                            ' divide by the run area.
                            AreaRatio = PipeObj(cPipeBr2).Area(diaChangeEnum.diaSolverReduced) / PipeObj(cNext).Area(diaChangeEnum.diaSolverReduced)
                            ' At 90 degrees the cosine term is near zero, leaving about 1 + (1 -
                            ' KsPrime(90)) * (split/AreaRatio)^2.
                            K_2 = (1.0# + (1 - TeeWye_Mod.KsPrime(Angle)) * (FlowSquared / AreaRatio) ^ 2 - 2.0# * (FlowSquared / AreaRatio) * Math.Cos(thetaRad))
                            rho2 = PipeObj(PipeIndex).rho
                            VelSquared2 = FlowPipeTee(3) / (PipeObj(PipeIndex).Area(diaChangeEnum.diaSolverReduced) * rho2)
                        ElseIf PipeIndex = cPipeBr1 Then
                            A2_A1 = PipeObj(cPipeBr1).Area(diaChangeEnum.diaSolverReduced) / PipeObj(cNext).Area(diaChangeEnum.diaSolverReduced)
                            ' Branch 1 uses the diverging area-change correlation, driven by its
                            ' own unclamped split and its area over the run area.
                            K_2 = TeeWye_Mod.K_DivergingAreaChange(CfDynPressureRightPipe, A2_A1, Angle)
                            rho2 = PipeObj(PipeIndex).rho
                            VelSquared2 = FlowPipeTee(2) / (PipeObj(PipeIndex).Area(diaChangeEnum.diaSolverReduced) * rho2)
                        End If
                        ' If the target pipe's flow/(area*density) is 1e-10 or less in size, zero
                        ' is returned rather than dividing by it.
                        If (Math.Abs(VelSquared2) > 0.0000000001) Then
                            TeeAreaChangeLoss = K_2 * (VelSquared / VelSquared2) ^ 2
                        Else
                            TeeAreaChangeLoss = 0.0#
                        End If
                    End If

                ' Pattern 2 uses branch 1 as the reference pipe, so branch 1 gets zero. The run
                ' and branch 2 are scaled from branch 1's dynamic pressure.
                Case 2
                    If PipeIndex = cPipeBr1 Then
                        TeeAreaChangeLoss = 0.0#    'no loss for flow out of Br1
                    Else
                        cNext = cPipeBr1
                        Rho2_Rho1 = (PipeObj(cNext).rho) / PipeObj(cPipeBr2).rho
                        ' Here the split is branch 2's flow over branch 1's flow,
                        ' density-corrected, and it is clamped to Cutoff_Flow to 1 as in pattern
                        ' 1.
                        FlowSquared = Math.Abs(FlowPipeTee(3) / FlowPipeTee(2) * Rho2_Rho1)
                        If FlowSquared < Cutoff_Flow Then   'Limits K at one end of range
                            FlowSquared = Cutoff_Flow       'K ~=200
                            FlowPipeTee(3) = Math.Sign(FlowPipeTee(3)) * FlowSquared * Math.Abs(FlowPipeTee(2) / Rho2_Rho1)
                        End If
                        If FlowSquared > 1.0# Then FlowSquared = 1.0#
                        AreaRatio = PipeObj(cPipeBr2).Area(diaChangeEnum.diaSolverReduced) / PipeObj(cNext).Area(diaChangeEnum.diaSolverReduced)
                        ' A2_A1 is run area over branch-1 area, and AreaRatio is branch-2 area
                        ' over branch-1 area. Both formulas below use these two ratios.
                        A2_A1 = PipeObj(cPipeRun).Area(diaChangeEnum.diaSolverReduced) / PipeObj(cNext).Area(diaChangeEnum.diaSolverReduced)
                        ' In this pattern the angle is only capped at 90, not flipped.
                        If Angle > 90 Then
                            Angle = 90
                        End If
                        thetaRad = 0.01745329277777778 * Angle      'Only angles < 90 here
                        ' PlocTri is branch 1's dynamic pressure. Each result below is K times
                        ' PlocTri divided by the target pipe's own dynamic pressure, which puts
                        ' the coefficient on the target's basis.
                        PlocTri = DynPressureInPipe_Fathom(FlowPipeTee(2), cNext)
                        If PipeIndex = cPipeRun Then
                            ' The run coefficient is built from the share left over for the run, 1
                            ' - split, plus the KsDPrime correlation term.
                            KsDPrime_Dpr = 1.0# + ((1 - FlowSquared) / A2_A1) ^ 2 - (2 / A2_A1) * (1 - FlowSquared) ^ 2 - 2.0# * Math.Cos(thetaRad) * FlowSquared ^ 2 / AreaRatio + TeeWye_Mod.KsDPrime(AreaRatio, Angle)
                            ' A zero run flow returns zero instead of using a dynamic pressure
                            ' computed from zero flow as the divisor.
                            If FlowPipeTee(1) <> 0.0# Then
                                gs = KsDPrime_Dpr * PlocTri / (DynPressureInPipe_Fathom(FlowPipeTee(1), cPipeRun))
                            Else
                                gs = 0.0#
                            End If
                            TeeAreaChangeLoss = gs
                        ElseIf PipeIndex = cPipeBr2 Then
                            ' The branch-2 formula differs from the run formula in two ways: its
                            ' first squared term uses split/AreaRatio, and it adds Kss instead of
                            ' KsDPrime.
                            Ks_Dpr = 1.0# + (FlowSquared / AreaRatio) ^ 2 - (2 / A2_A1) * (1 - FlowSquared) ^ 2 - 2.0# * Math.Cos(thetaRad) * FlowSquared ^ 2 / AreaRatio + TeeWye_Mod.Kss(AreaRatio, Angle)
                            If FlowPipeTee(3) <> 0.0# Then
                                g = Ks_Dpr * PlocTri / (DynPressureInPipe_Fathom(FlowPipeTee(3), cPipeBr2))
                            Else
                                g = 0.0#
                            End If
                            TeeAreaChangeLoss = g
                        End If
                    End If

                ' Pattern 3 works like pattern 1 but with branch 1 as the reference pipe. The
                ' angle is capped but not flipped, and the run takes the diverging correlation
                ' that branch 1 used in pattern 1.
                Case 3
                    If PipeIndex = cPipeBr1 Then
                        TeeAreaChangeLoss = 0.0#    'no loss for flow out of Br1
                    Else
                        If Angle > 90 Then Angle = 90
                        thetaRad = 0.01745329277777778 * Angle
                        cNext = cPipeBr1
                        VelSquared = FlowPipeTee(2) / (PipeObj(cNext).Area(diaChangeEnum.diaSolverReduced) * PipeObj(cNext).rho)
                        Rho2_Rho1 = (PipeObj(cPipeBr1).rho) / PipeObj(cPipeBr2).rho
                        FlowSquared = Math.Abs(FlowPipeTee(3) / FlowPipeTee(2) * Rho2_Rho1)
                        ' This is the run's share of the branch-1 flow, density-corrected and
                        ' never clamped, passed to the run correlation below.
                        CfDynPressureRightPipe = Math.Abs(FlowPipeTee(1) / FlowPipeTee(2) * Rho2_Rho1)
                        If FlowSquared < Cutoff_Flow Then   'Limits K at one end of range
                            FlowSquared = Cutoff_Flow       'K ~=200
                            FlowPipeTee(3) = Math.Sign(FlowPipeTee(3)) * FlowSquared * Math.Abs(FlowPipeTee(2) / Rho2_Rho1)
                        End If
                        If FlowSquared > 1.0# Then FlowSquared = 1.0#
                        If PipeIndex = cPipeBr2 Then
                            AreaRatio = PipeObj(cPipeBr2).Area(diaChangeEnum.diaSolverReduced) / PipeObj(cNext).Area(diaChangeEnum.diaSolverReduced)
                            K_2 = (1.0# + (1 - TeeWye_Mod.KsPrime(Angle)) * (FlowSquared / AreaRatio) ^ 2 - 2.0# * (FlowSquared / AreaRatio) * Math.Cos(thetaRad))
                            rho2 = PipeObj(PipeIndex).rho
                            VelSquared2 = FlowPipeTee(3) / (PipeObj(cPipeBr2).Area(diaChangeEnum.diaSolverReduced) * rho2)
                        ElseIf PipeIndex = cPipeRun Then
                            A2_A1 = PipeObj(cPipeRun).Area(diaChangeEnum.diaSolverReduced) / PipeObj(cNext).Area(diaChangeEnum.diaSolverReduced)
                            K_2 = TeeWye_Mod.K_DivergingAreaChange(CfDynPressureRightPipe, A2_A1, Angle)
                            rho2 = PipeObj(PipeIndex).rho
                            VelSquared2 = FlowPipeTee(1) / (PipeObj(cPipeRun).Area(diaChangeEnum.diaSolverReduced) * rho2)
                        End If
                        If (Math.Abs(VelSquared2) > 0.0000000001) Then
                            TeeAreaChangeLoss = K_2 * (VelSquared / VelSquared2) ^ 2
                        Else
                            TeeAreaChangeLoss = 0.0#
                        End If
                    End If

                ' Pattern 4 works like pattern 2 but with the run as the reference pipe and branch
                ' 1 in the run's place. The angle is flipped as in pattern 1.
                Case 4
                    If PipeIndex = cPipeRun Then
                        TeeAreaChangeLoss = 0.0#                'no loss for flow out of run
                    Else
                        cNext = cPipeRun
                        Rho2_Rho1 = (PipeObj(cNext).rho) / PipeObj(cPipeBr2).rho
                        FlowSquared = Math.Abs(FlowPipeTee(3) / FlowPipeTee(1) * Rho2_Rho1)
                        ' Here the upper clamp comes before the lower one. Because Cutoff_Flow is
                        ' at most 0.1, the split still ends up in the range Cutoff_Flow to 1.
                        If FlowSquared > 1.0# Then FlowSquared = 1.0#
                        If FlowSquared < Cutoff_Flow Then   'Limits K at one end of range
                            FlowSquared = Cutoff_Flow       'K ~=200
                            FlowPipeTee(3) = Math.Sign(FlowPipeTee(3)) * FlowSquared * Math.Abs(FlowPipeTee(1) / Rho2_Rho1)
                        End If
                        AreaRatio = PipeObj(cPipeBr2).Area(diaChangeEnum.diaSolverReduced) / PipeObj(cNext).Area(diaChangeEnum.diaSolverReduced)
                        A2_A1 = PipeObj(cPipeBr1).Area(diaChangeEnum.diaSolverReduced) / PipeObj(cNext).Area(diaChangeEnum.diaSolverReduced)
                        ' The flip happens after the area ratios are set, and it only affects the
                        ' cosine and the correlation terms.
                        Angle = 180 - Angle
                        If Angle > 90 Then Angle = 90.0#
                        thetaRad = 0.01745329277777778 * Angle
                        PlocTri = DynPressureInPipe_Fathom(FlowPipeTee(1), cNext)
                        If PipeIndex = cPipeBr1 Then
                            ' This is the same formula as the pattern-2 run case, with A2_A1 now
                            ' meaning branch-1 area over run area.
                            KsDPrime_Dpr = 1.0# + ((1 - FlowSquared) / A2_A1) ^ 2 - (2 / A2_A1) * (1 - FlowSquared) ^ 2 - 2.0# * Math.Cos(thetaRad) * FlowSquared ^ 2 / AreaRatio + TeeWye_Mod.KsDPrime(AreaRatio, Angle)
                            If FlowPipeTee(2) <> 0.0# Then
                                gs = KsDPrime_Dpr * PlocTri / (DynPressureInPipe_Fathom(FlowPipeTee(2), cPipeBr1))
                            Else
                                gs = 0.0#
                            End If
                            TeeAreaChangeLoss = gs
                        ElseIf PipeIndex = cPipeBr2 Then
                            Ks_Dpr = 1.0# + (FlowSquared / AreaRatio) ^ 2 - (2 / A2_A1) * (1 - FlowSquared) ^ 2 - 2.0# * Math.Cos(thetaRad) * FlowSquared ^ 2 / AreaRatio + TeeWye_Mod.Kss(AreaRatio, Angle)
                            If FlowPipeTee(3) <> 0.0# Then
                                g = Ks_Dpr * PlocTri / DynPressureInPipe_Fathom(FlowPipeTee(3), cPipeBr2)
                            Else
                                g = 0.0#
                            End If
                            TeeAreaChangeLoss = g
                        End If
                    End If

                ' Patterns 5 and 6 have no area-change formulas here. The same arguments go to
                ' TeeStraightLoss, so any flow rewrite it makes also reaches the caller.
                Case 5
                    TeeAreaChangeLoss = TeeStraightLoss(FlowPipeTee, Pattern, JctIndex, PipeIndex, Angle)

                Case 6
                    TeeAreaChangeLoss = TeeStraightLoss(FlowPipeTee, Pattern, JctIndex, PipeIndex, Angle)

            End Select
        End If
    End Function

    ''' <summary>
    ''' Uses the same inputs, cutoff rule and loss-type shortcut as TeeAreaChangeLoss, with its own
    ''' coefficient formulas for all six patterns. Patterns 5 and 6 use branch 2 as the reference
    ''' pipe and can rewrite slot 1 or 2 as well as slot 3.
    ''' </summary>
    Private Function TeeStraightLoss(ByRef FlowPipeTee() As Double, ByRef Pattern As Integer, ByRef JctIndex As Integer, ByRef PipeIndex As Integer, ByVal Angle As Single) As Single
        Dim VelSquared As Single, VelSquared2 As Single
        Dim Error_Coef As Single
        Dim FlowSquared As Single
        Dim AreaRatio As Single
        Dim Cutoff_Flow As Single
        Dim cPipeBr1 As Integer, cPipeBr2 As Integer, cPipeRun As Integer
        Dim cNext As Integer
        Dim Rho2_Rho1 As Single
        Dim rho2 As Single
        Dim cdpryn As Integer, JctNode As Integer
        Dim gs, g As Single
        Dim b2 As Single, b2i As Single, b2bar As Single
        Dim K_2 As Single
        Dim PlocTri As Single
        Dim thetaRad As Single

        cdpryn = CInt(JctNode = 0)

        If UserMinFlowSplit >= 0.0# And UserMinFlowSplit <= 0.1 Then
            Cutoff_Flow = UserMinFlowSplit
        Else
            Cutoff_Flow = 0.001
        End If

        If JctObj(JctIndex).JTeeWye.LossType = 2 Then
            TeeStraightLoss = 0.0#
        Else
            With JctObj(JctIndex)
                cPipeRun = .PipeIndex(1)
                cPipeBr1 = .PipeIndex(2)
                cPipeBr2 = .PipeIndex(3)
            End With

            Select Case Pattern
                ' Pattern 1 uses the run as the reference pipe. Branch 2 gets APrime times a
                ' geometric term, and branch 1 gets TAU times the branch-2 split squared.
                Case 1
                    If PipeIndex = cPipeRun Then
                        TeeStraightLoss = 0.0#                'no loss for flow out of run
                    Else
                        Angle = 180 - Angle     'Flow downstream so must change angle
                        If Angle > 90 Then Angle = 90
                        thetaRad = 0.01745329277777778 * Angle
                        cNext = cPipeRun
                        'calc Ks based on upstream pipe
                        VelSquared = FlowPipeTee(1) / (PipeObj(cNext).Area(diaChangeEnum.diaSolverReduced) * PipeObj(cNext).rho)
                        Rho2_Rho1 = (PipeObj(cNext).rho) / PipeObj(cPipeBr2).rho
                        FlowSquared = Math.Abs(FlowPipeTee(3) / FlowPipeTee(1) * Rho2_Rho1)
                        If FlowSquared < Cutoff_Flow Then   'Limits K at one end of range
                            FlowSquared = Cutoff_Flow       'K ~=200
                            FlowPipeTee(3) = Math.Sign(FlowPipeTee(3)) * FlowSquared * Math.Abs(FlowPipeTee(1) / Rho2_Rho1)
                        End If
                        If FlowSquared > 1.0# Then FlowSquared = 1.0#
                        ' AreaRatio (branch 2 over run) is set before the target is chosen, and
                        ' both branch formulas use it.
                        AreaRatio = PipeObj(cPipeBr2).Area(diaChangeEnum.diaSolverReduced) / PipeObj(cNext).Area(diaChangeEnum.diaSolverReduced)
                        If PipeIndex = cPipeBr2 Then    'Exits through Branch 2
                            VelSquared2 = FlowPipeTee(3) / (PipeObj(PipeIndex).Area(diaChangeEnum.diaSolverReduced) * PipeObj(PipeIndex).rho)
                            Error_Coef = TeeWye_Mod.APrime(FlowSquared, AreaRatio, Angle) * (1.0# + (FlowSquared / AreaRatio) ^ 2 - 2.0# * (FlowSquared / AreaRatio) * Math.Cos(thetaRad))
                        ElseIf PipeIndex = cPipeBr1 Then    'Exits through Branch 1
                            VelSquared2 = FlowPipeTee(2) / (PipeObj(PipeIndex).Area(diaChangeEnum.diaSolverReduced) * PipeObj(PipeIndex).rho)
                            ' Branch 1's coefficient is driven by branch 2's split and area ratio
                            ' rather than its own.
                            Error_Coef = TeeWye_Mod.TAU(FlowSquared, AreaRatio) * FlowSquared ^ 2
                        End If
                        ' If the target's flow/(area*density) is 1e-10 or less in size, zero is
                        ' returned rather than dividing by it.
                        If Math.Abs(VelSquared2) > 0.0000000001 Then
                            TeeStraightLoss = Error_Coef * (VelSquared / VelSquared2) ^ 2
                        Else
                            TeeStraightLoss = 0.0#
                        End If
                    End If

                ' Pattern 2 uses branch 1 as the reference pipe. The run and branch 2 are scaled
                ' from branch 1's dynamic pressure, with the angle capped at 90 but not flipped.
                Case 2
                    If PipeIndex = cPipeBr1 Then
                        TeeStraightLoss = 0.0#    'no loss for flow out of Br1
                    Else
                        cNext = cPipeBr1
                        Rho2_Rho1 = (PipeObj(cNext).rho) / PipeObj(cPipeBr2).rho
                        FlowSquared = Math.Abs(FlowPipeTee(3) / FlowPipeTee(2) * Rho2_Rho1)
                        If FlowSquared < Cutoff_Flow Then   'Limits K at one end of range
                            FlowSquared = Cutoff_Flow       'K ~=200
                            FlowPipeTee(3) = Math.Sign(FlowPipeTee(3)) * FlowSquared * Math.Abs(FlowPipeTee(2) / Rho2_Rho1)
                        End If
                        If FlowSquared > 1.0# Then FlowSquared = 1.0#
                        AreaRatio = PipeObj(cPipeBr2).Area(diaChangeEnum.diaSolverReduced) / PipeObj(cNext).Area(diaChangeEnum.diaSolverReduced)
                        If Angle > 90 Then
                            Angle = 90
                        End If
                        thetaRad = 0.01745329277777778 * Angle
                        PlocTri = DynPressureInPipe_Fathom(FlowPipeTee(2), cNext)
                        If PipeIndex = cPipeRun Then    'Loss from Br1 to run
                            ' b2 has three angle bands: the geometric formula up to 60, a blend
                            ' from 60 to 90, and a fixed curve at 90. For example, with split 0.5
                            ' and AreaRatio 1, the 60-degree formula gives 1 - 0.25 - 2*0.5*0.25 =
                            ' 0.5.
                            If Angle <= 60 Then
                                b2 = 1.0# - (1 - FlowSquared) ^ 2 - 2.0# * Math.Cos(thetaRad) * FlowSquared ^ 2 / AreaRatio
                            ElseIf Angle < 90 Then            'blend between the 60 degree value and the 90 degree value
                                ' The argument to Cos here is 60 degrees in radians, so b2i is the
                                ' band-one formula evaluated at the 60-degree edge.
                                b2i = 1.0# - (1 - FlowSquared) ^ 2 - 2.0# * Math.Cos(1.0471975666666666) * FlowSquared ^ 2 / AreaRatio
                                ' This is the 90-degree curve 1.55x - x^2. A split of 0.5 gives
                                ' 0.775 - 0.25 = 0.525, and the blend moves from b2i at 60 to this
                                ' value at 90.
                                b2bar = 1.55 * FlowSquared - FlowSquared ^ 2
                                b2 = CommonNumbers.Interpolate_Y(Angle, 60.0#, 90.0#, b2i, b2bar)
                            Else 'Angle cap'd at 90 degrees
                                b2 = 1.55 * FlowSquared - FlowSquared ^ 2
                            End If
                            ' A zero run flow returns zero rather than using a dynamic pressure
                            ' computed from zero flow as the divisor.
                            If FlowPipeTee(1) <> 0.0# Then
                                gs = b2 * PlocTri / DynPressureInPipe_Fathom(FlowPipeTee(1), cPipeRun)
                            Else
                                gs = 0.0#
                            End If
                            TeeStraightLoss = gs
                        ElseIf PipeIndex = cPipeBr2 Then    'Loss from Br1 to Br2
                            ' The branch-2 coefficient is A_Tee times a term that subtracts twice
                            ' (1 - split)^2. It does not use the angle bands that the run uses.
                            K_2 = TeeWye_Mod.A_Tee(FlowSquared, AreaRatio) * (1.0# + (FlowSquared / AreaRatio) ^ 2 - 2.0# * (1 - FlowSquared) ^ 2 - 2.0# * Math.Cos(thetaRad) * FlowSquared ^ 2 / AreaRatio)
                            If FlowPipeTee(3) <> 0.0# Then
                                g = K_2 * PlocTri / (DynPressureInPipe_Fathom(FlowPipeTee(3), cPipeBr2))
                            Else
                                g = 0.0#
                            End If
                            TeeStraightLoss = g
                        End If
                    End If

                ' Pattern 3 works like pattern 1 but with branch 1 as the reference pipe. The
                ' angle is capped but not flipped, and the run takes the TAU formula.
                Case 3
                    If PipeIndex = cPipeBr1 Then
                        TeeStraightLoss = 0.0#    'no loss for flow out of Br1
                    Else
                        If Angle > 90 Then Angle = 90
                        thetaRad = 0.01745329277777778 * Angle
                        cNext = cPipeBr1
                        'calc Ks based on upstream pipe
                        VelSquared = FlowPipeTee(2) / (PipeObj(cNext).Area(diaChangeEnum.diaSolverReduced) * PipeObj(cNext).rho)
                        Rho2_Rho1 = (PipeObj(cNext).rho) / PipeObj(cPipeBr2).rho
                        FlowSquared = Math.Abs(FlowPipeTee(3) / FlowPipeTee(2) * Rho2_Rho1)
                        If FlowSquared < Cutoff_Flow Then   'Limits K at one end of range
                            FlowSquared = Cutoff_Flow       'K ~=200
                            FlowPipeTee(3) = Math.Sign(FlowPipeTee(3)) * FlowSquared * Math.Abs(FlowPipeTee(2) / Rho2_Rho1)
                        End If
                        If FlowSquared > 1.0# Then FlowSquared = 1.0#
                        ' AreaRatio here is branch-2 area over branch-1 area, and both targets use
                        ' it.
                        AreaRatio = PipeObj(cPipeBr2).Area(diaChangeEnum.diaSolverReduced) / PipeObj(cNext).Area(diaChangeEnum.diaSolverReduced)
                        If PipeIndex = cPipeBr2 Then    'Exits through Branch 2
                            VelSquared2 = FlowPipeTee(3) / (PipeObj(PipeIndex).Area(diaChangeEnum.diaSolverReduced) * PipeObj(PipeIndex).rho)
                            Error_Coef = TeeWye_Mod.APrime(FlowSquared, AreaRatio, Angle) * (1.0# + (FlowSquared / AreaRatio) ^ 2 - 2.0# * (FlowSquared / AreaRatio) * Math.Cos(thetaRad))
                        ElseIf PipeIndex = cPipeRun Then    'Exits through Run
                            VelSquared2 = FlowPipeTee(1) / (PipeObj(PipeIndex).Area(diaChangeEnum.diaSolverReduced) * PipeObj(PipeIndex).rho)
                            Error_Coef = TeeWye_Mod.TAU(FlowSquared, AreaRatio) * FlowSquared ^ 2
                        End If
                        If Math.Abs(VelSquared2) > 0.0000000001 Then
                            TeeStraightLoss = Error_Coef * (VelSquared / VelSquared2) ^ 2
                        Else
                            TeeStraightLoss = 0.0#
                        End If
                    End If

                ' Pattern 4 uses the run as the reference pipe. Both K_2 and b2 are computed
                ' before the target is chosen: branch 1 gets b2 and branch 2 gets K_2.
                Case 4
                    If PipeIndex = cPipeRun Then
                        TeeStraightLoss = 0.0#                'no loss for flow out of run
                    Else
                        cNext = cPipeRun
                        Rho2_Rho1 = (PipeObj(cNext).rho) / PipeObj(cPipeBr2).rho
                        FlowSquared = Math.Abs(FlowPipeTee(3) / FlowPipeTee(1) * Rho2_Rho1)
                        If FlowSquared < Cutoff_Flow Then   'Limits K at one end of range
                            FlowSquared = Cutoff_Flow       'K ~=200
                            FlowPipeTee(3) = Math.Sign(FlowPipeTee(3)) * FlowSquared * Math.Abs(FlowPipeTee(1) / Rho2_Rho1)
                        End If
                        If FlowSquared > 1.0# Then FlowSquared = 1.0#
                        AreaRatio = PipeObj(cPipeBr2).Area(diaChangeEnum.diaSolverReduced) / PipeObj(cNext).Area(diaChangeEnum.diaSolverReduced)
                        ' The flip comes after AreaRatio is set. For example, an input of 150
                        ' becomes 30, which falls in the first b2 band.
                        Angle = 180 - Angle
                        If Angle > 90 Then Angle = 90.0#
                        thetaRad = 0.01745329277777778 * Angle
                        K_2 = TeeWye_Mod.A_Tee(FlowSquared, AreaRatio) * (1.0# + (FlowSquared / AreaRatio) ^ 2 - 2.0# * (1 - FlowSquared) ^ 2 - 2.0# * Math.Cos(thetaRad) * FlowSquared ^ 2 / AreaRatio)
                        ' These are the same three angle bands as in pattern 2, but applied to
                        ' branch 1 with the run as the reference pipe.
                        If Angle <= 60 Then
                            b2 = 1.0# - (1 - FlowSquared) ^ 2 - 2.0# * Math.Cos(thetaRad) * FlowSquared ^ 2 / AreaRatio
                        ElseIf Angle < 90 Then            'blend between the 60 degree value and the 90 degree value
                            b2i = 1.0# - (1 - FlowSquared) ^ 2 - 2.0# * Math.Cos(1.0471975666666666) * FlowSquared ^ 2 / AreaRatio
                            b2bar = 1.55 * FlowSquared - FlowSquared ^ 2
                            b2 = CommonNumbers.Interpolate_Y(Angle, 60.0#, 90.0#, b2i, b2bar)
                        Else 'Angle cap'd at 90 degrees
                            b2 = 1.55 * FlowSquared - FlowSquared ^ 2
                        End If
                        ' PlocTri is the run's dynamic pressure. Each target's result is its
                        ' coefficient times PlocTri divided by the target's own dynamic pressure.
                        PlocTri = DynPressureInPipe_Fathom(FlowPipeTee(1), cNext)
                        If PipeIndex = cPipeBr1 Then
                            If FlowPipeTee(2) <> 0.0# Then
                                gs = b2 * PlocTri / DynPressureInPipe_Fathom(FlowPipeTee(2), cPipeBr1)
                            Else
                                gs = 0.0#
                            End If
                            TeeStraightLoss = gs
                        ElseIf PipeIndex = cPipeBr2 Then
                            If FlowPipeTee(3) <> 0.0# Then
                                g = K_2 * PlocTri / DynPressureInPipe_Fathom(FlowPipeTee(3), cPipeBr2)
                            Else
                                g = 0.0#
                            End If
                            TeeStraightLoss = g
                        End If
                    End If

                ' Pattern 5 uses branch 2 as the reference pipe and gives branch 2 itself zero.
                ' The run or branch 1 is scaled by the squared ratio of flow/(area*density).
                Case 5      '3-pipe interaction loss
                    If PipeIndex = cPipeBr2 Then
                        TeeStraightLoss = 0.0#    'no loss for flow out of Br2
                    Else
                        cNext = cPipeBr2
                        VelSquared = FlowPipeTee(3) / (PipeObj(cNext).Area(diaChangeEnum.diaSolverReduced) * PipeObj(cNext).rho)
                        cdpryn = FindPipeEndpoint(PipeIndex, JctIndex)

                        'Force minimum flow split to =Cutoff_Flow
                        If PipeIndex = cPipeRun Then
                            ' These comparisons use signed flows, with no Abs. For example, with
                            ' Cutoff_Flow 0.001, branch-2 flow 100 and run flow 0.05, the run is
                            ' below 0.1 and is rewritten to 0.001*100 = 0.1 at equal densities.
                            If FlowPipeTee(1) < Cutoff_Flow * FlowPipeTee(3) Then
                                FlowSquared = Cutoff_Flow 'set to minimum for K calc
                                Rho2_Rho1 = (PipeObj(cNext).rho) / PipeObj(cPipeRun).rho
                                FlowPipeTee(1) = Math.Sign(FlowPipeTee(1)) * FlowSquared * Math.Abs(FlowPipeTee(3) / Rho2_Rho1)
                            ElseIf FlowPipeTee(3) < Cutoff_Flow * FlowPipeTee(1) Then
                                FlowSquared = Cutoff_Flow 'set to minimum for K calc
                                Rho2_Rho1 = (PipeObj(cPipeRun).rho) / PipeObj(cNext).rho
                                FlowPipeTee(3) = Math.Sign(FlowPipeTee(3)) * FlowSquared * Math.Abs(FlowPipeTee(1) / Rho2_Rho1)
                            End If
                            ' The target's flow/(area*density) is taken after any rewrite, so the
                            ' scaling uses the adjusted flow.
                            rho2 = PipeObj(cPipeRun).rho
                            VelSquared2 = FlowPipeTee(1) / (PipeObj(cPipeRun).Area(diaChangeEnum.diaSolverReduced) * rho2)
                        Else
                            ' Any target other than the run is handled here with branch 1's flow
                            ' and branch 1's area and density.
                            If FlowPipeTee(2) < Cutoff_Flow * FlowPipeTee(3) Then
                                FlowSquared = Cutoff_Flow 'set to minimum for K calc
                                Rho2_Rho1 = (PipeObj(cNext).rho) / PipeObj(cPipeBr1).rho
                                FlowPipeTee(2) = Math.Sign(FlowPipeTee(2)) * FlowSquared * Math.Abs(FlowPipeTee(3) / Rho2_Rho1)
                            ElseIf FlowPipeTee(3) < Cutoff_Flow * FlowPipeTee(2) Then
                                FlowSquared = Cutoff_Flow 'set to minimum for K calc
                                Rho2_Rho1 = (PipeObj(cPipeBr1).rho) / PipeObj(cNext).rho
                                FlowPipeTee(3) = Math.Sign(FlowPipeTee(3)) * FlowSquared * Math.Abs(FlowPipeTee(2) / Rho2_Rho1)
                            End If
                            rho2 = PipeObj(cPipeBr1).rho
                            VelSquared2 = FlowPipeTee(2) / (PipeObj(cPipeBr1).Area(diaChangeEnum.diaSolverReduced) * rho2)
                        End If

                        ' The flow ratio passed on uses flows already adjusted above. The first
                        ' argument, 1, is the only thing that sets this pattern apart from pattern
                        ' 6.
                        If PipeIndex = cPipeRun Then
                            Error_Coef = TeeWye_Mod.MillerTeeBranchFlow(1, FlowPipeTee(1) / FlowPipeTee(3))
                        ElseIf PipeIndex = cPipeBr1 Then
                            Error_Coef = TeeWye_Mod.MillerTeeBranchFlow(1, FlowPipeTee(2) / FlowPipeTee(3))
                        Else
                            'for Branch to Branch losses
                            Error_Coef = TeeWye_Mod.MillerTeeBranchFlow(1, 1)
                        End If
                        ' Only an exact zero is checked here, compared with the 1e-10 threshold
                        ' used in patterns 1 and 3.
                        If VelSquared2 <> 0 Then
                            TeeStraightLoss = Error_Coef * (VelSquared / VelSquared2) ^ 2
                        Else
                            TeeStraightLoss = 0.0#
                        End If
                    End If

                ' Pattern 6 has the same flow adjustments and scaling as pattern 5. It differs
                ' only in passing 3 as the first argument to MillerTeeBranchFlow.
                Case 6      '3-pipe interaction loss
                    If PipeIndex = cPipeBr2 Then
                        TeeStraightLoss = 0.0#    'no loss for flow out of Br2
                    Else
                        cNext = cPipeBr2
                        VelSquared = FlowPipeTee(3) / (PipeObj(cNext).Area(diaChangeEnum.diaSolverReduced) * PipeObj(cNext).rho)

                        'Force minimum flow split to =Cutoff_Flow
                        If PipeIndex = cPipeRun Then
                            ' These are signed comparisons as in pattern 5. Only one of the two
                            ' flows can be rewritten, and the rewritten value keeps its original
                            ' sign.
                            If FlowPipeTee(1) < Cutoff_Flow * FlowPipeTee(3) Then
                                FlowSquared = Cutoff_Flow                                           'set to minimum for K calc
                                Rho2_Rho1 = (PipeObj(cNext).rho) / PipeObj(cPipeRun).rho
                                FlowPipeTee(1) = Math.Sign(FlowPipeTee(1)) * FlowSquared * Math.Abs(FlowPipeTee(3) / Rho2_Rho1)
                            ElseIf FlowPipeTee(3) < Cutoff_Flow * FlowPipeTee(1) Then
                                FlowSquared = Cutoff_Flow                                           'set to minimum for K calc
                                Rho2_Rho1 = (PipeObj(cPipeRun).rho) / PipeObj(cNext).rho
                                FlowPipeTee(3) = Math.Sign(FlowPipeTee(3)) * FlowSquared * Math.Abs(FlowPipeTee(1) / Rho2_Rho1)
                            End If
                            rho2 = PipeObj(cPipeRun).rho
                            VelSquared2 = FlowPipeTee(1) / (PipeObj(cPipeRun).Area(diaChangeEnum.diaSolverReduced) * rho2)
                        Else
                            If FlowPipeTee(2) < Cutoff_Flow * FlowPipeTee(3) Then
                                FlowSquared = Cutoff_Flow                                           'set to minimum for K calc
                                Rho2_Rho1 = (PipeObj(cNext).rho) / PipeObj(cPipeBr1).rho
                                FlowPipeTee(2) = Math.Sign(FlowPipeTee(2)) * FlowSquared * Math.Abs(FlowPipeTee(3) / Rho2_Rho1)
                            ElseIf FlowPipeTee(3) < Cutoff_Flow * FlowPipeTee(2) Then
                                FlowSquared = Cutoff_Flow                                           'set to minimum for K calc
                                Rho2_Rho1 = (PipeObj(cPipeBr1).rho) / PipeObj(cNext).rho
                                FlowPipeTee(3) = Math.Sign(FlowPipeTee(3)) * FlowSquared * Math.Abs(FlowPipeTee(2) / Rho2_Rho1)
                            End If
                            rho2 = PipeObj(cPipeBr1).rho
                            VelSquared2 = FlowPipeTee(2) / (PipeObj(cPipeBr1).Area(diaChangeEnum.diaSolverReduced) * rho2)
                        End If

                        If PipeIndex = cPipeRun Then
                            ' The ratio here is run flow over branch-2 flow after adjustment. The
                            ' fallback below, for a pipe other than the run or branch 1, passes a
                            ' ratio of 1.
                            Error_Coef = TeeWye_Mod.MillerTeeBranchFlow(3, FlowPipeTee(1) / FlowPipeTee(3))
                        ElseIf PipeIndex = cPipeBr1 Then
                            Error_Coef = TeeWye_Mod.MillerTeeBranchFlow(3, FlowPipeTee(2) / FlowPipeTee(3))
                        Else
                            'for Branch to Branch losses
                            Error_Coef = TeeWye_Mod.MillerTeeBranchFlow(3, 1)
                        End If
                        ' If the target's flow/(area*density) is exactly zero, zero is returned;
                        ' otherwise the coefficient is rescaled from the branch-2 basis to the
                        ' target's.
                        If VelSquared2 <> 0 Then
                            TeeStraightLoss = Error_Coef * (VelSquared / VelSquared2) ^ 2
                        Else
                            TeeStraightLoss = 0.0#
                        End If
                    End If

            End Select
        End If
    End Function
#End Region
End Module

' Turns solver state into values the hydraulic solution uses, and writes some of them back. It
' scales a velocity-based resistance table into a friction-style factor for a pipe. It checks
' whether a pump's configurations carry enough data. It derives a weir loss coefficient and
' updates weir liquid levels from the current flow, then checks pipe bores against the
' equivalent-length table range. The routines share the global PipeObj, JctObj and SolverLegObj
' arrays. UpdateWeirDownstreamLiqLevel reads the weir levels stored by its previous call before
' overwriting them, and GetWeirKValue uses whatever downstream level was last stored.
Partial Module Solver3

    ''' <summary>
    ''' Returns resist·2·32.17404·D/v², where resist is the table value at the current velocity
    ''' divided by 100. A pipe with no positive density falls back to the system density converted
    ''' to lbm/ft3. Zero flow returns 1.
    ''' </summary>
    Friend Function fNSLScaleUp(ByVal PipeIndex As Integer, ByVal mdot As Double) As Single

        ' Errors are suppressed only in EXE_Mode. A skipped statement can then let the function
        ' reach End Function and return 0.
        If EXE_Mode Then On Error Resume Next
        Dim rho As Single
        Dim vel As Single
        Dim resist As Single

        With PipeObj(PipeIndex)

            If .rho > 0 Then
                rho = .rho
            Else
                ' Use fixed density if available
                rho = SystemData.Density * Units_Mod.Convert_To_lbm_ft3(SystemData.DensityUnits)
            End If
            ' Flow direction is ignored. Example: |mdot| 10, rho 62.4 and area 0.1 ft² give vel ≈
            ' 1.6.
            vel = Math.Abs(mdot) / (rho * .Area(diaChangeEnum.diaSolverReduced))
            If vel > 0 Then
                ' Nonzero velocities are floored at 0.01 so the division by vel² below cannot blow
                ' up for a trickle flow.
                If vel < 0.01! Then vel = 0.01!

                resist = .NSLResistanceData.GetInterpolatedValue(vel, 1, True, False, 0) / 100

                ' Example: a table value of 50 gives resist 0.5; with D 0.5 ft and vel 2 the
                ' result is 0.5·2·32.17404·0.5/4 ≈ 4.02.
                Return resist * 2 * 32.17404 * .IDFeet(diaChangeEnum.diaSolverReduced) / vel ^ 2


            Else
                ' With no flow there is no velocity to divide by, so a neutral 1 is returned.
                Return 1
            End If

        End With

    End Function

    ''' <summary>
    ''' True only for a pump with at least two configurations in which the impeller diameter varies,
    ''' at least one configuration has efficiency data and at least one has a positive RPM. JctIndex
    ''' is not modified despite ByRef.
    ''' </summary>
    Friend Function IsPumpOKForReliability(ByRef JctIndex As Integer) As Boolean


        Dim i As Integer
        Dim HydByImp As Boolean
        Dim HydByEfficiency As Boolean
        Dim HydByRPM As Boolean
        Dim parentDia As Single

        IsPumpOKForReliability = False
        HydByImp = False
        HydByEfficiency = False
        HydByRPM = False

        With JctObj(JctIndex)
            If .JctType = modeComponentType_Enum.mCompPump Then
                With .JPump
                    If .NumConfigs >= 2 Then

                        ' Each later configuration's impeller diameter is compared with
                        ' configuration 1's; any difference sets HydByImp.
                        For i = 1 To .NumConfigs
                            If i = 1 Then
                                parentDia = .PumpConfig(i).ImpellerDia
                            Else
                                If parentDia <> .PumpConfig(i).ImpellerDia Then HydByImp = True
                            End If
                            ' A user BEP counts only with valid units. Otherwise, including a BEP
                            ' with bad units, efficiency curve data counts when PowerType is 0.
                            If .PumpConfig(i).BEPUser > 0 And UnitsExist(.PumpConfig(i).BEPUserUnits) Then
                                HydByEfficiency = True
                            ElseIf .PowerType = 0 Then
                                If .EfficiencyDataExists(i) Then
                                    HydByEfficiency = True
                                End If
                            End If

                            If .PumpConfig(i).RPM > 0 Then HydByRPM = True
                        Next

                    End If
                End With
                ' The flags are ORed across configurations but all three are required; non-pumps
                ' and single-configuration pumps stay False.
                If HydByImp And HydByEfficiency And HydByRPM Then IsPumpOKForReliability = True
            End If
        End With


    End Function

    ''' <summary>
    ''' Returns -1 when downstream area data is off. Otherwise it returns a K value sized so that
    ''' K·mdot²/(2ρA²), with the unit factors, equals the pressure left across the weir after the
    ''' downstream leg's losses and the liquid head.
    ''' </summary>
    Friend Function GetWeirKValue(ByVal JctIndex As Integer) As Single

        Dim PipeInIndexUp As Integer
        Dim PipeInIndexDn As Integer
        Dim LegIndexDn As Integer
        Dim JctIndexNext As Integer
        Dim PressDropRemainderJct As Double

        If JctObj(JctIndex).JWeir.UseDownstreamAreaData >= 0 Then
            PipeInIndexUp = 0
            PipeInIndexDn = 0
            With JctObj(JctIndex)
                ' A positive signed index marks the inflow pipe and a negative one the outflow
                ' pipe. Pipe slot 2 overrides slot 1 if both have the same sign, and a missing
                ' side stays at index 0.
                If .PipeIndexSigned(1) > 0 Then
                    PipeInIndexUp = .PipeIndex(1)
                ElseIf .PipeIndexSigned(1) < 0 Then
                    PipeInIndexDn = .PipeIndex(1)
                End If

                If .PipeIndexSigned(2) > 0 Then
                    PipeInIndexUp = .PipeIndex(2)
                ElseIf .PipeIndexSigned(2) < 0 Then
                    PipeInIndexDn = .PipeIndex(2)
                End If
            End With

            ' The downstream leg is leg 1 when its signed index is negative, otherwise leg 2.
            If JctObj(JctIndex).LegsAtJctSigned(1) < 0 Then
                LegIndexDn = JctObj(JctIndex).LegsAtJct(1)
            Else
                LegIndexDn = JctObj(JctIndex).LegsAtJct(2)
            End If

            If LegIndexDn > 0 Then
                With SolverLegObj(LegIndexDn)
                    JctIndexNext = .LastJctIndex
                    ' Remainder = junction pressure (column 3 of InOutJctPress) minus the
                    ' stagnation pressure at the leg's far end, plus the leg's added pressure,
                    ' minus R·Q² friction.
                    PressDropRemainderJct = _
                       InOutJctPress(JctIndex, 3) - JctObj(JctIndexNext).OutputPressureStag _
                       + SolverLegObj(LegIndexDn).dPAddLeg _
                       - SolverLegObj(LegIndexDn).RLeg * SolverLegObj(LegIndexDn).FlowLeg ^ 2

                    ' Adds the head between weir pipe elevation 1 and the stored downstream liquid
                    ' level, using the outflow pipe's density.
                    PressDropRemainderJct += (JctObj(JctIndex).JWeir.PipeElevFt(1, False) - JctObj(JctIndex).JWeir.LiquidDownElevationFt) * SolveMod.G * 0.0002158399718807119 * PipeObj(PipeInIndexDn).rho
                End With
            End If
            ' A negative remainder is clamped so K is never negative. With no downstream leg the
            ' remainder stays 0 and K is 0.
            If PressDropRemainderJct < 0 Then PressDropRemainderJct = 0
            ' Example: remainder 1, rho 62.4, area 0.1, flow 10 gives 2·1·62.4·0.01/100 = 0.01248,
            ' times 32.17404 and divided by 0.0069444 ≈ 57.8.
            GetWeirKValue = 2 * PressDropRemainderJct * _
                (PipeObj(PipeInIndexUp).rho * PipeObj(PipeInIndexUp).Area(diaChangeEnum.diaSolverReduced) ^ 2) / PipeObj(PipeInIndexUp).OutputFlowPipe ^ 2 _
                * 32.17404 / 0.0069444438888889
        Else
            GetWeirKValue = -1 'Free flow delivery
        End If

    End Function
    ''' <summary>
    ''' Sets the upstream head from the weir equation for the current flow and the downstream level
    ''' from the outlet leg's pressure balance. When the downstream level rises above the upstream
    ''' one, it iterates a single shared level. A non-convergent contracted weir sets SolverError
    ''' and exits before any level is written.
    ''' </summary>
    Friend Sub UpdateWeirDownstreamLiqLevel(ByVal JctIndex As Integer)

        Const IterMax As Integer = 100

        Dim VelMPerMS As Double
        Dim DischargeHeadM As Double
        Dim PressDropToJctPSF As Double
        Dim PressDropFromJctPSF As Double
        Dim DPElevPSF As Single
        Dim IterNum As Integer
        Dim PipeInIndexDn As Integer
        Dim PipeInIndexUp As Integer
        Dim PipeInLegIndex As Integer
        Dim LegDownIndex As Integer
        Dim ElevationMetersDown As Double
        Dim GPM_MetersBQ3 As Double
        Dim term2FlowRate As Single
        Dim VNotchFlowTerm As Single

        Dim fError As Double
        Dim fPrime As Double
        Dim PipeDensity As Single
        Dim FlowRateFt3Sec As Double

        Dim DeltaHeadDown As Single
        Dim DeltaHeadUp As Single
        Dim Y_Up, Y_Down, Y_DnLast, Y_Down_New, YGuess As Single
        Dim PipeWeightLiqTermDown As Double
        Dim PipeWeightLiqTermUp As Double
        Dim QFt3sec As Double, _
            TotalHeadFtDown As Single, TotalHeadFtUp As Single

        Dim ErrTol As Double
        Const ABSErrTol As Double = 0.0001
        Dim ElevationUpFt As Single
        Dim ElevationDownFT As Single
        Dim DeltaU As Double, FlowUp As Single

        With JctObj(JctIndex)
            If .JctType <> modeComponentType_Enum.mCompWeir Then Exit Sub
            ' Levels from the previous call are captured here; the submerged-flow heads below
            ' still use them after the stored values change.
            ElevationUpFt = .JWeir.LiquidUpElevationFt
            ElevationDownFT = .JWeir.LiquidDownElevationFt
            PipeInIndexUp = .PipeIndex(1)
            PipeInLegIndex = PipeObj(PipeInIndexUp).PipeInWhichLeg
            ' The leg flow is treated as mass flow (stored as WeirMassFlow) and divided by density
            ' at 179 to get the volumetric rate the weir formulas need.
            FlowRateFt3Sec = SolverLegObj(PipeInLegIndex).FlowLeg 'Total delivery

            PipeDensity = GetRhoAtJct(JctIndex, PipeInIndexUp)
            VelMPerMS = FlowRateFt3Sec / PipeDensity
            .JWeir.WeirMassFlow = FlowRateFt3Sec

            ' Tank accumulation rates are reset on every call.
            .JWeir.UpstreamTankMassAccRate = 0
            .JWeir.DownstreamTankMassAccRate = 0

            If FlowRateFt3Sec > 0 Then

                Select Case .JWeir.WeirType
                    Case WeirTypeEnum.RectangularSharp

                        ' Other equation types leave DischargeHeadM at its zero default.
                        Select Case .JWeir.WeirEquation
                            Case WeirEquationEnum.KindsvaterCarter, WeirEquationEnum.Francis
                                If .JWeir.NumContractions = 0 Then
                                    ' Uncontracted weir: H = (Q/(C·L))^(2/3). Example: Q 3.33, C
                                    ' 3.33, L 1 gives H = 1 ft.
                                    DischargeHeadM = (VelMPerMS / .JWeir.DischargeCoeff / .JWeir.NotchWidthFt) ^ (2 / 3)
                                Else
                                    ' The contracted Francis formula Q = C(L - 0.1nH)H^1.5 peaks
                                    ' at H = 6L/n, where Q = 0.4·C·L·(6L/n)^1.5, so larger flows
                                    ' have no head solution and are reported
                                    ' as a weir iteration error.
                                    DeltaU = 0.4 * .JWeir.DischargeCoeff * .JWeir.NotchWidthFt * (6 * .JWeir.NotchWidthFt / .JWeir.NumContractions) ^ 1.5
                                    If VelMPerMS > DeltaU Then
                                        SolverError = SolverErrorEnum.WEIR_ITERATION_ERROR
                                        Exit Sub
                                    Else
                                        ' Newton iteration on H, started from the uncontracted
                                        ' head.
                                        IterNum = 0
                                        ErrTol = 1.0E-07

                                        DischargeHeadM = (VelMPerMS / .JWeir.DischargeCoeff / .JWeir.NotchWidthFt) ^ (2 / 3)
                                        Do
                                            IterNum += 1
                                            QFt3sec = (.JWeir.DischargeCoeff * (.JWeir.NotchWidthFt - 0.1 * .JWeir.NumContractions * DischargeHeadM) _
                                                * DischargeHeadM ^ 1.5)
                                            If DischargeHeadM > 0 Then
                                                ' fPrime is the exact derivative of C(L −
                                                ' 0.1nH)H^1.5, which is 1.5·C·L·√H − 0.25·C·n·H^1.5.
                                                fPrime = (1.5 * .JWeir.DischargeCoeff * .JWeir.NotchWidthFt * Sqrt(DischargeHeadM) - 0.25 * .JWeir.DischargeCoeff * .JWeir.NumContractions * DischargeHeadM ^ 1.5)
                                            Else
                                                fPrime = 1
                                            End If
                                            fError = VelMPerMS - QFt3sec
                                            If Math.Abs(fError) < ErrTol Then Exit Do
                                            ' error = target − Q(H), so adding error/fPrime is the
                                            ' Newton step.
                                            DischargeHeadM += fError / fPrime
                                            If IterNum > IterMax Then
                                                Exit Do
                                            End If
                                        Loop

                                    End If

                                    ' Hitting the 100-iteration cap is reported as a weir
                                    ' iteration error.
                                    If IterNum > IterMax Then
                                        SolverError = SolverErrorEnum.WEIR_ITERATION_ERROR
                                        Exit Sub
                                    End If
                                End If
                        End Select

                    Case WeirTypeEnum.VNotchSharp
                        ' V-notch: Q = C·(8/15)·√(2G)·tan(θ/2)·H^2.5, so H = (Q/term)^0.4. The
                        ' angle is converted from degrees to radians first.
                        VNotchFlowTerm = .JWeir.DischargeCoeff * (8 / 15) * Sqrt(2 * G) * Math.Tan(.JWeir.VNotchAngle / 2 * Units_Mod.Convert_From_DegreesAngle("radians"))
                        DischargeHeadM = (VelMPerMS / VNotchFlowTerm) ^ 0.4
                    Case WeirTypeEnum.Cipolletti
                        DischargeHeadM = (VelMPerMS / .JWeir.DischargeCoeff / .JWeir.NotchWidthFt) ^ (2 / 3)
                End Select

            Else
                DischargeHeadM = 0
                QFt3sec = 0
            End If
            ' Upstream height is the head over the notch plus the notch's height above the
            ' upstream bottom.
            .JWeir.LiquidUpHeightFt = DischargeHeadM + .JWeir.DistToNotchUpstreamFt
            .JWeir.LiquidUpElevationFt = .JWeir.LiquidUpHeightFt + .JWeir.UpAreaBottomElevationFt

            'these pressures measured from JctIndex, these are the down values

            ElevationMetersDown = 0

            If .JWeir.UseDownstreamAreaData >= 0 Then
                PipeInIndexDn = .PipeIndex(2)
                LegDownIndex = PipeObj(PipeInIndexDn).PipeInWhichLeg
                ' Tank hydrostatic term uses the previous downstream level.
                DPElevPSF = ((JctObj(JctIndex).JWeir.LiquidDownElevationFt - JctObj(JctIndex).JWeir.PipeElevFt(2, False)) * .JWeir.TankDensity * SolveMod.G * 0.0002158399718807119)
                If LegDownIndex > 0 Then
                    With SolverLegObj(LegDownIndex)
                        PressDropToJctPSF = .RLeg * FlowRateFt3Sec ^ 2
                        PressDropFromJctPSF = JctObj(.LastJctIndex).OutputPressureStag - .LegDP_Hydro

                        GPM_MetersBQ3 = PressDropToJctPSF + PressDropFromJctPSF + DPElevPSF - JctObj(JctIndex).JWeir.SurfacePressureSolver
                    End With
                    ElevationMetersDown = GPM_MetersBQ3 / (.JWeir.TankDensity) / (SolveMod.G * 0.0002158399718807119)
                    ' The level is never put below the outlet pipe's elevation.
                    If ElevationMetersDown < 0 Then ElevationMetersDown = 0
                    .JWeir.LiquidDownElevationFt = ElevationMetersDown + .JWeir.PipeElevFt(2, False)
                    .JWeir.LiquidDownHeightFt = .JWeir.LiquidDownElevationFt - .JWeir.DownAreaBottomElevationFt
                Else
                    ' With no downstream leg or no downstream area data, the downstream level is
                    ' zeroed.
                    .JWeir.LiquidDownElevationFt = 0
                    .JWeir.LiquidDownHeightFt = 0
                End If
            Else
                .JWeir.LiquidDownElevationFt = 0
                .JWeir.LiquidDownHeightFt = 0
            End If

            If .JWeir.UseDownstreamAreaData >= 0 Then
                ' Submerged case: the downstream pool is above the upstream one, so both sides
                ' settle at one level where the inflow and outflow legs carry equal flow.
                If .JWeir.LiquidDownElevationFt > .JWeir.LiquidUpElevationFt Then

                    Y_Up = .JWeir.LiquidUpElevationFt
                    Y_DnLast = .JWeir.LiquidDownElevationFt
                    Y_Down = (Y_Up + Y_DnLast) / 2

                    ' Converts a liquid height difference into the pressure units used by the leg
                    ' terms.
                    term2FlowRate = (.JWeir.TankDensity * (SolveMod.G * 0.0069444438888889 / 32.17404))
                    FlowUp = SolverLegObj(PipeInLegIndex).FlowLeg
                    TotalHeadFtUp = JctObj(SolverLegObj(PipeInLegIndex).FirstJctIndex).OutputPressureStag + SolverLegObj(PipeInLegIndex).LegDP_Hydro - .JWeir.SurfacePressureSolver + ElevationUpFt * term2FlowRate
                    TotalHeadFtDown = JctObj(SolverLegObj(LegDownIndex).LastJctIndex).OutputPressureStag + SolverLegObj(LegDownIndex).LegDP_Hydro - .JWeir.SurfacePressureSolver - ElevationDownFT * term2FlowRate

                    ' Closed-form level at which (TotalHeadFtUp − y·t)/R_up equals
                    ' (TotalHeadFtDown + y·t)/R_dn, the same squared-flow balance the loop tests.
                    YGuess = (SolverLegObj(LegDownIndex).RLeg * TotalHeadFtUp - _
                        SolverLegObj(PipeInLegIndex).RLeg * TotalHeadFtDown) / _
                        ((SolverLegObj(PipeInLegIndex).RLeg + SolverLegObj(LegDownIndex).RLeg) * term2FlowRate)

                    Y_Down = YGuess

                    IterNum = 0
                    ErrTol = 0.0001
                    Do
                        IterNum += 1
                        ' Upstream flow is √((drive − (y − old up level)·t)/R). A nonpositive
                        ' drive gives 0, and a leg with no resistance keeps the previous value.
                        PipeWeightLiqTermUp = (Y_Down - ElevationUpFt) * term2FlowRate
                        If SolverLegObj(PipeInLegIndex).RLeg > 0 Then
                            'X=mdotup
                            DeltaHeadUp = (JctObj(SolverLegObj(PipeInLegIndex).FirstJctIndex).OutputPressureStag _
                                + SolverLegObj(PipeInLegIndex).LegDP_Hydro - _
                                .JWeir.SurfacePressureSolver - PipeWeightLiqTermUp) / SolverLegObj(PipeInLegIndex).RLeg

                            If DeltaHeadUp > 0 Then
                                DeltaHeadUp = Math.Sqrt(DeltaHeadUp)
                            Else
                                DeltaHeadUp = 0 'checked that mb p leg the one being used
                            End If
                        End If

                        PipeWeightLiqTermDown = (Y_Down - ElevationDownFT) * term2FlowRate

                        If SolverLegObj(LegDownIndex).RLeg > 0 Then
                            'X=mdotDwn
                            DeltaHeadDown = (JctObj(SolverLegObj(LegDownIndex).LastJctIndex).OutputPressureStag + SolverLegObj(LegDownIndex).LegDP_Hydro - .JWeir.SurfacePressureSolver + PipeWeightLiqTermDown) / SolverLegObj(LegDownIndex).RLeg

                            If DeltaHeadDown > 0 Then
                                'check that mb n leg is the one being used
                                DeltaHeadDown = Math.Sqrt(Math.Abs(DeltaHeadDown))
                            Else
                                DeltaHeadDown = 0
                            End If
                        End If

                        ' The level is adjusted until the flows into and out of the weir match.
                        fError = DeltaHeadDown - DeltaHeadUp

                        ' Converged at 1e-4 relative to the downstream flow or 1e-4 absolute.
                        If Math.Abs(fError) < DeltaHeadDown * ErrTol Or Math.Abs(fError) < ABSErrTol Then
                            Exit Do
                        ElseIf Y_Down - Y_DnLast <> 0 Then
                            ' Secant slope from the change in downstream flow between iterations.
                            ' FlowUp starts as the inflow leg flow and is then the previous
                            ' DeltaHeadDown.
                            fPrime = (DeltaHeadDown - FlowUp) / (Y_Down - Y_DnLast)
                        Else
                            fPrime = 1
                        End If

                        If fPrime <> 0 Then
                            ' Half step for damping. A zero slope instead shrinks the level by 5%.
                            Y_Down_New = CSng(Y_Down - fError / fPrime * 0.5)
                        Else
                            Y_Down_New = CSng(Y_Down * 0.95)
                        End If

                        ' The new level may not drop below the weir crest (upstream bottom plus
                        ' notch height); if it would, the current level is shrunk by 5%.
                        If Y_Down_New < .JWeir.UpAreaBottomElevationFt + .JWeir.DistToNotchUpstreamFt Then Y_Down_New = CSng(Y_Down * 0.95)
                        FlowUp = DeltaHeadDown
                        Y_DnLast = Y_Down
                        Y_Down = Y_Down_New
                    Loop Until IterNum > IterMax
                    ' Without convergence the closed-form guess is used.
                    If IterNum > IterMax Then
                        Y_Down = YGuess
                    End If

                    .JWeir.LiquidDownElevationFt = Y_Down
                    .JWeir.LiquidDownHeightFt = .JWeir.LiquidDownElevationFt - .JWeir.DownAreaBottomElevationFt
                    ' When submerged, the upstream level is set equal to the downstream one.
                    .JWeir.LiquidUpElevationFt = .JWeir.LiquidDownElevationFt
                    .JWeir.LiquidUpHeightFt = .JWeir.LiquidUpElevationFt - .JWeir.UpAreaBottomElevationFt
                End If
            End If
            ' Pipe depth data is refreshed on every path that reaches here, after the levels are
            ' final.
            .JWeir.UpdatePipeDepthData()
        End With


    End Sub
    ''' <summary>
    ''' Counts pipes showing equivalent lengths whose solver bore lies outside 1–12 inches. It posts
    ''' one message naming the first such pipe, plus the count of the others when there are several
    ''' (3 found gives the first pipe and "2").
    ''' </summary>
    Friend Sub CheckEqLengthRange()
        Dim NumProb As Integer
        Dim PipeFirstProbIndex As Integer
        Dim i As Integer

        PipeFirstProbIndex = 0
        NumProb = 0
        For i = 1 To MaxPipeIndex
            If PipeObj(i).ShowEquivalentLengths Then
                If PipeObj(i).NumberOfEquivLengthTypes > 0 Then
                    ' Feet times 12 gives inches; exactly 1 or 12 inches passes.
                    If PipeObj(i).IDFeet(diaChangeEnum.diaSolver) * 12.0# < 1 Or PipeObj(i).IDFeet(diaChangeEnum.diaSolver) * 12.0# > 12.0# Then
                        NumProb = NumProb + 1
                        If NumProb = 1 Then PipeFirstProbIndex = i
                    End If
                End If
            End If
        Next i
        If NumProb > 0 Then
            Dim iStrings As New List(Of String)
            If NumProb = 1 Then
                iStrings.Add(PipeObj(PipeFirstProbIndex).NumberAndName(True, 1, False))
            Else
                iStrings.Add(PipeObj(PipeFirstProbIndex).NumberAndName(True, 1, False))
                iStrings.Add(CStr(NumProb - 1))
            End If
            MessageManager.addMessage(MessageMgr.messageTypeEnum.PipeOutNFPAEquivLenTableRange, iStrings, -1, False)
        End If

    End Sub


End Module

' Advances two tank-like junction boundaries by one transient time step, each coupling a liquid
' level to the pipe characteristic values at the junction. For a finite open reservoir, it solves
' a linear balance between the pipe relation and the tank's hydrostatic pressure to get the
' outflow. It switches to vapor-pressure or empty-pipe handling when those states apply, then
' integrates the level with the average of old and new flow and writes level, volume, flow and
' pressure back to the tank. For a weir, a Newton iteration finds the upstream pool's accumulation
' rate, with the weir discharge depending on that pool's level, and the downstream pool is then
' solved directly from the new weir flow. Both routines read the previous step's flows and levels
' from the junction objects and overwrite them, so a second call within a step would advance them
' again.
Partial Module SolverTransient_Mod

    ''' <summary>
    ''' Solves the tank outflow HtQin and pressure th, then advances the level. HtQin is a mass flow
    ''' counted positive out of the tank, since the level falls by its time average; it is stored as
    ''' FlowRateOut and becomes LastQj on the next step.
    ''' </summary>
    Private Sub ReservoirCalc_FiniteOpen(ByVal jct As Integer, ByVal CurrentTime As Single)
        'Finite reservoir/tank
        'Forward Euler used as integration method for the RK2 method
        '**********************************
        Dim Kj, Bj As Double
        Dim a As Single
        Dim Ht0 As Double
        Dim LastQj As Double
        Dim Pj As Double
        Dim Area As Single
        Dim Ht As Double
        Dim Vt0 As Double
        Dim SInF As Double
        Dim DtHR As Double
        Dim Cda, Cd2gA As Double
        Dim Delt As Double
        Dim JTank As Tank = JctObj(jct).JTank
        Dim th As Double
        Dim HtQin As Double
        Dim JP As Double
        Dim Rho_UR As Single

        With JTank
            Ht0 = .LiquidHeightFt(LiqLevelEnum.LiqLevelHydro)
            ' Area receives TankHeightFt and is used only as the ceiling on the new level, while a
            ' receives the cross-section area.
            Area = .TankHeightFt
            LastQj = .FlowRateOut
            a = .TankAreaFt2
            ' Vt0 is the current volume from the level-to-volume table, the starting point for
            ' both table-based level estimates.
            Vt0 = .TankVolumeData.GetInterpolatedValueSolverUnits(Ht0, 1, SolveMod.AllowExtrapolation, 0, False, False, False)
            Rho_UR = JctObj(jct).rho
            JP = GetControlParameterValue(jct, CurrentTime, .SurfacePressureSolver, -1, -1, False, False, False, 1, 0.0F)
            .LastPressure = JP
        End With
        ' Bj and Kj relate junction pressure to flow as th = (Kj + HtQin) / Bj, the form every
        ' branch below relies on.
        SumJct(jct, Bj, Kj)
        Pj = JctObj(jct).TransientJctPressure
        ' With an empty pipe attached, pressure comes from the pipe's moving boundary and flow is
        ' back-solved from the same relation, skipping the tank balance.
        If EmptyPipeConnectedToJct(jct, False, True) = True Then
            JctCalcEmptyPipe(jct, False, 0)
            th = PipeObj(JctObj(jct).PartialPipeIndex).PressureAtMovingBoundary
            HtQin = th * Bj - Kj
            UpdateData_KnownPressure(jct, th, False, 0, False, False, False, 0, 0, 0, 0)
        Else
            If JctObj(jct).JTank.UseTankVolumeData = False Then
                ' Cda is the pressure change per unit of summed old-plus-new flow: rho*G*pCon
                ' times the level drop DeltaTime/2*(HtQin+LastQj)/(a*rho) equals
                ' Cda*(HtQin+LastQj).
                Cda = (G * DeltaTime) / (2 * a) * pCon
            Else
                ' For a table-shaped tank, Cda is a secant estimate: drain LastQj for a full step,
                ' read that level from the table, and divide the head change by LastQj; zero flow
                ' gives a zero slope.
                SInF = Vt0 - DeltaTime * LastQj 'interp Solver table data
                Ht = JctObj(jct).JTank.TankVolumeData.GetInterpolatedXValueFromY(SInF, 1, SolveMod.AllowExtrapolation, 0, False)
                If LastQj = 0 Then
                    Cda = 0.0#
                Else
                    Cda = G * (Ht0 - Ht) * pCon / LastQj
                End If
            End If
            ' These give th = JP + rho*G*pCon*Ht0 - Cda*(HtQin + LastQj), the surface pressure
            ' plus head at the new level; equating it with the pipe relation yields HtQin = Cd2gA
            ' / DtHR.
            Cd2gA = Kj / Bj - JP - Rho_UR * G * Ht0 * pCon + LastQj * Cda
            DtHR = -(Cda + (1 / Bj))
            If VaporExistsAtJct(jct, 0, False) = False Then
Branch1:
                HtQin = (Cd2gA) / DtHR
                th = (Kj + HtQin) / Bj
                If ActiveCavitationModel = cavitationModelEnum.cavitationModelDGCM Then
                    UpdateData_KnownPressure(jct, th, False, 0, False, False, False, 0, 0, 0, 0)
                Else
                    ' Outside the DGCM model, a pressure below vapor pressure is rejected whenever
                    ' cavitation is modeled.
                    If th > JctObj(jct).VaporPressure Or ModelCavitation = False Then
                        UpdateData_KnownPressure(jct, th, False, 0, False, False, False, 0, 0, 0, 0)
                    Else
                        ' Pressure is pinned at vapor pressure and the tank relation is inverted
                        ' for HtQin.
                        th = JctObj(jct).VaporPressure
                        HtQin = (Kj / Bj - Cd2gA - th) / Cda
                        BranchVaporCalculations(jct, HtQin, LastQj, Kj, Bj, 0)
                    End If
                End If
            Else
                ' With vapor already present the vapor branch runs first; if that removes the
                ' vapor, control jumps back to the liquid solution using the same coefficients.
                th = JctObj(jct).VaporPressure
                HtQin = (Kj / Bj - Cd2gA - th) / Cda
                BranchVaporCalculations(jct, HtQin, LastQj, Kj, Bj, 0)
                If VaporExistsAtJct(jct, 0, True) = False Then
                    GoTo Branch1
                End If
            End If
        End If
        If JctObj(jct).JTank.UseTankVolumeData = False Then
            ' Example: DeltaTime 0.01, HtQin 10, LastQj 6, a 50, Rho_UR 62.4 gives Delt =
            ' 0.005*16/3120, about 2.6e-5, so the level falls by that much.
            Delt = (DeltaTime / 2) * (HtQin + LastQj) / (a * Rho_UR)
            Ht = Ht0 - Delt 'new height
        Else
            ' The same trapezoidal mass change is converted to volume with Rho_UR, taken from Vt0,
            ' and mapped back to a level through the table.
            SInF = Vt0 - ((DeltaTime / 2) * (HtQin + LastQj)) / Rho_UR 'interp Solver table data
            Ht = JctObj(jct).JTank.TankVolumeData.GetInterpolatedXValueFromY(SInF, 1, SolveMod.AllowExtrapolation, 0, False)
        End If
        ' The level is clamped at zero, and only the first time the tank empties is recorded.
        If Ht < 0 Then
            Dim JTank1 As Tank = JctObj(jct).JTank
            Ht = 0.0#
            With JTank1
                If .TankDrainedFlag = False Then
                    .TankDrainedFlag = True
                    .TankDrainedTime = CurrentTime
                End If
            End With
        End If
        ' A positive TankHeightFt caps the level; zero or less disables the cap.
        If Area > 0 And Ht > Area Then
            Ht = Area 'confine the transient tank level to avoid overfilling it
        End If
        Dim JTank2 As Tank = JctObj(jct).JTank
        With JTank2
            .LiquidHeightFt(LiqLevelEnum.LiqLevelHydro) = Ht
            .LiquidElevationFt(LiqLevelEnum.LiqLevelHydro) = Ht + .BottomTankElevationFt
            .FlowRateOut = HtQin
            If .UseTankVolumeData = False Then
                ' Volume is recomputed from the clamped level, so it agrees with the stored height
                ' rather than the raw integration.
                .LastLiquidVolumeFt3 = .TankAreaFt2 * .LiquidHeightFt(LiqLevelEnum.LiqLevelHydro)
            Else
                .LastLiquidVolumeFt3 = .TankVolumeData.GetInterpolatedValueSolverUnits(.LiquidHeightFt(LiqLevelEnum.LiqLevelHydro), 1, True, 0, False, False, False)
            End If
            If .LastLiquidVolumeFt3 < 0 Then .LastLiquidVolumeFt3 = 0
        End With
        ' The stored pressure is the solved th, which may be vapor or moving-boundary pressure
        ' rather than the hydrostatic value.
        JctObj(jct).TransientJctPressure = th


    End Sub


    ''' <summary>
    ''' Updates an upstream pool, the weir discharge between the pools and a downstream pool, then
    ''' sets the pressure on each connected pipe end; flows are masses per second and levels are in
    ''' feet.
    ''' </summary>
    Friend Sub WeirCalc(ByRef jct As Integer, ByRef CurrentTime As Single, ByVal DeltaTime As Single, ByVal AllowExtrapolation As Boolean)
        'Weir 
        '**********************************
        Dim Bj, Kj As Double
        Dim pj As Integer
        Dim Ht0J As Double
        Dim LastUpTankMassFlowSum As Double
        Dim LastQWeir As Double
        Dim Area As Double
        Dim HtJ As Double
        Dim NewUpTankMassFlowSum As Double
        Dim MinJC As Double
        Dim QWeir As Double
        Dim DQWeirDHt As Double
        Dim F_Weir As Double
        Dim DF_WeirDQj2 As Double
        Dim D_GJ, E_j, F_j, DistToNotchUpstream As Double
        Dim i, IterMaxJC As Integer
        Dim IterMinJC As Double
        Dim Dj, Cj, P0THtJ, LastDownTankMassFlowSum, NewDownTankMassFlowSum As Double
        Dim ObjJct As JunctionCommon

        ObjJct = JctObj(jct)
        '----------------------------------------    along upstream direction
        ''Upstream Pipe
        pj = ObjJct.PipeIndex(PipeEndType.PipeUpStream)
        With PipeObj(pj)
            ' BP and cp at the last section describe the upstream pipe's end at this junction.
            Bj = .BP(.NSections)
            Kj = .cp(.NSections)
        End With
        Ht0J = ObjJct.JWeir.LiquidUpHeightFt
        LastUpTankMassFlowSum = ObjJct.JWeir.UpstreamTankMassAccRate
        LastQWeir = ObjJct.JWeir.WeirMassFlow
        If ObjJct.JWeir.UseUpstreamAreaData = False Then
            Area = ObjJct.JWeir.UpstreamAreaFt2
        Else
            Area = ObjJct.JWeir.UpstreamAreaData.GetInterpolatedValueSolverUnits(Ht0J, 1, AllowExtrapolation, 0, False, False, False)
            ' Table areas at or below zero are floored so the coefficients stay finite.
            If Area <= 0.0# Then Area = 0.0001
        End If
        ' Since D_GJ = 2*rho*G*pCon*F_j, the sum 2*SurfacePressureSolver + E_j + D_GJ*(New + Last)
        ' is twice the pool-bottom pressure at level HtJ.
        D_GJ = G * DeltaTime * pCon / Area
        E_j = 2 * ObjJct.rho * G * pCon * Ht0J
        F_j = DeltaTime / (2 * ObjJct.rho * Area)
        ''Solve weir flow equation
        IterMaxJC = 100
        i = 0
        IterMinJC = 0.0001
        MinJC = 0.0001
        NewUpTankMassFlowSum = LastUpTankMassFlowSum
        Do While (True)
            i = i + 1
            ' The level moves by the average of old and new accumulation rates times
            ' DeltaTime/(rho*Area).
            HtJ = Ht0J + (LastUpTankMassFlowSum + NewUpTankMassFlowSum) * F_j
            If HtJ < 0 Then HtJ = 0.0#
            DistToNotchUpstream = HtJ - ObjJct.JWeir.DistToNotchUpstreamFt
            ' At or below the notch crest, the weir passes no flow.
            If DistToNotchUpstream <= 0 Then
                QWeir = 0.0#
            Else
                Select Case ObjJct.JWeir.WeirType
                    Case WeirTypeEnum.RectangularSharp
                        Select Case ObjJct.JWeir.WeirEquation
                            Case WeirEquationEnum.KindsvaterCarter, WeirEquationEnum.Francis
                                ' Each end contraction narrows the effective width by 0.1 times
                                ' the head, and rho turns volume flow into mass flow.
                                QWeir = ObjJct.JWeir.DischargeCoeff * ((ObjJct.JWeir.NotchWidthFt) - (0.1 * ObjJct.JWeir.NumContractions * DistToNotchUpstream)) * DistToNotchUpstream ^ (3 / 2) 'ft3/s
                                QWeir = ObjJct.rho * QWeir 'lb/s
                                ' DQWeirDHt is the negative of dQWeir/dNewUpTankMassFlowSum, using
                                ' dHt/dNew = F_j, which makes DF_WeirDQj2 the exact slope of
                                ' F_Weir.
                                DQWeirDHt = -(3 / 2) * ObjJct.JWeir.DischargeCoeff * ObjJct.JWeir.NotchWidthFt * DistToNotchUpstream ^ (1 / 2) * F_j + (1 / 4) * ObjJct.JWeir.DischargeCoeff * ObjJct.JWeir.NumContractions * DistToNotchUpstream ^ (3 / 2) * F_j
                                DQWeirDHt = ObjJct.rho * DQWeirDHt
                        End Select
                    Case WeirTypeEnum.VNotchSharp
                        QWeir = ObjJct.JWeir.DischargeCoeff * (8 / 15) * Sqrt(2 * G) * Math.Tan((ObjJct.JWeir.VNotchAngle / 2) * Convert_From_DegreesAngle("radians")) * DistToNotchUpstream ^ (5 / 2) 'lb/s
                        QWeir = ObjJct.rho * QWeir
                        DQWeirDHt = -(5 / 2) * ObjJct.JWeir.DischargeCoeff * (8 / 15) * Sqrt(2 * G) * Math.Tan((ObjJct.JWeir.VNotchAngle / 2) * Convert_From_DegreesAngle("radians")) * DistToNotchUpstream ^ (3 / 2) * F_j
                        DQWeirDHt = ObjJct.rho * DQWeirDHt
                    Case WeirTypeEnum.Cipolletti
                        QWeir = ObjJct.JWeir.DischargeCoeff * ObjJct.JWeir.NotchWidthFt * DistToNotchUpstream ^ (3 / 2) 'ft3/s
                        QWeir = ObjJct.rho * QWeir 'lb/s
                        DQWeirDHt = -(3 / 2) * ObjJct.JWeir.DischargeCoeff * ObjJct.JWeir.NotchWidthFt * DistToNotchUpstream ^ (1 / 2) * F_j
                        DQWeirDHt = ObjJct.rho * DQWeirDHt
                End Select
            End If
            'Newton iteration to solve DHt/DQj
            F_Weir = (2.0# * Kj) - (2.0# * Bj * NewUpTankMassFlowSum) - (Bj * LastQWeir) - (Bj * QWeir) - (2 * ObjJct.JWeir.SurfacePressureSolver) - E_j - (NewUpTankMassFlowSum * D_GJ) - (LastUpTankMassFlowSum * D_GJ)
            DF_WeirDQj2 = (Bj * DQWeirDHt) - (2.0# * Bj) - D_GJ
            ' The loop stops once the residual is under 0.0001 or after 100 iterations, keeping
            ' the latest estimate in either case.
            If Math.Abs(F_Weir) < MinJC Then Exit Do
            If i >= IterMaxJC Then Exit Do
            NewUpTankMassFlowSum = NewUpTankMassFlowSum - (F_Weir / DF_WeirDQj2)
        Loop
        With JctObj(jct).JWeir
            .LiquidUpHeightFt = HtJ
            .UpstreamTankMassAccRate = NewUpTankMassFlowSum
            .WeirMassFlow = QWeir
        End With
        ' The upstream junction pressure is hydrostatic at the final pool level and is applied to
        ' the upstream pipe pj.
        JctObj(jct).TransientJctPressure = JctObj(jct).JWeir.SurfacePressureSolver + JctObj(jct).rho * G * pCon * HtJ
        UpdateData_KnownPressure(jct, JctObj(jct).TransientJctPressure, False, pj, False, False, False, 0, 0, 0, 0)

        '----------------------------------------    along downstream direction
        ''Downstream Pipe
        If JctObj(jct).JWeir.UseDownstreamAreaData < 0 Then
            'Do nothing
        Else
            pj = ObjJct.PipeIndex(PipeEndType.PipeDownStream)
            With PipeObj(pj)
                Dj = .BM(0)
                Cj = .CM(0)
            End With
            Ht0J = ObjJct.JWeir.LiquidDownHeightFt
            LastDownTankMassFlowSum = ObjJct.JWeir.DownstreamTankMassAccRate
            LastQWeir = ObjJct.JWeir.WeirMassFlow
            If ObjJct.JWeir.UseDownstreamAreaData = False Then
                Area = ObjJct.JWeir.DownstreamAreaFt2
            Else
                Area = ObjJct.JWeir.DownstreamAreaData.GetInterpolatedValueSolverUnits(Ht0J, 1, AllowExtrapolation, 0, False, False, False)
                If Area <= 0.0# Then Area = 0.0001
            End If
            D_GJ = G * DeltaTime * pCon / (2.0# * Area)
            E_j = ObjJct.rho * G * pCon * Ht0J
            F_j = DeltaTime / (2 * ObjJct.rho * Area)
            ' Solved directly: the pool pressure SurfacePressureSolver + E_j + D_GJ*(New + Last)
            ' is set equal to Cj + Dj*(QWeir - New), where D_GJ = rho*G*pCon*F_j and only the new
            ' weir flow is used.
            NewDownTankMassFlowSum = (Cj - ObjJct.JWeir.SurfacePressureSolver - E_j - D_GJ * LastDownTankMassFlowSum + Dj * QWeir) / (Dj + D_GJ)
            With JctObj(jct).JWeir
                .LiquidDownHeightFt = Ht0J + (NewDownTankMassFlowSum + LastDownTankMassFlowSum) * F_j
                ' A negative level is zeroed, and the accumulation is reset so that Ht0J + (New +
                ' Last)*F_j is exactly zero.
                If .LiquidDownHeightFt < 0 Then
                    .LiquidDownHeightFt = 0.0#
                    NewDownTankMassFlowSum = -LastDownTankMassFlowSum - (Ht0J / F_j)
                End If
                .DownstreamTankMassAccRate = NewDownTankMassFlowSum
            End With
            ' The downstream pool's hydrostatic bottom pressure is applied to the downstream pipe
            ' pj.
            P0THtJ = JctObj(jct).JWeir.SurfacePressureSolver + JctObj(jct).rho * G * pCon * JctObj(jct).JWeir.LiquidDownHeightFt
            UpdateData_KnownPressure(jct, P0THtJ, False, pj, False, False, False, 0, 0, 0, 0)
        End If

    End Sub


End Module

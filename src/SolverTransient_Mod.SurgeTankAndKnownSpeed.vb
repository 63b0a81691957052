' Advances one transient timestep for a surge tank junction and finds pump flow at a known speed,
' reading and writing junction and pipe state in GlobalDeclarations.JctObj and PipeObj and using
' the shared DeltaTime. SurgeTankCalc takes the previous step's level and outflow and settles the
' check-valve state. It then builds pipe and orifice loss terms through LumpedPipeWithOrifice and
' combines them with the junction characteristic from SumJct to solve for the new outflow,
' junction pressure and level. PumpAsTurbineFlowCalcKnownSpeed and PumpFlowCalcKnownSpeed
' repeatedly pass the pump curve's pressure rise to InteriorPipeFlow until the flow settles,
' restarting once with under-relaxation if the error grows. On non-convergence they set
' SolveMod.TransientSolverError and return early. GasAccumulatorIteration is a standalone Newton
' solve for an accumulator mass flow.
Partial Module SolverTransient_Mod

    ''' <summary>
    ''' Reads the previous step's level and outflow, handles a closed check valve first so that a
    ''' valve reopened here is solved as open in this same call, then solves a linear equation for
    ''' the new outflow Q_Out. The level is then integrated with the trapezoid average of StartFlow
    ''' and Q_Out, and level, flow, valve state and junction pressure are written back at the end.
    ''' </summary>
    Private Sub SurgeTankCalc(ByRef jct As Integer, ByRef CurrentTime As Single)

        'calculate flow out of surge tank based on pipe friction, change in tank water surface
        'elevation, simple L term for tank/pipe interface, and possibly
        'a check valve or similar one-way device in the throat of the tank (Cv or flow-pressure relationship)
        Dim sa As Double, sb As Double, sc As Double 'used for combinations of other parameters
        Dim CM3 As Double, BP3 As Double 'C and B variables for tank link
        Dim C1 As Double, C2 As Double, C2_1 As Double
        Dim Cv As Double 'throat-style check valve if used
        Dim L As Single, Zelev As Single
        Dim A As Single, Diam As Single, fric As Single, Cd_In As Single, Cd_Out As Single, Area As Single 'tank discharge pipe data
        Dim ThisCd As Single
        Dim StartFlow As Double, Q_Out As Double, Tank_Out As Double, Tank_Out2 As Double
        Dim accminL As Double, LastLevel As Double, VolMin As Double
        Dim AccumPress As Double, JctPress As Double, SurfPress As Double
        Dim TanksWorking As Boolean, OneWay As Boolean, TankCavitating As Boolean
        Dim CheckStatus As GlobalDeclarations.jctstatusEnum
        Dim TankPVal As Single, PipeArea As Single
        Dim rho As Single, PresFt As Single

        With GlobalDeclarations.JctObj(jct).JSurgeTank

            'get tank properties of interest
            Tank_Out = .LiquidHeightFt 'previous timestep's water surface
            ' Used only as a ceiling on the level when positive.
            TankPVal = .HeightTankFt
            StartFlow = .FlowRateOut
            Cd_In = .Cd_In
            Cd_Out = .Cd_Out
            Area = .OrificeAreaFt2
            ' The tank is either a constant cross-section (PipeArea) or a volume-versus-level
            ' table; in table mode accminL is the volume at the current level, floored at zero.
            ' Each mode later reads only the value it set here.
            If .UseTankAccumulatedVolData = False Then
                PipeArea = .AreaTankFt2
            Else
                accminL = .TankAccVolData.GetInterpolatedValueSolverUnits(Tank_Out, 1, SolveMod.AllowExtrapolation, 0, False, False, False)
                If accminL <= 0 Then accminL = 0
            End If
            Diam = .PipeDiameterFt
            L = .PipeLengthFt
            Zelev = .ElevChangeFt
            A = .PipeAreaFt2
            fric = .FrictionFactor
            OneWay = .OneWaySurgeTank
            rho = GlobalDeclarations.JctObj(jct).rho
            ' The -1 for two-way tanks keeps every Cv loss term, which is guarded by Cv > 0, out
            ' of the loss coefficient.
            If .OneWaySurgeTank Then
                Cv = .CheckValveCv
                CheckStatus = .CheckValveState
            Else
                Cv = -1
                CheckStatus = GlobalDeclarations.jctstatusEnum.jctstatusOpen
            End If
            ' Surface pressure is evaluated at CurrentTime and kept in LastPressure.
            AccumPress = SolveMod.GetControlParameterValue(jct, CurrentTime, .SurfacePressureSolver, -1, -1, False, False, False, 1, 0)
            .LastPressure = AccumPress
        End With 'tank

        TanksWorking = False

        ' With the valve shut, CM3/BP3 is the junction pressure for zero tank flow. PresFt is the
        ' tank-side pressure at the junction: surface pressure plus the column of level plus
        ' Zelev. If it beats the junction pressure by more than DeltaPressureSolver, the status
        ' turns open and the open branch below runs in this same call.
        If CheckStatus = GlobalDeclarations.jctstatusEnum.jctstatusClosed Then
            'if a check valve is shut, the flow rate out is 0 and the junction pressure
            'is a function of the junction flow settings only
            SumJct(jct, BP3, CM3)
            ' Tank_Out2 holds a pressure, not a level, throughout this routine.
            Tank_Out2 = CM3 / BP3
            Q_Out = 0
            PresFt = AccumPress + rho * SolveMod.G * (Tank_Out + Zelev) * pCon
            If PresFt - Tank_Out2 > GlobalDeclarations.JctObj(jct).JSurgeTank.DeltaPressureSolver Then
                'pressure difference is large enough to reopen the check valve
                CheckStatus = GlobalDeclarations.jctstatusEnum.jctstatusOpen
                TanksWorking = True
            Else
                UpdateData_KnownPressure(jct, Tank_Out2, False, 0, TankCavitating, False, False, 0, 0, 0, 0)
            End If
        End If

        If CheckStatus = GlobalDeclarations.jctstatusEnum.jctstatusOpen Then
            SumJct(jct, BP3, CM3)
            JctPress = GlobalDeclarations.JctObj(jct).TransientJctPressure
            SurfPress = AccumPress + rho * SolveMod.G * Tank_Out * pCon
            ' The loss terms are linearized around StartFlow, so C1 and C2 are fixed for this
            ' step.
            LumpedPipeWithOrifice(StartFlow, SurfPress, JctPress, Cd_In, Cd_Out, Area, Diam, L, Zelev, A, fric, rho, Cv, C1, C2, C2_1)
            ' With an empty pipe at the junction, the pressure comes from that pipe's moving
            ' boundary and Q_Out from the junction characteristic, but the level is still
            ' integrated below.
            If EmptyPipeConnectedToJct(jct, False, True) Then
                JctCalcEmptyPipe(jct, False, 0)
                Tank_Out2 = GlobalDeclarations.PipeObj(GlobalDeclarations.JctObj(jct).PartialPipeIndex).PressureAtMovingBoundary
                Q_Out = Tank_Out2 * BP3 - CM3
                UpdateData_KnownPressure(jct, Tank_Out2, False, 0, False, False, False, 0, 0, 0, 0)
            Else
                ' sa*(Q_Out + StartFlow) is the drop in surface pressure from the trapezoid level
                ' update: the level falls DeltaTime/2*(Q_Out+StartFlow)/(PipeArea*rho), and
                ' multiplying by rho*G leaves G*DeltaTime/(2*PipeArea).
                If GlobalDeclarations.JctObj(jct).JSurgeTank.UseTankAccumulatedVolData = False Then
                    sa = SolveMod.G * DeltaTime / (2.0! * PipeArea) * pCon
                Else
                    'If the accumulated volume data is used
                    LastLevel = accminL - DeltaTime * StartFlow / rho
                    VolMin = GlobalDeclarations.JctObj(jct).JSurgeTank.TankAccVolData.GetInterpolatedXValueFromY(LastLevel, 1, SolveMod.AllowExtrapolation, 0, False)
                    If StartFlow = 0 Then
                        sa = 0
                    Else
                        sa = rho * SolveMod.G * (Tank_Out - VolMin) * pCon / (2.0# * StartFlow)
                    End If
                End If
                ' The junction side gives P = CM3/BP3 + Q/BP3, and the tank side gives P = surface
                ' pressure - sa*(Q+StartFlow) - C1 - C2*Q. Setting them equal gives Q*(C2 + sa +
                ' 1/BP3) = surface pressure - sa*StartFlow - C1 - CM3/BP3, which is Q_Out = sb/sc.
                sb = CM3 / BP3 - AccumPress - rho * SolveMod.G * Tank_Out * pCon + StartFlow * sa + C1
                sc = -(C2 + sa + 1.0# / BP3)
                ' When vapor is present the vapor path runs first; it comes back to ProcessNonCav
                ' if BranchVaporCalculations leaves no vapor.
                If VaporExistsAtJct(jct, 0, False) Then GoTo ProcessVapor
ProcessNonCav:
                Q_Out = sb / sc
                'check Cd for flow direction
                If (Q_Out * StartFlow > 0.0#) And (Area > 0.0!) Then
                    If Math.Abs(Cd_In - Cd_Out) > 0.005 Then
                        If Q_Out >= 0.0# Then
                            ThisCd = Cd_Out
                        Else
                            ThisCd = Cd_In
                        End If
                        C2 = C2_1 + Math.Abs(StartFlow) / rho / (ThisCd * Area) ^ 2 * pCon
                        If Cv > 0.0# Then C2 = C2 + Math.Abs(StartFlow) * 4.964028560100001E-06 / (Cv ^ 2 * 62.375 * rho)
                        sc = -(C2 + sa + 1.0# / BP3)
                        Q_Out = sb / sc
                    End If
                End If
                ' A one-way tank never takes flow in, so negative flow is clipped to 0. The valve
                ' is marked closed only if no state change has happened in this call, so a valve
                ' reopened above cannot also close in the same step.
                If OneWay And (Q_Out < 0) Then
                    Q_Out = 0 'if its a check valve then there is no flow into tank
                    If Not TanksWorking Then
                        CheckStatus = GlobalDeclarations.jctstatusEnum.jctstatusClosed
                        TanksWorking = True
                    End If
                End If
                Tank_Out2 = (CM3 + Q_Out) / BP3
                ' Under DGCM the computed pressure is always accepted. Otherwise a pressure below
                ' vapor pressure is clamped to it, and the flow is re-solved from the tank-side
                ' relation P = CM3/BP3 - sb - (C2+sa)*Q.
                If ActiveCavitationModel = GlobalDeclarations.cavitationModelEnum.cavitationModelDGCM Then
                    UpdateData_KnownPressure(jct, Tank_Out2, False, 0, False, False, False, 0, 0, 0, 0)
                Else
                    If (Tank_Out2 > GlobalDeclarations.JctObj(jct).VaporPressure) Or ModelCavitation = False Then
                        UpdateData_KnownPressure(jct, Tank_Out2, False, 0, False, False, False, 0, 0, 0, 0)
                    Else
                        'This branch is in a cavitating state
                        Tank_Out2 = GlobalDeclarations.JctObj(jct).VaporPressure
                        Q_Out = (CM3 / BP3 - sb - Tank_Out2) / (C2 + sa)
                        BranchVaporCalculations(jct, Q_Out, StartFlow, CM3, BP3, 0)
                    End If
                End If
                GoTo VaporDone
ProcessVapor:
                Tank_Out2 = GlobalDeclarations.JctObj(jct).VaporPressure
                Q_Out = (CM3 / BP3 - sb - Tank_Out2) / (C2 + sa)
                BranchVaporCalculations(jct, Q_Out, StartFlow, CM3, BP3, 0)
                If VaporExistsAtJct(jct, 0, True) = False Then GoTo ProcessNonCav
VaporDone:
            End If
            ' Example: DeltaTime 0.01, StartFlow = Q_Out = 2, PipeArea 1, rho 2 gives a drop of
            ' 0.01/2*4/2 = 0.01; positive outflow lowers the level.
            If GlobalDeclarations.JctObj(jct).JSurgeTank.UseTankAccumulatedVolData = False Then
                'Calculate the new water surface at the end of current time
                '(average discharge)
                Tank_Out -= DeltaTime / 2.0! * (Q_Out + StartFlow) / (PipeArea * rho)
            Else
                ' Table mode applies the same trapezoid step to the volume, then reads the level
                ' back from the table.
                LastLevel = accminL - DeltaTime / 2.0! * (Q_Out + StartFlow) / rho
                Tank_Out = GlobalDeclarations.JctObj(jct).JSurgeTank.TankAccVolData.GetInterpolatedXValueFromY(LastLevel, 1, SolveMod.AllowExtrapolation, 0, False)
            End If
            ' A drained tank holds at zero level, and only the first time it drains is recorded.
            If Tank_Out < 0.0# Then
                Tank_Out = 0.0#
                With GlobalDeclarations.JctObj(jct).JSurgeTank
                    If Not .SurgeTankDrainedFlag Then
                        .SurgeTankDrainedFlag = True
                        .SurgeTankDrainedTime = CurrentTime
                    End If
                End With
            End If
            If TankPVal > 0.0! And Tank_Out > TankPVal Then Tank_Out = TankPVal
        End If

        ' CheckValveState is stored only for one-way tanks; two-way tanks always report open
        ' within this routine.
        With GlobalDeclarations.JctObj(jct).JSurgeTank
            .LiquidHeightFt = Tank_Out 'this is the final water level
            .FlowRateOut = Q_Out
            If .OneWaySurgeTank Then .CheckValveState = CheckStatus
        End With 'tank

        ' TanksWorking marks a valve state change in this call; one event message is logged naming
        ' the final state.
        If TanksWorking Then
            Dim msgtxt As String
            If CheckStatus = GlobalDeclarations.jctstatusEnum.jctstatusOpen Then
                msgtxt = BuildEventMessage(jct, CurrentTime, "check valve opened")
                GlobalDeclarations.JctObj(jct).AddTransientMessage(msgtxt, CurrentTime)
            Else
                msgtxt = BuildEventMessage(jct, CurrentTime, "check valve closed")
                GlobalDeclarations.JctObj(jct).AddTransientMessage(msgtxt, CurrentTime)
            End If
        End If
        ' Junction pressure comes from whichever branch ran: the closed-valve value CM3/BP3, the
        ' empty-pipe boundary, the solved value or the vapor pressure.
        GlobalDeclarations.JctObj(jct).TransientJctPressure = Tank_Out2
    End Sub

    ''' <summary>
    ''' Every output is overwritten on each call. C1 is the constant part of the loss and C2 the
    ''' coefficient on the new flow. C2_1 holds the pipe-only part of C2, so a caller can swap in a
    ''' different orifice Cd without recomputing the pipe terms.
    ''' </summary>
    Private Sub LumpedPipeWithOrifice(ByRef MassFlowOut As Double, ByRef Pressure1 As Double, _
   ByRef Pressure3 As Double, ByRef CD_In_Orifice As Single, _
   ByRef CD_Out_Orifice As Single, ByRef Area_Orifice As Single, ByRef Diam_Pipe As Single, _
   ByRef Length_Pipe As Single, ByRef Elev_Pipe As Single, ByRef Area_Pipe As Single, _
   ByRef FricFac_Pipe As Single, ByRef rho As Single, ByRef Cv As Double, ByRef C1 As _
   Double, ByRef C2 As Double, ByRef C2_1 As Double)
        'use of an orifice in place of a simple L-term
        'depends on orifice C, orifice and pipe diameter and fluid density
        Dim CDTank As Double
        C1 = Pressure3 - Pressure1 'potential difference
        C2 = 0
        C2_1 = 0

        If Area_Pipe > 0 Then
            ' The inertia term 2L/(DeltaTime*A) comes from a trapezoid time derivative, and
            ' friction is linearized with the absolute old flow so it always opposes flow. When
            ' Area_Pipe is not positive, C1 stays the bare pressure difference and C2_1 stays 0.
            C1 = C1 - 2 / DeltaTime * Length_Pipe / Area_Pipe * MassFlowOut * pCon - 2 * rho * SolveMod.G * Elev_Pipe * pCon
            C2_1 = (2 / DeltaTime * Length_Pipe / Area_Pipe + FricFac_Pipe * Length_Pipe / Diam_Pipe * Math.Abs(MassFlowOut) / (rho * Area_Pipe ^ 2)) * pCon
            'add H-L and inertial coefficient
        End If
        If Area_Orifice > 0.0! Then
            'minor loss inserted; minor loss not determined by pipe area
            If MassFlowOut < 0.0# Then
                CDTank = CD_In_Orifice
            Else
                CDTank = CD_Out_Orifice
            End If
            C2 = C2_1 + Math.Abs(MassFlowOut) / rho / (CDTank * Area_Orifice) ^ 2 * pCon
        Else
            C2 = C2_1
        End If
        If Cv > 0.0# Then
            'check valve loss from Cv; uses 62.375 as density of water
            C2 = C2 + Math.Abs(MassFlowOut) * 4.964028560100001E-06 / (Cv ^ 2 * 62.375 * rho)
        End If

    End Sub

    ''' <summary>
    ''' Newton iteration on f(m) = (C3 + C4*m)*(C5 + C6*m)^polytropicConstant - PV_N, starting from
    ''' the caller's NewMassFlowOut.
    ''' </summary>
    Private Function GasAccumulatorIteration(ByVal C3 As Double, ByVal C4 As Double, ByVal C5 As Double, _
      ByVal C6 As Double, ByVal PV_N As Single, ByVal polytropicConstant As Single, _
      ByRef NewMassFlowOut As Double) As Boolean
        'Routine for iterating to find next mass flow given net input to
        'accumulator and current timestep pressure.
        Dim Result As Boolean = False
        Dim massBalance As Double 'net input mass flow to accumulator
        Dim numIter As Long = 1 'number of iterations to solve accumulator equations
        Dim Converged As Boolean
        Dim massDiff As Double
        Dim dPress_dMass As Double
        Dim DH As Double 'Newton correction to the mass flow
        Dim MassErr As Single 'mass convergence parameter
        Dim DPErr As Single 'correction convergence parameter
        Dim itmax As Long 'maximum number of iterations
        MassErr = 0.0001 'convergence criteria
        DPErr = 0.000001
        itmax = 10000
        Converged = False
        Do Until (numIter > itmax) Or (Converged = True)
            massBalance = C5 + C6 * NewMassFlowOut 'mass balance out of accumulator
            massDiff = (C3 + C4 * NewMassFlowOut) * massBalance ^ polytropicConstant - PV_N 'balance mass with pressure
            'derivative of the function in terms of mass
            dPress_dMass = polytropicConstant * C6 * (massDiff + _
                           PV_N) / massBalance + C4 * massBalance ^ polytropicConstant
            DH = -(massDiff / dPress_dMass)
            NewMassFlowOut = NewMassFlowOut + DH
            numIter = numIter + 1
            ' Convergence is a relative step under 1e-4 when the flow is non-zero, or an absolute
            ' step under 1e-6. NewMassFlowOut keeps the last iterate even when the 10000-iteration
            ' limit ends the loop and False is returned.
            If NewMassFlowOut <> 0 Then
                If Math.Abs(DH / NewMassFlowOut) < MassErr Then Converged = True
            End If
            If Math.Abs(DH) < DPErr Then Converged = True
        Loop
        Result = Converged
        GasAccumulatorIteration = Result
    End Function

    ''' <summary>
    ''' Fixed-point loop: flow gives reduced flow, the turbine curve gives the pressure change, and
    ''' InteriorPipeFlow gives a new flow. Here the curve value plus DP_JctHydro is passed with a
    ''' positive sign, whereas the pump routine passes a negated rise.
    ''' </summary>
    Private Function PumpAsTurbineFlowCalcKnownSpeed(ByRef jct As Integer, ByRef cp1 As Double, ByRef CM2 As Double, _
      ByRef BP1 As Double, ByRef BM2 As Double, ByRef speedTurbine As Single, ByRef CurrentTime As Single) As Double
        'iterate to find the flow through a pump running as a turbine at known speed
        Dim LastFlow As Single
        Dim DPump As Double
        Dim HToP As Single
        Dim LastErr As Double
        Dim ii As Integer, nCoef As Integer
        Dim qRed As Single, Flow As Single
        Dim PipeIdx As Integer
        Dim rho As Single
        Dim iter As Long, itmax As Long
        Dim tol As Single
        Dim maxErr As Double
        Dim relErr As Single
        Dim Relax As Double = 0.1
        Dim Damping As Boolean = False

        rho = GlobalDeclarations.JctObj(jct).rho
        With GlobalDeclarations.JctObj(jct).JPump
            ' HToP is read only for PressureType 0 and is used only by data-curve pumps.
            If .PressureType = 0 Then
                PipeIdx = GlobalDeclarations.JctObj(jct).PipeIndex(1)
                HToP = GlobalDeclarations.PipeObj(PipeIdx).HToP
            End If
            Flow = .LastTurbineFlow
            tol = 0.0001
            iter = 0
            itmax = 1000
            maxErr = 0.001
            Do
                iter = iter + 1
                If Damping Then Flow = LastFlow + (Flow - LastFlow) * Relax
                LastFlow = Flow
                ' Reduced flow per pump at unit speed; for example Flow 10, speed 2 and 3 parallel
                ' pumps gives about 1.67.
                qRed = Flow / speedTurbine / .NumberParallelPumps
                Select Case .PumpConfig(.CurrentConfig).CurveFitType
                    Case 1
                        DPump = 0
                        nCoef = .PumpConfig(.CurrentConfig).NumCurveFitConsts - 1
                        For ii = 0 To nCoef
                            ' Polynomial head scaled by speed squared; for example coefficients
                            ' 100 and -5 at qRed 2 and speed 1 give 90.
                            DPump += speedTurbine ^ 2 * .ConstantFullSpeed(ii) * qRed ^ ii
                        Next
                        DPump = GlobalDeclarations.JctObj(jct).DesignFactor * DPump
                    Case 2
                        Select Case .FlowType
                            Case 0
                                qRed = qRed / rho
                            Case 1
                                qRed = qRed / GlobalDeclarations.JctObj(jct).RefDensityRatio(rho)
                        End Select
                        DPump = GlobalDeclarations.JctObj(jct).DesignFactor * ComponentData.RawDataManager(.PumpCurveSetIndex).GetInterpolatedValueSolverUnits(qRed, 1, True, 0, False, False, False)
                        Select Case .PressureType
                            Case 1
                                DPump = DPump * GlobalDeclarations.JctObj(jct).RefDensityRatio(rho)
                            Case 0
                                DPump = DPump * HToP
                        End Select
                        DPump = DPump * speedTurbine ^ 2
                End Select
                DPump = DPump * .NumberSeriesPumps
                DPump = DPump + SolveMod.DP_JctHydro(jct)
                Flow = InteriorPipeFlow(cp1, CM2, BP1, BM2, DPump)
                ' Relative error is used when |Flow| exceeds tol; near zero an absolute error
                ' avoids dividing by a tiny flow.
                If Flow <> 0 Then
                    If Math.Abs(Flow) > tol Then
                        relErr = Math.Abs((Flow - LastFlow) / Flow)
                    Else
                        relErr = Math.Abs(Flow - LastFlow)
                    End If
                Else
                    relErr = Math.Abs(Flow - LastFlow)
                End If
                ' LastErr starts at 0, so the first pass never triggers a restart. A growing error
                ' restarts once from LastTurbineFlow with 0.1 under-relaxation, a limit of 5000
                ' iterations and a tolerance ten times tighter.
                If LastErr <> 0 And relErr > LastErr And Not Damping Then
                    'diverging - restart with damping
                    Damping = True
                    Flow = .LastTurbineFlow
                    LastFlow = Flow
                    iter = 0
                    itmax = 5000
                    tol = tol * 0.1
                End If
                LastErr = relErr
            Loop Until relErr < tol Or iter > itmax
            ' If the limit is exhausted with relErr above 0.001, the error is flagged and the
            ' function exits returning 0; smaller residuals are accepted.
            If iter > itmax Then
                If relErr > maxErr Then
                    SolveMod.TransientSolverError = SolveMod.SolverErrorEnum.PAT_SPEED_ITERATION_ERROR
                    Exit Function
                End If
            End If
        End With
        PumpAsTurbineFlowCalcKnownSpeed = Flow
    End Function

    ''' <summary>
    ''' For alf &gt; 0 the flow comes from a polynomial root (fit type 1), a fixed-point loop (data
    ''' curve, type 2) or the DGCM solver. For alf &lt;= 0 the pump adds no head. The integral check
    ''' valve is then applied, followed by fallbacks for non-positive flow and for flow above
    ''' MaxPumpFlow*alf*TransientPumpCQ.
    ''' </summary>
    Private Function PumpFlowCalcKnownSpeed(ByRef jct As Integer, ByRef cp1 As Double, ByRef CM2 As Double, _
      ByRef BP1 As Double, ByRef BM2 As Double, ByRef alf As Double, ByRef CurrentTime As Single, _
      Optional ByRef CloseCheckValveAllowed As Boolean = False, Optional ByRef DP_Closed As Single = 0) As Double
        'find the flow through a pump at known speed ratio (alf)
        Dim Flow As Single, LastFlow As Single
        Dim DPump As Double
        Dim HToP As Single
        Dim LastErr As Double
        Dim Coefs(4) As Single
        Dim RootType As Common_Mod.rootEnum
        Dim StartFlow As Single
        Dim ii As Integer, nCoef As Integer
        Dim relErr As Single, tol As Single
        Dim iter As Long, itmax As Long
        Dim qRed As Single
        Dim PipeIdx As Integer
        Dim rho As Single, Coef1 As Single
        Dim SumC As Double, SumB As Double
        Dim Relax As Double = 0.1
        Dim Damping As Boolean = False
        Dim maxErr As Double
        Dim ImpRatio As Single
        Dim msgtxt As String
        Dim ValveHeld As Boolean = False

        ' SumC and SumB combine both sides' characteristics into the form BranchVaporCalculations
        ' takes for the stopped or capped pump cases.
        SumC = cp1 / BP1 + (CM2 + SolveMod.DP_JctHydro(jct)) / BM2
        SumB = 1 / BP1 + 1 / BM2
        rho = GlobalDeclarations.JctObj(jct).rho
        If alf > 0 Then
            With GlobalDeclarations.JctObj(jct).JPump
                Select Case .PumpConfig(.CurrentConfig).CurveFitType
                    Case 1
                        StartFlow = .LastPumpFlow
                        ' With reverse last flow, the pipes are tested with only the scaled
                        ' shutoff head; if that head would drive forward flow, the root search
                        ' starts at 0 instead. When BP1 + BM2 = 0 the polynomial is skipped and
                        ' Flow stays 0.
                        If StartFlow < 0 And Not ActiveCavitationModel = GlobalDeclarations.cavitationModelEnum.cavitationModelDGCM Then
                            If BP1 + BM2 <> 0 Then
                                DPump = .ConstantFullSpeed(0) * GlobalDeclarations.JctObj(jct).DesignFactor * .TransientPumpCH * alf ^ 2 - SolveMod.DP_JctHydro(jct)
                                Flow = InteriorPipeFlow(cp1, CM2, BP1, BM2, -DPump)
                                If Flow > 0 Then StartFlow = 0
                            Else
                                Flow = 0
                            End If
                        End If
                        If StartFlow >= 0 Or ActiveCavitationModel = GlobalDeclarations.cavitationModelEnum.cavitationModelDGCM Then
                            nCoef = .PumpConfig(.CurrentConfig).NumCurveFitConsts - 1
                            For ii = 0 To nCoef
                                ' Affinity scaling: coefficient ii is multiplied by
                                ' alf^2/(alf*CQ)^ii, so at alf = 0.5 and CQ = 1 the terms scale by
                                ' 0.25, 0.5 and 1 for ii = 0, 1, 2.
                                Coefs(ii) = alf ^ (2 - ii) * 1 / .TransientPumpCQ ^ ii * .ConstantFullSpeed(ii) * GlobalDeclarations.JctObj(jct).DesignFactor * .TransientPumpCH
                            Next
                            If ActiveCavitationModel = GlobalDeclarations.cavitationModelEnum.cavitationModelDGCM Then
                                Flow = PumpSolnByIteration_DGCM(jct, cp1, CM2, BP1, BM2, Coefs, CurrentTime, 1, 1)
                                RootType = Common_Mod.rootEnum.RootUnique
                            Else
                                ' The pipe characteristics are folded into the constant and linear
                                ' coefficients, so the polynomial's root is the operating flow;
                                ' the linear term is adjusted only when the fit has one.
                                Coefs(0) = Coefs(0) + cp1 - CM2 - SolveMod.DP_JctHydro(jct)
                                Coef1 = Coefs(1)
                                If nCoef >= 1 Then Coefs(1) = Coef1 - BP1 - BM2
                                RootType = CommonNumbers.FindRoot(Coefs, nCoef, Flow, StartFlow, True, False, True, 0.00001)
                            End If
                            ' A root type below 5 counts as no usable root, and Flow = -1 sends it
                            ' to the fallback below. At full speed with an imaginary root and
                            ' ControlIfExceeded of 1 or more, the special flag value is returned
                            ' instead.
                            If RootType < 5 Then
                                If RootType = Common_Mod.rootEnum.RootImaginary And CommonNumbers.NearRealNumbers(alf, 1, 0.99999) And GlobalDeclarations.JctObj(jct).JPump.ControlIfExceeded >= 1 Then
                                    PumpFlowCalcKnownSpeed = Common_Mod.GetSpecialOutputFlags(6, False)
                                    Exit Function
                                End If
                                Flow = -1
                            End If
                        End If
                    Case 2
                        ' A non-positive impeller ratio is treated as 1.
                        ImpRatio = GlobalDeclarations.JctObj(jct).JPump.GetImpellerRatio(GlobalDeclarations.JctObj(jct).JPump.CurrentConfig)
                        If ImpRatio <= 0 Then ImpRatio = 1
                        If ActiveCavitationModel = GlobalDeclarations.cavitationModelEnum.cavitationModelDGCM Then
                            Flow = PumpSolnByIteration_DGCM(jct, cp1, CM2, BP1, BM2, Coefs, CurrentTime, alf, ImpRatio)
                        Else
                            If .PressureType = 0 Then
                                PipeIdx = GlobalDeclarations.JctObj(jct).PipeIndex(1)
                                HToP = GlobalDeclarations.PipeObj(PipeIdx).HToP
                            End If
                            Flow = .LastPumpFlow
                            tol = 0.0001
                            iter = 0
                            itmax = 1000
                            maxErr = 0.001
                            Do
                                iter = iter + 1
                                If Damping Then Flow = LastFlow + (Flow - LastFlow) * Relax
                                LastFlow = Flow
                                ' Reduced flow divides by speed, impeller ratio, CQ and parallel
                                ' count, then by rho or a density ratio according to FlowType. It
                                ' is floored at 0, so reverse flow reads the curve at zero flow.
                                qRed = Flow / alf / ImpRatio / .TransientPumpCQ / .NumberParallelPumps
                                If .FlowType = 0 Then
                                    qRed = qRed / rho
                                Else
                                    qRed = qRed / GlobalDeclarations.JctObj(jct).RefDensityRatio(rho)
                                End If
                                If qRed < 0 Then qRed = 0
                                ' The curve value is scaled by alf^2*ImpRatio^2, DesignFactor and
                                ' CH, converted by PressureType, multiplied by the series count,
                                ' and has DP_JctHydro subtracted before being negated into
                                ' InteriorPipeFlow.
                                DPump = alf ^ 2 * ImpRatio ^ 2 * GlobalDeclarations.JctObj(jct).DesignFactor * .TransientPumpCH * ComponentData.RawDataManager(.PumpCurveSetIndex).GetInterpolatedValueSolverUnits(qRed, 1, True, 0, False, False, False)
                                If .PressureType = 1 Then DPump = DPump * GlobalDeclarations.JctObj(jct).RefDensityRatio(rho)
                                If .PressureType = 0 Then DPump = DPump * HToP
                                DPump = DPump * .NumberSeriesPumps
                                DPump = DPump - SolveMod.DP_JctHydro(jct)
                                Flow = InteriorPipeFlow(cp1, CM2, BP1, BM2, -DPump)
                                If Flow <> 0 Then
                                    If Math.Abs(Flow) > tol Then
                                        relErr = Math.Abs((Flow - LastFlow) / Flow)
                                    Else
                                        relErr = Math.Abs(Flow - LastFlow)
                                    End If
                                Else
                                    relErr = Math.Abs(Flow - LastFlow)
                                End If
                                ' Same single damped restart as the turbine loop, starting again
                                ' from LastPumpFlow.
                                If LastErr <> 0 And relErr > LastErr And Not Damping Then
                                    'diverging - restart with damping
                                    Damping = True
                                    Flow = .LastPumpFlow
                                    LastFlow = Flow
                                    iter = 0
                                    itmax = 5000
                                    tol = tol * 0.1
                                End If
                                LastErr = relErr
                            Loop Until relErr < tol Or iter > itmax
                            If iter > itmax Then
                                If relErr > maxErr Then
                                    ' Even after the limit is exhausted with relErr above 0.001,
                                    ' the error is raised only if qRed exceeds 0.001 or the last
                                    ' change exceeds 0.0001, so a pump stuck near zero reduced
                                    ' flow is accepted.
                                    If qRed > 0.001 OrElse Math.Abs(Flow - LastFlow) > 0.0001 Then
                                        SolveMod.TransientSolverError = SolveMod.SolverErrorEnum.PUMP_SPEED_ITERATION_ERROR
                                        Exit Function
                                    End If
                                End If
                            End If
                        End If
                End Select
            End With
        Else
            ' A stopped pump adds no head: the flow comes from the pipes with only DP_JctHydro, or
            ' from the DGCM vapor or submerged-pressure path.
            If BP1 + BM2 <> 0 Then
                If ActiveCavitationModel = GlobalDeclarations.cavitationModelEnum.cavitationModelDGCM Then
                    If GlobalDeclarations.JctObj(jct).NumberOfPipes > 1 Then
                        BranchVaporCalculations(jct, 0, 0, SumC, SumB, 0)
                        Flow = GlobalDeclarations.PipeObj(GlobalDeclarations.JctObj(jct).PipeIndex(2)).FlowUpSecNew(0)
                    Else
                        UpdateData_KnownPressure(jct, GlobalDeclarations.JctObj(jct).JPump.SubmergedPressureSolver, False, 0, False, False, True, 0, 0, 0, 0)
                        Flow = GlobalDeclarations.PipeObj(GlobalDeclarations.JctObj(jct).PipeIndex(1)).FlowUpSecNew(0)
                    End If
                Else
                    Flow = InteriorPipeFlow(cp1, CM2, BP1, BM2, SolveMod.DP_JctHydro(jct))
                End If
            Else
                Flow = 0
            End If
        End If

        ' An open valve closes when flow falls below CloseFlowrateSolver. A closed valve holds the
        ' flow at 0 and clears its closed flag once DP_Closed exceeds DeltaPressureSolver, yet
        ' still returns 0 from this call. ValveHeld keeps the fallback below from overriding the
        ' 0.
        If CloseCheckValveAllowed Then
            With GlobalDeclarations.JctObj(jct).JPump
                If .IntegralCheckValve Then
                    If Not .IntegralCheckValveClosed Then
                        If Flow < .CloseFlowrateSolver Then
                            Flow = 0
                            ValveHeld = True
                            .IntegralCheckValveClosed = True
                            msgtxt = BuildEventMessage(jct, CurrentTime, "check valve closed")
                            GlobalDeclarations.JctObj(jct).AddTransientMessage(msgtxt, CurrentTime)
                        End If
                    Else
                        Flow = 0
                        ValveHeld = True
                        If DP_Closed > .DeltaPressureSolver Then
                            .IntegralCheckValveClosed = False
                            msgtxt = BuildEventMessage(jct, CurrentTime, "check valve re-opened")
                            GlobalDeclarations.JctObj(jct).AddTransientMessage(msgtxt, CurrentTime)
                        End If
                    End If
                End If
            End With
        End If

        ' Outside DGCM, zero or negative flow, including the -1 marker, is recomputed from the
        ' first curve value scaled by alf^2, unless the integral check valve held it at 0.
        If Flow <= 0 And Not ActiveCavitationModel = GlobalDeclarations.cavitationModelEnum.cavitationModelDGCM And Not ValveHeld Then
            ' The shutoff head is the first fit coefficient or the first curve Y value, converted
            ' by HToP for PressureType 0 and scaled by alf^2. Flow is then re-solved from the
            ' pipes with that head alone.
            If BP1 + BM2 <> 0 Then
                With GlobalDeclarations.JctObj(jct).JPump
                    Select Case .PumpConfig(.CurrentConfig).CurveFitType
                        Case 1
                            DPump = .ConstantFullSpeed(0)
                        Case 2
                            DPump = ComponentData.RawDataManager(.PumpCurveSetIndex).YValueSolverUnits(1, 1)
                            If .PressureType = 0 Then
                                PipeIdx = GlobalDeclarations.JctObj(jct).PipeIndex(1)
                                DPump = DPump * GlobalDeclarations.PipeObj(PipeIdx).HToP
                            End If
                    End Select
                    DPump = DPump * GlobalDeclarations.JctObj(jct).DesignFactor * .TransientPumpCH * alf ^ 2 - SolveMod.DP_JctHydro(jct)
                End With
                Flow = InteriorPipeFlow(cp1, CM2, BP1, BM2, -DPump)
            Else
                Flow = 0
            End If
        ElseIf Flow > GlobalDeclarations.JctObj(jct).JPump.MaxPumpFlow * alf * GlobalDeclarations.JctObj(jct).JPump.TransientPumpCQ And GlobalDeclarations.JctObj(jct).JPump.MaxPumpFlow > 0 And Not ComponentData.TransientControl.AllowNegativeDP Then
            If ActiveCavitationModel = GlobalDeclarations.cavitationModelEnum.cavitationModelDGCM Then
                If GlobalDeclarations.JctObj(jct).NumberOfPipes > 1 Then
                    BranchVaporCalculations(jct, 0, 0, SumC, SumB, 0)
                    Flow = GlobalDeclarations.PipeObj(GlobalDeclarations.JctObj(jct).PipeIndex(2)).FlowUpSecNew(0)
                Else
                    UpdateData_KnownPressure(jct, GlobalDeclarations.JctObj(jct).JPump.SubmergedPressureSolver, False, 0, False, False, True, 0, 0, 0, 0)
                    Flow = GlobalDeclarations.PipeObj(GlobalDeclarations.JctObj(jct).PipeIndex(1)).FlowUpSecNew(0)
                End If
            Else
                Flow = InteriorPipeFlow(cp1, CM2, BP1, BM2, SolveMod.DP_JctHydro(jct))
            End If
        End If
        PumpFlowCalcKnownSpeed = Flow
    End Function

End Module

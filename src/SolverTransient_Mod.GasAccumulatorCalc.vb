' Advances one gas accumulator or surge tank junction by a single transient time step. It reads
' the stored gas state, solves for the new tank flow and junction pressure, and writes both back.
' The connected pipes enter through SumB and SumCB from SumJct, with junction pressure P = (SumCB
' + Q) / SumB. Any lumped connector pipe, orifice and liquid column add the offsets Constants_C0
' and Constants_C1 between junction and gas pressure. Special paths cover a fully vented tank, an
' empty connected pipe, vapor at a volume limit, relief venting and volume clamping.
' TransientJctPressure is read as the previous step's pressure and overwritten at the end, so each
' call depends on the state left by the one before.
Option Strict Off
Option Explicit On

Partial Module SolverTransient_Mod

#Region "Variable Declarations"

#End Region

#Region "GasAccumulatorCalc"
    ''' <summary>
    ''' Flow here is a mass rate, since every volume change divides it by Jct_rho, and a positive
    ''' flow enlarges the gas volume. Both parameters are ByRef, but neither is reassigned in this
    ''' method.
    ''' </summary>
    Private Sub GasAccumulatorCalc(ByRef jct As Integer, ByRef CurrentTime As Single)
        Dim Jct_rho As Single = GlobalDeclarations.JctObj(jct).rho
        Dim Jct_Pressure_Old As Double
        Dim C0 As Double
        Dim C1 As Double
        Dim C3 As Double
        Dim C4 As Double
        Dim Constants_C0 As Double
        Dim Constants_C1 As Double
        Dim Constants_C3 As Double
        Dim Jct_Pressure_New As Double
        Dim PipeID As Integer
        Dim loc As Integer
        Dim OldUnkSubmergedVol As Double
        Dim Jct_Pressure_Gas As Double
        Dim OldPressureHead As Double

#Region "Local Variable for all Accumulator Types"
        Dim ElevChange As Single = 0.0F
        Dim SubmergedVolume As Double
        Dim MinimumGasVolume As Single
        Dim OldGasVolume As Double
        Dim NewGasVolume As Double
        Dim FlowRateOld As Double
        Dim FlowRateNew As Double
        Dim LiquidHeight As Double
        Dim NewLiquidHeight As Double
        Dim SumCB As Double
        Dim SumB As Double
        Dim PipeCP As Double
        Dim PipeBP As Double
        Dim PipeCM As Double
        Dim PipeBM As Double
        Dim PipeNum As Integer
        Dim IsCavitating As Boolean
        Dim VolumeLimited As Boolean
        Dim IterationOK As Boolean

        'Local Gas Accumulator Object SurgeTank Object Variables
        Dim PipeArea As Single
        Dim FrictionFac As Single
        Dim Polytropic As Single
        Dim PV_N As Single
        Dim XsectionTank As Single
        Dim TankLength As Single
        Dim PipeDiameter As Single
        Dim PipeLength As Single
        Dim Cd_In As Single
        Dim Cd_Out As Single
        Dim OrificeArea As Single

#End Region

        ' Copies the tank's stored state into locals. Only the SurgeTank and GasAccumulator types
        ' are read; any other type leaves every local at zero.
        Select Case GlobalDeclarations.JctObj(jct).JctType
            Case ENumJuncTypes.GasAccumulator
                With GlobalDeclarations.JctObj(jct).JGasAccumulator
                    OldGasVolume = .GasVolumeFt3
                    Jct_Pressure_Gas = .PressureGas
                    Polytropic = .Polytropic
                    PV_N = CSng(.PV_N)
                    FlowRateOld = .FlowRateOut
                    XsectionTank = 1.0E+31F
                    If .TankGeometry = GasAccumulator.tankGeometryType.unspecified Then
                        LiquidHeight = ElevChange
                    Else
                        LiquidHeight = .LiquidHeightFt
                        TankLength = CSng(.tankTotalLengthFt)
                    End If
                    ' With a defined geometry, the liquid volume is the tank's total volume minus
                    ' the stored gas volume.
                    If .TankGeometry <> GasAccumulator.tankGeometryType.unspecified Then
                        OldUnkSubmergedVol = .TankTotalVolumeFt3 - OldGasVolume
                    End If
                    PipeDiameter = .PipeDiameterFt
                    PipeArea = .PipeAreaFt2
                    PipeLength = .PipeLengthFt
                    ElevChange = .ElevChangeFt
                    FrictionFac = .FrictionFactor
                    Cd_In = .Cd_In
                    Cd_Out = .Cd_Out
                    OrificeArea = .OrificeAreaFt2
                End With
            Case ENumJuncTypes.SurgeTank
                With GlobalDeclarations.JctObj(jct).JSurgeTank
                    Jct_Pressure_Gas = .PressureGas
                    Polytropic = .Polytropic
                    FlowRateOld = .FlowRateOut
                    LiquidHeight = .LiquidHeightFt
                    TankLength = .HeightTankFt
                    PipeDiameter = .PipeDiameterFt
                    PipeArea = .PipeAreaFt2
                    PipeLength = .PipeLengthFt
                    ElevChange = .ElevChangeFt
                    FrictionFac = .FrictionFactor
                    Cd_In = .Cd_In
                    Cd_Out = .Cd_Out
                    OrificeArea = .OrificeAreaFt2
                    ' A surge tank without an accumulated-volume table is prismatic, so gas volume
                    ' is the empty height above the liquid times the constant area. For example,
                    ' length 10, liquid height 6 and area 2 give 8.
                    If .UseTankAccumulatedVolData = 0 Then
                        XsectionTank = .AreaTankFt2
                        OldGasVolume = (TankLength - LiquidHeight) * XsectionTank
                    Else
                        ' The table gives the volume below a height by interpolation, so gas
                        ' volume is the volume at the tank top minus the volume at the liquid
                        ' surface.
                        OldUnkSubmergedVol = .TankAccVolData.GetInterpolatedValueSolverUnits(CSng(LiquidHeight), 1, SolveMod.AllowExtrapolation, 0, False, False, False)
                        OldGasVolume = .TankAccVolData.GetInterpolatedValueSolverUnits(TankLength, 1, SolveMod.AllowExtrapolation, 0, False, False, False) - OldUnkSubmergedVol
                        ' The floor keeps the gas volume positive, so the PV^n product and later
                        ' powers never see a zero or negative volume.
                        If OldGasVolume <= 0 Then
                            OldGasVolume = 0.0001
                        End If
                    End If
                    ' A surge tank rebuilds PV_N every step from the current gas pressure and
                    ' volume. An accumulator instead reads its stored PV_N, which this method
                    ' rewrites only in the relief branch.
                    PV_N = CSng(Jct_Pressure_Gas * OldGasVolume ^ Polytropic)
                End With
        End Select

        ' Zero is the floor for gas volume. An old volume equal to it also marks a fully vented
        ' tank, which skips the flow solve below and forces the relief branch.
        MinimumGasVolume = 0.0F

        If GlobalDeclarations.JctObj(jct).JctType = ENumJuncTypes.GasAccumulator Then
            With GlobalDeclarations.JctObj(jct).JGasAccumulator
                If .Acc_ReliefExists And .GAIsVenting Then
                    ' While venting, the gas counts as gone if the old flow over a full step would
                    ' use up what remains. For example, volume 0.5, flow -20, dt 0.1 and density 2
                    ' give 0.5 - 1 = -0.5. The junction pressure is then fixed from the gas
                    ' pressure plus the liquid column.
                    If OldGasVolume + FlowRateOld * DeltaTime / Jct_rho <= 0 Then
                        OldGasVolume = MinimumGasVolume
                        .GACompletelyVented = True
                        FlowRateNew = 0
                        ' Unspecified geometry uses only the connector elevation change for the
                        ' column. A shaped tank adds the full tank length, because the tank is
                        ' then full of liquid.
                        If .TankGeometry = GasAccumulator.tankGeometryType.unspecified Then
                            Jct_Pressure_New = Jct_Pressure_Gas + Jct_rho * SolveMod.G * ElevChange * pCon
                        Else
                            Jct_Pressure_New = Jct_Pressure_Gas + Jct_rho * SolveMod.G * (TankLength + ElevChange) * pCon
                        End If
                        UpdateData_KnownPressure(jct, Jct_Pressure_New, False, 0, IsCavitating, False, False, 0, 0, 0, 0)
                        ' NewGasVolume still holds its default of zero here, so the stored volume
                        ' becomes zero and the next call sees OldGasVolume equal to the minimum.
                        .GasVolumeFt3 = NewGasVolume
                        .FlowRateOut = FlowRateNew
                        .PressureGas = Jct_Pressure_Gas
                        .GAIsVenting = False
                        ' The early exit skips SaveResults, so only the fields set just above are
                        ' written for this step.
                        GlobalDeclarations.JctObj(jct).AddTransientMessage(BuildEventMessage(jct, CurrentTime, "relieved all gas"), CurrentTime)
                        Exit Sub
                    End If
                End If
            End With
        End If

        ' SumJct fills SumB and SumCB from the connected pipes. The relation P = (SumCB + Q) /
        ' SumB, used below, ties junction pressure to tank flow, so Q = P*SumB - SumCB.
        SumJct(jct, SumB, SumCB)
        ' The previous step's junction pressure, which feeds the lumped connector calculation.
        Jct_Pressure_Old = GlobalDeclarations.JctObj(jct).TransientJctPressure

        ' Pressure at the bottom of the liquid column. It is the gas pressure alone for an
        ' unspecified accumulator, and otherwise adds the hydrostatic head of the liquid height.
        Select Case GlobalDeclarations.JctObj(jct).JctType
            Case ENumJuncTypes.GasAccumulator
                If GlobalDeclarations.JctObj(jct).JGasAccumulator.TankGeometry = GasAccumulator.tankGeometryType.unspecified Then
                    OldPressureHead = Jct_Pressure_Gas
                Else
                    OldPressureHead = Jct_Pressure_Gas + Jct_rho * SolveMod.G * LiquidHeight * pCon
                End If
            Case ENumJuncTypes.SurgeTank
                OldPressureHead = Jct_Pressure_Gas + Jct_rho * SolveMod.G * LiquidHeight * pCon
        End Select

        ' A value of -1 marks a missing connector pipe or orifice. With neither present, the three
        ' constants stay zero, and junction and gas pressure differ only by the liquid terms
        ' below.
        If PipeArea <> -1 OrElse OrificeArea <> -1 Then
            LumpedPipeWithOrifice(FlowRateOld, OldPressureHead, Jct_Pressure_Old, Cd_In, Cd_Out, OrificeArea, PipeDiameter, PipeLength, ElevChange, PipeArea, FrictionFac, Jct_rho, -1, Constants_C0, Constants_C1, Constants_C3)
        End If

        ' For a prismatic surge tank, the level change over the step is split trapezoidally. The
        ' half driven by the old flow goes into Constants_C0 and the half driven by the new flow
        ' into Constants_C1. The old liquid head is subtracted as well, so that gas pressure =
        ' junction pressure + C0 + C1*Q.
        If GlobalDeclarations.JctObj(jct).JctType = ENumJuncTypes.SurgeTank Then
            If GlobalDeclarations.JctObj(jct).JSurgeTank.UseTankAccumulatedVolData = 0 Then
                Constants_C0 = Constants_C0 + SolveMod.G * DeltaTime * FlowRateOld / (2 * XsectionTank) * pCon - LiquidHeight * SolveMod.G * Jct_rho * pCon
                Constants_C1 = Constants_C1 + SolveMod.G * DeltaTime / (2 * Jct_rho * XsectionTank) * pCon
            Else
                ' With a volume table, the new level is predicted explicitly: the old flow over a
                ' full step gives the new submerged volume, and the table is inverted to find its
                ' height.
                SubmergedVolume = OldUnkSubmergedVol - DeltaTime * FlowRateOld / Jct_rho
                NewLiquidHeight = GlobalDeclarations.JctObj(jct).JSurgeTank.TankAccVolData.GetInterpolatedXValueFromY(SubmergedVolume, 1, SolveMod.AllowExtrapolation, 0, False)
                Constants_C0 = Constants_C0 + SolveMod.G * (LiquidHeight - NewLiquidHeight) * pCon - LiquidHeight * SolveMod.G * Jct_rho * pCon
                ' Guards against dividing by a zero old flow; in that case the C1 term is left
                ' out.
                If FlowRateOld <> 0 Then
                    Constants_C1 = Constants_C1 + SolveMod.G * (LiquidHeight - NewLiquidHeight) / (FlowRateOld * Jct_rho) * pCon
                End If
            End If
        ElseIf GlobalDeclarations.JctObj(jct).JctType = ENumJuncTypes.GasAccumulator AndAlso GlobalDeclarations.JctObj(jct).JGasAccumulator.TankGeometry <> GasAccumulator.tankGeometryType.unspecified Then
            With GlobalDeclarations.JctObj(jct).JGasAccumulator
                SubmergedVolume = OldUnkSubmergedVol - DeltaTime * FlowRateOld / Jct_rho
                Select Case .TankGeometry
                    Case GasAccumulator.tankGeometryType.vertical, GasAccumulator.tankGeometryType.horizontal
                        NewLiquidHeight = .liquidHeightVsSubmergedVolume.GetInterpolatedValueSolverUnits(CSng(SubmergedVolume), 1, True, 0, False, False, False)
                    Case GasAccumulator.tankGeometryType.variableGeometry
                        NewLiquidHeight = .TankVariableGeometryData.GetInterpolatedXValueFromY(SubmergedVolume, 1, SolveMod.AllowExtrapolation, 0, False)
                End Select
            End With
            Constants_C0 = Constants_C0 + SolveMod.G * (LiquidHeight - NewLiquidHeight) * pCon - LiquidHeight * SolveMod.G * Jct_rho * pCon
            If FlowRateOld <> 0 Then
                Constants_C1 = Constants_C1 + SolveMod.G * (LiquidHeight - NewLiquidHeight) / (FlowRateOld * Jct_rho) * pCon
            End If
        End If

        ' With an empty pipe attached, JctCalcEmptyPipe resolves the junction, and its pressure is
        ' taken from the moving boundary in the partially filled pipe. Flow and gas pressure then
        ' follow without iteration.
        If EmptyPipeConnectedToJct(jct, False, True) Then
            JctCalcEmptyPipe(jct, False, 0)
            Jct_Pressure_New = GlobalDeclarations.PipeObj(GlobalDeclarations.JctObj(jct).PartialPipeIndex).PressureAtMovingBoundary
            FlowRateNew = Jct_Pressure_New * SumB - SumCB
            Jct_Pressure_Gas = Jct_Pressure_New + Constants_C0 + Constants_C1 * FlowRateNew
            ' Trapezoidal volume update. For example, old volume 10, old flow 2, new flow 4, dt
            ' 0.1 and density 2 give 10 + 0.05*6/2 = 10.15.
            NewGasVolume = OldGasVolume + DeltaTime / 2 * (FlowRateNew + FlowRateOld) / Jct_rho
            If NewGasVolume < MinimumGasVolume Then
                NewGasVolume = MinimumGasVolume
            End If
        Else
            ' Folds the pipe and connector terms so that gas pressure = C0 + C1*Q and new gas
            ' volume = C3 + C4*Q, both linear in the unknown new flow Q.
            If OldGasVolume <> MinimumGasVolume Then
                C0 = SumCB / SumB + Constants_C0
                C1 = 1 / SumB + Constants_C1
                C3 = OldGasVolume + FlowRateOld * DeltaTime / (2 * Jct_rho)
                C4 = DeltaTime / (2 * Jct_rho)
            End If

            If OldGasVolume <> MinimumGasVolume Then
                If GlobalDeclarations.JctObj(jct).JctType = ENumJuncTypes.GasAccumulator Then
                    With GlobalDeclarations.JctObj(jct).JGasAccumulator
                        ' If vapor exists at the junction and the gas volume already sits at a
                        ' volume limit, the volume is pinned there. BranchVaporCalculations then
                        ' handles the junction, and the tank carries no flow.
                        If VaporExistsAtJct(jct, 0, False) AndAlso (CommonStrings.UnitsExist(.MaxMinGasVolumeUnits) Or .TankGeometry <> GasAccumulator.tankGeometryType.unspecified) Then
                            ' NearRealNumbers, with tolerance argument 0.99999, decides whether
                            ' the old volume sits at a limit. The maximum is checked first, then
                            ' the total tank volume, then the minimum.
                            If .MaxVolume > 0 And CommonNumbers.NearRealNumbers(OldGasVolume, .MaxVolumeFt3, 0.99999) Then
                                NewGasVolume = .MaxVolumeFt3
                                BranchVaporCalculations(jct, 0, FlowRateOld, SumCB, SumB, 0)
                            ElseIf .TankGeometry <> GasAccumulator.tankGeometryType.unspecified AndAlso CommonNumbers.NearRealNumbers(OldGasVolume, .TankTotalVolumeFt3, 0.99999) Then
                                NewGasVolume = .TankTotalVolumeFt3
                                BranchVaporCalculations(jct, 0, FlowRateOld, SumCB, SumB, 0)
                            ElseIf .MinVolume > 0 And CommonNumbers.NearRealNumbers(OldGasVolume, .MinVolumeFt3, 0.99999) Then
                                NewGasVolume = .MinVolumeFt3
                                BranchVaporCalculations(jct, 0, FlowRateOld, SumCB, SumB, 0)
                            End If

                            ' Junction pressure stays at the previous step's value. Gas pressure
                            ' is that value less the liquid column, floored at vapor pressure.
                            Jct_Pressure_New = GlobalDeclarations.JctObj(jct).TransientJctPressure
                            FlowRateNew = 0
                            If .TankGeometry = GasAccumulator.tankGeometryType.unspecified Then
                                Jct_Pressure_Gas = Jct_Pressure_New - Jct_rho * SolveMod.G * ElevChange * pCon
                            Else
                                SubmergedVolume = .TankTotalVolumeFt3 - NewGasVolume
                                Select Case .TankGeometry
                                    Case GasAccumulator.tankGeometryType.vertical, GasAccumulator.tankGeometryType.horizontal
                                        NewLiquidHeight = .liquidHeightVsSubmergedVolume.GetInterpolatedValueSolverUnits(CSng(SubmergedVolume), 1, True, 0, False, False, False)
                                    Case GasAccumulator.tankGeometryType.variableGeometry
                                        NewLiquidHeight = .TankVariableGeometryData.GetInterpolatedXValueFromY(SubmergedVolume, 1, SolveMod.AllowExtrapolation, 0, False)
                                End Select
                                Jct_Pressure_Gas = Jct_Pressure_New - Jct_rho * SolveMod.G * (NewLiquidHeight + ElevChange) * pCon
                            End If
                            If Jct_Pressure_Gas < GlobalDeclarations.JctObj(jct).VaporPressure Then
                                Jct_Pressure_Gas = GlobalDeclarations.JctObj(jct).VaporPressure
                            End If
                            ' If vapor is still present, the flow solve, relief and clamping are
                            ' skipped and results are stored directly, so TransientJctPressure is
                            ' written back unchanged.
                            If VaporExistsAtJct(jct, 0, True) Then
                                GoTo SaveResults
                            End If
                        End If
                    End With
                End If

                ' The old flow seeds GasAccumulatorIteration, which receives C0 to C4 with PV_N
                ' and the polytropic exponent and returns the new flow in FlowRateNew.
                FlowRateNew = FlowRateOld
                IterationOK = GasAccumulatorIteration(C0, C1, C3, C4, PV_N, Polytropic, FlowRateNew)
                ' On failure, the solver error is flagged and nothing is stored for this junction.
                If Not IterationOK Then
                    SolveMod.TransientSolverError = SolveMod.SolverErrorEnum.ACCUMULATOR_ITERATION_ERROR
                    Exit Sub
                End If
                Jct_Pressure_New = (SumCB + FlowRateNew) / SumB
                IsCavitating = False
                ' With cavitation modelled, a pressure below vapor pressure is clamped and the
                ' flow is recomputed from the pipe relation, keeping flow and pressure consistent.
                If ModelCavitation Then
                    If Jct_Pressure_New < GlobalDeclarations.JctObj(jct).VaporPressure Then
                        Jct_Pressure_New = GlobalDeclarations.JctObj(jct).VaporPressure
                        FlowRateNew = Jct_Pressure_New * SumB - SumCB
                        IsCavitating = True
                    End If
                End If
                NewGasVolume = OldGasVolume + DeltaTime / 2 * (FlowRateNew + FlowRateOld) / Jct_rho
                If NewGasVolume < MinimumGasVolume Then
                    NewGasVolume = MinimumGasVolume
                End If
                ' Gas pressure comes from the linear relation, using the flow as possibly
                ' corrected for cavitation.
                Jct_Pressure_Gas = C0 + C1 * FlowRateNew
            End If

            If GlobalDeclarations.JctObj(jct).JctType = ENumJuncTypes.GasAccumulator Then
                With GlobalDeclarations.JctObj(jct)
                    If .JGasAccumulator.Acc_ReliefExists Then
                        ' Relief opens when gas pressure passes the relief setting or the gas is
                        ' already fully vented. A message is logged only on the transition into
                        ' venting.
                        If Jct_Pressure_Gas > .JGasAccumulator.Max_Pressure_Acc_Solver OrElse OldGasVolume = MinimumGasVolume Then
                            If Not .JGasAccumulator.GAIsVenting Then
                                .JGasAccumulator.GAIsVenting = True
                                GlobalDeclarations.JctObj(jct).AddTransientMessage(BuildEventMessage(jct, CurrentTime, "started relieving"), CurrentTime)
                            End If
                            ' Positive indices are pipes ending at the junction, read at their
                            ' last section's C+ values. Negative indices are pipes starting there,
                            ' read at section 0's C- values. Each pass overwrites the previous
                            ' one, so the last pipe in each direction is the one used.
                            For PipeNum = 1 To .NumberOfPipes
                                PipeID = .PipeIndexSigned(PipeNum)
                                With GlobalDeclarations.PipeObj(Math.Abs(PipeID))
                                    If PipeID > 0 Then
                                        loc = .NSections
                                        PipeCP = .cp(loc)
                                        PipeBP = .BP(loc)
                                    Else
                                        PipeID = Math.Abs(PipeID)
                                        loc = 0
                                        PipeCM = .CM(loc)
                                        PipeBM = .BM(loc)
                                    End If
                                End With
                            Next
                            ' Gas pressure is held at the relief setting, and the flow that
                            ' setting admits is found from the pipe characteristics.
                            Jct_Pressure_Gas = .JGasAccumulator.Max_Pressure_Acc_Solver
                            If Constants_C0 < 0.0000000001 And Constants_C1 < 0.0000000001 Then
                                ' A side with no connected pipe keeps B at zero and adds no flow.
                                FlowRateNew = 0
                                If PipeBM <> 0 Then FlowRateNew = (Jct_Pressure_Gas - PipeCM) / PipeBM
                                If PipeBP <> 0 Then FlowRateNew = FlowRateNew - (PipeCP - Jct_Pressure_Gas) / PipeBP
                                Jct_Pressure_New = Jct_Pressure_Gas
                            Else
                                ' With a lumped connector, junction pressure = gas pressure - C0 -
                                ' C1*Q is substituted into both pipe characteristics, which are
                                ' then solved for Q.
                                FlowRateNew = (PipeBP * (Jct_Pressure_Gas - Constants_C0 - PipeCM) - PipeBM * (PipeCP - Jct_Pressure_Gas + Constants_C0)) / (PipeBP * (PipeBM + Constants_C1) + PipeBM * Constants_C1)
                                Jct_Pressure_New = Jct_Pressure_Gas - Constants_C0 - Constants_C1 * FlowRateNew
                            End If
                            ' During relief, the volume uses the new flow over the full step
                            ' rather than the trapezoidal average. It is then floored at zero, and
                            ' at MinVolumeFt3 when a minimum is set.
                            NewGasVolume = OldGasVolume + DeltaTime * FlowRateNew / Jct_rho
                            If NewGasVolume < MinimumGasVolume Then
                                NewGasVolume = MinimumGasVolume
                            End If
                            If .JGasAccumulator.MinVolume > 0 And NewGasVolume <= .JGasAccumulator.MinVolumeFt3 Then
                                NewGasVolume = .JGasAccumulator.MinVolumeFt3
                            End If
                            ' Rebases PV_N at the vented state, so the next step's gas law starts
                            ' from the reduced gas amount.
                            .JGasAccumulator.PV_N = Jct_Pressure_Gas * NewGasVolume ^ Polytropic
                        Else
                            ' Once pressure is below the setting and gas remains, venting stops
                            ' and a message records it.
                            If .JGasAccumulator.GAIsVenting Then
                                .JGasAccumulator.GAIsVenting = False
                                GlobalDeclarations.JctObj(jct).AddTransientMessage(BuildEventMessage(jct, CurrentTime, "stopped relieving"), CurrentTime)
                            End If
                        End If
                    End If
                End With
            End If

            ' Hands the new junction pressure and the cavitation flag to UpdateData_KnownPressure.
            UpdateData_KnownPressure(jct, Jct_Pressure_New, False, 0, IsCavitating, False, False, 0, 0, 0, 0)

            If GlobalDeclarations.JctObj(jct).JctType = ENumJuncTypes.GasAccumulator Then
                With GlobalDeclarations.JctObj(jct).JGasAccumulator
                    VolumeLimited = False
                    ' Clamps to MaxVolumeFt3 when a maximum is set, otherwise to the total tank
                    ' volume for a shaped tank. The minimum is checked last, so it wins if both
                    ' apply.
                    If .MaxVolume > 0 And NewGasVolume > .MaxVolumeFt3 Then
                        NewGasVolume = .MaxVolumeFt3
                        VolumeLimited = True
                    ElseIf .TankGeometry <> GasAccumulator.tankGeometryType.unspecified AndAlso NewGasVolume > .TankTotalVolumeFt3 Then
                        NewGasVolume = .TankTotalVolumeFt3
                        VolumeLimited = True
                    End If
                    If .MinVolume > 0 And NewGasVolume <= .MinVolumeFt3 Then
                        NewGasVolume = .MinVolumeFt3
                        VolumeLimited = True
                    End If

                    ' At a limit the tank is treated as closed. Without cavitation, the junction
                    ' takes the zero-flow pressure SumCB/SumB; with cavitation,
                    ' BranchVaporCalculations decides.
                    If VolumeLimited Then
                        If Not ModelCavitation Then
                            Jct_Pressure_New = SumCB / SumB
                            UpdateData_KnownPressure(jct, Jct_Pressure_New, True, 0, False, False, False, 0, 0, 0, 0)
                        Else
                            BranchVaporCalculations(jct, 0, FlowRateOld, SumCB, SumB, 0)
                        End If

                        ' Gas pressure follows PV^n at the limiting volume. For example, PV_N
                        ' 1000, volume 10 and exponent 1.4 give 1000/25.1 ≈ 39.8, which is then
                        ' floored at vapor pressure.
                        If .MaxVolume > 0 AndAlso NewGasVolume = .MaxVolumeFt3 Then
                            Jct_Pressure_Gas = PV_N / .MaxVolumeFt3 ^ .Polytropic
                        ElseIf .TankGeometry <> GasAccumulator.tankGeometryType.unspecified AndAlso NewGasVolume = .TankTotalVolumeFt3 Then
                            Jct_Pressure_Gas = PV_N / .TankTotalVolumeFt3 ^ .Polytropic
                        Else
                            Jct_Pressure_Gas = PV_N / .MinVolumeFt3 ^ .Polytropic
                        End If
                        If Jct_Pressure_Gas < GlobalDeclarations.JctObj(jct).VaporPressure Then
                            Jct_Pressure_Gas = GlobalDeclarations.JctObj(jct).VaporPressure
                        End If

                        ' Flow is zero at the limit, and junction pressure is rebuilt from gas
                        ' pressure plus the column at the new liquid height.
                        FlowRateNew = 0
                        If .TankGeometry = GasAccumulator.tankGeometryType.unspecified Then
                            Jct_Pressure_New = Jct_Pressure_Gas + Jct_rho * SolveMod.G * ElevChange * pCon
                        Else
                            SubmergedVolume = .TankTotalVolumeFt3 - NewGasVolume
                            Select Case .TankGeometry
                                Case GasAccumulator.tankGeometryType.vertical, GasAccumulator.tankGeometryType.horizontal
                                    NewLiquidHeight = .liquidHeightVsSubmergedVolume.GetInterpolatedValueSolverUnits(CSng(SubmergedVolume), 1, True, 0, False, False, False)
                                Case GasAccumulator.tankGeometryType.variableGeometry
                                    NewLiquidHeight = .TankVariableGeometryData.GetInterpolatedXValueFromY(SubmergedVolume, 1, SolveMod.AllowExtrapolation, 0, False)
                            End Select
                            Jct_Pressure_New = Jct_Pressure_Gas + Jct_rho * SolveMod.G * (NewLiquidHeight + ElevChange) * pCon
                        End If
                    End If
                End With
            End If
        End If

' Persists the step's results for the next call; the vapor path joins here directly.
SaveResults:
        Select Case GlobalDeclarations.JctObj(jct).JctType
            Case ENumJuncTypes.GasAccumulator
                With GlobalDeclarations.JctObj(jct).JGasAccumulator
                    .GasVolumeFt3 = NewGasVolume
                    .FlowRateOut = FlowRateNew
                    .PressureGas = Jct_Pressure_Gas
                    ' Liquid height is recomputed from the stored gas volume through the geometry
                    ' table and floored at zero.
                    If .TankGeometry <> GasAccumulator.tankGeometryType.unspecified Then
                        SubmergedVolume = .TankTotalVolumeFt3 - NewGasVolume
                        Select Case .TankGeometry
                            Case GasAccumulator.tankGeometryType.vertical, GasAccumulator.tankGeometryType.horizontal
                                NewLiquidHeight = .liquidHeightVsSubmergedVolume.GetInterpolatedValueSolverUnits(CSng(SubmergedVolume), 1, True, 0, False, False, False)
                            Case GasAccumulator.tankGeometryType.variableGeometry
                                NewLiquidHeight = .TankVariableGeometryData.GetInterpolatedXValueFromY(SubmergedVolume, 1, SolveMod.AllowExtrapolation, 0, False)
                        End Select
                        If NewLiquidHeight < 0 Then
                            .LiquidHeightFt = 0
                        Else
                            .LiquidHeightFt = NewLiquidHeight
                        End If
                    End If
                End With
            Case ENumJuncTypes.SurgeTank
                With GlobalDeclarations.JctObj(jct).JSurgeTank
                    ' A surge tank stores no gas volume, so its level moves by the gas volume
                    ' change divided by the area. For example, 0.5 more gas in area 2 lowers the
                    ' level by 0.25, and the gas volume is rebuilt from the level on the next
                    ' step.
                    If GlobalDeclarations.JctObj(jct).JSurgeTank.UseTankAccumulatedVolData = 0 Then
                        .LiquidHeightFt = .LiquidHeightFt - (NewGasVolume - OldGasVolume) / XsectionTank
                    Else
                        ' With the table, submerged volume is the volume at the tank top minus the
                        ' gas volume, and the table is inverted to find the height.
                        SubmergedVolume = .TankAccVolData.GetInterpolatedValueSolverUnits(TankLength, 1, SolveMod.AllowExtrapolation, 0, False, False, False) - NewGasVolume
                        NewLiquidHeight = GlobalDeclarations.JctObj(jct).JSurgeTank.TankAccVolData.GetInterpolatedXValueFromY(SubmergedVolume, 1, SolveMod.AllowExtrapolation, 0, False)
                        If NewLiquidHeight < 0 Then
                            .LiquidHeightFt = 0
                        Else
                            .LiquidHeightFt = NewLiquidHeight
                        End If
                    End If
                    .FlowRateOut = FlowRateNew
                    .PressureGas = Jct_Pressure_Gas
                End With
        End Select

        ' This value becomes Jct_Pressure_Old on the next call.
        GlobalDeclarations.JctObj(jct).TransientJctPressure = Jct_Pressure_New

    End Sub

#End Region

End Module

' Prepares each junction for the solver by walking junctions 1 to MaxJctIndex and turning user
' inputs into solver-unit values, chosen by the junction's type code. The results are stored on
' the junction objects or in the shared arrays Temperature_InFlowPipe, P_Exit and JctConstant.
' Known flows become signed FlowJct values, setpoints and back pressures become absolute or
' differential pressures, and pump curves become JctConstant coefficients. Inflow and exit
' temperatures seed the output temperatures. SpecialJctsInModel is cleared at the start and raised
' by junction types that need special handling. After each type branch, the junction's ModelStatus
' can still force its flow to zero, so that check must stay last in the loop.
Partial Module SolveMod

    ''' <summary>
    ''' The optional ByRef flags only gate steps. InitializeOK lets control valves reset their
    ''' override state and lets pressure-control pumps clear IsPumpControlling.
    ''' SetPressureTemperature lets tanks, assigned-pressure junctions, exit-type valves and
    ''' orifices, and sprays seed their output temperatures; branch and assigned-flow temperatures
    ''' are set whenever heat transfer is modeled. All results go into junction fields and
    ''' module-level arrays, not a return value.
    ''' </summary>
    Private Sub SetJctSpecificData(Optional ByRef InitializeOK As Boolean = True, Optional ByRef ResetConcentration As Boolean = False, Optional ByRef SetPressureTemperature As Boolean = True)

        Dim J As Integer
        ' PZ holds the ambient pressure at a junction's elevation and is shared by several
        ' junction types; each branch that reads it computes it first for the current junction.
        Dim PZ As Single
        ' PElev and PRemote hold the elevation of the remote sensing point and the ambient
        ' pressure there, used only by balanced gauge relief valves with remote sensing.
        Dim PElev As Single
        Dim PRemote As Single
        ' A DataIndex of zero or less means no raw data set matched the file name, and the array
        ' setup for it is skipped.
        Dim DataIndex As Integer

        ' Cleared on every call so the flag reflects only this pass. It is set back to True by
        ' pumps with an integral check valve or PumpCategory 4, by pressure-control pumps whose
        ' ControlIfExceeded reaches FlowBackward, by every control valve and relief valve, and by
        ' special junctions with LocalInternalHead.
        SpecialJctsInModel = False
        Call SetJctLossData(0, True, False)
        For J = 1 To GlobalDeclarations.MaxJctIndex
            ' Every junction starts at zero flow. Types that never assign FlowJct therefore carry
            ' no flow over from an earlier call: tanks, assigned pressure junctions, pumps of
            ' types 3 to 6, valves, orifices and sprays.
            JctObj(J).FlowJct = 0
            Select Case JctObj(J).JctType
                ' Branch: the boundary flow already held in solver units is copied into FlowJct.
                ' The inflow temperature is set only when that flow is non-zero and heat transfer
                ' is modeled.
                Case 1 'Branch
                    JctObj(J).FlowJct = JctObj(J).JBranch.BoundaryFlowSolver
                    If IsHeatTransferModeled() = True And JctObj(J).FlowJct <> 0 Then
                        Temperature_InFlowPipe(J) = ConvertTemperature(JctObj(J).JBranch.BoundaryTemperature, JctObj(J).JBranch.BoundaryTemperatureUnits, "")
                        Temperature_InFlowPipe(J) = TemperatureLimit(Temperature_InFlowPipe(J))
                    End If

                Case 2 'Tank
                    With JctObj(J).JTank
                        ' Tank density choice: with non-variable properties or constant density,
                        ' the tank takes the density of pipe 1. Otherwise its own density is
                        ' converted to lbm/ft3, and when its units are missing a density of 1 is
                        ' used.
                        If (SystemData.VariableProperties = False) Or (SystemData.ConstantDensity = True) Then
                            .TankDensity = PipeObj(1).rho
                        ElseIf UnitsExist(.DensityUnits) Then
                            .TankDensity = .Density * Convert_To_lbm_ft3(.DensityUnits)
                        Else
                            .TankDensity = 1
                        End If
                        ' Runs after TankDensity is assigned above, so the depth update sees the
                        ' density chosen in this pass.
                        Call .UpdatePipeDepthData(False)
                        If .UpdateDensityWithTemperature = True Then
                            Call Solver3.UpdateTankDensities(0, True) 'Use input data as flags are not set yet.
                        End If
                        If IsHeatTransferModeled() And SetPressureTemperature = True Then
                            ' Only tanks with known initial conditions get a seeded temperature,
                            ' and for them static and stagnation start equal.
                            If JctObj(J).JTank.KnownInitialConditions = True Then
                                JctObj(J).OutputTemperatureStag = ConvertTemperature(.Temperature, .TemperatureUnits, "")
                                JctObj(J).OutputTemperatureStag = TemperatureLimit(JctObj(J).OutputTemperatureStag)
                                JctObj(J).OutputTemperatureStatic = JctObj(J).OutputTemperatureStag
                            End If
                        End If
                    End With
                Case 3 'Assigned flow
                    With JctObj(J).JFlowKnown
                        ' Assigned flow takes FlowSolver only when flow units exist, otherwise
                        ' zero. InFlow keeps the value positive and may seed the inflow
                        ' temperature.
                        If UnitsExist(.FlowUnits) Then
                            JctObj(J).FlowJct = .FlowSolver
                            Select Case .Position
                                Case JunctionCommon.JunctionFlowPositionEnum.InFlow
                                    If IsHeatTransferModeled() Then
                                        Temperature_InFlowPipe(J) = TemperatureLimit(.TemperatureSolver)
                                        JctObj(J).OutputTemperatureStag = Temperature_InFlowPipe(J)
                                        JctObj(J).OutputTemperatureStatic = JctObj(J).OutputTemperatureStag
                                    End If

                                Case JunctionCommon.JunctionFlowPositionEnum.OutFlow
                                    ' Outflow is stored as negative junction flow, so a FlowSolver
                                    ' of 5 becomes FlowJct = -5, while InFlow keeps +5.
                                    JctObj(J).FlowJct = -JctObj(J).FlowJct

                            End Select
                        Else
                            JctObj(J).FlowJct = 0
                        End If
                        ' The elevation type treats ReferencePressure as a head. For 100 ft at a
                        ' junction 20 ft high, ReferencePressurePSIA is the HToP factor times 80
                        ' ft plus the ambient pressure at 20 ft. The absolute type converts
                        ' directly, and a zero UseReferencePressure stores 0.
                        If .UseReferencePressure <> 0 Then
                            Select Case .ReferencePressureType
                                Case JunctionCommon.PeValueTypeEnum.PeValueTypeElevation
                                    PZ = GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, JctObj(J).JctElevation(1), 0)
                                    .ReferencePressurePSIA = HToP(JctObj(J).PipeIndex(1), G, True, False) * (Convert_To_Feet(.ReferencePressureUnits) * .ReferencePressure - JctObj(J).JctElevation(1)) + PZ

                                Case JunctionCommon.PeValueTypeEnum.PeValueTypeAbsolute
                                    .ReferencePressurePSIA = ConvertPressure(.ReferencePressure, .ReferencePressureUnits, "", -1)
                            End Select
                        Else
                            .ReferencePressurePSIA = 0
                        End If
                    End With

                Case 4 'Assigned pressure
                    With JctObj(J).JPresKnown
                        ' Assigned-pressure junctions only seed temperatures here; no pressure is
                        ' converted for them in this routine.
                        If IsHeatTransferModeled() And SetPressureTemperature = True Then
                            Temperature_InFlowPipe(J) = TemperatureLimit(.TemperatureSolver)
                            JctObj(J).OutputTemperatureStag = Temperature_InFlowPipe(J)
                            JctObj(J).OutputTemperatureStag = TemperatureLimit(JctObj(J).OutputTemperatureStag)
                            JctObj(J).OutputTemperatureStatic = JctObj(J).OutputTemperatureStag
                        End If
                    End With
                Case 17 'Pump
                    With JctObj(J).JPump
                        If .IntegralCheckValve Then SpecialJctsInModel = True
                        If JctObj(J).JPump.PumpCategory = 4 Then SpecialJctsInModel = True
                        ' Slurry derating: method 3 takes the user-supplied CQ, CH and CE factors.
                        ' Every other method sets all three to 1, leaving the curve unscaled.
                        If .SlurryDerateMethod = 3 Then
                            .PumpCQ = .UserPumpCQ
                            .PumpCH = .UserPumpCH
                            .PumpCE = .UserPumpCE
                        Else
                            .PumpCQ = 1
                            .PumpCH = 1
                            .PumpCE = 1
                        End If
                        If JctIsControlOrFlowPump(J, False) Then
                            Call .UpdateDensityDependentValues()
                        End If

                        ' PumpCH_Flow is set only when ViscosityCorrection is -1, the
                        ' max-efficiency flow has units and MaxEfficiencyType is positive. It is
                        ' then that flow converted through CFS and divided by a fixed constant; in
                        ' every other case -1 is stored.
                        If .ViscosityCorrection = -1 And UnitsExist(.MaxEfficiencyFlowUnits) And .MaxEfficiencyType > 0 Then
                            .PumpCH_Flow = (.MaxEfficiencyFlow * Convert_To_CFS(.MaxEfficiencyFlowUnits)) / 0.0022280100000000003
                        Else
                            .PumpCH_Flow = -1
                        End If

                        ' Both submerged solver values are zeroed first, so non-submerged pumps
                        ' always carry 0 for them.
                        .SubmergedPressureSolver = 0
                        .SubmergedTemperatureSolver = 0
                        If .SubmergedPump Then
                            ' For surface conditions, the surface pressure is converted to solver
                            ' units and the head of SubmergedPumpDepth is added through the HToP
                            ' factor. The sum is converted back to the pump's pressure units
                            ' before ConvertExitValueToPressure turns it into the solver pressure.
                            ' Other surface types pass the input pressure straight through.
                            If .SubmergedPumpSurfaceType = SubmergedPumpSurfaceTypeEnum.SurfaceConditions Then
                                Dim PVapor As Single
                                PVapor = ConvertPressure(.SubmergedPumpPressure, .SubmergedPumpPressureUnits, "", -1)
                                Dim PropertyVapor As Single
                                PropertyVapor = HToP(JctObj(J).PipeIndex(1), G, True, False)
                                Dim PMin As Single
                                PMin = ConvertPressure(PVapor + PropertyVapor * (Convert_To_Feet(.SubmergedPumpDepthUnits) * .SubmergedPumpDepth), "", .SubmergedPumpPressureUnits, -1)
                                .SubmergedPressureSolver = ConvertExitValueToPressure(J, .SubmergedPumpSurfaceType, PMin, .SubmergedPumpPressureUnits, 1)

                            Else
                                .SubmergedPressureSolver = ConvertExitValueToPressure(J, .SubmergedPumpSurfaceType, .SubmergedPumpPressure, .SubmergedPumpPressureUnits, 1)

                            End If

                            ' The submerged temperature is always stored in deg. R. It is the
                            ' pump's own temperature under heat transfer, else the system
                            ' temperature when its units exist and project fluid 1 has
                            ' IndependentVariableType 0, else a fixed 530.
                            If IsHeatTransferModeled() Then
                                .SubmergedTemperatureSolver = ConvertTemperature(.SubmergedPumpTemperature, .SubmergedPumpTemperatureUnits, "deg. R")
                            Else
                                If UnitsExist(SystemData.TemperatureUnits) AndAlso SystemData.NumberOfProjectFluids > 0 AndAlso SystemData.ProjectFluid(1).IndependentVariableType = 0 Then
                                    .SubmergedTemperatureSolver = ConvertTemperature(SystemData.Temperature, SystemData.TemperatureUnits, "deg. R")
                                Else
                                    .SubmergedTemperatureSolver = 530
                                End If
                            End If
                        End If

                        ' Types 1 and 2 fix FlowJct to the design flow, either volumetric through
                        ' pipe density and CFS or mass through lbm/s. That flow is scaled by
                        ' NumberParallelPumps and SlurryFlowMultiplier; for example, 2 parallel
                        ' pumps at a design flow of 10 with a conversion factor of 1 and a
                        ' multiplier of 1 give FlowJct = 20. Types 3 to 6 fill only JctConstant(J,
                        ' 0), multiplied by NumberSeriesPumps.
                        If .PumpType = 1 And UnitsExist(.DesignFlowHeadUnits) Then
                            JctObj(J).FlowJct = .DesignFlowHead * (PipeObj(JctObj(J).PipeIndex(1)).rho * Convert_To_CFS(.DesignFlowHeadUnits)) * .NumberParallelPumps
                            JctObj(J).FlowJct = JctObj(J).FlowJct * .SlurryFlowMultiplier
                        ElseIf .PumpType = 2 And UnitsExist(.DesignFlowHeadUnits) Then
                            JctObj(J).FlowJct = .DesignFlowHead * Convert_To_lbm_s(.DesignFlowHeadUnits, -1, J) * .NumberParallelPumps
                            JctObj(J).FlowJct = JctObj(J).FlowJct * .SlurryFlowMultiplier
                        ElseIf .PumpType = 3 And UnitsExist(.DesignFlowHeadUnits) Then
                            ' The head in feet is turned into a pressure through HToP, called with
                            ' a literal constant where other calls pass G.
                            JctConstant(J, 0) = HToP(JctObj(J).PipeIndex(1), 32.17404F, True, False) * Convert_To_Feet(.DesignFlowHeadUnits) * .DesignFlowHead * .NumberSeriesPumps
                        ElseIf .PumpType = 4 And UnitsExist(.DesignFlowHeadUnits) Then
                            JctConstant(J, 0) = Convert_To_psid(.DesignFlowHeadUnits) * .DesignFlowHead * .NumberSeriesPumps
                        ElseIf .PumpType = 5 OrElse .PumpType = 6 Then
                            JctConstant(J, 0) = .DesignFlowHead * .NumberSeriesPumps
                        Else
                            ' Curve-based pumps are set up only when both pressure and flow units
                            ' exist; without them the control checks below are skipped as well.
                            If UnitsExist(.PressureUnits) And UnitsExist(.FlowUnits) Then
                                If .PumpConfig(.CurrentConfig).CurveFitType = PumpCurveTypeEnum.ManufacturersCurves Then
                                    ' Category 5 sets up compressor map arrays for every
                                    ' configuration from 1 to NumConfigs, each from its own raw
                                    ' data file. Other categories set up only the current
                                    ' configuration's data set.
                                    If .PumpCategory = 5 Then
                                        'Multiple files
                                        For j2 As Integer = 1 To JctObj(J).JPump.NumConfigs
                                            DataIndex = ComponentData.RawDataManager.GetDataSetIndex(JctObj(J).JPump.PumpConfig(j2).RawDataFileName)
                                            If DataIndex > 0 Then
                                                ComponentData.RawDataManager(DataIndex).SetupCompressorMapArraysInSolverUnits(.PumpConfig(j2).CompressorMapType, .RefInletPressureUnits, .RefInletTemperatureUnits)
                                            End If
                                        Next j2
                                    Else
                                        DataIndex = ComponentData.RawDataManager.GetDataSetIndex(.PumpConfig(.CurrentConfig).RawDataFileName)
                                        If DataIndex > 0 Then
                                            ComponentData.RawDataManager(DataIndex).SetupArraysInSolverUnits(-1, -1, -1, False, -1)
                                        End If

                                    End If
                                Else
                                    ' Each polynomial coefficient i from 0 to 4 is converted to
                                    ' solver units and divided by (flow scale times parallel
                                    ' count)^i. It is then multiplied by Speed^(2-i) and by the
                                    ' series count. With Speed 0.9 the speed factors are 0.81,
                                    ' 0.9, 1, about 1.11 and about 1.23 for i = 0 to 4, so only
                                    ' coefficient 2 is unaffected by speed.
                                    For i2 As Integer = 0 To 4
                                        ' PressureType 0 reads the curve as head through HToP, and
                                        ' 1 reads it as pressure through ConvertPressure. FlowType
                                        ' 0 scales flow by pipe density and CFS, and 1 by lbm/s.
                                        ' Any other value leaves JctConstant(J, i2) at its prior
                                        ' value before the series multiplication.
                                        Select Case .PressureType
                                            Case 0
                                                Select Case .FlowType
                                                    Case 0
                                                        JctConstant(J, i2) = HToP(JctObj(J).PipeIndex(1), 32.17404F, True, False) * Convert_To_Feet(.PressureUnits) * .PumpConfig(.CurrentConfig).CurveFitConstant(i2) / ((PipeObj(JctObj(J).PipeIndex(1)).rho * Convert_To_CFS(.FlowUnits) * .NumberParallelPumps) ^ i2) * (.Speed ^ (2 - i2))
                                                    Case 1
                                                        JctConstant(J, i2) = HToP(JctObj(J).PipeIndex(1), 32.17404F, True, False) * Convert_To_Feet(.PressureUnits) * .PumpConfig(.CurrentConfig).CurveFitConstant(i2) / ((.NumberParallelPumps * Convert_To_lbm_s(.FlowUnits, -1, -1)) ^ i2) * (.Speed ^ (2 - i2))
                                                End Select
                                            Case 1
                                                Select Case .FlowType
                                                    Case 0
                                                        JctConstant(J, i2) = ConvertPressure(.PumpConfig(.CurrentConfig).CurveFitConstant(i2), .PressureUnits, "", -1) / ((.NumberParallelPumps * PipeObj(JctObj(J).PipeIndex(1)).rho * Convert_To_CFS(.FlowUnits)) ^ i2) * (.Speed ^ (2 - i2))
                                                    Case 1
                                                        JctConstant(J, i2) = ConvertPressure(.PumpConfig(.CurrentConfig).CurveFitConstant(i2), .PressureUnits, "", -1) / ((.NumberParallelPumps * Convert_To_lbm_s(.FlowUnits, -1, -1)) ^ i2) * (.Speed ^ (2 - i2))
                                                End Select
                                        End Select
                                        JctConstant(J, i2) = JctConstant(J, i2) * .NumberSeriesPumps

                                    Next i2
                                    ' Runs only after all five JctConstant entries for junction J
                                    ' are filled.
                                    .PumpConfig(.CurrentConfig).SetupConstantsSolverUnits(J)

                                End If
                                ' Pressure-control pumps whose ControlIfExceeded is FlowBackward
                                ' or higher mark the model special and, with InitializeOK, start
                                ' out not controlling. Flow-control pumps instead fix FlowJct to
                                ' PumpControlFlow times SlurryFlowMultiplier.
                                If .IsControlDischargePressurePump Or .IsControlSuctionPressurePump Then
                                    If .ControlIfExceeded >= JunctionCommon.FlowDirectionEnum.FlowBackward Then
                                        SpecialJctsInModel = True
                                        If InitializeOK Then .IsPumpControlling = False
                                    End If
                                ElseIf .IsControlFlowPump Then
                                    JctObj(J).FlowJct = .PumpControlFlow
                                    JctObj(J).FlowJct = JctObj(J).FlowJct * .SlurryFlowMultiplier
                                End If
                            End If
                        End If

                    End With
                Case 8 'Valve
                    With JctObj(J).JValve
                        ' Only valves that Is_Exit_Type reports as exits take their back
                        ' temperature as the seeded output temperature, with static equal to
                        ' stagnation.
                        If IsHeatTransferModeled() = True And Is_Exit_Type(J) = True And SetPressureTemperature = True Then
                            JctObj(J).OutputTemperatureStag = ConvertTemperature(.BackTemperature, .BackTemperatureUnits, "")
                            JctObj(J).OutputTemperatureStag = TemperatureLimit(JctObj(J).OutputTemperatureStag)
                            JctObj(J).OutputTemperatureStatic = JctObj(J).OutputTemperatureStag
                        End If
                    End With
                Case 9 'Control valve
                    With JctObj(J).JControlValve
                        ' With InitializeOK, the override state is reset to its steady value
                        ' before the override data is set up. The override check at the end of
                        ' this case then sees that reset state.
                        SpecialJctsInModel = True
                        If InitializeOK Then
                            .OverrideState = .OverrideAtSteady
                            .SetupOverrideData()
                        End If
                        'Velocity control valves are set up like control valves.
                        Select Case .ValveType
                            ' Control and velocity valves store a setpoint PrSet and no flow.
                            ' Pressure control treats ControlValue as a head: 50 ft at a 10 ft
                            ' junction gives the HToP factor times 40 ft plus the ambient pressure
                            ' at 10 ft. Other control types convert ControlValue as a pressure,
                            ' and missing units give PrSet 0.
                            Case ControlValve.ValveTypeEnum.Control, ControlValve.ValveTypeEnum.Velocity
                                If UnitsExist(.ControlUnits) Then
                                    If .ControlType = ComponentOutput.Control.Pressure Then
                                        PZ = GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, JctObj(J).JctElevation(1), 0)
                                        .PrSet = HToP(JctObj(J).PipeIndex(1), G, True, False) * (Convert_To_Feet(.ControlUnits) * .ControlValue - JctObj(J).JctElevation(1)) + PZ
                                    Else
                                        .PrSet = ConvertPressure(.ControlValue, .ControlUnits, "", -1)
                                    End If

                                Else
                                    .PrSet = 0
                                End If
                                JctObj(J).FlowJct = 0
                            ' Flow regulators fix FlowJct. With ControlType Pressure the value
                            ' goes through CFS and AvgRhoAtJct; otherwise it goes through lbm/s.
                            ' Missing units or a closed valve give 0.
                            Case ControlValve.ValveTypeEnum.FlowRegulator

                                If UnitsExist(.ControlUnits) Then
                                    If .ControlType = ComponentOutput.Control.Pressure Then
                                        JctObj(J).FlowJct = AvgRhoAtJct(J) * .ControlValue * Convert_To_CFS(.ControlUnits)
                                    Else
                                        JctObj(J).FlowJct = .ControlValue * Convert_To_lbm_s(.ControlUnits, -1, J)
                                    End If
                                Else
                                    JctObj(J).FlowJct = 0
                                End If

                                If .ValveState = ControlValve.ValveStateEnum.Closed Then
                                    JctObj(J).FlowJct = 0
                                End If

                            Case ControlValve.ValveTypeEnum.PressureRegulator
                                JctObj(J).FlowJct = 0

                        End Select

                        ' An active high-flow override replaces whatever flow the valve type set
                        ' with OverrideControlSolver, so this check must follow the type switch.
                        If .OverrideState = GlobalDeclarations.cvoverrideStateEnum.cvoverrideStateOverrideActive Then
                            If .OverrideFunction = GlobalDeclarations.cvoverrideFunctionEnum.cvoverrideFunctionHighFlow Then
                                JctObj(J).FlowJct = .OverrideControlSolver
                            End If
                        End If
                    End With
                Case 10 'Special
                    If JctObj(J).SpecialCondition = JunctionCommon.SpecialConditionEnum.LocalInternalHead Then
                        SpecialJctsInModel = True
                    End If
                Case 12 'Orifice
                    With JctObj(J).JOrifice
                        ' The stagnation temperature is seeded here; the static value starts
                        ' equal to stagnation.
                        If IsHeatTransferModeled() = True And Is_Exit_Type(J) = True And SetPressureTemperature = True Then
                            JctObj(J).OutputTemperatureStag = ConvertTemperature(.BackTemperature, .BackTemperatureUnits, "")
                            JctObj(J).OutputTemperatureStag = TemperatureLimit(JctObj(J).OutputTemperatureStag)
                            JctObj(J).OutputTemperatureStatic = JctObj(J).OutputTemperatureStag
                        End If
                    End With

                Case 16 'Spray
                    With JctObj(J).JSpray
                        ' The spray exit pressure goes to the shared P_Exit array, or 0 when units
                        ' are missing. Temperatures are seeded for every spray when heat transfer
                        ' and SetPressureTemperature allow, not only for exit types.
                        If UnitsExist(.ExitPressureUnits) Then
                            P_Exit(J) = ConvertExitValueToPressure(J, .ExitPressureType, .ExitPressure, .ExitPressureUnits, 2)
                        Else
                            P_Exit(J) = 0
                        End If
                        If IsHeatTransferModeled() = True And SetPressureTemperature = True Then

                            JctObj(J).OutputTemperatureStag = ConvertTemperature(.ExitTemperature, .ExitTemperatureUnits, "")
                            JctObj(J).OutputTemperatureStag = TemperatureLimit(JctObj(J).OutputTemperatureStag)
                            JctObj(J).OutputTemperatureStatic = JctObj(J).OutputTemperatureStag
                        End If

                    End With
                Case 21 'Relief valve
                    With JctObj(J).JReliefValve
                        ' Setpoints are recomputed only when the units for the active sensing mode
                        ' exist. All seven pressures are then zeroed first, so only those the
                        ' chosen case computes are non-zero; otherwise the earlier values stay.
                        SpecialJctsInModel = True
                        If (Not .UseRemoteSensing And UnitsExist(.CrackPressureUnits)) Or (.UseRemoteSensing And UnitsExist(.RemoteSetpointHighUnits)) Then
                            .PrCrack = 0
                            .PrCrackLow = 0
                            .PrCrackDiff = 0
                            .PrBlowdown = 0
                            .PrBlowdownDiff = 0
                            .PrOverpressure = 0
                            .PrOverpressureDiff = 0
                            Select Case .CrackPressureType
                                Case ReliefValve.CrackPressureTypeEnum.CrackPressureTypeGauge
                                    ' Gauge and balanced: each setpoint becomes an absolute
                                    ' pressure, the HToP factor times (setpoint in ft minus
                                    ' elevation) plus ambient at that elevation. Remote sensing
                                    ' uses the remote pipe's elevation at RemoteLocationType and
                                    ' the ambient there, and sets PrCrackLow only with surge
                                    ' anticipation. Blowdown and overpressure always use the
                                    ' valve's own elevation.
                                    If .Balanced Then
                                        PZ = GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, JctObj(J).JctElevation(1), 0)
                                        If .UseRemoteSensing = True Then
                                            PElev = PipeObj(PipeIndexFromTag(.RemotePipeNumber)).PipeElevationFeet(.RemoteLocationType)
                                            PRemote = GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, PElev, 0)
                                            .PrCrack = HToP(PipeIndexFromTag(.RemotePipeNumber), G, True, False) * (Convert_To_Feet(.RemoteSetpointHighUnits) * .RemoteSetpointHigh - PElev) + PRemote
                                            If .UseSurgeAnticipation = True Then
                                                .PrCrackLow = HToP(PipeIndexFromTag(.RemotePipeNumber), G, True, False) * (Convert_To_Feet(.RemoteSetpointLowUnits) * .RemoteSetpointLow - PElev) + PRemote
                                            Else
                                                .PrCrackLow = 0
                                            End If


                                        Else
                                            .PrCrack = HToP(JctObj(J).PipeIndex(1), G, True, False) * (Convert_To_Feet(.CrackPressureUnits) * .CrackPressure - JctObj(J).JctElevation(1)) + PZ
                                        End If


                                        .PrBlowdown = HToP(JctObj(J).PipeIndex(1), G, True, False) * (Convert_To_Feet(.BlowdownPressureUnits) * .BlowdownPressure - JctObj(J).JctElevation(1)) + PZ

                                        If UnitsExist(.OverPressureUnits) Then
                                            .PrOverpressure = HToP(JctObj(J).PipeIndex(1), G, True, False) * (Convert_To_Feet(.OverPressureUnits) * .OverPressure - JctObj(J).JctElevation(1)) + PZ
                                        End If
                                    Else
                                        ' Gauge and unbalanced: setpoints become differential
                                        ' pressures, head times the HToP factor with no elevation
                                        ' or ambient term, stored only in the Diff fields.
                                        .PrCrackDiff = HToP(JctObj(J).PipeIndex(1), G, True, False) * .CrackPressure * Convert_To_Feet(.CrackPressureUnits)
                                        .PrBlowdownDiff = HToP(JctObj(J).PipeIndex(1), G, True, False) * .BlowdownPressure * Convert_To_Feet(.BlowdownPressureUnits)
                                        If UnitsExist(.OverPressureUnits) Then .PrOverpressureDiff = HToP(JctObj(J).PipeIndex(1), G, True, False) * .OverPressure * Convert_To_Feet(.OverPressureUnits)
                                    End If
                                ' Absolute type: balanced valves convert setpoints to psia, while
                                ' unbalanced ones fill the psid Diff fields. Blowdown and
                                ' overpressure are set only when their own units exist.
                                Case ReliefValve.CrackPressureTypeEnum.CrackPressureTypeAbsolute
                                    PZ = GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, JctObj(J).JctElevation(1), 0)
                                    If .Balanced Then
                                        If .UseRemoteSensing = True Then
                                            .PrCrack = ConvertPressure(.RemoteSetpointHigh, .RemoteSetpointHighUnits, "psia", -1)
                                            If .UseSurgeAnticipation = True Then
                                                .PrCrackLow = ConvertPressure(.RemoteSetpointLow, .RemoteSetpointLowUnits, "psia", -1)
                                            Else
                                                .PrCrackLow = 0
                                            End If

                                        Else
                                            .PrCrack = ConvertPressure(.CrackPressure, .CrackPressureUnits, "psia", -1)
                                        End If
                                        If UnitsExist(.BlowdownPressureUnits) Then .PrBlowdown = ConvertPressure(.BlowdownPressure, .BlowdownPressureUnits, "psia", -1)
                                        If UnitsExist(.OverPressureUnits) Then .PrOverpressure = ConvertPressure(.OverPressure, .OverPressureUnits, "psia", -1)
                                    Else
                                        .PrCrackDiff = ConvertPressure(.CrackPressure, .CrackPressureUnits, "psid", -1)
                                        If UnitsExist(.BlowdownPressureUnits) Then .PrBlowdownDiff = ConvertPressure(.BlowdownPressure, .BlowdownPressureUnits, "psid", -1)
                                        If UnitsExist(.OverPressureUnits) Then .PrOverpressureDiff = ConvertPressure(.OverPressure, .OverPressureUnits, "psid", -1)
                                    End If
                            End Select
                        End If

                        ' Back pressure lands in P_Exit: the gauge type converts it as a head
                        ' above the junction elevation plus ambient, and the absolute type
                        ' converts it directly. Bulkhead-control valves also copy it to
                        ' OutputPressureStag when SpecialConditionSolver is 2 or the valve is
                        ' BackPressureIndependent.
                        If UnitsExist(.BackPressureUnits) Then
                            Select Case .CrackPressureType
                                Case ReliefValve.CrackPressureTypeEnum.CrackPressureTypeGauge

                                    PZ = GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, JctObj(J).JctElevation(1), 0)
                                    P_Exit(J) = HToP(JctObj(J).PipeIndex(1), G, True, False) * (Convert_To_Feet(.BackPressureUnits) * .BackPressure - JctObj(J).JctElevation(1)) + PZ

                                Case ReliefValve.CrackPressureTypeEnum.CrackPressureTypeAbsolute
                                    P_Exit(J) = ConvertPressure(.BackPressure, .BackPressureUnits, "", -1)

                            End Select

                            If .ValveType = ReliefValve.ValveTypeEnum.BulkeheadControl Then
                                If JctObj(J).SpecialConditionSolver = 2 Or .ValveState = ReliefValve.ValveStateEnum.BackPressureIndependent Then
                                    JctObj(J).OutputPressureStag = P_Exit(J)
                                End If
                            End If
                        End If
                    End With
                Case 22 'Gas accumulator

                    JctObj(J).JGasAccumulator.setKnownSteadyStatePressure(J)

                Case 24 'Surge tank
                    With JctObj(J).JSurgeTank
                        Dim ZPSV0 As Single
                        ' The reference pressure is used when UseReferencePressure is positive,
                        ' except for a one-way tank whose check valve starts open. The head of
                        ' ReferenceLiquidHeight, plus ElevChange when a connector pipe exists, is
                        ' added to SurfacePressure; 10 ft plus 5 ft gives the HToP factor times 15
                        ' ft plus the surface pressure.
                        If ((.UseReferencePressure > 0) And Not (.OneWaySurgeTank And .InitialCheckValveState = SurgeTank.CheckValveStateEnum.Open)) Then
                            ZPSV0 = Convert_To_Feet(.ReferenceLiquidHeightUnits) * .ReferenceLiquidHeight
                            If .ConnectorPipe <> 0 Then
                                ZPSV0 = ZPSV0 + Convert_To_Feet(.ElevChangeUnits) * .ElevChange
                            End If
                            .ReferencePressurePSIA = HToP(JctObj(J).PipeIndex(1), G, True, False) * ZPSV0 + ConvertPressure(.SurfacePressure, .SurfacePressureUnits, "", -1)

                        Else
                            .ReferencePressurePSIA = 0
                        End If
                    End With
                Case 28 'Weir
                    With JctObj(J).JWeir
                        .TankDensity = PipeObj(1).rho 'use pipe one since this is a flow based fluid property that is constant along line
                        ' Both liquid elevations are set in feet before UpdatePipeDepthData runs.
                        ' The upstream one comes from the notch, and the downstream one from the
                        ' junction's second elevation.
                        .LiquidUpElevationFt = .NotchElevation * Convert_To_Feet(.NotchElevationUnits)
                        .LiquidDownElevationFt = JctObj(J).JctElevation(2) * Convert_To_Feet(JctObj(J).ElevationUnits)
                        Call .UpdatePipeDepthData()
                    End With
                Case Else

            End Select
            ' Runs after the type switch for every junction, so a closed or minor-loss junction
            ' ends with zero flow whatever its type set, including pump design flows and override
            ' flows.
            Select Case JctObj(J).ModelStatus
                Case JunctionCommon.ModelStatusEnum.JunctionClosed
                    JctObj(J).FlowJct = 0
                Case JunctionCommon.ModelStatusEnum.MinorLoss, JunctionCommon.ModelStatusEnum.MinorLossWithElevChange
                    JctObj(J).FlowJct = 0
            End Select

        Next J


    End Sub


End Module

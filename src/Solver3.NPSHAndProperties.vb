Option Strict Off
Option Explicit On

Imports System.Math
Partial Module Solver3
    ''' <summary>
    ''' Returns an empty string when the junction suits the event, and a user message otherwise.
    ''' Events not listed here, and the pressure-difference and multi-condition events, accept any
    ''' junction.
    ''' </summary>
    Function CheckTargetedJunctionOfEvent(ByVal LocalEvent As eventEnum, ByVal JunctionIndex As Integer) As String
        With JctObj(JunctionIndex)
            Select Case LocalEvent
                Case eventEnum.eventPumpSpeed
                    If .JctType = ComponentClass.compType.CompPump Then
                        Return ""
                    Else
                        Return "This event requires Junction " & .Number & " to be a Pump."
                    End If
                Case eventEnum.eventCheckValve
                    If .JctType = ComponentClass.compType.CompCheckValve Then
                        Return ""
                    Else
                        Return "This event requires Junction " & .Number & " to be a Check Valve."
                    End If
                Case eventEnum.eventReliefValve
                    If .JctType = ComponentClass.compType.CompReliefValve Then
                        Return ""
                    Else
                        Return "This event requires Junction " & .Number & " to be a Relief Valve."
                    End If
                Case eventEnum.eventControlValve
                    If .JctType = ComponentClass.compType.CompControlValve Then
                        Return ""
                    Else
                        Return "This event requires Junction " & .Number & " to be a Control Valve."
                    End If
                Case eventEnum.eventJctDiffPress, eventEnum.eventJctDiffStagPress, eventEnum.eventJctDiffHGL, eventEnum.eventJctDiffEGL
                    Return ""
                Case eventEnum.eventSprayOutflow
                    If .JctType = ComponentClass.compType.CompSprayDischarge Then
                        Return ""
                    Else
                        Return "This event requires Junction " & .Number & " to be a Spray Discharge."
                    End If
                Case eventEnum.eventReservoirGradeline, eventEnum.eventReservoirSurfacePressure
                    If .JctType = ComponentClass.compType.CompReservoir Then
                        Return ""
                    Else
                        Return "This event requires Junction " & .Number & " to be a Reservoir."
                    End If
                Case eventEnum.eventReservoirLiquidHeight
                    If .JctType = ComponentClass.compType.CompReservoir Then
                        ' An infinite reservoir is rejected for height and volume events even
                        ' though it is a reservoir.
                        If .JTank.TankType = reservoir.tankTypeEnum.tankInfinite Then
                            Return "This event checks liquid height. However, Junction " & .Number & " is an Infinite Reservior, which does not provide liquid height."
                        End If
                        Return ""
                    Else
                        Return "This event requires Junction " & .Number & " to be a Reservoir."
                    End If
                Case eventEnum.eventReservoirLiquidVolume
                    If .JctType = ComponentClass.compType.CompReservoir Then
                        If .JTank.TankType = reservoir.tankTypeEnum.tankInfinite Then
                            Return "This event checks liquid volume. However, Junction " & .Number & " is an Infinite Reservior, which does not provide liquid volume."
                        End If
                        Return ""
                    Else
                        Return "This event requires Junction " & .Number & " to be a Reservoir."
                    End If
                Case eventEnum.eventSurgeTankGradeline, eventEnum.eventSurgeTankLiquidHeight
                    If .JctType = ComponentClass.compType.CompSurgeTank Then
                        Return ""
                    Else
                        Return "This event requires Junction " & .Number & " to be a Surge Tank."
                    End If
                Case eventEnum.eventGasAccumulatorLiquidHeight
                    If .JctType = ComponentClass.compType.CompGasAccumulator Then
                        ' Gas accumulator height events need a specified tank geometry.
                        If .JGasAccumulator.TankGeometry = GasAccumulator.tankGeometryType.unspecified Then
                            Return "This event checks liquid height. However, Junction " & .Number & " cannot calculate liquid height without a specified tank geometry."
                        End If
                        Return ""
                    Else
                        Return "This event requires Junction " & .Number & " to be a Gas Accumulator."
                    End If
                Case eventEnum.eventValvePercentOpen
                    Select Case .JctType
                        Case componentClass.compType.compValve
                            ' Percent-open events need at least one percent-open data point on the
                            ' valve.
                            If .JValve.OpenPctInfo.NumDataPoints = 0 Then
                                Return "This event checks valve percent open data. However, Junction " & .Number & " does not have percent open data."
                            End If
                            Return ""
                        Case componentClass.compType.compControlValve
                            If .JControlValve.OpenPctInfo.NumDataPoints = 0 Then
                                Return "This event checks valve percent open data. However, Junction " & .Number & " does not have percent open data."
                            End If
                            Return ""
                        Case Else
                            Return "This event requires Junction " & .Number & " to be a Valve or Control Valve."
                    End Select

                ' Cv and Kv events accept all four valve kinds without checking any data.
                Case eventEnum.eventValveCv, eventEnum.eventValveKv
                    Select Case .JctType
                        Case componentClass.compType.compValve, componentClass.compType.compControlValve,
                    componentClass.compType.compCheckValve, componentClass.compType.compReliefValve
                            Return ""
                        Case Else
                            Return "This event requires Junction " & .Number & " to be a Valve, Control Valve, Check Valve, or Relief Valve."
                    End Select

                Case eventEnum.eventMultiCondition
                    Return ""

            End Select
        End With
        Return ""
    End Function

    Friend Function CheckEventsExist() As Boolean

        'Check all of the events checkboxes, return true if one is checked
        CheckEventsExist = False
        Dim JctLoopIndex As Integer
        For JctLoopIndex = 1 To MaxJctIndex
            With JctObj(JctLoopIndex)
                ' A junction counts only if its event flag is zero or more and it has no transient
                ' special condition. The loop stops at the first match.
                If .TransEventFlag >= 0 And .TransientSpecialCondition = GlobalDeclarations.ComputationType.None Then
                    CheckEventsExist = True
                    Exit For
                End If
            End With
        Next JctLoopIndex

    End Function

    Friend Sub CheckDisabledBalance()
        ' Posts a message, with an empty parameter list, only when flow balance is off.
        If SolutionData.FlowBalance = False Then
            Dim pneList As New List(Of String)
            MessageManager.addMessage(MessageMgr.messageTypeEnum.FlowBalanceDisabled, pneList, -1, False)
        End If
    End Sub

    Friend Function CanFlowGoThroughJct(ByRef JctIndex As Integer) As Boolean
        If EXE_Mode Then
            ' While errors are skipped, the result is whatever was last assigned. That is True by
            ' default, so a failing check lets flow through.
            On Error Resume Next
        End If
        'Given the solver special condition, figure out if flow can go through junction (JctIndex)
        CanFlowGoThroughJct = True

        ' Every branch starts from True; only the cases below can turn it False.
        With JctObj(JctIndex)
            Select Case .JctType
                Case ComponentClass.compType.CompBoundary
                    CanFlowGoThroughJct = True
                Case ComponentClass.compType.CompReliefValve
                    Select Case .JReliefValve.ValveType
                        Case ComponentClass.reliefValveType.angleType, ComponentClass.reliefValveType.directType, ComponentClass.reliefValveType.backPressureType
                            ' These relief valve types pass flow while their flow is being solved
                            ' for, or whenever they are not closed.
                            If .SpecialConditionSolver = GlobalDeclarations.ComputationType.CalcFlow Then
                                CanFlowGoThroughJct = True
                            ElseIf .GetJctState <> GlobalDeclarations.jctstatusEnum.jctstatusClosed Then
                                CanFlowGoThroughJct = True
                            Else
                                CanFlowGoThroughJct = False
                            End If
                        ' Spring relief valves always pass flow. Relief valve types not listed
                        ' here keep the default True.
                        Case ComponentClass.reliefValveType.spring
                            CanFlowGoThroughJct = True
                    End Select
                Case ComponentClass.compType.CompSprayDischarge
                    ' A spray discharge with one pipe is blocked only while its flow is being
                    ' solved for. With any other pipe count it always passes.
                    If .NumberOfPipes = 1 Then
                        If .SpecialConditionSolver = GlobalDeclarations.ComputationType.CalcFlow Then
                            CanFlowGoThroughJct = False
                        End If
                    Else
                        CanFlowGoThroughJct = True
                    End If
                Case ComponentClass.compType.CompSprayHead
                    CanFlowGoThroughJct = False
                Case Else
                    ' Any other junction is blocked while its flow is being solved for, while it
                    ' is modelled at vapour pressure, or while it is closed.
                    If .SpecialConditionSolver = GlobalDeclarations.ComputationType.CalcFlow Then
                        CanFlowGoThroughJct = False
                    ElseIf .ModelStatus = pressureType.Vapor Then
                        CanFlowGoThroughJct = False
                    ElseIf .GetJctState = GlobalDeclarations.jctstatusEnum.jctstatusClosed Then
                        CanFlowGoThroughJct = False
                    End If
            End Select
        End With
    End Function

    Friend Function CalcNPSHA(ByRef JctIndex As Integer, Optional ByRef CalcTransient As Boolean = False) As Single
        ' PipeIndex(1) is taken as the suction pipe here and in CalcNPSHR, so the pipe order at
        ' the pump junction matters.
        Dim PipeIndex As Integer = JctObj(JctIndex).PipeIndex(1)
        Dim PSuctionPump As Single
        ' The transient file is read only for a waterhammer transient run with no solver errors.
        ' Every other case uses the steady minimum junction pressure. All three conditions are
        ' evaluated, since And does not short-circuit.
        If CalcTransient = True And FORMMDI.AnalysisType = GlobalDeclarations.analysisTypeEnum.analysisTypeTransientWH And SolveMod.TransientSolverError = SolverErrorEnum.NO_ERRORS Then
            With TransOutFile
                .OpenFile(False, -1, False, False)
                If TransOutFile.FileIsOpen = True Then
                    ' Takes the minimum stagnation pressure over the transient at section
                    ' NSections of the first connected pipe, which is treated as the pump suction
                    ' pipe.
                    PSuctionPump = TransOutFile.GetMaxMinTransWHSummaryValue(transFilePipeEnum.transFilePipePressureStag, PipeObj(PipeIndex).Number, PipeObj(PipeIndex).NSections, GlobalDeclarations.MaxMinEnum.MinFlag, "None", False)
                    ' When UseOutputFileOnly is set, the file is left open for later reads.
                    If UseOutputFileOnly = False Then .CloseFile(False)
                End If
            End With
        Else
            PSuctionPump = InOutJctPress(JctIndex, GlobalDeclarations.PressureCommon.pMinimum)
        End If

        Dim hVapor As Single
        If PSuctionPump > Common_Mod.GetSpecialOutputFlags(Common_Mod.SpecialOutputFlagEnum.BadPressureError, True) Then
            ' NPSHA is the suction pressure above vapour pressure, turned into head by PToH. The
            ' vapour pressure is taken at whichever end of the suction pipe touches this pump.
            hVapor = (PSuctionPump - PipeObj(PipeIndex).vp(SolveMod.FindPipeEndpoint(PipeIndex, JctIndex))) * SolveMod.PToH(PipeIndex, SolveMod.G)

            ' With a second elevation, the head is shifted from the junction elevation to the NPSH
            ' reference elevation. Example: 30 ft of margin, junction at 10 ft and reference at 12
            ' ft gives 28 ft.
            If JctObj(JctIndex).SecondElevationUsed Then hVapor = hVapor + JctObj(JctIndex).JctElevation(1) - JctObj(JctIndex).JPump.NPSHRefElevationFt
            CalcNPSHA = hVapor
        Else
            ' A pressure at or below the bad-pressure threshold returns the bad-pressure output
            ' flag instead of a head, so the marker reaches the caller.
            CalcNPSHA = Common_Mod.GetSpecialOutputFlags(Common_Mod.SpecialOutputFlagEnum.BadPressureError, False)
        End If

    End Function
    Friend Function CalcNPSHR(ByRef JctIndex As Integer, Optional ByVal UseThisSpeed As Single = -1) As Single
        Dim PipeIndex As Integer = JctObj(JctIndex).PipeIndex(1)
        ' The flow of the first connected pipe is taken as the pump flow.
        Dim mdotpump As Double = PipeObj(PipeIndex).OutputFlowPipe

        Dim PumpSpeed As Single
        ' Any speed of zero or more overrides the solver speed. Only a negative value, the default
        ' -1, asks GetPumpSpeed.
        If UseThisSpeed >= 0 Then
            PumpSpeed = UseThisSpeed
        Else
            PumpSpeed = GetPumpSpeed(JctIndex, False)
        End If

        With JctObj(JctIndex).JPump
            ' The curve data is rebuilt for PumpSpeed before the NPSH lookup, and the pump keeps
            ' this rebuilt data after the call.
            .UpdatePumpCurveData(.ImpellerSizeSolver, .ImpellerRatioSolver, PumpSpeed, .PumpCH, .PumpCQ, .PumpCE)
        End With
        CalcNPSHR = JctObj(JctIndex).JPump.GetPumpNPSH(mdotpump)

    End Function

    ''' <summary>
    ''' Returns effectiveness from NTU and the two capacity rates. CMin and CMax are outputs,
    ''' overwritten from CSystem and CSecond. A HexType not listed, such as 7 or 8, returns 0.
    ''' </summary>
    Friend Function CalcHexEffectiveness(ByRef HexType As Integer, ByRef NTU As Single, ByRef CSystem As Single, ByRef CSecond As Single, ByRef CMax As Single, ByRef CMin As Single) As Single
        'The NTU dimensional ratio of specific heats
        If CSystem < CSecond Then
            ' On equal rates CMin is CSecond and CMax is CSystem, giving CStar = 1.
            CMin = CSystem
            CMax = CSecond
        Else
            CMin = CSecond
            CMax = CSystem
        End If

        'the effectiveness constant function of NTU and capacitance
        Dim CStar As Single = CMin / CMax


        ' CStar is at most 1. Example with NTU 1 and CStar 0.5: parallel flow gives (1 -
        ' e^-1.5)/1.5 = 0.518, and counterflow gives 0.3935/0.6967 = 0.565.
        Select Case HexType
            Case 1
                'parallel flow heat exchanger

                CalcHexEffectiveness = (1 - Exp(-NTU * (1 + CStar))) / (1 + CStar)


            Case 2    'counterflow exchanger
                ' Equal rates (CStar 1) make the general form 0/0; its limit is NTU/(1 + NTU).
                CalcHexEffectiveness = If(CStar = 1, NTU / (1 + NTU), (1 - Exp(-NTU * (1 - CStar))) / (1 - CStar * Exp(-NTU * (1 - CStar))))


            Case 3    'crossflow (both fluids unmixed)
                ' Correlation for both streams unmixed. CStar appears as a divisor here, so it has
                ' to be above zero.
                CalcHexEffectiveness = 1 - Exp((1 / CStar) * (NTU ^ 0.22) * (Exp(-CStar * (NTU ^ 0.78)) - 1))


            Case 4    'crossflow, 1 fluid unmixed, 1 fluid mixed
                ' Type 4 treats the system stream as the mixed one. When it carries CMax the first
                ' form applies, otherwise the form for a mixed CMin stream. Equal rates take the
                ' first form.
                If CSystem = CMax Then
                    CalcHexEffectiveness = (1 / CStar) * (1 - Exp(-CStar * (1 - Exp(-NTU))))
                Else
                    CalcHexEffectiveness = 1 - Exp(-(1 / CStar) * (1 - Exp(-CStar * NTU)))
                End If

            Case 5    'crossflow, 1 fluid unmixed, 1 fluid mixed
                ' Type 5 uses the same pair of forms with the secondary stream as the mixed one.
                If CSecond = CMax Then
                    CalcHexEffectiveness = (1 / CStar) * (1 - Exp(-CStar * (1 - Exp(-NTU))))
                Else
                    CalcHexEffectiveness = 1 - Exp(-(1 / CStar) * (1 - Exp(-CStar * NTU)))
                End If


            Case 6
                'shell and tube heat exchanger with one shell pass  and two tube passes
                Dim B As Single
                ' B is below 1 for positive NTU. At NTU = 0 it equals 1, and the (1 - B) divisor
                ' below is zero.
                B = Exp(-NTU * (1 + CStar ^ 2) ^ 0.5)
                CalcHexEffectiveness = 2 / (1 + CStar + (1 + CStar ^ 2) ^ 0.5 * ((1 + B) / (1 - B)))


            Case 9
                'shell and tube heat exchanger with two shell pass  and four tube passes
                Dim B As Single
                B = Exp(-NTU / 2 * (1 + CStar ^ 2) ^ 0.5)
                Dim Eps1, Eps2 As Single
                ' Eps1 is the one-shell-pass result, computed with the NTU of one shell pass,
                ' half the NTU passed.
                Eps1 = 2 / (1 + CStar + (1 + CStar ^ 2) ^ 0.5 * ((1 + B) / (1 - B)))
                ' Combines two identical shell passes: the square of (1 - Eps1*CStar)/(1 - Eps1),
                ' less 1, over the same square less CStar.
                Eps2 = (((1 - Eps1 * CStar) / (1 - Eps1)) ^ 2 - 1) / (((1 - Eps1 * CStar) / (1 - Eps1)) ^ 2 - CStar)
                ' With CStar 1 that form is 0/0; its limit for two passes is 2*Eps1/(1 + Eps1).
                If CStar = 1 Then Eps2 = 2 * Eps1 / (1 + Eps1)
                CalcHexEffectiveness = Eps2

        End Select

    End Function

    Friend Sub CalcPumpTempRise(ByRef jct As Integer, ByVal mdot1 As Double, ByRef T1 As Double, ByRef T2 As Double, ByRef RunningSolver As Boolean)
    End Sub

    Friend Sub ChangeProperties()
        'The idea is when the user changes the properties band/settling slurry/pipelines between pipes /setting or releasing of flow during a run

        If EXE_Mode = True And ErrorTrap = True Then On Error Resume Next

        ' Pipe properties are not reloaded while the solver runs for a system curve. Tank
        ' densities and solid data are skipped too.
        If FORMGraph.RunningSolverForSystemCurve = True Then Exit Sub

        Dim PipeIndex As Integer
        Dim TUnitCnv As Single
        Dim T As Double  'temperature in the correct units to pass to fluid routine
        Dim P As Double  'pressure in the correct units to pass to fluid routine
        Dim bSettlingSlurryMode As Boolean
        bSettlingSlurryMode = IsSettlingSlurryMode()
        Dim TempUnitsIndex As Integer
        ' Only the None and Fluid settings rewrite pipe properties. Any other setting leaves the
        ' pipes as they are but still refreshes tank densities and solid data below.
        Select Case ComponentData.SystemData.VariableProperties
            Case VariablePropertiesTypeEnum.variablePropertiesNone

                With PipeObj
                    For PipeIndex = 1 To MaxPipeIndex
                        ' Each pipe gets the system-wide values in solver units (lbm/ft-s,
                        ' lbm/ft3, psia). A value without units falls back to 1.
                        With PipeObj(PipeIndex)
                            'Here we will fix the system wide properties if they exist, if not then no pipeline and system properties exist, this should already be checked
                            If UnitsExist(ComponentData.SystemData.ViscosityUnits) Then
                                'System wide properties exist, load already converted properties into the pipe
                                .mu = ComponentData.SystemData.Viscosity * Convert_To_lbm_p_sec_ft(ComponentData.SystemData.ViscosityUnits)
                            Else
                                '??? should not be here which means no property units at all so just pick up any value so the code runs
                                .mu = 1
                            End If
                            If UnitsExist(ComponentData.SystemData.DensityUnits) Then
                                'System wide properties exist, load already converted properties into the pipe
                                .rho = ComponentData.SystemData.Density * Convert_To_lbm_ft3(ComponentData.SystemData.DensityUnits)
                            Else
                                '??? should not be here which means no property units at all so just pick up any value so the code runs
                                .rho = 1
                            End If
                            If UnitsExist(ComponentData.SystemData.BulkModulusUnits) Then
                                'System wide properties exist, load already converted properties into the pipe
                                .bulkMod = ConvertPressure(ComponentData.SystemData.BulkModulus, ComponentData.SystemData.BulkModulusUnits, "psia", -1)
                            Else
                                '??? should not be here which means no property units at all so just pick up any value so the code runs
                                .bulkMod = 1
                            End If
                            ' Without vapour pressure units the pipe keeps its existing vapour
                            ' pressure, unlike the Fluid branch, which sets it to 0.
                            If UnitsExist(ComponentData.SystemData.VaporPressureUnits) Then
                                'System wide properties exist, load already converted properties into the pipe
                                .vp(SolveMod.PipeEndPointIndex.startPt) = ConvertPressure(ComponentData.SystemData.VaporPressure, ComponentData.SystemData.VaporPressureUnits, "", -1)
                                .vp(SolveMod.PipeEndPointIndex.endPt) = .vp(SolveMod.PipeEndPointIndex.startPt)
                            End If
                            'variable fluid stuff....
                            .FluidIndex = 1
                            .FluidName = "None"
                            .FluidBulkModulus = 0
                            .FluidBulkModulusUnits = "None"
                            .FluidDensity = 0
                            .FluidDensityUnits = "None"
                            .FluidPressure = 0
                            .FluidPressureUnits = "None"
                            .FluidTemperature = 0
                            .FluidTemperatureUnits = "None"
                            .FluidVaporPressure = 0
                            .FluidVaporPressureUnits = "None"
                            .FluidViscosity = 0
                            .FluidViscosityUnits = "None"

                        End With
                    Next PipeIndex
                End With
            Case VariablePropertiesTypeEnum.variablePropertiesFluid
                'OK variable properties are in effect.....FindsDensity(Fluid density will come from either the sytem properites (constant density > 0) or from fluid depdending on the pipe btw)

                With PipeObj
                    For PipeIndex = 1 To MaxPipeIndex
                        With PipeObj(PipeIndex)
                            If bSettlingSlurryMode = True Then
                                Select Case ComponentData.SystemData.ProjectFluid(.FluidIndex).FluidType
                                    ' For these fluid types the solid fractions use the pipe's
                                    ' average pressure and the temperature as converted, without
                                    ' GetPropTemp.
                                    Case Fluid.FluidTypeEnum.DelimitedLookup, Fluid.FluidTypeEnum.CalculatedFlash, Fluid.FluidTypeEnum.ConstantFlash, Fluid.FluidTypeEnum.BandConstantSG, Fluid.FluidTypeEnum.BandedViscosity
                                        ' The pipe temperature is used only for pressure-based
                                        ' fluids with temperature units; otherwise 530 is used.
                                        If UnitsExist(.FluidTemperatureUnits) = True And ComponentData.SystemData.ProjectFluid(.FluidIndex).IndependentVariableType = Fluid.independentVariableEnum.pressureBased Then
                                            TUnitCnv = ConvertTemperature(.FluidTemperature, .FluidTemperatureUnits, "")
                                        Else
                                            TUnitCnv = 530   'try rankine
                                        End If
                                        T = TUnitCnv
                                        P = .OutputPipePressureAverage(-1)
                                        ComponentData.SystemData.ProjectFluid(.FluidIndex).SetSolidFractions(.OutputPipePressureAverage(-1), TUnitCnv)
                                    ' Other fluid types take the ambient pressure at the pipe, and
                                    ' a temperature put into the fluid's own units by GetPropTemp.
                                    Case Else
                                        If UnitsExist(.FluidTemperatureUnits) = True And ComponentData.SystemData.ProjectFluid(.FluidIndex).IndependentVariableType = Fluid.independentVariableEnum.pressureBased Then
                                            TUnitCnv = ConvertTemperature(.FluidTemperature, .FluidTemperatureUnits, "")
                                            TempUnitsIndex = GetTemperatureUnitsIndex(ComponentData.SystemData.ProjectFluid(.FluidIndex).TemperatureUnits)
                                            TUnitCnv = GetPropTemp(TUnitCnv, TempUnitsIndex)
                                        Else
                                            TUnitCnv = 530   'try rankine
                                        End If

                                        P = GetPAmbientAt(GlobalDeclarations.PressureAmbientLocationEnum.UsePipeIndex, PipeIndex, 1, 0, 0)
                                        ComponentData.SystemData.ProjectFluid(.FluidIndex).SetSolidFractions(P, TUnitCnv)
                                End Select
                            End If
                            ' When DemoType is 2, density always comes from system data, with no
                            ' check on units.
                            If GlobalDeclarations.DemoType <> 2 Then
                                ' Pipe fluid density is used only when it has units and the system
                                ' is not set to constant density.
                                If UnitsExist(.FluidDensityUnits) = True And ComponentData.SystemData.ConstantDensity = False Then
                                    .rho = .FluidDensity * Convert_To_lbm_ft3(.FluidDensityUnits)
                                Else
                                    If UnitsExist(ComponentData.SystemData.DensityUnits) Then
                                        'System wide properties exist or there is no variable density option but no pipeline properties, load already converted properties into the pipe
                                        .rho = ComponentData.SystemData.Density * Convert_To_lbm_ft3(ComponentData.SystemData.DensityUnits)
                                    Else
                                        '??? should not be here which means no property units at all so just pick up any value so the code runs
                                        .rho = 1
                                    End If
                                End If
                            Else
                                .rho = ComponentData.SystemData.Density * Convert_To_lbm_ft3(ComponentData.SystemData.DensityUnits)
                            End If
                            ' Viscosity and bulk modulus try the pipe value first, then the system
                            ' value, then 1.
                            If UnitsExist(.FluidViscosityUnits) Then
                                .mu = .FluidViscosity * Convert_To_lbm_p_sec_ft(.FluidViscosityUnits)
                            Else
                                If UnitsExist(ComponentData.SystemData.ViscosityUnits) Then
                                    'System wide properties exist or there is no variable density option but no pipeline properties, load already converted properties into the pipe
                                    .mu = ComponentData.SystemData.Viscosity * Convert_To_lbm_p_sec_ft(ComponentData.SystemData.ViscosityUnits)
                                Else
                                    '??? should not be here which means no property units at all so just pick up any value so the code runs
                                    .mu = 1
                                End If
                            End If

                            If UnitsExist(.FluidBulkModulusUnits) Then
                                .bulkMod = ConvertPressure(.FluidBulkModulus, .FluidBulkModulusUnits, "psia", -1)
                            Else
                                If UnitsExist(ComponentData.SystemData.BulkModulusUnits) Then
                                    'System wide properties exist or there is no variable density option but no pipeline properties, load already converted properties into the pipe
                                    .bulkMod = ConvertPressure(ComponentData.SystemData.BulkModulus, ComponentData.SystemData.BulkModulusUnits, "psia", -1)
                                Else
                                    '??? should not be here which means no property units at all so just pick up any value so the code runs
                                    .bulkMod = 1
                                End If
                            End If
                            If UnitsExist(.FluidVaporPressureUnits) Then
                                .vp(SolveMod.PipeEndPointIndex.startPt) = Units_Mod.ConvertPressure(.FluidVaporPressure, .FluidVaporPressureUnits, "", -1)
                            Else
                                .vp(SolveMod.PipeEndPointIndex.startPt) = 0
                            End If
                            ' Both ends of the pipe get the same vapour pressure.
                            .vp(SolveMod.PipeEndPointIndex.endPt) = .vp(SolveMod.PipeEndPointIndex.startPt)

                        End With
                    Next PipeIndex
                End With
        End Select
        ' Runs after the pipe loop, so tanks and solid data see the new pipe properties.
        UpdateTankDensities(0, False)
        SetSolidInformationInPipes()

    End Sub
    ''' <summary>
    ''' Every branch treats the input as Rankine: 527.67 gives 68 for Fahrenheit, 20 for Celsius
    ''' and 293.15 for Kelvin. An unlisted TempType returns 0.
    ''' </summary>
    Friend Function GetPropTemp(ByVal Temperature As Single, ByVal TempType As Integer) As Single
        If TempType = TemperatureType.Kelvin Then
            GetPropTemp = Temperature / (9 / 5)
        ElseIf TempType = TemperatureType.Fahrenheit Then
            GetPropTemp = Temperature - 459.67
        ElseIf TempType = TemperatureType.Celsius Then
            GetPropTemp = (Temperature / (9 / 5)) - 273.15
        ElseIf TempType = TemperatureType.Rankine Then
            GetPropTemp = Temperature
        End If

    End Function

    Friend Sub UpdateTankDensities(Optional ByRef JctIndex As Integer = 0, Optional ByVal IgnoreBalanceEnergy As Boolean = False)
    End Sub

    Friend Function PipeViscosity(ByRef PipeIndex As Integer) As Double
        'This function gets the correct pipe viscosity depending on the setup  used for pipe line value calculations, for non transient results, for transient results

        Dim tmpVel As Single
        Select Case ComponentData.SystemData.VariableProperties
            Case VariablePropertiesTypeEnum.variablePropertiesNone, VariablePropertiesTypeEnum.variablePropertiesBand
                'read straight from pipeclass
                PipeViscosity = PipeObj(PipeIndex).mu
            Case VariablePropertiesTypeEnum.variablePropertiesFluid
                Select Case PipeObj(PipeIndex).ViscosityData.Equation_Selection
                    Case Pipe.equationSelectionEnum.aCoefficient, Pipe.equationSelectionEnum.constantGP, Pipe.equationSelectionEnum.bCoefficient, Pipe.equationSelectionEnum.billingtonEquations
                        'read straight from pipeclass
                        PipeViscosity = PipeObj(PipeIndex).mu
                    Case Pipe.equationSelectionEnum.powerLaw
                        'calc using Re, capital variable needin corrections,
                        tmpVel = RePowerLaw(PipeIndex, -1, False)
                        ' A zero Reynolds number would divide by zero, so the stored mu is
                        ' returned instead.
                        If tmpVel <> 0 Then
                            ' Apparent viscosity from the Reynolds number held in tmpVel: mu =
                            ' |mdot * D / (A * Re)|. Example: 10 lbm/s, D 0.5 ft, A 0.196 ft2 and
                            ' Re 2000 give about 0.0128 lbm/ft-s.
                            PipeViscosity = Math.Abs(PipeObj(PipeIndex).OutputFlowPipe * PipeObj(PipeIndex).IDFeet(DiaChangeEnum.diaSolverReduced) / (PipeObj(PipeIndex).Area(DiaChangeEnum.diaSolverReduced) * tmpVel))
                        Else
                            PipeViscosity = PipeObj(PipeIndex).mu
                        End If
                    Case Pipe.equationSelectionEnum.saskatchewanBinghamPlastic
                        'calc using Re, capital variable needin corrections,
                        tmpVel = ReBinghamPlastic(PipeIndex, -1)
                        If tmpVel <> 0 Then
                            PipeViscosity = Math.Abs(PipeObj(PipeIndex).OutputFlowPipe * PipeObj(PipeIndex).IDFeet(DiaChangeEnum.diaSolverReduced) / (PipeObj(PipeIndex).Area(DiaChangeEnum.diaSolverReduced) * tmpVel))
                        Else
                            PipeViscosity = PipeObj(PipeIndex).mu
                        End If
                    Case Pipe.equationSelectionEnum.expTabForm
                        PipeViscosity = PipeObj(PipeIndex).mu
                    Case Pipe.equationSelectionEnum.PolynominalCoefficients
                        'calc using Re, capital variable needin corrections,
                        tmpVel = RePowerLaw(PipeIndex, -1, True)
                        If tmpVel <> 0 Then
                            PipeViscosity = Math.Abs(PipeObj(PipeIndex).OutputFlowPipe * PipeObj(PipeIndex).IDFeet(DiaChangeEnum.diaSolverReduced) / (PipeObj(PipeIndex).Area(DiaChangeEnum.diaSolverReduced) * tmpVel))
                        Else
                            PipeViscosity = PipeObj(PipeIndex).mu
                        End If
                    Case Else
                        ' An unhandled equation selection is logged and returns 0. So does a
                        ' VariableProperties value not listed.
                        CommonFiles.WriteLog()
                End Select
            Case VariablePropertiesTypeEnum.variablePropertiesMixture
                Select Case PipeObj(PipeIndex).ViscosityData.Equation_Selection
                    ' Under Mixture properties the power-law selection reads the stored mu, unlike
                    ' under Fluid properties.
                    Case Pipe.equationSelectionEnum.aCoefficient, Pipe.equationSelectionEnum.constantGP, Pipe.equationSelectionEnum.bCoefficient,
                        Pipe.equationSelectionEnum.powerLaw, Pipe.equationSelectionEnum.billingtonEquations, Pipe.equationSelectionEnum.expTabForm
                        'read straight from pipeclass
                        PipeViscosity = PipeObj(PipeIndex).mu
                    Case Pipe.equationSelectionEnum.saskatchewanBinghamPlastic
                        'calc using Re, capital variable needin corrections,
                        tmpVel = ReBinghamPlastic(PipeIndex, -1)
                        If tmpVel <> 0 Then
                            PipeViscosity = Math.Abs(PipeObj(PipeIndex).OutputFlowPipe * PipeObj(PipeIndex).IDFeet(DiaChangeEnum.diaSolverReduced) / (PipeObj(PipeIndex).Area(DiaChangeEnum.diaSolverReduced) * tmpVel))
                        Else
                            PipeViscosity = PipeObj(PipeIndex).mu
                        End If
                    Case Pipe.equationSelectionEnum.PolynominalCoefficients
                        'calc using Re, capital variable needin corrections,
                        tmpVel = RePowerLaw(PipeIndex, -1, True)
                        If tmpVel <> 0 Then
                            PipeViscosity = Math.Abs(PipeObj(PipeIndex).OutputFlowPipe * PipeObj(PipeIndex).IDFeet(DiaChangeEnum.diaSolverReduced) / (PipeObj(PipeIndex).Area(DiaChangeEnum.diaSolverReduced) * tmpVel))
                        Else
                            PipeViscosity = PipeObj(PipeIndex).mu
                        End If
                    Case Else
                        CommonFiles.WriteLog()
                End Select

        End Select
    End Function
    Friend Function ControlledPumpsExist() As Boolean
        'This routines tests if any controlled pumps exist
        ControlledPumpsExist = False
        Dim LoopPumpIndex As Integer
        ' Walks the pump list, not all junctions. A fixed-flow or controlling pump makes the
        ' result True, and the loop still runs to the end.
        For LoopPumpIndex = 1 To ComponentData.NumberOfComponentTypes(GlobalDeclarations.ComponentClass.compType.CompPump)
            With JctPump(LoopPumpIndex).JPump
                If .IsFixedFlowPump = True Then ControlledPumpsExist = True
                If .IsPumpControlling = True Then ControlledPumpsExist = True
            End With
        Next LoopPumpIndex
    End Function
    Friend Function fBinghamPlastic(ByRef PipeIndex As Integer, ByRef mdot As Double) As Single
        'Purpose: calculates the res*f using function fBinghamPlasticCalc
        'Inputs: PipeIndex, and mdot
        'Outputs: fBinghamPlastic
        'Usage: fBinghampPlastic = fBinghamPlastic(PipeIndex, mdot)
        Dim rho As Single
        Dim uabs As Single
        With PipeObj(PipeIndex)
            ' A pipe density of zero or less is replaced by the system density for the velocity
            ' check.
            If .rho > 0 Then
                rho = .rho
            Else
                'there is no fluid data so the pipe density will not change from unity (1)
                rho = ComponentData.SystemData.Density * Convert_To_lbm_ft3(ComponentData.SystemData.DensityUnits)
            End If
            uabs = Abs(mdot) / (rho * .Area(DiaChangeEnum.diaSolverReduced))
            ' Zero flow returns 1 without calling the Reynolds and Hedstrom routines.
            If uabs > 0 Then
                Dim ReBP As Double
                ' The Reynolds number is computed on the flow magnitude, so the sign of mdot does
                ' not matter.
                ReBP = ReBinghamPlastic(PipeIndex, Math.Abs(mdot))  'calculate reynolds number
                Dim HeNu As Double
                HeNu = HedstromNumber(PipeIndex)    'calculate hedstrom Number
                fBinghamPlastic = fBinghamPlasticCalc(ReBP, HeNu)  ' calculate res*f
            Else
                'identically 0, must return 1
                Return 1
            End If
        End With

    End Function
End Module

' Provides solver helpers for ambient conditions and external heat transfer on pipes, plus pump
' and junction lookups used during solution. Ambient pressure comes from GetPAmbientAt, which
' CalcAmbientFluidProps calls at a pipe's starting elevation before it asks Refprop for the
' ambient fluid's properties at a clamped temperature. The two external-convection correlations
' share one path: they average surface and ambient temperatures to a film temperature, fetch
' properties there, and take the outer diameter from Calc_ODAmb. They then form the dimensionless
' groups and turn the Nusselt number into a film coefficient. All helpers read the shared PipeObj,
' JctObj and SystemData arrays, and a few write back into them.
Option Strict Off
Option Explicit On

Partial Module SolveMod

    'Project constants

    Friend Function GetNumberOfPureChempakRefpropFluids() As Integer
        Dim ReturnValue As Integer = 0

        ' Returns NumberOfPureFluids when either a Chempak or a Refprop fluid is in use, and 0
        ' otherwise. The Chempak check reads SystemData, while the Refprop check reads
        ' ComponentData.SystemData.
        If Workspace_Mod.IsAChempakFluidUsed(SystemData) Then
            ReturnValue = NumberOfPureFluids
        ElseIf IsARefpropFluidUsed(ComponentData.SystemData) Then
            ReturnValue = NumberOfPureFluids
        Else
            ReturnValue = 0
        End If
        GetNumberOfPureChempakRefpropFluids = ReturnValue
    End Function


    Private Function SubmergenceMin(ByRef MassFlowRate As Single, ByRef Density As Single, ByRef PipeID As Single) As Single

    End Function

    Friend Function GetPAmbientAt(ByVal RefLocation As PressureAmbientLocationEnum, ByVal PipeIndex As Integer, ByVal UpOrDown As Integer, ByVal ElevationFT As Single, Optional UseOutputFromScenario As Integer = 0) As Single
        'For SubZeroDensity, the pressure is calculated based on the reference pressure at Z=0
        'For UseTable, the ambient pressure table is consulted for pressure based on the reference pressure at Z=0

        If SystemData.AmbientPressureVariation = AmbientPressureVariationEnum.ConstantPressure Then
            ' Constant ambient pressure returns at once only when no scenario output is requested.
            ' With a nonzero UseOutputFromScenario, execution continues and the ConstantPressure
            ' case below leaves the result at its default of 0.
            If UseOutputFromScenario = 0 Then Return SystemData.PAmbientPSIA
        End If

        ' ReturnValue holds an elevation in feet, not a pressure. It is taken either from the pipe
        ' end chosen by UpOrDown or from ElevationFT directly.
        Dim ReturnValue As Single
        Select Case RefLocation
            Case PressureAmbientLocationEnum.UsePipeIndex
                ' A pipe index of zero or below is treated as elevation 0. CalcAmbientFluidProps
                ' relies on this by passing index 0 together with UseElevation.
                If PipeIndex > 0 Then
                    ReturnValue = PipeObj(PipeIndex).PipeElevationFeet(UpOrDown)
                Else
                    ReturnValue = 0
                End If
            Case PressureAmbientLocationEnum.UseElevation
                ReturnValue = ElevationFT
        End Select

        Dim PAmbientPSIA As Single

        Select Case SystemData.AmbientPressureVariation
            Case AmbientPressureVariationEnum.ConstantPressure
            Case AmbientPressureVariationEnum.SubZeroDensity
                ' Below the Z=0 reference, the head of ambient fluid above the point is added to
                ' the reference pressure. Depth is -z times density times 32.17404 ft/s² times
                ' pCon. For example, z = -10 ft gives a depth of 10 ft in that product. At or
                ' above Z=0 the reference pressure is returned unchanged.
                If ReturnValue < 0 Then
                    If UseOutputFromScenario = 0 Then
                        PAmbientPSIA = -ReturnValue * SystemData.AmbientPressSubZeroDenity_Lbm_p_ft3 * 32.17404 * pCon

                        PAmbientPSIA += SystemData.PAmbientPSIA
                    Else

                    End If
                Else
                    If UseOutputFromScenario = 0 Then
                        PAmbientPSIA = SystemData.PAmbientPSIA
                    Else

                    End If
                End If
            Case AmbientPressureVariationEnum.UseTable
                ' Interpolates the ambient pressure table using the elevation as the independent
                ' value.
                PAmbientPSIA = SystemData.AmbientPressureTable.GetInterpolatedValueSolverUnits(ReturnValue, 1, True, 0, False, False, True)
        End Select

        GetPAmbientAt = PAmbientPSIA
    End Function

    Friend Sub GetPipeUpDownJcts(ByRef PipeIndex As Integer, ByRef UpJct As Integer, ByRef DownJct As Integer)

        With PipeObj(PipeIndex)
            ' Orders the two junction indices so that a positive upstream index is reported as
            ' UpJct. If the stored upstream index is not positive, the two are swapped, so UpJct
            ' gets the downstream index and DownJct gets the non-positive one.
            If .UpstreamJctIndex > 0 Then
                UpJct = .UpstreamJctIndex
                DownJct = .DownstreamJctIndex
            Else
                UpJct = .DownstreamJctIndex
                DownJct = .UpstreamJctIndex
            End If

        End With
    End Sub

    Friend Function GetTemperatureForProperty(ByVal Temperature As Single, ByRef TempType As Integer) As Single

        ' Converts a Rankine temperature into the requested scale. For example, 671.67 R gives 212
        ' for type 2 and 100 for type 1 (671.67/1.8 = 373.15, minus 273.15). Any TempType other
        ' than 1 to 4 returns 0.
        Select Case TempType
            Case 4 'Rankine
                GetTemperatureForProperty = Temperature

            Case 2 'Fahrenheit
                GetTemperatureForProperty = Temperature - 459.67

            Case 1 'Celsius
                GetTemperatureForProperty = Temperature / 1.8 - 273.15

            Case 3 'Kelvin
                GetTemperatureForProperty = Temperature / 1.8
        End Select

    End Function

    Friend Function GetPumpSuctionPressure(jct As Integer, Optional ReturnStaticPressure As Boolean = False) As Single
        'Jct is expected to be the JCT number
        If JctObj(jct).JctType <> JunctionType.PumpDschge Then Exit Function
        If JctObj(jct).NumberOfPipes = 2 Then
            'if two pipe pump, return suction pressure, handling 3-port correctly
            Dim PipeIndex As Integer = JctObj(jct).PipeIndex(1)
            ' For a two-pipe pump, the solution variables of the leg holding the first connected
            ' pipe are transferred before the junction pressure is read. Reading
            ' OutputPressureStag without this step would give the values of whichever leg was
            ' transferred last.
            XferSolutionVars(PipeObj(PipeIndex).PipeInWhichLeg, True, True, False, 0)
            GetPumpSuctionPressure = JctObj(jct).OutputPressureStag
        Else
            GetPumpSuctionPressure = JctObj(jct).OutputPressureStag
        End If
    End Function

    Friend Function GetRunoutFlow(ByRef JctIndex As Integer, Optional ByRef SpeedDecimal As Single = -1001) As Single
        'return value is in mass flow rate units
        'return 0 for error
        Const ERROR_VALUE As Single = 1.0E+30

        With JctObj(JctIndex)
            Dim ReturnValue As Single = ERROR_VALUE
            Dim retval As Single
            Dim PipeIndex As Integer = .PipeIndex(1)
            Dim speed As Single
            With JctObj(JctIndex).JPump
                ' Any SpeedDecimal below -1000, including the default of -1001, means no speed was
                ' supplied, so the pump's current speed is looked up instead.
                If SpeedDecimal < -1000 Then
                    speed = GetPumpSpeed(JctIndex, False)
                Else
                    speed = SpeedDecimal
                End If
                Dim OneConfig As PumpConfig = .PumpConfig(.CurrentConfig)
                With OneConfig
                    ' When runout units are given, the configured runout flow is scaled by speed
                    ' and impeller ratio and converted to lbm/s. A volume flow is first converted
                    ' to ft³/s and then multiplied by the first pipe's density.
                    If CommonStrings.UnitsExist(.RunoutFlowUnits) Then
                        If .RunoutFlowType = PumpRunoutFlowEnum.VolumeFlowRate Then
                            retval = speed * .RunoutFlow * PipeObj(PipeIndex).rho * Convert_To_CFS(.RunoutFlowUnits) * JctObj(JctIndex).JPump.ImpellerRatio
                        Else
                            retval = speed * .RunoutFlow * Convert_To_lbm_s(.RunoutFlowUnits, -1, -1) * JctObj(JctIndex).JPump.ImpellerRatio
                        End If
                        ReturnValue = retval

                    ElseIf CommonStrings.EmptyString(.RawDataFileName) = False Then
                        ' Without runout units, the estimate is the independent value at the
                        ' maximum of the pump's raw data set. It is converted using the pump's own
                        ' flow type and units, then stored in RunoutFlowEstimated before speed and
                        ' impeller ratio are applied.
                        .RunoutFlowEstimated = RawDataManager(RawDataManager.GetDataSetIndex(.RawDataFileName)).GetIndependentAtMaxValue(0)
                        If JctObj(JctIndex).JPump.FlowType = PumpFlowTypeEnum.VolumeFlowRate Then
                            .RunoutFlowEstimated = .RunoutFlowEstimated * Convert_To_CFS(JctObj(JctIndex).JPump.FlowUnits) * PipeObj(JctObj(JctIndex).PipeIndex(1)).rho
                        ElseIf JctObj(JctIndex).JPump.FlowType = PumpFlowTypeEnum.MassFlowRate Then
                            .RunoutFlowEstimated = .RunoutFlowEstimated * Convert_To_lbm_s(JctObj(JctIndex).JPump.FlowUnits, -1, -1)
                        End If
                        ReturnValue = speed * .RunoutFlowEstimated * JctObj(JctIndex).JPump.ImpellerRatio
                    Else
                        ' With neither runout units nor a raw data file, the result is 0. Every
                        ' branch assigns ReturnValue, so its initial value does not reach the
                        ' caller.
                        ReturnValue = 0
                    End If

                End With
            End With

            ' Scales per-pump flow to the whole parallel set. For example, speed 1.0, runout 100
            ' lbm/s, impeller ratio 0.9 and 2 parallel pumps give 180 lbm/s.
            ReturnValue *= .JPump.NumberParallelPumps

            GetRunoutFlow = ReturnValue
        End With

    End Function

    Public Function GetStatusFromClosedBy(ByRef ClosedByTag As String) As Integer
        If String.IsNullOrEmpty(ClosedByTag) Then
            Return 0
        Else
            ' Both searches start at index 1, so a J or P in the first character is ignored.
            ' "P12J3" returns 4 because J is found at index 3, while "J5" returns 3.
            Dim IndexJopen As Integer = ClosedByTag.IndexOf("J", 1)
            If IndexJopen = -1 Then IndexJopen = ClosedByTag.IndexOf("P", 1)
            If IndexJopen = -1 Then
                Return 3
            Else
                Return 4
            End If
        End If
    End Function

    Private Function hc_correlation_Gnielski_DEAD(ByVal ReynoldsNumber As Single, ByVal Visc As Single, ByVal SpecHeat As Single, ByVal TCond As Single, ByVal diameter As Single, ByVal FricFactor As Single) As Single

    End Function

    Private Function Calc_PrandtlNumber_and_ThermalCond(ByRef Pipe As Integer, ByVal T_Bulk As Double, ByVal PStat As Double, ByVal MassFlow As Double, ByRef ThermalConductivity As Single) As Single

    End Function

    Public Function hc_internal(ByRef Pipe As Integer, ByVal MassFlow As Double, ByVal T_Bulk As Double, ByVal PStat As Double) As Single

    End Function

    Public Function hc_external(ByRef Pipe As Integer, ByVal T1 As Double, ByRef Update_h_FromCorrelation As Boolean) As Single

    End Function

    Private Function Calc_ODAmb(ByRef LocalPipe As Pipe_Cls) As Single
        Const calledFromExternalConv As Integer = 2
        Dim InsulationNum As Integer
        Dim ODAmb As Single

        With LocalPipe
            ' Starts from the reduced inner diameter and adds twice each applied resistance
            ' layer's thickness, because a layer thickens both sides. Only order positions 2
            ' through 5 are scanned. For example, 0.5 ft plus one applied 0.1 ft layer gives 0.7
            ' ft.
            ODAmb = .IDFeet(diaSolverReduced)
            For InsulationNum = calledFromExternalConv To 5
                If .HTResistance(.HTResistanceOrder(InsulationNum)).Applied Then
                    ODAmb += .HTResistance(.HTResistanceOrder(InsulationNum)).ThicknessFeet(diaSolver) * 2
                End If
            Next
        End With
        ODAmb = ODAmb
        Return ODAmb
    End Function

    Private Sub CalcAmbientFluidProps(ByRef Pipe As Integer, ByRef Temperature As Double, ByRef Density As Single, ByRef Viscosity As Single, ByRef ThermalCond As Single, ByRef SpecificHeat As Single, ByRef Beta As Single)
        ' Pressure is evaluated at the pipe's beginning elevation through the UseElevation path,
        ' so the pipe index passed is 0.
        Dim PAmbient As Single = GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, PipeObj(Pipe).BeginElevFeet, 0)
        Dim TAmbientWorking As Double = Temperature
        Dim Composition() As Double

        ' The temperature is clamped before any property call, and the caller's Temperature is not
        ' altered.
        TAmbientWorking = TemperatureLimit(TAmbientWorking)

        Select Case PipeObj(Pipe).AmbientFluidDB
            Case GlobalDeclarations.FluidDatabaseEnum.CoolProp

            Case GlobalDeclarations.FluidDatabaseEnum.ExternalChempak, GlobalDeclarations.FluidDatabaseEnum.InternalChempak
            Case GlobalDeclarations.FluidDatabaseEnum.IsothermalWater_Idealized

            ' Only the Refprop branch sets the output arguments. For the other databases, the
            ' ByRef values come back exactly as the caller passed them. All five properties use
            ' the same pressure, temperature, composition and phase.
            Case GlobalDeclarations.FluidDatabaseEnum.Refprop
                RefProp.ConfigCompositionArray_SingleFLuid(PipeObj(Pipe).AmbientFluidID, Composition)
                Density = RefProp.GetProperty_FromPT(RefProp.DynamicPropertyEnum.Density, CDbl(PAmbient), TAmbientWorking, Composition, PipeObj(Pipe).AmbientFluidPhase, False, False, "")
                Viscosity = RefProp.GetProperty_FromPT(RefProp.DynamicPropertyEnum.Viscosity, CDbl(PAmbient), TAmbientWorking, Composition, PipeObj(Pipe).AmbientFluidPhase, False, False, "")
                SpecificHeat = RefProp.GetProperty_FromPT(RefProp.DynamicPropertyEnum.Cp, CDbl(PAmbient), TAmbientWorking, Composition, PipeObj(Pipe).AmbientFluidPhase, False, False, "")
                ThermalCond = RefProp.GetProperty_FromPT(RefProp.DynamicPropertyEnum.ThermalConductivity, CDbl(PAmbient), TAmbientWorking, Composition, PipeObj(Pipe).AmbientFluidPhase, False, False, "")
                Beta = RefProp.GetProperty_FromPT(RefProp.DynamicPropertyEnum.BETA, CDbl(PAmbient), TAmbientWorking, Composition, PipeObj(Pipe).AmbientFluidPhase, False, False, "")
            Case GlobalDeclarations.FluidDatabaseEnum.NotSet

        End Select

    End Sub

    Private Function hc_correlation_ChurchillChu_Vertical(ByRef PipeIndex As Integer, ByRef TSurf As Double, ByRef TAmb As Double)

    End Function

    Private Function hc_correlation_ChurchillChu_Horizontal(ByRef PipeIndex As Integer, ByRef TSurf As Double, ByRef TAmb As Double)
        Dim ThermalCond, Viscosity, SpecificHeat, Density As Single
        Dim GrashofNum, PrandtlNum, RayleighNum, PipeOD, NusseltNum, hc As Single
        Dim Beta As Single

        ' Properties are evaluated at the film temperature, which is the mean of the surface and
        ' ambient temperatures.
        Dim TFilm As Single = CommonNumbers.Avg_D(TSurf, TAmb)
        CalcAmbientFluidProps(PipeIndex, TFilm, Density, Viscosity, ThermalCond, SpecificHeat, Beta)

        ' The outer diameter, including applied insulation layers, is the characteristic length
        ' for Grashof, Nusselt and the film coefficient alike.
        PipeOD = Calc_ODAmb(PipeObj(PipeIndex))
        GrashofNum = CalcGrashofNum_Amb(PipeOD, Viscosity, Density, Beta, TSurf, TAmb)
        PrandtlNum = CalcPrandtlNum_Amb(Viscosity, SpecificHeat, ThermalCond)
        ' The Rayleigh number, Grashof times Prandtl, is the only input the horizontal
        ' free-convection branch needs besides Prandtl. Reynolds is passed as 0.
        RayleighNum = GrashofNum * PrandtlNum
        NusseltNum = CalcNusseltNum_Amb(pipeExtConvectionEnum.FreeConvectionHoriz, 0, PrandtlNum, RayleighNum)
        ' Turns the Nusselt number into a film coefficient, h = k·Nu/D.
        hc = ThermalCond * NusseltNum / PipeOD

        hc_correlation_ChurchillChu_Horizontal = hc
        hc_correlation_ChurchillChu_Horizontal = hc_correlation_ChurchillChu_Horizontal
    End Function

    Private Function hc_correlation_ChurchillBerstein(ByRef PipeIndex As Integer, ByRef TSurf As Double, ByRef TAmb As Double)
        Dim ThermalCond, Viscosity, SpecificHeat, Density As Single
        Dim Velocity, Beta, PrandtlNum, ReynoldsNum, PipeOD, NusseltNum, hc As Single

        Dim TFilm As Single = CommonNumbers.Avg_D(TSurf, TAmb)
        CalcAmbientFluidProps(PipeIndex, TFilm, Density, Viscosity, ThermalCond, SpecificHeat, Beta)

        With PipeObj(PipeIndex)
            ' The ambient velocity is converted to ft/s so it matches the foot-based diameter used
            ' in the Reynolds number.
            Velocity = .AmbientFluidVelocity * Convert_to_FPS(.AmbientFluidVelocityUnits)
        End With

        PipeOD = Calc_ODAmb(PipeObj(PipeIndex))
        PrandtlNum = CalcPrandtlNum_Amb(Viscosity, SpecificHeat, ThermalCond)
        ReynoldsNum = CalcReynoldsNum_Amb(Density, Velocity, PipeOD, Viscosity)
        ' The forced-convection branch ignores Rayleigh, so 0 is passed for it.
        NusseltNum = CalcNusseltNum_Amb(pipeExtConvectionEnum.ForcedConvection, ReynoldsNum, PrandtlNum, 0)
        hc = ThermalCond * NusseltNum / PipeOD

        hc_correlation_ChurchillBerstein = hc
        hc_correlation_ChurchillBerstein = hc_correlation_ChurchillBerstein
    End Function

    Private Function CalcGrashofNum_Amb(ByRef CharacteristicLength As Single, ByRef DynViscosity As Single, ByRef Density As Single,
                                        ByRef Beta As Single, ByRef SurfaceTemp As Single, ByRef AmbientTemp As Single) As Single
        Dim GrashofNum As Single
        ' Gr = ρ²·g·β·|ΔT|·L³/μ², with g = 32.17404 ft/s². The absolute value keeps the result
        ' positive whether the surface is hotter or colder than the ambient fluid.
        GrashofNum = CSng(Density ^ 2 * 32.17404 * Beta * Math.Abs(SurfaceTemp - AmbientTemp) * CharacteristicLength ^ 3 / DynViscosity ^ 2)

        CalcGrashofNum_Amb = GrashofNum
        CalcGrashofNum_Amb = CalcGrashofNum_Amb
    End Function

    Private Function CalcNusseltNum_Amb(ByVal ExtConvectionType As pipeExtConvectionEnum,
                                        ByVal ReynoldsNum As Single, ByVal PrandtlNum As Single, ByVal RayleighNum As Single) As Single
        ' all Re included since this is an outer correlation
        Dim NusseltNum As Single
        Select Case ExtConvectionType
            Case pipeExtConvectionEnum.ForcedConvection
                ' Churchill–Bernstein form for cross-flow over a cylinder. The last factor adds
                ' the high-Reynolds correction, which matters as Re approaches 282000.
                NusseltNum = CSng(0.3 + 0.62 * ReynoldsNum ^ (1 / 2) * PrandtlNum ^ (1 / 3) /
                                  (1 + (0.4 / PrandtlNum) ^ (2 / 3)) ^ (1 / 4) *
                                  (1 + (ReynoldsNum / 282000) ^ (5 / 8)) ^ (4 / 5))
            Case pipeExtConvectionEnum.FreeConvectionHoriz
                ' Churchill–Chu horizontal-cylinder form, applied over the whole Rayleigh range.
                NusseltNum = CSng((0.6 + 0.387 * RayleighNum ^ (1 / 6) / (1 + (0.559 / PrandtlNum) ^ (9 / 16)) ^ (8 / 27)) ^
                              2)
            Case pipeExtConvectionEnum.FreeConvectionVert
                ' The vertical case uses the simpler laminar form below Ra = 1e9 and the
                ' full-range form at or above it. Any other enum value leaves Nu at 0.
                If RayleighNum < 1.0E+9 Then
                    NusseltNum = CSng(0.68 + 0.67 * RayleighNum ^ (1 / 4) / (1 + (0.492 / PrandtlNum) ^ (9 / 16)) ^ (4 / 9))
                Else
                    NusseltNum = CSng((0.825 + 0.387 * RayleighNum ^ (1 / 6) / (1 + (0.492 / PrandtlNum) ^ (9 / 16)) ^ (8 / 27)
                                      ) ^
                                      2)
                End If
        End Select

        CalcNusseltNum_Amb = NusseltNum
    End Function

    Private Function CalcPrandtlNum_Amb(ByRef DynViscosity As Single, ByRef SpecificHeat As Single, ByRef ThermalCond As Single) As Single
        Dim PrandtlNum As Single

        ' Pr = μ·cp/k, scaled by 3600. The absolute value keeps Prandtl nonnegative even if an
        ' input property is negative.
        PrandtlNum = Math.Abs(DynViscosity * SpecificHeat / ThermalCond * 3600.0)

        CalcPrandtlNum_Amb = PrandtlNum
        CalcPrandtlNum_Amb = CalcPrandtlNum_Amb
    End Function

    Private Function CalcReynoldsNum_Amb(ByRef Density As Single, ByRef Velocity As Single, ByRef PipeOD As Single, ByRef DynViscosity As Single)
        Dim ReynoldsNum As Single
        ' Re = ρ·V·D/μ, using the outer diameter as D.
        ReynoldsNum = Density * Velocity * PipeOD / DynViscosity

        CalcReynoldsNum_Amb = ReynoldsNum
        CalcReynoldsNum_Amb = CalcReynoldsNum_Amb
    End Function

    Private Function hc_correlation_DEAD(ByRef ReynoldsNumber As Single, ByRef Visc As Single, ByRef SpecHeat As Single, ByRef TCond As Single, ByRef diameter As Single, ByRef PrExponent As Single, ByRef ReExponent As Single, ByRef NuConstant As Single) As Single

    End Function

    Friend Function HToP(ByRef PipeIndex As Integer, ByVal GPipe As Single, Optional ByRef OKZero As Boolean = True, Optional ByRef UsePartialPipe As Boolean = False) As Single
        ' GPIPE is the mass flowrate thru the pipe
        ' for rHeatLoad rHeatTransfer to be correct, the momentum must be evaluated at the full-pipe flow rate
        If GPipe = 0 And OKZero = False Then
            HToP = PipeObj(PipeIndex).rho * 0.0069444438888889

        Else
            HToP = PipeObj(PipeIndex).rho * GPipe * pCon ' converts to pressure gradient in psid/feet
        End If
        ' Partial-pipe scaling applies only when a non-negative fill percentage is set. For
        ' example, 40 scales the result by 0.4, and a negative value skips the scaling.
        If UsePartialPipe And PipeObj(PipeIndex).PartialFullPct >= 0 Then
            HToP = HToP * PipeObj(PipeIndex).PartialFullPct / 100
        End If
    End Function


End Module

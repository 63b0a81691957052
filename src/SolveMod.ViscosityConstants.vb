Option Strict Off
Option Explicit On

Imports DevExpress.XtraEditors
Imports System.Math
Imports System.Runtime.InteropServices
Imports DevExpress.XtraBars
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.BandedGrid

Partial Module SolveMod

#Region "Solver Global Variables"

#End Region        'Solver Global Variables

#Region "Op Limits"

    ''' <summary>
    ''' Re-calculate Viscosity Correction Factors (called PumpCH, PumpCQ, PumpCE) for Pumps.
    ''' This is used to recalculate viscosity correction factors after an initial 
    ''' estimate has been developed.
    ''' </summary>
    ''' <param name="CheckFixedFlow">Used to identify Fixed and Control pumps when setting derivative data and friction factors (True) or all other type pumps (False)</param>
    ''' <param name="PumpJctIndex">Zero (default) if all pumps are to be updated and have proper pumping rates assigned to then.  Otherwise, specifies to update only one pump.</param>
    ''' <param name="PumpFlow">If less than zero then the solver leg flow is used, otherwise the input pump flow</param>
    ''' <param name="ForceFixedFlow">Since counter pumps are tagged as fixed flow pumps in MakeJctList()(), this may be used to treat Counter and SensFlow pumpsas if they are fixed flow (True)or not (False) when sizing the pump</param>
    ''' <param name="CurrentPumpSpeed">Pump speed relative to the rated speed; if not greater than zero the solver speed is used</param>
    ''' <remarks>
    ''' Called By:
    '''     SetHGExtension()
    '''     SetInitialFlowESOL()
    '''     ControlQM_Loop()
    '''     FindIPFlowsWrapper() (2 calls)
    '''     SetupIterationMethod() (2 calls)
    '''     Solve() (5 calls)
    '''     SolveLineElementLoss()
    '''     TryCavitatingPumpSimulation() (3 calls)
    '''     FCV_CVOL_TwoQuadrantSimWhenClosed()
    ''' Calls:  CalcCHSolids() 
    '''         CalcCHSolids_4CM() 
    '''         DP_FCV_or_PumpFlow 
    '''         GetWarmanERFromHR 
    '''         HI967_SizingAssumeBEP 
    '''         HI967_CurveCalculate
    '''         HI967_CurveAssumeBEP
    '''         PumpDP
    '''         Solver3.PipeViscosity
    '''         UpdateBEP
    ''' </remarks>
    Friend Sub UpdateViscConst(ByVal CheckFixedFlow As Boolean, Optional ByRef PumpJctIndex As Integer = 0, Optional ByVal PumpFlow As Double = -1.0F, Optional ByVal ForceFixedFlow As Boolean = False, Optional ByVal CurrentPumpSpeed As Single = -1.0F, Optional ByVal CheckForErrors As Boolean = False)
        'This sub updates the viscosity constant for a pump based on the current rate.

        'NOTE!!!! This code is a replica of code found in the FlowCorrect subroutine
        'If any changes are made or any bugs are found in this code then the 
        'equivalent changes will most likely be necessary in the FlowCorrect subroutine.

        Dim SlurryCH As Single
        Dim Jct As Integer
        Dim slurryCE As Single
        Dim SlurryCQ As Single
        Dim PipeIndex1 As Integer
        Dim PipeIndex2 As Integer
        Dim SolverLegIndex As Integer
        Dim BEPEff As Single
        Dim ReturnErrorLevel As Integer
        Dim NewtAccuracy As Single
        Dim PumpSpeed As Single
        Dim FluidIndex As Integer
        Dim PumpDerivative As Single
        Dim Slurry_ImpDia As Single
        Dim SolidsDensity As Single
        Dim Slurry_Pipe As Single
        Dim Slurry_SolidMassFraction As Single
        Dim Slurry_SolidVolFraction As Single
        Dim Slurry_SolidsDiameter As Single
        Dim ChempakErrorCode As Integer
        Dim CompCount As Integer

        For CompCount = 1 To ComponentData.NumberOfComponentTypes(ComponentType.Pump)
            Jct = JctPump(CompCount).JctIndex

            ' PumpJctIndex 0 selects every pump. Any other value selects only the pump on that
            ' junction.
            If (PumpJctIndex = 0) Or (PumpJctIndex = Jct) Then     'if this equals the pump number for the 4cm, or if all pumps should be updated then do the following...

                With JctPump(CompCount).JPump

                    If .ViscosityCorrection = 0 And .SlurryDerateMethod <= 0 Then
                        .PumpCH = 1.0F
                        .PumpCQ = 1.0F
                        .PumpCE = 1.0F
                    ' Viscosity correction is off and no slurry mode is active, so any derate
                    ' method set on the pump is ignored.
                    ElseIf .ViscosityCorrection = 0 And SlurryMode() = slurrymodeEnum.slurrymodeNone Then
                        .PumpCH = 1.0F
                        .PumpCQ = 1.0F
                        .PumpCE = 1.0F
                    ' User-entered factors are copied unchanged. This branch is reached only when
                    ' viscosity correction is on or a slurry mode is active, because the branch
                    ' above catches the rest.
                    ElseIf .SlurryDerateMethod = 3 Then     'if a user defined pump is used...
                        .PumpCH = .UserPumpCH
                        .PumpCQ = .UserPumpCQ
                        .PumpCE = .UserPumpCE

                    ElseIf (.IsFixedFlowPump = CheckFixedFlow) Or (.IsControlFlowPump = CheckFixedFlow) Then   'meaning that if the FALSE just have been passed then do all the rest

                        PipeIndex1 = JctObj(Jct).PipeIndex(1)
                        PipeIndex2 = JctObj(Jct).PipeIndex(2)
                        ' PipeInWhichLeg may be signed. Only its magnitude indexes SolverLegObj.
                        SolverLegIndex = Abs(PipeObj(PipeIndex1).PipeInWhichLeg)

                        Dim CH967 As Boolean = False
                        Dim ErosionTesting As Boolean = False
                        Dim WhartonCoulson As Boolean = False

                        If SystemData.VariableProperties = 1 Then
                            FluidIndex = PipeObj(PipeIndex1).FluidIndex
                            ' A pipe with no fluid index is logged and falls back to fluid 1, so
                            ' the ProjectFluid lookups below always get an index of at least 1.
                            If FluidIndex = 0 Then
                                CommonFiles.WriteLog()
                                FluidIndex = 1
                            End If
                        Else
                            FluidIndex = 1
                        End If

                        ' A MaxEfficiencyType of -1 with a two-phase fluid that carries solids
                        ' turns on the CH967 path even when no slurry mode is set.
                        If .MaxEfficiencyType = -1 Then
                            If SystemData.ProjectFluid(FluidIndex).FluidType = FluidTypeEnum.TwoPhase And SystemData.ProjectFluid(FluidIndex).NumSolidsAdded > 0 Then CH967 = True
                        End If

                        ' Derate methods map as follows: 1 is erosion testing, 4 is
                        ' WhartonCoulson, and 2 is CH967. They are honoured only while a slurry
                        ' mode is active.
                        If SlurryMode() <> slurrymodeEnum.slurrymodeNone Then
                            If .SlurryDerateMethod = 1 Then
                                ErosionTesting = True
                            ElseIf .SlurryDerateMethod = 4 Then
                                WhartonCoulson = True
                            ElseIf .SlurryDerateMethod = 2 Then
                                CH967 = True
                            End If
                        End If

                        ' All three factors start at 1 so that any path that does not assign one
                        ' leaves it at 1. The CH967 and erosion-testing paths never set PumpCQ.
                        If CH967 = True Or ErosionTesting = True Or WhartonCoulson = True Then
                            .PumpCH = 1.0F
                            .PumpCQ = 1.0F
                            .PumpCE = 1.0F

                            Dim T As Single
                            'gather all required information
                            'density of slurry at pump temperature
                            If SystemData.VariableProperties = 1 Then
                                T = ConvertTemperature(PipeObj(PipeIndex1).FluidTemperature, PipeObj(PipeIndex1).FluidTemperatureUnits, "deg. C")
                            Else
                                T = ConvertTemperature(SystemData.Temperature, SystemData.TemperatureUnits, "deg. C")
                            End If

                            With SystemData.ProjectFluid(FluidIndex)
                                'density of solids
                                SolidsDensity = .FluidSolid.GetDensityValue(T)
                                ' Solids and carrier densities are both brought to S.G. so that
                                ' the ratios in the CH formulas have no units.
                                SolidsDensity = SolidsDensity * Convert_To_lbm_ft3(.FluidSolid.DensityUnits) * Convert_From_lbm_ft3("S.G.")

                                Dim PipeTempInKelvin As Single
                                Select Case .FluidType
                                    Case FluidTypeEnum.PureFluid, FluidTypeEnum.TwoPhase
                                        'density of fluid
                                        PipeTempInKelvin = ConvertTemperature(T, "deg. C", .TemperatureUnits)
                                        Slurry_Pipe = .GetDensityValue(PipeTempInKelvin, False)
                                        Slurry_Pipe = Slurry_Pipe * Convert_To_lbm_ft3(.DensityUnits) * Convert_From_lbm_ft3("S.G.")
                                    Case FluidTypeEnum.Chempak, FluidTypeEnum.other_Antoine
                                        Dim Pressure As Double
                                        Dim Temperature As Double
                                        If SystemData.VariableProperties = 1 Then
                                            Pressure = PipeObj(PipeIndex1).FluidPressure
                                            Temperature = ConvertTemperature(PipeObj(PipeIndex1).FluidTemperature, "deg. F", "deg. R")
                                        Else
                                            Pressure = ConvertPressure(SystemData.Pressure, SystemData.PressureUnits, "psia", -1.0F)
                                            Temperature = ConvertTemperature(SystemData.Temperature, SystemData.TemperatureUnits, "deg. R")
                                        End If

                                        ' The property call's result is converted straight from
                                        ' lbm/ft3 to S.G., so it is taken to be in lbm/ft3. Inputs
                                        ' are psia and deg. R.
                                        Slurry_Pipe = Chempak.AFTGetChempakPropertyPT(2, Pressure, Temperature, 0, ChempakErrorCode, SystemData.ChempakPhase, False, 1)
                                        Slurry_Pipe = Slurry_Pipe * Convert_From_lbm_ft3("S.G.")
                                    Case FluidTypeEnum.Steam
                                        Dim Pressure As Double
                                        Dim Temperature As Double
                                        If SystemData.VariableProperties = 1 Then
                                            Pressure = PipeObj(PipeIndex1).FluidPressure
                                            Temperature = ConvertTemperature(PipeObj(PipeIndex1).FluidTemperature, "deg. F", "deg. R")
                                        Else
                                            Pressure = ConvertPressure(SystemData.Pressure, SystemData.PressureUnits, "psia", -1.0F)
                                            Temperature = ConvertTemperature(SystemData.Temperature, SystemData.TemperatureUnits, "deg. R")
                                        End If

                                        Slurry_Pipe = SteamCalcProp(stmcalcPropEnum.stmcalcPressure, stmcalcPropEnum.stmcalcTemperature, stmcalcPropEnum.stmcalcDensity,
                                                   Pressure, Temperature, -1, False, FluidIndex)
                                        Slurry_Pipe = Slurry_Pipe * Convert_From_lbm_ft3("S.G.")
                                    Case FluidTypeEnum.other_RefProp, FluidTypeEnum.other_Table
                                        Dim Pressure As Double
                                        Dim Temperature As Double
                                        If SystemData.VariableProperties = 1 Then
                                            Pressure = PipeObj(PipeIndex1).FluidPressure
                                            Temperature = ConvertTemperature(PipeObj(PipeIndex1).FluidTemperature, "deg. F", "deg. R")
                                        Else
                                            Pressure = ConvertPressure(SystemData.Pressure, SystemData.PressureUnits, "psia", -1.0F)
                                            Temperature = ConvertTemperature(SystemData.Temperature, SystemData.TemperatureUnits, "deg. R")
                                        End If

                                        Slurry_Pipe = RefProp.GetProperty_FromPT(RefProp.DynamicPropertyEnum.Density, Pressure, Temperature, SystemData.ProjectFluid(FluidIndex).RefPropComposition,
                                                           SystemData.ChempakPhase, False, False, "")
                                        Slurry_Pipe = Slurry_Pipe * Convert_From_lbm_ft3("S.G.")
                                End Select
                                ' The fractions become percentages and d50 becomes millimetres,
                                ' which is the scale the CH formulas and GetWarmanERFromHR expect.
                                Slurry_SolidMassFraction = .SolidMassFraction * 100
                                Slurry_SolidVolFraction = .SolidVolFraction * 100
                                Slurry_SolidsDiameter = .FluidSolid.d50Meters * 1000 'in mm
                            End With

                            'calculate impeller size
                            If (.SlurryDerateImpellerLink = SlurryDerateImpellerLinkEnum.Linked) Then
                                ' Impeller size precedence: the linked derate size, then the
                                ' solver size, then the ratio times the configured diameter when
                                ' ImpellerData is below 1000, then the configured diameter.
                                Slurry_ImpDia = .SlurryDerateImpellerSizeSolver
                            ElseIf (.ImpellerSizeSolver > 0.0F) Then
                                Slurry_ImpDia = .ImpellerSizeSolver
                            ElseIf (.ImpellerRatioSolver > 0.0F) And UnitsExist(.PumpConfig(.CurrentConfig).ImpellerDiaUnits) And (.ImpellerData < 1000.0F) Then
                                Slurry_ImpDia = .ImpellerRatioSolver * .PumpConfig(.CurrentConfig).ImpellerDiaSolver
                            Else
                                Slurry_ImpDia = .PumpConfig(.CurrentConfig).ImpellerDiaSolver
                            End If

                            'calculate CH
                            If CH967 = True Then
                                ' A zero d50 would make Log return negative infinity, so CH is
                                ' held at 1 instead.
                                If (Slurry_SolidsDiameter > 0.0!) Then
                                    ' Worked example: solids S.G. 2.65, carrier S.G. 1.0, 30
                                    ' percent solids by mass, d50 0.227 mm. That gives 1 -
                                    ' 0.000385 * 1.65 * 2.509 * 30 * Log(10), about 0.890. When
                                    ' d50 is 0.0227 mm the Log term is zero and CH is 1. Finer
                                    ' particles give CH above 1.
                                    SlurryCH = 1.0# - 0.000385 * ((SolidsDensity - Slurry_Pipe) / Slurry_Pipe) * (1.0! + (4.0! / SolidsDensity)) * Slurry_SolidMassFraction * Log(Slurry_SolidsDiameter / 0.0227)
                                Else
                                    SlurryCH = 1.0!
                                End If

                                Dim Nq As Single = Slurry_ImpDia / 0.00328084
                                ' This scales the particle derate by 120 / Nq ^ 0.8. At 304.8 mm
                                ' the scale is about 1.236, so an initial CH of 0.89 becomes 1 -
                                ' 1.236 * 0.11, about 0.864. The scale is exactly 1 near 397 mm.
                                ' Smaller impellers deepen the derate and larger ones soften it.
                                SlurryCH = 1.0# - 120.0# / Nq ^ 0.8 * (1.0! - SlurryCH)
                                .PumpCH = SlurryCH

                                'calculate efficiency and head corrections
                                .PumpCE = GetWarmanERFromHR(SlurryCH, Slurry_SolidVolFraction)

                            ElseIf ErosionTesting = True Then
                                'calculate ch
                                If (Slurry_SolidsDiameter > 0.0!) Then
                                    ' Fractions go back to decimals and d50 goes from millimetres
                                    ' to microns for CalcCHSolids.
                                    SlurryCH = CalcCHSolids(SolidsDensity, Slurry_SolidVolFraction / 100.0!, Slurry_ImpDia, .SlurryDeratePercentFines / 100.0!, 1000.0! * Slurry_SolidsDiameter)
                                Else
                                    SlurryCH = 1.0!
                                End If
                                .PumpCH = SlurryCH

                                'calculate efficiency and head corrections
                                .PumpCE = GetWarmanERFromHR(SlurryCH, Slurry_SolidVolFraction)

                            ElseIf WhartonCoulson = True Then
                                ' Xm is the fines share of the carrier, as a volume fraction: X *
                                ' Cv / (1 - Cv * (1 - X)). For example, X = 0.5 and Cv = 0.2 give
                                ' 0.1 / 0.9, about 0.111. These slurry outputs come from
                                ' PipeIndex2, while density and flow elsewhere use PipeIndex1.
                                Dim Xm As Single = PipeObj(PipeIndex2).SLROutput_X_Fines * PipeObj(PipeIndex2).SLROutput_Cvd / (1.0F - PipeObj(PipeIndex2).SLROutput_Cvd * (1.0F - PipeObj(PipeIndex2).SLROutput_X_Fines))
                                ' With Xm = 0.111 the multiplier is 1 + 0.278 + 0.123 + 0.0019 *
                                ' Exp(2.22), about 1.419, applied to the pure-fluid viscosity.
                                Dim Mu_m As Single = (1.0# + 2.5 * Xm + 10.0# * Xm ^ 2 + 0.0019 * Exp(20.0F * Xm)) * SystemData.ProjectFluid(PipeObj(PipeIndex2).FluidIndex).ViscosityPureFluid
                                ' The specific-gravity mix is scaled by 62.316 into the lbm/ft3
                                ' noted in the trailing comment. For example, Sf 1.0, Ss 2.65 and
                                ' Xm 0.111 give about 1.183 * 62.316, roughly 73.7.
                                Dim Rho_m As Single = (PipeObj(PipeIndex2).SLROutput_Sf + Xm * (PipeObj(PipeIndex2).SLROutput_Ss - PipeObj(PipeIndex2).SLROutput_Sf)) * 62.316  'lbm/ft3

                                If .ViscosityCorrection <> 0 Then
                                    Dim PumpFlowVolume As Double
                                    Dim PumpCapacity As Double
                                    ' A negative PumpFlow, which is the default -1, means the
                                    ' solver leg flow is used instead of the argument.
                                    If PumpFlow < 0 Then
                                        PumpFlowVolume = SolverLegObj(SolverLegIndex).FlowLeg / PipeObj(PipeIndex1).rho / 0.0022280100000000003
                                        PumpCapacity = SolverLegObj(SolverLegIndex).FlowLeg / .PumpCQ
                                    Else
                                        PumpFlowVolume = PumpFlow / PipeObj(PipeIndex1).rho / 0.0022280100000000003
                                        PumpCapacity = PumpFlow / .PumpCQ
                                    End If
                                    Dim PumpFlowCapacity As Double = PumpFlowVolume / .PumpCQ
                                    ' PumpCQ must be read into PumpCapacity above before it is
                                    ' reset here. Moving the reset earlier would drop the previous
                                    ' flow correction from the capacity used by PumpDP.
                                    .PumpCH = 1.0F  'these need to be set to 1 to find the default scenario
                                    .PumpCQ = 1.0F
                                    .PumpCE = 1.0F

                                    If CurrentPumpSpeed > 0.0F Then
                                        PumpSpeed = .RatedPumpSpeedRPM * CurrentPumpSpeed
                                    Else
                                        PumpSpeed = .RatedPumpSpeedRPM * .SpeedSolver
                                    End If

                                    'find the dp for either the pump or the fixed flow link
                                    SlurryCH = 1.0F
                                    slurryCE = 1.0F
                                    SlurryCQ = 1.0F
                                    If SolverLegObj(SolverLegIndex).FlowLeg > 0.0F Then
                                        ' This is reached only when the leg flow is positive.
                                        ' Otherwise SlurryCH, SlurryCQ and slurryCE keep the 1.0
                                        ' set just above.
                                        If .IsFixedFlowPump Or ForceFixedFlow Or .PumpType = PumpTypeEnum.Counter Or .PumpType = PumpTypeEnum.SensFlow Then  'this is to cover counter pumps and sensitivity pumps which are modeled as control flow or slow pumps
                                            ' Fixed-flow, counter and sensitivity pumps take the
                                            ' derivative from the fixed-flow link's pressure drop,
                                            ' negated and converted to head, and are sized rather
                                            ' than read from a curve.
                                            PumpDerivative = -DP_FCV_or_PumpFlow(Jct, True) * PToH(PipeIndex1, G)
                                            HI967_SizingAssumeBEP(Mu_m * Convert_To_lbm_p_sec_ft("Pa-sec"), Rho_m, CSng(PumpFlowVolume), PumpSpeed, PumpDerivative, SlurryCQ, SlurryCH, slurryCE, NewtAccuracy)
                                        Else
                                            If .PumpCH_Flow < 0 Then
                                                PumpDerivative = PumpDP(Jct, PumpCapacity, True, False, CurrentPumpSpeed, False, False) * PToH(PipeIndex1, G)
                                            Else
                                                PumpDerivative = PumpDP(Jct, .PumpCH_Flow * PipeObj(PipeIndex1).rho * 0.0022280100000000003, True, False, CurrentPumpSpeed, False, False) * PToH(PipeIndex1, G)
                                            End If

                                            ' A negative PumpCH_Flow means no fixed flow is given
                                            ' for the correction. The curve is then evaluated at
                                            ' the corrected capacity and best efficiency is
                                            ' assumed. Otherwise the curve is evaluated at
                                            ' PumpCH_Flow.
                                            If .PumpCH_Flow < 0 Then
                                                PumpDerivative = PumpDP(Jct, PumpCapacity, True, False, CurrentPumpSpeed, False, False) * PToH(PipeIndex1, G)
                                                HI967_CurveAssumeBEP(Mu_m * Convert_To_lbm_p_sec_ft("Pa-sec"), Rho_m, CSng(PumpFlowVolume), PumpSpeed, PumpDerivative, SlurryCQ, SlurryCH, slurryCE, NewtAccuracy)
                                            Else
                                                PumpDerivative = PumpDP(Jct, .PumpCH_Flow * PipeObj(PipeIndex1).rho * 0.0022280100000000003, True, False, CurrentPumpSpeed, False, False) * PToH(PipeIndex1, G)
                                                HI967_CurveCalculate(Mu_m * Convert_To_lbm_p_sec_ft("Pa-sec"), Rho_m, CSng(PumpFlowVolume), PumpSpeed, .PumpCH_Flow, PumpDerivative, SlurryCQ, SlurryCH, slurryCE, NewtAccuracy)
                                            End If
                                        End If
                                    End If
                                Else
                                    SlurryCH = 1.0F
                                    slurryCE = 1.0F
                                    SlurryCQ = 1.0F
                                End If

                                'CalcCHSolids_4CM gets ch and updates pumpce becaue ch changes so ce needs to changed to account for ch changes.
                                CalcCHSolids_4CM(PipeIndex2, Slurry_ImpDia * Convert_From_Feet("meters"), SlurryCH, slurryCE, (.ViscosityCorrection <> 0), SlurryCH, slurryCE)
                                ' CalcCHSolids_4CM overwrites SlurryCH and slurryCE. SlurryCQ
                                ' comes only from the HI967 call above, or from the 1.0 set when
                                ' viscosity correction is off.
                                .PumpCH = SlurryCH
                                .PumpCE = slurryCE
                                .PumpCQ = SlurryCQ
                            End If
                        Else

                            '*****************************************************************************
                            'Note at this point viscosity correction factors are updated only if we are not
                            'using the Wharton/Coulson, erosion testing or Warman method
                            '*****************************************************************************
                            'Find BEP Efficiency
                            If .PumpType = PumpTypeEnum.Centrifugal Then
                                If .PumpConfig(.CurrentConfig).EfficiencyDataExists Then
                                    'transient, calls a fixed flow pump fixed flow and flow control pump control flow
                                    .UpdateBEP(.CurrentConfig, 0, PipeObj(PipeIndex1).rho, BEPEff)   ' Get the current efficiency for pump
                                Else
                                    BEPEff = 0     'probably do not need to update configuration yet if already known that the data does not exist
                                End If
                                ' A nonzero BEPEff from UpdateBEP is treated as a percentage and
                                ' scaled to a decimal. Zero means no efficiency curve, and the
                                ' default 0.8 is used with warning level 2.
                                If BEPEff <> 0 Then
                                    BEPEff = 0.01 * BEPEff
                                    ReturnErrorLevel = 0
                                Else
                                    BEPEff = 0.8
                                    ReturnErrorLevel = 2
                                End If
                            Else    'non centrifugal pumps
                                ' NominalEfficiencyDecimal is already a decimal, so it is not
                                ' scaled the way the curve value is.
                                If .NominalEfficiencyDecimal > 0 Then 'user inputs positive efficiency value into GUI so use this number
                                    BEPEff = .NominalEfficiencyDecimal
                                    ReturnErrorLevel = 1
                                Else    'user inputs zero into GUI so revert to the default 0.8 efficiency and just set a warning level 2 message
                                    BEPEff = 0.8
                                    ReturnErrorLevel = 2
                                End If
                            End If

                            Dim PumpFlowVolume As Double
                            Dim PumpCapacity As Double

                            If PumpFlow < 0 Then
                                PumpFlowVolume = SolverLegObj(SolverLegIndex).FlowLeg / PipeObj(PipeIndex1).rho / 0.0022280100000000003
                                PumpCapacity = SolverLegObj(SolverLegIndex).FlowLeg / .PumpCQ
                            Else
                                PumpFlowVolume = PumpFlow / PipeObj(PipeIndex1).rho / 0.0022280100000000003
                                PumpCapacity = PumpFlow / .PumpCQ
                            End If

                            Dim PumpFlowCapacity As Double = PumpFlowVolume / .PumpCQ
                            .PumpCH = 1.0F  'these need to be set to 1 to find the default scenario
                            .PumpCQ = 1.0F
                            .PumpCE = 1.0F

                            If CurrentPumpSpeed > 0.0F Then
                                PumpSpeed = .RatedPumpSpeedRPM * CurrentPumpSpeed
                            Else
                                PumpSpeed = .RatedPumpSpeedRPM * .SpeedSolver
                            End If

                            'find the dp for either the pump or the fixed flow link
                            If SolverLegObj(SolverLegIndex).FlowLeg > 0.0F Then
                                ' This is reached only with positive leg flow. With zero or
                                ' reverse flow, the three factors keep the 1.0 assigned just
                                ' above, and no message is raised.
                                If .IsFixedFlowPump Or ForceFixedFlow Or .PumpType = PumpTypeEnum.Counter Or .PumpType = PumpTypeEnum.SensFlow Then  'this is to cover counter pumps and sensitivity pumps which are modeled as control flow or slow pumps
                                    PumpDerivative = -DP_FCV_or_PumpFlow(Jct, True) * PToH(PipeIndex1, G)
                                    HI967_SizingAssumeBEP(CSng(Solver3.PipeViscosity(PipeIndex1)), PipeObj(PipeIndex1).rho, CSng(PumpFlowVolume), PumpSpeed, PumpDerivative, SlurryCQ, SlurryCH, slurryCE, NewtAccuracy)
                                Else
                                    If .PumpCH_Flow < 0 Then
                                        PumpDerivative = PumpDP(Jct, PumpCapacity, True, False, CurrentPumpSpeed, False, False) * PToH(PipeIndex1, G)
                                    Else
                                        PumpDerivative = PumpDP(Jct, .PumpCH_Flow * PipeObj(PipeIndex1).rho * 0.0022280100000000003, True, False, CurrentPumpSpeed, False, False) * PToH(PipeIndex1, G)
                                    End If

                                    If .PumpCH_Flow < 0 Then
                                        PumpDerivative = PumpDP(Jct, PumpCapacity, True, False, CurrentPumpSpeed, False, False) * PToH(PipeIndex1, G)
                                        HI967_CurveAssumeBEP(CSng(Solver3.PipeViscosity(PipeIndex1)), PipeObj(PipeIndex1).rho, CSng(PumpFlowVolume), PumpSpeed, PumpDerivative, SlurryCQ, SlurryCH, slurryCE, NewtAccuracy)

                                    Else
                                        PumpDerivative = PumpDP(Jct, .PumpCH_Flow * PipeObj(PipeIndex1).rho * 0.0022280100000000003, True, False, CurrentPumpSpeed, False, False) * PToH(PipeIndex1, G)
                                        HI967_CurveCalculate(CSng(Solver3.PipeViscosity(PipeIndex1)), PipeObj(PipeIndex1).rho, CSng(PumpFlowVolume), PumpSpeed, .PumpCH_Flow, PumpDerivative, SlurryCQ, SlurryCH, slurryCE, NewtAccuracy)
                                    End If
                                End If

                                .PumpCH = SlurryCH
                                .PumpCQ = SlurryCQ
                                .PumpCE = slurryCE
                                'Only create messages if we are not using slurry modes or the erosion testing pump derate method
                                If CheckForErrors = True Then
                                    ' Messages are raised only when NewtAccuracy is at most 1,
                                    ' using the efficiency source level, or when it is at least
                                    ' 40. Values between 1 and 40 raise nothing.
                                    If NewtAccuracy <= 1.0 Then
                                        Select Case ReturnErrorLevel
                                            Case 0
                                                'nothing happens here 
                                            Case 1
                                                Dim SenList As New List(Of String)
                                                SenList.Add(ToSTR(JctPump(CompCount).Number))
                                                MessageManager.addMessage(MessageMgr.messageTypeEnum.PumpNoEffCurve, SenList, JctPump(CompCount).Number, False)          'die or # = 30121Pump _1_ - too few points on Eff vs Q curve for viscosity corrections
                                            Case 2
                                                Dim SenList As New List(Of String)
                                                SenList.Add(ToSTR(JctPump(CompCount).Number))
                                                MessageManager.addMessage(MessageMgr.messageTypeEnum.PumpNoEffCurveNoNominalEffData, SenList, JctPump(CompCount).Number, False)     'die or # = 30122Pump _1_ - insufficient pump performance data
                                        End Select
                                    ElseIf NewtAccuracy >= 40.0 Then
                                        Dim SenList As New List(Of String)
                                        SenList.Add(ToSTR(JctPump(CompCount).Number))
                                        MessageManager.addMessage(MessageMgr.messageTypeEnum.PumpPropOutsideValidRangeViscCorrection, SenList, JctPump(CompCount).Number, False)         'die or # = 30123Pump _1_- property calculations for viscosity correction method corrector iterations exceeded 1SL -- viscosity corrector = _2_, SG = _3_, flow = _4_
                                    End If
                                End If
                            End If
                        End If
                    End If
                    ' This runs for every selected pump, whichever branch set the factors, so
                    ' four-quadrant rated data is rebuilt after the factors change.
                    Select Case (.TransientModel)
                        Case 3, 4, 6, 7
                            'four quadrant pumps with user-input data
                            If (.FourQuadRatedConditions = 2) Then
                                .SetupPumpRatedData(True, True, 0)
                            End If
                    End Select

                End With
            End If
        Next CompCount

    End Sub


    Friend Sub UpdateTimer()

    End Sub

    ''' <summary>
    ''' Update volume balance junctions
    ''' </summary>
    ''' <remarks>
    ''' Called By:
    '''     Solve()
    '''     UpdateFlowSrcSnk()
    ''' </remarks>
    Sub UpdateVolBalJcts()
        Dim JctIndex As Integer
        Dim UIndex As Integer
        Dim DIndex As Integer
        Dim nComp As Integer
        Dim CompCount As Integer

        nComp = ComponentData.NumberOfComponentTypes(ComponentType.VolBal)
        For CompCount = 1 To nComp

            ' Junctions are found by tag number, not by their position in JctVolBal.
            JctIndex = JctIndexFromTag(JctVolBal(CompCount).Number)
            ' A positive first pipe number keeps the stored upstream and downstream order.
            ' Otherwise the two pipe indexes are swapped.
            If JctVolBal(CompCount).PipeNumber(1) > 0 Then
                UIndex = JctVolBal(CompCount).PipeIndex(DIR.upStream)
                DIndex = JctVolBal(CompCount).PipeIndex(DIR.downStream)
            Else
                UIndex = JctVolBal(CompCount).PipeIndex(DIR.downStream)
                DIndex = JctVolBal(CompCount).PipeIndex(DIR.upStream)
            End If

            ' For example, upstream flow 10 with densities 62.4 upstream and 60 downstream gives
            ' -10 * (1 - 0.9615), about -0.385. Equal densities give zero. A denser downstream
            ' fluid makes the value positive.
            JctObj(JctIndex).FlowJct = -PipeObj(UIndex).OutputFlowPipe * (1.0F - PipeObj(DIndex).rho / PipeObj(UIndex).rho)
        Next CompCount
    End Sub
#End Region

#Region "Vapor, Cavitation and PCV Limits"


    ''' <summary>
    ''' Checks whether the vapor pressure data needed for vapor conditions exists for a fluid.
    ''' </summary>
    ''' <param name="FluidIndex">Index to fluid of interest so that we can check that the fluid data necessary for
    ''' vapor conditions exist.</param>
    ''' <returns>
    ''' For unspecified, pure and two phase fluids, True if the vapor pressure units exist
    ''' (for unspecified fluids with pipe specific properties, if a pipe using the fluid has a vapor pressure greater than zero;
    ''' for pure and two phase fluids with pipe specific properties, if the vapor pressure at the mean temperature is greater than zero).
    ''' For all other fluids, true is returned.
    ''' </returns>
    ''' <remarks>
    ''' Called By:
    '''     EnergyBalValve()
    '''     EnergyBalValve_JT()
    '''     EnergyBalValve_NT()
    '''     FCV_Index()
    '''     FlowBal_Pipe()
    '''     JctInitialFlow()
    '''     TestVapor()
    '''     TestCav()
    '''     TestFlashSlurry()
    '''     TraceNWayJctError()
    '''     vlvCavitatingValveSimulation()
    ''' </remarks>
    Friend Function VaporDataExists(Optional ByRef FluidIndex As Integer = 1) As Boolean
        Dim tvp As Single
        ' Starts False, so a fluid type not listed below, or an unmatched VariableProperties
        ' value, returns False.
        VaporDataExists = False

        Select Case SystemData.ProjectFluid(FluidIndex).FluidType
            Case FluidTypeEnum.Unspecified
                Select Case SystemData.VariableProperties
                    Case 0
                        If (UnitsExist(SystemData.VaporPressureUnits)) Then VaporDataExists = True
                    Case 1
                        Dim i As Integer
                        ' With pipe-specific properties, this is True at the first pipe using this
                        ' fluid whose first vapor pressure entry is positive. It is False when no
                        ' pipe uses the fluid.
                        For i = 1 To MaxPipeIndex
                            If (PipeObj(i).FluidIndex = FluidIndex) Then
                                If (PipeObj(i).vp(1) > 0.0!) Then
                                    VaporDataExists = True
                                    Exit Function
                                End If
                            End If
                        Next
                    Case 2, 3
                        If (UnitsExist(SystemData.ProjectFluid(FluidIndex).VaporPressureUnits)) Then VaporDataExists = True
                End Select

            Case FluidTypeEnum.PureFluid, FluidTypeEnum.TwoPhase
                Select Case SystemData.VariableProperties
                    Case 0
                        If (UnitsExist(SystemData.VaporPressureUnits)) Then VaporDataExists = True
                    Case 1
                        If (UnitsExist(SystemData.ProjectFluid(FluidIndex).VaporPressureUnits)) Then
                            ' The vapor pressure is tested at the midpoint of the fluid's
                            ' temperature range. For example, 40 and 100 give 70, in the fluid's
                            ' own units.
                            tvp = (SystemData.ProjectFluid(FluidIndex).MaxTemp + SystemData.ProjectFluid(FluidIndex).MinTemp) / 2.0!
                            If (SystemData.ProjectFluid(FluidIndex).GetVaporPressureValue(tvp) > 0.0!) Then VaporDataExists = True
                        End If
                    Case 2, 3
                        If (UnitsExist(SystemData.ProjectFluid(FluidIndex).VaporPressureUnits)) Then VaporDataExists = True
                End Select

            ' Property-library fluid types compute vapor pressure themselves, so they always
            ' report True.
            Case FluidTypeEnum.Chempak, FluidTypeEnum.other_Antoine, FluidTypeEnum.Steam, FluidTypeEnum.other_RefProp, FluidTypeEnum.other_Table

                VaporDataExists = True
        End Select
    End Function



#End Region

#Region "Sum K Function"


    ''' <summary>
    ''' Uses polynomial equation to determine Sum of K by returning C0 + (C1*X) + (C2*X^2) + (C3*X^3) + (C4*X^4) where 
    ''' JctConstant(JctIndex,0) = C0
    ''' JctConstant(JctIndex,1) = C1
    ''' JctConstant(JctIndex,2) = C2
    ''' JctConstant(JctIndex,3) = C3
    ''' JctConstant(JctIndex,4) = C4
    ''' FlowVariable = X
    ''' </summary>
    ''' <param name="JctIndex">Index of the junction of interest</param>
    ''' <param name="FlowVariable">The junction flow - what Is returned is the optimized junction K factor based on input junction flow</param>
    ''' <remarks>
    ''' Called By:
    '''     JctKCalc()
    ''' Calls:
    '''     none
    ''' </remarks>
    Private Function VarDPSum(ByRef JctIndex As Integer, ByVal FlowVariable As Single) As Single
        Dim Index As Integer
        For Index = 0 To 4
            ' The function value starts at 0 and accumulates. X ^ 0 is 1 even for X = 0, so zero
            ' flow returns C0. For example, C0 = 1 and C1 = 2 with the rest 0 give 7 at X = 3.
            VarDPSum = VarDPSum + (JctConstant(JctIndex, Index) * FlowVariable ^ Index)
        Next Index

    End Function


    ''' <summary>
    ''' Uses polynomial equation to determine Sum of K by returning C0 + (C1*X) + (C2*X^2) + (C3*X^C4) where 
    ''' JctConstant(JctIndex,0) = C0
    ''' JctConstant(JctIndex,1) = C1
    ''' JctConstant(JctIndex,2) = C2
    ''' JctConstant(JctIndex,3) = C3
    ''' JctConstant(JctIndex,4) = C4
    ''' FlowVariable = X
    ''' </summary>
    ''' <param name="JctIndex">Index of the junction of interest</param>
    ''' <param name="FlowVariable">The junction flow - what Is returned is the optimized junction K factor based on input junction flow</param>
    ''' <remarks>
    ''' Called By:
    '''     JctKCalc()
    ''' Calls:
    '''     none
    ''' Important Note:
    ''' If Flow is zero then the (C3*X^C4) term is not added
    ''' </remarks>
    Private Function VarKSum(ByRef JctIndex As Integer, ByRef FlowVariable As Single) As Single
        Dim Index As Integer
        For Index = 0 To 2
            VarKSum = VarKSum + (JctConstant(JctIndex, Index) * FlowVariable ^ Index)
        Next Index

        ' For X = 0 only C0 is returned. Skipping the last term avoids 0 raised to a negative C4,
        ' which is infinite.
        If FlowVariable = 0.0! Then Exit Function
        ' For example, C0 = 0.5, C1 = C2 = 0, C3 = 2 and C4 = -0.5 at X = 4 give 0.5 + 2 * 0.5 =
        ' 1.5.
        VarKSum = VarKSum + (JctConstant(JctIndex, 3) * FlowVariable ^ JctConstant(JctIndex, 4))

    End Function


#End Region


End Module

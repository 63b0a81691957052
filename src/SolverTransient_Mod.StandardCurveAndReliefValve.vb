Option Strict Off
Option Explicit On

Imports Compass.ImpulseWaterhammerEngine

Partial Module SolverTransient_Mod

#Region "Variable Declarations"


#End Region

#Region " Pump Functions"

    Friend Sub PumpCalcStandardCurveWithInertia(ByVal jct As Integer, ByVal CurrentTime As Single)

        'Modified item mod12287

        'Solves the HGL for each pump junction and the end of each connecting pipe
        'following a pump junction solution then updates the heads and flows for the
        'pump junctions and connecting pipes

        Dim n As Integer
        Dim PipeNum1 As Long
        Dim PipeNum2 As Integer
        Dim LocNdx2 As Long

        Call GetConnectingPipeSectionNums(jct, n, PipeNum1, PipeNum2, LocNdx2)

        Dim Jct_Pressure As Double
        Dim Jct_DP As Double
        Dim TankHead As Double
        Dim TankElev As Double

        Call GetCharacteristicConstants(n, PipeNum1, PipeNum2, LocNdx2, Jct_Pressure, Jct_DP, TankHead, TankElev)

        Dim Speed As Double ' In Radians/sec

        Dim LastPowerEntered As Double
        Dim LastTorqueEntered As Double
        Dim Torque As Double
        Dim StartupTorque As Double

        Dim SpeedError1 As Double
        Dim SpeedError2 As Double
        Dim Speed1 As Double
        Dim Speed2 As Double
        Dim SpeedHigh As Double
        Dim BackPress As Double

        Dim PumpFlowExit As Double
        Dim ReliefValveFlow As Single
        Dim LastValveStep As Single

        Dim RelaxationFactor As Double
        Dim PowerExit As Double


        'unique for pump with inertia
        Dim ConditionMet As Boolean
        Dim ConditionNotMet As Boolean
        Dim IterationNum As Integer
        Dim MaxNumIterations As Integer
        Dim SpeedChange As Double
        Dim PumpMotorTorque As Double
        Dim SpeedEstimate As Double
        Dim SpeedLast As Double
        Dim SpeedNew As Double
        Dim SolutionFoundFlag As Boolean
        Dim SecantStep As Boolean
        Dim SpeedChgMultiplier As Double

        'Set relaxation factor from uinput file
        If JctObj(jct).JPump.PumpOperation = GlobalDeclarations.PumpOperationEnum.PumpOperationStartup And TransientControl.PumpStartRelax > 0.0 And TransientControl.PumpStartRelax <= 1.0 Then
            RelaxationFactor = TransientControl.PumpStartRelax
        ElseIf JctObj(jct).JPump.PumpOperation = GlobalDeclarations.PumpOperationEnum.PumpOperationTripped And TransientControl.PumpTripRelax > 0.0 And TransientControl.PumpTripRelax <= 1.0 Then
            RelaxationFactor = TransientControl.PumpTripRelax
        Else
            RelaxationFactor = 1
        End If

        'set up convergence variables
        SpeedError2 = 1.0E-04
        'this error tolerance in radians/sec ~ 0.01 revs/minute
        Speed1 = 0.0
        ConditionMet = False
        SpeedChgMultiplier = 0.00001
        SolutionFoundFlag = False
        SecantStep = False
        'Torque and Head coefficients are calibrated for steady state.
        'During a transient, need to adjust by alpha squared.

        'checks for submerged pump jun.
        If JctObj(jct).JPump.SubmergedPump Then
            Dim CurPump As Pump
            TankHead = 0.0
            n = 0
            CurPump = JctObj(jct).JPump
            If SystemData.VariableGExists And CurPump.SubmergedPumpSurfaceType = GlobalDeclarations.SubmergedPumpSurfaceTypeEnum.Head Then
                Dim Delta_VertGP As Double
                ' Elevation difference to pressure through rho and G. It is added to the ambient
                ' pressure at the junction elevation.
                Delta_VertGP = (CurPump.SubmergedPressureSolver - JctObj(jct).JctElevation(1)) * JctObj(jct).rho * SolveMod.G * pCon
                Jct_Pressure = Delta_VertGP + GetPAmbientAt(GlobalDeclarations.PressureAmbientLocationEnum.UseElevation, 0, 0, JctObj(jct).JctElevation(1), 0)
            Else

                'note that solver variable was most recently updated in PumpSharedFunctions.calculateSolverVariableFromInputWhenSubmerged
                Jct_Pressure = CurPump.SubmergedPressureSolver
            End If
            CurPump = Nothing
        End If

        Dim CurPump2 As Pump = JctObj(jct).JPump

        If CurPump2.LastSpeed <> 0.0 Then
            ' This is last step's load torque, formed the same way as Torque below (power over
            ' speed times WR). At zero speed it is taken as 0.
            LastPowerEntered = CurPump2.LastPower / (CurPump2.LastSpeed * CurPump2.WR)
        Else : LastPowerEntered = 0.0
        End If

        LastTorqueEntered = CurPump2.LastTorqueMotor - LastPowerEntered
        ' Predictor: last speed advanced by last step's net torque over one time step. Keep this
        ' factor in step with the corrector below, or the two stop agreeing at steady speed.
        Speed = CurPump2.LastSpeed + LastTorqueEntered * (DeltaTime * 32.17404 / (CurPump2.WR * CurPump2.InertiaSolver))
        'now speed = old speed + change in speed

        If Speed < 0 Then
            Speed = 0.0
        End If

        'Speed bisection variables
        MaxNumIterations = 1000

        ' 1001 passes at most. Every second pass is a perturbation, so there are about 500 secant
        ' updates.
        For IterationNum = 0 To MaxNumIterations

            ConditionNotMet = False

            ReliefValveFlow = 0.0

            PumpFlowExit = PumpFlowCalcKnownSpeed(jct, Jct_Pressure, Jct_DP, TankHead, TankElev, _
                                Speed, CurrentTime, ConditionNotMet, ReliefValveFlow)

            'Modified item mod12287
            If CurPump2.PumpOperation = GlobalDeclarations.PumpOperationEnum.PumpOperationStartup Then

                ' There is no Case Else. Any other speed type leaves StartupTorque at its earlier
                ' value, which is 0 on the first pass. Operations other than startup or tripped
                ' also leave it at 0.
                Select Case CurPump2.StartupSpeedType
                    Case 0 'Startup speed type is Angular Speed Ratio
                        StartupTorque = JctObj(jct).TransientData0.GetInterpolatedValueSolverUnits(Speed * CurPump2.nr, 1, False, 0, False, False, False)

                    Case 1 'Startup speed type is Radians per Second
                        StartupTorque = JctObj(jct).TransientData0.GetInterpolatedValueSolverUnits(Speed, 1, False, 0, False, False, False)

                    Case 2 'Startup speed type is Rpm Ratio
                        StartupTorque = JctObj(jct).TransientData0.GetInterpolatedValueSolverUnits(Speed * CurPump2.nr / CurPump2.SynchronousMotorSpeedRPM, 1, False, 0, False, False, False)

                End Select
            ElseIf CurPump2.PumpOperation = GlobalDeclarations.PumpOperationEnum.PumpOperationTripped Then
                StartupTorque = 0.0

            End If

            If Speed > 0.0 Then 'avoid possible division by 0

                'alpha squared is not a factor here since both torque and power have the angular speed as a common factor and cancel out.
                PowerExit = CurPump2.CalcPowerSolverUnits(CurPump2.CurrentConfig, PumpFlowExit / CurPump2.NumberParallelPumps, True, Speed, False)
                Torque = PowerExit / (Speed * CurPump2.WR)

            Else

                PowerExit = 0 'avoid possible division by 0
                Torque = 0.0
            End If


            PumpMotorTorque = StartupTorque - Torque
            ' Corrector: last step's speed plus the average of last step's net torque and this
            ' pass's net torque over the time step, hence the 2 in the divisor. The solve has
            ' converged when the predicted Speed matches this value.
            Speed2 = CurPump2.LastSpeed + (PumpMotorTorque + LastTorqueEntered) * (DeltaTime * 32.17404 / (2 * CurPump2.WR * CurPump2.InertiaSolver))

            'check for negative speed
            If Speed2 < 0 Then
                Speed2 = 0.0
            End If


            'check speed convergence
            SpeedError1 = Speed - Speed2

            ' Convergence is tested before the bracket and secant updates. The stored Speed is
            ' therefore the predicted value, and PumpFlowExit and PowerExit from this same pass
            ' belong to it.
            If Math.Abs(SpeedError1) < SpeedError2 Then
                SolutionFoundFlag = True
                Exit For
            End If
            'adjust bisection limits
            If SpeedError1 < 0.0 Then  'speed1 is low limit
                ' Speed1 starts at 0 as the lower bracket. This holds because every speed is
                ' clamped at 0 or above.
                If Speed > Speed1 Then Speed1 = Speed

            Else  'speed is high limit

                If Not ConditionMet Then 'set high limit the first time
                    SpeedHigh = Speed
                    ConditionMet = True
                Else
                    If Speed < SpeedHigh Then SpeedHigh = Speed
                End If

            End If


            'calculate new speed estimate
            If SecantStep Then
                ' Secant slope of speed error against speed, taken from the previous pass and this
                ' one. Example: error 0.5 at speed 100, then 0.49999 at 100.00001, gives a slope
                ' of -1, so with relaxation 1 the next speed is about 100.5.
                SpeedEstimate = (SpeedChange - SpeedError1) / (SpeedLast - Speed)
                SpeedNew = Speed - RelaxationFactor * SpeedError1 / SpeedEstimate
                'update speed bisection limits
                If ConditionMet Then
                    If SpeedNew < Speed1 Or SpeedNew > SpeedHigh Then
                        SpeedNew = (Speed1 + SpeedHigh) / 2.0
                    End If
                End If
                SecantStep = False

            Else

                SpeedChange = SpeedError1
                SpeedLast = Speed
                ' Odd passes only nudge the speed by this fixed 1e-5 rad/s to get a slope for the
                ' next pass. This step ignores the bisection brackets.
                SpeedNew = Speed + SpeedChgMultiplier
                SecantStep = True
            End If

            Speed = SpeedNew
        Next

        CurPump2 = Nothing

        ' On failure no pump state is committed, the check valve is not evaluated and no flow
        ' update is made for the junction.
        If Not SolutionFoundFlag Then
            TransientSolverError = SolverErrorEnum.PUMP_INERTIA_ERROR
        Else

            With JctObj(jct).JPump 'update pump data

                If .IntegralCheckValve Then
                    'set flow to 0 at initial check valve closure

                    If Not .IntegralCheckValveClosed Then
                        ' Once closed, the valve holds flow at 0 on every later step until the
                        ' reopen test passes.
                        If PumpFlowExit < .CloseFlowrateSolver Then 'need to close the check valve
                            PumpFlowExit = 0.0
                            .IntegralCheckValveClosed = True
                            JctObj(jct).AddTransientMessage(BuildEventMessage(jct, CurrentTime, "check valve closed"), CurrentTime)

                        End If
                    Else  'check if need to reopen
                        PumpFlowExit = 0.0
                        ' With PumpFlowExit at 0 the TankHead term drops out. BackPress is the
                        ' pressure the pump delivers at zero flow and the current speed.
                        BackPress = Jct_Pressure - TankHead * PumpFlowExit + PumpPressureRiseCalcKnownSpeedAndFlow(jct, Speed, PumpFlowExit) - DP_JctHydro(jct)
                        ' Reopening needs the pump side to exceed the downstream stagnation
                        ' pressure by more than DeltaPressureSolver. This step still reports zero
                        ' flow.
                        If BackPress - PipeObj(PipeNum2).PStagSecNew(LocNdx2) > .DeltaPressureSolver Then
                            .IntegralCheckValveClosed = False
                            JctObj(jct).AddTransientMessage(BuildEventMessage(jct, CurrentTime, "check valve re-opened"), CurrentTime)
                        End If
                    End If
                End If

                ' Last-step values are written only when UpdateLastStepVals is set. The predictor
                ' reads them, so leaving them untouched lets the same step be solved again from
                ' the same start.
                If UpdateLastStepVals Then
                    .LastPumpFlow = PumpFlowExit  'the .LastPumpFlow value is used by other subroutines to access the pump flow during KF solution
                    .LastDP = Jct_DP - Jct_Pressure + DP_JctHydro(jct) + (TankElev + TankHead) * PumpFlowExit

                    .LastOmega = Speed * .WR
                    .LastSpeed = Speed 'modified item mod12831
                    ' Motor torque is stored, not net torque. The next step subtracts the load
                    ' torque derived from LastPower.
                    .LastTorqueMotor = StartupTorque
                    .LastPower = PowerExit     'need to store the power per pump.
                    .SpeedSolver = .LastSpeed
                End If
            End With


            'now update the rest of the properties

            Call UpdateData_KnownFlow(jct, PumpFlowExit, False, 0, 0, False, False)  'this made special provision for vapor cavitation code originally, and has minimal affect now.

            If ActiveCavitationModel = GlobalDeclarations.cavitationModelEnum.cavitationModelDVCM Then
                'pressure is known in this case, from the VaporCavitationCalcs2 code

                ' now call the basic value for flow to check cavitation caused by pump speed and
                ' calculate the new speed (checking if the speed has changed due to cavit. effects
                LastValveStep = Speed

                ' Speed is passed in and out through LastValveStep, which is a Single.
                Call PumpVaporCalculations(jct, LastValveStep, n, PipeNum2, Jct_Pressure, Jct_DP, TankHead, TankElev, CurrentTime)

                Speed = LastValveStep

                'Note that if you have a pump and then a relief valve, in the donothingifvaporpressurereached code, then the pressure in front of the valve will be held at vapor pressure for a long time,
                'and for the for the do nothing if vapor pressure reached case, this is infinite.
            End If

        End If

    End Sub

    ''' <summary>
    ''' Returns the pump head or pressure rise for speed ratio alf and mass flow. It returns 0 when
    ''' alf is 0 or less, and also for any curve fit type other than 1 or 2.
    ''' </summary>
    Private Function PumpPressureRiseCalcKnownSpeedAndFlow(ByVal jct As Integer, ByVal alf As Single, ByVal mdotpump As Double) As Double
        'Modify code to use solver units.

        Dim rho As Single 'Value of density at junction.
        Dim Vterm(4) As Single
        Dim e As Integer 'counter variables
        Dim nCurveFitConsts As Integer 'number of coefficients for curve fit 
        Dim qpump As Single
        Dim PumpHeadExit As Double
        Dim hpump As Double
        Dim PipeNum As Integer
        Dim HeadToPressure As Single


        With JctObj(jct) 'Take a shortcut.
            rho = .rho

            'Calculate the polynomial terms.
            If alf <= 0.0# Then
                'Avoid division by zero when the speed ratio is zero.
                '  Set polynomial to zero (zero terms).
                PumpHeadExit = 0.0#
            Else
                'The speed ratio is nonzero. 
                'Calculate the polynomial terms.

                With JctObj(jct).JPump

                    '- Ensure mass flow is positive.
                    If mdotpump < 0.0# Then mdotpump = 0.0#

                    Select Case .PumpConfig(.CurrentConfig).CurveFitType

                        Case 1  'Curve fit type is polynomial.

                            'Set the number of constants used to determine the pump curve fit.
                            nCurveFitConsts = .PumpConfig(.CurrentConfig).NumCurveFitConsts - 1
                            PumpHeadExit = 0.0#

                            ' Term e scales as alf^(2-e), so the constant term follows the square
                            ' of the speed ratio. Vterm holds five terms, so NumCurveFitConsts
                            ' must not exceed 5.
                            For e = 0 To nCurveFitConsts

                                'Calculate the polynomial term.
                                'NOTE: Vterm is in units of (Feet**(2-e))/(Feet**e)*Seconds**2)
                                Vterm(e) = CSng(alf ^ (2 - e) * 1.0# / .TransientPumpCQ ^ e * .ConstantFullSpeed(e) * JctObj(jct).DesignFactor * .TransientPumpCH)

                                PumpHeadExit = PumpHeadExit + Vterm(e) * ((mdotpump / .NumberParallelPumps) ^ e)

                            Next e

                        Case 2

                            If .PressureType = 0 Then
                                'the curve fit type is a parametric equation and it is an HTOP curve
                                PipeNum = JctObj(jct).PipeIndex(1)
                                HeadToPressure = PipeObj(PipeNum).HToP
                            End If

                            ' The curve is read at flow divided by the speed ratio, per pump.
                            ' Example: flow 100, alf 0.5, CQ 1 and 2 pumps give a lookup at 100,
                            ' and the head is then scaled by 0.25.
                            qpump = mdotpump / alf / .TransientPumpCQ / .NumberParallelPumps
                            If .FlowType = 0 Then
                                qpump = qpump / rho 'convert to volume flow rate for HTOQ curve.
                            End If
                            If qpump < 0.0# Then qpump = 0.0#  'safety check

                            hpump = (alf ^ 2) * GlobalDeclarations.JctObj(jct).DesignFactor * .TransientPumpCH

                            PumpHeadExit = hpump * RawDataManager(.PumpCurveSetIndex).GetInterpolatedValueSolverUnits(qpump, 1, True, 0, False, False, False)

                            If .PressureType = 0 Then
                                'Curve is HTOP so convert the pump head to pump pressure (ft to psi).
                                PumpHeadExit = PumpHeadExit * HeadToPressure
                            End If


                    End Select
                End With

                'So far pumpheadExit = the head gain in the pump

            End If

        End With
        Return PumpHeadExit
    End Function


#End Region

#Region " Relief Valve & Private Functions"

    ''' <summary>
    ''' Sets relief valve flow for the given Cv and returns it in FlowExit. Types 1 and 2 solve flow
    ''' from the characteristics, and type 3 solves a discharge and fixes the junction pressure.
    ''' </summary>
    Private Sub UpdateData_KnownReliefValveCv(ByVal jct As Integer, ByVal Cv As Double, ByRef FlowExit As Double, ByVal cp1 As Double, ByVal CM2 As Double, ByVal BP1 As Double, ByVal BM2 As Double, Optional ByVal BackPressure As Double = 0.0)

        Dim pcrit As Double
        Dim n As Integer
        Dim PipeNum1 As Integer
        Dim PipeNum2 As Integer 'unmapped pipe number for second end of connecting pipe
        Dim LocNdx2 As Integer


        Select Case JctObj(jct).JReliefValve.ValveType
            Case 1, 2

                If ActiveCavitationModel = GlobalDeclarations.cavitationModelEnum.cavitationModelDGCM Then

                    If GlobalDeclarations.JctObj(jct).JReliefValve.ValveType = 1 Then ' Reliefvsalve is an open to atmosphere valve

                        ValveCalcDGCM(jct, Cv, FlowExit, 0.0, DP_JctHydro(jct), True)

                    ElseIf GlobalDeclarations.JctObj(jct).JReliefValve.ValveType = 2 Then ' Reliefvsalve is a closed to atmosphere valve
                        ' Any BackPressure the caller passes is replaced by CM2 for a closed
                        ' valve. An open valve uses 0.
                        BackPressure = CM2

                        ValveCalcDGCM(jct, Cv, FlowExit, BackPressure, DP_JctHydro(jct), True)

                    End If

                Else
                    FlowExit = ValveFlowCalc(cp1, CM2, BP1, BM2, Cv, GlobalDeclarations.JctObj(jct).rho, DP_JctHydro(jct))

                    Call UpdateData_KnownFlow(jct, FlowExit, False, 0, 0, False, False)

                    'note this is checking for vapor cavitation throughout the network
                    If ActiveCavitationModel = GlobalDeclarations.cavitationModelEnum.cavitationModelDVCM Then

                        Call GetConnectingPipeSectionNums(jct, n, PipeNum1, PipeNum2, LocNdx2)

                        ValveVaporCalculations(jct, Cv, n, PipeNum2, cp1, CM2, BP1, BM2)
                    End If
                End If

            Case 3

                'Item modXXXXX modified for 5.30 from pg 3- 213 by adding code to handle zero flow solution with vapor cavitation
                If Cv = 0 Then
                    'set zero flow solution
                    If ActiveCavitationModel = GlobalDeclarations.cavitationModelEnum.cavitationModelDGCM Then

                        'Note you cannot call the ValueCalcDGCM with Cv=0 because the area is 0 and so no flow rate is calculated
                        Dim FlowChanged As Boolean = False
                        Dim Cd As Double = 1.0
                        JctCalcLosslessDGCM(jct, FlowChanged, Cd)
                    Else
                        Dim OrificeCd As Single
                        Dim DeadheadFlow As Double

                        'For non0-cavitation, deadhead flowrate is based on the friction loss coefficient (valv area) and the flow rate has already been calculated
                        'for post vapor cavitation, the same flowrate is assumed, and the Cv is then lowered for a dead-head condition.
                        DeadheadFlow = InteriorPipeFlow(cp1, CM2, BP1, BM2, 0.0) 'set flowrate to zero
                        Call UpdateData_KnownFlow(jct, DeadheadFlow, False, 0, 0, False, False)

                        'note that this is called when a vapor cavitation occurs somewhere, including downstream for the valve
                        If ActiveCavitationModel = GlobalDeclarations.cavitationModelEnum.cavitationModelDVCM Then

                            Call GetConnectingPipeSectionNums(jct, n, PipeNum1, PipeNum2, LocNdx2)
                            ' Here -1 is passed in the Cv position, unlike the nonzero Cv path.
                            OrificeCd = -1

                            ValveVaporCalculations(jct, OrificeCd, n, PipeNum2, cp1, CM2, BP1, BM2)
                        End If
                    End If


                    'define flowexit, pressure, and force relief to open. Include code for force opening and time termination
                    FlowExit = 0.0

                    'This is for the non-zero cv case (includes both GVCM and DVCM solutions, the figures handle this situation)
                Else

                    ' Last step's valve flow is passed into the discharge calculation.
                    Dim ValveFlowrate As Double = JctObj(jct).JReliefValve.LastValveFlow

                    If ActiveCavitationModel = GlobalDeclarations.cavitationModelEnum.cavitationModelDGCM Then

                        'this modifies the backpressure based on dissolved gas.
                        Call DischargeCalcDGCM(jct, BackPressure, ValveFlowrate, FlowExit, Cv, pcrit)

                    Else
                        ' Only this path scales Cv. DischargeCalcDGCM receives Cv unscaled.
                        Dim ValveCv As Double = Cv * CV_TO_CdA

                        Call DischargeCalc(jct, ValveCv, ValveFlowrate, BackPressure, FlowExit, pcrit)
                    End If

                    ' Junction pressure is fixed at pcrit from the discharge calculation, with the
                    ' flow passed with its sign reversed.
                    Call UpdateData_KnownPressure(jct, pcrit, True, 0, False, False, True, 0, 0, 0, -1 * FlowExit)
                    ' NOTE there's a limitation here because nothing is done to update the Cv value from Cd and area.
                    'For the pressure relief case, there is no problem because the Cv is held constant
                End If

        End Select

    End Sub


#End Region



End Module

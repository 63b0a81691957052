' Computes the correction factors that scale each pump's transient head for viscosity and slurry,
' and solves the four-quadrant pump head and torque equations at a junction by Newton-Raphson for
' one time step. It also reads a turbine's gate opening and passes interpolated four-quadrant data
' to the turbine iteration. UpdateTransientViscConst stores TransientPumpCH and TransientPumpCQ on
' each pump object, and PumpFourQuadIteration multiplies the interpolated head by TransientPumpCH,
' so the factor stored last scales the head solved next. The iteration takes characteristic
' coefficients cp, CM, BP and BM from its caller and solves for the flow ratio and the speed
' ratio. Failures set TransientSolverError and return early; converged values are written back to
' the pump only when UpdateLastStepVals is set.
#Region "Imports"

Imports System.Math

Imports SolveMod
Imports CommonFiles
Imports CommonLogs
Imports CommonNumbers
Imports CommonStrings

#End Region

Partial Module SolverTransient_Mod
#Region "Transient Additions to Solver Globals"

#End Region

#Region "Transient Solver Variable Properties"

    ''' <summary>
    ''' Each pump ends with one of four outcomes. With no viscosity correction and no slurry derate,
    ''' both factors are 1. Derate method 3 copies the user factors. Methods 1 and 2 compute a
    ''' slurry head factor. Any other pump that passes the flag filter gets the pump's own PumpCH
    ''' and PumpCQ. The first two outcomes are applied before the CheckFixedFlow filter, so they
    ''' take effect on every call whatever the argument.
    ''' </summary>
    Private Sub UpdateTransientViscConst(ByVal CheckFixedFlow As Integer)

        'Updates the viscosity corrections based on current conditions for all the pumps that are calcing flow (control or fixed)
        'Done in transient because we call this all the time to see if the severe air check subs need called.

        'This function was derived from the PumpandBoosterViscosity sub
        'Inputs: A 0 is for fixed flow pumps only, a -1 is for all pumps

        ' Loop variable.
        Dim v3 As Integer
        ' Volumetric flow per pump, derived from a section mass flow; it is filled in both the
        ' submerged and the non-submerged branch.
        Dim FlowRate As Double
        ' Head across the pump, taken from the stagnation pressure difference between the
        ' connected sections and converted with PToH.
        Dim Hdes As Single
        ' Holds designed nonviscous head.
        Dim PS As Integer
        ' Holds fluid index.
        Dim val1 As Single
        ' The Hompad values hold solids and carrier-fluid specific gravity, mass and volume
        ' percent solids, and d50. They are filled from the project fluid only in the slurry
        ' branch and then feed the head factor correlations.
        Dim HompadSolidsDensity As Single
        Dim HompadSolidsFluidDensity As Single
        Dim HompadMassPercentSolids As Single
        Dim HompadVolPercentSolids As Single
        Dim HompadD50 As Single
        Dim ImpellerSize As Single
        ' Slurry head multiplier. It is 1 when there are no solids data and otherwise ends up less
        ' than or greater than 1 according to the correlation chosen below.
        Dim HeadFactor As Single
        Dim FluidTemperature As Single

        ' The pump table is 1-based and indexed by pump number. Jct is the junction that owns the
        ' pump and is used for the pipe lookups.
        For v3 = 1 To ComponentData.NumberOfComponentTypes(ComponentTypeEnum.Pump)
            Dim Jct = GlobalDeclarations.JctPump(v3).JctIndex
            Dim Pump = GlobalDeclarations.JctPump(v3).JPump


            If Pump.ViscosityCorrection = 0 And Pump.SlurryDerateMethod <= 0 Then
                Pump.TransientPumpCH = 1
                Pump.TransientPumpCQ = 1
                Continue For
            End If

            If Pump.SlurryDerateMethod = 3 Then
                Pump.TransientPumpCH = Pump.UserPumpCH
                Pump.TransientPumpCQ = Pump.UserPumpCQ
                Continue For
            End If

            'GoTo Skip if we aren't calculating this pump right now
            If Pump.IsFixedFlowPump = False And Pump.IsControlFlowPump = False And CheckFixedFlow = -1 Then GoTo Skip
            ' This compares Boolean flags with an integer. In VB, True converts to -1, so with
            ' CheckFixedFlow = -1 a pump is processed when it is either a fixed flow pump or a
            ' control flow pump. The line above has already skipped pumps with neither flag.
            If Pump.IsFixedFlowPump = CheckFixedFlow Or Pump.IsControlFlowPump = CheckFixedFlow Then

                Dim PipeNum As Integer
                Dim DwPipe As Long
                Dim UpPipe As Integer
                Dim UpNode As Long
                Dim BasedOnQ As Boolean
                Dim BasedOnH As Boolean
                Dim HeadChangeOnFlow As Double
                Dim TotPrimeToPump As Double
                Dim Density As Single
                Dim Viscosity As Single

                ' Fills the connected pipe numbers and section indices by reference. Every flow,
                ' pressure and property read below is taken from these indices.
                Call GetConnectingPipeSectionNums(Jct, PipeNum, DwPipe, UpPipe, UpNode)
                BasedOnH = False
                BasedOnQ = False
                ' With system-wide variable properties, the pipe's fluid index picks the
                ' ProjectFluid entry. An index of 0 is logged and falls back to fluid 1. Otherwise
                ' fluid 1 is always used.
                If ComponentData.SystemData.VariableProperties = VariablePropertiesEnum.EntireSystem Then
                    PS = GlobalDeclarations.PipeObj(PipeNum).FluidIndex
                    If PS = 0 Then
                        CommonFiles.WriteLog()
                        PS = 1
                    End If
                Else
                    PS = 1
                End If

                'get the new flow
                If Not Pump.SubmergedPump Then
                    ' The section mass flow is divided by density and a fixed factor, then shared
                    ' equally over the parallel pumps. For example, with two parallel pumps each
                    ' pump takes half of the flow.
                    FlowRate = GlobalDeclarations.PipeObj(PipeNum).FlowDnSecNew(DwPipe) / GlobalDeclarations.PipeObj(PipeNum).rho / 0.0022280100000000003 / Pump.NumberParallelPumps
                    HeadChangeOnFlow = FlowRate / Pump.PumpCQ
                    TotPrimeToPump = GlobalDeclarations.PipeObj(PipeNum).FlowDnSecNew(DwPipe) / Pump.PumpCQ
                    Hdes = (GlobalDeclarations.PipeObj(UpPipe).PStagSecNew(UpNode) - GlobalDeclarations.PipeObj(PipeNum).PStagSecNew(DwPipe)) * PToH(PipeNum, G)
                    Viscosity = GlobalDeclarations.PipeObj(PipeNum).mu
                    Density = GlobalDeclarations.PipeObj(PipeNum).rho
                Else    ' is a submerged pump

                    ' A submerged pump reads its flow and stagnation pressure at the UpPipe
                    ' section instead of the PipeNum section. Its fluid properties are also read
                    ' from UpPipe.
                    FlowRate = GlobalDeclarations.PipeObj(UpPipe).FlowDnSecNew(UpNode) / GlobalDeclarations.PipeObj(PipeNum).rho / 0.0022280100000000003 / Pump.NumberParallelPumps 'reversed flow vs non-submerged pumps
                    HeadChangeOnFlow = FlowRate / Pump.PumpCQ
                    TotPrimeToPump = GlobalDeclarations.PipeObj(UpPipe).FlowDnSecNew(UpNode) / Pump.PumpCQ
                    Dim PAmbientAtSuction As Single

                    'waterline elev is same before simulation as during simulation so don't use the solver value
                    With GlobalDeclarations.JctObj(Jct).JPump
                        ' When variable gravity is on and the surface is given as a head, the
                        ' suction pressure is built from the submerged level above the junction
                        ' elevation times rho, G and pCon, plus the ambient pressure at that
                        ' elevation. Otherwise SubmergedPressureSolver is used directly as the
                        ' pressure.
                        If ComponentData.SystemData.VariableGExists And .SubmergedPumpSurfaceType = GlobalDeclarations.SubmergedPumpSurfaceTypeEnum.Head Then
                            PAmbientAtSuction = (.SubmergedPressureSolver - GlobalDeclarations.JctObj(Jct).JctElevation(1)) * GlobalDeclarations.JctObj(Jct).rho * G * pCon + GetPAmbientAt(GlobalDeclarations.PressureAmbientLocationEnum.UseElevation, 0, 0, GlobalDeclarations.JctObj(Jct).JctElevation(1), 0)
                        Else
                            PAmbientAtSuction = GlobalDeclarations.JctObj(Jct).JPump.SubmergedPressureSolver
                        End If
                    End With

                    Hdes = (GlobalDeclarations.PipeObj(UpPipe).PStagSecNew(UpNode) - PAmbientAtSuction) * PToH(UpPipe, G)
                    Viscosity = GlobalDeclarations.PipeObj(UpPipe).mu
                    Density = GlobalDeclarations.PipeObj(UpPipe).rho

                End If

                ' Method 1 selects the flow-based correlation (CalcCHSolids) and method 2 selects
                ' the head-based formula. Any other method value that reaches this point leaves
                ' both flags False and takes the branch that copies PumpCH and PumpCQ.
                If Pump.SlurryDerateMethod = 1 Then BasedOnQ = True
                If Pump.SlurryDerateMethod = 2 Then BasedOnH = True

                ' Both factors are reset to 1 first. Only TransientPumpCH is recomputed below, so
                ' in the slurry case TransientPumpCQ stays at 1.
                If BasedOnH = True Or BasedOnQ = True Then 'We always have to initialize all to the BEP flow rate
                    Pump.TransientPumpCH = 1
                    Pump.TransientPumpCQ = 1
                    '-----------------
                    '   SLURRY
                    '-----------------
                    Dim DesiredTemperature As Single 'to initialize the fluid
                    ' The temperature is brought to deg. C so that it has a fixed unit for the
                    ' density lookups. It comes from the pipe when properties vary across the
                    ' system, and from the system temperature otherwise.
                    If ComponentData.SystemData.VariableProperties = VariablePropertiesEnum.EntireSystem Then
                        DesiredTemperature = Units_Mod.ConvertTemperature(GlobalDeclarations.PipeObj(PipeNum).FluidTemperature, GlobalDeclarations.PipeObj(PipeNum).FluidTemperatureUnits, "deg. C") 'always in deg c
                    Else
                        DesiredTemperature = Units_Mod.ConvertTemperature(ComponentData.SystemData.Temperature, ComponentData.SystemData.TemperatureUnits, "deg. C")
                    End If

                    With ComponentData.SystemData.ProjectFluid(PS)

                        ' The solids density is converted through lbm/ft3 into specific gravity,
                        ' so that it can be compared directly with the fluid value below.
                        HompadSolidsDensity = .FluidSolid.GetDensityValue(DesiredTemperature)       'The solids do not have a viscosity or temperature dependence just the density so that is fine
                        HompadSolidsDensity = HompadSolidsDensity * Units_Mod.Convert_To_lbm_ft3(.FluidSolid.DensityUnits) * Units_Mod.Convert_From_lbm_ft3("S.G.") 'convert to S.G.

                        ' The temperature is converted back into the fluid's own units before the
                        ' fluid density lookup, because that lookup expects those units.
                        FluidTemperature = Units_Mod.ConvertTemperature(DesiredTemperature, "deg. C", .TemperatureUnits)         'Now make sure we set the desired temperature in the proper units.
                        HompadSolidsFluidDensity = .GetDensityValue(FluidTemperature, False)             'Get the density
                        HompadSolidsFluidDensity = HompadSolidsFluidDensity * Units_Mod.Convert_To_lbm_ft3(.DensityUnits) * Units_Mod.Convert_From_lbm_ft3("S.G.")

                        ' The fractions stored on the fluid are multiplied by 100 to get percent.
                        ' For example, a mass fraction of 0.3 becomes 30.
                        HompadMassPercentSolids = .SolidMassFraction * 100  'solving mass percent in the property is stored as fraction
                        HompadVolPercentSolids = .SolidVolFraction * 100    'Solving vol percent in the property is stored as fraction
                        ' d50 is held in meters and multiplied by 1000 here; both correlations
                        ' below consume this scaled value.
                        HompadD50 = .FluidSolid.d50Meters * 1000            'temporary fix for now but it needs to be made in the right units always meters

                    End With


                    ' Impeller diameter is chosen in this order. First, the user's slurry value.
                    ' Then a positive solver impeller size. Then the ratio times the configured
                    ' diameter, when the ratio is positive, units exist and ImpellerData is below
                    ' 1000. Last, the configured diameter alone.
                    If Pump.SlurryDerateImpellerLink = SlurryDerateImpellerLinkEnum.UseUserValue Then
                        ImpellerSize = Pump.SlurryDerateImpellerSizeSolver 'Here we have calculated it in Create_Pump_Input_File
                    Else    'Link to system impeller diameter data
                        If Pump.ImpellerSizeSolver > 0 Then  'Here we also handle the impeller data override through the pump GUI
                            ImpellerSize = Pump.ImpellerSizeSolver 'This one is already in MKS
                        ElseIf Pump.ImpellerRatioSolver > 0 And CommonStrings.UnitsExist(Pump.PumpConfig(Pump.CurrentConfig).ImpellerDiaUnits) And Pump.ImpellerData < 1000 Then 'If UnitSet = True, vary impeller dia, if the imp data was not overridden,
                            ImpellerSize = Pump.ImpellerRatioSolver * (Pump.PumpConfig(Pump.CurrentConfig).ImpellerDiaSolver)
                        Else
                            ImpellerSize = Pump.PumpConfig(Pump.CurrentConfig).ImpellerDiaSolver 'This one is already in MKS
                        End If
                    End If

                    If BasedOnH = True Then

                        If HompadD50 > 0 Then 'we have already checked the units in solve.vb (only solving in meters here)
                            ' Raw head factor from the relative density difference, a solids
                            ' specific-gravity term, mass percent solids and the log of the d50
                            ' ratio. When d50 equals 0.0227, Log gives 0 and the factor is exactly
                            ' 1. When d50 is 0 or less, Log would be undefined, so the factor is
                            ' set to 1 instead.
                            HeadFactor = 1 - 0.000385 * ((HompadSolidsDensity - HompadSolidsFluidDensity) / HompadSolidsFluidDensity) * (1 + 4 / HompadSolidsDensity) * HompadMassPercentSolids * Log(HompadD50 / 0.0227)
                        Else
                            HeadFactor = 1
                        End If


                        ' This scales the raw deficit (1 - HeadFactor) by 120 / val1^(4/5). If
                        ' val1^(4/5) equals 120, the raw factor passes through unchanged; a larger
                        ' val1 shrinks the deficit and a smaller one enlarges it.
                        val1 = ImpellerSize / 0.00328084
                        HeadFactor = 1 - 120 / (val1 ^ (4 / 5)) * (1 - HeadFactor)

                    ElseIf BasedOnQ = True Then
                        If HompadD50 > 0 Then 'we have already checked the units in solve.vb (only solving in meters here)
                            ' The volume percent and percent fines are passed as fractions, and
                            ' d50 is scaled by a further 1000 before the call.
                            HeadFactor = Pump_Mod.CalcCHSolids(HompadSolidsDensity, HompadVolPercentSolids / 100, ImpellerSize, Pump.SlurryDeratePercentFines / 100, 1000 * HompadD50)
                        Else
                            HeadFactor = 1
                        End If
                    End If

                    ' The slurry result replaces only the head factor; the flow factor keeps the 1
                    ' set above.
                    Pump.TransientPumpCH = HeadFactor

                Else 'THE PUMP IS ASSIGNED A BEP STATE
                    ' Pumps without a slurry correlation take the pump's own PumpCH and PumpCQ.
                    Pump.TransientPumpCH = Pump.PumpCH
                    Pump.TransientPumpCQ = Pump.PumpCQ

                End If 'HEAD BASED

            End If 'CONTROL FLOW PUMP OR FIXED FLOW PUMP

Skip:
        Next v3


    End Sub

#End Region

#Region "Pump Calcs"
    '_______________________________________________________________________________________________________________________________________________________________________
    Private Sub PumpFourQuadIteration(ByRef jct As Integer, ByRef CurrentTime As Single, ByRef cp As Double, ByRef CM As Double, ByRef BP As Double, ByRef BM As Double, Optional ByRef IsSpeedKnown As Boolean = False, Optional ByRef KnownSpeedDecimal As Double = 0)
        ' Newton-Raphson solution of the pump head and torque equations
        ' using the four quadrant head (FH) and torque (FB) data.
        Dim NRLoopCount As Long
        ' Counts outer passes. Each pass runs a full Newton solve and then checks whether the
        ' converged angle stayed in the same data interval. The count is capped by MaxInnerIter.
        Dim IterNRCounter As Long
        ' Flow ratio. It starts as a linear extrapolation from the last two steps and is updated
        ' by each Newton step.
        Dim Rsq As Double               ' Flow ratio
        ' Speed ratio. It is either extrapolated or fixed at KnownSpeedDecimal when the speed is
        ' known.
        Dim alpha22 As Double           ' Speed ratio
        Dim AngleDeg As Double
        Dim FourQuadAngle As Double     ' radians
        Dim AngleDegLast As Double
        ' 1-based index of the FH/FB table interval that contains the current angle. Each interval
        ' is AngleIncr degrees wide.
        Dim IntCountAngle As Integer
        Dim NewIntCountAngle As Integer
        Dim LinearInterpHead1 As Double
        Dim Linear_FH1 As Double
        Dim LinearInterpAngle1 As Double
        Dim Linear_FB1 As Double
        ' Residuals of the head and torque balances. Newton drives both of them to zero.
        Dim HeadEqn As Double
        Dim TorqueEqn As Double
        Dim dt_A As Double              ' d(head eqn)/d(flow)
        Dim dt_B As Double              ' d(head eqn)/d(speed)
        Dim dt_C As Double              ' d(torque eqn)/d(speed)
        Dim dt_D As Double              ' d(torque eqn)/d(flow)
        Dim DeltaAng As Double          ' degrees
        Dim AngleInRads As Double       ' radians
        Dim EPS As Single
        Dim TransientIterationLimit As Double
        Dim MaxInnerIter As Integer
        Dim HToUseInNR As Single
        Dim PumpHeadOfQ As Double
        Dim PumpTorqueOfQ As Double
        ' Newton step sizes for speed and flow. They are tested against EPS for convergence.
        Dim DeltaBTotal As Double       ' Speed change
        Dim DeltaXf As Double           ' Flow change
        Dim R As Double
        ' Index of the table point after IntCountAngle. It wraps to 1 past the last interval so
        ' that interpolation continues across the full circle.
        Dim LinearModelAngle As Integer
        Dim SpeedConverged As Boolean
        Dim FlowConverged As Boolean
        Dim UseCurrentAngle As Boolean
        ' Limits the zero-speed re-solve to a single retry, so a pump that is not allowed to run
        ' backwards cannot loop forever.
        Dim numberoftimes As Integer
        Dim CheckValveClosed As Boolean
        Dim NRConverged As Boolean
        Dim PumpTorque As Double
        Dim LastPowerOrTorque As Double
        ' Derivative of the motor torque curve with respect to the speed ratio. It enters the
        ' torque Jacobian terms during startup.
        Dim dc_dNVs As Double
        Dim TransientDataIndex As Integer
        ' Number of DGCM restarts with a smaller relaxation factor. It is declared once, so it
        ' keeps its value across GoTo LOOP1.
        Dim RelaxCounter As Integer
        Dim RelaxFactor As Single = 1

        'DGCM variables
        Dim jctuppipe As Integer
        Dim jctupnode As Long
        Dim jctdwnpipe As Integer
        Dim jctdwnnode As Long
        ' Weighting between new and old flows in the DGCM cavity-volume continuity, taken from the
        ' transient control settings.
        Dim PsiFactor As Single
        ' The DGCM flow-step tolerance is used for every one of the nine convergence tests. The
        ' looser pressure tolerance is used only to accept a solve that ran out of iterations.
        Dim AllowableQError As Double
        Dim RelaxFactorDGCM As Single
        Dim AllowablePError As Double
        Dim UpRTM As Double
        Dim UpVVSecNew As Double
        Dim UpVaporPressure As Double
        Dim UpFlowStart As Double
        Dim UpFlow As Double
        Dim DnRTM As Double
        Dim DnVVSecNew As Double
        Dim DnVaporPressure As Double
        Dim DnFlowStart As Double
        Dim DnFlow As Double
        Dim DnFlowUp As Double
        ' DGCM residuals for the vapor cavity volume on the suction side and on the discharge side
        ' of the pump.
        Dim UpContinuity As Double
        Dim DnContinuity As Double
        Dim dUpdQu As Double
        Dim dUpdV As Double
        Dim dDndQd As Double
        Dim dDndV As Double
        Dim dHdQu As Double
        Dim dHdQd As Double
        Dim dHdV As Double
        Dim dHdAlpha As Double
        Dim dTdV As Double
        Dim dTdAlpha As Double
        ' Determinant of the DGCM Newton Jacobian, solved in closed form by Cramer's rule. A zero
        ' value aborts the solve with an error.
        Dim Determinant As Double
        Dim DeltaUpFlow As Double
        Dim DeltaDnFlow As Double
        Dim DeltaV As Double
        Dim DeltaAlpha As Double
        Dim TotalError As Double
        Dim ConvergedCount As Integer
        Dim UpPressure As Double
        Dim DnPressure As Double

        ' Reset before the LOOP1 label, so that jumps back to the label keep the retry count.
        numberoftimes = 0

' Restart point for the DGCM relaxation retries and for the zero-speed re-solve. The pipe state
' and the extrapolated starting values are read again from here, so each retry starts from the
' same point.
LOOP1:
        If ActiveCavitationModel = GlobalDeclarations.cavitationModelEnum.cavitationModelDGCM Then

            Call GetConnectingPipeSectionNums(jct, jctuppipe, jctupnode, jctdwnpipe, jctdwnnode)
            PsiFactor = ComponentData.TransientControl.PSI
            AllowableQError = 0.0000001
            RelaxFactorDGCM = 1
            AllowablePError = 0.00001

            With GlobalDeclarations.PipeObj(jctuppipe)
                ' Snapshots of the cavity terms, vapor pressure and section flows at each side of
                ' the pump. The UpFlow and DnFlow copies are iterated, while the Start values stay
                ' fixed as the old-flow part of the continuity equations.
                UpRTM = .RTM(jctupnode)
                UpVVSecNew = .VVSecNew(jctupnode)
                UpVaporPressure = .vp(1)
                UpFlowStart = .FlowUpSecNew(jctupnode)
                UpFlow = UpFlowStart
            End With

            With GlobalDeclarations.PipeObj(jctdwnpipe)
                DnRTM = .RTM(jctdwnnode)
                DnVVSecNew = .VVSecNew(jctdwnnode)
                DnVaporPressure = .vp(1)
                DnFlowStart = .FlowDnSecNew(jctdwnnode)
                DnFlow = DnFlowStart
                DnFlowUp = .FlowUpSecNew(jctdwnnode)
            End With
        End If

        ' Tolerances are reset on each pass. RelaxCounter then picks the relaxation: 0 keeps a
        ' factor of 1 with 1000 iterations, 1 gives 0.5 with 2000, and 2 gives 0.1 with 10000.
        EPS = 0.001
        TransientIterationLimit = 1000
        MaxInnerIter = 1000

        Select Case RelaxCounter
            Case 1
                RelaxFactor = 0.5
                TransientIterationLimit = 2000
            Case 2
                RelaxFactor = 0.1
                TransientIterationLimit = 10000
        End Select

        NRLoopCount = 0
        IterNRCounter = 0
        DeltaBTotal = 0
        DeltaXf = 0
        SpeedConverged = False
        FlowConverged = False

        With GlobalDeclarations.JctObj(jct).JPump

            ' With a known speed, alpha is fixed and counts as converged, so only the flow is
            ' solved. Otherwise the ByRef flag is written False, which the caller also sees.
            If IsSpeedKnown Then
                alpha22 = KnownSpeedDecimal
                SpeedConverged = True
            Else
                IsSpeedKnown = False
            End If

            DeltaAng = .AngleIncr
            ' Converts the table spacing from degrees to radians by dividing by the
            ' degrees-per-radian factor. For example, a 5 degree increment gives about 0.0873.
            AngleInRads = DeltaAng / 57.29577866666166

            HToUseInNR = DP_JctHydro(jct)
            UseCurrentAngle = False

            ' For transient models 3 and 6 during startup, motor torque from the transient data
            ' joins the torque balance. It is seeded with the torque stored at the last step. In
            ' every other case the motor torque is 0.
            Select Case .TransientModel
                Case PumpTransientModelEnum.PumpTransient3, PumpTransientModelEnum.PumpTransient6
                    If .PumpOperation = GlobalDeclarations.PumpOperationEnum.PumpOperationStartup Then
                        UseCurrentAngle = True
                        LastPowerOrTorque = .LastTorqueMotor
                        PumpTorque = LastPowerOrTorque
                    Else
                        LastPowerOrTorque = 0
                        PumpTorque = 0
                    End If
            End Select

            If UseCurrentAngle Then
                Select Case .TransientModel
                    Case PumpTransientModelEnum.PumpTransient6
                        TransientDataIndex = 0
                    Case PumpTransientModelEnum.PumpTransient3
                        TransientDataIndex = 0
                End Select
            End If

            ' Linear extrapolation from the last two steps. For example, V = 0.8 and VOld = 0.9
            ' give a starting value of 0.7.
            Rsq = 2 * .V - .VOld

            CheckValveClosed = False
            ' A closed integral check valve pins the flow ratio at 0. The flag also makes the
            ' solve below use the torque equation alone.
            If .IntegralCheckValveClosed Then
                Rsq = 0
                CheckValveClosed = True
            End If

            If Not IsSpeedKnown Then
                alpha22 = 2 * .Alpha - .AlphaOld
            End If

            ' The outer loop repeats the Newton solve until the converged angle falls in the same
            ' data interval whose slopes built the Jacobian.
            Do
                IterNRCounter += 1
                NRLoopCount = 0
                NRConverged = False

                Do
                    NRLoopCount += 1
                    ConvergedCount = 0

                    ' When flow and speed are both zero, the angle is undefined, so it is set to
                    ' 0.
                    If Rsq = 0 And alpha22 = 0 Then
                        AngleDeg = 0
                        FourQuadAngle = 0
                    ElseIf .FourQuadDataAngleType = 0 Then
                        FourQuadAngle = 3.1415927 + ATAN2(Rsq, alpha22)
                    ElseIf .FourQuadDataAngleType = 1 Then
                        'Handles the range from 0 to 720
                        FourQuadAngle = ATAN2(alpha22, Rsq)
                        ' Negative results are wrapped by adding 2π, so the angle stays
                        ' non-negative for the table index.
                        If FourQuadAngle < 0 Then FourQuadAngle = FourQuadAngle + 6.2831854
                    End If

                    AngleDeg = 57.29577866666166 * FourQuadAngle

                    ' Example: AngleDeg = 187 with DeltaAng = 5 gives Int(37.4) + 1 = 38.
                    IntCountAngle = Int(AngleDeg / DeltaAng) + 1
                    AngleDegLast = AngleDeg

                    LinearModelAngle = IntCountAngle + 1
                    If IntCountAngle >= (.NumAngleIncr + 1) Then LinearModelAngle = 1

                    ' Linear interps of the head and torque data
                    Linear_FH1 = (.FH(LinearModelAngle) - .FH(IntCountAngle)) / AngleInRads
                    ' Straight line through FH(IntCountAngle) at IntCountAngle - 1 increments and
                    ' FH(LinearModelAngle) at IntCountAngle increments. Its slope Linear_FH1
                    ' serves as dFH/dθ in the Jacobian.
                    LinearInterpHead1 = .FH(LinearModelAngle) - (IntCountAngle * Linear_FH1 * AngleInRads)

                    If Not IsSpeedKnown Then
                        ' The same line fit for the torque table. Unlike the head, the torque
                        ' value itself is taken from this line, in the step below.
                        Linear_FB1 = (.FB(LinearModelAngle) - .FB(IntCountAngle)) / AngleInRads
                        LinearInterpAngle1 = .FB(LinearModelAngle) - (IntCountAngle * Linear_FB1 * AngleInRads)
                    End If

                    ' Selector 1 asks PumpQuadValue for the head characteristic; selector 2, used
                    ' when committing results, asks for torque. The head is then scaled by the
                    ' factor from UpdateTransientViscConst.
                    PumpHeadOfQ = PumpQuadValue(jct, AngleDeg, DeltaAng, 1, 0) 'handles all four quadrant input types
                    PumpHeadOfQ = PumpHeadOfQ * .TransientPumpCH

                    If Not IsSpeedKnown Then
                        PumpTorqueOfQ = LinearInterpAngle1 + Linear_FB1 * FourQuadAngle
                    End If

                    ' The homologous scale. The table values are multiplied by alpha² + v² to give
                    ' the actual head or torque.
                    R = alpha22 ^ 2 + Rsq ^ 2

                    If ActiveCavitationModel = GlobalDeclarations.cavitationModelEnum.cavitationModelDGCM Then

                        ' Cavity volume residual on each side. It combines the new cavity volume,
                        ' the PsiFactor-weighted net flow times DeltaTime/rho, and RTM divided by
                        ' the margin of the characteristic pressure above vapor pressure. The
                        ' pressures are cp - BP*UpFlow and CM + BM*DnFlow.
                        UpContinuity = UpVVSecNew + (PsiFactor * (Rsq * .MR * .NumberParallelPumps - UpFlow) + (1 - PsiFactor) * (DnFlowUp - UpFlowStart)) * DeltaTime / .rho - UpRTM / (cp - BP * UpFlow - UpVaporPressure)
                        DnContinuity = DnVVSecNew + (PsiFactor * (DnFlow - Rsq * .MR * .NumberParallelPumps) + (1 - PsiFactor) * (DnFlowStart - DnFlowUp)) * DeltaTime / .rho - DnRTM / (CM + BM * DnFlow - DnVaporPressure)

                        ' Under DGCM the two sides carry separate flows, so the head balance uses
                        ' UpFlow and DnFlow instead of the pump flow.
                        HeadEqn = cp - CM - HToUseInNR - (BP * UpFlow + BM * DnFlow) + .PR * R * PumpHeadOfQ * .NumberSeriesPumps * RelaxFactorDGCM

                        ' Analytic partial derivatives of the two continuity residuals with
                        ' respect to their own side flow and the pump flow ratio.
                        dUpdQu = -BP * UpRTM / (UpVaporPressure - cp + BP * UpFlow) ^ 2 - PsiFactor * DeltaTime / .rho
                        dUpdV = PsiFactor * DeltaTime * .MR * .NumberParallelPumps / .rho
                        dDndQd = BM * DnRTM / (CM - DnVaporPressure + BM * DnFlow) ^ 2 + PsiFactor * DeltaTime / .rho
                        dDndV = -PsiFactor * DeltaTime * .MR * .NumberParallelPumps / .rho

                        ' The head balance is linear in each side flow, so these derivatives are
                        ' constants.
                        dHdQu = -BP
                        dHdQd = -BM

                    Else

                        ' Without DGCM, both characteristics carry the pump flow MR * Rsq *
                        ' NumberParallelPumps, so the two sides merge into one head balance.
                        HeadEqn = cp - CM - HToUseInNR - .MR * Rsq * .NumberParallelPumps * (BP + BM) + .PR * R * PumpHeadOfQ * .NumberSeriesPumps
                    End If

                    ' The torque residual balances R times the torque characteristic plus the
                    ' previous torque BETA against CTorque times the speed change from the stored
                    ' Alpha.
                    If Not IsSpeedKnown Then
                        ' Following are quadrant independent calcs
                        TorqueEqn = R * PumpTorqueOfQ + .BETA - .CTorque * (.Alpha - alpha22)

                        ' Startup motor torque comes from the TransientData curves. The speed
                        ' argument is alpha times nr for LinearInTime, alpha alone for
                        ' ImmediateVSD, and alpha times nr / SynchronousMotorSpeedRPM for the
                        ' motor speed case. Each derivative is multiplied by the same factor, as
                        ' the chain rule requires.
                        If UseCurrentAngle Then
                            If TransientDataIndex = 0 Then
                                Select Case .StartupSpeedType
                                    Case PumpSpeedSimTypeEnum.LinearInTime
                                        PumpTorque = .NumberSeriesPumps * (GlobalDeclarations.JctObj(jct).TransientData0.GetInterpolatedValueSolverUnits(CSng(alpha22) * .nr, 1, False, 0, False, False, False))
                                        dc_dNVs = (.NumberSeriesPumps * (GlobalDeclarations.JctObj(jct).TransientData0.GetContinuousDerivativeInterpolatedDataSolverUnits(CSng(alpha22) * .nr, 1, True, .StartIndex, False))) * .nr

                                    Case PumpSpeedSimTypeEnum.ImmediateVSD
                                        'Note startups are on speed control not torque control
                                        PumpTorque = .NumberSeriesPumps * (GlobalDeclarations.JctObj(jct).TransientData0.GetInterpolatedValueSolverUnits(CSng(alpha22), 1, False, 0, False, False, False))
                                        dc_dNVs = (.NumberSeriesPumps * (GlobalDeclarations.JctObj(jct).TransientData0.GetContinuousDerivativeInterpolatedDataSolverUnits(CSng(alpha22), 1, True, .StartIndex, False)))

                                    Case PumpSpeedSimTypeEnum.ImmediateVSDUsingMotorSpeed
                                        PumpTorque = .NumberSeriesPumps * (GlobalDeclarations.JctObj(jct).TransientData0.GetInterpolatedValueSolverUnits(CSng(alpha22) * .nr / .SynchronousMotorSpeedRPM, 1, False, 0, False, False, False))
                                        dc_dNVs = (.NumberSeriesPumps * (GlobalDeclarations.JctObj(jct).TransientData0.GetContinuousDerivativeInterpolatedDataSolverUnits(CSng(alpha22) * .nr / .SynchronousMotorSpeedRPM, 1, True, .StartIndex, False))) * .nr / .SynchronousMotorSpeedRPM
                                End Select

                            Else
                                Select Case .StartupSpeedType
                                    Case PumpSpeedSimTypeEnum.LinearInTime
                                        PumpTorque = .NumberSeriesPumps * (GlobalDeclarations.JctObj(jct).TransientData1.GetInterpolatedValueSolverUnits(CSng(alpha22) * .nr, 1, False, 0, False, False, False))
                                        dc_dNVs = (.NumberSeriesPumps * (GlobalDeclarations.JctObj(jct).TransientData1.GetContinuousDerivativeInterpolatedDataSolverUnits(CSng(alpha22) * .nr, 1, True, .StartIndex, False))) * .nr

                                    Case PumpSpeedSimTypeEnum.ImmediateVSD
                                        PumpTorque = .NumberSeriesPumps * (GlobalDeclarations.JctObj(jct).TransientData1.GetInterpolatedValueSolverUnits(CSng(alpha22), 1, False, 0, False, False, False))
                                        dc_dNVs = (.NumberSeriesPumps * (GlobalDeclarations.JctObj(jct).TransientData1.GetContinuousDerivativeInterpolatedDataSolverUnits(CSng(alpha22), 1, True, .StartIndex, False)))

                                    Case PumpSpeedSimTypeEnum.ImmediateVSDUsingMotorSpeed
                                        PumpTorque = .NumberSeriesPumps * (GlobalDeclarations.JctObj(jct).TransientData1.GetInterpolatedValueSolverUnits(CSng(alpha22) * .nr / .SynchronousMotorSpeedRPM, 1, False, 0, False, False, False))
                                        dc_dNVs = (.NumberSeriesPumps * (GlobalDeclarations.JctObj(jct).TransientData1.GetContinuousDerivativeInterpolatedDataSolverUnits(CSng(alpha22) * .nr / .SynchronousMotorSpeedRPM, 1, True, .StartIndex, False))) * .nr / .SynchronousMotorSpeedRPM
                                End Select
                            End If
                            ' The motor torque at this step and at the last step are averaged
                            ' through TR before entering the balance.
                            TorqueEqn = TorqueEqn - (PumpTorque + LastPowerOrTorque) / .TR
                        End If
                    End If

                    ' The Jacobian signs depend on the angle convention. Since R times dθ/dv and R
                    ' times dθ/dα reduce to ±α and ∓v, the head and torque slopes enter with
                    ' opposite signs in the two conventions.
                    Select Case .FourQuadDataAngleType
                        Case PumpFourQuadAngleTypeEnum.DegreesMinusThreeSixtyToPlusThreeSixty
                            ' The flow derivative of the head balance is the characteristic term
                            ' -(BP + BM) plus the derivative of R*FH with respect to v.
                            dt_A = -.MR * .NumberParallelPumps * (BP + BM) + 2 * .PR * Rsq * PumpHeadOfQ * .NumberSeriesPumps + .PR * Linear_FH1 * alpha22 * .NumberSeriesPumps
                            If ActiveCavitationModel = GlobalDeclarations.cavitationModelEnum.cavitationModelDGCM Then
                                dHdV = 2 * .PR * Rsq * PumpHeadOfQ * .NumberSeriesPumps + .PR * Linear_FH1 * alpha22 * .NumberSeriesPumps
                                dHdV = RelaxFactorDGCM * dHdV
                                If Not IsSpeedKnown Then
                                    dHdAlpha = (2 * .PR * alpha22 * PumpHeadOfQ - .PR * Linear_FH1 * Rsq) * .NumberSeriesPumps
                                    dHdAlpha = RelaxFactorDGCM * dHdAlpha
                                    dTdV = 2 * Rsq * PumpTorqueOfQ + Linear_FB1 * alpha22
                                    dTdAlpha = 2 * alpha22 * PumpTorqueOfQ - Linear_FB1 * Rsq + .CTorque - dc_dNVs / .TR
                                End If
                            End If

                            If Not IsSpeedKnown Then
                                dt_B = (2 * .PR * alpha22 * PumpHeadOfQ - .PR * Linear_FH1 * Rsq) * .NumberSeriesPumps
                                ' Includes CTorque from the speed-change term and -dc_dNVs/TR from
                                ' the motor torque curve.
                                dt_C = 2 * alpha22 * PumpTorqueOfQ - Linear_FB1 * Rsq + .CTorque - dc_dNVs / .TR
                                dt_D = 2 * Rsq * PumpTorqueOfQ + Linear_FB1 * alpha22
                            End If

                        Case PumpFourQuadAngleTypeEnum.DegreesZeroToPlus720
                            dt_A = -.MR * .NumberParallelPumps * (BP + BM) + 2 * .PR * Rsq * PumpHeadOfQ * .NumberSeriesPumps - .PR * Linear_FH1 * alpha22 * .NumberSeriesPumps
                            If ActiveCavitationModel = GlobalDeclarations.cavitationModelEnum.cavitationModelDGCM Then
                                dHdV = 2 * .PR * Rsq * PumpHeadOfQ * .NumberSeriesPumps - .PR * Linear_FH1 * alpha22 * .NumberSeriesPumps
                                dHdV = RelaxFactorDGCM * dHdV
                                If Not IsSpeedKnown Then
                                    dHdAlpha = (2 * .PR * alpha22 * PumpHeadOfQ + .PR * Linear_FH1 * Rsq) * .NumberSeriesPumps
                                    dHdAlpha = RelaxFactorDGCM * dHdAlpha
                                    dTdV = 2 * Rsq * PumpTorqueOfQ - Linear_FB1 * alpha22
                                    dTdAlpha = 2 * alpha22 * PumpTorqueOfQ + Rsq * Linear_FB1 + .CTorque - dc_dNVs / .TR
                                End If
                            End If

                            If Not IsSpeedKnown Then
                                dt_B = (2 * .PR * alpha22 * PumpHeadOfQ + .PR * Linear_FH1 * Rsq) * .NumberSeriesPumps
                                dt_C = -2 * alpha22 * PumpTorqueOfQ + Linear_FB1 * Rsq + .CTorque - dc_dNVs / .TR
                                dt_D = -2 * Rsq * PumpTorqueOfQ + Linear_FB1 * alpha22
                            End If
                    End Select

                    If ActiveCavitationModel = GlobalDeclarations.cavitationModelEnum.cavitationModelDGCM Then
                        If Not IsSpeedKnown Then
                            ' The four unknowns are UpFlow, DnFlow, V and alpha. Most Jacobian
                            ' entries are zero, so the determinant and each step are written out
                            ' explicitly.
                            Determinant = -dHdV * dTdAlpha * dDndQd * dUpdQu + dHdAlpha * dTdV * dDndQd * dUpdQu + dHdQd * dTdAlpha * dDndV * dUpdQu + dHdQu * dTdAlpha * dDndQd * dUpdV
                            If Determinant = 0 Then
                                TransientSolverError = SolverErrorEnum.PUMP_FOUR_QUAD_ITERATION_ERROR
                                Exit Sub
                            End If
                            DeltaUpFlow = (-dHdV * dTdAlpha * dDndQd * UpContinuity + dHdAlpha * dDndQd * (dTdV * UpContinuity - TorqueEqn * dUpdV) + dTdAlpha * (dHdQd * dDndV * UpContinuity - dHdQd * DnContinuity * dUpdV + HeadEqn * dDndQd * dUpdV)) / Determinant
                            DeltaDnFlow = ((-dHdV * dTdAlpha * DnContinuity + dHdAlpha * dTdV * DnContinuity - dHdAlpha * TorqueEqn * dDndV + HeadEqn * dTdAlpha * dDndV) * dUpdQu + dHdQu * dTdAlpha * (-dDndV * UpContinuity + DnContinuity * dUpdV)) / Determinant
                            DeltaV = (dHdQu * dTdAlpha * dDndQd * UpContinuity + (dHdQd * dTdAlpha * DnContinuity + dHdAlpha * TorqueEqn * dDndQd - HeadEqn * dTdAlpha * dDndQd) * dUpdQu) / Determinant
                            DeltaAlpha = ((-dHdQd * dTdV * DnContinuity - dHdV * TorqueEqn * dDndQd + HeadEqn * dTdV * dDndQd + dHdQd * TorqueEqn * dDndV) * dUpdQu + dHdQu * dDndQd * (-dTdV * UpContinuity + TorqueEqn * dUpdV)) / Determinant
                            ' Each Newton step is scaled by RelaxFactor. It is reduced on retries
                            ' to damp divergence.
                            alpha22 = alpha22 - DeltaAlpha * RelaxFactor
                        Else
                            ' With a known speed, the torque equation is dropped, leaving a 3x3
                            ' system in UpFlow, DnFlow and V.
                            Determinant = -dHdV * dDndQd * dUpdQu + dHdQd * dDndV * dUpdQu + dHdQu * dDndQd * dUpdV
                            If Determinant = 0 Then
                                TransientSolverError = SolverErrorEnum.PUMP_FOUR_QUAD_ITERATION_ERROR
                                Exit Sub
                            End If
                            DeltaUpFlow = (-dHdV * dDndQd * UpContinuity + dHdQd * dDndV * UpContinuity - dHdQd * DnContinuity * dUpdV + HeadEqn * dDndQd * dUpdV) / Determinant
                            DeltaDnFlow = (-dHdQu * dDndV * UpContinuity - dHdV * DnContinuity * dUpdQu + HeadEqn * dDndV * dUpdQu + dHdQu * DnContinuity * dUpdV) / Determinant
                            DeltaV = (dHdQu * dDndQd * UpContinuity + dHdQd * DnContinuity * dUpdQu - HeadEqn * dDndQd * dUpdQu) / Determinant
                            DeltaAlpha = 0
                        End If

                        ' All DGCM Newton updates subtract the step. The non-DGCM branch below
                        ' adds its step, because its step is computed with the opposite sign.
                        UpFlow = UpFlow - DeltaUpFlow * RelaxFactor
                        DnFlow = DnFlow - DeltaDnFlow * RelaxFactor
                        If .IntegralCheckValveClosed Then
                            Rsq = 0
                            DeltaV = 0
                        Else
                            Rsq = Rsq - DeltaV * RelaxFactor
                        End If

                        TotalError = Abs(UpContinuity) + Abs(DnContinuity) + Abs(HeadEqn)
                        ' Divergence guard. It pushes the loop counter past the limit, which ends
                        ' the loop and triggers the retry logic.
                        If TotalError > 10000000000.0 Then NRLoopCount = CLng(TransientIterationLimit + 1)

                        ' Nine tests must all pass: an absolute and a relative step test for each
                        ' of the four unknowns, plus the total residual. A relative test passes at
                        ' once when its value is zero.
                        If Abs(DeltaUpFlow) < AllowableQError Then ConvergedCount = 1
                        If UpFlow = 0 Or Abs(DeltaUpFlow) / UpFlow < AllowableQError Then ConvergedCount += 1
                        If Abs(DeltaDnFlow) < AllowableQError Then ConvergedCount += 1
                        If DnFlow = 0 Or Abs(DeltaDnFlow) / DnFlow < AllowableQError Then ConvergedCount += 1
                        If Abs(DeltaV) < AllowableQError Then ConvergedCount += 1
                        If Rsq = 0 Or Abs(DeltaV) / Rsq < AllowableQError Then ConvergedCount += 1
                        If Abs(DeltaAlpha) < AllowableQError Then ConvergedCount += 1
                        If alpha22 = 0 Or Abs(DeltaAlpha) / alpha22 < AllowableQError Then ConvergedCount += 1
                        If TotalError <= AllowableQError Then ConvergedCount += 1

                        If ConvergedCount = 9 Then
                            UpPressure = cp - BP * UpFlow
                            DnPressure = CM + BM * DnFlow
                            ' At full relaxation, a converged solution with a negative side
                            ' pressure is rejected and iteration goes on. At reduced relaxation it
                            ' is accepted.
                            If (UpPressure < 0 Or DnPressure < 0) And RelaxFactor = 1 Then ConvergedCount = 0
                        End If
                    Else
                        ' With the flow held at zero, only the torque equation is solved, by a
                        ' one-dimensional Newton step on speed.
                        If CheckValveClosed Then
                            If dt_C <> 0 Then
                                DeltaBTotal = -TorqueEqn / dt_C
                                alpha22 = alpha22 + DeltaBTotal
                            Else
                                DeltaBTotal = 0
                            End If
                        ElseIf Not IsSpeedKnown Then

                            ' Cramer's rule for the 2x2 system gives the speed step. The flow step
                            ' then follows from the head equation. Example: dt_A = 2, dt_B = 1,
                            ' HeadEqn = 4 and DeltaBTotal = 0.5 give DeltaXf = -2 - 0.25 = -2.25.
                            If dt_B * dt_D - dt_C * dt_A <> 0 Then
                                DeltaBTotal = (TorqueEqn * dt_A - HeadEqn * dt_D) / (dt_B * dt_D - dt_C * dt_A)
                            Else
                                DeltaBTotal = 0
                            End If

                            If dt_A <> 0 Then
                                DeltaXf = -HeadEqn / dt_A - DeltaBTotal * dt_B / dt_A
                            Else
                                DeltaXf = 0
                            End If

                            alpha22 = alpha22 + DeltaBTotal
                        Else
                            ' With a known speed, only the head equation is solved, for the flow.
                            DeltaXf = -HeadEqn / dt_A
                        End If

                        Rsq = Rsq + DeltaXf

                        ' Reapplies the check valve after the update, so the flow ratio cannot
                        ' move off zero.
                        If .IntegralCheckValveClosed Then
                            Rsq = 0
                            DeltaXf = 0
                        End If
                    End If

                    FlowConverged = False
                    ' A step passes if it is no larger than EPS, or, when |Rsq| > 1, if it is no
                    ' larger than EPS relative to Rsq. Example: Rsq = 5 with a step of 0.004 fails
                    ' the absolute test, but 0.0008 passes the relative one.
                    If Abs(DeltaXf) <= EPS Then
                        FlowConverged = True
                    ElseIf Abs(Rsq) > 1 Then
                        If Abs(DeltaXf / Rsq) <= EPS Then FlowConverged = True
                    End If

                    If Not IsSpeedKnown Then
                        SpeedConverged = False
                        If Abs(DeltaBTotal) <= EPS Then
                            SpeedConverged = True
                        ElseIf Abs(alpha22) > 1 Then
                            If Abs(DeltaBTotal / alpha22) <= EPS Then SpeedConverged = True
                        End If
                    End If

                    ' DGCM convergence comes from the nine-test count; otherwise the flow and
                    ' speed tests must both pass.
                    If ActiveCavitationModel = GlobalDeclarations.cavitationModelEnum.cavitationModelDGCM Then
                        If ConvergedCount = 9 Then NRConverged = True
                    ElseIf FlowConverged And SpeedConverged Then
                        NRConverged = True
                    End If

                Loop Until NRConverged Or NRLoopCount > TransientIterationLimit

                ' When iterations run out, DGCM restarts from LOOP1 with relaxation 0.5 and then
                ' 0.1. After those restarts it accepts the result only if TotalError is below
                ' AllowablePError. All other cases report an error.
                If NRLoopCount > TransientIterationLimit Then

                    If ActiveCavitationModel = GlobalDeclarations.cavitationModelEnum.cavitationModelDGCM And RelaxCounter < 2 Then
                        RelaxCounter = RelaxCounter + 1
                        GoTo LOOP1
                    End If

                    If Not (ActiveCavitationModel = GlobalDeclarations.cavitationModelEnum.cavitationModelDGCM And TotalError < AllowablePError) Then
                        TransientSolverError = SolverErrorEnum.PUMP_FOUR_QUAD_ITERATION_ERROR
                        Exit Sub
                    End If

                End If

                ' Recomputes the angle from the converged values, so it can be checked against the
                ' interval used during the solve.
                If Rsq = 0 And alpha22 = 0 Then
                    AngleDeg = 0
                    FourQuadAngle = 0
                ElseIf .FourQuadDataAngleType = 0 Then
                    FourQuadAngle = 3.1415927 + ATAN2(Rsq, alpha22)
                ElseIf .FourQuadDataAngleType = 1 Then
                    FourQuadAngle = ATAN2(alpha22, Rsq)
                    If FourQuadAngle < 0 Then FourQuadAngle = FourQuadAngle + 6.2831854
                End If
                AngleDeg = 57.29577866666166 * FourQuadAngle

                ' Interval index for the converged angle. The outer loop ends when it matches the
                ' interval whose slopes were used.
                NewIntCountAngle = Int(AngleDeg / DeltaAng) + 1

                ' Accept a neighbouring data interval when the angle has settled
                If Abs(NewIntCountAngle - IntCountAngle) = 1 And Abs(AngleDeg - AngleDegLast) < 0.001 Then IntCountAngle = NewIntCountAngle

            Loop Until NewIntCountAngle = IntCountAngle Or IterNRCounter > MaxInnerIter

            ' The outer loop ended only because of its pass cap, without the interval settling, so
            ' the step fails.
            If IterNRCounter > MaxInnerIter Then
                TransientSolverError = SolverErrorEnum.PUMP_FOUR_QUAD_ITERATION_ERROR
                Exit Sub
            End If

            ' No backwards rotation: solve again once with the speed held at zero
            If alpha22 < 0 And Not .BackwardsRotationAllowed And numberoftimes = 0 Then
                ' Fixes the speed at zero through the ByRef arguments and solves again from LOOP1.
                ' The caller also sees IsSpeedKnown as True and KnownSpeedDecimal as 0.
                KnownSpeedDecimal = 0
                IsSpeedKnown = True
                numberoftimes = numberoftimes + 1
                GoTo LOOP1
            End If

            ' Under DGCM, the solved side flows and pump flow go straight to the pipe sections
            ' only when both side pressures are positive. Otherwise the lossless DGCM junction
            ' routine is run, and the flow ratio is recovered from the downstream pipe flow.
            If ActiveCavitationModel = GlobalDeclarations.cavitationModelEnum.cavitationModelDGCM Then
                If UpPressure > 0 And DnPressure > 0 Then
                    GlobalDeclarations.PipeObj(jctuppipe).FlowUpSecNew(jctupnode) = UpFlow
                    GlobalDeclarations.PipeObj(jctdwnpipe).FlowDnSecNew(jctdwnnode) = DnFlow
                    GlobalDeclarations.PipeObj(jctuppipe).FlowDnSecNew(jctupnode) = Rsq * .MR * .NumberParallelPumps
                    GlobalDeclarations.PipeObj(jctdwnpipe).FlowUpSecNew(jctdwnnode) = Rsq * .MR * .NumberParallelPumps
                Else
                    Call JctCalcLosslessDGCM(jct, True, 1)
                    Rsq = GlobalDeclarations.PipeObj(jctdwnpipe).FlowUpSecNew(jctdwnnode) / (.MR * .NumberParallelPumps)
                End If
            End If

            ' Results are committed only when the global flag is set. The old values shift first,
            ' so the next call's 2*V - VOld extrapolation uses the last two steps.
            If UpdateLastStepVals = True Then
                'One iteration was finished completely, transfer
                ' the result to the final values
                .AlphaOld = .Alpha
                .Alpha = alpha22
                .VOld = .V
                .V = Rsq
                If IsSpeedKnown = False Then
                    ' BETA stores the torque at the new state. It becomes the previous-step torque
                    ' in the next TorqueEqn, and it is zero when the speed was imposed.
                    .BETA = PumpQuadValue(jct, AngleDeg, DeltaAng, 2, 0) * (System.Math.Pow(.Alpha, 2.0#) + System.Math.Pow(.V, 2.0#))
                Else
                    .BETA = 0
                End If
                ' The stored head includes the slurry or viscosity factor and the number of series
                ' pumps, matching the head term in the balance.
                .H = PumpQuadValue(jct, AngleDeg, DeltaAng, 1, 0) * (System.Math.Pow(.Alpha, 2.0#) + System.Math.Pow(.V, 2.0#))
                .H = .H * .TransientPumpCH * .NumberSeriesPumps
                .ThetaDegrees = AngleDeg
                .ThetaRad = AngleDeg / 57.29577866666166
                ' Stores the startup motor torque, so the next step can average it with its own
                ' value.
                If UseCurrentAngle Then
                    .LastTorqueMotor = PumpTorque
                Else
                    .LastTorqueMotor = 0
                End If

            End If

        End With

    End Sub


#End Region

#Region "Turbine Calcs"

    ''' <summary>
    ''' Reads the gate opening from the control parameter, sets the startup and shutdown flags, and
    ''' caps the opening at 100 percent. It then fills the Theta and M arrays with four-quadrant
    ''' data interpolated at that opening and hands everything to the turbine iteration.
    ''' </summary>
    Private Sub TurbineJctCalc(ByVal JctIndex As Integer, ByVal CurrentTime As Single)

        'Subroutine to perform the turbine calcs for a given JctIndex
        'Data needs to be in terms of open gate as N and Hdp. These are the X and Y values
        'The function value returned will be a multiplier applied the BEP Flow Rate times the max gate percent
        'Torq will be in terms of M which is the eta*torq value, all at ratios

        Dim Theta() As Double
        Dim M() As Double
        Dim Turb = GlobalDeclarations.JctObj(JctIndex).JTurbine

        ' The control value is handled as a fraction: the initial opening is divided by 100 going
        ' in, and the result is multiplied by 100.
        Turb.GateOpenPercent = CSng(GetControlParameterValue(JctIndex, CurrentTime, Turb.InitialGateOpenPercent / 100, -1, -1, False, False, False, 1, 0) * 100)

        'Check for startup and shutdown
        Dim ShuttingDown As Boolean
        Dim StartingUp As Boolean

        ShuttingDown = False
        StartingUp = False

        ' Shutdown is flagged from the opening before the cap. Only the upper limit is enforced,
        ' so an opening of 0 or less passes through with ShuttingDown set.
        If Turb.GateOpenPercent <= 0 Then ShuttingDown = True
        If CurrentTime = 0 Then StartingUp = True

        If Turb.GateOpenPercent > 100 Then Turb.GateOpenPercent = 100

        'Get the 4Q values
        Call Turb.GetInterpolatedFourQuadData(Turb.GateOpenPercent, Theta, M)

        'Do the iteration to get the Theta and Set the Alpha and V values
        Call TurbineFourQuadIteration(JctIndex, CurrentTime, Theta, M, StartingUp, ShuttingDown)

    End Sub

#End Region

End Module

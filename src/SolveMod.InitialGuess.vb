' Sets up the starting point for the network solver before its iterations begin. InitialGuess
' resets the iteration counters and gives every pressure-setting junction its boundary pressure.
' It averages their heads into a mean and spreads slightly perturbed copies of that mean to
' junctions whose pressure is unknown, unless the user supplied an initial pressure. It then seeds
' each leg's flow and adds pump or turbine pressure rise onto the legs. Everything it reads and
' writes lives in the shared JctObj, SolverLegObj and PipeObj arrays. The helper functions
' classify pump junctions and average head-to-pressure factors over the pipes at a junction.
Option Strict Off
Option Explicit On

Imports EGIS.ShapeFileLib
Imports Microsoft.VisualBasic
Imports System.Math
Imports NationalInstruments.Analysis.Math
Imports System.Xml.Serialization

Partial Module SolveMod

    ''' <summary>
    ''' When ShowFormIterateMessages is True, an "Initializing model" line goes to the progress form
    ''' before any work starts. The flag is passed ByRef but is only read.
    ''' </summary>
    Private Sub InitialGuess(Optional ByRef ShowFormIterateMessages As Boolean = False)

        '
        ' Purpose: This routine sets the elevation, flow and pressure in the junction list to
        '   a starting point for the solution iterations.  It also sets a starting point for
        '   the flow in each pipe (described below).
        '

        Dim k As Integer
        ' PipeFlow and SysFlow hold mass flows, built from density, unit conversion and area,
        ' while the seed flow of each leg is being chosen.
        Dim PipeFlow As Single
        Dim LegIndex As Integer
        ' NumPTJcts is the divisor for the mean head. It is incremented for each junction type
        ' treated as setting a pressure, in the branches below.
        Dim NumPTJcts As Integer

        ' The sign of t flips for each junction that gets a mean-based guess, so neighbouring
        ' guesses fall on alternate sides of the mean.
        Dim t, p As Integer
        Dim iCount As Integer
        Dim JctIndex As Integer
        Dim PIndex As Integer

        ' PMean first accumulates heads, as elevation plus gauge pressure converted by PToH. It is
        ' divided into a mean, and later reused to hold a pump's maximum mass flow.
        Dim PMean As Single
        Dim PAmbI As Single

        Dim SysFlow As Single
        Dim ThisJctPressureGuess As Double
        Dim TempMessage As String

        ' Counters and the history number start at zero so that every solve reports its own
        ' iteration counts.
        TotalTHIterations = 0
        TotalFlowIterations = 0
        TotalPIterations = 0
        TotalOptimizationCalls = 0
        HistoryNumber = 0

        ' Error trapping is optional. Without ErrorTrap, a runtime error here propagates to the
        ' caller instead of reaching ErrorHandler.
        If ErrorTrap Then On Error GoTo ErrorHandler

        If ShowFormIterateMessages Then
            TempMessage = "Initializing model..."
            AddMessageToIterateForm(TempMessage)
            ' Scrolling to the last item keeps the new message visible, and DoEvents lets the form
            ' repaint before the long setup runs.
            FORMSolutionProgress.LST_Message.TopIndex = FORMSolutionProgress.LST_Message.Items.Count - 1
            Application.DoEvents()
        End If

        ' Runs first because the mean-pressure step below compares MaxJctIndex against NEQNS.
        SetNEQNS()

        Call CalcLegHydroPress()

        PMean = 0

        ' Each pressure-setting type writes its boundary pressure into OutputPressureStag and adds
        ' its head to PMean. For example, a tank whose surface is at 100 ft with surface pressure
        ' equal to ambient adds exactly 100.
        For JctIndex = 1 To MaxJctIndex

            Select Case JctObj(JctIndex).JctType

                Case JctTypeTank
                    With JctObj(JctIndex).JTank
                        ' A reference tank whose system curve is fixed flow gets no pressure or
                        ' head here, yet it is still counted when IsReferencePressure is set.
                        If .IsReferencePressure And Not JctObj(JctIndex).SystemCurveIsFixedFlow Then
                            JctObj(JctIndex).OutputPressureStag = .SurfacePressureSolver
                            ' The first connected pipe supplies the fluid properties for the PToH
                            ' and HToP conversions at this junction.
                            k = JctObj(JctIndex).PipeIndex(1)
                            ' Ambient pressure is taken at the initial liquid surface, so the
                            ' difference below is the gauge pressure acting on the surface.
                            PAmbI = GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, JctObj(JctIndex).JTank.LiquidElevationFt(LiqLevelEnum.LiqLevelInitial), 0)
                            PMean = PMean + JctObj(JctIndex).JTank.LiquidElevationFt(LiqLevelEnum.LiqLevelInitial) + (JctObj(JctIndex).OutputPressureStag - PAmbI) * PToH(k, G)
                        End If
                    End With
                    If JctObj(JctIndex).JTank.IsReferencePressure Then
                        NumPTJcts = NumPTJcts + 1
                    End If

                Case JctTypeWeir
                    With JctObj(JctIndex).JWeir
                        If Not JctObj(JctIndex).SystemCurveIsFixedFlow Then
                            JctObj(JctIndex).OutputPressureStag = .SurfacePressureSolver
                            k = JctObj(JctIndex).PipeIndex(1)
                            PAmbI = GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, JctObj(JctIndex).JWeir.LiquidUpElevationFt, 0)
                            PMean = PMean + JctObj(JctIndex).JWeir.LiquidUpElevationFt + (JctObj(JctIndex).OutputPressureStag - PAmbI) * PToH(k, G)
                        End If
                    End With
                    ' Weirs are counted whether or not the system curve is fixed flow.
                    NumPTJcts = NumPTJcts + 1

                Case JctTypePressure
                    JctObj(JctIndex).OutputPressureStag = JctObj(JctIndex).JPresKnown.PressureSolver
                    k = JctObj(JctIndex).PipeIndex(1)
                    PAmbI = GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, JctObj(JctIndex).JctElevation(1), 0)
                    PMean = PMean + (JctObj(JctIndex).OutputPressureStag - PAmbI) * PToH(k, G) + JctObj(JctIndex).JctElevation(1)
                    NumPTJcts = NumPTJcts + 1

                Case JctTypeValve
                    If Is_Exit_Type(JctIndex) Then
                        PAmbI = JctObj(JctIndex).OutputPressureStag - GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, JctObj(JctIndex).JctElevation(1), 0)
                        With JctObj(JctIndex).JValve
                            k = JctObj(JctIndex).PipeIndex(1)
                            PAmbI = GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, JctObj(JctIndex).JctElevation(1), 0)
                            ' A head back pressure is turned into feet, the junction elevation is
                            ' removed, and the rest is converted to pressure and ambient added
                            ' back. For example, a 50 ft back head at a 10 ft elevation gives 40
                            ' ft of liquid times HToP, plus ambient.
                            If .BackPressureType = BackPressureTypeHead Then
                                JctObj(JctIndex).OutputPressureStag = HToP(k, G, True, False) * (Convert_To_Feet(.BackPressureUnits) * .BackPressure - JctObj(JctIndex).JctElevation(1)) + PAmbI
                            Else
                                ' A back pressure given as a pressure only needs a unit conversion
                                ' to the solver's units.
                                JctObj(JctIndex).OutputPressureStag = ConvertPressure(.BackPressure, .BackPressureUnits, "", -1)
                            End If
                            PMean = PMean + (JctObj(JctIndex).OutputPressureStag - PAmbI) * PToH(k, G) + JctObj(JctIndex).JctElevation(1)
                        End With
                        NumPTJcts = NumPTJcts + 1
                    End If

                Case JctTypeOrifice
                    If Is_Exit_Type(JctIndex) Then
                        With JctObj(JctIndex).JOrifice
                            k = JctObj(JctIndex).PipeIndex(1)
                            PAmbI = GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, JctObj(JctIndex).JctElevation(1), 0)
                            If .BackPressureType = BackPressureTypeHead Then
                                JctObj(JctIndex).OutputPressureStag = HToP(k, G, True, False) * (Convert_To_Feet(.BackPressureUnits) * .BackPressure - JctObj(JctIndex).JctElevation(1)) + PAmbI
                            Else
                                JctObj(JctIndex).OutputPressureStag = ConvertPressure(.BackPressure, .BackPressureUnits, "", -1)
                            End If
                            PMean = PMean + (JctObj(JctIndex).OutputPressureStag - PAmbI) * PToH(k, G) + JctObj(JctIndex).JctElevation(1)
                        End With
                        NumPTJcts = NumPTJcts + 1
                    End If

                Case JctTypeReliefValve
                    If Is_Exit_Type(JctIndex) Then
                        With JctObj(JctIndex).JReliefValve
                            k = JctObj(JctIndex).PipeIndex(1)
                            PAmbI = GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, JctObj(JctIndex).JctElevation(1), 0)
                            ' Only relief valves of type 2 or 3 act as exits here.
                            ' CrackPressureType 0 reads the back pressure as a head and 1 reads it
                            ' as a pressure. Any other value leaves OutputPressureStag unchanged
                            ' but still adds its head.
                            If ReliefValveType(JctIndex) = 2 Or ReliefValveType(JctIndex) = 3 Then
                                Select Case .CrackPressureType
                                    Case 0
                                        JctObj(JctIndex).OutputPressureStag = HToP(k, G, True, False) * (Convert_To_Feet(.BackPressureUnits) * .BackPressure - JctObj(JctIndex).JctElevation(1)) + PAmbI
                                    Case 1
                                        JctObj(JctIndex).OutputPressureStag = ConvertPressure(.BackPressure, .BackPressureUnits, "", -1)
                                End Select
                                PMean = PMean + (JctObj(JctIndex).OutputPressureStag - PAmbI) * PToH(k, G) + JctObj(JctIndex).JctElevation(1)
                                NumPTJcts = NumPTJcts + 1
                            End If
                        End With
                    End If

                Case JctTypeControlValve
                    ' PRV and PSV junctions hold their setpoint, or the override value when an
                    ' override is in effect. An FCV sets no pressure and is not counted; it only
                    ' fixes FlowJct while its override is active.
                    If JctIsPRV(JctIndex) Then
                        With JctObj(JctIndex).JControlValve
                            If .OverrideState = cvoverrideStateEnum.cvoverrideStateNormal Then
                                JctObj(JctIndex).OutputPressureStag = .PrSet
                            Else
                                JctObj(JctIndex).OutputPressureStag = .OverrideControlSolver
                            End If
                            PAmbI = GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, JctObj(JctIndex).JctElevation(1), 0)
                            PMean = PMean + (JctObj(JctIndex).OutputPressureStag - PAmbI) * PToH(JctObj(JctIndex).PipeIndex(1), G) + JctObj(JctIndex).JctElevation(1)
                        End With
                        NumPTJcts = NumPTJcts + 1
                    ElseIf JctIsPSV(JctIndex) Then
                        With JctObj(JctIndex).JControlValve
                            If .OverrideState = cvoverrideStateEnum.cvoverrideStateNormal Then
                                JctObj(JctIndex).OutputPressureStag = .PrSet
                            Else
                                JctObj(JctIndex).OutputPressureStag = .OverrideControlSolver
                            End If
                            PAmbI = GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, JctObj(JctIndex).JctElevation(1), 0)
                            PMean = PMean + (JctObj(JctIndex).OutputPressureStag - PAmbI) * PToH(JctObj(JctIndex).PipeIndex(1), G) + JctObj(JctIndex).JctElevation(1)
                        End With
                        NumPTJcts = NumPTJcts + 1
                    ElseIf JctIsFCV(JctIndex) Then
                        With JctObj(JctIndex).JControlValve
                            If .OverrideState = cvoverrideStateEnum.cvoverrideStateOverrideActive Then
                                JctObj(JctIndex).FlowJct = .OverrideControlSolver
                            End If
                        End With
                    End If

                Case JctTypePump

                    ' A pump controlling its discharge pressure takes the first entry of
                    ' PumpControlPressure as its pressure.
                    If JctIsControlDischargePressurePump(JctIndex) Then
                        JctObj(JctIndex).OutputPressureStag = JctObj(JctIndex).JPump.PumpControlPressure(0)
                        k = JctObj(JctIndex).PipeIndex(1)
                        PAmbI = GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, JctObj(JctIndex).JctElevation(1), 0)
                        PMean = PMean + (JctObj(JctIndex).OutputPressureStag - PAmbI) * PToH(k, G) + JctObj(JctIndex).JctElevation(1)
                        NumPTJcts = NumPTJcts + 1
                    ElseIf JctIsControlSuctionPressurePump(JctIndex) Then
                        With JctObj(JctIndex).JPump
                            ' A suction-controlled pump gets its pressure and is counted, but it
                            ' adds nothing to PMean.
                            JctObj(JctIndex).OutputPressureStag = .PumpControlPressure(0)
                            NumPTJcts = NumPTJcts + 1
                        End With
                    ElseIf IsSubmergedPump(JctIndex) Then
                        With JctObj(JctIndex).JPump
                            k = JctObj(JctIndex).PipeIndex(1)
                            PAmbI = GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, JctObj(JctIndex).JctElevation(1), 0)
                            ' A submerged pump reads its pressure as a head, as a surface pressure
                            ' plus the liquid column over the stated depth, or otherwise as a
                            ' plain pressure.
                            If JctObj(JctIndex).JPump.SubmergedPumpSurfaceType = SubmergedPumpSurfaceTypeEnum.Head Then
                                JctObj(JctIndex).OutputPressureStag = HToP(k, G, True, False) * (Convert_To_Feet(.SubmergedPumpPressureUnits) * .SubmergedPumpPressure - JctObj(JctIndex).JctElevation(1)) + PAmbI
                            ElseIf JctObj(JctIndex).JPump.SubmergedPumpSurfaceType = SubmergedPumpSurfaceTypeEnum.SurfaceConditions Then
                                JctObj(JctIndex).OutputPressureStag = ConvertPressure(.SubmergedPumpPressure, .SubmergedPumpPressureUnits, "", -1) + HToP(k, G, True, False) * (Convert_To_Feet(.SubmergedPumpDepthUnits) * .SubmergedPumpDepth)
                            Else
                                JctObj(JctIndex).OutputPressureStag = ConvertPressure(.SubmergedPumpPressure, .SubmergedPumpPressureUnits, "", -1)
                            End If
                            PMean = PMean + (JctObj(JctIndex).OutputPressureStag - PAmbI) * PToH(k, G) + JctObj(JctIndex).JctElevation(1)
                            NumPTJcts = NumPTJcts + 1
                        End With
                    End If

                ' A spray exit pressure is handled the same way as a valve back pressure, as a
                ' head or as a pressure.
                Case jcttypeSpray
                    With JctObj(JctIndex).JSpray
                        k = JctObj(JctIndex).PipeIndex(1)
                        PAmbI = GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, JctObj(JctIndex).JctElevation(1), 0)
                        If .ExitPressureType = BackPressureTypeHead Then
                            JctObj(JctIndex).OutputPressureStag = HToP(k, G, True, False) * (Convert_To_Feet(.ExitPressureUnits) * .ExitPressure - JctObj(JctIndex).JctElevation(1)) + PAmbI
                        Else
                            JctObj(JctIndex).OutputPressureStag = ConvertPressure(.ExitPressure, .ExitPressureUnits, "", -1)
                        End If
                        PMean = PMean + (JctObj(JctIndex).OutputPressureStag - PAmbI) * PToH(k, G) + JctObj(JctIndex).JctElevation(1)
                        NumPTJcts = NumPTJcts + 1
                    End With

                Case JctTypeSurgeTank
                    With JctObj(JctIndex).JSurgeTank
                        ' A one-way surge tank that starts with check valve state 1 keeps its
                        ' current pressure and is not counted.
                        If .OneWaySurgeTank And .InitialCheckValveState = 1 Then
                            'Leave output pressure as is
                        Else
                            If .UseReferencePressure > 0 Then
                                k = JctObj(JctIndex).PipeIndex(1)
                                JctObj(JctIndex).OutputPressureStag = .ReferencePressurePSIA
                                PAmbI = GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, JctObj(JctIndex).JctElevation(1), 0)
                                PMean = PMean + (JctObj(JctIndex).OutputPressureStag - PAmbI) * PToH(k, G) + JctObj(JctIndex).JctElevation(1)
                                NumPTJcts = NumPTJcts + 1
                            End If
                        End If
                    End With

                Case jcttypeGasAccumulator
                    With JctObj(JctIndex).JGasAccumulator
                        If .UseReferencePressure <> 0 Then
                            k = JctObj(JctIndex).PipeIndex(1)
                            JctObj(JctIndex).OutputPressureStag = .ReferencePressurePSIA
                            PAmbI = GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, JctObj(JctIndex).JctElevation(1), 0)
                            PMean = PMean + (JctObj(JctIndex).OutputPressureStag - PAmbI) * PToH(k, G) + JctObj(JctIndex).JctElevation(1)
                            NumPTJcts = NumPTJcts + 1
                        End If
                    End With

                Case JctTypeFlowKnown
                    With JctObj(JctIndex).JFlowKnown
                        If .UseReferencePressure <> 0 Then
                            k = JctObj(JctIndex).PipeIndex(1)
                            JctObj(JctIndex).OutputPressureStag = .ReferencePressurePSIA
                            PAmbI = GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, JctObj(JctIndex).JctElevation(1), 0)
                            PMean = PMean + (JctObj(JctIndex).OutputPressureStag - PAmbI) * PToH(k, G) + JctObj(JctIndex).JctElevation(1)
                            NumPTJcts = NumPTJcts + 1
                        End If
                    End With

                ' These types fix no pressure at this stage. They are listed so that they pass
                ' through the Select without any action.
                Case jctTypeStart
                Case jctTypeNone
                Case JctTypeVesselVapor
                Case JctTypeVesselLiquid
                Case jcttypeFeed
                Case jctTypeXfer
                Case jcttypeHX
                Case JctTypeVesselLiquidOut
                Case JctTypeSPXB
            End Select

            ' Junctions with ModelStatus 1, 3 or 4 start with zero junction flow, whatever their
            ' type.
            If JctObj(JctIndex).ModelStatus = 1 Then
                JctObj(JctIndex).FlowJct = 0
            ElseIf JctObj(JctIndex).ModelStatus = 3 Or JctObj(JctIndex).ModelStatus = 4 Then
                JctObj(JctIndex).FlowJct = 0
            End If

        Next JctIndex

        'Compute mean pressure
        t = 1
        ' The mean is formed only when there are more junctions than equations. Otherwise control
        ' jumps straight to ErrorHandler, which marks SolverError as GENERAL_ERROR.
        If MaxJctIndex > NEQNS Then
            PMean = PMean / NumPTJcts
        Else
            GoTo ErrorHandler
        End If

        'Perturb this mean pressure by a small percent
        For JctIndex = 1 To MaxJctIndex
            ' Only junctions with a connected leg get a guess. Known-pressure junctions, topping
            ' junctions and sprays with no equation number keep what they already have.
            If JctObj(JctIndex).LegsAtJctSigned(1) <> 0 Then
                If Not IsKnownPressure(JctIndex) And Not (IsSetToppingJct(JctIndex)) And (JctObj(JctIndex).JctType <> JctTypeSpray Or JctObj(JctIndex).JctEqnNumber > 0) Then

                    ' UnitsExist is the test for whether the user entered an initial pressure for
                    ' this junction.
                    If Not UnitsExist(JctObj(JctIndex).InitialPressureUnits) Then
                        t = -1 * t
                        ' For example, with a mean of 100 ft, the first guessed junction at index
                        ' 3 gets t = -1 and 99.7 ft, and the next one at index 4 gets +1 and 100.4
                        ' ft. No two junctions start at the same head unless the mean is zero.
                        ThisJctPressureGuess = PMean * (1 + t * 0.001 * JctIndex)
                        ' When the mean is near zero, the guess falls back to a small head scaled
                        ' by index, so junction 7 gets 0.7.
                        If Abs(ThisJctPressureGuess) < 0.01 Then
                            ThisJctPressureGuess = JctIndex * 0.1
                        End If
                        PAmbI = GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, JctObj(JctIndex).JctElevation(1), 0)
                        ' The head guess is converted to pressure relative to the junction's own
                        ' elevation, and ambient is added back.
                        JctObj(JctIndex).OutputPressureStag = HToP(JctObj(JctIndex).PipeIndex(1), G, True, False) * (ThisJctPressureGuess - JctObj(JctIndex).JctElevation(1)) + PAmbI
                    Else
                        If JctObj(JctIndex).InitialPressureType = BackPressureTypeHead Then
                            ThisJctPressureGuess = Convert_To_Feet(JctObj(JctIndex).InitialPressureUnits) * JctObj(JctIndex).InitialPressure
                            PAmbI = GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, JctObj(JctIndex).JctElevation(1), 0)
                            JctObj(JctIndex).OutputPressureStag = HToP(JctObj(JctIndex).PipeIndex(1), G, True, False) * (ThisJctPressureGuess - JctObj(JctIndex).JctElevation(1)) + PAmbI
                        Else
                            ' An initial pressure given as a pressure is only converted to the
                            ' solver's units.
                            JctObj(JctIndex).OutputPressureStag = ConvertPressure(CSng(JctObj(JctIndex).InitialPressure), JctObj(JctIndex).InitialPressureUnits, "", -1)
                        End If
                    End If
                End If
            End If
        Next JctIndex

        'Chempak specific routines This block of code runs the chempak model once to get pressure and enthalpy guesses

        If (ChempakFluidIndex() > 0) Or (ComponentData.SystemData.ProjectFluid(1).FluidType = 4) Then
            ' Runs only for Chempak fluids or fluid type 4, after the pressure guesses above, so
            ' the transfer starts from those values.
            Call XferSolutionVars(0, True, True, False, 0)

            ResetControlledDischargePressureJcts()

        End If

        'Temperatures and pressures are used to set initial flows into jcts and pipes
        '   because temperature and pressure matter for HEAT TRANSFER problems...
        '
        'Therefore, initialize the temperature if heat transfer is being modeled
        If IsHeatTransferModeled() Then
            For JctIndex = 1 To MaxJctIndex
                Select Case JctObj(JctIndex).JctType
                    Case JctTypeTank
                        iCount = iCount + 1
                    Case JctTypePressure
                        iCount = iCount + 1
                    Case jctTypeEnd
                    Case JctTypeFlowKnown
                End Select
            Next

            t = 1
            If iCount > 0 Then
            End If

        End If

        'Find flows in set pipes first
        For LegIndex = 1 To NumSolverLegObjs

            ' Set legs take their known flow. Closed and topping legs start at zero. Summed legs
            ' keep their current flow. Every other leg takes the largest user-specified or
            ' estimated pipe flow as a mass flow.
            With SolverLegObj(LegIndex)

                Select Case .LegType
                    Case SolverLegObject.legtypeEnum.legtypeSet
                        .FlowLeg = FindKnownFlowInLeg(LegIndex)
                    Case SolverLegObject.legtypeEnum.legtypeSummed
                    Case SolverLegObject.legtypeEnum.legtypeClosed
                        .FlowLeg = 0#
                    Case SolverLegObject.legtypeEnum.legtypeTopping
                        .FlowLeg = 0.0#
                    Case Else
                        SysFlow = 0.0#
                        For p = 1 To .NumPipes
                            PIndex = .PipeIndex(p)
                            With PipeObj(PIndex)
                                If UnitsExist(.InitialFlowUnits) Then
                                    If .InitialFlowType = FlowTypeVol Then
                                        ' A volumetric initial flow becomes a mass flow through
                                        ' the pipe density, and a velocity becomes one through the
                                        ' density and the reduced solver area.
                                        PipeFlow = .rho * Convert_To_CFS(.InitialFlowUnits) * .InitialFlow
                                        If Abs(PipeFlow) > SysFlow Then SysFlow = PipeFlow
                                    ElseIf .InitialFlowType = FlowTypeMass Then
                                        PipeFlow = Convert_To_lbm_s(.InitialFlowUnits, -1, -1) * .InitialFlow
                                        If Abs(PipeFlow) > SysFlow Then SysFlow = PipeFlow
                                    ElseIf .InitialFlowType = FlowTypeVelocity Then
                                        PipeFlow = .rho * Convert_to_FPS(.InitialFlowUnits) * .InitialFlow * .Area(diaChangeEnum.diaSolverReduced)
                                        If PipeFlow > SysFlow Then
                                            SysFlow = PipeFlow
                                        End If
                                    End If
                                Else
                                    ' With no user flow, a settling slurry takes its velocity
                                    ' estimate times VsmMultiplier times density and area. Only
                                    ' positive estimates are used.
                                    If SlurryMode() = slurrymodeEnum.slurrymodeSettling Then
                                        PipeFlow = SSLVsmEstimate(PIndex)
                                        If PipeFlow > 0 Then
                                            PipeFlow = PipeFlow * ComponentData.SolutionData.VsmMultiplier * .rho * .Area(diaChangeEnum.diaSolverReduced)
                                            If PipeFlow > SysFlow Then
                                                SysFlow = PipeFlow
                                            End If
                                        End If
                                    End If
                                End If
                            End With
                        Next p

                        ' When no pipe yielded a flow, the leg starts at five velocity units
                        ' through the first pipe, for example 5 × 62.4 × 0.1 = 31.2. The value is
                        ' doubled to 62.4 for a settling slurry.
                        If SysFlow = 0.0# Then
                            PIndex = .PipeIndex(1)
                            .FlowLeg = 5 * PipeObj(PIndex).rho * PipeObj(PIndex).Area(diaChangeEnum.diaSolverReduced)
                            If SlurryMode() = slurrymodeEnum.slurrymodeSettling Then
                                .FlowLeg = 2 * .FlowLeg
                            End If

                        Else
                            .FlowLeg = SysFlow
                        End If
                End Select

            End With
        Next LegIndex

        ' Dependent flows are recalculated only when components of that counted type or controlled
        ' pumps exist, so the seeded leg flows are already set when they run.
        If ComponentData.NumberOfComponentTypes(9) > 0 Or ControlledPumpsExist() Then
            UpdateDependentFlows()
        End If

        ' Static pressures are refreshed after the leg flows are seeded, because those flows are
        ' what they are built on.
        UpdateStaticPressureJcts(True)

        ' Called before the pump loop, which adds each pump's rise onto the leg's existing
        ' PumpDPArray rather than replacing it.
        Call ZeroPumpDPInLegs(-1)

        If ComponentData.NumberOfComponentTypes(17) + ComponentData.NumberOfComponentTypes(18) > 0 Then
            For JctIndex = 1 To MaxJctIndex
                If JctObj(JctIndex).JctType = JctTypePump Then
                    ' Only pumps with PumpCtrlState of 3 or less that are not flow pumps
                    ' contribute a pressure rise here.
                    If PumpCtrlState(JctIndex) <= 3 And Not JctIsFlowPump(JctIndex) Then
                        If JctObj(JctIndex).JPump.PumpCategory = PumpCategoryEnum.Turbine Then
                            ' A JctInWhichLeg of zero means the pump sits in no solver leg, so
                            ' there is nothing to add its rise to.
                            LegIndex = JctObj(JctIndex).JctInWhichLeg
                            If LegIndex > 0 Then
                                ' A pump running as a turbine adds the rise that PumpAsTurbineDP
                                ' gives at the leg's seeded flow.
                                SolverLegObj(LegIndex).PumpDPArray = PumpAsTurbineDP(JctIndex, SolverLegObj(LegIndex).FlowLeg, -1, False) + SolverLegObj(LegIndex).PumpDPArray
                            End If
                        Else
                            PMean = MaxPumpMDot(JctIndex)
                            LegIndex = JctObj(JctIndex).JctInWhichLeg
                            If LegIndex > 0 Then
                                With SolverLegObj(LegIndex)
                                    ' If the seeded flow exceeds the pump's positive maximum and
                                    ' LegType is below 4, the flow is cut to half that maximum.
                                    ' For example, a maximum of 40 and a leg flow of 55 give 20.
                                    ' The pump rise is then evaluated at the adjusted flow.
                                    If .FlowLeg > PMean And PMean > 0 And .LegType < 4 Then
                                        .FlowLeg = PMean / 2
                                    End If
                                    .PumpDPArray = PumpDP(JctIndex, .FlowLeg, False, False, -1, False, False) + .PumpDPArray
                                End With
                            End If
                        End If
                    End If
                End If
            Next JctIndex
        End If

        ' Spray junctions are updated last, after the flows and pump rises are in place.
        UpdateSprayJcts()

        ' Leaving here keeps a normal run from falling into ErrorHandler.
        Exit Sub


ErrorHandler:

        SolverError = SolverErrorEnum.GENERAL_ERROR

        ' Error 9, Subscript out of range, is returned quietly as the solver error when
        ' numErrorTraps is at most 1. Every other case reports the error text to the user.
        If (Err.Number = 9) And numErrorTraps <= 1 Then
            SolverError = CType(Err.Number, SolverErrorEnum)
            Exit Sub
        Else
            TempMessage = "The following error occurred during initialization:" & vbCrLf & vbCrLf
            TempMessage = TempMessage & "".PadLeft(6) & ErrorToString(Err.Number)
            ShowMessage(TempMessage, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Nothing, CType(-1, HelpSource.HelpEnum), MessageBoxDefaultButton.Button1, Nothing, CType(0, MessageBoxOptions))
        End If

    End Sub

    ''' <summary>
    ''' Returns the mean HToP over all pipes at the junction, each evaluated with the same GPipe and
    ''' options. For example, two pipes giving 0.43 and 0.45 return 0.44.
    ''' </summary>
    Friend Function HToPJctAvg(ByRef JctIndex As Integer, ByVal GPipe As Single, Optional ByRef OKZero As Boolean = True, Optional ByRef UsePartialPipe As Boolean = False) As Single

        Dim Sum As Single
        Dim p As Integer
        Dim PIndex As Integer

        Sum = 0.0#

        With JctObj(JctIndex)
            For p = 1 To .NumberOfPipes
                PIndex = .PipeIndex(p)
                Sum = Sum + HToP(PIndex, GPipe, OKZero, UsePartialPipe)
            Next p

            HToPJctAvg = Sum / .NumberOfPipes
        End With

    End Function

    ''' <summary>
    ''' Returns True only for a pump junction flagged for discharge-pressure control whose
    ''' PumpCtrlState is 5 or higher. The flag alone is not enough.
    ''' </summary>
    Friend Function JctIsControlDischargePressurePump(ByRef JctIndex As Integer) As Boolean

        JctIsControlDischargePressurePump = False
        If JctObj(JctIndex).JctType <> JctTypePump Then Exit Function
        If Not JctObj(JctIndex).JPump.IsControlDischargePressurePump Then Exit Function

        If PumpCtrlState(JctIndex) >= 5 Then JctIsControlDischargePressurePump = True

    End Function

    ''' <summary>
    ''' Returns True only for a pump junction flagged for suction-pressure control whose
    ''' PumpCtrlState is 5 or higher.
    ''' </summary>
    Friend Function JctIsControlSuctionPressurePump(ByRef JctIndex As Integer) As Boolean

        JctIsControlSuctionPressurePump = False
        If JctObj(JctIndex).JctType <> JctTypePump Then Exit Function
        If Not JctObj(JctIndex).JPump.IsControlSuctionPressurePump Then Exit Function

        If PumpCtrlState(JctIndex) >= 5 Then JctIsControlSuctionPressurePump = True

    End Function

    ''' <summary>
    ''' Returns the pump's SubmergedPump flag, and False for any other junction type. When ErrorTrap
    ''' is set, an error jumps to the end and the function returns False.
    ''' </summary>
    Private Function IsSubmergedPump(ByRef JctIndex As Integer) As Boolean

        If ErrorTrap Then On Error GoTo ErrorHandler

        With JctObj(JctIndex)
            IsSubmergedPump = False
            If .JctType = JctTypePump Then
                IsSubmergedPump = (.JPump.SubmergedPump)
            End If
        End With

ErrorHandler:
    End Function


End Module

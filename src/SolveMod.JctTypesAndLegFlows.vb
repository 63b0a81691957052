' Holds solver helpers that classify junctions, work out which leg flows are already known, seed
' starting guesses for leg flows and pump pressure rises, and report junction and pipe results.
' All of them read and write the shared JctObj, SolverLegObj and PipeObj arrays. MapLegs is the
' entry point when the model is ready: it runs the setup routines and then MapKnownFlows.
' MapKnownFlows reclassifies legs and then calls InitializeLegFlows, TransferLegFlowToPipe,
' UpdateVolBalJcts and SetNEQNS, in that order, so pipes and the equation count reflect the new
' leg types and flows. The remaining functions are read-only queries used elsewhere, for example
' in building tables and labels.
Option Strict Off
Option Explicit On

Imports System.Runtime.InteropServices
Imports C1.Win.C1FlexGrid
Imports System.Math
Partial Module SolveMod
	
	
    ''' <summary>
    ''' Returns True only for a branch-flow junction whose connected legs all carry flow the same
    ''' way relative to it, either all in or all out. BranchFlow is -1 for flow leaving the junction
    ''' and +1 for flow arriving. A zero leg flow counts with the positive-flow cases. For example,
    ''' if leg A ends at the junction with flow 3 (+1) and leg B starts there with flow -2 (also
    ''' arriving), BranchFlow stays +1 and the result is True. A leg whose neither end is this
    ''' junction leaves BranchFlow unchanged, so if the first leg is such a leg the result is False.
    ''' </summary>
    Private Function JctIsBranchFlow(ByRef JctIndex As Integer) As Boolean

        Dim BranchFlow, I, PipeJct As Integer

        BranchFlow = 0
        JctIsBranchFlow = False
        ' Index 0 means no junction, so the function exits at once with the False already set.
        If JctIndex = 0 Then Exit Function

        If JctObj(JctIndex).JctType = GlobalDeclarations.jcttypeEnum.jcttypeBranchFlow Then

            ' The first leg at the junction sets the reference direction that every other leg must
            ' match.
            With SolverLegObj(JctObj(JctIndex).LegsAtJct(1))
                If .FirstJctIndex = JctIndex And .FlowLeg >= 0.0# Then
                    BranchFlow = -1
                ElseIf .FirstJctIndex = JctIndex And .FlowLeg < 0.0# Then
                    BranchFlow = 1
                ElseIf .LastJctIndex = JctIndex And .FlowLeg >= 0.0# Then
                    BranchFlow = 1
                ElseIf .LastJctIndex = JctIndex And .FlowLeg < 0.0# Then
                    BranchFlow = -1
                End If
            End With

            For I = 2 To JctObj(JctIndex).NumLegsAtJct
                With SolverLegObj(JctObj(JctIndex).LegsAtJct(I))
                    If .FirstJctIndex = JctIndex And .FlowLeg >= 0.0# Then
                        ' Any leg whose direction is opposite to the reference resets BranchFlow
                        ' to 0, which marks mixed flow.
                        If BranchFlow = 1 Then BranchFlow = 0
                    ElseIf .FirstJctIndex = JctIndex And .FlowLeg < 0.0# Then
                        If BranchFlow = -1 Then BranchFlow = 0
                    ElseIf .LastJctIndex = JctIndex And .FlowLeg >= 0.0# Then
                        If BranchFlow = -1 Then BranchFlow = 0
                    ElseIf .LastJctIndex = JctIndex And .FlowLeg < 0.0# Then
                        If BranchFlow = 1 Then BranchFlow = 0
                    End If
                    ' Once the flow is mixed, no later leg can restore a direction, so the scan
                    ' stops early.
                    If BranchFlow = 0 Then Exit For
                End With
            Next I

            If BranchFlow <> 0 Then JctIsBranchFlow = True

        End If

    End Function

    ''' <summary>
    ''' True for a valve that is not in the inadequate state and acts as a flow control valve. While
    ''' an override is active, only the high-flow override function counts, whatever the valve's own
    ''' type, so an overridden valve of another class can qualify and an overridden FCV may not.
    ''' Without an active override, the valve type alone decides. All other cases return the default
    ''' False.
    ''' </summary>
    Friend Function JctIsFCV(ByVal JctIndex As Integer) As Boolean

        If JctObj(JctIndex).JctType = jcttypeEnum.jcttypeValve And JctObj(JctIndex).GetJctState <> jctstatusEnum.jctstatusInadequate Then

            With JctObj(JctIndex).JControlValve
                If .OverrideState = cvoverrideStateEnum.cvoverrideStateOverrideActive Then
                    Select Case .OverrideFunction
                        Case cvoverrideFunctionEnum.cvoverrideFunctionHighFlow
                            JctIsFCV = True
                        Case Else
                    End Select
                ElseIf .ValveType = cvclassEnum.cvclassFCV Then
                    JctIsFCV = True
                End If
            End With

        End If

    End Function
	
    ''' <summary>
    ''' True only for a pump whose SpecialConditionSolver is 0 and that runs as either a fixed-flow
    ''' or a control-flow pump. InitializeLegFlows uses this to skip pumps whose flow is imposed
    ''' rather than read from a curve.
    ''' </summary>
    Friend Function JctIsFlowPump(ByRef JctIndex As Integer) As Boolean

        JctIsFlowPump = False
        If JctObj(JctIndex).JctType = jcttypeEnum.jcttypePump And JctObj(JctIndex).SpecialConditionSolver = 0 Then

            With JctObj(JctIndex).JPump
                If .IsFixedFlowPump Then
                    JctIsFlowPump = True
                ElseIf .IsControlFlowPump Then
                    JctIsFlowPump = True
                End If
            End With

        End If

    End Function

    ''' <summary>
    ''' Recognises pumps controlled by flow or by discharge or suction pressure. With
    ''' CheckPressureOnly set, the two flow cases are skipped, so only pressure-controlled pumps
    ''' return True. Unlike JctIsFlowPump, it does not look at SpecialConditionSolver.
    ''' </summary>
    Private Function JctIsControlOrFlowPump(ByVal JctIndex As Integer, Optional ByVal CheckPressureOnly As Boolean = False) As Boolean

        If JctObj(JctIndex).JctType = jcttypeEnum.jcttypePump Then

            With JctObj(JctIndex).JPump
                If .IsFixedFlowPump And CheckPressureOnly = False Then
                    Return True
                ElseIf .IsControlFlowPump And CheckPressureOnly = False Then
                    Return True
                ElseIf .IsControlDischargePressurePump Then
                    Return True
                ElseIf .IsControlSuctionPressurePump Then
                    Return True
                End If
            End With
        End If

        Return False

    End Function

    ''' <summary>
    ''' Checks only the valve class. Unlike the FCV, PRV and PSV tests, it ignores the junction
    ''' state and any active override.
    ''' </summary>
    Friend Function JctIsPDCV(ByVal JctIndex As Integer) As Boolean

        If JctObj(JctIndex).JctType = jcttypeEnum.jcttypeValve Then
            If JctObj(JctIndex).JControlValve.ValveType = GlobalDeclarations.cvclassEnum.cvclassPDV Then
                JctIsPDCV = True
            End If
        End If

    End Function

    ''' <summary>
    ''' Follows the same pattern as JctIsFCV. An active override counts only when its function is
    ''' high outlet pressure; otherwise the valve must be a PRV and must not be in the inadequate
    ''' state.
    ''' </summary>
    Friend Function JctIsPRV(ByVal JctIndex As Integer) As Boolean

        If JctObj(JctIndex).JctType = jcttypeEnum.jcttypeValve And JctObj(JctIndex).GetJctState <> jctstatusEnum.jctstatusInadequate Then

            With JctObj(JctIndex).JControlValve
                If .OverrideState = cvoverrideStateEnum.cvoverrideStateOverrideActive Then
                    Select Case .OverrideFunction
                        Case cvoverrideFunctionEnum.cvoverrideFunctionHighOutletPressure
                            JctIsPRV = True
                        Case Else
                    End Select
                ElseIf .ValveType = cvclassEnum.cvclassPRV Then
                    JctIsPRV = True
                End If
            End With

        End If

    End Function

    ''' <summary>
    ''' Follows the same pattern as JctIsFCV. An active override counts only when its function is
    ''' low inlet pressure; otherwise the valve must be a PSV.
    ''' </summary>
    Friend Function JctIsPSV(ByVal JctIndex As Integer) As Boolean

        If JctObj(JctIndex).JctType = jcttypeEnum.jcttypeValve And JctObj(JctIndex).GetJctState <> jctstatusEnum.jctstatusInadequate Then

            With JctObj(JctIndex).JControlValve
                If .OverrideState = cvoverrideStateEnum.cvoverrideStateOverrideActive Then
                    Select Case .OverrideFunction
                        Case cvoverrideFunctionEnum.cvoverrideFunctionLowInletPressure
                            JctIsPSV = True
                        Case Else
                    End Select
                ElseIf .ValveType = cvclassEnum.cvclassPSV Then
                    JctIsPSV = True
                End If
            End With

        End If

    End Function

    Private Function JetPumpDP(ByRef jct As Integer) As Single

        Dim AmbientPress, BaseDP, Flow, TempSingle As Single

        Exit Function

    End Function
	
    ''' <summary>
    ''' Finds legs whose flow follows from flows already known at one of their end junctions. For
    ''' each leg with LegType below 4, each end junction that can close a flow balance is checked.
    ''' If every other leg there has LegType 4 or more (topping legs excluded), the leg becomes
    ''' Summed and takes the signed sum of those flows. If the only other leg is a single type 1 to
    ''' 3 leg at a two-leg junction, the leg becomes Dependent. Any change restarts the whole pass
    ''' so newly known flows can spread to neighbouring junctions.
    ''' </summary>
    Private Sub MapKnownFlows(Optional ByVal CalledDuringTankUpdate As Boolean = False)

        Dim I, J, K, PipeLeg, In_outleg As Integer
        Dim Direction As Integer
        Dim JctClosesBalance As Boolean
        Dim [Continue] As Integer
        Dim NumberSetsOnDependentSide As Integer
        Dim NumberPumpsOnDependentSide As Integer
        Dim SumFlow As Double
        Dim SumMDot As Double
        Dim AllLegs As Integer

        [Continue] = -1
        ' [Continue] uses -1 as True. The loop ends only after a full pass over all legs makes no
        ' reclassification.
        Do While [Continue]
            [Continue] = 0
            For I = 1 To NumSolverLegObjs
                If SolverLegObj(I).LegType < 4 Then
                    For J = 1 To 2
                        ' PipeLeg holds a junction index here, the junction at end J of leg I. It
                        ' indexes JctObj below.
                        PipeLeg = SolverLegObj(I).JctIndexAtEndPoint(J)

                        ' These junction types cannot fix a leg's flow from a balance. Spray,
                        ' tank-style FLO, constant-pressure and reference-pressure junctions with
                        ' several pipes, pressure-controlled pumps, free check valves, exit or
                        ' balanced closed relief valves, and burst vessels all leave
                        ' JctClosesBalance False.
                        JctClosesBalance = True
                        With JctObj(PipeLeg)
                            If .JctType = jcttypeEnum.jcttypeSpray AndAlso SprayJctIsOpen(PipeLeg) Then
                                JctClosesBalance = False
                            ElseIf .JctType = jcttypeEnum.jcttypeActuator Then
                                ' Exit For leaves the J loop, so an actuator at end 1 also stops
                                ' end 2 of this leg from being examined in this pass. The jet pump
                                ' case below works the same way.
                                Exit For
                            ElseIf .JctType = jcttypeEnum.jcttypeFLO And .NumberOfPipes > 1 And .SystemCurveIsFixedFlow = False Then
                                JctClosesBalance = False  'do not apply to FLO with more than one pipe
                            ElseIf .JctType = jcttypeEnum.jcttypeConstPressure And .NumberOfPipes > 1 Then
                                JctClosesBalance = False
                            ElseIf .JctType = jcttypeEnum.jcttypeConstGageCounterPress And .IsReferencePressure = True And JctObj(PipeLeg).NumberOfPipes > 1 Then
                                JctClosesBalance = False
                            ElseIf .JctType = jcttypeEnum.jcttypeGCVRef And .IsReferencePressure = True And JctObj(PipeLeg).NumberOfPipes > 1 Then
                                JctClosesBalance = False
                            ElseIf .JctType = jcttypeEnum.jcttypeCV And .IsReferencePressure = True And JctObj(PipeLeg).NumberOfPipes > 1 Then
                                JctClosesBalance = False
                            ElseIf .JctType = jcttypeEnum.jcttypeJetpump Then
                                Exit For
                            ElseIf JctIsControlDischargePressurePump(PipeLeg) Or JctIsControlSuctionPressurePump(PipeLeg) Then
                                JctClosesBalance = False
                            ElseIf .JctType = jcttypeEnum.jcttypeCheckValve And .SpecialConditionSolver = 0 Then
                                JctClosesBalance = False
                            ElseIf (.JctType = jcttypeEnum.jcttypeReliefValve And Is_Exit_Type(PipeLeg)) Or (.JctType = jcttypeEnum.jcttypeReliefValve AndAlso .JReliefValve.ValveType = RVPilotEnum.rvpilotBackPressureRelief AndAlso JctObj(PipeLeg).JReliefValve.Balanced AndAlso .JReliefValve.ValveState = RVPilotEnum.rvpilotClosed) Then 'Don't apply to exit-type RVs (no if open, closed if closed at all) Always want open for the problem even if closed now since pressure is still 0.0 (See Bug 22730 where this appeared to be a problem)
                                JctClosesBalance = False
                            ElseIf .JctType = jcttypeEnum.jcttypeVesselBurst Then
                                JctClosesBalance = False  'Do not apply to burst vessel either
                            End If
                        End With

                        If JctClosesBalance Then

                            NumberSetsOnDependentSide = 0
                            NumberPumpsOnDependentSide = 0
                            ' A branch-flow junction with a nonzero demand starts the sum from
                            ' that demand, so the derived leg flow also balances the external
                            ' branch flow.
                            If JctObj(PipeLeg).JctType = jcttypeEnum.jcttypeBranchFlow And JctObj(PipeLeg).FlowJct <> 0.0# Then
                                SumFlow = JctObj(PipeLeg).FlowJct
                                SumMDot = SumFlow
                            Else
                                SumFlow = 0.0#
                                SumMDot = 0.0#
                            End If
                            Direction = 1  'assume starting to the Jct side

                            'add up all flow away from the jct until a constant pressure or equal is found
                            With JctObj(PipeLeg)
                                For K = 1 To .NumLegsAtJct
                                    In_outleg = .LegsAtJct(K)
                                    If I = In_outleg Then  '(Cycled around to original leg to be mapped)
                                        Direction = System.Math.Sign(.LegsAtJctSigned(K))
                                    ElseIf SolverLegObj(In_outleg).LegType >= 4 And SolverLegObj(In_outleg).LegType <> SolverLegObject.legtypeEnum.legtypeTopping Then
                                        NumberSetsOnDependentSide = NumberSetsOnDependentSide + 1
                                        SumFlow = SumFlow + (SolverLegObj(In_outleg).FlowLeg * System.Math.Sign(.LegsAtJctSigned(K)))
                                    ElseIf SolverLegObj(In_outleg).LegType >= 1 And SolverLegObj(In_outleg).LegType <> SolverLegObject.legtypeEnum.legtypeTopping And Not JctIsPRV(PipeLeg) And Not JctIsPSV(PipeLeg) And PumpCtrlState(PipeLeg) <= 4 Then
                                        NumberPumpsOnDependentSide = NumberPumpsOnDependentSide + 1
                                        SumFlow = SumFlow + (SolverLegObj(In_outleg).FlowLeg * System.Math.Sign(.LegsAtJctSigned(K)))
                                    Else
                                        ' Any other neighbour has an unknown flow, so nothing can
                                        ' be derived here. Both counts are cleared so neither
                                        ' branch below fires.
                                        NumberSetsOnDependentSide = 0
                                        NumberPumpsOnDependentSide = 0
                                        Exit For
                                    End If
                                Next K
                            End With

                            With SolverLegObj(I)
                                If NumberSetsOnDependentSide > 0 And NumberPumpsOnDependentSide = 0 And .LegType < 4 Then

                                    .LegType = SolverLegObject.legtypeEnum.legtypeSummed
                                    .FlowLeg = SumFlow * (-Direction)
                                    [Continue] = -1   'check everything again
                                    ' This Exit For leaves the J loop, skipping the leg's other
                                    ' end. The restarted pass revisits everything anyway.
                                    Exit For
                                ElseIf NumberPumpsOnDependentSide = 1 And JctObj(PipeLeg).NumLegsAtJct = 2 And .LegType < 1 Then
                                    .LegType = SolverLegObject.legtypeEnum.legtypeDependent
                                    .FlowLeg = SumFlow * (-Direction)
                                    [Continue] = -1 'check everything again
                                    Exit For
                                End If

                            End With

                        End If

                    Next J
                End If
            Next I
        Loop

        'Set initial guesses for leg flows
        InitializeLegFlows(CalledDuringTankUpdate)

        AllLegs = 0
        ' AllLegs is 0 and is passed to TransferLegFlowToPipe.
        TransferLegFlowToPipe(AllLegs)

        UpdateVolBalJcts()

        SetNEQNS()

    End Sub
	
    ''' <summary>
    ''' Seeds solver leg flows and adds pump pressure rises at those flows. Legs of type 3 or below
    ''' with a zero flow get 5 × density × area of their first pipe; for example, density 1000 and
    ''' area 0.01 give 50. During a tank update, variable legs first take their first pipe's current
    ''' output flow, so only a zero output is reseeded. Pump and jet pump pressure terms are added
    ''' to the existing leg arrays, not assigned.
    ''' </summary>
    Private Sub InitializeLegFlows(ByVal CalledDuringTankUpdate As Boolean)

        Dim I, PipeIndex, J As Integer
        Dim MDot As Single
        Dim MaxMDot As Double

        For I = 1 To NumSolverLegObjs
            With SolverLegObj(I)

                If CalledDuringTankUpdate And .LegType = SolverLegObject.legtypeEnum.legtypeVariable Then
                    .FlowLeg = PipeObj(.PipeIndex(1)).OutputFlowPipe
                End If

                If .LegType <= 3 Then
                    If .FlowLeg = 0.0# Then
                        With PipeObj(.PipeIndex(1))
                            MDot = 5.0F * .Rho * .Area(diaChangeEnum.diaSolverReduced)  'Q=5AV
                        End With
                        .FlowLeg = MDot
                    End If
                End If
            End With
        Next I

        ' Clears pump pressure rises in the legs, because the pump terms below are added to
        ' whatever PumpDPArray already holds.
        Call ZeroPumpDPInLegs(-1)

        ' The junction loop, including the jet pump branch, runs only when the model has at least
        ' one pump or variable pump component.
        If ComponentData.NumberOfComponentTypes(ComponentData.objtypesEnum.objtypePump) + ComponentData.NumberOfComponentTypes(ComponentData.objtypesEnum.objtypeVariPump) > 0 Then
            For J = 1 To MaxJctIndex
                If JctObj(J).JctType = jcttypeEnum.jcttypePump Then
                    ' Only pumps with PumpCtrlState at most 3 that are not fixed- or control-flow
                    ' pumps get a curve-based pressure rise at the seeded flow.
                    If PumpCtrlState(J) <= 3 Then
                        If JctIsFlowPump(J) = False Then
                            If JctObj(J).JPump.PumpCategory = pumpcategoryEnum.pumpcategoryPumpAsTurbine Then
                                I = JctObj(J).JctInWhichLeg
                                If I > 0 Then
                                    With SolverLegObj(I)
                                        'positive for flow leg, negative for discharge leg pumpdparray.  This dp is only for Pump as Turbines.
                                        'Checking sign in FormCurve and from ClassCurve.
                                        'Add potential dP here rather than initialized to zero in order to minimize the impact.
                                        .PumpDPArray = PumpAsTurbineDP(J, SolverLegObj(I).FlowLeg, -1, False) + SolverLegObj(I).PumpDPArray
                                    End With
                                End If
                            Else
                                MaxMDot = MaxPumpMDot(J)
                                I = JctObj(J).JctInWhichLeg
                                If I > 0 Then
                                    With SolverLegObj(I)
                                        'if variable and change the previous value which may exceed Max mDot
                                        'positive for flow leg, negative for discharge leg pumpdparray.
                                        'Checking sign in FormCurve and from ClassCurve.
                                        If .FlowLeg > MaxMDot And MaxMDot > 0.0# And .LegType < 4 Then
                                            .FlowLeg = MaxMDot / 2  'try start at 50% of maximum (QQQQ)
                                        End If
                                        .PumpDPArray = PumpDP(J, .FlowLeg, False, False, -1, False, False) + .PumpDPArray
                                        'positive for flow leg, negative for discharge leg pumpdparray.
                                        'Checking sign in FormCurve and from ClassCurve.
                                    End With
                                End If
                            End If
                        End If
                    End If
                ElseIf JctObj(J).JctType = jcttypeEnum.jcttypeJetpump Then
                    ' A jet pump's pressure drop goes to the leg containing the pump's second
                    ' connected pipe.
                    PipeIndex = JctObj(J).PipeIndex(2)
                    I = PipeObj(PipeIndex).PipeInWhichLeg
                    'Can not initialize with zero because sometimes this routine can be called more than just once
                    SolverLegObj(I).JetPumpDPArray = SolverLegObj(I).JetPumpDPArray + JetPumpDP(J) 'Set pressure drop in jetpump leg
                End If
            Next J
        End If

    End Sub
	
    ''' <summary>
    ''' Rebuilds the leg mapping. In a ready model it runs steady-state setup, the configuration
    ''' check and the initial guess, then maps known flows, and these steps must stay in this order.
    ''' Otherwise it only resets solver connection indexes and updates the model status. With
    ''' ErrorTrap set, a failing step is skipped and the following steps still run.
    ''' </summary>
    Friend Sub MapLegs()

        If ErrorTrap Then On Error Resume Next

        If FORMMDI.ModelReady Then
            'Done when model loaded or run capability set
            Call SetupInitialSolverData(GlobalDeclarations.analysisTypeEnum.analysisTypeSteady, True)
            Call SetupModelToRun(True, False, True)
            Call ChkConfig(False)
            Call InitialGuess(False)

            Call MapKnownFlows(False)
        Else
            Call SetSolverObjConnectionIndexes(ComponentData.objtypesEnum.objtypeBoth, 0)

            Call SetModelStatus(False, False, True)

        End If

    End Sub
	
    ''' <summary>
    ''' Builds a short label such as "LT: Sum" for a leg's type. A type not listed leaves LegTypeStr
    ''' unset, so the result is just "LT: ".
    ''' </summary>
    Friend Function GetLegTypeShort(ByVal Leg As Integer) As String

        Dim LegTypeStr As String

        If ErrorTrap Then On Error Resume Next

        With SolverLegObj(Leg)
            Select Case .LegType
                Case SolverLegObject.legtypeEnum.legtypeVariable
                    LegTypeStr = "Var"
                Case SolverLegObject.legtypeEnum.legtypeDependent
                    LegTypeStr = "Dep"
                Case SolverLegObject.legtypeEnum.legtypeDependentIndirect
                    LegTypeStr = "Dep InDir"
                Case SolverLegObject.legtypeEnum.legtypeDependentDirect
                    LegTypeStr = "Dep Dir"
                Case SolverLegObject.legtypeEnum.legtypeSummed
                    LegTypeStr = "Sum"
                Case SolverLegObject.legtypeEnum.legtypeSet
                    LegTypeStr = "Set"
                Case SolverLegObject.legtypeEnum.legtypeSetExternal
                    LegTypeStr = "Set Ext"
                Case SolverLegObject.legtypeEnum.legtypeSetInternal
                    LegTypeStr = "Set Int"
                Case SolverLegObject.legtypeEnum.legtypeClosed
                    LegTypeStr = "Cls"
                Case SolverLegObject.legtypeEnum.legtypeTopping
                    LegTypeStr = "Top"
            End Select
            GetLegTypeShort = "LT: " & LegTypeStr
        End With

    End Function
	
    Private Function MaxFlowEnergyIntoJct(ByRef JctIndex As Integer) As Double

    End Function
	
    ''' <summary>
    ''' Returns the largest absolute flow among the junction's connected pipes, regardless of
    ''' direction. FlowType 0 divides each flow by that pipe's density; any other value uses the
    ''' flow as stored. For example, pipe flows 20 and -30 with density 1000 and FlowType 0 give
    ''' 0.03. A TimeStep of 0 or more reads flows and densities from stored output for that step;
    ''' otherwise the current pipe objects are used. Pipe slots holding 0 are skipped, and with no
    ''' pipes the result is 0.
    ''' </summary>
    Private Function MaxFlowIntoJct(ByRef JctIndex As Integer, ByRef FlowType As Integer, Optional ByRef TimeStep As Integer = -1) As Double
        Dim I, PipeIndex As Integer
        Dim MaxFlow As Single
        Dim Rho_Array() As Double
        Dim Flow_Array() As Double

        Dim Flow As Double
        Dim rho As Double

        If TimeStep >= 0 Then
            ' The arrays are sized to MaxPipeIndex so they can be indexed directly by pipe index
            ' below.
            ReDim Flow_Array(MaxPipeIndex)
            ReDim Rho_Array(MaxPipeIndex)

            GetPipeOutputVars(Flow_Array, 4, "", 0, False, False, TimeStep, False)
            GetPipeOutputVars(Rho_Array, 52, "", 0, False, False, TimeStep, False)
        End If

        With JctObj(JctIndex)

            ' The running maximum is kept as a Single, so the returned Double carries only single
            ' precision.
            MaxFlow = 0.0#

            For I = 1 To .NumberOfPipes
                PipeIndex = .PipeIndex(I)
                If PipeIndex <> 0 Then
                    If TimeStep < 0 Then
                        Flow = PipeObj(PipeIndex).OutputFlowPipe
                        rho = PipeObj(PipeIndex).rho
                    Else
                        Flow = Flow_Array(PipeIndex)
                        rho = Rho_Array(PipeIndex)
                    End If

                    If (FlowType = 0 AndAlso Abs(Flow) / rho > MaxFlow) OrElse (FlowType <> 0 AndAlso Abs(Flow) > MaxFlow) Then
                        If FlowType = 0 Then
                            MaxFlow = CSng(Abs(Flow) / rho)
                        Else
                            MaxFlow = CSng(Abs(Flow))
                        End If
                    End If
                End If
            Next I
        End With

        MaxFlowIntoJct = MaxFlow

    End Function
	
    ''' <summary>
    ''' Returns one pressure for a pipe, chosen by Range. Range 1 and 2 give static pressure at ends
    ''' 1 and 2, 3 and 4 give stagnation pressure at those ends, 5 gives the pipe maximum and 6 the
    ''' minimum. Any other Range returns 0. Values come from stored output when UseOutputFile is
    ''' set, otherwise from the pipe object, with static pressure derived from stagnation pressure
    ''' through StaticPress.
    ''' </summary>
    Friend Function MaxMinPipePress(ByRef PipeIndex As Integer, ByVal Range As Integer, Optional ByRef UseStagForMaxMin As Boolean = False, Optional ByRef BaseOnGagePressure As Boolean = False, Optional ByVal UseOutputFile As Boolean = False) As Single

        Dim MaxMinPress, P1, P2, Stat1, Stat2 As Single
        Dim Stat As Integer

        With PipeObj(PipeIndex)

            If UseOutputFile Then
                Dim Temp As Double()
                ' Temp is sized to PipeIndex so each GetPipeOutputVars call can be read back at
                ' this pipe's slot.
                ReDim Temp(PipeIndex)

                GetPipeOutputVars(Temp, 11, "", PipeIndex, False, False, -1, True)
                P1 = Temp(PipeIndex)

                GetPipeOutputVars(Temp, 12, "", PipeIndex, False, False, -1, True)
                P2 = Temp(PipeIndex)

                GetPipeOutputVars(Temp, 8, "", PipeIndex, False, False, -1, True)
                Stat1 = Temp(PipeIndex)

                GetPipeOutputVars(Temp, 9, "", PipeIndex, False, False, -1, True)
                Stat2 = Temp(PipeIndex)

                Stat = GetSpecCondAndStatus(ComponentData.objtypesEnum.objtypePipe, PipeIndex, 144, -1)

            Else
                P1 = CSng(.OutputPressureStag(1))
                P2 = CSng(.OutputPressureStag(2))

                Stat1 = StaticPress(P1, .OutputFlowPipe, .Area(diaChangeEnum.diaSolverReduced), .rho)
                Stat2 = StaticPress(P2, .OutputFlowPipe, .Area(diaChangeEnum.diaSolverReduced), .rho)

                Stat = .SolutionStatus
            End If

            Select Case Range
                Case 1, 3
                    ' Status 8 or 10 replaces the end 1 value with the special flag from
                    ' GetSpecialOutputFlags(4) instead of a pressure.
                    If Stat = 8 Or Stat = 10 Then
                        MaxMinPress = CSng(GetSpecialOutputFlags(4, False))
                    ElseIf Range = 1 Then
                        MaxMinPress = Stat1
                    Else
                        MaxMinPress = P1
                    End If
                Case 2, 4
                    ' At end 2, status 8 or 9 is replaced by the flag; status 10 is not.
                    If Stat = 8 Or Stat = 9 Then
                        MaxMinPress = CSng(GetSpecialOutputFlags(4, False))
                    ElseIf Range = 2 Then
                        MaxMinPress = Stat2
                    Else
                        MaxMinPress = P2
                    End If
                Case 5, 6
                    If Stat = 8 Then
                        MaxMinPress = CSng(GetSpecialOutputFlags(4, False))
                    ElseIf Stat = 10 Then 'choked
                        MaxMinPress = P2  'set to a high outflow (for geysers)
                    ElseIf Stat = 9 Then 'Sonic
                        MaxMinPress = P1  'reverse flow pressure should be higher
                    Else

                        If Range = 5 Then  'Finding a max

                            ' A single-segment pipe compares its two end values.
                            ' BaseOnGagePressure subtracts the ambient pressure at each end first.
                            ' For example, stagnation 150 and 120 with ambient 100 at both ends
                            ' give a gauge maximum of 50.
                            If .NumLengthSegments <= 1 Then
                                If BaseOnGagePressure = True Then
                                    If UseStagForMaxMin = True Then
                                        P1 -= GetPAmbientAt(PressureAmbientLocationEnum.UsePipeIndex, PipeIndex, 1, 0, 0)
                                        P2 -= GetPAmbientAt(PressureAmbientLocationEnum.UsePipeIndex, PipeIndex, 2, 0, 0)
                                        MaxMinPress = CommonNumbers.Maximum(P1, P2)
                                    Else
                                        Stat1 -= GetPAmbientAt(PressureAmbientLocationEnum.UsePipeIndex, PipeIndex, 1, 0, 0)
                                        Stat2 -= GetPAmbientAt(PressureAmbientLocationEnum.UsePipeIndex, PipeIndex, 2, 0, 0)
                                        MaxMinPress = CommonNumbers.Maximum(Stat1, Stat2)
                                    End If
                                Else
                                    If UseStagForMaxMin = True Then
                                        MaxMinPress = CommonNumbers.Maximum(P1, P2)
                                    Else
                                        MaxMinPress = CommonNumbers.Maximum(Stat1, Stat2)
                                    End If
                                End If

                            Else  'Going out and doing the maxMin of a pipe with subsegs
                                With PipeObj(PipeIndex)
                                    ' Multi-segment pipes take the stagnation extreme over all
                                    ' segments from the pipe and convert it to static pressure,
                                    ' whatever UseStagForMaxMin says.
                                    MaxMinPress = .PressureStagMaxMin(GlobalDeclarations.MaxMinEnum.MaxFlag, BaseOnGagePressure)
                                    MaxMinPress = StaticPress(MaxMinPress, .OutputFlowPipe, .Area(diaChangeEnum.diaSolverReduced), .rho)
                                End With
                            End If

                        Else  'Finding a min
                            If .NumLengthSegments <= 1 Then
                                If BaseOnGagePressure = True Then
                                    If UseStagForMaxMin = True Then
                                        P1 -= GetPAmbientAt(PressureAmbientLocationEnum.UsePipeIndex, PipeIndex, 1, 0, 0)
                                        P2 -= GetPAmbientAt(PressureAmbientLocationEnum.UsePipeIndex, PipeIndex, 2, 0, 0)
                                        MaxMinPress = CommonNumbers.Minimum(P1, P2)
                                    Else
                                        Stat1 -= GetPAmbientAt(PressureAmbientLocationEnum.UsePipeIndex, PipeIndex, 1, 0, 0)
                                        Stat2 -= GetPAmbientAt(PressureAmbientLocationEnum.UsePipeIndex, PipeIndex, 2, 0, 0)
                                        MaxMinPress = CommonNumbers.Minimum(Stat1, Stat2)
                                    End If
                                Else
                                    If UseStagForMaxMin = True Then
                                        MaxMinPress = CommonNumbers.Minimum(P1, P2)
                                    Else
                                        MaxMinPress = CommonNumbers.Minimum(Stat1, Stat2)
                                    End If
                                End If
                            Else  'Going out and doing the maxMin of a pipe with subsegs
                                ' Mirrors the maximum branch with MinFlag, again always converting
                                ' the result to static pressure.
                                With PipeObj(PipeIndex)
                                    MaxMinPress = .PressureStagMaxMin(GlobalDeclarations.MaxMinEnum.MinFlag, BaseOnGagePressure)
                                    MaxMinPress = StaticPress(MaxMinPress, .OutputFlowPipe, .Area(diaChangeEnum.diaSolverReduced), .rho)
                                End With
                            End If
                        End If

                    End If
                Case Else
            End Select

        End With

        MaxMinPipePress = MaxMinPress

    End Function
	
    ''' <summary>
    ''' Estimates the largest flow a normal pump (PumpType 0) can deliver, where its curve reaches
    ''' zero pressure rise. Other pump types and curve fit types return the default 0. For
    ''' user-point curves, a set of all-zero fit constants returns 0; otherwise the junction
    ''' constants go to FindPumpCurveZero. For raw data, the value is found from the data points and
    ''' converted from volume to mass with the first pipe's density when FlowType is 0.
    ''' </summary>
    Friend Function MaxPumpMDot(ByRef JctIndex As Integer) As Double

        Dim J, PipeIndex, StartSet As Integer
        Dim Tmp As Single
        Dim DPArray(4) As Single
        Dim OK As Boolean
        With JctObj(JctIndex)
            If .JctType <> jcttypeEnum.jcttypePump Then Exit Function
            With .JPump
                Select Case .PumpType  'pump type
                    Case 0  'pump type 0 normal
                        Select Case .PumpConfig(.CurrentConfig).CurveFitType
                            Case SysCurveTypeEnum.SysCurveTypeUserPoints
                                'Check to see if any constants are defined
                                OK = True
                                With .PumpConfig(.CurrentConfig)
                                    ' CurveFitConstant values are checked only to see whether any
                                    ' curve was fitted. The values actually solved come from
                                    ' JctConstant below.
                                    For J = 0 To 4
                                        If .CurveFitConstant(J) <> 0.0# Then
                                            OK = False
                                            Exit For
                                        End If
                                    Next J
                                End With
                                If OK = True Then
                                    MaxPumpMDot = 0.0#
                                    Exit Function
                                End If
                                'Can not use trans dP return for user data.  Force FindPumpCurveZero to resolve
                                StartSet = 0
                                For J = 0 To 4
                                    DPArray(J) = JctConstant(JctIndex, J)
                                    ' StartSet becomes one past the highest nonzero constant. For
                                    ' example, constants (100, 0, -2, 0, 0) give StartSet 3.
                                    If JctConstant(JctIndex, J) <> 0.0# Then StartSet = J + 1
                                Next J
                                If StartSet > 0 Then
                                    MaxPumpMDot = CommonNumbers.FindPumpCurveZero(DPArray, StartSet)
                                End If

                            Case SysCurveTypeEnum.SysCurveTypeRaw
                                'Check if data exists

                                With .PumpConfig(.CurrentConfig)

                                    PipeIndex = JctObj(JctIndex).PipeIndex(1)
                                    Dim Index As Integer = ComponentData.RawDataManager.GetDataSetIndex(.RawDataFileName)

                                    If Index > 0 Then
                                        With ComponentData.RawDataManager.Item(Index)
                                            ' Scans for the first data point at or below zero
                                            ' pressure rise and passes it and the previous point
                                            ' to Interpolate_Y with 0 as the target.
                                            For J = 2 To .NumDataPoints
                                                If .YValueSolverUnits(J, 1) <= 0.0# Then
                                                    Tmp = CommonNumbers.Interpolate_Y(0.0#, .YValueSolverUnits(J - 1, 1), .YValueSolverUnits(J, 1), .XValueSolverUnits(J - 1), .XValueSolverUnits(J))
                                                    If JctObj(JctIndex).JPump.FlowType = 0 Then
                                                        Tmp *= PipeObj(PipeIndex).rho
                                                    End If
                                                    Return Tmp
                                                End If
                                            Next J

                                            If .NumDataPoints >= 2 Then  'Check for MDot above curve
                                                ' If no point reaches zero but the last segment
                                                ' falls, the last two points are used in the same
                                                ' way.
                                                If .YValueSolverUnits(.NumDataPoints, 1) < .YValueSolverUnits(.NumDataPoints - 1, 1) Then  'MDot above curve
                                                    Tmp = CommonNumbers.Interpolate_Y(0.0#, .YValueSolverUnits(.NumDataPoints - 1, 1), .YValueSolverUnits(.NumDataPoints, 1), .XValueSolverUnits(.NumDataPoints - 1), .XValueSolverUnits(.NumDataPoints))
                                                    If JctObj(JctIndex).JPump.FlowType = 0 Then
                                                        Tmp *= PipeObj(PipeIndex).rho
                                                    End If
                                                    Return Tmp
                                                End If
                                            End If
                                            ' A curve that never falls at its end falls back to
                                            ' ten times its largest flow value.
                                            Tmp = 10.0F * .XValueSolverUnits(.NumDataPoints)
                                            If JctObj(JctIndex).JPump.FlowType = 0 Then
                                                Tmp *= PipeObj(PipeIndex).rho
                                            End If
                                            Return Tmp
                                        End With
                                    Else
                                        ' A raw data file name with no loaded data set gives 0.
                                        ' InitializeLegFlows treats 0 as no limit.
                                        Return 0.0#
                                    End If

                                End With
                            Case Else
                        End Select
                End Select
            End With
        End With
    End Function
	
    ''' <summary>
    ''' Meant for a two-leg junction: it returns the other of the first two legs. If Leg is neither
    ''' of them, it returns 0.
    ''' </summary>
    Public Function OtherLegConnectedToJct(ByRef JctIndex As Integer, ByRef Leg As Integer) As Integer


        With JctObj(JctIndex)
            If .LegsAtJct(1) = Leg Then
                OtherLegConnectedToJct = .LegsAtJct(2)
            ElseIf .LegsAtJct(2) = Leg Then
                OtherLegConnectedToJct = .LegsAtJct(1)
            End If
        End With

    End Function
	
    ''' <summary>
    ''' Swaps leg end 1 and end 2; any other value returns 0.
    ''' </summary>
    Friend Function OtherEndPoint(ByRef EndPoint As Integer) As Integer
        Select Case EndPoint
            Case 1
                OtherEndPoint = 2
            Case 2
                OtherEndPoint = 1
        End Select

    End Function

    ''' <summary>
    ''' Sums hydrostatic pressure change over a leg's pipes from FirstPipe through LastPipe, in leg
    ''' order. The pipes are matched by signed index, so the sign given must match the leg's. Equal
    ''' FirstPipe and LastPipe return 0 without summing that pipe. If the last pipe summed feeds a
    ''' tank (an FLO junction without fixed flow), the tank's hydrostatic pressure at that
    ''' connection is added.
    ''' </summary>
    Private Function PartialLegHydroPress(ByVal Leg As Integer, ByVal FirstPipe As Integer, ByVal LastPipe As Integer) As Single

        Dim I, PipeIndex, JctIndex, PipeIn, PipeOut As Integer
        If ErrorTrap Then On Error Resume Next

        If FirstPipe = LastPipe Then
            Return 0
        Else
            PartialLegHydroPress = 0.0#
            If SolverLegObj(Leg).PipeIndexSigned(1) = FirstPipe Then
                I = 0
            Else
                I = 1
                Do While SolverLegObj(Leg).PipeIndexSigned(I) <> FirstPipe And I <> SolverLegObj(Leg).NumPipes
                    I += 1
                Loop
                I = I - 1
            End If
            ' Summing stops at LastPipe or at the leg's last pipe, whichever comes first.
            Do
                I += 1
                PipeIndex = SolverLegObj(Leg).PipeIndex(I)
                PartialLegHydroPress += DP_PipeHydro(PipeIndex)
            Loop Until SolverLegObj(Leg).PipeIndexSigned(I) = LastPipe Or I = SolverLegObj(Leg).NumPipes

            ' If last pipe on tank, add hydro from tank
            Dim DownstreamJctIndex As Integer = PipeObj(PipeIndex).DownstreamJctIndex
            If JctObj(DownstreamJctIndex).JctType = jcttypeEnum.jcttypeFLO And JctObj(DownstreamJctIndex).SystemCurveIsFixedFlow = False Then 'This will be a tank
                JctIndex = PipeObj(PipeIndex).Number
                PipeIn = JctObj(DownstreamJctIndex).PipeConnectedAt(JctIndex)
                PartialLegHydroPress = PartialLegHydroPress + CSng(JctObj(DownstreamJctIndex).JTank.HydroPressAtPipe(PipeIn))
            End If
            Exit Function
        End If

    End Function
	
    ''' <summary>
    ''' Returns a fixed coefficient × Flow² / (area² × density) as a Single, using the
    ''' solver-reduced area. Squaring makes the result independent of flow direction.
    ''' </summary>
    Public Function DynPressureInPipe_Fathom(ByRef Flow As Double, ByRef PipeIndex As Integer) As Single
        Return CSng(0.00010791998594035595 * Flow ^ 2 / (PipeObj(PipeIndex).Area(GlobalDeclarations.diaChangeEnum.diaSolverReduced) ^ 2 * PipeObj(PipeIndex).rho)) 'For FATHOM Only
    End Function

End Module

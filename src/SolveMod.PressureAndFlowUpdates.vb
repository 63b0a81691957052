' Pushes known pressures into legs that carry no solved flow, copies flows into legs whose flow is
' fixed by another leg, relaxes leg flows and junction pressures while testing them against
' absolute and relative tolerances, shows progress and stores history, and sums pump pressure
' rises per leg. All routines work on the shared SolverLegObj and JctObj arrays, indexed 1 to
' NumSolverLegObjs for legs. LegDoneStatus is a scratch flag that each routine resets before use.
' UpdateFlow relaxes every leg first, then calls UpdateDependentFlows, and only then moves leg
' flows to pipes, so pipes see the final dependent values. UpdatePressures applies a correction
' vector indexed by equation number, and UpdatePumpDPArrays must zero the per-leg sums before
' adding each pump.
Option Strict Off
Option Explicit On

Partial Module SolveMod
#Region "Declarations"

#End Region


#Region "Pressure Update Functions"

    ''' <summary>
    ''' Runs whole sweeps over a queue of legs until a sweep sets no pressure. LegQueue holds -1
    ''' when a leg is resolved or not queued, 0 when it is queued and no end has set pressures, and
    ''' 1 or 2 when that end pass has already set them. Legs that end without a confirmed update are
    ''' gathered in Xqueue and passed to UpdateIsolatedRefPressures.
    ''' </summary>
    Private Sub UpdateClosedLegPressures()

        'Purpose: to iterate on the pressure updates until all possible legs with closed goods
        '         flow have been updated

        Dim LegQueue(), CurrentLegNo, JctIndex, JnLegPass, JnIterateFlag, OtherLegNo, OtherJctIndex, SolutionUpdated, j As Integer
        ' Xqueue is filled from index 1 up to CLegCount. It lists legs whose pressures still need
        ' a reference value after the sweeps.
        Dim Xqueue(), JnLegCount, CLegCount As Integer
        Dim LegIterateFlag As Integer

        ' Both arrays are sized by leg count and use indices 1 to NumSolverLegObjs. Index 0 is not
        ' used.
        ReDim LegQueue(NumSolverLegObjs)
        ReDim Xqueue(NumSolverLegObjs)

        For CurrentLegNo = 1 To NumSolverLegObjs
            With SolverLegObj(CurrentLegNo)
                ' Closed legs, topping legs and summed legs whose flow is exactly zero enter the
                ' queue as 0. Every other leg is marked -1, so it counts as a resolved neighbour
                ' that can pass its pressure through a shared junction.
                If .LegType = SolverLegObject.legtypeEnum.legtypeClosed _
                    Or .LegType = SolverLegObject.legtypeEnum.legtypeTopping _
                    Or (.LegType = SolverLegObject.legtypeEnum.legtypeSummed And .FlowLeg = 0.0#) _
                Then
                    LegQueue(CurrentLegNo) = 0
                Else
                    With SolverLegObj(CurrentLegNo)
                        LegQueue(CurrentLegNo) = -1
                    End With
                End If
                ' LegDoneStatus is cleared here and later set to -1 only when a leg is put into
                ' Xqueue. The final sweep relies on it so that no leg is added twice.
                SolverLegObj(CurrentLegNo).LegDoneStatus = 0
            End With
        Next
        CLegCount = 0
        ' The flag starts at -1 so the loop runs at least once. Each sweep clears it, and any call
        ' to SetLegPressures sets it again, so the loop stops after the first sweep that changes
        ' nothing.
        LegIterateFlag = -1
        Do Until LegIterateFlag = 0
            LegIterateFlag = 0
            For CurrentLegNo = 1 To NumSolverLegObjs
                If LegQueue(CurrentLegNo) <> -1 Then
                    ' Each queued leg tries its two end junctions in order. Once a pass sets
                    ' pressures and the leg leaves the queue, the Exit For below skips the other
                    ' end.
                    For JnLegPass = 1 To 2
                        JctIndex = SolverLegObj(CurrentLegNo).JctIndexAtEndPoint(JnLegPass)
                        SolutionUpdated = 0
                        JnIterateFlag = 0
                        ' Several cases can open a pressure path, which the code marks by setting
                        ' JnIterateFlag to -1: the junction can set the leg pressure directly, the
                        ' junction status is 0, the junction is an open spray, or the junction is
                        ' a jet reached at the leg's end point 2. In any other case, the path
                        ' opens when another leg at the junction is already resolved.
                        If JctCanSetLegPressure(CurrentLegNo, JctIndex) Then
                            JnIterateFlag = -1
                        ElseIf JctObj(JctIndex).SolutionStatus = 0 Then
                            'set if junction pressure not updated
                            JnIterateFlag = -1
                        ElseIf JctObj(JctIndex).JctType = CompTypeEnum.comptypeSpray _
                            AndAlso SprayJctIsOpen(JctIndex) Then
                            JnIterateFlag = -1
                        ElseIf JctObj(JctIndex).JctType = CompTypeEnum.comptypeJet Then
                            If SolverLegObj(CurrentLegNo).JctIndexAtEndPoint(2) = JctIndex Then
                                JnIterateFlag = -1
                            End If
                        Else
                            ' Any resolved neighbour opens the path, except at a three-way valve
                            ' whose SpecialConditionSolver is 3 or more. There the neighbour
                            ' counts only if ThreeWayValveCanPassPressure agrees; otherwise the
                            ' loop moves on to the next leg.
                            For JnLegCount = 1 To JctObj(JctIndex).NumLegsAtJct
                                OtherLegNo = JctObj(JctIndex).LegsAtJct(JnLegCount)
                                If CurrentLegNo <> OtherLegNo Then
                                    If LegQueue(OtherLegNo) = -1 Then
                                        If JctObj(JctIndex).JctType = CompTypeEnum.comptypeThreeWayValve _
                                            And JctObj(JctIndex).SpecialConditionSolver >= 3 Then
                                            If ThreeWayValveCanPassPressure(CurrentLegNo, OtherLegNo, JctIndex) Then
                                                JnIterateFlag = -1
                                                Exit For
                                            Else
                                                Continue For
                                            End If
                                        ElseIf JctObj(JctIndex).JctType = CompTypeEnum.comptypeJet Then
                                            JnIterateFlag = 0
                                        Else
                                            'set if one of the named conditions is true
                                            JnIterateFlag = -1
                                            Exit For
                                        End If
                                    End If
                                End If
                            Next JnLegCount
                        End If
                        ' The checks below can close a path that was found above by resetting the
                        ' flag to 0. When SpecialConditionSolver is 1, the path stays open only
                        ' for a spray with more than one pipe or a cross-section that uses a
                        ' reference pressure.
                        If JctObj(JctIndex).SpecialConditionSolver = 1 Then
                            If JctObj(JctIndex).JctType = CompTypeEnum.comptypeSpray _
                                And JctObj(JctIndex).NumberOfPipes > 1 Then

                            ElseIf JctObj(JctIndex).JctType = CompTypeEnum.comptypeXsection Then
                                If JctObj(JctIndex).JFlowKnown.UseReferencePressure Then
                                    'do nothing
                                Else
                                    JnIterateFlag = 0
                                End If
                            Else
                                JnIterateFlag = 0
                            End If
                        ElseIf JctObj(JctIndex).JctType = CompTypeEnum.comptypeValve _
                            And JctIsPDCV(JctIndex) = False Then
                            ' For a valve that is not a PDCV, status 6 and the open status keep
                            ' the path open. Status 3 and the closed status keep it open only if
                            ' the valve is not closed by itself and either
                            ' FailureActionInletSolver is 0 or AlwaysControl is set. Any other
                            ' status closes the path.
                            If JctObj(JctIndex).ModelStatus = 6 Then
                            ElseIf JctObj(JctIndex).ModelStatus = ValveModelTypesEnum.vlvmodelOpen Then
                            ElseIf JctObj(JctIndex).ModelStatus = 3 _
                                Or JctObj(JctIndex).ModelStatus = ValveModelTypesEnum.vlvmodelClosed Then
                                If IsObjClosedByItself(objtypesEnum.objtypeJct, JctObj(JctIndex).Number, JctObj(JctIndex).JctClosedBy) Then
                                    JnIterateFlag = 0
                                ElseIf JctObj(JctIndex).JControlValve.FailureActionInletSolver = 0 _
                                    Or JctObj(JctIndex).JControlValve.AlwaysControl Then
                                Else
                                    JnIterateFlag = 0
                                End If
                            Else
                                JnIterateFlag = 0
                            End If
                        ElseIf JctObj(JctIndex).JctType = CompTypeEnum.comptypePump Then
                            ' A pump closes the path unless SpecialConditionSolver is 2 or the
                            ' pump is submerged. Even in those cases, ModelStatus 5 still closes
                            ' it.
                            If JctObj(JctIndex).SpecialConditionSolver <> 2 _
                                And IsSubmergedPump(JctIndex) = False Then

                                JnIterateFlag = 0

                            Else
                                'very special case; could set pressure on first visit if the three way
                                'pressure update condition is true for one of the other visited legs
                                If JctObj(JctIndex).ModelStatus = 5 Then
                                    JnIterateFlag = 0
                                End If
                            End If
                        ElseIf JctObj(JctIndex).JctType = CompTypeEnum.comptypeThreeWayValve Then
                            ' On pass 1 the check uses the leg's first pipe, and on pass 2 it uses
                            ' the leg's last pipe. The path closes when that pipe is valve pipe 2
                            ' and the condition is 3 or 1, or when it is valve pipe 3 and the
                            ' condition is 4 or 1.
                            If JnLegPass = 1 Then
                                'If above conditions are satisfied, set pressures only
                                'Setting comp pressures is delayed until the correct leg is found
                                'that goes all the way through the junction, in case we encounter
                                'a three way valve situation where the junction status is a branch
                                'or tee or elbow. This avoids setting the wrong comp pressure in
                                'such a case.
                                If SolverLegObj(CurrentLegNo).PipeIndex(1) = JctObj(JctIndex).PipeIndex(2) _
                                    And (JctObj(JctIndex).SpecialConditionSolver = 3 Or JctObj(JctIndex).SpecialConditionSolver = 1) Then
                                    JnIterateFlag = 0
                                ElseIf SolverLegObj(CurrentLegNo).PipeIndex(1) = JctObj(JctIndex).PipeIndex(3) _
                                    And (JctObj(JctIndex).SpecialConditionSolver = 4 Or JctObj(JctIndex).SpecialConditionSolver = 1) Then
                                    JnIterateFlag = 0
                                End If
                            Else
                                If SolverLegObj(CurrentLegNo).LastPipeIndex(False) = JctObj(JctIndex).PipeIndex(2) _
                                    And (JctObj(JctIndex).SpecialConditionSolver = 3 Or JctObj(JctIndex).SpecialConditionSolver = 1) Then
                                    JnIterateFlag = 0
                                ElseIf SolverLegObj(CurrentLegNo).LastPipeIndex(False) = JctObj(JctIndex).PipeIndex(3) _
                                    And (JctObj(JctIndex).SpecialConditionSolver = 4 Or JctObj(JctIndex).SpecialConditionSolver = 1) Then
                                    JnIterateFlag = 0
                                End If
                            End If
                        ElseIf JctObj(JctIndex).JctType = CompTypeEnum.comptypeValveCrit Then
                            ' A critical-flow valve passes pressure only when
                            ' SpecialConditionSolver is 2.
                            If JctObj(JctIndex).SpecialConditionSolver <> 2 Then
                                JnIterateFlag = 0
                            Else
                            End If
                        End If
                        ' JnIterateFlag holds only 0 or -1, and True is -1, so the bitwise And is
                        ' nonzero only when both parts hold. Comparing with LegQueue stops the
                        ' same end from setting pressures twice. For example, a leg set on pass 1
                        ' has LegQueue 1, so in the next sweep only pass 2 can act.
                        If JnIterateFlag And (LegQueue(CurrentLegNo) <> JnLegPass) Then

                            ' A jet junction steps through statuses. Status 8 becomes 9 or 10
                            ' depending on which end of the leg touches the jet. Status 10 returns
                            ' to 0 only when a leg reaches the jet at end point 2, and status 9
                            ' only when a leg reaches it at end point 1. The jet is therefore
                            ' marked 0 only after it has been reached from both sides. Other
                            ' junctions go straight to 0.
                            If JctObj(JctIndex).JctType = CompTypeEnum.comptypeJet Then
                                If JctObj(JctIndex).SolutionStatus = 8 Then
                                    If SolverLegObj(CurrentLegNo).JctIndexAtEndPoint(2) = JctIndex Then
                                        JctObj(JctIndex).SolutionStatus = 9
                                    Else
                                        JctObj(JctIndex).SolutionStatus = 10
                                    End If
                                ElseIf JctObj(JctIndex).SolutionStatus = 10 Then
                                    If SolverLegObj(CurrentLegNo).JctIndexAtEndPoint(2) = JctIndex Then
                                        JctObj(JctIndex).SolutionStatus = 0
                                    End If
                                ElseIf JctObj(JctIndex).SolutionStatus = 9 Then
                                    If SolverLegObj(CurrentLegNo).JctIndexAtEndPoint(1) = JctIndex Then
                                        JctObj(JctIndex).SolutionStatus = 0
                                    End If
                                End If
                            Else
                                JctObj(JctIndex).SolutionStatus = 0
                            End If

                            SetLegPressures(CurrentLegNo, JctIndex, JnLegPass, SolutionUpdated)

                            ' A positive LegQueue means this is the leg's second end. If
                            ' SetLegPressures reported no update, the leg is put into Xqueue and
                            ' flagged. In either case SolutionUpdated is forced on so the leg
                            ' leaves the queue. On a first end, the pass number is only recorded.
                            If LegQueue(CurrentLegNo) > 0 Then
                                If Not SolutionUpdated Then
                                    CLegCount = CLegCount + 1
                                    Xqueue(CLegCount) = CurrentLegNo
                                    SolverLegObj(CurrentLegNo).LegDoneStatus = -1
                                End If
                                SolutionUpdated = True  'pressures have been set previously
                            Else
                                LegQueue(CurrentLegNo) = JnLegPass
                            End If
                            LegIterateFlag = -1
                        End If
                        If SolutionUpdated Then
                            'the leg's pressures have been updated; take it out of the queue and go to next leg
                            LegQueue(CurrentLegNo) = -1
                            Exit For
                        End If

                    Next JnLegPass

                End If

            Next CurrentLegNo
        Loop

        ' Legs still queued when the sweeps end, and not already placed in Xqueue, are added as
        ' well. Each such leg appears in Xqueue once.
        For CurrentLegNo = 1 To NumSolverLegObjs
            If LegQueue(CurrentLegNo) <> -1 And SolverLegObj(CurrentLegNo).LegDoneStatus <> -1 Then
                CLegCount = CLegCount + 1
                Xqueue(CLegCount) = CurrentLegNo
            End If
        Next CurrentLegNo
        ' The isolated-reference update runs only when at least one leg was collected.
        If CLegCount > 0 Then UpdateIsolatedRefPressures(CLegCount, Xqueue)

    End Sub
    ''' <summary>
    ''' Copies each dependent or dependent-direct leg's flow from the other leg at its controlling
    ''' PRV, PSV, pressure-controlled pump or jet. LegDoneStatus marks pending legs as 0 and
    ''' finished ones as -1. Sweeps repeat until one copies nothing, so chains of dependent legs
    ''' resolve whatever their order. Summed legs are marked pending here but are never copied.
    ''' </summary>
    Private Sub UpdateDependentFlows()

        Dim LegNum, JctIndex, FlowControlledLeg As Integer
        Dim DependentFound As Boolean
        Dim SELegsPending As Integer

        SELegsPending = 0
        ' SELegsPending becomes -1 if any leg is dependent, summed or dependent-direct. If none
        ' is, the routine returns without sweeping.
        For LegNum = 1 To NumSolverLegObjs
            With SolverLegObj(LegNum)
                Select Case .LegType
                    Case Is = SolverLegObject.legtypeEnum.legtypeDependent, _
                          SolverLegObject.legtypeEnum.legtypeSummed, _
                          SolverLegObject.legtypeEnum.legtypeDependentDirect
                        SolverLegObj(LegNum).LegDoneStatus = 0
                        SELegsPending = -1
                    Case Else
                        SolverLegObj(LegNum).LegDoneStatus = -1
                End Select
            End With
        Next

        If SELegsPending = 0 Then Exit Sub 'return if all legs have been updated

        DependentFound = True

        Do While (DependentFound)

            DependentFound = False

            For LegNum = 1 To NumSolverLegObjs
                With SolverLegObj(LegNum)
                    If .LegType = SolverLegObject.legtypeEnum.legtypeDependent Or _
                        .LegType = SolverLegObject.legtypeEnum.legtypeDependentDirect Then
                        If .LegDoneStatus = 0 Then
                            ' The controlling leg is found from the leg's last junction for a PRV
                            ' or discharge-pressure pump, and from its first junction for a PSV,
                            ' suction-pressure pump or jet. It is LegsAtJct(1) at that junction,
                            ' or LegsAtJct(2) when the first entry is this leg. If none of these
                            ' junction cases applies, the value is 0 and the leg is left pending.
                            If JctIsPRV(.LastJctIndex) Then
                                FlowControlledLeg = JctObj(.LastJctIndex).LegsAtJct(1)
                                If FlowControlledLeg = LegNum Then _
                                    FlowControlledLeg = JctObj(.LastJctIndex).LegsAtJct(2)
                            ElseIf JctIsPSV(.FirstJctIndex) Then
                                FlowControlledLeg = JctObj(.FirstJctIndex).LegsAtJct(1)
                                If FlowControlledLeg = LegNum Then _
                                    FlowControlledLeg = JctObj(.FirstJctIndex).LegsAtJct(2)
                            ElseIf JctIsControlDischargePressurePump(.LastJctIndex) Then
                                FlowControlledLeg = JctObj(.LastJctIndex).LegsAtJct(1)
                                If FlowControlledLeg = LegNum Then _
                                    FlowControlledLeg = JctObj(.LastJctIndex).LegsAtJct(2)
                            ElseIf JctIsControlSuctionPressurePump(.FirstJctIndex) Then
                                FlowControlledLeg = JctObj(.FirstJctIndex).LegsAtJct(1)
                                If FlowControlledLeg = LegNum Then _
                                    FlowControlledLeg = JctObj(.FirstJctIndex).LegsAtJct(2)
                            ElseIf JctObj(.FirstJctIndex).JctType = CompTypeEnum.comptypeJet Then
                                FlowControlledLeg = JctObj(.FirstJctIndex).LegsAtJct(1)
                                If FlowControlledLeg = LegNum Then _
                                    FlowControlledLeg = JctObj(.FirstJctIndex).LegsAtJct(2)
                            Else
                                FlowControlledLeg = 0
                            End If
                            If FlowControlledLeg > 0 Then
                                ' A flow is copied when the controlling leg is not of the
                                ' dependent type, which includes dependent-direct legs even if
                                ' they are still pending, or when it is dependent and already
                                ' finished. Example: leg 5 is controlled by dependent leg 3, and
                                ' leg 3 is controlled by a fixed leg. If leg 5 is checked before
                                ' leg 3, the first sweep copies only leg 3, the second copies leg
                                ' 5, and the third finds nothing, so the loop ends.
                                If SolverLegObj(FlowControlledLeg).LegType <> SolverLegObject.legtypeEnum.legtypeDependent _
                                    Or (SolverLegObj(FlowControlledLeg).LegType = SolverLegObject.legtypeEnum.legtypeDependent _
                                    And SolverLegObj(FlowControlledLeg).LegDoneStatus = -1) Then
                                    SolverLegObj(LegNum).FlowLeg = SolverLegObj(FlowControlledLeg).FlowLeg
                                    SolverLegObj(LegNum).LegDoneStatus = -1
                                    DependentFound = True
                                Else
                                End If
                            End If
                        End If
                    End If
                End With
            Next LegNum
        Loop
    End Sub
    ''' <summary>
    ''' Each leg gets a new flow from CalcFlow_Fathom, blended with its previous flow. The change is
    ''' tested against the tolerances and combined according to SolutionData.FlowType. Dependent
    ''' legs are then refreshed, flows are moved to pipes, and progress and history are updated.
    ''' </summary>
    Private Sub UpdateFlow(ByRef FlowConvergenceFlag As Boolean, _
                           ByRef FlowIterations As Integer, _
                           Optional ByRef UpdateIterations As Boolean = True, _
                           Optional ByRef ShowFormIterateMessages As Boolean = False, _
                           Optional ByRef RunSolverFlag As runsolverEnum = runsolverEnum.runsolverNewRun)

        'Purpose: to update the flows and see if relative changes meet the P_V_Tol
        'Criterion:
        'Called By: Solver_Iterate
        'Calls: CalcFlow

        Dim MaxResidualAbs As Single
        Dim MaxResidualRel As Single
        Dim LegNum As Integer
        Dim OldFlow() As Double
        Dim NewFlow As Double
        Dim FExitCriterionMetAbs As Boolean
        Dim FExitCriterionMetRel As Boolean
        Dim LegAbs As Integer 'stores leg number corresponding to maxresidualabs
        Dim LegRel As Integer 'stores leg number corresponding to maxresidualrel

        ' OldFlow is a snapshot of every leg's flow taken before any leg changes. Each change is
        ' measured against it.
        ReDim OldFlow(NumSolverLegObjs)


        FExitCriterionMetAbs = True
        FExitCriterionMetRel = True
        FlowConvergenceFlag = False

        Dim IRowMaxAbs, IRowMaxRel As Integer
        Dim ConvergeError As Boolean = False

        MaxResidualAbs = 0.0

        For LegNum = 1 To NumSolverLegObjs
            ' Every leg is reset to 0, so the loop below recalculates all of them.
            SolverLegObj(LegNum).LegDoneStatus = 0
            OldFlow(LegNum) = SolverLegObj(LegNum).FlowLeg
            'remember the flow from the last outer iteration to reflect last residual
        Next

        For LegNum = 1 To NumSolverLegObjs
            With SolverLegObj(LegNum)
                If .LegDoneStatus = 0 Then
                    CalcFlow_Fathom(LegNum, NewFlow)

                    ' An infinite or NaN flow sets the flow convergence error and leaves at once.
                    ' Legs already processed in this call keep their new flows.
                    If Double.IsInfinity(NewFlow) Or Double.IsNaN(NewFlow) Then
                        SolverError = SolverErrorEnum.FLOWRATE_CONVERGENCE_ERROR
                        Exit Sub
                    End If

                    If NewFlow <> 0.0# Then
                        ' The new flow is blended with the old one. For example, old 10, new 12
                        ' and FlowRelax 0.5 give 0.5 × (10 − 12) + 12 = 11. A new flow of exactly
                        ' zero is stored as zero without blending.
                        .FlowLeg = (1.0# - FlowRelax) * (OldFlow(LegNum) - NewFlow) + NewFlow
                    ElseIf SolverLegObj(LegNum).LegType >= 8 Then
                        .FlowLeg = 0.0#
                    Else
                        .FlowLeg = 0.0#
                    End If
                End If

                ' The absolute test fails as soon as any leg's change exceeds AbsFlowTolerance.
                If Math.Abs(.FlowLeg - OldFlow(LegNum)) > AbsFlowTolerance Then
                    FExitCriterionMetAbs = False
                End If


                ' The relative change is the change divided by the old flow. For example, old 4
                ' and new 4.02 give 0.005. When the old flow is zero, the raw change is compared
                ' with RelFlowTolerance instead.
                If Math.Abs(OldFlow(LegNum)) > 0.0# Then
                    If Math.Abs((.FlowLeg - OldFlow(LegNum)) / OldFlow(LegNum)) > RelFlowTolerance Then
                        FExitCriterionMetRel = False
                    End If
                Else
                    If Math.Abs(.FlowLeg - OldFlow(LegNum)) > RelFlowTolerance Then
                        FExitCriterionMetRel = False
                    End If
                End If

                ' Because the test is >=, a tie moves LegAbs to the later leg. LegAbs and LegRel
                ' pick the pipes that are written to history.
                If Math.Abs(.FlowLeg - OldFlow(LegNum)) >= MaxResidualAbs Then
                    MaxResidualAbs = Math.Abs(.FlowLeg - OldFlow(LegNum))
                    LegAbs = LegNum
                End If

                If Math.Abs(OldFlow(LegNum)) > 0.0# Then
                    If Math.Abs((.FlowLeg - OldFlow(LegNum)) / OldFlow(LegNum)) >= MaxResidualRel Then
                        MaxResidualRel = Math.Abs((.FlowLeg - OldFlow(LegNum)) / OldFlow(LegNum))
                        LegRel = LegNum
                    End If
                Else
                    If Math.Abs(.FlowLeg - OldFlow(LegNum)) >= MaxResidualRel Then
                        MaxResidualRel = Math.Abs(.FlowLeg - OldFlow(LegNum))
                        LegRel = LegNum
                    End If
                End If

                ' Cancelling here leaves flows partly updated, and the convergence flag stays
                ' False.
                If CancelSolver() Then Exit Sub
                UpdateFormIterateTime()
            End With

        Next LegNum

        ' FlowType 0 uses the absolute test only, 1 the relative test only, 2 accepts either test,
        ' and 3 needs both. Any other value leaves the flag False.
        Select Case SolutionData.FlowType
            Case 0
                FlowConvergenceFlag = FExitCriterionMetAbs
            Case 1
                FlowConvergenceFlag = FExitCriterionMetRel
            Case 2
                If FExitCriterionMetAbs Or FExitCriterionMetRel Then FlowConvergenceFlag = True
            Case 3
                If FExitCriterionMetAbs And FExitCriterionMetRel Then FlowConvergenceFlag = True
        End Select


        ' Dependent legs are refreshed after the blending loop, so they take the controlling leg's
        ' blended flow and overwrite whatever CalcFlow_Fathom gave them.
        If NumberOfComponentTypes(CompTypeEnum.comptypeValve) > 0 _
            Or NumberOfComponentTypes(CompTypeEnum.comptypePRV) > 0 _
            Or NumberOfComponentTypes(CompTypeEnum.comptypeJet) > 0 _
            Or ControlledPumpsExist() Then UpdateDependentFlows() 'check for leg flow=dependent leg


        ' Leg flows reach the pipes only after the dependent update, so pipes and static-pressure
        ' junctions see the final values.
        TransferLegFlowToPipe(0)
        UpdateStaticPressureJcts(True)

        ' The absolute residual is scaled after convergence has been decided. The factor changes
        ' only what is shown and stored.
        MaxResidualAbs *= Flow_Tol_Factor_Abs

        CheckFlowSolutionProgress(MaxResidualAbs, MaxResidualRel, ShowFormIterateMessages)

        If UpdateIterations Then
            With FORMSolutionProgress
                ' The pressure, thermal and concentration residuals are read back from the form's
                ' own text, so those fields are rewritten with the values they already show.
                UpdateFormIterate(TotalPIterations, _
                                  TotalTHIterations, _
                                  TotalFlowIterations + FlowIterations, _
                                  TotalCIterations, _
                                  CSingle(.TXT_P_Out_Abs.Text, False, False), _
                                  CSingle(.TXT_TH_Out_Abs.Text, False, False), _
                                  MaxResidualAbs, _
                                  CSingle(.TXT_Concentration_Out_Abs.Text, False, False), _
                                  CSingle(.TXT_P_Out_Rel.Text, False, False), _
                                  CSingle(.TXT_TH_Out_Rel.Text, False, False), _
                                  MaxResidualRel, _
                                  CSingle(.TXT_Concentration_Out_Rel.Text, False, False))
            End With

            If CancelSolver() = -1 Then
                Exit Sub
            End If

            If SolutionData.KeepHistory = 1 Then

                ' History is a ring. After entry 10000 the index wraps to 1 and overwrites the
                ' oldest entry.
                HistoryNumber = HistoryNumber + 1
                If HistoryNumber > 10000 Then HistoryNumber = 1

                With History(HistoryNumber)

                    .HType = "F"

                    .Flow_Total = TotalFlowIterations + FlowIterations
                    .P_Total = TotalPIterations

                    .TH_Total = TotalTHIterations
                    ' Local pressure and thermal counts are copied from the previous entry. On
                    ' entry 1 they are left as they were.
                    If HistoryNumber > 1 Then
                        .P_Local = History(HistoryNumber - 1).P_Local
                        .TH_Local = History(HistoryNumber - 1).TH_Local
                    End If

                    .MaxResAbs = MaxResidualAbs
                    .MaxResRel = MaxResidualRel
                    .MaxJctAbs = -1
                    .MaxJctRel = -1
                    ' Flow entries record the number of the first pipe in the legs with the
                    ' largest residuals. Junction fields are set to -1 to mark the entry as a flow
                    ' entry.
                    .MaxPipeAbs = PipeObj(SolverLegObj(LegAbs).PipeIndex(1)).Number
                    .MaxPipeRel = PipeObj(SolverLegObj(LegRel).PipeIndex(1)).Number

                End With

            End If

        End If

    End Sub

    ''' <summary>
    ''' Shows elapsed time, residuals and iteration counts on the progress form. Flow fields change
    ''' only when flow balance is on, and thermal fields only when energy balance is on and heat
    ''' transfer is modelled. Pressure fields are always written, and the concentration arguments
    ''' are not shown. The format "0.000E+00" turns 0.00123 into 1.230E-03.
    ''' </summary>
    Friend Sub UpdateFormIterate(ByRef P_Iter As Integer, _
                                                  ByRef TH_Iter As Integer, _
                                                  ByRef Q_Iter As Integer, _
                                                  ByRef C_Iter As Integer, _
                                                  ByVal Max_P_Out_Abs As Single, _
                                                  ByVal Max_TH_Out_Abs As Single, _
                                                  ByVal Max_Q_Out_Abs As Single, _
                                                  ByRef Max_C_Out_Abs As Single, _
                                                  ByVal Max_P_Out_Rel As Single, _
                                                  ByVal Max_TH_Out_Rel As Single, _
                                                  ByVal Max_Q_Out_Rel As Single, _
                                                  ByRef Max_C_Out_Rel As Single)

        Dim ElapsedTime As Single = GetElapsedRunTimeSeconds(SolverTimeElapsed)
        ' LastDisplayTime records the elapsed seconds of this refresh.
        LastDisplayTime = ElapsedTime
        With FORMSolutionProgress
            .TXT_Time.Text = TimeDisplay(ElapsedTime, False, False, 1, -1)

            If SolutionData.FlowBalance Then
                .TXT_Q_Out_Rel.Text = Format(Max_Q_Out_Rel, "0.000E+00")
                .TXT_Q_Out_Abs.Text = Format(Max_Q_Out_Abs, "0.000E+00")
                .TXT_Q_Iter.Text = ToSTR(Q_Iter)
            End If

            .TXT_P_Out_Rel.Text = Format(Max_P_Out_Rel, "0.000E+00")
            .TXT_P_Out_Abs.Text = Format(Max_P_Out_Abs, "0.000E+00")
            .TXT_P_Iter.Text = ToSTR(P_Iter)

            If SolutionData.EnergyBalance And IsHeatTransferModeled() Then
                .TXT_TH_Out_Rel.Text = Format(Max_TH_Out_Rel, "0.000E+00")
                .TXT_TH_Out_Abs.Text = Format(Max_TH_Out_Abs, "0.000E+00")
                .TXT_TH_Iter.Text = ToSTR(TH_Iter)
            End If

        End With

        ' DoEvents lets the form repaint and handle input, such as a cancel request, while the
        ' solver keeps running.
        Application.DoEvents()
    End Sub


    ''' <summary>
    ''' Applies the correction vector to the stagnation pressure of each junction that has an
    ''' equation, scaled by PressureRelax. FVctr is indexed by equation number, and JctNumOfEqn maps
    ''' each equation to its junction. The step size serves as the residual for the tolerance tests,
    ''' and the form refresh is throttled.
    ''' </summary>
    Private Sub UpdatePressures(ByRef FVctr() As Double, _
                                                ByRef PConvergenceFlag As Boolean, _
                                                ByRef PIterations As Integer, _
                                                ByRef FlowIterations As Integer, _
                                                Optional ByRef UpdateIterations As Boolean = True)

        ' Static values keep the time and iteration count of the last form refresh between calls.
        ' Both start at 0, so the first call always refreshes.
        Static jy As Single
        Static jz As Integer

        Dim JN, IndexEQN As Integer
        Dim MaxResidualAbs, MaxResidualRel As Single
        Dim FExitCriterionMetAbs, FExitCriterionMetRel As Boolean
        Dim IRowMaxRel, IRowMaxAbs As Integer
        Dim QOutAbs, THOutAbs, QOutRel, THOutRel, COutAbs, COutRel As Single

        FExitCriterionMetAbs = True
        FExitCriterionMetRel = True
        PConvergenceFlag = False

        MaxResidualAbs = 0.0

        Dim LocalToleranceFactor As Single
        ' The exhaustive option makes the relative tolerance 100 times tighter. For example, 1e-4
        ' becomes 1e-6.
        If ComponentData.SolutionData.UseExhaustivePressureTolerance Then
            LocalToleranceFactor = CSng(RelPressureTolerance * 0.01)
        Else
            LocalToleranceFactor = RelPressureTolerance
        End If

        For IndexEQN = 1 To NEQNS '   The number of junctions in the model with valid equation numbers is NEQNS
            JN = JctNumOfEqn(IndexEQN)   '   JN is the junction's number
            ' The correction is subtracted after scaling. For example, pressure 100, PressureRelax
            ' 0.5 and FVctr 4 give 100 − 2 = 98.
            JctObj(JN).OutputPressureStag = JctObj(JN).OutputPressureStag - PressureRelax * FVctr(IndexEQN)  '   Changes the Junctions Pressure by OutputPressureStag - the pressure relaxation value * the pressure difference between the model value and the desired value (Convergence value)
            If Double.IsInfinity(JctObj(JN).OutputPressureStag) Or Double.IsNaN(JctObj(JN).OutputPressureStag) Then
                SolverError = SolverErrorEnum.PRESSURE_CONVERGENCE_ERROR
                Exit Sub
            End If

            ' The absolute test compares the relaxed step, not the raw correction, with
            ' AbsPressureTolerance.
            If Math.Abs(PressureRelax * FVctr(IndexEQN)) > AbsPressureTolerance Then
                FExitCriterionMetAbs = False
            End If

            ' The relative test divides by the updated pressure. When that pressure is exactly
            ' zero, the bare step is compared with the relative factor instead.
            If Math.Abs(JctObj(JN).OutputPressureStag) > 0.0# Then
                If Math.Abs(PressureRelax * FVctr(IndexEQN) / JctObj(JN).OutputPressureStag) > LocalToleranceFactor Then
                    FExitCriterionMetRel = False
                End If
            Else
                If Math.Abs(PressureRelax * FVctr(IndexEQN)) > LocalToleranceFactor Then
                    FExitCriterionMetRel = False
                End If
            End If

            'Remember the convergence criterion value if it exceeds the largest value found so far
            If Math.Abs(PressureRelax * FVctr(IndexEQN)) > MaxResidualAbs Then
                'Residual value = relaxation constant * convergence criterion value found for each junction
                IRowMaxAbs = JN
                ' Because the test is strict, a tie keeps the first junction found. If no step is
                ' above zero, IRowMaxAbs stays 0, and the history code checks for that.
                MaxResidualAbs = System.Math.Abs(PressureRelax * FVctr(IndexEQN))
            End If

            If Math.Abs(JctObj(JN).OutputPressureStag) > 0.0# Then
                If Math.Abs(PressureRelax * FVctr(IndexEQN) / JctObj(JN).OutputPressureStag) > MaxResidualRel Then
                    'Residual value = relaxation constant * convergence criterion value for each junction
                    IRowMaxRel = JN
                    MaxResidualRel = System.Math.Abs(PressureRelax * FVctr(IndexEQN) / JctObj(JN).OutputPressureStag)
                End If
            Else
                If Math.Abs(PressureRelax * FVctr(IndexEQN)) > MaxResidualRel Then
                    'Residual value = relaxation constant * convergence criterion value for each junction
                    IRowMaxRel = JN
                    MaxResidualRel = System.Math.Abs(PressureRelax * FVctr(IndexEQN))
                End If
            End If
        Next IndexEQN

        ' The modes match the flow test: 0 absolute, 1 relative, 2 either, 3 both.
        Select Case SolutionData.PressureType
            Case 0
                PConvergenceFlag = FExitCriterionMetAbs
            Case 1
                PConvergenceFlag = FExitCriterionMetRel
            Case 2
                If FExitCriterionMetAbs Or FExitCriterionMetRel Then PConvergenceFlag = True
            Case 3
                If FExitCriterionMetAbs And FExitCriterionMetRel Then PConvergenceFlag = True
        End Select

        ' Scaling is applied after convergence is decided, so it affects only the displayed and
        ' stored value.
        MaxResidualAbs *= Pressure_Tol_Factor_Abs

        'Only update the form if certain conditions are met
        If UpdateIterations = True Then


            'Update the form about every 50 iterations
            If (PIterations > jz + 50 Or _
                 DateAndTime.Timer > jy + 1 Or PIterations = 1 Or _
                 PConvergenceFlag) Then
                'This is a very relaxed update on the form parameters
                'The parameters are usually updated every 50 iterations, or when there is a difference of 1 second.

                jy = DateAndTime.Timer
                ' The form refreshes when more than 50 iterations have passed since the last
                ' refresh, when over a second has passed, on iteration 1, or on convergence.
                ' Storing the current time and iteration count starts both windows again.
                jz = PIterations



                'FORM SolutionProgress IS MODULE LEVEL; SHOULD USE FULL FORM TEXT
                'VALUES AFTER CHANGING NAME TO TXT...; WILL SAVE A LOT OF TIME BECAUSE
                'VARIABLES ARE NOT DECLARED CORRECTLY THROUGHTOUT ALGORITHM
                With FORMSolutionProgress

                    ' The flow, thermal and concentration values are read back from the form, so
                    ' the refresh changes only the pressure figures and the counts.
                    QOutAbs = CSingle(.TXT_Q_Out_Abs.Text, False, False)
                    QOutRel = CSingle(.TXT_Q_Out_Rel.Text, False, False)
                    THOutAbs = CSingle(.TXT_TH_Out_Abs.Text, False, False)
                    THOutRel = CSingle(.TXT_TH_Out_Rel.Text, False, False)
                    COutAbs = CSingle(.TXT_Concentration_Out_Abs.Text, False, False)
                    COutRel = CSingle(.TXT_Concentration_Out_Rel.Text, False, False)

                End With

                'Update form values
                UpdateFormIterate(TotalPIterations + PIterations, _
                                  TotalTHIterations, _
                                  TotalFlowIterations + FlowIterations, _
                                  TotalCIterations, _
                                  MaxResidualAbs, _
                                  THOutAbs, _
                                  QOutAbs, _
                                  COutAbs, _
                                  MaxResidualRel, _
                                  THOutRel, _
                                  QOutRel, _
                                  COutRel)

                ' A cancel result of -1 leaves before history is written for this call.
                If CancelSolver() = -1 Then
                    'Solver Cancelled
                    Exit Sub
                End If

                System.Windows.Forms.Application.DoEvents()
            End If
            '<--- End of Relaxed Update on formiterate

            If SolutionData.KeepHistory = 1 Then

                ' History is written on every call. Unlike the form refresh, it is not throttled.
                HistoryNumber = HistoryNumber + 1
                If HistoryNumber > 10000 Then HistoryNumber = 1

                With History(HistoryNumber)

                    .HType = "P"

                    .Flow_Total = TotalFlowIterations + FlowIterations
                    .TH_Total = TotalTHIterations
                    If HistoryNumber > 1 Then .TH_Local = History(HistoryNumber - 1).TH_Local
                    .P_Total = TotalPIterations + PIterations
                    .P_Local = PIterations
                    .MaxResAbs = MaxResidualAbs
                    .MaxResRel = MaxResidualRel
                    ' A junction index of 0, meaning no step above zero, is stored as 0. Pipe
                    ' fields are set to -1 to mark the entry as a pressure entry.
                    If IRowMaxAbs > 0 Then
                        .MaxJctAbs = JctObj(IRowMaxAbs).Number
                    Else
                        .MaxJctAbs = 0
                    End If
                    If IRowMaxRel > 0 Then

                        .MaxJctRel = JctObj(IRowMaxRel).Number
                    Else
                        .MaxJctRel = 0
                    End If
                    .MaxPipeAbs = -1
                    .MaxPipeRel = -1

                End With

            End If

        End If

    End Sub

    ''' <summary>
    ''' Recomputes each leg's total pump pressure rise at the leg's current flow. Viscosity
    ''' constants are refreshed first, all legs are zeroed, and then each pump's rise is added to
    ''' the leg that holds it. Several pumps in one leg therefore add up. Flow pumps, pumps whose
    ''' control state is 4 or more, and pumps not placed in a leg are skipped.
    ''' </summary>
    Private Sub UpdatePumpDPArrays(Optional ByVal ReadingArchive As Boolean = False)

        'Purpose:  zero pump dp array in leg object
        '          update SolverLegObj()%PumpDPArray(i) with Pump_Mod.PumpDP value;
        'Called by: Output_Mod.HeadDiagram
        '   Calls: PumpDP

        Dim JctNum, PmpJct, LegIndex, PumpNum As Integer

        If ComponentData.NumberOfComponentTypes(CompTypeEnum.comptypePump) > 0 Then _
            UpdateViscConst(False, 0, -1.0#, False, -1.0F, False)

        ' Zeroing must come before the sums. Without it, each call would add on top of the
        ' previous totals.
        ZeroPumpDPInLegs()

        For PumpNum = 1 To ComponentData.NumberOfComponentTypes(CompTypeEnum.comptypePump)
            With JctPump(PumpNum).JPump
                PmpJct = .ParentJctIndex
                If JctIsFlowPump(PmpJct) Or PumpCtrlState(PmpJct) >= 4 Then
                    'do nothing
                Else
                    LegIndex = JctObj(PmpJct).JctInWhichLeg
                    If LegIndex > 0 Then
                        With SolverLegObj(LegIndex)

                            If JctObj(PmpJct).JPump.PumpCategory = PumpCategoryEnum.pumpAsTurbine Then

                                ' Pumps used as turbines get their pressure change from a separate
                                ' routine. All other pumps use PumpDP, and both results are added
                                ' in the same way.
                                .PumpDPArray = PumpAsTurbineDP(PmpJct, _
                                                               .FlowLeg, _
                                                               -1.0F, _
                                                               False) + .PumpDPArray

                            Else

                                .PumpDPArray = PumpDP(PmpJct, _
                                                      .FlowLeg, _
                                                      False, _
                                                      False, _
                                                      -1.0F, _
                                                      False, _
                                                      False) + .PumpDPArray

                            End If

                        End With
                    End If
                End If
            End With
        Next
    End Sub

    ''' <summary>
    ''' With the default of -1, both pump sums are cleared on every leg. Any other value clears only
    ''' that one leg, and the index is not range-checked here.
    ''' </summary>
    Private Sub ZeroPumpDPInLegs(Optional ByRef LegIndex As Integer = -1)

        Dim i, LegIndexStart, LegIndexStop As Integer

        If LegIndex = -1 Then
            LegIndexStart = 1
            LegIndexStop = NumSolverLegObjs
        Else
            LegIndexStart = LegIndex
            LegIndexStop = LegIndex
        End If

        For i = LegIndexStart To LegIndexStop
            SolverLegObj(i).PumpDPArray = 0.0#
            SolverLegObj(i).JetPumpDPArray = 0.0#
        Next

    End Sub

#End Region

End Module

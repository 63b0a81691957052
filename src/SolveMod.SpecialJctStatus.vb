' Decides after a solve whether any junction device must change state. The devices are pressure
' and flow control valves that cannot hold their setpoint, relief valves that open or cycle, check
' valves that close, and pumps that start controlling, switch their integral check valve or run
' out. WeakestControlValve is consulted first; when it names a junction, only a control valve at
' that junction is examined and every other device type waits for a later pass. Each change
' updates the junction's status fields and adds a progress line; relief valves also add localized
' lines to SpecialValveChange and a MessageManager entry. The Boolean result goes False when a
' change invalidates the current solution, and closed-leg pressures are refreshed once after all
' junctions have been visited.
Imports System.Math
Imports CodeVb
Imports EGIS.ShapeFileLib
Imports DevExpress.XtraSpreadsheet.Commands.Internal
Imports NationalInstruments
Imports System.Security.Cryptography
Imports sysconstants = EngineeringUnits.Constants
Imports unitsconverter = EngineeringUnits.Converter
Imports System.Security.Cryptography.Pkcs
Imports System.Security.Cryptography.X509Certificates
Imports System.Web

Partial Module SolveMod

#Region "Special Conditions"
    ''' <summary>
    ''' The result starts True, and any qualifying change at any junction sets it False, so one
    ''' changed junction is enough. CurrentTimeStep keeps its default of -1 unless the caller passes
    ''' a step. The pump check valve reopening test below requires a step above zero, so without one
    ''' that test never passes.
    ''' </summary>
    Private Function SpecialJctStatus(ByRef RunSolverFlag As runsolverEnum, Optional ByRef CurrentTimeStep As Integer = -1) As Boolean
        'this sub looks for special conditions such as critical or reverse flow and assigns an open or closed status to devices not modeled directly
        'it also looks for conditions like reverse flow and closing a double block and bleed line
        Dim i, k, jct, LegWithJunction, LegWithPipe As Integer
        ' Set only by the PRV and PSV branches that handle a closed pipe leg with a closed or open
        ' failure action. When True, closed-leg pressures are recomputed once after the loop.
        Dim ClosedLegChanged As Boolean
        ' Passed to ReliefValveStateChange; its value afterwards is what the relief valve messages
        ' display, formatted with the crack or remote setpoint units.
        Dim p As Single
        Dim PipeIndex As Integer
        ' Passed to ControlValveStateChange and then stored as the valve's SolverFailureState
        ' whenever that call reports a change.
        Dim ValveChange As CVFailedCause
        Dim j As Integer
        Dim maxtimeseconds As Single = CurrentTimeStep * DeltaTime + ComponentData.TransientControl.StartTimeSeconds
        ' Counts junctions recorded in ClosedLegsList. It is incremented before each ReDim
        ' Preserve, so the first recorded junction lands at index 1 and index 0 is never written.
        Dim SpecialJctsChanged As Integer = 0
        ' j is the junction returned by WeakestControlValve, with 0 meaning none. A nonzero j lets
        ' the PRV, PSV and FCV tests run only at junction j, and it skips relief valve, check
        ' valve and pump tests, which all require j = 0. With j = 7, for example, a PRV at
        ' junction 3 and a check valve at junction 7 are both left untouched.
        j = WeakestControlValve()
        ' Assume nothing changed until a junction proves otherwise.
        SpecialJctStatus = True
        ClosedLegChanged = False
        ' Declared without bounds; the first ReDim Preserve gives it storage, so it stays Nothing
        ' when no junction is recorded.
        Dim ClosedLegsList() As Integer

        ' Junctions are visited in index order starting at 1. State changes are written straight
        ' to the junction objects, while solver legs and pipe results are only read within this
        ' loop.
        For jct = 1 To MaxJctIndex
            ' A junction whose SpecialCondition equals 5 gets no test of any kind, whatever its
            ' type.
            If JctObj(jct).SpecialCondition <> 5 Then
                'check for control of pressure control valve (PRVs, PSVs, FCVs)
                'initialize an inlet leg variable, recent and last spray status, pressure control state and the last spray status
                i = 0
                'identify the legs at a junction
                With JctObj(jct)
                    ' Picks two legs. LegWithJunction later supplies the flow through the device,
                    ' as k and in the pump check valve test. LegWithPipe has its LegType tested to
                    ' see whether a control valve faces a closed pipe. A single-leg junction uses
                    ' its own leg for both. With two legs, the one whose signed entry is positive
                    ' becomes LegWithJunction: for signed entries (-4, 9) the second leg becomes
                    ' LegWithJunction and the first LegWithPipe. If neither entry is positive,
                    ' both fall back to JctInWhichLeg.
                    If .NumLegsAtJct = 1 Then
                        'PRV, PSV etc has flow into the single leg - could be either normal or reverse flow
                        LegWithJunction = .JctInWhichLeg
                        LegWithPipe = LegWithJunction
                    ElseIf .LegsAtJctSigned(1) > 0 Then
                        LegWithJunction = .LegsAtJct(1)
                        LegWithPipe = .LegsAtJct(2)
                    ElseIf .LegsAtJctSigned(2) > 0 Then
                        LegWithJunction = .LegsAtJct(2)
                        LegWithPipe = .LegsAtJct(1)
                    Else
                        LegWithJunction = .JctInWhichLeg
                        LegWithPipe = LegWithJunction
                    End If

                    'check for blank pipe legs
                    If LegWithPipe = 0 Then LegWithPipe = PipeObj(.PipeIndex(2)).PipeInWhichLeg
                    If LegWithJunction = 0 Then LegWithJunction = LegWithPipe

                    'set leg with pipe and also leg with pipe equal to inlet leg for special condition test
                    k = LegWithJunction
                End With

                ' This junction type covers three device kinds, told apart by JctIsPRV, JctIsPSV
                ' and JctIsFCV. A junction of this type that matches none of them, or that is not
                ' j while j is nonzero, is left unchanged.
                If JctObj(jct).JctType = JunctionCommon.jcttypeEnum.jcttypePRV Then
                    With JctObj(jct)
                        ' VB keeps a local declared inside a loop across iterations, which is why
                        ' it is reset to zero before each ControlValveStateChange call: no value
                        ' from an earlier junction can reach the next one.
                        Dim pressure As Single
                        ' i is reset here so the closed-leg path starts at 0. After
                        ' ControlValveStateChange, its value is compared with isatinletofvalve and
                        ' isatoutletofvalve to choose which failure action applies.
                        If JctIsPRV(jct) And (j = jct Or j = 0) Then
                            i = 0
                            ' First path: the pipe-side leg is already closed and ValveState is 0.
                            ' Only the inlet failure action is consulted here, whichever side the
                            ' problem is on.
                            If SolverLegObj(LegWithPipe).LegType = SolverLegObject.legtypeEnum.legtypeClosed And .JControlValve.ValveState = 0 Then
                                'the only way we should settup here is if the leg connected to the pipe is closed
                                If .ModelStatus > jctstatusEnum.jctstatusAdequate Then
                                    ' A status ranked above Adequate is replaced by the one
                                    ' GetStatusFromClosedBy derives from JctClosedBy, and no
                                    ' failure action is applied. This relies on the numeric order
                                    ' of jctstatusEnum.
                                    .ModelStatus = GetStatusFromClosedBy(.JctClosedBy)
                                Else
                                    'set the pressure control valve to closed (PRV) or fully open (PSV)
                                    If .JControlValve.AlwaysControl Then
                                        ' AlwaysControl puts the junction in an Inadequate state
                                        ' with the NoFlow condition. It leaves the result and
                                        ' ClosedLegChanged alone, so on its own it reports no
                                        ' change.
                                        .PutJctState(jctstatusEnum.jctstatusInadequate)
                                        .ModelStatus = jctstatusEnum.jctstatusAlwaysControl
                                        .SpecialConditionSolver = JunctionCommon.specialconditionsolverEnum.specialconditionNoFlow
                                    ElseIf .JControlValve.FailureActionInletSolver = ControlValve.failureactionEnum.failureactionclosedlastposition Then
                                        ' Closed-last-position failure: the junction is closed
                                        ' with the NoFlows condition, logged, flagged for the
                                        ' closed-leg pressure update and recorded in
                                        ' ClosedLegsList.
                                        .PutJctState(jctstatusEnum.jctstatusClosed)
                                        .ModelStatus = jctstatusEnum.jctstatusClosed
                                        .SpecialConditionSolver = JunctionCommon.specialconditionsolverEnum.specialconditionNoFlows
                                        ' Each progress line is followed by an empty list item
                                        ' that separates entries in the progress list.
                                        FORMSolutionProgress.LST_Message.Items.Add("Control valve " & .NumberAndName(True, 1, False) & " could Not control pressure And closed")
                                        FORMSolutionProgress.LST_Message.Items.Add("")
                                        ClosedLegChanged = True
                                        SpecialJctStatus = False
                                        SpecialJctsChanged = SpecialJctsChanged + 1
                                        ' ReDim Preserve grows the array by one slot per recorded
                                        ' junction, carrying the earlier entries over each time.
                                        ReDim Preserve ClosedLegsList(SpecialJctsChanged)
                                        ClosedLegsList(SpecialJctsChanged) = jct
                                    ElseIf .JControlValve.FailureActionInletSolver = ControlValve.failureactionEnum.failureactionopen Then
                                        ' Open failure: the junction is marked Inadequate with the
                                        ' NoFlow condition rather than NoFlows. It is still
                                        ' counted as a change and still triggers the closed-leg
                                        ' pressure update.
                                        .PutJctState(jctstatusEnum.jctstatusInadequate)
                                        .ModelStatus = jctstatusEnum.jctstatusInadequate
                                        .SpecialConditionSolver = JunctionCommon.specialconditionsolverEnum.specialconditionNoFlow
                                        FORMSolutionProgress.LST_Message.Items.Add("Control valve " & .NumberAndName(True, 1, False) & " could Not control pressure And opened")
                                        FORMSolutionProgress.LST_Message.Items.Add("")
                                        ClosedLegChanged = True
                                        SpecialJctStatus = False
                                        SpecialJctsChanged = SpecialJctsChanged + 1
                                        ReDim Preserve ClosedLegsList(SpecialJctsChanged)
                                        ClosedLegsList(SpecialJctsChanged) = jct
                                    End If
                                    ' Set for every junction that reaches this branch, including
                                    ' AlwaysControl valves and valves whose inlet failure action
                                    ' is neither closed-last-position nor open.
                                    .JControlValve.SolverFailureState = ControlValve.specialvalvefailurestateEnum.specialvalvefailureBlockflow
                                End If
                            Else
                                'these may start closed at SS and open dynamically
                                'decided to put these in for new/closed. prob with flow rev due to ss startup recs. closes.
                                'set the pressure control valve to closed (PRV) or fully open (PSV)
                                'control pressure function sets pressure if possible else NaN
                                pressure = 0.0!

                                ' Second path: the pipe leg is not closed or ValveState is
                                ' nonzero, so ControlValveStateChange decides. It returns True on
                                ' a change, leaving the side in i and the cause in ValveChange.
                                ' Unlike the first path, neither failure branch below sets
                                ' ClosedLegChanged.
                                If ControlValveStateChange(jct, i, ValveChange, pressure) Then
                                    If .JControlValve.AlwaysControl Then
                                        .ModelStatus = jctstatusEnum.jctstatusAlwaysControl
                                    ElseIf (i = JunctionCommon.IsInOrOut.isatoutletofvalve And .JControlValve.FailureActionOutletSolver = ControlValve.failureactionEnum.failureactionclosedlastposition Or i = JunctionCommon.IsInOrOut.isatinletofvalve And .JControlValve.FailureActionInletSolver = ControlValve.failureactionEnum.failureactionclosedlastposition) And .JControlValve.ValveState = 0 Then
                                        .PutJctState(jctstatusEnum.jctstatusClosed)
                                        .ModelStatus = jctstatusEnum.jctstatusClosed
                                        .SpecialConditionSolver = JunctionCommon.specialconditionsolverEnum.specialconditionNoFlows
                                        FORMSolutionProgress.LST_Message.Items.Add("Control valve " & .NumberAndName(True, 1, False) & " could Not control pressure And closed")
                                        FORMSolutionProgress.LST_Message.Items.Add("")
                                        SpecialJctStatus = False
                                        SpecialJctsChanged = SpecialJctsChanged + 1
                                        ReDim Preserve ClosedLegsList(SpecialJctsChanged)
                                        ClosedLegsList(SpecialJctsChanged) = jct
                                    ElseIf (i = JunctionCommon.IsInOrOut.isatoutletofvalve And .JControlValve.FailureActionOutletSolver = ControlValve.failureactionEnum.failureactionopen Or i = JunctionCommon.IsInOrOut.isatinletofvalve And .JControlValve.FailureActionInletSolver = ControlValve.failureactionEnum.failureactionopen) And .JControlValve.ValveState = 0 Then
                                        .PutJctState(jctstatusEnum.jctstatusInadequate)
                                        .ModelStatus = jctstatusEnum.jctstatusInadequate
                                        .SpecialConditionSolver = JunctionCommon.specialconditionsolverEnum.specialconditionNoFlow
                                        FORMSolutionProgress.LST_Message.Items.Add("Control valve " & .NumberAndName(True, 1, False) & " could Not control pressure And opened")
                                        FORMSolutionProgress.LST_Message.Items.Add("")
                                        SpecialJctStatus = False
                                        SpecialJctsChanged = SpecialJctsChanged + 1
                                        ReDim Preserve ClosedLegsList(SpecialJctsChanged)
                                        ClosedLegsList(SpecialJctsChanged) = jct
                                    End If
                                    ' Stored even when neither branch above changed the state, so
                                    ' the failure cause follows the latest ControlValveStateChange
                                    ' report on this path.
                                    .JControlValve.SolverFailureState = ValveChange
                                End If
                            End If
                        ElseIf JctIsPSV(jct) And (j = jct Or j = 0) Then
                            i = 0
                            ' Same closed-pipe-leg test as for a PRV; again only the inlet failure
                            ' action counts on this path.
                            If SolverLegObj(LegWithPipe).LegType = SolverLegObject.legtypeEnum.legtypeClosed And .JControlValve.ValveState = 0 Then
                                'the only way we should settup here is if the leg connected to the pipe is closed
                                If .ModelStatus > jctstatusEnum.jctstatusAdequate Then
                                    .ModelStatus = GetStatusFromClosedBy(.JctClosedBy)
                                Else
                                    'set the pressure control valve to closed (PRV) or fully open (PSV)
                                    If .JControlValve.AlwaysControl Then
                                        .PutJctState(jctstatusEnum.jctstatusInadequate)
                                        .ModelStatus = jctstatusEnum.jctstatusAlwaysControl
                                        .SpecialConditionSolver = JunctionCommon.specialconditionsolverEnum.specialconditionNoFlow
                                    ElseIf .JControlValve.FailureActionInletSolver = ControlValve.failureactionEnum.failureactionclosedlastposition Then

                                        .PutJctState(jctstatusEnum.jctstatusClosed)
                                        .ModelStatus = jctstatusEnum.jctstatusClosed
                                        .SpecialConditionSolver = JunctionCommon.specialconditionsolverEnum.specialconditionNoFlows
                                        FORMSolutionProgress.LST_Message.Items.Add("Control valve " & .NumberAndName(True, 1, False) & " could Not control pressure And closed")
                                        FORMSolutionProgress.LST_Message.Items.Add("")
                                        ClosedLegChanged = True
                                        SpecialJctStatus = False
                                        SpecialJctsChanged = SpecialJctsChanged + 1
                                        ReDim Preserve ClosedLegsList(SpecialJctsChanged)
                                        ClosedLegsList(SpecialJctsChanged) = jct
                                    ElseIf .JControlValve.FailureActionInletSolver = ControlValve.failureactionEnum.failureactionopen Then

                                        .PutJctState(jctstatusEnum.jctstatusInadequate)
                                        .ModelStatus = jctstatusEnum.jctstatusInadequate
                                        .SpecialConditionSolver = JunctionCommon.specialconditionsolverEnum.specialconditionNoFlow
                                        FORMSolutionProgress.LST_Message.Items.Add("Control valve " & .NumberAndName(True, 1, False) & " could Not control pressure And opened")
                                        FORMSolutionProgress.LST_Message.Items.Add("")
                                        ClosedLegChanged = True
                                        SpecialJctStatus = False
                                        SpecialJctsChanged = SpecialJctsChanged + 1
                                        ReDim Preserve ClosedLegsList(SpecialJctsChanged)
                                        ClosedLegsList(SpecialJctsChanged) = jct
                                    End If
                                    ' As for a PRV, the block-flow failure state is set for every
                                    ' outcome of this path.
                                    .JControlValve.SolverFailureState = ControlValve.specialvalvefailurestateEnum.specialvalvefailureBlockflow
                                End If
                            Else
                                'decided to put these in for new/closed. prob with flow rev due to ss startup recs. closes.
                                'set the pressure control valve to closed (PRV) or fully open (PSV)
                                'control pressure function sets pressure if possible else NaN
                                pressure = 0.0!

                                ' For PSVs the side left in i selects between inlet and outlet
                                ' failure actions, exactly as for PRVs.
                                If ControlValveStateChange(jct, i, ValveChange, pressure) Then
                                    If .JControlValve.AlwaysControl Then
                                        .ModelStatus = jctstatusEnum.jctstatusAlwaysControl
                                    ElseIf (i = JunctionCommon.IsInOrOut.isatoutletofvalve And .JControlValve.FailureActionOutletSolver = ControlValve.failureactionEnum.failureactionclosedlastposition Or i = JunctionCommon.IsInOrOut.isatinletofvalve And .JControlValve.FailureActionInletSolver = ControlValve.failureactionEnum.failureactionclosedlastposition) And .JControlValve.ValveState = 0 Then
                                        .PutJctState(jctstatusEnum.jctstatusClosed)
                                        .ModelStatus = jctstatusEnum.jctstatusClosed
                                        .SpecialConditionSolver = JunctionCommon.specialconditionsolverEnum.specialconditionNoFlows
                                        FORMSolutionProgress.LST_Message.Items.Add("Control valve " & .NumberAndName(True, 1, False) & " could Not control pressure And closed")
                                        FORMSolutionProgress.LST_Message.Items.Add("")
                                        SpecialJctStatus = False
                                        SpecialJctsChanged = SpecialJctsChanged + 1
                                        ReDim Preserve ClosedLegsList(SpecialJctsChanged)
                                        ClosedLegsList(SpecialJctsChanged) = jct
                                    ElseIf (i = JunctionCommon.IsInOrOut.isatoutletofvalve And .JControlValve.FailureActionOutletSolver = ControlValve.failureactionEnum.failureactionopen Or i = JunctionCommon.IsInOrOut.isatinletofvalve And .JControlValve.FailureActionInletSolver = ControlValve.failureactionEnum.failureactionopen) And .JControlValve.ValveState = 0 Then
                                        .PutJctState(jctstatusEnum.jctstatusInadequate)
                                        .ModelStatus = jctstatusEnum.jctstatusInadequate
                                        .SpecialConditionSolver = JunctionCommon.specialconditionsolverEnum.specialconditionNoFlow
                                        FORMSolutionProgress.LST_Message.Items.Add("Control valve " & .NumberAndName(True, 1, False) & " could Not control pressure And opened")
                                        FORMSolutionProgress.LST_Message.Items.Add("")
                                        SpecialJctStatus = False
                                        SpecialJctsChanged = SpecialJctsChanged + 1
                                        ReDim Preserve ClosedLegsList(SpecialJctsChanged)
                                        ClosedLegsList(SpecialJctsChanged) = jct
                                    End If
                                    .JControlValve.SolverFailureState = ValveChange
                                End If
                            End If
                        ElseIf JctIsFCV(jct) And (j = jct Or j = 0) Then
                            'changed so FCVs that are closed can open
                            i = 0
                            ' FCVs share the closed-pipe-leg test, but differ from PRVs and PSVs
                            ' in two ways. Their AlwaysControl branch sets only the status,
                            ' without PutJctState or a special condition. Neither failure branch
                            ' sets ClosedLegChanged, so FCV changes never trigger the closed-leg
                            ' pressure update.
                            If SolverLegObj(LegWithPipe).LegType = SolverLegObject.legtypeEnum.legtypeClosed And .JControlValve.ValveState = 0 Then
                                'the only way we should settup here is if the leg connected to the pipe is closed
                                If .ModelStatus > jctstatusEnum.jctstatusAdequate Then
                                    .ModelStatus = GetStatusFromClosedBy(.JctClosedBy)
                                Else
                                    'set the flow control valve to closed
                                    If .JControlValve.AlwaysControl Then
                                        .ModelStatus = jctstatusEnum.jctstatusAlwaysControl
                                    ElseIf .JControlValve.FailureActionInletSolver = ControlValve.failureactionEnum.failureactionclosedlastposition And .JControlValve.ValveState = 0 Then
                                        .PutJctState(jctstatusEnum.jctstatusClosed)
                                        .ModelStatus = jctstatusEnum.jctstatusClosed
                                        .SpecialConditionSolver = JunctionCommon.specialconditionsolverEnum.specialconditionNoFlows
                                        FORMSolutionProgress.LST_Message.Items.Add("Control valve " & .NumberAndName(True, 1, False) & " could Not control pressure And closed")
                                        FORMSolutionProgress.LST_Message.Items.Add("")
                                        SpecialJctStatus = False
                                        SpecialJctsChanged = SpecialJctsChanged + 1
                                        ReDim Preserve ClosedLegsList(SpecialJctsChanged)
                                        ClosedLegsList(SpecialJctsChanged) = jct
                                    ElseIf .JControlValve.FailureActionInletSolver = ControlValve.failureactionEnum.failureactionopen And .JControlValve.ValveState = 0 Then
                                        .PutJctState(jctstatusEnum.jctstatusInadequate)
                                        .ModelStatus = jctstatusEnum.jctstatusInadequate
                                        .SpecialConditionSolver = JunctionCommon.specialconditionsolverEnum.specialconditionNoFlow
                                        FORMSolutionProgress.LST_Message.Items.Add("Control valve " & .NumberAndName(True, 1, False) & " could Not control pressure And opened")
                                        FORMSolutionProgress.LST_Message.Items.Add("")
                                        SpecialJctStatus = False
                                        SpecialJctsChanged = SpecialJctsChanged + 1
                                        ReDim Preserve ClosedLegsList(SpecialJctsChanged)
                                        ClosedLegsList(SpecialJctsChanged) = jct
                                    End If
                                    .JControlValve.SolverFailureState = ControlValve.specialvalvefailurestateEnum.specialvalvefailureBlockflow
                                End If
                            Else
                                'decided to put these in for new/closed. changed so FCVs that are closed can open.
                                'set the pressure control valve to closed (PRV) or fully open (PSV)
                                pressure = 0.0!
                                ' After a reported FCV change only the inlet failure action is
                                ' checked. The side returned in i is ignored, so an outlet-side
                                ' failure is handled by the inlet setting too.
                                If ControlValveStateChange(jct, i, ValveChange, pressure) Then
                                    If .JControlValve.AlwaysControl Then
                                        .ModelStatus = jctstatusEnum.jctstatusAlwaysControl
                                    ElseIf .JControlValve.FailureActionInletSolver = ControlValve.failureactionEnum.failureactionclosedlastposition And .JControlValve.ValveState = 0 Then
                                        .PutJctState(jctstatusEnum.jctstatusClosed)
                                        .ModelStatus = jctstatusEnum.jctstatusClosed
                                        .SpecialConditionSolver = JunctionCommon.specialconditionsolverEnum.specialconditionNoFlows
                                        FORMSolutionProgress.LST_Message.Items.Add("Control valve " & .NumberAndName(True, 1, False) & " could Not control pressure And closed")
                                        FORMSolutionProgress.LST_Message.Items.Add("")
                                        SpecialJctStatus = False
                                        SpecialJctsChanged = SpecialJctsChanged + 1
                                        ReDim Preserve ClosedLegsList(SpecialJctsChanged)
                                        ClosedLegsList(SpecialJctsChanged) = jct
                                    ElseIf .JControlValve.FailureActionInletSolver = ControlValve.failureactionEnum.failureactionopen And .JControlValve.ValveState = 0 Then
                                        .PutJctState(jctstatusEnum.jctstatusInadequate)
                                        .ModelStatus = jctstatusEnum.jctstatusInadequate
                                        .SpecialConditionSolver = JunctionCommon.specialconditionsolverEnum.specialconditionNoFlow
                                        FORMSolutionProgress.LST_Message.Items.Add("Control valve " & .NumberAndName(True, 1, False) & " could Not control pressure And opened")
                                        FORMSolutionProgress.LST_Message.Items.Add("")
                                        SpecialJctStatus = False
                                        SpecialJctsChanged = SpecialJctsChanged + 1
                                        ReDim Preserve ClosedLegsList(SpecialJctsChanged)
                                        ClosedLegsList(SpecialJctsChanged) = jct
                                    End If
                                    ' Stored whenever ControlValveStateChange reports a change,
                                    ' whichever branch ran.
                                    .JControlValve.SolverFailureState = ValveChange
                                End If
                            End If
                        End If
                    End With
                ElseIf JctObj(jct).JctType = JunctionCommon.jcttypeEnum.jcttypeReliefValve And Not JctObj(jct).SpecialCondition = 5 And j = 0 Then
                    ' Relief valves are tested only when j is 0. Only the RVGT, PVB and AVB valve
                    ' types have cases; any other relief valve type passes through unchanged.
                    With JctObj(jct).JReliefValve
                        Select Case .ValveType
                            Case ControlValve.valvetypeEnum.valvetypeRVGT, ControlValve.valvetypeEnum.valvetypePVB
                                ' The action taken depends on the valve state from the solve just
                                ' finished: a closed valve opens, and an open valve is treated as
                                ' cycling.
                                If ReliefValveStateChange(jct, p) Then
                                    Select Case .ValveState
                                        Case ControlValve.vopenclosedenum.vclosed
                                            ' Closed valve that should open: it is opened, marked
                                            ' ReliefOpen and recorded as a change. A Snap_Full_11
                                            ' opening sets RSpray to 1 at once.
                                            JctObj(jct).ModelStatus = jctstatusEnum.jctstatusReliefOpen
                                            .ValveState = ControlValve.vopenclosedenum.vopen
                                            If JctObj(jct).JReliefValve.OpeningType = OpeningEnum.Snap_Full_11 Then .RSpray = 1.0!
                                            ' Keeps the result from before this valve, so the
                                            ' balanced remote-sensing case can undo the False set
                                            ' on the next line.
                                            Dim StatusBeforeOpen As Boolean = SpecialJctStatus
                                            SpecialJctStatus = False
                                            SpecialJctsChanged = SpecialJctsChanged + 1
                                            ReDim Preserve ClosedLegsList(SpecialJctsChanged)
                                            ClosedLegsList(SpecialJctsChanged) = jct
                                            ' One message slot is added on every opening; the
                                            ' balanced remote-sensing path adds a second.
                                            NumSpecialValveChange += 1
                                            ReDim Preserve SpecialValveChange(NumSpecialValveChange)
                                            Dim messagelabels As New List(Of String)
                                            messagelabels.Add(JctObj(jct).NumberAndName(False, 1, True))
                                            ' An unbalanced valve reports p as a pressure
                                            ' difference across the valve. A balanced one reports
                                            ' either a remote pipe pressure or the pressure at the
                                            ' valve. The text arguments after each template line
                                            ' up with its xxxx, yyyy and zzzz markers.
                                            If Not .Balanced Then
                                                SpecialValveChange(NumSpecialValveChange) = "***" & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "CAUTION", "", "", "", "", "", "") & "***" & LanguageObj.GetLangString(LangGroupEnum.langgroupSPECIAL_VALVE_INFO, "Relief Valve at Junction xxxx opened because the pressure difference across valve When closed was yyyy", JctObj(jct).NumberAndName(False, 1, True), FormatStandard(p, True) & " " & .CrackPressureUnits, "", "", "", "")
                                                messagelabels.Add(FormatStandard(p, True) & " " & .CrackPressureUnits)
                                                ' The MessageManager entry carries the same junction
                                                ' label and pressure as the SpecialValveChange line,
                                                ' keyed by the junction number.
                                                MessageManager.addMessage(MessageMgr.messageTypeEnum.ReliefValveOpenedPressureDiffAcrossValve, messagelabels, JctObj(jct).Number, False)
                                                FORMSolutionProgress.LST_Message.Items.Add("Relief valve " & JctObj(jct).NumberAndName(True, 1, False) & " opened")
                                                FORMSolutionProgress.LST_Message.Items.Add("")
                                            Else
                                                If .UseRemoteSensing Then
                                                    JctObj(jct).ModelStatus = jctstatusEnum.jctstatusBlocked
                                                    ' A balanced remote-sensing valve that opens has no
                                                    ' unique steady-state solution. It is marked Blocked
                                                    ' and the result is restored to its value from before
                                                    ' this valve instead of asking for a re-solve. A later
                                                    ' junction in this loop can still set the result to False.
                                                    SpecialJctStatus = StatusBeforeOpen
                                                    ' This second increment gives the path two slots.
                                                    ' Example: with NumSpecialValveChange at 3 on entry,
                                                    ' the opening step makes it 4 and this makes it 5.
                                                    ' Slot 4 gets the warning header and slot 5 the
                                                    ' detail line.
                                                    NumSpecialValveChange += 1
                                                    ReDim Preserve SpecialValveChange(NumSpecialValveChange)
                                                    If .UseSurgeAnticipation Then
                                                        SpecialValveChange(NumSpecialValveChange - 1) = "***" & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "WARNING", "", "", "", "", "", "") & "***" & LanguageObj.GetLangString(LangGroupEnum.langgroupSPECIAL_VALVE_INFO, "Unique solution Not possible - Surge Anticipator Is open In steady state", "", "", "", "", "", "")
                                                        ' RemoteLocationType 1 is the inlet of the remote
                                                        ' pipe and 2 its outlet, and each uses its own
                                                        ' message type.
                                                        Select Case .RemoteLocationType
                                                            Case 1 'at inlet
                                                                SpecialValveChange(NumSpecialValveChange) = LanguageObj.GetLangString(LangGroupEnum.langgroupSPECIAL_VALVE_INFO, "Surge Anticipator at Junction xxxx Is open because the pressure at the inlet Of Pipe yyyy Is zzzz And the Surge Anticipator's inlet pressure is higher than blowdown pressure", JctObj(jct).NumberAndName(False, 1, True), .RemotePipeNumber, FormatStandard(p, True) & " " & .RemoteSetpointHighUnits, "", "", "")
                                                                messagelabels.Add(.RemotePipeNumber)
                                                                messagelabels.Add(FormatStandard(p, True) & " " & .RemoteSetpointHighUnits)
                                                                MessageManager.addMessage(MessageMgr.messageTypeEnum.ReliefValveOpenedPressureAtPipeInlet, messagelabels, JctObj(jct).Number, False)
                                                            Case 2 'pipe at outlet
                                                                SpecialValveChange(NumSpecialValveChange) = LanguageObj.GetLangString(LangGroupEnum.langgroupSPECIAL_VALVE_INFO, "Surge Anticipator at Junction xxxx is open because the pressure at the outlet of Pipe yyyy is zzzz and the Surge Anticipator's inlet pressure is higher than blowdown pressure", JctObj(jct).NumberAndName(False, 1, True), .RemotePipeNumber, FormatStandard(p, True) & " " & .RemoteSetpointHighUnits, "", "", "")
                                                                messagelabels.Add(.RemotePipeNumber)
                                                                messagelabels.Add(FormatStandard(p, True) & " " & .RemoteSetpointHighUnits)
                                                                MessageManager.addMessage(MessageMgr.messageTypeEnum.ReliefValveOpenedPressureAtPipeOutlet, messagelabels, JctObj(jct).Number, False)
                                                        End Select
                                                        FORMSolutionProgress.LST_Message.Items.Add("Relief valve " & JctObj(jct).NumberAndName(True, 1, False) & " opened")
                                                        FORMSolutionProgress.LST_Message.Items.Add("")
                                                    Else
                                                        SpecialValveChange(NumSpecialValveChange - 1) = "***" & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "WARNING", "", "", "", "", "", "") & "***" & LanguageObj.GetLangString(LangGroupEnum.langgroupSPECIAL_VALVE_INFO, "Unique solution not possible - Remote sensing relief valve is open in steady state", "", "", "", "", "", "")
                                                        Select Case .RemoteLocationType
                                                            Case 1 'at inlet
                                                                SpecialValveChange(NumSpecialValveChange) = LanguageObj.GetLangString(LangGroupEnum.langgroupSPECIAL_VALVE_INFO, "Remote sensing relief valve at Junction xxxx is open because the pressure at the inlet of Pipe yyyy is zzzz and the relief valve inlet pressure is higher than blowdown pressure", JctObj(jct).NumberAndName(False, 1, True), .RemotePipeNumber, FormatStandard(p, True) & " " & .RemoteSetpointHighUnits, "", "", "")
                                                                messagelabels.Add(.RemotePipeNumber)
                                                                messagelabels.Add(FormatStandard(p, True) & " " & .RemoteSetpointHighUnits)
                                                                MessageManager.addMessage(MessageMgr.messageTypeEnum.ReliefValveOpenedPressureAtPipeInlet, messagelabels, JctObj(jct).Number, False)
                                                            Case 2 'pipe at outlet
                                                                SpecialValveChange(NumSpecialValveChange) = LanguageObj.GetLangString(LangGroupEnum.langgroupSPECIAL_VALVE_INFO, "Remote sensing relief valve at Junction xxxx is open because the pressure at the outlet of Pipe yyyy is zzzz and the relief valve inlet pressure is higher than blowdown pressure", JctObj(jct).NumberAndName(False, 1, True), .RemotePipeNumber, FormatStandard(p, True) & " " & .RemoteSetpointHighUnits, "", "", "")
                                                                messagelabels.Add(.RemotePipeNumber)
                                                                messagelabels.Add(FormatStandard(p, True) & " " & .RemoteSetpointHighUnits)
                                                                MessageManager.addMessage(MessageMgr.messageTypeEnum.ReliefValveOpenedPressureAtPipeOutlet, messagelabels, JctObj(jct).Number, False)
                                                        End Select
                                                        FORMSolutionProgress.LST_Message.Items.Add("Relief valve " & JctObj(jct).NumberAndName(True, 1, False) & " opened")
                                                        FORMSolutionProgress.LST_Message.Items.Add("")
                                                    End If
                                                Else
                                                    ' A balanced valve without remote sensing reports p
                                                    ' as the pressure at the valve and keeps the False
                                                    ' result.
                                                    SpecialValveChange(NumSpecialValveChange) = LanguageObj.GetLangString(LangGroupEnum.langgroupSPECIAL_VALVE_INFO, "Relief Valve at Junction xxxx opened because the pressure at the valve when closed was yyyy", JctObj(jct).NumberAndName(False, 1, True), FormatStandard(p, True) & " " & .CrackPressureUnits, "", "", "", "")
                                                    messagelabels.Add(FormatStandard(p, True) & " " & .CrackPressureUnits)
                                                    MessageManager.addMessage(MessageMgr.messageTypeEnum.ReliefValveOpenedPressureAtValve, messagelabels, JctObj(jct).Number, False)
                                                    FORMSolutionProgress.LST_Message.Items.Add("Relief valve " & JctObj(jct).NumberAndName(True, 1, False) & " opened")
                                                    FORMSolutionProgress.LST_Message.Items.Add("")
                                                End If
                                            End If
                                        ' Open valve that should change: treated as cycling. The
                                        ' junction is marked Blocked, and neither the result nor
                                        ' ClosedLegsList is touched. Four slots are added: from 10
                                        ' on entry the count becomes 14, and slots 11 to 14 get
                                        ' the warning, two explanation lines indented by 15
                                        ' spaces, and the pressure line.
                                        Case ControlValve.vopenclosedenum.vopen
                                            JctObj(jct).ModelStatus = jctstatusEnum.jctstatusBlocked
                                            NumSpecialValveChange += 4
                                            ReDim Preserve SpecialValveChange(NumSpecialValveChange)
                                            SpecialValveChange(NumSpecialValveChange - 3) = "***" & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "WARNING", "", "", "", "", "", "") & "***" & LanguageObj.GetLangString(LangGroupEnum.langgroupSPECIAL_VALVE_INFO, "Unique solution not possible - Relief valve cycles.", "", "", "", "", "", "")
                                            SpecialValveChange(NumSpecialValveChange - 2) = "".PadLeft(15) & LanguageObj.GetLangString(LangGroupEnum.langgroupSPECIAL_VALVE_INFO, "If relief valve at Junction xxxx is closed the upstream pressure is higher than cracking pressure.", JctObj(jct).NumberAndName(False, 1, True), "", "", "", "", "")
                                            SpecialValveChange(NumSpecialValveChange - 1) = "".PadLeft(15) & LanguageObj.GetLangString(LangGroupEnum.langgroupSPECIAL_VALVE_INFO, "But when the valve is open, the upstream pressure is lower than cracking pressure and the valve would close.", "", "", "", "", "", "")
                                            SpecialValveChange(NumSpecialValveChange) = "".PadLeft(15) & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Pressure", "", "", "", "", "", "") & " = " & FormatStandard(p, True) & " " & .CrackPressureUnits
                                            Dim messagelabels As New List(Of String)
                                            messagelabels.Add(JctObj(jct).NumberAndName(False, 1, True))
                                            messagelabels.Add(FormatStandard(p, True) & " " & .CrackPressureUnits)
                                            MessageManager.addMessage(MessageMgr.messageTypeEnum.ReliefValveCyclesNoUniqueSolution, messagelabels, JctObj(jct).Number, False)
                                            FORMSolutionProgress.LST_Message.Items.Add("Relief valve " & JctObj(jct).NumberAndName(True, 1, False) & " cycles")
                                            FORMSolutionProgress.LST_Message.Items.Add("")
                                    End Select
                                End If

                            ' AVB handling matches RVGT and PVB except on opening: there is no
                            ' Snap_Full_11 step, and the junction's output stagnation pressure is
                            ' set instead.
                            Case ControlValve.valvetypeEnum.valvetypeAVB
                                If ReliefValveStateChange(jct, p) Then
                                    Select Case .ValveState
                                        Case ControlValve.vopenclosedenum.vclosed
                                            JctObj(jct).ModelStatus = jctstatusEnum.jctstatusReliefOpen
                                            .ValveState = ControlValve.vopenclosedenum.vopen
                                            ' Seeds the junction's stagnation pressure from P_Exit
                                            ' as the valve opens; the RVGT and PVB case has no
                                            ' such step.
                                            JctObj(jct).OutputPressureStag = P_Exit(jct)
                                            Dim StatusBeforeOpen As Boolean = SpecialJctStatus
                                            SpecialJctStatus = False
                                            SpecialJctsChanged = SpecialJctsChanged + 1
                                            ReDim Preserve ClosedLegsList(SpecialJctsChanged)
                                            ClosedLegsList(SpecialJctsChanged) = jct
                                            NumSpecialValveChange += 1
                                            ReDim Preserve SpecialValveChange(NumSpecialValveChange)
                                            Dim messagelabels As New List(Of String)
                                            messagelabels.Add(JctObj(jct).NumberAndName(False, 1, True))
                                            If Not .Balanced Then
                                                SpecialValveChange(NumSpecialValveChange) = "***" & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "CAUTION", "", "", "", "", "", "") & "***" & LanguageObj.GetLangString(LangGroupEnum.langgroupSPECIAL_VALVE_INFO, "Relief Valve at Junction xxxx opened because the pressure difference across valve when closed was yyyy", JctObj(jct).NumberAndName(False, 1, True), FormatStandard(p, True) & " " & .CrackPressureUnits, "", "", "", "")
                                                messagelabels.Add(FormatStandard(p, True) & " " & .CrackPressureUnits)
                                                MessageManager.addMessage(MessageMgr.messageTypeEnum.ReliefValveOpenedPressureDiffAcrossValve, messagelabels, JctObj(jct).Number, False)
                                                FORMSolutionProgress.LST_Message.Items.Add("Relief valve " & JctObj(jct).NumberAndName(True, 1, False) & " opened")
                                                FORMSolutionProgress.LST_Message.Items.Add("")
                                            Else
                                                If .UseRemoteSensing Then
                                                    JctObj(jct).ModelStatus = jctstatusEnum.jctstatusBlocked
                                                    SpecialJctStatus = StatusBeforeOpen 'moved here for loop over all junctions
                                                    NumSpecialValveChange += 1
                                                    ReDim Preserve SpecialValveChange(NumSpecialValveChange)
                                                    If .UseSurgeAnticipation Then
                                                        SpecialValveChange(NumSpecialValveChange - 1) = "***" & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "WARNING", "", "", "", "", "", "") & "***" & LanguageObj.GetLangString(LangGroupEnum.langgroupSPECIAL_VALVE_INFO, "Unique solution not possible - Surge Anticipator is open in steady state", "", "", "", "", "", "")
                                                        Select Case .RemoteLocationType
                                                            Case 1 'at inlet
                                                                SpecialValveChange(NumSpecialValveChange) = LanguageObj.GetLangString(LangGroupEnum.langgroupSPECIAL_VALVE_INFO, "Surge Anticipator at Junction xxxx is open because the pressure at the inlet of Pipe yyyy is zzzz and the Surge Anticipator's inlet pressure is higher than blowdown pressure", JctObj(jct).NumberAndName(False, 1, True), .RemotePipeNumber, FormatStandard(p, True) & " " & .RemoteSetpointHighUnits, "", "", "")
                                                                messagelabels.Add(.RemotePipeNumber)
                                                                messagelabels.Add(FormatStandard(p, True) & " " & .RemoteSetpointHighUnits)
                                                                MessageManager.addMessage(MessageMgr.messageTypeEnum.ReliefValveOpenedPressureAtPipeInlet, messagelabels, JctObj(jct).Number, False)
                                                            Case 2 'pipe at outlet
                                                                SpecialValveChange(NumSpecialValveChange) = LanguageObj.GetLangString(LangGroupEnum.langgroupSPECIAL_VALVE_INFO, "Surge Anticipator at Junction xxxx is open because the pressure at the outlet of Pipe yyyy is zzzz and the Surge Anticipator's inlet pressure is higher than blowdown pressure", JctObj(jct).NumberAndName(False, 1, True), .RemotePipeNumber, FormatStandard(p, True) & " " & .RemoteSetpointHighUnits, "", "", "")
                                                                messagelabels.Add(.RemotePipeNumber)
                                                                messagelabels.Add(FormatStandard(p, True) & " " & .RemoteSetpointHighUnits)
                                                                MessageManager.addMessage(MessageMgr.messageTypeEnum.ReliefValveOpenedPressureAtPipeOutlet, messagelabels, JctObj(jct).Number, False)
                                                        End Select
                                                        FORMSolutionProgress.LST_Message.Items.Add("Relief valve " & JctObj(jct).NumberAndName(True, 1, False) & " opened")
                                                        FORMSolutionProgress.LST_Message.Items.Add("")
                                                    Else
                                                        SpecialValveChange(NumSpecialValveChange - 1) = "***" & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "WARNING", "", "", "", "", "", "") & "***" & LanguageObj.GetLangString(LangGroupEnum.langgroupSPECIAL_VALVE_INFO, "Unique solution not possible - Remote sensing relief valve is open in steady state", "", "", "", "", "", "")
                                                        Select Case .RemoteLocationType
                                                            Case 1 'at inlet
                                                                SpecialValveChange(NumSpecialValveChange) = LanguageObj.GetLangString(LangGroupEnum.langgroupSPECIAL_VALVE_INFO, "Remote sensing relief valve at Junction xxxx is open because the pressure at the inlet of Pipe yyyy is zzzz and the relief valve inlet pressure is higher than blowdown pressure", JctObj(jct).NumberAndName(False, 1, True), .RemotePipeNumber, FormatStandard(p, True) & " " & .RemoteSetpointHighUnits, "", "", "")
                                                                messagelabels.Add(.RemotePipeNumber)
                                                                messagelabels.Add(FormatStandard(p, True) & " " & .RemoteSetpointHighUnits)
                                                                MessageManager.addMessage(MessageMgr.messageTypeEnum.ReliefValveOpenedPressureAtPipeInlet, messagelabels, JctObj(jct).Number, False)
                                                            Case 2 'pipe at outlet
                                                                SpecialValveChange(NumSpecialValveChange) = LanguageObj.GetLangString(LangGroupEnum.langgroupSPECIAL_VALVE_INFO, "Remote sensing relief valve at Junction xxxx is open because the pressure at the outlet of Pipe yyyy is zzzz and the relief valve inlet pressure is higher than blowdown pressure", JctObj(jct).NumberAndName(False, 1, True), .RemotePipeNumber, FormatStandard(p, True) & " " & .RemoteSetpointHighUnits, "", "", "")
                                                                messagelabels.Add(.RemotePipeNumber)
                                                                messagelabels.Add(FormatStandard(p, True) & " " & .RemoteSetpointHighUnits)
                                                                MessageManager.addMessage(MessageMgr.messageTypeEnum.ReliefValveOpenedPressureAtPipeOutlet, messagelabels, JctObj(jct).Number, False)
                                                        End Select
                                                        FORMSolutionProgress.LST_Message.Items.Add("Relief valve " & JctObj(jct).NumberAndName(True, 1, False) & " opened")
                                                        FORMSolutionProgress.LST_Message.Items.Add("")
                                                    End If
                                                Else
                                                    SpecialValveChange(NumSpecialValveChange) = LanguageObj.GetLangString(LangGroupEnum.langgroupSPECIAL_VALVE_INFO, "Relief Valve at Junction xxxx opened because the pressure at the valve when closed was yyyy", JctObj(jct).NumberAndName(False, 1, True), FormatStandard(p, True) & " " & .CrackPressureUnits, "", "", "", "")
                                                    messagelabels.Add(FormatStandard(p, True) & " " & .CrackPressureUnits)
                                                    MessageManager.addMessage(MessageMgr.messageTypeEnum.ReliefValveOpenedPressureAtValve, messagelabels, JctObj(jct).Number, False)
                                                    FORMSolutionProgress.LST_Message.Items.Add("Relief valve " & JctObj(jct).NumberAndName(True, 1, False) & " opened")
                                                    FORMSolutionProgress.LST_Message.Items.Add("")
                                                End If
                                            End If
                                        ' Cycling is handled exactly as for RVGT and PVB valves,
                                        ' with the same four message slots.
                                        Case ControlValve.vopenclosedenum.vopen
                                            JctObj(jct).ModelStatus = jctstatusEnum.jctstatusBlocked
                                            NumSpecialValveChange += 4
                                            ReDim Preserve SpecialValveChange(NumSpecialValveChange)
                                            SpecialValveChange(NumSpecialValveChange - 3) = "***" & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "WARNING", "", "", "", "", "", "") & "***" & LanguageObj.GetLangString(LangGroupEnum.langgroupSPECIAL_VALVE_INFO, "Unique solution not possible - Relief valve cycles.", "", "", "", "", "", "")
                                            SpecialValveChange(NumSpecialValveChange - 2) = "".PadLeft(15) & LanguageObj.GetLangString(LangGroupEnum.langgroupSPECIAL_VALVE_INFO, "If relief valve at Junction xxxx is closed the upstream pressure is higher than cracking pressure.", JctObj(jct).NumberAndName(False, 1, True), "", "", "", "", "")
                                            SpecialValveChange(NumSpecialValveChange - 1) = "".PadLeft(15) & LanguageObj.GetLangString(LangGroupEnum.langgroupSPECIAL_VALVE_INFO, "But when the valve is open, the upstream pressure is lower than cracking pressure and the valve would close.", "", "", "", "", "", "")
                                            SpecialValveChange(NumSpecialValveChange) = "".PadLeft(15) & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Pressure", "", "", "", "", "", "") & " = " & FormatStandard(p, True) & " " & .CrackPressureUnits
                                            Dim messagelabels As New List(Of String)
                                            messagelabels.Add(JctObj(jct).NumberAndName(False, 1, True))
                                            messagelabels.Add(FormatStandard(p, True) & " " & .CrackPressureUnits)
                                            MessageManager.addMessage(MessageMgr.messageTypeEnum.ReliefValveCyclesNoUniqueSolution, messagelabels, JctObj(jct).Number, False)
                                            FORMSolutionProgress.LST_Message.Items.Add("Relief valve " & JctObj(jct).NumberAndName(True, 1, False) & " cycles")
                                            FORMSolutionProgress.LST_Message.Items.Add("")
                                    End Select
                                End If
                        End Select
                    End With
                ElseIf JctObj(jct).JctType = JunctionCommon.jcttypeEnum.jcttypeCheckValve And j = 0 Then
                    ' Check valves are tested only when j is 0.
                    With JctObj(jct).JCheckValve
                        ' When CheckValveStateChange reports a change, an open valve is closed and
                        ' the result set False. A valve that was already closed is still recorded
                        ' in ClosedLegsList, but nothing here reopens it or changes the result.
                        If CheckValveStateChange(jct) Then
                            If .ValveState = ControlValve.vopenclosedenum.vopen Then
                                .ValveState = ControlValve.vopenclosedenum.vclosed
                                JctObj(jct).ModelStatus = jctstatusEnum.jctstatusClosed
                                SpecialJctStatus = False
                                FORMSolutionProgress.LST_Message.Items.Add("Check valve " & JctObj(jct).NumberAndName(True, 1, False) & " closed")
                                FORMSolutionProgress.LST_Message.Items.Add("")
                            End If
                            'increment valve closing counter
                            SpecialJctsChanged = SpecialJctsChanged + 1
                            ReDim Preserve ClosedLegsList(SpecialJctsChanged)
                            ClosedLegsList(SpecialJctsChanged) = jct
                        End If
                    End With
                ElseIf JctObj(jct).JctType = JunctionCommon.jcttypeEnum.jcttypePump And j = 0 Then
                    ' Pump tests run only when j is 0, in three independent parts for the same
                    ' junction: setpoint control for curve pumps, the integral check valve, and
                    ' the positive-displacement runout test.
                    With JctObj(jct).JPump
                        If .PumpType = PumpTypeEnum.PumpTypeCurve Then
                            'check for upstream rupture of suction line
                            'check for reverse operation (flow still meet existing control - acts like a pressure reducing valve) based on the control criteria
                            'acts downstream of check valve so only does something when integral check valve is closed.
                            If .IsControlDischargePressurePump And Not .IsPumpControlling And String.IsNullOrEmpty(JctObj(jct).JctClosedBy) Then
                                ' PumpControlPressure depends on the dynamic pressure in the
                                ' chosen pipe at its current flow, so choosing the first or second
                                ' pipe changes the setpoint compared below.
                                If (Not .SubmergedPump) <> 0 Then
                                    'control inlet pressure
                                    PipeIndex = JctObj(jct).PipeIndex(2)
                                Else
                                    PipeIndex = JctObj(jct).PipeIndex(1)
                                End If

                                'check discharge pressure upstream of check valve
                                If .ControlIfExceeded = Pump.PumpControlIfExceeded.RaiseBehindMe Then
                                    'is the flow in the pipe extending beyond the inlet of the pump (Or is the leg with the pipe flowing back to the pump)
                                    If JctObj(jct).OutputPressureStag + PumpDP(jct, SolverLegObj(k).FlowLeg, False, False, -1.0!, False, False) > .PumpControlPressure(DynPressureInPipe_Fathom(PipeObj(PipeIndex).OutputFlowPipe, PipeIndex)) Then
                                        ' Reached when the junction's stagnation pressure plus the
                                        ' pump rise at the flow of leg k exceeds the setpoint.
                                        ' Example: 50 plus a rise of 80 gives 130, above a
                                        ' setpoint of 120, so the pump starts controlling. The
                                        ' same numbers leave a MaintainSetpoint pump unchanged.
                                        .IsPumpControlling = True
                                        SpecialJctStatus = False
                                        FORMSolutionProgress.LST_Message.Items.Add("Pump " & JctObj(jct).NumberAndName(True, 1, False) & " acted like a reverse PRV")
                                        FORMSolutionProgress.LST_Message.Items.Add("")
                                        SpecialJctsChanged = SpecialJctsChanged + 1
                                        ReDim Preserve ClosedLegsList(SpecialJctsChanged)
                                        ClosedLegsList(SpecialJctsChanged) = jct
                                    End If
                                ' MaintainSetpoint uses the opposite comparison: it switches on
                                ' when the same sum falls below the setpoint, for example 100
                                ' against 120.
                                ElseIf .ControlIfExceeded = Pump.PumpControlIfExceeded.MaintainSetpoint Then
                                    'is the flow in the pipe extending beyond the inlet of the pump (Or is the leg with the pipe flowing back to the pump)
                                    If JctObj(jct).OutputPressureStag + PumpDP(jct, SolverLegObj(k).FlowLeg, False, False, -1.0!, False, False) < .PumpControlPressure(DynPressureInPipe_Fathom(PipeObj(PipeIndex).OutputFlowPipe, PipeIndex)) Then
                                        .IsPumpControlling = True
                                        SpecialJctStatus = False
                                        FORMSolutionProgress.LST_Message.Items.Add("Pump " & JctObj(jct).NumberAndName(True, 1, False) & " acted like a reverse PRV")
                                        FORMSolutionProgress.LST_Message.Items.Add("")
                                        SpecialJctsChanged = SpecialJctsChanged + 1
                                        ReDim Preserve ClosedLegsList(SpecialJctsChanged)
                                        ClosedLegsList(SpecialJctsChanged) = jct
                                    End If
                                End If
                            ElseIf .IsControlSuctionPressurePump And Not .IsPumpControlling And String.IsNullOrEmpty(JctObj(jct).JctClosedBy) Then
                                'inlet is control suction pump
                                'The previous code assumed that the suction side of the pump had a pressure that exceeded what was set to control in the pump
                                'In those cases, the pump would ignore the suction pressure and reduce the pressure on the suction side.
                                'We needed to modify this code to properly return to the control pressure when the suction pressure is reduced below the control pressure.
                                'In the prior code, the pump would continue to draw the suction pressure down. This imposed a boundary condition not practical in the field. 
                                'This code allows the pump to draw only as much vacuum as its control pressure which is often a slightly negative or atmospheric condition for that matter.
                                'NOTE: The IsPumpControlling state is critical to the prior behaviour to turn off this code and allow something like a bypass to open to figure out what would happen.
                                'asks "is flow in the pump reverse to the upstream piep such that the pressure is higher than the valve setting".

                                PipeIndex = JctObj(jct).PipeIndex(1)
                                ' Suction control always uses the first pipe for the setpoint and
                                ' compares the junction's own stagnation pressure, with no pump
                                ' rise added.
                                If .ControlIfExceeded = Pump.PumpControlIfExceeded.RaiseBehindMe Then
                                    If (JctObj(jct).OutputPressureStag > .PumpControlPressure(DynPressureInPipe_Fathom(PipeObj(PipeIndex).OutputFlowPipe, PipeIndex))) Then 'added guard
                                        .IsPumpControlling = True
                                        SpecialJctStatus = False
                                        FORMSolutionProgress.LST_Message.Items.Add("Pump " & JctObj(jct).NumberAndName(True, 1, False) & " acted like a reverse PRV")
                                        FORMSolutionProgress.LST_Message.Items.Add("")
                                        SpecialJctsChanged = SpecialJctsChanged + 1
                                        ReDim Preserve ClosedLegsList(SpecialJctsChanged)
                                        ClosedLegsList(SpecialJctsChanged) = jct
                                        ' Unlike discharge control, suction control also clamps
                                        ' the junction's stagnation pressure to the setpoint.
                                        ' Example: 15 against a setpoint of 10 under RaiseBehindMe
                                        ' leaves the pressure at 10.
                                        JctObj(jct).OutputPressureStag = .PumpControlPressure(DynPressureInPipe_Fathom(PipeObj(PipeIndex).OutputFlowPipe, PipeIndex))
                                    End If
                                ElseIf .ControlIfExceeded = Pump.PumpControlIfExceeded.MaintainSetpoint Then
                                    If JctObj(jct).OutputPressureStag < .PumpControlPressure(DynPressureInPipe_Fathom(PipeObj(PipeIndex).OutputFlowPipe, PipeIndex)) Then 'added guard
                                        .IsPumpControlling = True
                                        ' MaintainSetpoint raises a pressure below the setpoint up
                                        ' to it, for example 5 to 10. The clamp comes before the
                                        ' result is set here but last in the RaiseBehindMe branch;
                                        ' the outcome is the same.
                                        JctObj(jct).OutputPressureStag = .PumpControlPressure(DynPressureInPipe_Fathom(PipeObj(PipeIndex).OutputFlowPipe, PipeIndex))
                                        SpecialJctStatus = False
                                        FORMSolutionProgress.LST_Message.Items.Add("Pump " & JctObj(jct).NumberAndName(True, 1, False) & " acted like a reverse PRV")
                                        FORMSolutionProgress.LST_Message.Items.Add("")
                                        SpecialJctsChanged = SpecialJctsChanged + 1
                                        ReDim Preserve ClosedLegsList(SpecialJctsChanged)
                                        ClosedLegsList(SpecialJctsChanged) = jct
                                    End If
                                End If

                            End If
                        End If

                        'implicit check valve handling
                        If .IntegralCheckValve Then
                            ' The integral check valve test applies to every pump type, not only
                            ' curve pumps, and runs after the control tests for the same junction.
                            If Not .IntegralCheckValveClosed Then
                                'check for closing based on pump flow (controls the pump check valve status)
                                If SolverLegObj(LegWithJunction).FlowLeg < .CloseFlowrateSolver Then
                                    'flow through the check valve is less than the close flowrate, thus close the check valve (solver flag and solver close flowrate)
                                    JctObj(jct).PutJctState(jctstatusEnum.jctstatusClosed)
                                    ' Closes when the flow in LegWithJunction is below
                                    ' CloseFlowrateSolver. Example: a close rate of 0.5 and a leg
                                    ' flow of 0.2 close the valve. Reverse flow, being negative,
                                    ' is below any non-negative close rate.
                                    JctObj(jct).ModelStatus = jctstatusEnum.jctstatusClosed
                                    SpecialJctStatus = False
                                    .IntegralCheckValveClosed = True
                                    FORMSolutionProgress.LST_Message.Items.Add("Pump " & JctObj(jct).NumberAndName(True, 1, False) & " combined check valve at discharge closed")
                                    FORMSolutionProgress.LST_Message.Items.Add("")
                                    SpecialJctsChanged = SpecialJctsChanged + 1
                                    ReDim Preserve ClosedLegsList(SpecialJctsChanged)
                                    ClosedLegsList(SpecialJctsChanged) = jct
                                End If
                            Else
                                ' A closed integral check valve can reopen only in the XTS
                                ' transient analysis; in any other analysis it stays closed once
                                ' closed here.
                                If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientXTS Then
                                    Dim InletPressure, OutletPressure As Single
                                    ' Not applies after the comparison, so this tests
                                    ' SubmergedPump <> 0. A submerged pump takes its inlet
                                    ' pressure from SubmergedPressureSolver; otherwise the
                                    ' stagnation pressure at end 2 of the first pipe is used.
                                    If Not .SubmergedPump = 0 Then
                                        InletPressure = JctObj(jct).JPump.SubmergedPressureSolver
                                    Else
                                        InletPressure = PipeObj(JctObj(jct).PipeIndex(1)).OutputPressureStag(2)
                                    End If

                                    ' Adds the pump rise at zero flow to the inlet pressure. It is
                                    ' then compared with the stagnation pressure at end 1 of the
                                    ' second pipe.
                                    InletPressure = InletPressure + PumpDP(jct, 0, False, False, -1.0!, False, False)
                                    OutletPressure = PipeObj(JctObj(jct).PipeIndex(2)).OutputPressureStag(1)
                                    ' Reopens when the difference exceeds DeltaPressureSolver on a
                                    ' step above 0. Example: inlet 100 plus rise 40 against outlet
                                    ' 130 leaves 10, which opens a valve whose threshold is 5.
                                    ' Reopening is not recorded in ClosedLegsList.
                                    If InletPressure - OutletPressure > .DeltaPressureSolver And CurrentTimeStep > 0 Then
                                        JctObj(jct).PutJctState(jctstatusEnum.jctstatusOpen)
                                        JctObj(jct).ModelStatus = jctstatusEnum.jctstatusOpen
                                        'changed from true to false
                                        SpecialJctStatus = False
                                        .IntegralCheckValveClosed = False
                                        FORMSolutionProgress.LST_Message.Items.Add("Pump " & JctObj(jct).NumberAndName(True, 1, False) & " combined check valve at discharge opened")
                                        FORMSolutionProgress.LST_Message.Items.Add("")
                                    End If
                                End If
                            End If
                        End If
                        ' Positive-displacement pumps are flagged RunoutPDF when
                        ' CalcPowerSolverUnits returns negative power at the second pipe's flow.
                        ' The status guard makes this a one-time change; it is recorded in
                        ' ClosedLegsList but does not set the result False.
                        If .PumpCategory = PumpCategoryEnum.PositiveDisp And Not JctObj(jct).ModelStatus = jctstatusEnum.jctstatusRunoutPDF Then
                            Dim UpstreamPressure As Single = .SpeedSolver
                            Dim DownstreamFlow As Double = PipeObj(JctObj(jct).PipeIndex(2)).OutputFlowPipe
                            Dim hp As Double = .CalcPowerSolverUnits(.CurrentConfig, DownstreamFlow, True, UpstreamPressure, False)
                            If hp < 0.0 Then
                                JctObj(jct).ModelStatus = jctstatusEnum.jctstatusRunoutPDF
                                SpecialJctsChanged = SpecialJctsChanged + 1
                                ReDim Preserve ClosedLegsList(SpecialJctsChanged)
                                ClosedLegsList(SpecialJctsChanged) = jct
                            End If
                        End If

                    End With

                End If
            End If
        Next jct

        ' Runs once after every junction, so closed-leg pressures reflect all PRVs and PSVs forced
        ' shut or open in this pass.
        If ClosedLegChanged Then UpdateClosedLegPressures()

        ' False reports at least one change. Cycling relief valves, RunoutPDF pumps, AlwaysControl
        ' valves on a closed leg and balanced remote-sensing openings leave it True on their own.
        Return SpecialJctStatus
    End Function

#End Region

End Module

' Runs solver checks over the module's shared junction, pipe and solver-leg arrays (JctObj,
' PipeObj, SolverLegObj). Each check either posts warnings through MessageManager or adjusts
' solver state that persists between calls. ChkSysPress spreads "pressure is defined" marks across
' solver legs until nothing changes. If legs remain undefined, it lists the junctions at their
' ends in a grid dialog. CheckFlowSolutionProgress counts each call as one iteration and steps
' FlowRelax and RelFlowTolerance down when flow changes stop reaching new lows. Option Compare
' Text makes every string comparison here case-insensitive.
Option Compare Text
Option Strict Off
Option Explicit On

Imports C1.Win.C1FlexGrid.Classic
Partial Module SolveMod


    ''' <summary>
    ''' Returns a Boolean boxed as Object, True when the fluid is water. With variable properties,
    ''' the fluid comes from the pipe at the junction's first connection; otherwise it comes from
    ''' the first project fluid. Each fluid library names water differently, so the name tested
    ''' depends on the fluid type, and IF97 counts as water whatever its name. Under Option Compare
    ''' Text the name tests ignore case, so "WATER" also passes the RefProp and CoolProp tests.
    ''' </summary>
    Private Function IsWater(JctIndex) As Object

        Dim PipeIndex As Integer
        ' Only pipe 1 is examined, so under variable properties a junction whose pipes carry
        ' different fluids is judged by that pipe alone.
        PipeIndex = JctObj(JctIndex).PipeIndex(1)
        ' Any fluid type not listed below, or a name that does not match, leaves this default
        ' False.
        IsWater = False

        If SystemData.VariableProperties Then
            Select Case PipeObj(PipeIndex).FluidType
                Case FluidType.SingleLiquid
                    If PipeObj(PipeIndex).FluidName = "Water (liquid)" Then
                        IsWater = True
                    End If
                Case FluidType.RefProp
                    If PipeObj(PipeIndex).FluidName = "water" Then
                        IsWater = True
                    End If
                Case FluidType.CoolProp
                    If PipeObj(PipeIndex).FluidName = "Water" Then
                        IsWater = True
                    End If
                Case FluidType.IF97
                    IsWater = True
            End Select
        Else
            Select Case SystemData.ProjectFluid(1).FluidType
                Case FluidType.SingleLiquid
                    If SystemData.ProjectFluid(1).FluidName = "Water (liquid)" Then
                        IsWater = True
                    End If
                Case FluidType.RefProp
                    If SystemData.ProjectFluid(1).FluidName = "water" Then
                        IsWater = True
                    End If
                Case FluidType.CoolProp
                    If SystemData.ProjectFluid(1).FluidName = "Water" Then
                        IsWater = True
                    End If
                Case FluidType.IF97
                    IsWater = True

            End Select
        End If
    End Function


    ''' <summary>
    ''' Warns when a relaxation factor is at or below its relative convergence tolerance; each check
    ''' is skipped when that variable's results are imported. For example, FlowRelax 0.001 with
    ''' RelFlowTolerance 0.001 triggers the flow warning, while 0.002 against 0.001 does not.
    ''' </summary>
    Private Sub ChkRelax()

        If SolutionData.PressureType <> SolutionData.variableEnum.Imported Then
            If PressureRelax <= RelPressureTolerance Then
                Dim MessageListBox As New List(Of String)
                ' The message carries an empty item list and -1 in place of a junction number.
                MessageManager.addMessage(MessageMgr.messageTypeEnum.RelaxationLowerPressureTolerance, MessageListBox, -1, False)
            End If
        End If

        If SolutionData.FlowType <> SolutionData.variableEnum.Imported Then
            If FlowRelax <= RelFlowTolerance Then
                Dim MessageListBox As New List(Of String)
                MessageManager.addMessage(MessageMgr.messageTypeEnum.RelaxationLowerFlowTolerance, MessageListBox, -1, False)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Scans junctions in row order for type-7 junctions set to AutoArrange whose loss type is not
    ''' UseOneSigmaVelHeads. For each one it re-runs DetermineAutoArrangement on a copy of the three
    ''' leg pipe numbers and flags the junction when the outcome differs. All flagged junctions are
    ''' gathered into one combined message.
    ''' </summary>
    Private Sub CheckDetailedTeeArrangement()
        Dim JctIndex As Integer, i As Integer
        Dim MessageListBox As New List(Of String)
        Dim NumOutsideLimits As Integer

        ' Every flagged junction is counted, but only the first 10 names go into the list; the
        ' surplus is appended as a number. For example, 14 flagged junctions give 10 names
        ' followed by 4.
        NumOutsideLimits = 0
        For i = 1 To MaxJctIndex
            JctIndex = JctIndexFromRow(i)
            If JctObj(JctIndex).JctType = 7 Then
                If JctObj(JctIndex).JTeeWye.DiagramArrangementMode = TeeWye.arrangementMode.AutoArrange Then
                    Dim SavedFirstBranchFlowToLeft, SavedPipeIndex As Integer
                    Dim ArrangementWasDifferent As Boolean = False

                    If JctObj(JctIndex).JTeeWye.DiagramArrangementMode = TeeWye.arrangementMode.AutoArrange And JctObj(JctIndex).JTeeWye.LossType <> TeeWye.lossTypeEnum.UseOneSigmaVelHeads Then
                        ' Declared 0 to 3 so legs 1 to 3 index directly; element 0 is never used.
                        Dim ArrangedLegsPipeNums(3) As Integer
                        Dim ErrPipeNum As Integer = 0

                        For LegNum As Integer = 1 To 3
                            ArrangedLegsPipeNums(LegNum) = JctObj(JctIndex).PipeNumber(LegNum)
                        Next LegNum
                        ' The copied array is passed instead of the junction's own list, so the
                        ' loop below can compare the stored order with the array after the call.
                        DetermineAutoArrangement(JctIndex, ArrangedLegsPipeNums, SavedPipeIndex, SavedFirstBranchFlowToLeft, ErrPipeNum)
                        If ErrPipeNum <> 0 Then
                            'Check whether arrangement matches with diagram
                            For LegNum As Integer = 1 To 3
                                If JctObj(JctIndex).PipeNumber(LegNum) <> ArrangedLegsPipeNums(LegNum) Then
                                    ArrangementWasDifferent = True
                                    Exit For
                                End If
                            Next LegNum
                        Else
                            ArrangementWasDifferent = True
                        End If

                        If ArrangementWasDifferent Then
                            If NumOutsideLimits < 10 Then
                                MessageListBox.Add(JctObj(JctIndex).NumberAndName(True, 1, True))
                            End If
                            NumOutsideLimits = NumOutsideLimits + 1
                        End If
                    End If
                End If
            End If
        Next i

        ' One message covers all flagged junctions, and nothing is posted when none was flagged.
        If MessageListBox.Count > 0 Then
            If NumOutsideLimits > 10 Then
                ' With Option Strict Off the integer surplus count is converted to a string as it
                ' is added to the list.
                MessageListBox.Add(NumOutsideLimits - 10)
            End If
            MessageManager.addMessage(MessageMgr.messageTypeEnum.DetailedTeeAutoOrientationInconsistencies, MessageListBox, JctObj(JctIndex).Number, False)
        End If
    End Sub

    ''' <summary>
    ''' Walks junctions in row order and posts one message per affected valve. It covers type-10
    ''' junctions reported closed and type-9 control valves the solver marked as failed or as having
    ''' added pressure. The added-pressure branch also compares, at positive flow, the valve's
    ''' actual pressure drop with its fully open drop.
    ''' </summary>
    Private Sub CheckSpecialValveState()
        'Check for any special conditions such as
        'a closed valve or a control valve that could not control pressure or flow
        Dim JctIndex As Integer, i As Integer

        For i = 1 To MaxJctIndex
            JctIndex = JctIndexFromRow(i)
            If JctObj(JctIndex).JctType = 10 Then
                'Check whether valve is closed
                If JctObj(JctIndex).GetJctState = jctstatusClosed Then
                    ' A closed valve is not reported when its special condition is
                    ' UtilityCanAddPressureToRestorePressure.
                    If JctObj(JctIndex).SpecialCondition <> JctSpecialCondition.UtilityCanAddPressureToRestorePressure Then
                        Dim MessageListBox As New List(Of String)
                        MessageListBox.Add(JctObj(JctIndex).NumberAndName(False, 1, True))
                        MessageManager.addMessage(MessageMgr.messageTypeEnum.ChkValveClosed, MessageListBox, JctObj(JctIndex).Number, False)
                    End If
                End If
            ElseIf JctObj(JctIndex).JctType = 9 Then
                'Check whether valve couldn't control
                If JctObj(JctIndex).JControlValve.ValveFailed Then
                    'Yes so report to user
                    Dim MessageListBox As New List(Of String)
                    Dim MessageType As MessageMgr.messageTypeEnum
                    Dim IsCheck As Boolean = False

                    MessageListBox.Add(JctObj(JctIndex).NumberAndName(False, 1, True))

                    ' Picks the message by valve type: PRV and PSV valves report pressure control,
                    ' FCV valves report flow control.
                    Select Case JctObj(JctIndex).JControlValve.ValveType
                        Case ValveControlTypeEnum.ControlPRVType
                            MessageType = MessageMgr.messageTypeEnum.PRVCouldntControlPressure
                        Case ValveControlTypeEnum.ControlPSVType
                            MessageType = MessageMgr.messageTypeEnum.PSVCouldntControlPressure
                        Case ValveControlTypeEnum.ControlFCVType
                            MessageType = MessageMgr.messageTypeEnum.FCVCouldntControlFlow
                    End Select
                    MessageManager.addMessage(MessageType, MessageListBox, JctObj(JctIndex).Number, IsCheck)
                ElseIf (JctObj(JctIndex).JControlValve.ValveAddedPressure) Then
                    Dim Jctnum As Integer
                    Dim PipeFlow As Single
                    Dim pipeindex As Integer = JctObj(JctIndex).PipeIndex(1)
                    PipeFlow = PipeObj(pipeindex).OutputFlowPipe
                    Dim FullOpenDPcopy As Double
                    Dim FullOpenDP As Double = 0.0#
                    Dim ValveDeltaPressure As Double
                    ' Drops are computed only for positive flow in the first pipe. At zero or
                    ' reverse flow FullOpenDP stays 0, so none of the FullOpenDp message variants
                    ' below can be chosen.
                    If PipeFlow > 0 Then
                        Dim ValveDP(1) As Double
                        Dim JctIndexArray(1) As Integer

                        JctIndexArray(1) = JctIndex
                        ' Fetches this one valve's pressure drop in psid through one-element
                        ' arrays, read back from element 1.
                        GetValveSumOutputVars(1, JctIndexArray, ValveDP, 4, "psid", 1, True, -1, False)
                        ValveDeltaPressure = ValveDP(1)

                        Dim nD As Single = GetKCorrectForNonnewtonian(JctIndex, JctObj(JctIndex).PipeIndex(1), 0, -1, -1.2201901E+20F, False)

                        ' The fully open drop is evaluated at the current pipe flow, together with
                        ' nD from the line above.
                        FullOpenDP = JctObj(JctIndex).JControlValve.GetFullOpenDP(CDbl(PipeFlow), nD)

                        ' The difference is taken while both values are still in psid, and each
                        ' value is converted separately afterwards. For example, a full-open drop
                        ' of 12 psid and a valve drop of 5 psid give 7 psid, and then all three
                        ' are converted to the preferred pressure unit.
                        FullOpenDPcopy = FullOpenDP - ValveDeltaPressure

                        ValveDeltaPressure = ConvertPressure(ValveDeltaPressure, "psid", ParameterData.PreferredUnits(UnitType.PressureUnit), -1)
                        FullOpenDP = ConvertPressure(FullOpenDP, "psid", ParameterData.PreferredUnits(UnitType.PressureUnit), -1)
                        FullOpenDPcopy = ConvertPressure(FullOpenDPcopy, "psid", ParameterData.PreferredUnits(UnitType.PressureUnit), -1)
                    End If

                    Dim IsCheck As Boolean = False
                    Jctnum = JctObj(JctIndex).Number

                    Dim MessageListBox As New List(Of String)
                    Dim MessageType As MessageMgr.messageTypeEnum


                    MessageListBox.Add(JctObj(JctIndex).NumberAndName(False, 1, True))
                    ' For PRV and PSV valves, SolverFailureState picks the message, and only the
                    ' PressureAdded state looks at FullOpenDP. A positive value there switches to
                    ' the FullOpenDp variant and appends four items: a second name string, the
                    ' drop difference with its unit, the full-open drop, and the valve drop, in
                    ' that order.
                    Select Case JctObj(JctIndex).JControlValve.ValveType
                        Case ValveControlTypeEnum.ControlPRVType
                            Select Case JctObj(JctIndex).JControlValve.SolverFailureState
                                Case JctFailureStateEnum.ControlPRVCouldNotCheckPressurePressureAdded
                                    MessageType = MessageMgr.messageTypeEnum.PRVCouldntControlPressurePressureAdded
                                    If FullOpenDP > 0.0# Then  'Valve couldn't open enough
                                        MessageType = MessageMgr.messageTypeEnum.PRVCouldntControlPressurePressureAddedFullOpenDp
                                        MessageListBox.Add(JctObj(JctIndex).NumberAndName(True, 1, False))
                                        MessageListBox.Add(FormattedNumber(FullOpenDPcopy, FullOpenDPcopy, FullOpenDPcopy, OutputData.Digits) & " " & ParameterData.PreferredUnits(UnitType.PressureUnit))
                                        MessageListBox.Add(FormattedNumber(FullOpenDP, FullOpenDP, FullOpenDP, OutputData.Digits))
                                        MessageListBox.Add(FormattedNumber(ValveDeltaPressure, ValveDeltaPressure, ValveDeltaPressure, OutputData.Digits))
                                    End If
                                Case JctFailureStateEnum.ControlPRVCouldNotCheckPressureReverseFlow
                                    MessageType = MessageMgr.messageTypeEnum.PRVCouldntControlPressureReverseFlow
                                Case JctFailureStateEnum.ControlPRVCouldNotCheckPressureReverseFlowPressureAdded
                                    MessageType = MessageMgr.messageTypeEnum.PRVCouldntControlPressureReverseFlowPressureAdded
                                Case JctFailureStateEnum.ControlPRVCouldNotCheckPressureFlowChoked
                                    MessageType = MessageMgr.messageTypeEnum.PRVCouldntControlPressureFlowChoked
                            End Select
                        Case ValveControlTypeEnum.ControlPSVType
                            Select Case JctObj(JctIndex).JControlValve.SolverFailureState
                                Case JctFailureStateEnum.ControlPSVCouldNotCheckPressurePressureAdded
                                    MessageType = MessageMgr.messageTypeEnum.PSVCouldntControlPressurePressureAdded
                                    If FullOpenDP > 0.0# Then  'Valve couldn't open enough
                                        MessageType = MessageMgr.messageTypeEnum.PSVCouldntControlPressurePressureAddedFullOpenDp
                                        MessageListBox.Add(JctObj(JctIndex).NumberAndName(True, 1, False))
                                        MessageListBox.Add(FormattedNumber(FullOpenDPcopy, FullOpenDPcopy, FullOpenDPcopy, OutputData.Digits) & " " & ParameterData.PreferredUnits(UnitType.PressureUnit))
                                        MessageListBox.Add(FormattedNumber(FullOpenDP, FullOpenDP, FullOpenDP, OutputData.Digits))
                                        MessageListBox.Add(FormattedNumber(ValveDeltaPressure, ValveDeltaPressure, ValveDeltaPressure, OutputData.Digits))
                                    End If
                                Case JctFailureStateEnum.ControlPSVCouldNotCheckPressureReverseFlow
                                    MessageType = MessageMgr.messageTypeEnum.PSVCouldntControlPressureReverseFlow
                                Case JctFailureStateEnum.ControlPSVCouldNotCheckPressureReverseFlowPressureAdded
                                    MessageType = MessageMgr.messageTypeEnum.PSVCouldntControlPressureReverseFlowPressureAdded
                                Case JctFailureStateEnum.ControlPSVCouldNotCheckPressureFlowChoked
                                    MessageType = MessageMgr.messageTypeEnum.PSVCouldntControlPressureFlowChoked
                            End Select
                        Case ValveControlTypeEnum.ControlFCVType
                            ' FCV messages ignore SolverFailureState; FullOpenDP alone chooses
                            ' between the two variants.
                            MessageType = MessageMgr.messageTypeEnum.FCVCouldntControlFlowPressureAdded
                            If FullOpenDP > 0.0# Then  'Valve couldn't open enough
                                MessageType = MessageMgr.messageTypeEnum.FCVCouldntControlFlowPressureAddedFullOpenDp
                                MessageListBox.Add(JctObj(JctIndex).NumberAndName(True, 1, False))
                                MessageListBox.Add(FormattedNumber(FullOpenDPcopy, FullOpenDPcopy, FullOpenDPcopy, OutputData.Digits) & " " & ParameterData.PreferredUnits(UnitType.PressureUnit))
                                MessageListBox.Add(FormattedNumber(FullOpenDP, FullOpenDP, FullOpenDP, OutputData.Digits))
                                MessageListBox.Add(FormattedNumber(ValveDeltaPressure, ValveDeltaPressure, ValveDeltaPressure, OutputData.Digits))
                            End If
                    End Select
                    MessageManager.addMessage(MessageType, MessageListBox, Jctnum, IsCheck)
                End If
            End If
        Next i

    End Sub


    ''' <summary>
    ''' Detects stalled flow convergence: each call adds one to the counter, and a new lowest
    ''' absolute or relative flow change resets it. After more than MaxIterBetweenFlowChangeLowering
    ''' calls without a new low, when relaxation is automatic or auto-relax is allowed while fixed,
    ''' FlowRelax drops one step (0.1, 0.05, 0.01, 0.005, 0.001). RelFlowTolerance is then pulled
    ''' down to FlowRelax/100. The ByRef parameters are only read.
    ''' </summary>
    Private Sub CheckFlowSolutionProgress(ByRef MaxAbsFlowrateChange As Single, ByRef MaxRelFlowrateChange As Single, ByRef ShowFormIterateMessages As Boolean)
        Dim FlowUnits As String
        Dim MessageString As String
        Dim Flow As String

        NumIterationsSinceFlowChangeLowered = NumIterationsSinceFlowChangeLowered + 1

        'First check whether we have lowered the minimum flow rate change. If so, reset the counter
        If MaxAbsFlowrateChange < LowestAbsFlowChange And SolutionData.FlowType <> SolutionData.variableEnum.Relative Then
            NumIterationsSinceFlowChangeLowered = 0
            LowestAbsFlowChange = MaxAbsFlowrateChange
        End If
        If MaxRelFlowrateChange < LowestRelFlowChange And SolutionData.FlowType <> SolutionData.variableEnum.Imported Then
            NumIterationsSinceFlowChangeLowered = 0
            LowestRelFlowChange = MaxRelFlowrateChange
        End If

        'Then if the counter is a lot, lower the flow relax (and tolerance if used fixed)
        If NumIterationsSinceFlowChangeLowered > SolutionData.MaxIterBetweenFlowChangeLowering Then
            NumIterationsSinceFlowChangeLowered = 0   'Reset counter
            If ((SolutionData.RelaxationType = 0) Or SolutionData.UseAutoRelaxWhenFixed) Then
                'Lower the flowrate relaxation multiplication factor down to the next lower lowest value
                If (FlowRelax > 0.10001) Then
                    FlowRelax = 0.1
                    Flow = "Flow rate relaxation lowered to 0.1"
                    FlowRelaxLoweredVal = FlowRelax
                ElseIf (FlowRelax > 0.05001) Then
                    FlowRelax = 0.05
                    Flow = "Flow rate relaxation lowered to 0.05"
                    FlowRelaxLoweredVal = FlowRelax
                ElseIf (FlowRelax > 0.01001) Then
                    FlowRelax = 0.01
                    Flow = "Flow rate relaxation lowered to 0.01"
                    FlowRelaxLoweredVal = FlowRelax
                ElseIf (FlowRelax > 0.00501) Then
                    FlowRelax = 0.005
                    Flow = "Flow rate relaxation lowered to 0.005"
                    FlowRelaxLoweredVal = FlowRelax
                ElseIf (FlowRelax > 0.00101) Then
                    FlowRelax = 0.001
                    Flow = "Flow rate relaxation lowered to 0.001"
                    FlowRelaxLoweredVal = FlowRelax
                End If

                ' An unassigned Flow compares equal to an empty string in Visual Basic, so the
                ' label changes only when a step was actually taken.
                If ShowFormIterateMessages And Flow <> "" Then
                    FORMSolutionProgress.LBL_Relaxation.Text = "Automatic: " & Flow
                    System.Windows.Forms.Application.DoEvents()
                End If
                'And lower the flow relative tolerance (which is 100 times the flow relax)
                With SolutionData
                    If .FlowType <> SolutionData.variableEnum.Imported Then

                        ' The tolerance is only ever lowered here, never raised. For example,
                        ' FlowRelax 0.05 sets it to 0.0005 if it was above 0.00051, while a
                        ' tolerance already at 0.0001 is left alone.
                        If RelFlowTolerance > ((FlowRelax / 100.0!) + 0.00001) Then
                            RelFlowTolerance = FlowRelax / CSingle(100, False, False)
                            'And write relaxation settings on form
                            If ShowFormIterateMessages Then
                                MessageString = "Relative flow tolerance lowered to " & Format(RelFlowTolerance, "0.0#####E+00") & " because relaxation was reduced automatically."
                                AddMessageToIterateForm(MessageString)
                                ' FlowTolLoweredVal is recorded only when messages are shown,
                                ' whereas FlowRelaxLoweredVal above is recorded on every step.
                                FlowTolLoweredVal = RelFlowTolerance
                            End If

                            Dim pipeFlowNumFormatted As String
                            pipeFlowNumFormatted = "".PadLeft(15)

                            ' Flow is reused from here on as the label prefix, with units taken
                            ' from the project's volume or mass flow preference.
                            If ParameterData.FlowType = FlowType.VolumeFlow Then
                                Flow = "Vol. Flow Rate: "
                                FlowUnits = ParameterData.PreferredUnits(UnitType.QUnit)
                            Else 'mass flow
                                Flow = "Mass Flow Rate: "
                                FlowUnits = ParameterData.PreferredUnits(UnitType.QmAndFlowLURateUnit)
                            End If

                            'This code can be used to show which flowtolerance is used based on what type of flowtolerance is active.
                            'The flowtolerance is shown under "Convergence criteria" in the solutioninfo area on the left hand side
                            'of the MainViewer.
                            If ShowFormIterateMessages Then
                                With FORMSolutionProgress.LBL_Flow
                                    ' Only Relative, Fixed and FixedAND rewrite the label; any
                                    ' other FlowType leaves the previous text in place.
                                    Select Case SolutionData.FlowType
                                        Case SolutionData.variableEnum.Relative
                                            .Text = Flow & Format(RelFlowTolerance, "0.0#####E+00") & " Relative Change"
                                            .Text = .Text & vbCrLf & pipeFlowNumFormatted & "Not used (Absolute Change " & FlowUnits & ")"
                                        Case SolutionData.variableEnum.Fixed
                                            .Text = Flow & Format(SolutionData.AbsFlow, "0.0#####E+00") & " " & SolutionData.FlowUnits & " Absolute Change"
                                            .Text = .Text & vbCrLf & pipeFlowNumFormatted & "OR " & Format(RelFlowTolerance, "0.0#####E+00") & " Relative Change"
                                        Case SolutionData.variableEnum.FixedAND
                                            .Text = Flow & Format(SolutionData.AbsFlow, "0.0#####E+00") & " " & SolutionData.FlowUnits & " Absolute Change"
                                            .Text = .Text & vbCrLf & pipeFlowNumFormatted & "AND " & Format(RelFlowTolerance, "0.0#####E+00") & " Relative Change"
                                    End Select
                                End With
                            End If
                        End If
                    End If
                End With
            End If
        End If


    End Sub

    Private Sub LoadRecentOutputFromTempVars()

    End Sub

    ''' <summary>
    ''' Asks each junction and pipe, by index from 1 to the maximum rather than by row, to store its
    ''' latest output in its temporary variables.
    ''' </summary>
    Private Sub SaveRecentOutputToTempVars()
        Dim JctIndex As Integer, pipeIndex As Integer

        For JctIndex = 1 To MaxJctIndex
            JctObj(JctIndex).SaveRecentOutputToTempVars()
        Next JctIndex

        For pipeIndex = 1 To MaxPipeIndex
            PipeObj(pipeIndex).SaveRecentOutputToTempVars()
        Next pipeIndex

    End Sub

    ''' <summary>
    ''' Returns False when some solver leg of type below 8 cannot get a defined pressure. Legs are
    ''' first marked from junctions that fix pressure. Marks then spread through junctions that pass
    ''' pressure on, in repeated sweeps until one adds nothing. If legs remain unmarked, their end
    ''' junctions are collected; outside batch mode they are shown in a RefPressureNeeded_Form grid
    ''' and ErrorFlag is set.
    ''' </summary>
    Private Function ChkSysPress(Optional ByRef ShowFormIterateMessages As Boolean = False, Optional ByRef ErrorFlag As Boolean = False, Optional ByRef IsSystemCurve As Boolean = False, Optional IsAfterSpecialJctChange As Boolean = False) As Boolean


        ' LegIsOK holds CInt(True), which is -1, for a leg with a defined pressure and 0
        ' otherwise; Option Strict Off lets True be assigned to these Integers directly.
        Dim LegIsOK() As Integer, JctCanSetPressure As Integer, JctHasOtherState As Integer
        Dim JctIndex As Integer, LegIndex As Integer, LegIndex2 As Integer
        Dim BreakPipeIndex As Integer
        Dim EndPointIndex As Integer

        ' Indices 1 to NumSolverLegObjs are used; element 0 stays 0.
        ReDim LegIsOK(NumSolverLegObjs)

        ' Indexed by the PressArrangeEnum values later stored in MsgArrangeArray, to fill the
        ' grid's third column.
        Dim RefPressureMessageString(4) As String
        RefPressureMessageString(PressArrangeEnum.UpstreamReference) = "Upstream"
        RefPressureMessageString(PressArrangeEnum.DownstreamReference) = "Downstream"
        RefPressureMessageString(PressArrangeEnum.BothSidesReference) = "Both Sides"
        RefPressureMessageString(PressArrangeEnum.AllSidesMissing) = "All Sides"

        ChkSysPress = True

        'First loop through junctions and find all components that can set the legs pressure
        For JctIndex = 1 To MaxJctIndex
            ' Type-9 PRVs mark the leg on their pipe 2 side and PSVs the leg on their pipe 1 side;
            ' other type-9 junctions mark nothing in this pass. Pumps with control state 5 or more
            ' mark the discharge side (pipe 2, or pipe 1 when submerged) or the suction side (pipe
            ' 1).
            If JctObj(JctIndex).JctType = 9 Then
                If JctIsPRV(JctIndex) Then
                    LegIsOK(PipeObj(JctObj(JctIndex).PipeIndex(2)).PipeInWhichLeg) = CInt(True)
                ElseIf JctIsPSV(JctIndex) Then
                    LegIsOK(PipeObj(JctObj(JctIndex).PipeIndex(1)).PipeInWhichLeg) = CInt(True)
                End If
            ElseIf PumpCtrlState(JctIndex) >= 5 Then
                If JctObj(JctIndex).JPump.IsControlDischargePressurePump Then
                    If Not IsSubmergedPump(JctIndex) Then
                        LegIsOK(PipeObj(JctObj(JctIndex).PipeIndex(2)).PipeInWhichLeg) = CInt(True)
                    Else
                        LegIsOK(PipeObj(JctObj(JctIndex).PipeIndex(1)).PipeInWhichLeg) = CInt(True)
                    End If
                ElseIf JctObj(JctIndex).JPump.IsControlSuctionPressurePump Then
                    LegIsOK(PipeObj(JctObj(JctIndex).PipeIndex(1)).PipeInWhichLeg) = CInt(True)
                End If
            Else
                ' Any other junction that JctCanSetLegPressure accepts marks every leg attached to
                ' it.
                JctCanSetPressure = CInt(JctCanSetLegPressure(0, JctIndex))
                If JctCanSetPressure = CInt(True) Then
                    For LegIndex2 = 1 To JctObj(JctIndex).NumLegsAtJct
                        LegIndex = JctObj(JctIndex).LegsAtJct(LegIndex2)
                        LegIsOK(LegIndex) = CInt(True)
                    Next LegIndex2
                End If
            End If
        Next JctIndex


        'Now remove flow OK legs if pressure leg is not to side reached by solver
        JctHasOtherState = True
        ' Full sweeps repeat until one makes no change, so marks travel any distance regardless of
        ' leg numbering. For example, in a chain of legs 1-2-3 with only leg 3 marked, sweep one
        ' marks leg 2, sweep two marks leg 1, and sweep three changes nothing and ends the loop.
        Do While JctHasOtherState
            JctHasOtherState = 0
            For LegIndex = 1 To NumSolverLegObjs
                If LegIsOK(LegIndex) = 0 Then
                    For EndPointIndex = 1 To 2
                        JctIndex = SolverLegObj(LegIndex).JctIndexAtEndPoint(EndPointIndex)

                        'First check if the junction can set a leg's pressure on the other side
                        JctCanSetPressure = 0
                        ' These junctions stop the spread, so a mark on one side does not carry
                        ' across them. They are a type-9 junction that is neither a PDCV nor in
                        ' the inadequate state, a flow pump or a pump with control state 4 or
                        ' more, an exit-type junction, or a type-21 relief valve of type 1 or 2.
                        If JctObj(JctIndex).JctType = 9 And Not JctIsPDCV(JctIndex) And Not JctObj(JctIndex).GetJctState = jctstatusInadequate Then
                            JctCanSetPressure = True
                        ElseIf JctIsFlowPump(JctIndex) Or (PumpCtrlState(JctIndex) >= 4) Then
                            JctCanSetPressure = True
                        ElseIf Is_Exit_Type(JctIndex) Then
                            JctCanSetPressure = True
                        ElseIf JctObj(JctIndex).JctType = 21 Then
                            Select Case JctObj(JctIndex).JReliefValve.ValveType
                                Case 1, 2
                                    JctCanSetPressure = True
                            End Select
                        End If

                        If JctCanSetPressure = 0 Then
                            For LegIndex2 = 1 To JctObj(JctIndex).NumLegsAtJct
                                BreakPipeIndex = JctObj(JctIndex).LegsAtJct(LegIndex2)
                                ' The leg takes a mark from another marked leg at the same
                                ' junction, provided that neighbor's leg type is below 8.
                                If Not BreakPipeIndex = LegIndex And LegIsOK(BreakPipeIndex) = CInt(True) And SolverLegObj(BreakPipeIndex).LegType < 8 Then
                                    LegIsOK(LegIndex) = CInt(True)
                                    JctHasOtherState = True
                                    Exit For
                                End If
                                ' A positive GetToppingArrIndex result or a closed leg also gives
                                ' a mark. Both tests sit inside the loop over the junction's legs,
                                ' so they run only when the junction has at least one leg.
                                If GetToppingArrIndex(JctIndex, 2) > 0 Then
                                    LegIsOK(LegIndex) = CInt(True)
                                    JctHasOtherState = True
                                    Exit For
                                End If

                                If SolverLegObj(LegIndex).LegType = SolverLegObject.legtypeEnum.legtypeClosed Then
                                    LegIsOK(LegIndex) = CInt(True)
                                    JctHasOtherState = True
                                    Exit For
                                End If
                            Next LegIndex2
                        End If
                        ' Once either end has marked the leg, the other end is not checked.
                        If LegIsOK(LegIndex) = CInt(True) Then  'We have already established we can control its pressure.  No need to look further.
                            Exit For
                        End If
                    Next EndPointIndex
                End If 'LegIsok
            Next LegIndex
        Loop

        Dim NumBadLegs As Integer
        NumBadLegs = 0
        For LegIndex = 1 To NumSolverLegObjs
            ' Legs of type 8 or above are never counted or reported, whether marked or not.
            If LegIsOK(LegIndex) = 0 And SolverLegObj(LegIndex).LegType < 8 Then
                NumBadLegs = NumBadLegs + 1
            End If
        Next LegIndex
        If NumBadLegs > 0 Then
            ChkSysPress = False

            ' MsgPtrArray holds junction numbers in the order found, while MsgArrangeArray is
            ' indexed by junction index. Each junction enters MsgPtrArray at most once, so
            ' MaxJctIndex+1 slots always suffice.
            Dim MsgPtrArray(MaxJctIndex) As Integer
            Dim MsgArrangeArray(MaxJctIndex) As Integer

            Dim pipeIndex As Integer
            Dim ReportJct As Integer
            Dim PressArrange As Integer
            Dim MsgCount As Integer
            Dim MsgIndex As Integer

            'Find the junctions at the ends of the legs without a defined pressure
            MsgCount = 0
            For LegIndex = 1 To NumSolverLegObjs
                If LegIsOK(LegIndex) = 0 And SolverLegObj(LegIndex).LegType < 8 Then
                    For EndPointIndex = 1 To 2
                        ReportJct = 0
                        JctIndex = SolverLegObj(LegIndex).JctIndexAtEndPoint(EndPointIndex)
                        If EndPointIndex = 1 Then
                            ' The end pipe is the leg's first pipe at end 1 and its last pipe at
                            ' end 2; IsPipeInFlow uses it to tell which side of the junction the
                            ' leg lies on.
                            pipeIndex = SolverLegObj(LegIndex).PipeIndex(1)
                        Else
                            pipeIndex = SolverLegObj(LegIndex).LastPipeIndex(False)
                        End If

                        ' An end junction is reported when it could have supplied this leg's
                        ' pressure. That is a type-3 junction that is not a reference pressure,
                        ' with the side taken from JFlowKnown.Position. It is also a controlling
                        ' valve, pump or relief valve whose controlled side, per IsPipeInFlow,
                        ' faces this leg.
                        If JctObj(JctIndex).JctType = 3 And Not JctObj(JctIndex).IsReferencePressure() Then
                            ReportJct = True
                            If JctObj(JctIndex).JFlowKnown.Position = 0 Then
                                PressArrange = PressArrangeEnum.DownstreamReference
                            Else
                                PressArrange = PressArrangeEnum.UpstreamReference
                            End If
                        ElseIf JctObj(JctIndex).JctType = 9 Then
                            If JctIsPRV(JctIndex) And IsPipeInFlow(JctIndex, pipeIndex) Then
                                ReportJct = True
                                PressArrange = PressArrangeEnum.UpstreamReference
                            ElseIf JctIsPSV(JctIndex) And Not IsPipeInFlow(JctIndex, pipeIndex) Then
                                ReportJct = True
                                PressArrange = PressArrangeEnum.DownstreamReference
                            ElseIf JctIsFCV(JctIndex) Then
                                If IsPipeInFlow(JctIndex, pipeIndex) Then
                                    ReportJct = True
                                    PressArrange = PressArrangeEnum.UpstreamReference
                                Else
                                    ReportJct = True
                                    PressArrange = PressArrangeEnum.DownstreamReference
                                End If
                            End If
                        ElseIf JctObj(JctIndex).JctType = 17 Then
                            If JctIsFlowPump(JctIndex) Then
                                If IsPipeInFlow(JctIndex, pipeIndex) Then
                                    ReportJct = True
                                    PressArrange = PressArrangeEnum.UpstreamReference
                                Else
                                    ReportJct = True
                                    PressArrange = PressArrangeEnum.DownstreamReference
                                End If
                            ElseIf JctIsControlDischargePressurePump(JctIndex) And IsPipeInFlow(JctIndex, pipeIndex) Then
                                ReportJct = True
                                PressArrange = PressArrangeEnum.UpstreamReference
                            ElseIf JctIsControlSuctionPressurePump(JctIndex) And Not IsPipeInFlow(JctIndex, pipeIndex) Then
                                ReportJct = True
                                PressArrange = PressArrangeEnum.DownstreamReference
                            End If
                        ElseIf JctObj(JctIndex).JctType = 21 Then
                            If JctObj(JctIndex).JReliefValve.ValveType = 1 Then
                                If IsPipeInFlow(JctIndex, pipeIndex) Then
                                    ReportJct = True
                                    PressArrange = PressArrangeEnum.UpstreamReference
                                Else
                                    ReportJct = True
                                    PressArrange = PressArrangeEnum.DownstreamReference
                                End If
                            End If
                        End If

                        If ReportJct = CInt(True) Then
                            ' A junction with a nonzero recorded arrangement, met again from
                            ' another leg or end, is upgraded to BothSidesReference instead of
                            ' being listed twice.
                            If MsgArrangeArray(JctIndex) > 0 Then
                                MsgArrangeArray(JctIndex) = PressArrangeEnum.BothSidesReference
                            Else
                                MsgCount = MsgCount + 1
                                MsgPtrArray(MsgCount) = JctObj(JctIndex).Number
                                MsgArrangeArray(JctIndex) = PressArrange
                            End If
                        End If
                    Next EndPointIndex
                End If
            Next LegIndex

            ' Fallback when no end junction qualified: every end junction of every undefined leg
            ' is listed, with a count of how often it appears. The loop after it then replaces
            ' each junction's value with AllSidesMissing unless it already equals
            ' BothSidesReference or AllSidesMissing; unlisted junctions change too but are never
            ' displayed.
            If MsgCount = 0 Then
                For LegIndex = 1 To NumSolverLegObjs
                    If LegIsOK(LegIndex) = 0 And SolverLegObj(LegIndex).LegType < 8 Then
                        For EndPointIndex = 1 To 2
                            JctIndex = SolverLegObj(LegIndex).JctIndexAtEndPoint(EndPointIndex)
                            If MsgArrangeArray(JctIndex) = 0 Then
                                MsgCount = MsgCount + 1
                                MsgPtrArray(MsgCount) = JctObj(JctIndex).Number
                                MsgArrangeArray(JctIndex) = 1
                            Else
                                MsgArrangeArray(JctIndex) = MsgArrangeArray(JctIndex) + 1
                            End If
                        Next EndPointIndex
                    End If
                Next LegIndex
                For JctIndex = 1 To MaxJctIndex
                    If Not MsgArrangeArray(JctIndex) = PressArrangeEnum.BothSidesReference And Not MsgArrangeArray(JctIndex) = PressArrangeEnum.AllSidesMissing Then
                        MsgArrangeArray(JctIndex) = PressArrangeEnum.AllSidesMissing
                    End If
                Next JctIndex
            End If

            ' The collected junction numbers are sorted before display, and each is mapped back to
            ' its index with JctIndexFromTag inside the loop.
            CommonSort.Sort_Integer_Array(MsgPtrArray, MsgCount)
            ' In batch mode nothing is shown and ErrorFlag is left untouched; the False result is
            ' the only signal.
            If Not BatchMode Then

                Dim RefPresMsgForm As New RefPressureNeeded_Form
                With RefPresMsgForm.GRD_PressuresNotDefined
                    ' Row 0 is the header, so the k-th sorted junction goes in row k.
                    .Rows = MsgCount + 1 'want header row
                    .Cols = 3 'Junc, name, and direction
                    .Row = 0
                    .Col = 0
                    .Text = "Jct"
                    .Col = 1
                    .Text = "Name"
                    .Col = 2
                    .Text = "Pressure Not" & vbCrLf & "Defined"
                    Dim ComboBoxString As String
                    Dim ListCount As Integer = 0
                    For MsgIndex = 1 To MsgCount
                        JctIndex = Workspace_Mod.JctIndexFromTag(MsgPtrArray(MsgIndex))
                        ComboBoxString = ToSTR(MsgPtrArray(MsgIndex)) & vbTab & JctObj(JctIndex).Name & vbTab & RefPressureMessageString(MsgArrangeArray(JctIndex))
                        .Row = MsgIndex
                        .Col = 0
                        .Text = ToSTR(MsgPtrArray(MsgIndex))
                        .Col = 1
                        .Text = " " & JctObj(JctIndex).Name
                        .Col = 2
                        .Text = " " & RefPressureMessageString(MsgArrangeArray(JctIndex))
                    Next MsgIndex

                    .set_FixedAlignment(0, AlignmentSettings.flexAlignLeftBottom)
                    .set_FixedAlignment(1, AlignmentSettings.flexAlignLeftBottom)
                    .set_FixedAlignment(2, AlignmentSettings.flexAlignLeftBottom)

                End With
                ' The progress form is closed before the modal dialog opens, and it becomes the
                ' dialog's owner only if it is still visible afterwards.
                If ShowFormIterateMessages Then FORMSolutionProgress.Close()
                ErrorFlag = True
                RefPresMsgForm.IsSystemCurve = IsSystemCurve
                RefPresMsgForm.IsAfterSpecialJctChange = IsAfterSpecialJctChange
                ' The cursor is returned to the default before the modal dialog appears.
                System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default

                If FORMSolutionProgress Is Nothing Then
                    RefPresMsgForm.ShowDialog()
                Else
                    If (FORMSolutionProgress.Visible) Then
                        RefPresMsgForm.ShowDialog(FORMSolutionProgress)
                    Else
                        RefPresMsgForm.ShowDialog()
                    End If

                End If

            End If
        End If


    End Function

End Module

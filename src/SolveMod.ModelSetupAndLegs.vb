Option Compare Text
Option Strict Off
Option Explicit On

Partial Module SolveMod

    'module level declarations used by multiple routines here and in the Pipe Breaks Solver

    ''' <summary>
    ''' Fills TempStrArray only for the name output type. Any other OutType leaves the array as it
    ''' was. TempStrArray must have room up to the last row picked below.
    ''' </summary>
    Friend Sub GetSlurryTextOnlyVars(ByRef NumDataObjs As Integer, ByRef RowPipeIndex() As Integer, ByRef TempStrArray() As String, ByRef OutType As SlurryOutputEnum, ByRef Index As Integer)
        Dim j As Integer, start As Integer, last As Integer
        Dim PI As Integer
        Dim Num As Double
        ' Index > 0 picks that one row. Index = -1 picks every MSSlurryOutput item. Index 0 or any
        ' other negative picks rows 1 to NumDataObjs.
        If Index > 0 Then
            start = Index
            last = Index
        ElseIf Index = -1 Then
            start = 1
            last = MSSlurryOutput.NumItems
        Else
            start = 1
            last = NumDataObjs
        End If

        Select Case OutType
            Case SlurryOutputEnum.slurryoutName
                For j = start To last
                    GetSlurryPipeIndexOrValueFromOutFile(Index, j, RowPipeIndex, CommonNumbers.CInteger(CStr(OutType), False), 0, False, PI, Num)
                    ' A row with no pipe (PI <= 0) gets the standard not-available text, so every
                    ' row in the range is written.
                    If PI > 0 Then
                        TempStrArray(j) = PipeObj(PI).Name
                    Else
                        TempStrArray(j) = Common_Mod.GetSpecialOutputTextNA()
                    End If
                Next j
        End Select
    End Sub

    ''' <summary>
    ''' Order matters. SpecialConditionSolver = 1 is tested first, so such a junction is never a
    ''' boundary, even with a fixed-flow system curve.
    ''' </summary>
    Private Function IsJctABoundary(ByRef JctIndex As Integer) As Boolean
        'Checks whether Junction is a boundary:  fixed flow system curve, pressure type boundary,
        '  flow known junction, or branch with a boundary flow entered

        IsJctABoundary = False
        With JctObj(JctIndex)
            If .SpecialConditionSolver = 1 Then
                'Do nothing
            ElseIf JctObj(JctIndex).SystemCurveIsFixedFlow Then
                IsJctABoundary = True
            ElseIf IsJctAPressTypeBoundary(JctIndex) Then
                IsJctABoundary = True
            ElseIf .JctType = JunctionCommon.JctTypeEnum.jctFlkwn Then
                IsJctABoundary = True
            ElseIf .JctType = JunctionCommon.JctTypeEnum.jctbconn Then
                ' A branch counts only when its boundary flow is nonzero and has units. Because VB
                ' And does not short-circuit, UnitsExist runs even when the flow is zero.
                If Not (.JBranch.BoundaryFlow = 0) And CommonStrings.UnitsExist(.JBranch.BoundaryFlowUnits) Then
                    IsJctABoundary = True
                End If
            End If
        End With
    End Function

    Friend Function IsJctAPressTypeBoundary(ByRef JctIndex As Integer) As Boolean
        'RETURNS TRUE IF JctIndex IS A PRESSURE TYPE BOUNDARY JUNCTION
        Dim JctisPressureTypeBoundary As Boolean

        JctisPressureTypeBoundary = False
        With JctObj(JctIndex)
            ' A fixed-flow system curve overrides every pressure-type rule below, and the function
            ' returns False here.
            If .SystemCurveIsFixedFlow Then Exit Function
            If .SpecialConditionSolver = 1 Then
                'do nothing
            ElseIf .JctType = JunctionCommon.JctTypeEnum.jcttank Then
                If .JTank.IsReferencePressure Then
                    'Pressure Type Boundary:  Tank specified surface reference pressure
                    JctisPressureTypeBoundary = True
                End If
            ElseIf .JctType = JunctionCommon.JctTypeEnum.jctjdmd Then
                JctisPressureTypeBoundary = True
            ' VB And does not short-circuit. IsSubmergedPump, Is_Exit_Type and GetJctState run for
            ' every junction that reaches these tests, whatever its type, so they must accept any
            ' junction type.
            ElseIf .JctType = JunctionCommon.JctTypeEnum.jctpump And IsSubmergedPump(JctIndex) Then
                JctisPressureTypeBoundary = True
            ElseIf (.JctType = JunctionCommon.JctTypeEnum.jctOrifice Or .JctType = JunctionCommon.JctTypeEnum.jctvalve) And Is_Exit_Type(JctIndex) Then
                'open end and regular valve gives pressure boundary
                JctisPressureTypeBoundary = True
            ' A relief valve is a pressure boundary only when it is an exit type, is not closed,
            ' and its special condition is not forward.
            ElseIf .JctType = JunctionCommon.JctTypeEnum.jctReliefValve And Is_Exit_Type(JctIndex) And Not (.GetJctState() = jctstatusEnum.jctstatusClosed) And Not (.SpecialCondition = ValveCommon.DirectionEnum.forward) Then
                JctisPressureTypeBoundary = True
            ElseIf .JctType = JunctionCommon.JctTypeEnum.jctSpray Then
                If SprayJctIsOpen(JctIndex) Then
                    'Pressure Type Boundary:  Utility Spray Junction when flowing
                    JctisPressureTypeBoundary = True
                End If
            ElseIf .JctType = JunctionCommon.JctTypeEnum.jctWeir Then
                ' A weir is a pressure boundary only when UseDownstreamAreaData is negative. Zero
                ' and positive values are not.
                If .JWeir.UseDownstreamAreaData < 0 Then
                    JctisPressureTypeBoundary = True
                End If
            ElseIf .JctType = JunctionCommon.JctTypeEnum.jctSurgeTank Then
                ' A one-way surge tank whose initial check valve state is 1 is never a pressure
                ' boundary, even when it has a reference pressure.
                If .JSurgeTank.OneWaySurgeTank And .JSurgeTank.InitialCheckValveState = 1 Then
                    'do nothing
                ElseIf .JSurgeTank.UseReferencePressure > 0 Then
                    'Pressure Type Boundary:  Surgetank specified with reference pressure
                    JctisPressureTypeBoundary = True
                End If
            ElseIf .JctType = JunctionCommon.JctTypeEnum.jctGasAccumulator Then
                If .JGasAccumulator.UseReferencePressure Then
                    'PressType Bndry:  Gas Accumulator specified with reference pressure
                    JctisPressureTypeBoundary = True
                End If
            End If
        End With

        IsJctAPressTypeBoundary = JctisPressureTypeBoundary
    End Function

    ''' <summary>
    ''' Prepares every object before a run. The steps are done in this order: junction connector
    ''' pipes first, then connection indexes, then solver-only data, model status and legs.
    ''' </summary>
    Private Sub SetupModelToRun(ByRef RunningSolver As Boolean, ByRef ShowFormIterateMessages As Boolean, ByRef ResetLegs As Boolean)
        Dim AssignedMultiFluid As Boolean
        Dim JctIndex As Integer, PipeIndex As Integer

        'setup the model to run within the solver.  prepare for all the things
        '   set junction connector pipes
        '   set the solver connection indexes
        '   setup special variables in the solver only that are not in the input file
        '   reset controlling pumps
        '   set the status of all the objects in the model
        '   determine leg status
        For PipeIndex = 1 To GlobalDeclarations.MaxPipeIndex
            If PipeObj(PipeIndex).isJctConnector Then PipeObj(PipeIndex).SetPipeAsJunctionConnector()
        Next PipeIndex

        SetSolverObjConnectionIndexes(ComponentData.objtypesEnum.objtypeBoth, 0)

        ' This loop indexes JctTeeWye, not JctObj. Its bound comes from the component type count,
        ' not from MaxJctIndex.
        For JctIndex = 1 To ComponentData.NumberOfComponentTypes(7)
            GlobalDeclarations.JctTeeWye(JctIndex).JTeeWye.InitializeFlowSplitParams(False)
        Next JctIndex

        ' When VariableProperties is 3, multi-fluid indices are not assigned.
        If Not (ComponentData.SystemData.VariableProperties = 3) Then AssignedMultiFluid = AssignMultiFluidIndices(ShowFormIterateMessages)

        'set Global TP limits here so that the solver knows these variables
        SetupTPLimits()
        SetupSolverOnlyArrays_Fathom(ShowFormIterateMessages)
        ResetControllingPumps()
        ' Object status is set here, before properties change and before DetermineLegStatus, which
        ' works from that status.
        SetModelStatus(RunningSolver, ShowFormIterateMessages, ResetLegs)
        Solver3.ChangeProperties()
        If GlobalDeclarations.TVSimpleType <> 0 Then SetupCachedFrictionConstants()
        SetupSolutionControl()
        SetJctSpecificData(True, False, True)
        If GlobalDeclarations.DemoType = 2 Then SetupSystemData(True)
        UpdatePumpData(True)
        DetermineLegStatus(ShowFormIterateMessages)
        ReCalcJctLossConstants()

        'set the alert status values equal to the current solver settings for the alert property
        ComponentData.DesignAlertMgr.ReMapAllObjectsAndSets()
        ComponentData.DesignAlertMgr.ClearAllDAHitStatus(False)

        If ShowFormIterateMessages Then
            SetFormIterate() 'displays the warning screen if appropriate
        End If

        'set initial orientation
        SetPipeOrientation()

        ' The pulse location is stored as a tag and is turned back into a junction index on each
        ' run, only when this access mode is set.
        If GlobalDeclarations.FORMMDI.pfaAccess = GlobalDeclarations.pfaAccessEnum.pfaAccessUse Then
            ComponentData.PFAParameters.PFAPulseLocationJctIndex = Workspace_Mod.JctIndexFromTag(ComponentData.PFAParameters.PFAPulseLocationTag)
        End If
    End Sub

    ''' <summary>
    ''' FlowType = 0 is tested first, so it takes priority over PressureType. With the defaults of
    ''' -1, the value is returned unchanged. The default rho of 0 makes every flow or pressure
    ''' result 0, so callers must pass rho.
    ''' </summary>
    Private Function SolverParameterValue(ByVal ParamVal As Double, Optional ByVal FlowType As Integer = -1, Optional ByVal PressureType As Integer = -1, Optional ByVal PressureTypeDiffential As Boolean = False, Optional ByVal rho As Single = 0, Optional ByVal TargetElevation As Single = 0) As Double

        'when obtaining values to set in the solver, flow and pressures passed to this routine are entered in units of Q and J

        If FlowType = 0 Then
            SolverParameterValue = ParamVal * rho
        ElseIf PressureType = 0 Then
            If PressureTypeDiffential Then
                'Pdiff = (Pup-Pz) - (Pdn-Pz) = Pup - Pdn
                SolverParameterValue = ParamVal * rho * 0.0069444438888889
            Else
                ' Gauge pressure is measured from TargetElevation before scaling. The differential
                ' case above skips the elevation, because it cancels out.
                SolverParameterValue = (ParamVal - TargetElevation) * rho * pCon
            End If
        Else
            SolverParameterValue = ParamVal
        End If

    End Function

    ''' <summary>
    ''' Gives the time inside a transient table. It can wrap around for repeated transients.
    ''' </summary>
    Friend Function GetLocalTransientTime(ByVal CurrentTime As Single, ByVal TransientData As RawDataSet, ByVal RepeatTransient As Boolean, Optional ByVal EventStartTime As Single = 0, Optional ByVal EventStartTimeOffset As Single = 0) As Single
        'compute the local tranisent time for repeated transients
        With TransientData
            ' Example: CurrentTime 25, EventStartTime 5 and offset 0 give a local time of 20.
            GetLocalTransientTime = CurrentTime - EventStartTime + EventStartTimeOffset
            'for repeated transients go back to start of time and remove excess t when solution time is beyond the last transient point
            If GetLocalTransientTime > .MaxXSolver And RepeatTransient Then
                ' The wrap test uses the shifted local time, not CurrentTime. Example: MinXSolver
                ' 0, MaxXSolver 10 and local time 20 give the remainder of 20 over 10, plus 0.
                GetLocalTransientTime = CSng(CommonNumbers.Remainder(GetLocalTransientTime - .MinXSolver, .MaxXSolver - .MinXSolver) + .MinXSolver)
            End If
        End With
    End Function

    Friend Function NumberOfJctEventMessages() As Integer
        'compute the number of transient event mesages
        'this used to be computed in Solver2 when reading the transient event file each time
        'now, when the solver transient event messages are setup the first time, a global variable is set
        ' to store the number of messages to be displayed.  This is used to dimension arrayts that would
        ' otherwise need to be expanded for each message
        'Used in solver
        Dim EventIndex As Integer
        'Number of Junction Event Messages
        NumberOfJctEventMessages = 0
        For EventIndex = 1 To GlobalDeclarations.MaxJctIndex
            NumberOfJctEventMessages = NumberOfJctEventMessages + JctObj(EventIndex).NumTransientMessages
        Next EventIndex
    End Function

    ''' <summary>
    ''' Setting the count to 0 matters. The next CreateLegsRecursive call then uses a fresh ReDim
    ''' instead of growing the old array.
    ''' </summary>
    Friend Sub ClearSolverLegObjs()
        Dim LegIndex As Integer
        For LegIndex = 1 To NumSolverLegObjs
            SolverLegObj(LegIndex) = Nothing
        Next LegIndex
        SolverLegObj = Nothing
        NumSolverLegObjs = 0
    End Sub

    Friend Sub ClearSolverLoopObjs()
        Dim LoopIndex As Integer
        For LoopIndex = 1 To NumSolverLoopObjs
            SolverLoopObj(LoopIndex) = Nothing
        Next LoopIndex
        SolverLoopObj = Nothing
        NumSolverLoopObjs = 0
    End Sub

    ''' <summary>
    ''' Builds one leg from a start junction or pipe. It follows single pipes until an end point,
    ''' then recurses to start a new leg for each qualifying branch. PipeDone and JctDone are shared
    ''' by all calls, so each pipe is added to at most one leg.
    ''' </summary>
    Private Sub CreateLegsRecursive(ByRef StartJctIndex As Integer, ByRef StartPipeIndex As Integer, ByRef PipeDone() As Boolean, ByRef JctDone() As Boolean, ByRef IncludeClosed As Boolean, ByRef ReverseLegFlag As Boolean)
        Dim UpJctIndex As Integer, NewPipeIndex As Integer
        Dim LegIndex As Integer
        Dim NewJctIndex As Integer, NextPipeIndex As Integer, TestPipeIndex As Integer
        Dim EndOfLeg As Boolean
        Dim pReverseLeg As Boolean = False
        Dim NegPipeInLeg As Boolean = False
        Dim i As Integer
        Dim pSigned As Boolean

        ' The array grows by one per leg. The first leg uses a plain ReDim, which drops any
        ' earlier contents.
        NumSolverLegObjs = NumSolverLegObjs + 1
        If NumSolverLegObjs = 1 Then
            ReDim SolverLegObj(NumSolverLegObjs)
        Else
            ReDim Preserve SolverLegObj(NumSolverLegObjs)
        End If
        SolverLegObj(NumSolverLegObjs) = New SolverLegObject 'allocate memory
        ' LegIndex is kept locally because recursive calls below raise NumSolverLegObjs while this
        ' leg is still being filled.
        LegIndex = NumSolverLegObjs

        With SolverLegObj(LegIndex)
            ' add the start junction (if applicable) and create legs from there on
            If StartJctIndex > 0 Then
                .AddJct((JctObj(StartJctIndex).Number), StartJctIndex, 0)
                JctDone(StartJctIndex) = True
                'set this leg as the leg controlling the pump (if this leg has a pump)
                If JctObj(StartJctIndex).JctType = JunctionCommon.JctTypeEnum.jctpump And Pump_Mod.PumpCtrlState(StartJctIndex) <= PumpCtrlEnum.FlowDirUncontrolledUnknownPressNotSet Then .IsAPumpInLeg = True
            End If

            'Add the Starting Pipe (if applicable)
            If StartPipeIndex > 0 Then
                'set signed pipe index(1st pipe) based on whether or not this leg start at one of the pipe's end
                If PipeObj(StartPipeIndex).UpstreamJctIndex = StartJctIndex Or StartJctIndex = 0 Then
                    'Add pipes proceeding forward from upstream junction (down leg direction)
                    .AddPipe((PipeObj(StartPipeIndex).Number), StartPipeIndex)
                Else
                    ' A negative signed index marks a pipe traversed against its own direction,
                    ' meaning the leg enters at its downstream junction. With no start junction,
                    ' the first pipe is always taken as positive.
                    .AddPipe((PipeObj(StartPipeIndex).Number), -StartPipeIndex)
                    NegPipeInLeg = True
                End If
                PipeDone(StartPipeIndex) = True
                ' One closed pipe makes the whole leg closed. Nothing in this routine sets it
                ' back.
                If Not String.IsNullOrEmpty(PipeObj(StartPipeIndex).PipeClosedBy) Then .LegType = SolverLegObject.legtypeEnum.legtypeClosed
            End If
        End With

        'start creating legs from start pipe (or junction)
        UpJctIndex = StartJctIndex
        NewPipeIndex = StartPipeIndex
        'inside the loop, check the following:
        '   1. leg is at end of leg (when NewJctIndex = 0)
        '   2. leg encounters an end point junction (set EndOfLeg = true and exit loop)
        Do
            ' The loop stops when NewJctIndex is 0 or an end point is reached.
            If NewPipeIndex > 0 Then
                NewJctIndex = PipeObj(NewPipeIndex).GetOtherJctIndex(UpJctIndex)
            Else
                NewJctIndex = 0
            End If
            If NewJctIndex > 0 Then
                With JctObj(NewJctIndex)
                    SolverLegObj(LegIndex).AddJct(.Number, NewJctIndex, NewPipeIndex)
                    JctDone(NewJctIndex) = True
                    If .JctType = JunctionCommon.JctTypeEnum.jctpump And Pump_Mod.PumpCtrlState(NewJctIndex) <= PumpCtrlEnum.FlowDirUncontrolledUnknownPressNotSet Then SolverLegObj(LegIndex).IsAPumpInLeg = True

                    'set the end of leg flag if the junction satisfies one of the conditions listed above
                    EndOfLeg = CBool(JctAtLegEndPoint(NewJctIndex, IncludeClosed))
                    ' A junction with only one pipe is a dead end, so it always ends the leg.
                    If Not EndOfLeg And .NumberOfPipes = 1 Then EndOfLeg = True

                    If Not EndOfLeg Then
                        'find the next unassigned pipe and add it to the leg
                        NextPipeIndex = 0
                        ' Continues through the first pipe that is not yet assigned and is not the
                        ' pipe the leg arrived on. Closed pipes are taken only when IncludeClosed
                        ' is set.
                        For i = 1 To .NumberOfPipes
                            pSigned = False
                            TestPipeIndex = Junction_Mod.GetNthPipeIndex(NewJctIndex, i, pSigned)
                            If Not (TestPipeIndex = NewPipeIndex) And TestPipeIndex > 0 Then
                                If Not PipeDone(TestPipeIndex) Then
                                    If PipeObj(TestPipeIndex).PipeClosedBy = "" Or IncludeClosed Then
                                        NextPipeIndex = TestPipeIndex
                                        Exit For
                                    End If
                                End If
                            End If
                        Next i
                        ' When every other pipe is already used, the leg ends here.
                        If NextPipeIndex = 0 Then
                            EndOfLeg = True
                        Else
                            ' check the signed (relative) pipe index, so that it matches the current leg direction
                            If PipeObj(NextPipeIndex).UpstreamJctIndex = NewJctIndex Then
                                SolverLegObj(LegIndex).AddPipe((PipeObj(NextPipeIndex).Number), NextPipeIndex)
                            Else
                                SolverLegObj(LegIndex).AddPipe((PipeObj(NextPipeIndex).Number), -NextPipeIndex)
                                NegPipeInLeg = True
                            End If
                            PipeDone(NextPipeIndex) = True
                            NewPipeIndex = NextPipeIndex
                            If Not String.IsNullOrEmpty(PipeObj(NextPipeIndex).PipeClosedBy) Then SolverLegObj(LegIndex).LegType = SolverLegObject.legtypeEnum.legtypeClosed
                        End If
                    Else
                        'find all branch pipes starting at this end junction
                        For i = 1 To .NumberOfPipes
                            pSigned = True
                            TestPipeIndex = Junction_Mod.GetNthPipeIndex(NewJctIndex, i, pSigned)
                            ' At an end junction, only pipes whose signed index comes back
                            ' negative start new legs here.
                            If Not (System.Math.Abs(TestPipeIndex) = NewPipeIndex) And TestPipeIndex < 0 Then
                                TestPipeIndex = System.Math.Abs(TestPipeIndex)
                                If Not PipeDone(TestPipeIndex) Then
                                    If PipeObj(TestPipeIndex).PipeClosedBy = "" Or IncludeClosed Then
                                        'recursive call to this routine
                                        CreateLegsRecursive(NewJctIndex, TestPipeIndex, PipeDone, JctDone, IncludeClosed, ReverseLegFlag)
                                    End If
                                End If
                            End If
                        Next i
                    End If
                End With

                'reset upstream junction pointer to pipe's downstream junction and continue
                UpJctIndex = NewJctIndex
            End If
        Loop Until EndOfLeg Or NewJctIndex = 0

        If Not pReverseLeg Then
            With SolverLegObj(LegIndex)
                If .NumPipes > 0 Then
                    ' A leg whose first and last pipes are both negative is always reversed.
                    If .PipeIndexSigned(1) < 0 And .PipeIndexSigned(.NumPipes) < 0 Then pReverseLeg = True
                    'If the start of the leg is oriented downstream then set the orientation of the leg
                    If .PipeIndexSigned(1) < 0 And Not pReverseLeg Then
                        ' If the first pipe is negative and the start junction is a control valve,
                        ' a pump, an automatic PRV that is not forward-only, or a single-pipe
                        ' flow-known junction in the dnlegs position, the leg is reversed. The
                        ' same test is applied at the far end below.
                        NewJctIndex = .JctIndexAtEndPoint(1)
                        If NewJctIndex > 0 Then
                            Select Case JctObj(NewJctIndex).JctType
                                Case JunctionCommon.JctTypeEnum.jctControlValve, JunctionCommon.JctTypeEnum.jctpump
                                    pReverseLeg = True
                                Case JunctionCommon.JctTypeEnum.jctReliefValve
                                    If JctObj(NewJctIndex).JReliefValve.ValveType = ComponentData.ReliefValveTypeEnum.AutomaticPRValve And Not (JctObj(NewJctIndex).SpecialCondition = ValveCommon.DirectionEnum.forward) Then pReverseLeg = True
                                Case JunctionCommon.JctTypeEnum.jctFlkwn
                                    If JctObj(NewJctIndex).JFlowKnown.Position = jctposEnum.dnlegs And JctObj(NewJctIndex).NumberOfPipes = 1 Then pReverseLeg = True
                            End Select
                        End If
                    End If

                    'if the end of the leg points at one of these junctions, reverse the leg
                    If .PipeIndexSigned(.NumPipes) < 0 And Not pReverseLeg Then
                        NewJctIndex = .JctIndexAtEndPoint(2)
                        If NewJctIndex > 0 Then
                            Select Case JctObj(NewJctIndex).JctType
                                Case JunctionCommon.JctTypeEnum.jctControlValve, JunctionCommon.JctTypeEnum.jctpump
                                    pReverseLeg = True
                                Case JunctionCommon.JctTypeEnum.jctReliefValve
                                    If JctObj(NewJctIndex).JReliefValve.ValveType = ComponentData.ReliefValveTypeEnum.AutomaticPRValve And Not (JctObj(NewJctIndex).SpecialCondition = ValveCommon.DirectionEnum.forward) Then pReverseLeg = True
                                Case JunctionCommon.JctTypeEnum.jctFlkwn
                                    If JctObj(NewJctIndex).JFlowKnown.Position = jctposEnum.dnlegs And JctObj(NewJctIndex).NumberOfPipes = 1 Then pReverseLeg = True
                            End Select
                        End If
                    End If

                    'if there is at least one pipe in the negative direction, reverse the leg when it points into a pump
                    If NegPipeInLeg And Not pReverseLeg Then
                        ' Any negative pipe whose junction is a pump also reverses the leg.
                        For i = 1 To .NumPipes
                            If .PipeIndexSigned(i) < 0 Then
                                If .JctIndex(i) > 0 Then
                                    Select Case JctObj(.JctIndex(i)).JctType
                                        Case JunctionCommon.JctTypeEnum.jctpump
                                            pReverseLeg = True
                                    End Select
                                End If
                                If pReverseLeg Then Exit For
                            End If
                        Next i
                    End If
                End If
            End With
        End If
        ' The leg is reversed at most once, only after all pipes and all branch legs have been
        ' built.
        If pReverseLeg Then SolverLegObj(LegIndex).ReverseLeg()
    End Sub

    ''' <summary>
    ''' Rows are visited through JctIndexFromRow, so messages come out in row order. Only junctions
    ''' with SpecialConditionSolver = 0 are checked.
    ''' </summary>
    Private Sub DispGenOptWarnings(ByRef List1 As Windows.Forms.ListBox)
        Dim PipeIndex As Integer, JctIndex As Integer
        Dim Fp As Single

        For I As Integer = 1 To GlobalDeclarations.MaxJctIndex
            JctIndex = JctIndexFromRow(I)
            If JctObj(JctIndex).JctType = JunctionCommon.JctTypeEnum.jctBallCheckValve And JctObj(JctIndex).SpecialConditionSolver = 0 Then
                PipeIndex = JctObj(JctIndex).PipeIndex(1)
                If PipeIndex > 0 Then
                    ' A negative output flow in the valve's first pipe raises the check valve
                    ' message.
                    If PipeObj(PipeIndex).OutputFlowPipe < 0 Then
                        Dim TempList24 As New List(Of String)
                        TempList24.Add(JctObj(JctIndex).NumberAndName(False, 1, False))
                        GlobalDeclarations.MessageManager.addMessage(MessageMgr.messageTypeEnum.ChkValveNegPressure, TempList24, JctObj(JctIndex).Number, False)
                    End If
                End If
            ElseIf JctObj(JctIndex).JctType = JunctionCommon.JctTypeEnum.jctReliefValve And JctObj(JctIndex).SpecialConditionSolver = 0 Then
                'check pressures only if the element is open (the special condition is ZERO)
                PipeIndex = JctObj(JctIndex).PipeIndex(1)
                If PipeIndex > 0 Then
                    ' Uses the stagnation pressure at end 2 of the valve's first pipe. Equal to
                    ' the cracking pressure already counts as above it.
                    If PipeObj(PipeIndex).OutputPressureStag(2) >= JctObj(JctIndex).JReliefValve.PrCrack Then
                        Dim TempList14 As New List(Of String)
                        TempList14.Add(JctObj(JctIndex).NumberAndName(False, 1, False))
                        GlobalDeclarations.MessageManager.addMessage(MessageMgr.messageTypeEnum.ReliefValveUpstreamPressureAboveCracking, TempList14, JctObj(JctIndex).Number, False)
                    End If
                End If
            ElseIf JctObj(JctIndex).JctType = JunctionCommon.JctTypeEnum.jctControlValve And JctObj(JctIndex).SpecialConditionSolver = 0 Then
                'check for negative pressure drops only if the element is open (the special condition is zero)
                If Not (JctObj(JctIndex).JControlValve.ValveType = ValveTypeEnum.HCVValve) Then
                    Fp = DP_Jct(JctIndex)
                    ' Negative drops at or below the special output flag value are not reported.
                    ' HCV valves are not checked at all.
                    If Fp < 0 And Fp > Common_Mod.GetSpecialOutputFlags(0, True) Then
                        'control valve adds pressure
                        Dim TempList9 As New List(Of String)
                        TempList9.Add(JctObj(JctIndex).NumberAndName(False, 1, False))
                        GlobalDeclarations.MessageManager.addMessage(MessageMgr.messageTypeEnum.CtrlValveAddedPressure, TempList9, JctObj(JctIndex).Number, False)
                    End If
                End If
            End If
        Next I
    End Sub

    Private Sub DispPipeHTOutput(Optional ByRef SetupTables As Boolean = True)
    End Sub

    ''' <summary>
    ''' Appends single-pipe junctions that hold a known pressure to ToppingJctIndex. The three
    ''' topping arrays are kept the same length and are 1-based.
    ''' </summary>
    Private Sub FindToppingJcts()
        'sets up the array of junctions with topping pressures
        Dim JctIndex As Integer, LegIndex As Integer
        Dim GpdFlag As Boolean
        Dim PressureFlag As Boolean

        'clear the done status of all the junctions
        For JctIndex = 1 To GlobalDeclarations.MaxJctIndex
            ' Status is cleared before the scan, so the skip test below sees only marks made after
            ' this point.
            JctObj(JctIndex).JctDoneStatus = 0
        Next JctIndex

        For JctIndex = 1 To GlobalDeclarations.MaxJctIndex
            PressureFlag = False 'init this
            'this test is used to NOT assign a pressure type boundary if a system head curve has been assigned to a junction
            '"as well" as a pressure type boundary constraint
            If Not (JctObj(JctIndex).NumberOfPipes = 1) Then
            ElseIf JctObj(JctIndex).JctDoneStatus <> 0 Then
            ElseIf JctObj(JctIndex).SystemCurveIsFixedFlow Then
            ElseIf JctObj(JctIndex).JctType = JunctionCommon.JctTypeEnum.jcttank Then
                ' Unlike IsJctAPressTypeBoundary, any single-pipe tank qualifies here, whether or
                ' not it has a reference pressure.
                PressureFlag = True
            ElseIf JctObj(JctIndex).JctType = JunctionCommon.JctTypeEnum.jctjdmd Then
                'demand
                PressureFlag = True
            ElseIf JctObj(JctIndex).JctType = JunctionCommon.JctTypeEnum.jctSurgeTank And JctObj(JctIndex).IsReferencePressure() Then
                PressureFlag = True
            ElseIf JctObj(JctIndex).JctType = JunctionCommon.JctTypeEnum.jctGasAccumulator And JctObj(JctIndex).IsReferencePressure() Then
                PressureFlag = True
            ElseIf JctObj(JctIndex).JctType = JunctionCommon.JctTypeEnum.jctFlkwn And JctObj(JctIndex).IsReferencePressure() Then
                PressureFlag = True
            End If
            ' Before each isolation check, closed legs are marked done and all other legs are
            ' reset, so earlier checks do not affect this one.
            If PressureFlag Then
                'for each leg, set the leg's done status to 1 (done) for closed legs, otherwise 0
                For LegIndex = 1 To NumSolverLegObjs
                    With SolverLegObj(LegIndex)
                        If .LegType = SolverLegObject.legtypeEnum.legtypeClosed Then
                            .LegDoneStatus = 1
                        Else
                            .LegDoneStatus = 0
                        End If
                    End With
                Next LegIndex

                ' A single-pipe junction has exactly one leg, so LegsAtJct(1) is the leg to test.
                LegIndex = JctObj(JctIndex).LegsAtJct(1)
                If SolverLegObj(LegIndex).LegDoneStatus = 0 Then
                    GpdFlag = IsPresJctIsolated(JctIndex, LegIndex)
                Else
                    GpdFlag = False 'the boundary leg is already done
                End If
                ' The junction is added only when IsPresJctIsolated returns True. A leg already
                ' marked done gives False and is skipped.
                If GpdFlag Then
                    'These are boundary Junctions with known pressures
                    NumToppingJcts = NumToppingJcts + 1
                    ReDim Preserve ToppingJctIndex(NumToppingJcts), SetToppingJctIndex(NumToppingJcts), SetToppingPres(NumToppingJcts)
                    ToppingJctIndex(NumToppingJcts) = JctIndex
                End If
            End If
        Next JctIndex

    End Sub

    Friend Sub GetPipeHTInputVars(ByRef TempStrArray() As String, ByRef InputType As Integer, ByRef Index As Integer)
    End Sub

    Friend Sub GetPipeHTOutputVars(ByRef TempArray() As Double, ByRef OutType As Integer, ByRef Units As String, ByRef Index As Integer, Optional ByVal UseOutputFile As Boolean = False, Optional ByRef ConvertUnits As Boolean = True)
    End Sub

    Friend Sub GetPipeOutputVarsSpecial(ByRef TempArray() As Double, ByRef OutType As Integer, ByRef Units As String, ByRef Index As Integer)
        'this routine covers a number of special output variables that are not based on text files.
        Dim PipeIndex As Integer = 0
    End Sub

    Friend Sub GetJctOutputVarsSpecial(ByRef TempArray() As Double, ByRef OutType As Integer, ByRef Units As String, ByRef Index As Integer, ByVal UseOutputFile As Boolean)
        'this routine covers a number of special output variables that are not based on text files.

    End Sub

    Friend Sub DispGenOptInfo(ByRef List1 As Windows.Forms.ListBox)
        If TypeOf List1 Is AFTListBox Then
            List1.DataSource = Nothing
        End If
    End Sub

    Friend Sub DispGenCostInfo(ByRef List1 As Windows.Forms.ListBox)
        If TypeOf List1 Is AFTListBox Then
            List1.DataSource = Nothing
        End If
    End Sub

    Private Sub DbgDisplayCurrentResults()
        'display results in case of error
        Dim ElemNumOfEqn As Integer
        Dim EqnIndex As Integer
        Dim IndexLeg As Integer

        'Set Vars equal to the current values
        For IndexLeg = 1 To NumSolverLegObjs
            With SolverLegObj(IndexLeg)
            End With
        Next IndexLeg
        For EqnIndex = 1 To NEQNS
            ElemNumOfEqn = JctNumOfEqn(EqnIndex)
        Next EqnIndex

        For IndexLeg = 1 To NumSolverLegObjs
            With SolverLegObj(IndexLeg)
            End With
        Next IndexLeg
        For EqnIndex = 1 To NEQNS
            ElemNumOfEqn = JctNumOfEqn(EqnIndex)
        Next EqnIndex

    End Sub

End Module

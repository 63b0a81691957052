' Works out which pipes and junctions the solver treats as open or closed, prepares fluid-source
' flags and junction loss-curve constants, and supplies junction density and mixture-fraction
' helpers. SetModelStatus is the core routine. It optionally rebuilds the solver legs first. It
' then clears stale closed states, applies explicit junction and pipe closures through
' CloseLegByUser, and repeats a propagation pass until no further leg closes. Throughout, it
' writes ModelStatus and the ClosedBy tag strings on the shared PipeObj and JctObj arrays. The
' remaining routines fill other shared tables, JctFluidSource, C_System and JctConstant, and
' GetRhoAtJct picks a density source by heat-transfer mode and fluid type.
Option Strict Off
Option Explicit On

Partial Module SolveMod

    ''' <summary>
    ''' Walks one solver leg from its FirstJctIndex pipe by pipe, marking the leg's pipes and
    ''' junctions Selected. ObjectType 2 skips pipes, 1 skips junctions, and 3 selects every
    ''' junction reached without filtering. Any other value selects pipes plus only the junctions
    ''' that pass the filter below.
    ''' </summary>
    Private Sub SetLegSelected(ByRef LegIndex As Integer, ByRef ObjectType As Integer)
        Dim JctLeg As Integer
        Dim JctStatus As Integer
        Dim PipeIndex As Integer
        Dim JctIndex As Integer
        ' JctStatus is not reset per pipe. The first pipe visits its start junction (status 0 to
        ' 1) and then its far end. Each later pipe runs the loop once in Case Else, stepping from
        ' the current junction to that pipe's other end.
        With SolverLegObj(LegIndex)
            For JctLeg = 1 To .NumPipes
                PipeIndex = .PipeIndex(JctLeg)
                If Not ObjectType = 2 Then
                    PipeObj(PipeIndex).Selected = True
                End If
                Do
                    Select Case JctStatus
                        Case 0    'Get Start Point
                            JctStatus = 1
                            JctIndex = .FirstJctIndex
                        Case Else
                            ' Whichever end of the pipe matches the junction just visited, the
                            ' walk moves to the opposite end. For a pipe running 5 to 8, arriving
                            ' at 5 moves to 8.
                            If PipeObj(PipeIndex).UpstreamJctIndex = JctIndex Then
                                JctStatus = 2
                                JctIndex = PipeObj(PipeIndex).DownstreamJctIndex
                            Else
                                JctStatus = 2
                                JctIndex = PipeObj(PipeIndex).UpstreamJctIndex
                            End If
                    End Select
                    ' A zero far-end index means the leg ends without a junction. The whole
                    ' routine stops here, so no later pipe in the leg is processed.
                    If JctIndex = 0 And JctStatus = 2 Then
                        Exit Sub
                    End If
                    'Next, deal with the end junction...
                    If JctIndex > 0 And Not ObjectType = 1 Then
                        If ObjectType = 3 Then
                            JctObj(JctIndex).Selected = True
                        Else
                            ' Junctions touching more than two legs are never selected by the
                            ' filtered path. Neither are types 2 and 4 without a fixed-flow system
                            ' curve.
                            If JctObj(JctIndex).NumLegsAtJct <= 2 Then
                                If (JctObj(JctIndex).JctType = 2 Or JctObj(JctIndex).JctType = 4) And (Not JctObj(JctIndex).SystemCurveIsFixedFlow) Then
                                Else
                                    If JctObj(JctIndex).JctType = 1 Then
                                        ' A type 1 junction is left unselected only when its
                                        ' boundary flow has units and a nonzero value. If it has
                                        ' no units, or a zero flow, it is selected.
                                        If UnitsExist(JctObj(JctIndex).JBranch.BoundaryFlowUnits) Then
                                            If Not JctObj(JctIndex).JBranch.BoundaryFlow = 0 Then
                                            Else
                                                JctObj(JctIndex).Selected = True
                                            End If
                                        Else
                                            JctObj(JctIndex).Selected = True
                                        End If
                                    Else
                                        JctObj(JctIndex).Selected = True
                                    End If
                                End If
                            End If
                        End If
                    End If
                Loop Until JctStatus = 2
            Next
        End With

    End Sub

    ''' <summary>
    ''' Rebuilds ModelStatus (0 open, other values closed or special) and the ClosedBy tags for
    ''' every pipe and junction. With no solver legs, it only refreshes the currently selected
    ''' objects from SpecialConditionSolver. Otherwise it does a full reset, applies explicit
    ''' closures, and propagates them until stable. When the solver is running, the legs are rebuilt
    ''' again at the end.
    ''' </summary>
    Friend Sub SetModelStatus(ByRef RunningSolver As Boolean, Optional ByRef ShowFormIterateMessages As Boolean = False, Optional ByRef ResetLegs As Boolean = True)
        Dim TempIndex As Integer
        Dim JctLegIndex As Integer
        Dim Cnt As Integer
        Dim LegIndex As Integer
        Dim TempDirectSourceFlag As Boolean
        Dim ClosedByTag As String
        Dim JctIndex As Integer
        Dim PipeIndex As Integer
        Dim CloseJct As Integer
        Dim NewModelStatus As Integer
        Dim CloseLegOption As Integer


        ' The first DetermineLegsNew argument is True only when called outside a solver run.
        If ResetLegs Then
            If RunningSolver Then
                DetermineLegsNew(False, ShowFormIterateMessages)
            Else
                DetermineLegsNew(True, ShowFormIterateMessages)
            End If
        End If

        ' With no legs there is nothing to propagate through, so selected objects get their status
        ' directly. SpecialConditionSolver 0 reopens and clears the tag, and -1 leaves the object
        ' untouched. Junction values 2 and 6 give status 2 with no tag. Anything else closes the
        ' object and tags it with its own "P" or "J" number.
        If NumSolverLegObjs = 0 Then
            For TempIndex = 1 To SelectedObjs.NumSelectedPipes
                FORMWorkspace.WorkspacePipeIndex = SelectedObjs.GetSelectedPipe(TempIndex)
                ' Selected indices are bounds- and Nothing-checked because the selection can refer
                ' to entries absent from the arrays.
                If FORMWorkspace.WorkspacePipeIndex <= PipeObj.Length - 1 AndAlso Not PipeObj(FORMWorkspace.WorkspacePipeIndex) Is Nothing Then
                    With PipeObj(FORMWorkspace.WorkspacePipeIndex)
                        If .SpecialConditionSolver = 0 Then
                            .ModelStatus = 0
                            .PipeClosedBy = ""
                        ElseIf .SpecialConditionSolver = -1 Then
                        Else
                            .ModelStatus = 1
                            .PipeClosedBy = "P" & ToSTR(.Number)
                        End If
                    End With
                End If
            Next

            For TempIndex = 1 To SelectedObjs.NumSelectedJcts
                FORMWorkspace.WorkspaceJctIndex = SelectedObjs.GetSelectedJct(TempIndex)
                If FORMWorkspace.WorkspaceJctIndex <= JctObj.Length - 1 AndAlso Not JctObj(FORMWorkspace.WorkspaceJctIndex) Is Nothing Then
                    With JctObj(FORMWorkspace.WorkspaceJctIndex)
                        If .SpecialConditionSolver = 0 Then
                            .ModelStatus = 0
                            .JctClosedBy = ""
                        ElseIf .SpecialConditionSolver = 2 Or .SpecialConditionSolver = 6 Then
                            .ModelStatus = 2
                            .JctClosedBy = ""
                        ElseIf .SpecialConditionSolver = -1 Then
                        Else
                            .ModelStatus = 1
                            .JctClosedBy = "J" & ToSTR(.Number)
                        End If
                    End With
                End If
            Next
        Else
            'Find each junction that has been explicitly closed...
            For JctIndex = 1 To MaxJctIndex
                With JctObj(JctIndex)
                    ' These statuses are kept through the reset: 5, 6 and 7; 12 on a type 17
                    ' category 4 pump; and 11 under transient XTS analysis or without
                    ' gscAccessUse. All others return to 0 so earlier closures don't linger.
                    If .ModelStatus = 5 Or .ModelStatus = 6 Or .ModelStatus = 7 Then
                        'Do nothing
                    ElseIf .JctType = 17 AndAlso .JPump.PumpCategory = 4 AndAlso .ModelStatus = 12 Then
                        'Do nothing
                    ElseIf (FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientXTS) And .ModelStatus = 11 Then
                        'Do nothing
                    ElseIf Not (FORMMDI.gscAccess = gscAccessEnum.gscAccessUse) And (.ModelStatus = 11) Then
                        'Do Nothing
                    Else
                        .ModelStatus = 0
                    End If
                    ' Type 11 junctions keep their ClosedBy tag across the reset. Every other
                    ' junction's tag is cleared.
                    If .JctType <> 11 Then
                        .JctClosedBy = ""
                    End If
                End With
            Next

            'Remove the closed by status of each pipe...
            For PipeIndex = 1 To MaxPipeIndex
                PipeObj(PipeIndex).ModelStatus = 0
                PipeObj(PipeIndex).PipeClosedBy = ""
            Next

            ' CloseJct flags a junction whose legs must all be closed, and NewModelStatus is the
            ' status it ends with. Status 2 assignments above leave CloseJct at 0, so those
            ' junctions close no legs.
            For JctIndex = 1 To MaxJctIndex
                With JctObj(JctIndex)
                    CloseJct = 0
                    If .SpecialCondition = 2 And .JctType = 17 And .GetJctState <> jctstatusEnum.jctstatusClosed Then    'Jct is closed...
                        .ModelStatus = 2
                    ElseIf (.SpecialCondition = 2 Or .SpecialCondition = 6) And .JctType <> 17 Then
                        .ModelStatus = 2
                    ElseIf .SpecialConditionSolver = 1 Or .ModelStatus = 5 Then
                        CloseJct = -1
                        NewModelStatus = 1
                        ' A type 16 junction with more than one pipe does not close its legs. When
                        ' its status is 5, it only records its own "J" tag.
                        If .JctType = 16 And .NumberOfPipes > 1 Then
                            CloseJct = 0
                            If .ModelStatus = 5 Then
                                .JctClosedBy = "J" & ToSTR(.Number)
                            End If
                        End If
                        If .ModelStatus = 5 Then
                            NewModelStatus = .ModelStatus
                        End If
                    ElseIf .JctType = 21 Then
                        ' Relief valve type 1 closes its legs only when open and
                        ' SpecialConditionSolver is 0 or 5. Type 2 closes whenever open, and type
                        ' 3 never closes here.
                        Select Case .JReliefValve.ValveType
                            Case 1
                                If .ModelStatus = 0 And (.SpecialConditionSolver = 0 Or .SpecialConditionSolver = 5) Then
                                    CloseJct = -1
                                    NewModelStatus = .ModelStatus
                                End If
                            Case 2
                                If .ModelStatus = 0 Then
                                    CloseJct = -1
                                    NewModelStatus = .ModelStatus
                                End If
                            Case 3
                        End Select
                    ElseIf IsDeadEndType(JctIndex) Then
                        CloseJct = -1
                        NewModelStatus = .ModelStatus
                    ' Type 27 closes just one branch: its second pipe's leg for condition 3, its
                    ' third for 4, and none otherwise. The tag appends this junction's number to
                    ' that pipe's existing tag.
                    ElseIf .JctType = 27 And .SpecialConditionSolver <> 0 Then
                        Select Case .SpecialConditionSolver
                            Case 3
                                PipeIndex = .PipeIndex(2)
                            Case 4
                                PipeIndex = .PipeIndex(3)
                            Case 1
                                PipeIndex = 0
                            Case Else
                                PipeIndex = 0
                        End Select
                        If PipeIndex > 0 Then
                            ClosedByTag = PipeObj(PipeIndex).PipeClosedBy & "J" & ToSTR(.Number)
                            LegIndex = PipeObj(PipeIndex).PipeInWhichLeg
                            If LegIndex > 0 Then
                                CloseLegByUser(LegIndex, ClosedByTag, CloseLegOption)
                            End If
                        End If
                    End If
                    ' Each leg at the junction is closed with a tag built from the leg's first
                    ' pipe plus this junction's "J" number. The status is written per leg, even
                    ' when the leg's first pipe index is 0.
                    If CloseJct <> 0 Then
                        If (JctObj(JctIndex).NumLegsAtJct > 0) Then
                            For JctLegIndex = 1 To JctObj(JctIndex).NumLegsAtJct
                                LegIndex = JctObj(JctIndex).LegsAtJct(JctLegIndex)
                                PipeIndex = SolverLegObj(LegIndex).PipeIndex(1)
                                If PipeIndex > 0 Then
                                    ClosedByTag = PipeObj(PipeIndex).PipeClosedBy & "J" & ToSTR(JctObj(JctIndex).Number)
                                    CloseLegByUser(LegIndex, ClosedByTag, CloseLegOption)
                                End If
                                JctObj(JctIndex).ModelStatus = NewModelStatus
                            Next
                        Else
                            ' A junction attached to no legs is handled through the leg that
                            ' contains it. If there is none, it only gets the status and its own
                            ' tag.
                            LegIndex = JctObj(JctIndex).JctInWhichLeg
                            If LegIndex > 0 Then
                                PipeIndex = SolverLegObj(LegIndex).PipeIndex(1)
                                ClosedByTag = PipeObj(PipeIndex).PipeClosedBy & "J" & ToSTR(JctObj(JctIndex).Number)
                                CloseLegByUser(LegIndex, ClosedByTag, CloseLegOption)
                                JctObj(JctIndex).ModelStatus = NewModelStatus
                            Else
                                JctObj(JctIndex).ModelStatus = NewModelStatus
                                JctObj(JctIndex).JctClosedBy = "J" & ToSTR(JctObj(JctIndex).Number)
                            End If
                        End If
                    End If
                End With
            Next JctIndex

            'Find each pipe that has been explicitly closed...
            For PipeIndex = 1 To MaxPipeIndex
                With PipeObj(PipeIndex)
                    ' An explicitly closed pipe closes its whole leg. If it belongs to no leg, it
                    ' closes alone with its own "P" tag.
                    If .SpecialConditionSolver = 1 Then
                        LegIndex = PipeObj(PipeIndex).PipeInWhichLeg
                        If LegIndex > 0 Then
                            TempIndex = SolverLegObj(LegIndex).PipeIndex(1)
                            ClosedByTag = .PipeClosedBy & "P" & ToSTR(.Number)
                            CloseLegByUser(LegIndex, ClosedByTag, CloseLegOption)
                            .ModelStatus = 1
                        Else
                            .ModelStatus = 1
                            .PipeClosedBy = "P" & ToSTR(.Number)
                        End If
                    End If
                End With
            Next

            'If a pipe is connected to a junction where all of the other pipes are closed...
            'Then this pipe is closed by the junction
            'Run until no changes occur...then run last section.
            Dim ChangeOccured As Integer = -1
            Dim CheckCnt As Integer
            Dim JctStatus As Integer
            ' Fixed-point loop: each pass sets ChangeOccured to -1 whenever a leg is closed, and
            ' the loop ends after a pass with no closure. Closures found in one pass can therefore
            ' cascade along chains of junctions.
            Do While ChangeOccured <> 0

                'This should start with an open leg, then see if the junctions are closed.
                ChangeOccured = 0
                For LegIndex = 1 To NumSolverLegObjs
                    For CheckCnt = 1 To 2
                        JctIndex = SolverLegObj(LegIndex).JctIndexAtEndPoint(CheckCnt)
                        If JctIndex > 0 Then
                            ' Types 2 and 4 with several pipes and no fixed-flow system curve can
                            ' hold a leg open by themselves, so they never close a leg here.
                            If (JctObj(JctIndex).JctType = 4 Or JctObj(JctIndex).JctType = 2) And JctObj(JctIndex).NumberOfPipes > 1 And Not JctObj(JctIndex).SystemCurveIsFixedFlow Then
                                'Unless ALL the pipes are force closed, then we can't physically close the leg.
                            Else
                                PipeIndex = SolverLegObj(LegIndex).PipeIndex(1)
                                If PipeIndex > 0 Then
                                    ' JctStatus counts open paths at the junction: open pipes plus
                                    ' one for a branch boundary flow, an open spray junction, or a
                                    ' type 3 relief valve with condition 2 or status 7. If this
                                    ' leg's pipe is the only open path (count 1) on a junction of
                                    ' two or more pipes, the leg is closed. For example, with
                                    ' three pipes, two closed and no boundary flow, the count is 1
                                    ' and the leg closes; with a boundary flow, it is 2 and the
                                    ' leg stays open.
                                    If PipeObj(PipeIndex).ModelStatus = 0 Then
                                        JctStatus = 0
                                        For Cnt = 1 To JctObj(JctIndex).NumberOfPipes  'If all the other pipes are closed, then this pipe is too.
                                            TempDirectSourceFlag = False
                                            PipeIndex = GetNthPipeIndex(JctIndex, Cnt, TempDirectSourceFlag)
                                            If PipeIndex > 0 Then
                                                If PipeObj(PipeIndex).ModelStatus = 0 Then JctStatus += 1
                                            End If
                                        Next Cnt
                                        If JctObj(JctIndex).JctType = 1 Then    'Make sure it doesn't have a boundary flow...
                                            If JctObj(JctIndex).JBranch.IsThereBoundaryFlow Then JctStatus = JctStatus + 1
                                        ElseIf JctObj(JctIndex).JctType = 16 Then
                                            If SprayJctIsOpen(JctIndex) Then JctStatus = JctStatus + 1
                                        ElseIf JctObj(JctIndex).JctType = 21 Then
                                            If JctObj(JctIndex).JReliefValve.ValveType = 3 Then
                                                If JctObj(JctIndex).SpecialConditionSolver = 2 Or JctObj(JctIndex).ModelStatus = 7 Then JctStatus = JctStatus + 1
                                            End If
                                        End If

                                        If JctStatus = 1 And JctObj(JctIndex).NumberOfPipes > 1 Then

                                            'Close the leg...
                                            'Filter the close by to remove redundant information...
                                            BuildClosedByTags(JctIndex, LegIndex, ClosedByTag, ChangeOccured)
                                            CloseLegByUser(LegIndex, ClosedByTag, CloseLegOption)
                                            ' Set after BuildClosedByTags because that call also
                                            ' receives ChangeOccured by reference. This line
                                            ' guarantees another pass after any closure.
                                            ChangeOccured = -1
                                        Else
                                            ' A multi-pipe spray junction keeps a tag it already
                                            ' has. Other junctions that don't close the leg have
                                            ' their tag cleared.
                                            If JctObj(JctIndex).JctType = 16 And JctObj(JctIndex).NumberOfPipes > 1 And Not String.IsNullOrEmpty(JctObj(JctIndex).JctClosedBy) Then
                                                'DO NOTHING...
                                            Else
                                                JctObj(JctIndex).JctClosedBy = ""
                                            End If
                                        End If
                                    ElseIf JctObj(JctIndex).NumberOfPipes = 2 Then
                                        TempIndex = 0
                                        BuildClosedByTags(JctIndex, LegIndex, ClosedByTag, TempIndex)
                                        If TempIndex <> 0 Then
                                            CloseLegByUser(LegIndex, ClosedByTag, CloseLegOption)
                                            ChangeOccured = -1
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    Next
                Next LegIndex
            Loop

            'This section will only fill in the empty ones when the ones closed by the other tags
            For JctLegIndex = 1 To NumSolverLegObjs
                For CheckCnt = 1 To 2
                    JctIndex = SolverLegObj(JctLegIndex).JctIndexAtEndPoint(CheckCnt)
                    If JctIndex > 0 Then
                        If String.IsNullOrEmpty(JctObj(JctIndex).JctClosedBy) Then
                            If (JctObj(JctIndex).JctType = 4 Or JctObj(JctIndex).JctType = 2) And JctObj(JctIndex).NumberOfPipes > 1 And Not JctObj(JctIndex).SystemCurveIsFixedFlow Then
                                'Unless ALL the pipes are force closed, then we can't physically close the leg.
                                JctStatus = 0
                                For Cnt = 1 To JctObj(JctIndex).NumberOfPipes  'If all the other pipes are flagged with a "closedBy" tag, then this junction is too.
                                    TempDirectSourceFlag = False
                                    PipeIndex = GetNthPipeIndex(JctIndex, Cnt, TempDirectSourceFlag)
                                    If PipeIndex > 0 Then
                                        If String.IsNullOrEmpty(PipeObj(PipeIndex).PipeClosedBy) Then
                                            JctStatus = 1
                                            Exit For
                                        End If
                                    End If
                                Next Cnt
                                If JctStatus = 0 Then   'this junction is killed by this leg.
                                    'Close the leg...
                                    'Filter the close by to remove redundant information...
                                    BuildClosedByTags(JctIndex, JctLegIndex, ClosedByTag, ChangeOccured)
                                    JctObj(JctIndex).JctClosedBy = ClosedByTag
                                    JctObj(JctIndex).ModelStatus = GetStatusFromClosedBy(ClosedByTag)
                                End If
                            End If
                        End If
                    End If
                Next
            Next JctLegIndex

            ' Legs are rebuilt again only for a solver run, so they reflect the closures just
            ' made.
            If ResetLegs And RunningSolver Then
                DetermineLegsNew(False, False)
            End If

            If GeneralDebugFlag = gendebugEnum.gendebugInterCancel Then WriteDebugLineToFile("Leaving SetModelStatus Error = " & Err.Description, 0, "", 1, 0, False)

        End If
    End Sub

    ''' <summary>
    ''' Recomputes the JctFluidSource flag for every junction. Types 2 and 4 count as sources unless
    ''' they have two or more pipes with BalanceEnergy on. Type 3 counts when its Position is 0, and
    ''' type 1 counts when its boundary flow is positive. All other types are false.
    ''' </summary>
    Sub SetUpFluidSource()
        'If the unit happens to be a boundary flow or likewise...
        'It is just too fedup to mess through it all at the right moment
        Dim TempIndex As Integer
        For TempIndex = 1 To MaxJctIndex
            'Take away the old one
            JctFluidSource(TempIndex) = False
            'Then reset it...
            With JctObj(TempIndex)
                Select Case .JctType
                    Case 2
                        If .NumberOfPipes >= 2 And .JTank.BalanceEnergy = True Then
                        Else
                            JctFluidSource(TempIndex) = True
                        End If
                    Case 4
                        If .NumberOfPipes >= 2 And .JPresKnown.BalanceEnergy = True Then
                        Else
                            JctFluidSource(TempIndex) = True
                        End If
                    Case 3
                        If .JFlowKnown.Position = 0 Then JctFluidSource(TempIndex) = True
                    Case 1
                        If .JBranch.BoundaryFlow > 0 Then JctFluidSource(TempIndex) = True
                End Select
            End With
        Next
    End Sub

    ''' <summary>
    ''' Returns the density to use for a pipe at a junction. Without heat transfer it is the pipe's
    ''' rho, and with a constant system density it is that density converted by Convert_To_lbm_ft3.
    ''' Otherwise it is computed from the junction's stagnation pressure and temperature through the
    ''' property package that matches the fluid type.
    ''' </summary>
    Friend Function GetRhoAtJct(ByRef JctIndex As Integer, ByRef PipeIndex As Integer) As Single
        Dim PipeEndpoint As Integer
        Dim FluidIndex As Integer
        Dim P As Single, T As Single
        Dim pres As Double
        Dim temperature As Double
        Dim retError As Integer
        Dim FluidType As Integer
        If Not IsHeatTransferModeled() Then
            'Because HT.GetFluidDensity can call SolveMod.GetRhoAtJct, and for non-thermal
            ' calcs it needs the non-thermal density, this prevents that infinite loop
            GetRhoAtJct = PipeObj(PipeIndex).rho
        ElseIf SystemData.ConstantDensity <> 0 Then
            'The system density can be provided as a constant rather than letting it ride
            GetRhoAtJct = SystemData.Density * Convert_To_lbm_ft3(SystemData.DensityUnits)
        Else
            PipeEndpoint = FindPipeEndpoint(PipeIndex, JctIndex)
            P = JctObj(JctIndex).OutputPressureStag
            T = JctObj(JctIndex).OutputTemperatureStag
            ' With no stagnation pressure or temperature yet, the pipe's current density is used
            ' instead.
            If P = 0 Or T = 0 Then
                GetRhoAtJct = PipeObj(PipeIndex).rho
            Else
                FluidIndex = JctObj(JctIndex).FluidIndex
                FluidType = SystemData.ProjectFluid(FluidIndex).FluidType
                ' Types 1 and 5 evaluate the fluid's density table at the adjusted temperature.
                ' Types 2 and 3 use Chempak, type 4 the steam routine, and types 6 and 7 RefProp
                ' with the fluid's composition. An unlisted type leaves the result at 0.
                Select Case FluidType
                    Case 1, 5
                        T = GetTemperatureForProperty(T, Temp_Prop(FluidIndex))
                        With SystemData.ProjectFluid(JctObj(JctIndex).FluidIndex)
                            GetRhoAtJct = .GetDensityValue(T, True) * Convert_To_lbm_ft3(.DensityUnits)
                        End With
                    Case 2, 3
                        ' Zero was excluded above, so this else branch is reached only for
                        ' negative values. It falls back to the pipe's rho if positive, else to
                        ' the fixed 62.3.
                        If P > 0 And T > 0 Then
                            pres = P
                            temperature = T
                            GetRhoAtJct = Chempak.AFTGetChempakPropertyPT(2, pres, temperature, 0, retError, 0, True, 1)
                        Else
                            If PipeObj(PipeIndex).rho > 0 Then
                                GetRhoAtJct = PipeObj(PipeIndex).rho
                            Else
                                GetRhoAtJct = 62.3
                            End If
                        End If
                    Case 4
                        If P > 0 And T > 0 Then
                            pres = P
                            temperature = T
                            GetRhoAtJct = SteamCalcProp(stmcalcPropEnum.stmcalcPressure, stmcalcPropEnum.stmcalcTemperature, stmcalcPropEnum.stmcalcDensity, pres, temperature, -1, True, FluidIndex)
                        Else
                            If PipeObj(PipeIndex).rho > 0 Then
                                GetRhoAtJct = PipeObj(PipeIndex).rho
                            Else
                                GetRhoAtJct = 62.3
                            End If
                        End If
                    Case 6, 7
                        If P > 0 And T > 0 Then
                            pres = P
                            temperature = T
                            GetRhoAtJct = RefProp.GetProperty_FromPT(RefProp.DynamicPropertyEnum.Density, pres, temperature, SystemData.ProjectFluid(FluidIndex).RefPropComposition, SystemData.ChempakPhase, False, False, "")
                        Else
                            If PipeObj(PipeIndex).rho > 0 Then
                                GetRhoAtJct = PipeObj(PipeIndex).rho
                            Else
                                GetRhoAtJct = 62.3
                            End If
                        End If
                End Select
            End If
        End If
    End Function

    Private Function GetMuAtJct(ByRef JctIndex As Integer, ByRef PipeIndex As Integer) As Single
    End Function

    ''' <summary>
    ''' Resets row Index of C_System to a pure fluid: every fraction 1..NumberOfPureFluids becomes
    ''' 0, then fluid nFluid becomes 1.
    ''' </summary>
    Private Sub SetPureConcentration(ByRef Index As Integer, ByRef nFluid As Integer)

        'Set all of them to zero
        Dim i1 As Integer
        For i1 = 1 To NumberOfPureFluids
            C_System(Index, i1) = 0
        Next
        C_System(Index, nFluid) = 1

    End Sub

    ''' <summary>
    ''' Converts fractions by dividing each by Mw_Prop (MixType 1) or multiplying by it (MixType 2),
    ''' then normalizes so they sum to 1. For example, 0.5 and 0.5 with Mw_Prop 2 and 4 under type 1
    ''' give 0.25 and 0.125, sum 0.375, so 0.667 and 0.333. Any other MixType only renormalizes
    ''' whatever NewFraction already holds.
    ''' </summary>
    Private Sub SwitchMixtureFraction(ByVal MixType As Integer, ByRef OldFraction() As Single, ByRef NewFraction() As Single)
        Dim nComponent As Integer
        Dim MaxComponent As Integer
        Dim MolSum As Single
        MolSum = 0
        MaxComponent = NumberOfPureFluids
        For nComponent = 1 To MaxComponent
            Select Case MixType
                Case 1
                    NewFraction(nComponent) = OldFraction(nComponent) / Mw_Prop(nComponent)
                Case 2
                    NewFraction(nComponent) = OldFraction(nComponent) * Mw_Prop(nComponent)
            End Select
            MolSum = MolSum + NewFraction(nComponent)
        Next
        'Finally if needed, sum to 1
        If MolSum > 0 Then
            For nComponent = 1 To NumberOfPureFluids
                NewFraction(nComponent) = NewFraction(nComponent) / MolSum
            Next
        End If
    End Sub

    ''' <summary>
    ''' Converts a junction's user loss-curve coefficients into internal units in
    ''' JctConstant(JctIndex, 0..4). Each flow coefficient is divided by the unit factor raised to
    ''' its term's power. For example, with factor 2, the squared-term coefficient 8 becomes 8 / 2^2
    ''' = 2. FlowType 3 copies coefficients unconverted, and loss types not listed leave JctConstant
    ''' unchanged.
    ''' </summary>
    Friend Sub SetupJctVarLoss(ByRef JctIndex As Integer, ByRef LossType As Integer, ByRef FlowType As Integer, ByRef FlowUnits As String, ByRef PressureType As Integer, ByRef PressureUnits As String, ByRef CurveFitConstants() As Single)
        Dim nxpnt As Integer
        Select Case LossType
            Case 2
                ' Loss type 2 has polynomial terms 0 to 2, plus a term whose coefficient is slot 3
                ' and whose exponent is slot 4.
                For nxpnt = 0 To 2
                    Select Case FlowType
                        Case 0
                            JctConstant(JctIndex, nxpnt) = CDbl(CurveFitConstants(nxpnt) / Units_Mod.Convert_To_CFS(FlowUnits) ^ nxpnt)
                        Case 1
                            JctConstant(JctIndex, nxpnt) = CDbl(CurveFitConstants(nxpnt) / Convert_To_lbm_s(FlowUnits, -1, JctIndex) ^ nxpnt)
                        Case 2
                            JctConstant(JctIndex, nxpnt) = CDbl(CurveFitConstants(nxpnt) / Convert_to_FPS(FlowUnits) ^ nxpnt)
                        Case 3
                            JctConstant(JctIndex, nxpnt) = CDbl(CurveFitConstants(nxpnt))
                    End Select
                Next
                ' Slot 4 is stored first because the slot 3 conversion below raises the flow
                ' factor to JctConstant(JctIndex, 4). Reversing the order would use a stale
                ' exponent.
                JctConstant(JctIndex, 4) = CurveFitConstants(4)

                Select Case FlowType
                    Case 0
                        JctConstant(JctIndex, 3) = CDbl(CurveFitConstants(3) / CDbl(Units_Mod.Convert_To_CFS(FlowUnits)) ^ JctConstant(JctIndex, 4))
                    Case 1
                        JctConstant(JctIndex, 3) = CDbl(CurveFitConstants(3) / CDbl(Convert_To_lbm_s(FlowUnits, -1, JctIndex)) ^ JctConstant(JctIndex, 4))
                    Case 2
                        JctConstant(JctIndex, 3) = CDbl(CurveFitConstants(3) / CDbl(Convert_to_FPS(FlowUnits)) ^ JctConstant(JctIndex, 4))
                    Case 3
                        JctConstant(JctIndex, 3) = CDbl(CurveFitConstants(3))
                End Select
            ' Loss types 3, 5 and 8 use a five-term polynomial. For PressureType 0 each
            ' coefficient is scaled from head to pressure via HToP on the junction's first pipe
            ' and Convert_To_Feet. For PressureType 1 it goes through ConvertPressure, and any
            ' other PressureType leaves the constants untouched.
            Case 3, 5, 8
                Select Case PressureType
                    Case 0  'Ft H2O
                        For nxpnt = 0 To 4
                            Select Case FlowType
                                Case 0
                                    JctConstant(JctIndex, nxpnt) = CDbl(HToP(GlobalDeclarations.JctObj(JctIndex).PipeIndex(1), 32.17404, True, False) * Units_Mod.Convert_To_Feet(PressureUnits) * CurveFitConstants(nxpnt) / Units_Mod.Convert_To_CFS(FlowUnits) ^ nxpnt)
                                Case 1
                                    JctConstant(JctIndex, nxpnt) = CDbl(HToP(GlobalDeclarations.JctObj(JctIndex).PipeIndex(1), 32.17404, False, True) * Units_Mod.Convert_To_Feet(PressureUnits) * CurveFitConstants(nxpnt) / Convert_To_lbm_s(FlowUnits, -1, -1) ^ nxpnt)
                                    ' For loss type 3 with mass flow, term n is also divided by
                                    ' RefDensityRatio^n at the junction's rho.
                                    If LossType = 3 Then JctConstant(JctIndex, nxpnt) = JctConstant(JctIndex, nxpnt) / (GlobalDeclarations.JctObj(JctIndex).RefDensityRatio(GlobalDeclarations.JctObj(JctIndex).rho) ^ nxpnt)
                                Case 2
                                    JctConstant(JctIndex, nxpnt) = CDbl(HToP(GlobalDeclarations.JctObj(JctIndex).PipeIndex(1), 32.17404, True, False) * Units_Mod.Convert_To_Feet(PressureUnits) * CurveFitConstants(nxpnt) / Convert_to_FPS(FlowUnits) ^ nxpnt)
                                Case 3
                                    JctConstant(JctIndex, nxpnt) = CDbl(HToP(GlobalDeclarations.JctObj(JctIndex).PipeIndex(1), 32.17404, False, True) * Units_Mod.Convert_To_Feet(PressureUnits) * CurveFitConstants(nxpnt))
                            End Select
                        Next
                    Case 1
                        For nxpnt = 0 To 4
                            Select Case FlowType
                                Case 0
                                    JctConstant(JctIndex, nxpnt) = CDbl(ConvertPressure(CurveFitConstants(nxpnt), PressureUnits, "", -1) / Units_Mod.Convert_To_CFS(FlowUnits) ^ nxpnt)
                                Case 1
                                    JctConstant(JctIndex, nxpnt) = CDbl(ConvertPressure(CurveFitConstants(nxpnt), PressureUnits, "", -1) / Convert_To_lbm_s(FlowUnits, -1, -1) ^ nxpnt)
                                    If LossType = 3 Then JctConstant(JctIndex, nxpnt) = JctConstant(JctIndex, nxpnt) / (GlobalDeclarations.JctObj(JctIndex).RefDensityRatio(GlobalDeclarations.JctObj(JctIndex).rho) ^ nxpnt)
                                Case 2
                                    JctConstant(JctIndex, nxpnt) = CDbl(ConvertPressure(CurveFitConstants(nxpnt), PressureUnits, "", -1) / Convert_to_FPS(FlowUnits) ^ nxpnt)
                                Case 3
                                    JctConstant(JctIndex, nxpnt) = CDbl(ConvertPressure(CurveFitConstants(nxpnt), PressureUnits, "", -1))
                            End Select
                            ' For PressureType 1 and loss type 3, every coefficient is then
                            ' multiplied by RefDensityRatio, after any mass-flow division made
                            ' above.
                            If LossType = 3 Then JctConstant(JctIndex, nxpnt) = JctConstant(JctIndex, nxpnt) * GlobalDeclarations.JctObj(JctIndex).RefDensityRatio(GlobalDeclarations.JctObj(JctIndex).rho)
                        Next
                End Select
        End Select
    End Sub

End Module

' Groups pipes flagged as junction connectors into linked sets that share junctions, classifies
' each set by how its junctions attach and what equipment they hold, and sets how many unknowns
' each set needs. During the transient run, UpdateConnectors solves each set's connector pressures
' and mass flows by Newton iteration. Each iteration calls CalcFlowErrorsForGuess, which writes a
' trial state into the pipes, runs the set's junction boundaries and returns flow residuals.
' SolveAugmentedMatrix then solves the linear step. The shared state is PipeObj, JctObj,
' ConnectorLinks and TransientSolverError, and the solve relies on the LinkType, ConnectorCount,
' NumberOfVariables and InternalBranchJcts values produced by the classification pass.
Option Explicit On

Imports System.Runtime.InteropServices.Marshal
Imports CodeBase.SmallUtility
Imports DevExpress.XtraSpreadsheet.Utils
Imports NationalInstruments


Partial Module SolverTransient_Mod
#Region "Connectors"
#Region "Build model objects"
    ''' <summary>
    ''' Makes one pass over pipes in ascending index order, so every lower-indexed connector already
    ''' has a group when a pipe is visited. A connector joins the group of a lower-indexed connector
    ''' found at one of its junctions, or else starts a new group. GroupNumber is 1-based and always
    ''' equals list position + 1, which the "- 1" lookups below depend on. A second pass then
    ''' classifies each group.
    ''' </summary>
    Private Function IdentifyConnectorLinks() As List(Of ConnectorLink)
        Dim LinkList As New List(Of ConnectorLink)
        For PipeIndex As Integer = 1 To MaxPipeIndex
            If PipeObj(PipeIndex).isJctConnector Then
                Dim AddedToListAlready As Boolean = False
                Dim PipeWithIndexLessThanPipe As Integer = 0
                ' Looks at the pipes on the upstream junction. For example, if pipes 3 and 7 are
                ' both connectors on one junction, visiting pipe 7 finds pipe 3 and reuses its
                ' group.
                For JctPipeNext As Integer = 1 To JctObj(PipeObj(PipeIndex).UpstreamJctIndex).NumberOfPipes
                    Dim PipeNextIndex As Integer = JctObj(PipeObj(PipeIndex).UpstreamJctIndex).PipeIndex(JctPipeNext)
                    If PipeNextIndex < PipeIndex Then
                        If PipeObj(PipeNextIndex).isJctConnector Then
                            PipeWithIndexLessThanPipe = PipeNextIndex
                            AddedToListAlready = True
                            Exit For
                        End If
                    End If
                Next
                If AddedToListAlready = False Then
                    ' The downstream junction is searched only when the upstream one gave no lower
                    ' connector; any other group met at either end is merged in afterwards.
                    For JctPipeNext As Integer = 1 To JctObj(PipeObj(PipeIndex).DownstreamJctIndex).NumberOfPipes
                        Dim PipeNextIndex As Integer = JctObj(PipeObj(PipeIndex).DownstreamJctIndex).PipeIndex(JctPipeNext)
                        If PipeNextIndex < PipeIndex Then
                            If PipeObj(PipeNextIndex).isJctConnector Then
                                PipeWithIndexLessThanPipe = PipeNextIndex
                                Exit For
                            End If
                        End If
                    Next
                End If
                ' Zero works as a "none found" marker because pipe indices start at 1.
                If PipeWithIndexLessThanPipe <> 0 Then
                    PipeObj(PipeIndex).JctConnectorLinkGroup = PipeObj(PipeWithIndexLessThanPipe).JctConnectorLinkGroup
                    LinkList(PipeObj(PipeWithIndexLessThanPipe).JctConnectorLinkGroup - 1).PipeIndicies.Add(PipeIndex)
                    ' Junctions are added only when absent, so JctIndicies lists each junction
                    ' once. PipeIndicies needs no such check because each pipe is visited once.
                    If LinkList(PipeObj(PipeWithIndexLessThanPipe).JctConnectorLinkGroup - 1).JctIndicies.Contains(PipeObj(PipeIndex).UpstreamJctIndex) = False Then
                        LinkList(PipeObj(PipeWithIndexLessThanPipe).JctConnectorLinkGroup - 1).JctIndicies.Add(PipeObj(PipeIndex).UpstreamJctIndex)
                    End If
                    If LinkList(PipeObj(PipeWithIndexLessThanPipe).JctConnectorLinkGroup - 1).JctIndicies.Contains(PipeObj(PipeIndex).DownstreamJctIndex) = False Then
                        LinkList(PipeObj(PipeWithIndexLessThanPipe).JctConnectorLinkGroup - 1).JctIndicies.Add(PipeObj(PipeIndex).DownstreamJctIndex)
                    End If
                    ' Both ends are scanned again because the new pipe can bridge two groups that
                    ' were built separately. Example: connectors 2 (J1–J2) and 4 (J3–J4) form
                    ' groups 1 and 2. Pipe 6 (J2–J3) joins group 1 through pipe 2, and this scan
                    ' then finds pipe 4 in group 2 and merges it. The group number is re-read on
                    ' each check because merging renumbers groups.
                    For Each EndJct As Integer In {PipeObj(PipeIndex).UpstreamJctIndex, PipeObj(PipeIndex).DownstreamJctIndex}
                        For JctPipeNext As Integer = 1 To JctObj(EndJct).NumberOfPipes
                            Dim PipeNextIndex As Integer = JctObj(EndJct).PipeIndex(JctPipeNext)
                            If PipeNextIndex < PipeIndex AndAlso PipeObj(PipeNextIndex).isJctConnector AndAlso PipeObj(PipeNextIndex).JctConnectorLinkGroup <> PipeObj(PipeIndex).JctConnectorLinkGroup Then
                                MergeConnectorLinks(LinkList, PipeObj(PipeIndex).JctConnectorLinkGroup, PipeObj(PipeNextIndex).JctConnectorLinkGroup)
                            End If
                        Next
                    Next
                Else
                    ' A new group starts with both end junctions. The empty lists are created here
                    ' because classification and merging add to them later.
                    Dim NewLink As New ConnectorLink
                    NewLink.GroupNumber = LinkList.Count + 1
                    NewLink.PipeIndicies = New List(Of Integer) From {PipeIndex}
                    NewLink.JctIndicies = New List(Of Integer) From {PipeObj(PipeIndex).UpstreamJctIndex, PipeObj(PipeIndex).DownstreamJctIndex}
                    NewLink.InternalBranchJcts = New List(Of Integer)
                    NewLink.ProblemMessages = New List(Of String)
                    PipeObj(PipeIndex).JctConnectorLinkGroup = NewLink.GroupNumber
                    LinkList.Add(NewLink)
                End If
            Else
                ' Clears any earlier group number so non-connector pipes never look grouped.
                PipeObj(PipeIndex).JctConnectorLinkGroup = 0
            End If
        Next
        'Classify link
        For LinkIndex As Integer = 0 To LinkList.Count - 1
            ' Per-group counters for junction roles. Only the branch counters and
            ' ExteriorJctsWithEquation decide the topology; the two "Other" counters only force
            ' Forbidden.
            Dim UpstreamInteriorBranchJcts As Integer = 0
            Dim DownstreamInteriorBranchJcts As Integer = 0
            Dim InteriorOtherJcts As Integer = 0
            Dim BondaryOtherJcts As Integer = 0
            Dim ExteriorOtherJcts As Integer = 0
            Dim ExteriorJctsWithEquation As Integer = 0
            LinkList(LinkIndex).ConnectorCount = LinkList(LinkIndex).PipeIndicies.Count
            LinkList(LinkIndex).JunctionCount = LinkList(LinkIndex).JctIndicies.Count
            For JctIndex As Integer = 0 To LinkList(LinkIndex).JctIndicies.Count - 1
                Dim JI As Integer = LinkList(LinkIndex).JctIndicies(JctIndex)
                Dim NumAttachedJcts As Integer = 0
                Dim NumAttachedJctConnect As Integer = 0
                ' Splits the junction's pipes into connectors and ordinary pipes; NumAttachedJcts
                ' counts the ordinary pipes.
                For CP As Integer = 1 To JctObj(JI).NumberOfPipes
                    If PipeObj(JctObj(JI).PipeIndex(CP)).isJctConnector Then
                        NumAttachedJctConnect += 1
                    Else
                        NumAttachedJcts += 1
                    End If
                Next
                'Classify junction
                If NumAttachedJcts = 0 AndAlso NumAttachedJctConnect = 2 Then
                    ' A junction that joins exactly two connectors and nothing else is a link in a
                    ' connector chain. It only affects the type when branch junctions also exist,
                    ' where it makes the group Complex.
                    ExteriorJctsWithEquation += 1
                ElseIf (NumAttachedJctConnect > 2 AndAlso NumAttachedJcts = 0) Then
                    ' More than two connectors meet here with no ordinary pipe. The junction is
                    ' recorded as internal, and its first entry is used later as the reference
                    ' junction for BranchAllConnectors mass balance.
                    UpstreamInteriorBranchJcts += 1
                    LinkList(LinkIndex).InternalBranchJcts.Add(JI)
                ElseIf (NumAttachedJctConnect >= 2 AndAlso NumAttachedJcts > 0) Then
                    ' Two or more connectors plus at least one ordinary pipe. The exact case of
                    ' two connectors with no ordinary pipe was already taken by the first test, so
                    ' branch order matters.
                    DownstreamInteriorBranchJcts += 1
                    LinkList(LinkIndex).InternalBranchJcts.Add(JI)
                ElseIf NumAttachedJctConnect = 1 Then
                    ' A junction with one connector is where the group meets the rest of the
                    ' network.
                    ExteriorOtherJcts += 1
                End If
                'Check invalid junctions
                If NumAttachedJctConnect >= 2 Then
                    ' Junctions touching two or more connectors are inside the group. These
                    ' equipment types there make the group Forbidden.
                    Select Case JctObj(JI).JctType
                        Case ENumJuncTypes.Tank
                            If JctObj(JI).JTank.TankType = ENumTankTypes.Infinite Then
                                InteriorOtherJcts += 1
                                LinkList(LinkIndex).ProblemMessages.Add($"{JctObj(JI).NumberAndName(True, 1, False)} is an infinite tank located at an interior node.")
                            End If
                        Case ENumJuncTypes.AssignedPressure
                            InteriorOtherJcts += 1
                            LinkList(LinkIndex).ProblemMessages.Add($"{JctObj(JI).NumberAndName(True, 1, False)} is an assigned pressure located at an interior node.")
                        Case ENumJuncTypes.TeeWye
                            InteriorOtherJcts += 1
                            LinkList(LinkIndex).ProblemMessages.Add($"{JctObj(JI).NumberAndName(True, 1, False)} is a tee/wye located at an interior node.")
                        Case ENumJuncTypes.Spray
                            InteriorOtherJcts += 1
                            LinkList(LinkIndex).ProblemMessages.Add($"{JctObj(JI).NumberAndName(True, 1, False)} is a spray located at an interior node.")
                        Case ENumJuncTypes.Branch
                            If CBool(JctObj(JI).JBranch.BoundaryFlowSolver <> 0.0) Or JctObj(JI).JBranch.TransientExists Then
                                InteriorOtherJcts += 1
                                LinkList(LinkIndex).ProblemMessages.Add($"{JctObj(JI).NumberAndName(True, 1, False)} is a branch with boundary flow located at an interior node.")
                            End If
                    End Select
                End If
                'Check if the rest of the equipment is allowed
                Select Case JctObj(JI).JctType
                    ' Every junction in the group is checked here, including the ends, so this
                    ' equipment forbids the group wherever it sits. A tee/wye inside the group can
                    ' collect a message from both checks.
                    Case ENumJuncTypes.Tank
                        If JctObj(JI).JTank.TankType <> ENumTankTypes.Infinite Then
                            BondaryOtherJcts += 1
                            LinkList(LinkIndex).ProblemMessages.Add($"{JctObj(JI).NumberAndName(True, 1, False)} is a finite tank.")
                        End If
                    Case ENumJuncTypes.CheckValve
                        ' Only the swing-check and translating-disk inertia models are counted;
                        ' other check valve models pass.
                        If JctObj(JI).JCheckValve.ValveInertiaModel = CheckValve.checkvalveInertiaType.SwingCheck OrElse JctObj(JI).JCheckValve.ValveInertiaModel = CheckValve.checkvalveInertiaType.TranslatingDisk Then
                            BondaryOtherJcts += 1
                            LinkList(LinkIndex).ProblemMessages.Add($"{JctObj(JI).NumberAndName(True, 1, False)} is an inertial check valve.")
                        End If
                    Case ENumJuncTypes.GasAccumulator
                        BondaryOtherJcts += 1
                        LinkList(LinkIndex).ProblemMessages.Add($"{JctObj(JI).NumberAndName(True, 1, False)} is a gas accumulator.")
                    Case ENumJuncTypes.SurgeTank
                        BondaryOtherJcts += 1
                        LinkList(LinkIndex).ProblemMessages.Add($"{JctObj(JI).NumberAndName(True, 1, False)} is a surge tank.")
                    Case ENumJuncTypes.AirVacValve
                        BondaryOtherJcts += 1
                        LinkList(LinkIndex).ProblemMessages.Add($"{JctObj(JI).NumberAndName(True, 1, False)} is an air valve.")
                    Case ENumJuncTypes.LiquidAccumulator
                        BondaryOtherJcts += 1
                        LinkList(LinkIndex).ProblemMessages.Add($"{JctObj(JI).NumberAndName(True, 1, False)} is a liquid accumulator.")
                    Case ENumJuncTypes.Weir
                        BondaryOtherJcts += 1
                        LinkList(LinkIndex).ProblemMessages.Add($"{JctObj(JI).NumberAndName(True, 1, False)} is a weir.")
                    Case ENumJuncTypes.Turbine
                        BondaryOtherJcts += 1
                        LinkList(LinkIndex).ProblemMessages.Add($"{JctObj(JI).NumberAndName(True, 1, False)} is a turbine.")
                    Case ENumJuncTypes.VolumeBalance
                        BondaryOtherJcts += 1
                        LinkList(LinkIndex).ProblemMessages.Add($"{JctObj(JI).NumberAndName(True, 1, False)} is a volume balance.")
                    Case ENumJuncTypes.ReliefValve
                        ' Exit-type relief valves are allowed; every other relief valve type is
                        ' counted.
                        If JctObj(JI).JReliefValve.ValveType <> JctValveReliefCommon.ReliefValveTypes.Exit Then
                            BondaryOtherJcts += 1
                            LinkList(LinkIndex).ProblemMessages.Add($"{JctObj(JI).NumberAndName(True, 1, False)} is a non-exit relief valve.")
                        End If
                    Case ENumJuncTypes.Branch, ENumJuncTypes.TeeWye
                        ' Branches and tees pass only when all loss coefficients are zero.
                        If JctObj(JI).AllZeroLossCoefficients(True) = False Then
                            BondaryOtherJcts += 1
                            LinkList(LinkIndex).ProblemMessages.Add($"{JctObj(JI).NumberAndName(True, 1, False)} is a branch, tee, or tank with losses.")
                        End If
                    Case ENumJuncTypes.Pump
                        ' QCurve, KinDeg and Constrained pump models pass and FourQuad is counted.
                        ' Any other model falls through with no message.
                        If JctObj(JI).JPump.TransientModel = Pump.ptModels.QCurve OrElse JctObj(JI).JPump.TransientModel = Pump.ptModels.KinDeg OrElse JctObj(JI).JPump.TransientModel = Pump.ptModels.Constrained Then
                            'Allowed
                        ElseIf JctObj(JI).JPump.TransientModel = Pump.ptModels.FourQuad Then
                            BondaryOtherJcts += 1
                            LinkList(LinkIndex).ProblemMessages.Add($"{JctObj(JI).NumberAndName(True, 1, False)} is a pump with a four quadrant model.")
                        End If
                    Case Else
                        'Allowed
                End Select
            Next
            'Classify link
            If UpstreamInteriorBranchJcts = 0 AndAlso DownstreamInteriorBranchJcts = 0 Then
                ' Series: no junction where connectors branch.
                LinkList(LinkIndex).LinkType = ConnectorLink.ConnectorLinkTypes.Series
            ElseIf (UpstreamInteriorBranchJcts > 0 OrElse DownstreamInteriorBranchJcts > 0) AndAlso ExteriorJctsWithEquation > 0 Then
                ' Complex: branch junctions mixed with chain junctions.
                LinkList(LinkIndex).LinkType = ConnectorLink.ConnectorLinkTypes.Complex
            ElseIf UpstreamInteriorBranchJcts > 0 AndAlso DownstreamInteriorBranchJcts = 0 AndAlso ExteriorJctsWithEquation = 0 Then
                ' BranchAllConnectors: connectors branch only at junctions with no ordinary pipes.
                LinkList(LinkIndex).LinkType = ConnectorLink.ConnectorLinkTypes.BranchAllConnectors
            ElseIf DownstreamInteriorBranchJcts > 0 AndAlso UpstreamInteriorBranchJcts = 0 AndAlso ExteriorJctsWithEquation = 0 Then
                ' BranchMixed: connectors branch only at junctions that also carry ordinary pipes.
                LinkList(LinkIndex).LinkType = ConnectorLink.ConnectorLinkTypes.BranchMixed
            Else
                ' Unknown is reached when both kinds of branch junction exist and there is no
                ' chain junction.
                LinkList(LinkIndex).LinkType = ConnectorLink.ConnectorLinkTypes.Unknown
            End If
            'Reset link type if invalid
            If InteriorOtherJcts > 0 OrElse BondaryOtherJcts > 0 Then
                ' Forbidden equipment overrides whatever type the topology gave.
                LinkList(LinkIndex).LinkType = ConnectorLink.ConnectorLinkTypes.Forbidden
            End If
            'Report Error
            Dim PipeTags As New List(Of String)
            For Each PIP As Integer In LinkList(LinkIndex).PipeIndicies
                ' Messages use the user-facing pipe numbers rather than array indices.
                PipeTags.Add("P" & PipeObj(PIP).Number.ToString)
            Next
            ' Forbidden groups are excluded because they already carry their specific equipment
            ' messages.
            If LinkList(LinkIndex).LinkType <> ConnectorLink.ConnectorLinkTypes.Series AndAlso LinkList(LinkIndex).LinkType <> ConnectorLink.ConnectorLinkTypes.Forbidden Then
                LinkList(LinkIndex).ProblemMessages.Add("Zero-Length Connector Group (" & String.Join(", ", PipeTags) & ") is in an arrangement other than a series of pipes.")
            End If
            ' This is added for any type, so a three-connector series chain is reported too.
            If LinkList(LinkIndex).ConnectorCount > 2 Then
                LinkList(LinkIndex).ProblemMessages.Add("Zero-Length Connector Group (" & String.Join(", ", PipeTags) & ") contains more than 2 connectors.")
            End If
            ' Unknowns are connector pressures followed by flows. Series has N pressures and one
            ' shared flow (2 connectors give 3). BranchAllConnectors has N pressures and N−1
            ' flows, with the last flow derived from mass balance (3 give 5). BranchMixed has N
            ' pressures and N flows (3 give 6). Other types get 0.
            Select Case LinkList(LinkIndex).LinkType
                Case ConnectorLink.ConnectorLinkTypes.Series
                    LinkList(LinkIndex).NumberOfVariables = LinkList(LinkIndex).ConnectorCount + 1
                Case ConnectorLink.ConnectorLinkTypes.BranchAllConnectors
                    LinkList(LinkIndex).NumberOfVariables = 2 * LinkList(LinkIndex).ConnectorCount - 1
                Case ConnectorLink.ConnectorLinkTypes.BranchMixed
                    LinkList(LinkIndex).NumberOfVariables = 2 * LinkList(LinkIndex).ConnectorCount
                Case Else
                    LinkList(LinkIndex).NumberOfVariables = 0
            End Select
        Next
        Return LinkList
    End Function
    ''' <summary>
    ''' Folds the higher-numbered group into the lower-numbered one and removes it. It then
    ''' renumbers all groups and rewrites every member pipe's group so GroupNumber = position + 1
    ''' still holds. Example: merging 2 and 4 out of 5 moves group 4's pipes into group 2, and old
    ''' group 5 becomes 4. Only pipes and junctions are copied, because messages and internal branch
    ''' junctions are filled in later during classification.
    ''' </summary>
    Private Sub MergeConnectorLinks(LinkList As List(Of ConnectorLink), GroupA As Integer, GroupB As Integer)
        Dim Keep As ConnectorLink = LinkList(Math.Min(GroupA, GroupB) - 1)
        Dim DropIndex As Integer = Math.Max(GroupA, GroupB) - 1
        For Each P As Integer In LinkList(DropIndex).PipeIndicies
            Keep.PipeIndicies.Add(P)
        Next
        For Each J As Integer In LinkList(DropIndex).JctIndicies
            If Keep.JctIndicies.Contains(J) = False Then Keep.JctIndicies.Add(J)
        Next
        LinkList.RemoveAt(DropIndex)
        For LinkIndex As Integer = 0 To LinkList.Count - 1
            LinkList(LinkIndex).GroupNumber = LinkIndex + 1
            For Each P As Integer In LinkList(LinkIndex).PipeIndicies
                PipeObj(P).JctConnectorLinkGroup = LinkIndex + 1
            Next
        Next
    End Sub
    ''' <summary>
    ''' Returns True only when every group is Series with at most two connectors; an empty list
    ''' returns True. With AllowAllLinks False, the loop decides the result, and the first failing
    ''' group returns False at once.
    ''' </summary>
    Private Function CheckAllowedConnectorLinks(Links As List(Of ConnectorLink)) As Boolean
        Dim AllowAllLinks As Boolean = False
        If Not AllowAllLinks Then
            'If not allowed, check that all links are a series link and contain 2 connectors or less
            For Each LinkObj As ConnectorLink In Links
                If LinkObj.LinkType <> ConnectorLink.ConnectorLinkTypes.Series Then
                    'This option is not allowed if there are branch links
                    Return False
                End If
                If LinkObj.ConnectorCount > 2 Then
                    'This option is not allowed if there are series links with more than two connectors
                    Return False
                End If
            Next
        End If
        Return True
    End Function

#End Region
#Region "Main Calculations"
    ''' <summary>
    ''' For each group, runs Newton iteration on the unknowns with a forward-difference Jacobian, a
    ''' relaxed and clamped update, and up to three passes with looser tolerance. It then writes the
    ''' pressures and flows back to the connector pipes. If a group fails, it sets
    ''' TransientSolverError, records the group's first pipe, and skips the remaining groups.
    ''' </summary>
    Private Sub UpdateConnectors(CurrentTime As Single, CurrentStep As Long)

        Dim FD As Double
        Dim PipeIndex As Integer

        Try
            ' Each unknown is perturbed by this fixed step in turn, so one Jacobian costs
            ' NumberOfVariables extra residual evaluations.
            FD = 0.01
            For LinkIndex As Integer = 0 To ConnectorLinks.Count - 1
                ' The guess holds pressures at 0..N−1 and flows after them. The matrix is n ×
                ' (n+1), with the last column holding the right-hand side and then the solution.
                Dim InitialGuess(ConnectorLinks(LinkIndex).NumberOfVariables - 1) As Double
                Dim AugmentedMatrix(ConnectorLinks(LinkIndex).NumberOfVariables - 1, ConnectorLinks(LinkIndex).NumberOfVariables) As Double
                Dim FlowerrorArray() As Double
                Dim DABArray() As Double
                ' Starts from the pressures stored in the previous step.
                For ConnectIndex As Integer = 0 To ConnectorLinks(LinkIndex).ConnectorCount - 1
                    PipeIndex = ConnectorLinks(LinkIndex).PipeIndicies(ConnectIndex)
                    InitialGuess(ConnectIndex) = PipeObj(PipeIndex).ConnectorPressure
                Next
                ' The flow slots are filled from the first connectors' stored flows. A Series
                ' group with 2 connectors runs this loop once (3 − 2 − 1 = 0), taking only the
                ' first connector's flow.
                For ConnectIndex As Integer = 0 To ConnectorLinks(LinkIndex).NumberOfVariables - ConnectorLinks(LinkIndex).ConnectorCount - 1
                    PipeIndex = ConnectorLinks(LinkIndex).PipeIndicies(ConnectIndex)
                    InitialGuess(ConnectorLinks(LinkIndex).ConnectorCount + ConnectIndex) = PipeObj(PipeIndex).ConnectorMassFlow
                Next
                ' TOL is an absolute bound on the largest residual, ITLIM1 caps iterations per
                ' pass, and MITLIM and GPHM give passes with TOL 0.001, 0.01 and 0.1. DABQLMT
                ' bounds each change step.
                Dim TOL As Double = 0.001
                Dim ITRCNT As Integer = 0
                Dim ITLIM1 As Integer = 5000
                Dim SUCCESS As Boolean = False
                Dim MATITER As Integer = 0
                Dim MITLIM As Integer = 2
                Dim GPHM As Double = 10
                Dim DABFLAG As Boolean = True
                Dim DABQLMT As Double = 25
                Dim RELAX As Double
                Do
                    ' Each pass restarts the count and relaxation but keeps the current guess.
                    ITRCNT = 0
                    RELAX = 1.0
                    Do
                        ITRCNT = ITRCNT + 1
                        ' Relaxation is 1.0 up to iteration 499 and 1.5 at iteration 500. After
                        ' that it is multiplied by 0.9 every 500 iterations (1.35 at 1000, about
                        ' 0.58 at 5000), and by 0.5 beyond 10000.
                        If ITRCNT = 500 Then
                            RELAX = 1.5
                        ElseIf ITRCNT > 10000 Then
                            If ITRCNT Mod 500 = 0 Then RELAX = 0.5 * RELAX
                        ElseIf ITRCNT > 500 Then
                            If ITRCNT Mod 500 = 0 Then RELAX = 0.9 * RELAX
                        End If
                        ' Returns Nothing after a boundary error, so the error flag is checked
                        ' before the array is used.
                        FlowerrorArray = CalcFlowErrorsForGuess(InitialGuess, ConnectorLinks(LinkIndex), CurrentTime, CurrentStep)
                        If TransientSolverError Then Exit Sub
                        'find ERRMAX
                        Dim ERRMAX As Double = 0.0
                        For Each ERRLOOP As Double In FlowerrorArray
                            If Math.Abs(ERRLOOP) > ERRMAX Then
                                ERRMAX = Math.Abs(ERRLOOP)
                            End If
                        Next
                        ' Convergence means every residual is below TOL in absolute value.
                        If ERRMAX < TOL Then
                            SUCCESS = True
                            Exit Do
                        ElseIf ITRCNT > ITLIM1 Then
                            SUCCESS = False
                            Exit Do
                        Else
                            ' For each column, the code perturbs one unknown, re-evaluates,
                            ' restores it and stores (F(x+FD) − F(x)) / FD. An error here leaves
                            ' the inner loop, and the outer loop then exits on the flag.
                            For DABCOL = 0 To InitialGuess.Length - 1
                                InitialGuess(DABCOL) = InitialGuess(DABCOL) + FD
                                DABArray = CalcFlowErrorsForGuess(InitialGuess, ConnectorLinks(LinkIndex), CurrentTime, CurrentStep)
                                If TransientSolverError Then Exit Do
                                InitialGuess(DABCOL) = InitialGuess(DABCOL) - FD
                                For DABROW = 0 To InitialGuess.Length - 1
                                    AugmentedMatrix(DABROW, DABCOL) = (DABArray(DABROW) - FlowerrorArray(DABROW)) / FD
                                Next
                            Next
                        End If
                        'negative to right side of equation
                        For i As Integer = 0 To FlowerrorArray.Length - 1
                            ' Sets up J·dx = −F for the Newton step.
                            FlowerrorArray(i) = -FlowerrorArray(i)
                        Next
                        'new column
                        For ROWCT = 0 To InitialGuess.Length - 1
                            AugmentedMatrix(ROWCT, ConnectorLinks(LinkIndex).NumberOfVariables) = FlowerrorArray(ROWCT)
                        Next
                        Try
                            ' A singular matrix ends the pass as a failure, which triggers a
                            ' looser-tolerance retry from the current guess.
                            If Not SolveAugmentedMatrix(AugmentedMatrix) Then Exit Do
                        Catch ex As Exception
                            Stop
                            Throw ex
                        End Try
                        For ROWCT = 0 To ConnectorLinks(LinkIndex).NumberOfVariables - 1
                            ' Column n now holds dx. The step is scaled by RELAX and clamped to
                            ' ±25. For example, dx = 40 at RELAX 1 becomes 25, and dx = −10 at
                            ' RELAX 1.5 becomes −15.
                            Dim DX As Double = RELAX * AugmentedMatrix(ROWCT, ConnectorLinks(LinkIndex).NumberOfVariables)
                            'Limit each change step to DABQLMT
                            If DABFLAG = True Then
                                If Math.Abs(DX) > DABQLMT Then
                                    DX = DABQLMT * Math.Sign(DX)
                                End If
                            End If
                            InitialGuess(ROWCT) = InitialGuess(ROWCT) + DX
                            If Double.IsNaN(InitialGuess(ROWCT)) Or Double.IsInfinity(InitialGuess(ROWCT)) Then Stop
                        Next
                    Loop

                    If TransientSolverError Then Exit Do
                    If SUCCESS Then Exit Do
                    MATITER = MATITER + 1
                    If MATITER > MITLIM Then
                        Exit Do
                    Else
                        TOL = TOL * GPHM
                    End If
                Loop

                ' The final guess is written back even when the solve failed. The mapping must
                ' match CalcFlowErrorsForGuess.
                Dim MassFlowSum As Double = 0.0
                For ConnectIndex As Integer = 0 To ConnectorLinks(LinkIndex).ConnectorCount - 1
                    PipeIndex = ConnectorLinks(LinkIndex).PipeIndicies(ConnectIndex)
                    PipeObj(PipeIndex).ConnectorPressure = InitialGuess(ConnectIndex)
                    Select Case ConnectorLinks(LinkIndex).LinkType
                        Case ConnectorLink.ConnectorLinkTypes.Series
                            ' Series: every connector gets the one shared flow.
                            PipeObj(PipeIndex).ConnectorMassFlow = InitialGuess(ConnectorLinks(LinkIndex).ConnectorCount)
                        Case ConnectorLink.ConnectorLinkTypes.BranchMixed
                            PipeObj(PipeIndex).ConnectorMassFlow = InitialGuess(ConnectorLinks(LinkIndex).ConnectorCount + ConnectIndex)
                        Case ConnectorLink.ConnectorLinkTypes.BranchAllConnectors
                            Dim pipenum As Integer = ConnectorLinks(LinkIndex).PipeIndicies(ConnectIndex)
                            ' The flow sign is taken relative to the first internal branch
                            ' junction.
                            Dim FromJct As Integer = ConnectorLinks(LinkIndex).InternalBranchJcts(0)
                            Dim FromConnectIsUpstream As Boolean
                            FromConnectIsUpstream = GetPipeSectionAtEnd(FromJct, pipenum, -1) > 0
                            If ConnectIndex < ConnectorLinks(LinkIndex).ConnectorCount - 1 Then
                                ' The first N−1 flows come from the guess and are summed with a
                                ' sign set by GetPipeSectionAtEnd. The last connector gets the
                                ' balance. Example: flows 4 and 6 both counted positive give a sum
                                ' of 10, so a positive-flagged last connector gets −10.
                                PipeObj(PipeIndex).ConnectorMassFlow = InitialGuess(ConnectIndex + ConnectorLinks(LinkIndex).ConnectorCount)
                                If FromConnectIsUpstream Then
                                    MassFlowSum += PipeObj(PipeIndex).ConnectorMassFlow
                                Else
                                    MassFlowSum -= PipeObj(PipeIndex).ConnectorMassFlow
                                End If
                            Else
                                If FromConnectIsUpstream Then
                                    PipeObj(PipeIndex).ConnectorMassFlow = -MassFlowSum
                                Else
                                    PipeObj(PipeIndex).ConnectorMassFlow = MassFlowSum
                                End If
                            End If
                        Case Else
                            'should never happen
                    End Select
                Next
                If SUCCESS = False Then
                    Stop 'Do not normally end up in here
                    ' The first pipe of the group identifies the failure, and processing stops
                    ' before later groups.
                    TransientSolverError = SolverErrorEnum.TRANSIENT_JUNCTION_CONNECTOR_ERROR
                    TransientSolverErrorObjID = ConnectorLinks(LinkIndex).PipeIndicies(0)
                    Exit Sub
                End If
            Next
        Catch caughtEx As Exception
            ' Any exception in the group loop is turned into the connector error code instead of
            ' propagating.
            Stop
            'continue execution to termination
            TransientSolverError = SolverErrorEnum.TRANSIENT_JUNCTION_CONNECTOR_ERROR
        End Try
    End Sub
    ''' <summary>
    ''' Solves an n × (n+1) augmented system in place by Gaussian elimination; on True, column n
    ''' holds the solution. Returns False when a zero pivot cannot be swapped away or appears during
    ''' back-substitution. The caller reads the solution from the same array.
    ''' </summary>
    Public Function SolveAugmentedMatrix(ByVal M As Double(,)) As Boolean
        Dim Rows As Integer = M.GetUpperBound(0) + 1
        If M Is Nothing OrElse M.Length <> Rows * (Rows + 1) Then
            Throw New ArgumentException("The algorithm must be provided with a (n x n+1) matrix.")
        ElseIf Rows < 1 Then
            Throw New ArgumentException("The matrix must at least have one row.")
        End If

        'pivot for column
        Dim i As Integer = 0
        ' Only zero diagonals are repaired, by swapping in a later row that is nonzero in that
        ' column; there is no magnitude pivoting. The last row's diagonal is not tested here, and
        ' back-substitution catches it.
        While (i + 1 < Rows)
            If M(i, i) = 0 Then
                Dim t As Integer = i + 1
                While (t < Rows)
                    If M(t, i) <> 0 Then Exit While
                    t += 1
                End While
                If t < Rows Then
                    'swap rows
                    Dim temp As Double()
                    ReDim temp(Rows)
                    For Index As Integer = 0 To Rows
                        temp(Index) = M(t, Index)
                        M(t, Index) = M(i, Index)
                        M(i, Index) = temp(Index)
                    Next
                Else
                    Return False
                End If
            End If
            i += 1
        End While
        'reduce matrix to r.e.f.
        i = 0
        ' Eliminates without division by setting row k = row k × pivot − row i × M(k,i). For
        ' example, pivot 2 and lead 3 give 2·row k − 3·row i, which zeros column i but rescales
        ' the row.
        While i + 1 < Rows
            For k As Integer = i + 1 To Rows - 1
                'use the f as a scalare to subtract a from b
                Dim f As Double = M(i, i)
                Dim a As Double = M(k, i)
                For j As Integer = 0 To Rows
                    M(k, j) = M(k, j) * f - M(i, j) * a
                Next
            Next
            i += 1
        End While
        'back-substitute
        For i = Rows - 1 To 0 Step -1
            Dim f As Double = M(i, i)
            If f = 0 Then Return False
            'normalize pivot row
            For j As Integer = 0 To Rows
                M(i, j) = M(i, j) / f
            Next
            'eliminate pivot column values
            For k As Integer = 0 To i - 1
                M(k, Rows) -= M(k, i) * M(i, Rows)
                M(k, i) = 0
            Next
        Next
        Return True
    End Function
    ''' <summary>
    ''' Maps a guess to per-connector pressure and flow and writes them into each connector pipe's
    ''' characteristic constants. It then runs every junction boundary in the group and returns
    ''' guessed flow minus boundary-computed flow. Every call overwrites pipe and junction state, so
    ''' after convergence the state left is that of the accepted guess. Returns Nothing on a
    ''' boundary error.
    ''' </summary>
    Private Function CalcFlowErrorsForGuess(Guess As Double(), Link As ConnectorLink, CurrentTime As Single, CurrentStep As Long) As Double()
        ' Holds 2N residuals, interleaved per connector as upstream end then downstream end.
        Dim TempGuess(2 * Link.ConnectorCount - 1) As Object

        Dim FlowErrors(Link.NumberOfVariables - 1) As Double
        Dim ConnectPressure(Link.ConnectorCount - 1) As Double
        Dim ConnectFlow(Link.ConnectorCount - 1) As Double
        Dim FromConnectIsUpstream As Boolean
        Dim PipeIndex As Integer
        Dim MassFlowSum As Double = 0.0
        Dim FromJct As Integer
        ' FromJct is only needed for the mass balance of BranchAllConnectors groups.
        If Link.LinkType = ConnectorLink.ConnectorLinkTypes.BranchAllConnectors Then FromJct = Link.InternalBranchJcts(0)
        ' Must unpack the guess exactly as UpdateConnectors writes it back.
        For ConnectIndex As Integer = 0 To Link.ConnectorCount - 1
            ConnectPressure(ConnectIndex) = Guess(ConnectIndex)
            Select Case Link.LinkType
                Case ConnectorLink.ConnectorLinkTypes.Series
                    ConnectFlow(ConnectIndex) = Guess(Link.ConnectorCount)
                Case ConnectorLink.ConnectorLinkTypes.BranchMixed
                    ConnectFlow(ConnectIndex) = Guess(ConnectIndex + Link.ConnectorCount)
                Case ConnectorLink.ConnectorLinkTypes.BranchAllConnectors
                    PipeIndex = Link.PipeIndicies(ConnectIndex)
                    FromConnectIsUpstream = GetPipeSectionAtEnd(FromJct, PipeIndex, -1) > 0
                    If ConnectIndex < Link.ConnectorCount - 1 Then
                        ConnectFlow(ConnectIndex) = Guess(ConnectIndex + Link.ConnectorCount)
                        If FromConnectIsUpstream Then
                            MassFlowSum += ConnectFlow(ConnectIndex)
                        Else
                            MassFlowSum -= ConnectFlow(ConnectIndex)
                        End If
                    Else
                        If FromConnectIsUpstream Then
                            ConnectFlow(ConnectIndex) = -MassFlowSum
                        Else
                            ConnectFlow(ConnectIndex) = MassFlowSum
                        End If
                    End If
            End Select
        Next
        'Run pipes
        For ConnectIndex As Integer = 0 To Link.ConnectorCount - 1
            ' With weight 0.5, P = 100 and Q = 4 give constants 102 and 98.
            Dim Wc As Double = 0.5 'Default weight factor
            Dim CUpOld As Double = ConnectPressure(ConnectIndex) + Wc * ConnectFlow(ConnectIndex)
            Dim CDnOld As Double = ConnectPressure(ConnectIndex) - Wc * ConnectFlow(ConnectIndex)
            PipeObj(Link.PipeIndicies(ConnectIndex)).SetCharacteristicConstants(CUpOld, CDnOld, Wc, Wc, 1, 0)
        Next
        'Run junctions
        For JCTLOOP As Integer = 0 To Link.JunctionCount - 1
            ' A boundary failure is reported as a connector error, and Nothing is returned at
            ' once.
            RunStandardBoundary(Link.JctIndicies(JCTLOOP), CurrentTime, CurrentStep, False)
            If TransientSolverError Then
                TransientSolverError = SolverErrorEnum.TRANSIENT_JUNCTION_CONNECTOR_ERROR
                Return Nothing
            End If
        Next
        'Calculate flow errors
        For ConnectIndex As Integer = 0 To Link.ConnectorCount - 1
            ' Even slots compare against the upstream-end section (0) and odd slots against the
            ' downstream-end section (1).
            TempGuess(2 * ConnectIndex) = ConnectFlow(ConnectIndex) - PipeObj(Link.PipeIndicies(ConnectIndex)).FlowUpSecNew(0)
            TempGuess(2 * ConnectIndex + 1) = ConnectFlow(ConnectIndex) - PipeObj(Link.PipeIndicies(ConnectIndex)).FlowDnSecNew(1)
        Next
        Select Case Link.LinkType
            Case ConnectorLink.ConnectorLinkTypes.Series
                'Report mass flow error at each interior junction
                Dim JctSeriesList As New List(Of Integer)
                Dim FlowList As New List(Of Double)
                ' Walks the pipe ends in order, taking the pipe from count / 2 and the end from
                ' count Mod 2 + 1, and keeps the first residual seen at each distinct junction.
                ' For a chain J1–P–J2–P–J3, the ends J1, J2, J2, J3 leave 3 residuals, matching 2
                ' connectors + 1. This depends on PipeIndicies order giving at least
                ' NumberOfVariables distinct junctions.
                For count As Integer = 0 To TempGuess.Length - 1
                    PipeIndex = Link.PipeIndicies(Math.Floor(count / 2))
                    Dim JctNext As Integer = PipeObj(PipeIndex).JctIndexAtPipeEnd(count Mod 2 + 1)
                    If JctSeriesList.Contains(JctNext) = False Then
                        JctSeriesList.Add(JctNext)
                        FlowList.Add(CDbl(TempGuess(count)))
                    End If
                Next
                For count As Integer = 0 To FlowErrors.Length - 1
                    FlowErrors(count) = FlowList(count)
                Next
            Case ConnectorLink.ConnectorLinkTypes.BranchMixed,
                ConnectorLink.ConnectorLinkTypes.BranchAllConnectors
                'Report 2 point mass flow error and first pressure equal error
                For count As Integer = 0 To FlowErrors.Length - 1
                    ' Takes the first NumberOfVariables interleaved residuals. BranchMixed uses
                    ' all 2N, and BranchAllConnectors drops the last connector's downstream
                    ' residual.
                    FlowErrors(count) = CDbl(TempGuess(count))
                Next
            Case Else
                ' Other types are never solved here; the exception reaches the Try in
                ' UpdateConnectors, which sets the connector error.
                Throw New NotImplementedException()
        End Select
        Return FlowErrors
    End Function
#End Region
#End Region
End Module

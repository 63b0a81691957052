Partial Module SolveMod

#Region "Variables"
    'Miscellaneous variables

    'Make this global for the periodic solver

    'For reporting in output window

    'Special valve and check changes

#End Region

#Region "General Solver Stuff"

    'Keep track of relaxation values in case they get lowered

#Region "Junction Loss Model Functions"

    ''' <summary>
    ''' Returns the loss factor for leg PipeIndex of tee JctIndex under flow Pattern 1 to 6,
    ''' rescaled to that leg's own velocity or dynamic pressure. The leg that already carries the
    ''' specified total loss gets 0, as do any other Pattern and any PipeIndex that matches no
    ''' handled leg. FlowPipeTee is changed in place when a flow is raised to the minimum fraction,
    ''' so the caller sees the raised flows. Angle is passed by value, so changes to it stay local.
    ''' </summary>
    Private Function TeeStraightLossRounded(ByRef FlowPipeTee() As Double, ByRef Pattern As Integer, ByRef JctIndex As Integer, ByRef PipeIndex As Integer, ByVal Angle As Single) As Single
        Dim Method2Loss As Single
        Dim TeeLoss As Single
        Dim Pipe1NotUsed As Integer
        Dim Dir1 As Integer
        Dim Dir2 As Integer
        Dim MainPipe As Integer
        Dim PipeEndpoint As Integer
        Dim BranchtoMainLoss As Single
        Dim MainToBranchLoss As Single
        Dim MainDynPressure As Single
        Dim QInVRatio As Single
        Dim AreaRatio As Single
        Dim DensityRatio As Single
        Dim Density As Single
        Dim Velocity1 As Single
        Dim Velocity2 As Single
        Dim ThisTee1 As Single
        Dim BranchLoss As Single

        Dim MinFlowFrac As Single

        ' A user minimum flow split is accepted only in the range 0 to 0.1; anything else falls
        ' back to 0.001.
        If UserMinFlowSplit >= 0.0F And UserMinFlowSplit <= 0.1 Then
            MinFlowFrac = UserMinFlowSplit
        Else
            MinFlowFrac = 0.001F
        End If

        ' Loss type 2 means no tee loss is applied to any leg.
        If JctObj(JctIndex).JTeeWye.LossType = 2 Then
            TeeStraightLossRounded = 0.0F
            Exit Function
        End If

        Const UpstreamPipe1 As Integer = 1
        Const UpstreamPipe2 As Integer = 2
        Const BranchPipe As Integer = 3

        With JctObj(JctIndex)
            Pipe1NotUsed = .PipeIndex(1)
            Dir1 = .PipeIndex(2)
            Dir2 = .PipeIndex(3)
        End With

        Select Case Pattern
            Case 1 'tee diverge straight
                If (PipeIndex = Pipe1NotUsed) Then
                    'total loss specified is actually for the diverge branch (straight through)
                    TeeStraightLossRounded = 0.0F
                ElseIf (PipeIndex = Dir2) Then
                    'total loss specified is actually for the main-to-branch path
                    'need to change angle to diverge angle
                    Angle = 180.0F - Angle
                    If Angle > 90.0F Then
                        Angle = 90.0F
                    End If
                    MainPipe = Pipe1NotUsed
                    'use flows in straight-through direction
                    Dim SimMainToBranchLoss As Single
                    'calculate Q1/VOut1
                    Velocity1 = CSng(FlowPipeTee(UpstreamPipe1) / (PipeObj(MainPipe).Area(diaChangeEnum.diaSolverReduced) * PipeObj(MainPipe).rho))
                    DensityRatio = PipeObj(MainPipe).rho / PipeObj(Dir2).rho
                    ' FlowPipeTee holds mass flows, since velocities below divide by area and
                    ' density. Multiplying the mass ratio by rho_main/rho_branch turns it into a
                    ' volume-flow ratio. For example, a mass ratio of 0.2 with densities 1000 and
                    ' 800 gives 0.25.
                    QInVRatio = CSng(Math.Abs(FlowPipeTee(BranchPipe) / FlowPipeTee(UpstreamPipe1) * DensityRatio))
                    If QInVRatio < MinFlowFrac Then
                        QInVRatio = MinFlowFrac
                        ' The branch flow is raised to match the clamped fraction so that
                        ' Velocity2 below uses it. With an upstream flow of 10, a branch flow of
                        ' 0.005, a density ratio of 1 and MinFlowFrac 0.001, the ratio 0.0005
                        ' becomes 0.001 and the branch flow becomes 0.01. A zero branch flow has
                        ' sign 0 and stays 0, which leads to the zero-velocity result below.
                        FlowPipeTee(BranchPipe) = Math.Sign(FlowPipeTee(BranchPipe)) * QInVRatio * Math.Abs(FlowPipeTee(UpstreamPipe1) / DensityRatio)
                    End If
                    ' The cap keeps the lookup ratio at or below 1; unlike the lower clamp, it
                    ' leaves the flows unchanged.
                    If QInVRatio > 1 Then QInVRatio = 1

                    AreaRatio = PipeObj(Dir2).Area(diaChangeEnum.diaSolverReduced) / PipeObj(MainPipe).Area(diaChangeEnum.diaSolverReduced)
                    SimMainToBranchLoss = TeeDivergeRoundData(QInVRatio, AreaRatio, Angle)
                    'calculate Q3/VOut3 for the branch pipe
                    Velocity2 = CSng(FlowPipeTee(BranchPipe) / (PipeObj(PipeIndex).Area(diaChangeEnum.diaSolverReduced) * PipeObj(PipeIndex).rho))
                    'check for zero velocity in branch pipe
                    If Math.Abs(Velocity2) > 0.0000000001 Then
                        ' The table loss is based on the main pipe velocity. Multiplying by
                        ' (V1/V2)^2 refers it to the branch velocity, so that K times the branch
                        ' velocity head gives the same loss. With V1 = 4 and V2 = 2 the factor is
                        ' 4.
                        TeeStraightLossRounded = CSng(SimMainToBranchLoss * (CSng((Velocity1 / Velocity2)) ^ 2))
                    Else
                        'avoid division by zero if branch flow is actually zero
                        TeeStraightLossRounded = 0.0F
                    End If
                ElseIf (PipeIndex = Dir1) Then
                    'use Miller data (straight-through)
                    TeeStraightLossRounded = TeeStraightLoss(FlowPipeTee, Pattern, JctIndex, PipeIndex, Angle)
                End If
            Case 2 'tee converge straight
                'first set two dynamic pressure heads
                'using branch through dynamic pressure head in upstream branch and straight head in downstream branch
                'calculate dyn head in downstream branch
                If (PipeIndex = Dir1) Then
                    'total loss specified is for converge straight
                    TeeStraightLossRounded = 0.0F
                Else
                    MainPipe = Dir1
                    DensityRatio = PipeObj(MainPipe).rho / PipeObj(Dir2).rho
                    QInVRatio = CSng(Math.Abs(FlowPipeTee(BranchPipe) / FlowPipeTee(UpstreamPipe2) * DensityRatio))
                    If QInVRatio < MinFlowFrac Then
                        QInVRatio = MinFlowFrac
                        FlowPipeTee(BranchPipe) = Math.Sign(FlowPipeTee(BranchPipe)) * QInVRatio * Math.Abs(FlowPipeTee(UpstreamPipe2) / DensityRatio)
                    End If
                    If QInVRatio > 1 Then QInVRatio = 1

                    AreaRatio = PipeObj(Dir2).Area(diaChangeEnum.diaSolverReduced) / PipeObj(MainPipe).Area(diaChangeEnum.diaSolverReduced)
                    If Angle > 90.0F Then
                        Angle = 90.0F
                    End If
                    ' The main dynamic pressure uses the slot-2 flow with the Dir1 pipe's
                    ' properties.
                    MainDynPressure = DynPressureInPipe_Fathom(FlowPipeTee(UpstreamPipe2), MainPipe)
                    If PipeIndex = Pipe1NotUsed Then
                        MainToBranchLoss = TeeConvergeStraightRoundData(QInVRatio, AreaRatio, Angle)
                        If FlowPipeTee(UpstreamPipe1) <> 0.0R Then
                            ' This is the same rescaling done through dynamic pressures: the table
                            ' loss times the main dynamic pressure, divided by this leg's dynamic
                            ' pressure. A zero flow here would make that divisor zero, hence the
                            ' guard.
                            Method2Loss = CSng(MainToBranchLoss * MainDynPressure / DynPressureInPipe_Fathom(FlowPipeTee(UpstreamPipe1), Pipe1NotUsed))
                        Else
                            'If branch and main flows are both zero, we can have total branch flow contribution and no main flow contribution
                            Method2Loss = 0.0F
                        End If
                        TeeStraightLossRounded = Method2Loss
                    ElseIf PipeIndex = Dir2 Then
                        BranchLoss = TeeConvergeBranchRoundData(QInVRatio, AreaRatio, Angle)
                        If FlowPipeTee(BranchPipe) <> 0.0R Then
                            TeeLoss = BranchLoss * MainDynPressure / DynPressureInPipe_Fathom(FlowPipeTee(BranchPipe), Dir2)
                        Else
                            'If branch and main flows are both zero, we can have total branch flow contribution and no main flow contribution
                            TeeLoss = 0.0F
                        End If
                        TeeStraightLossRounded = TeeLoss
                    End If
                End If
            Case 3 'tee diverge branch
                If (PipeIndex = Dir1) Then
                    'Total loss specified is for branch
                    TeeStraightLossRounded = 0.0F
                ElseIf (PipeIndex = Dir2) Then
                    'Total loss specified is for diverge to branch
                    If Angle > 90.0F Then
                        Angle = 90.0F
                    End If
                    MainPipe = Dir1
                    'use flows in straight-through direction
                    'calculate Q1/VOut1
                    Velocity1 = CSng(FlowPipeTee(UpstreamPipe2) / (PipeObj(MainPipe).Area(diaChangeEnum.diaSolverReduced) * PipeObj(MainPipe).rho))
                    DensityRatio = PipeObj(MainPipe).rho / PipeObj(Dir2).rho
                    QInVRatio = CSng(Math.Abs(FlowPipeTee(BranchPipe) / FlowPipeTee(UpstreamPipe2) * DensityRatio))
                    If QInVRatio < MinFlowFrac Then
                        QInVRatio = MinFlowFrac
                        FlowPipeTee(BranchPipe) = Math.Sign(FlowPipeTee(BranchPipe)) * QInVRatio * Math.Abs(FlowPipeTee(UpstreamPipe2) / DensityRatio)
                    End If
                    If QInVRatio > 1 Then QInVRatio = 1

                    AreaRatio = PipeObj(Dir2).Area(diaChangeEnum.diaSolverReduced) / PipeObj(MainPipe).Area(diaChangeEnum.diaSolverReduced)
                    BranchtoMainLoss = TeeDivergeRoundData(QInVRatio, AreaRatio, Angle)
                    'calculate Q3/VOut3 for the branch pipe
                    Velocity2 = CSng(FlowPipeTee(BranchPipe) / (PipeObj(PipeIndex).Area(diaChangeEnum.diaSolverReduced) * PipeObj(PipeIndex).rho))
                    'check for zero velocity in branch pipe
                    If Math.Abs(Velocity2) > 0.0000000001 Then
                        TeeStraightLossRounded = CSng(BranchtoMainLoss * (CSng((Velocity1 / Velocity2)) ^ 2))
                    Else
                        'avoid division by zero if branch flow is actually zero
                        TeeStraightLossRounded = 0.0F
                    End If
                ElseIf (PipeIndex = Pipe1NotUsed) Then
                    'use Miller data (straight-through)
                    TeeStraightLossRounded = TeeStraightLoss(FlowPipeTee, Pattern, JctIndex, PipeIndex, Angle)
                End If
            Case 4 'tee converge branch
                If (PipeIndex = Pipe1NotUsed) Then
                    'Total loss specified is actually for the diverge branch (straight through)
                    TeeStraightLossRounded = 0.0F
                Else
                    ' For this pattern Pipe1NotUsed plays the main pipe for the density and area
                    ' ratios and for the dynamic pressure. The angle is converted the same way as
                    ' in pattern 1.
                    MainPipe = Pipe1NotUsed 'for the density ratio
                    Angle = 180.0F - Angle
                    If Angle > 90.0F Then
                        Angle = 90.0F
                    End If
                    DensityRatio = PipeObj(MainPipe).rho / PipeObj(Dir2).rho
                    QInVRatio = CSng(Math.Abs(FlowPipeTee(BranchPipe) / FlowPipeTee(UpstreamPipe1) * DensityRatio))
                    If QInVRatio < MinFlowFrac Then
                        QInVRatio = MinFlowFrac
                        FlowPipeTee(BranchPipe) = Math.Sign(FlowPipeTee(BranchPipe)) * QInVRatio * Math.Abs(FlowPipeTee(UpstreamPipe1) / DensityRatio)
                    End If
                    If QInVRatio > 1 Then QInVRatio = 1
                    AreaRatio = PipeObj(Dir2).Area(diaChangeEnum.diaSolverReduced) / PipeObj(MainPipe).Area(diaChangeEnum.diaSolverReduced)
                    If Angle > 90.0F Then
                        Angle = 90.0F
                    End If
                    'converge data are in terms of flow of branch per flow of main downstream
                    MainDynPressure = DynPressureInPipe_Fathom(FlowPipeTee(UpstreamPipe1), MainPipe)
                    If PipeIndex = Dir1 Then
                        MainToBranchLoss = TeeConvergeStraightRoundData(QInVRatio, AreaRatio, Angle)
                        If FlowPipeTee(UpstreamPipe2) <> 0.0R Then
                            Method2Loss = CSng(MainToBranchLoss * MainDynPressure / DynPressureInPipe_Fathom(FlowPipeTee(UpstreamPipe2), Dir1))
                        Else
                            'If branch and main flows are both zero, we can have total branch flow contribution and no main flow contribution
                            Method2Loss = 0.0F
                        End If
                        TeeStraightLossRounded = Method2Loss
                    ElseIf PipeIndex = Dir2 Then
                        BranchLoss = TeeConvergeBranchRoundData(QInVRatio, AreaRatio, Angle)
                        If FlowPipeTee(BranchPipe) <> 0.0R Then
                            TeeLoss = BranchLoss * MainDynPressure / DynPressureInPipe_Fathom(FlowPipeTee(BranchPipe), Dir2)
                        Else
                            TeeLoss = 0.0F
                        End If
                        TeeStraightLossRounded = TeeLoss
                    End If
                End If
            Case 5 'true 3-way valve
                If (PipeIndex = Dir2) Then
                    TeeStraightLossRounded = 0.0F
                Else
                    MainPipe = Dir2
                    ' ThisTee1 is the branch-slot flow expressed as a velocity in the Dir2 pipe.
                    ' The result is the multiplier times (ThisTee1/Velocity2)^2, where Velocity2
                    ' is this leg's own velocity.
                    ThisTee1 = CSng(FlowPipeTee(BranchPipe) / (PipeObj(MainPipe).Area(diaChangeEnum.diaSolverReduced) * PipeObj(MainPipe).rho))
                    PipeEndpoint = FindPipeEndpoint(PipeIndex, JctIndex)
                    If PipeIndex = Pipe1NotUsed Then
                        ' Whichever of this leg's flow and the branch flow falls below MinFlowFrac
                        ' times the other is raised to that fraction. The comparisons use signed
                        ' values, and at most one of the two flows is changed.
                        If (FlowPipeTee(UpstreamPipe1) < (MinFlowFrac * FlowPipeTee(BranchPipe))) Then
                            QInVRatio = MinFlowFrac
                            DensityRatio = PipeObj(MainPipe).rho / PipeObj(Pipe1NotUsed).rho
                            'modify flows to be used for flow ratio
                            FlowPipeTee(UpstreamPipe1) = Math.Sign(FlowPipeTee(UpstreamPipe1)) * QInVRatio * Math.Abs(FlowPipeTee(BranchPipe) / DensityRatio)
                        ElseIf (FlowPipeTee(BranchPipe) < (MinFlowFrac * FlowPipeTee(UpstreamPipe1))) Then
                            QInVRatio = MinFlowFrac
                            DensityRatio = PipeObj(Pipe1NotUsed).rho / PipeObj(MainPipe).rho
                            'modify flows to be used for flow ratio
                            FlowPipeTee(BranchPipe) = Math.Sign(FlowPipeTee(BranchPipe)) * QInVRatio * Math.Abs(FlowPipeTee(UpstreamPipe1) / DensityRatio)
                        End If
                        Density = PipeObj(Pipe1NotUsed).rho
                        Velocity2 = CSng(FlowPipeTee(UpstreamPipe1) / (PipeObj(Pipe1NotUsed).Area(diaChangeEnum.diaSolverReduced) * Density))
                    Else
                        If (FlowPipeTee(UpstreamPipe2) < (MinFlowFrac * FlowPipeTee(BranchPipe))) Then
                            QInVRatio = MinFlowFrac
                            DensityRatio = PipeObj(MainPipe).rho / PipeObj(Dir1).rho
                            'modify flows to be used for flow ratio
                            FlowPipeTee(UpstreamPipe2) = Math.Sign(FlowPipeTee(UpstreamPipe2)) * QInVRatio * Math.Abs(FlowPipeTee(BranchPipe) / DensityRatio)
                        ElseIf (FlowPipeTee(BranchPipe) < (MinFlowFrac * FlowPipeTee(UpstreamPipe2))) Then
                            QInVRatio = MinFlowFrac
                            DensityRatio = PipeObj(Dir1).rho / PipeObj(MainPipe).rho
                            'modify flows to be used for flow ratio
                            FlowPipeTee(BranchPipe) = Math.Sign(FlowPipeTee(BranchPipe)) * QInVRatio * Math.Abs(FlowPipeTee(UpstreamPipe2) / DensityRatio)
                        End If
                        Density = PipeObj(Dir1).rho
                        Velocity2 = CSng(FlowPipeTee(UpstreamPipe2) / (PipeObj(Dir1).Area(diaChangeEnum.diaSolverReduced) * Density))
                    End If

                    Dim TeeToWyeFlowMultiplier As Single
                    If PipeIndex = Pipe1NotUsed Then
                        ' The ratio is this leg's flow over the branch flow, taken after any
                        ' clamping above. Pattern 5 passes 2 as the first argument, while pattern
                        ' 6 passes 4.
                        TeeToWyeFlowMultiplier = MillerTeeBranchFlow(2, FlowPipeTee(UpstreamPipe1) / FlowPipeTee(BranchPipe))
                    ElseIf PipeIndex = Dir1 Then
                        TeeToWyeFlowMultiplier = MillerTeeBranchFlow(2, FlowPipeTee(UpstreamPipe2) / FlowPipeTee(BranchPipe))
                    Else
                        ' A ratio of 1 is used for a pipe that is none of the three legs.
                        TeeToWyeFlowMultiplier = MillerTeeBranchFlow(2, 1.0)
                    End If
                    ' A zero leg velocity gives zero loss instead of a division by zero.
                    If Velocity2 <> 0.0F Then
                        TeeStraightLossRounded = CSng(TeeToWyeFlowMultiplier * ((ThisTee1 / Velocity2) ^ 2))
                    Else
                        TeeStraightLossRounded = 0.0F
                    End If
                End If
            ' This follows the same steps as pattern 5; only the first MillerTeeBranchFlow
            ' argument differs (4 instead of 2).
            Case 6 'simple converging tee
                If (PipeIndex = Dir2) Then
                    TeeStraightLossRounded = 0.0F
                Else
                    MainPipe = Dir2
                    ThisTee1 = CSng(FlowPipeTee(BranchPipe) / (PipeObj(MainPipe).Area(diaChangeEnum.diaSolverReduced) * PipeObj(MainPipe).rho))
                    If PipeIndex = Pipe1NotUsed Then
                        If (FlowPipeTee(UpstreamPipe1) < (MinFlowFrac * FlowPipeTee(BranchPipe))) Then
                            QInVRatio = MinFlowFrac
                            DensityRatio = PipeObj(MainPipe).rho / PipeObj(Pipe1NotUsed).rho
                            'modify flows to be used for flow ratio
                            FlowPipeTee(UpstreamPipe1) = Math.Sign(FlowPipeTee(UpstreamPipe1)) * QInVRatio * Math.Abs(FlowPipeTee(BranchPipe) / DensityRatio)
                        ElseIf (FlowPipeTee(BranchPipe) < (MinFlowFrac * FlowPipeTee(UpstreamPipe1))) Then
                            QInVRatio = MinFlowFrac
                            DensityRatio = PipeObj(Pipe1NotUsed).rho / PipeObj(MainPipe).rho
                            'modify flows to be used for flow ratio
                            FlowPipeTee(BranchPipe) = Math.Sign(FlowPipeTee(BranchPipe)) * QInVRatio * Math.Abs(FlowPipeTee(UpstreamPipe1) / DensityRatio)
                        End If
                        Density = PipeObj(Pipe1NotUsed).rho
                        Velocity2 = CSng(FlowPipeTee(UpstreamPipe1) / (PipeObj(Pipe1NotUsed).Area(diaChangeEnum.diaSolverReduced) * Density))
                    Else
                        If (FlowPipeTee(UpstreamPipe2) < (MinFlowFrac * FlowPipeTee(BranchPipe))) Then
                            QInVRatio = MinFlowFrac
                            DensityRatio = PipeObj(MainPipe).rho / PipeObj(Dir1).rho
                            'modify flows to be used for flow ratio
                            FlowPipeTee(UpstreamPipe2) = Math.Sign(FlowPipeTee(UpstreamPipe2)) * QInVRatio * Math.Abs(FlowPipeTee(BranchPipe) / DensityRatio)
                        ElseIf (FlowPipeTee(BranchPipe) < (MinFlowFrac * FlowPipeTee(UpstreamPipe2))) Then
                            QInVRatio = MinFlowFrac
                            DensityRatio = PipeObj(Dir1).rho / PipeObj(MainPipe).rho
                            'modify flows to be used for flow ratio
                            FlowPipeTee(BranchPipe) = Math.Sign(FlowPipeTee(BranchPipe)) * QInVRatio * Math.Abs(FlowPipeTee(UpstreamPipe2) / DensityRatio)
                        End If
                        Density = PipeObj(Dir1).rho
                        Velocity2 = CSng(FlowPipeTee(UpstreamPipe2) / (PipeObj(Dir1).Area(diaChangeEnum.diaSolverReduced) * Density))
                    End If

                    Dim TeeToWyeFlowMultiplier As Single
                    If (PipeIndex = Pipe1NotUsed) Then
                        TeeToWyeFlowMultiplier = MillerTeeBranchFlow(4, FlowPipeTee(UpstreamPipe1) / FlowPipeTee(BranchPipe))
                    ElseIf (PipeIndex = Dir1) Then
                        TeeToWyeFlowMultiplier = MillerTeeBranchFlow(4, FlowPipeTee(UpstreamPipe2) / FlowPipeTee(BranchPipe))
                    Else
                        TeeToWyeFlowMultiplier = MillerTeeBranchFlow(4, 1.0)
                    End If
                    If Velocity2 <> 0.0F Then
                        TeeStraightLossRounded = CSng(TeeToWyeFlowMultiplier * ((ThisTee1 / Velocity2) ^ 2))
                    Else
                        TeeStraightLossRounded = 0.0F
                    End If
                End If
        End Select

    End Function

#End Region

    ''' <summary>
    ''' Sums, over all junctions, the net flow entering the network in the sense given by the sign
    ''' of Direction. FlowType 0 gives volume flow, and any other value gives mass flow. Only
    ''' junctions with a positive net flow in that sense count, and a Direction of 0 always gives 0.
    ''' </summary>
    Private Function TotalInFlow(ByRef FlowType As Integer,
                                 ByVal Direction As Integer) As Single

        Dim JI As Integer
        Dim I As Integer
        Dim PInd As Integer
        Dim Flow As Single
        Dim TempFlow As Single

        'FlowType = 0 for flow = volume flow
        'FlowType = 1 for flow = mass flow
        Flow = 0.0F
        For JI = 1 To MaxJctIndex
            TempFlow = 0.0F
            'Look at all pipes
            Dim limPipes As Integer = JctObj(JI).NumberOfPipes
            For I = 1 To limPipes
                ' The sign of PipeIndexSigned gives the pipe's orientation at this junction, and
                ' its magnitude is the pipe index. For example, pipes +2 with flow 3 and -5 with
                ' flow 1 give TempFlow = -3 + 1 = -2; with Direction -1 this junction adds 2.
                PInd = JctObj(JI).PipeIndexSigned(I)
                If FlowType = 0 Then
                    ' Dividing by density converts mass flow to volume flow.
                    TempFlow -= Math.Sign(PInd) * PipeObj(Math.Abs(PInd)).OutputFlowPipe / PipeObj(Math.Abs(PInd)).rho
                Else
                    TempFlow -= Math.Sign(PInd) * PipeObj(Math.Abs(PInd)).OutputFlowPipe
                End If
            Next I

            'when flow is input into a node of this type junction, flowjct is the flow at a node
            If (JctObj(JI).JctType = 19) Then
                ' A type 19 junction's own FlowJct is counted only for mass flow.
                If FlowType = 1 Then TempFlow -= Math.Sign(Direction) * JctObj(JI).FlowJct
            End If
            'add all input flows as positive, all output flows as negative because that's the convention
            'for direction of mass flow from source is positive
            If Math.Sign(Direction) * TempFlow > 0 Then
                Flow += Math.Sign(Direction) * TempFlow 'add all flows from sources and subtract all flows to losses
            End If
        Next JI
        TotalInFlow = Flow

    End Function

    Private Function TotalInFlowEnergy(ByVal Direction As Integer) As Single

        Dim Energy As Single

        TotalInFlowEnergy = Energy

    End Function

    ''' <summary>
    ''' Sets the final window state and message after a run. Steady runs always end as
    ''' SolutionComplete. Transient runs end as TransientComplete unless an artificial transient
    ''' occurred with stop-on-artificial-transient set, in which case they end as SolutionError.
    ''' </summary>
    Private Sub TransferCompleteToForm()
        'This procedure is called only when the solution is complete
        'and needs to provide a message

        With FORMSolutionProgress
            ' The view buttons are enabled first, and batch mode then turns them back off, so in
            ' batch runs they always end disabled.
            .BTN_ViewOutput.Enabled = True
            .BTN_ViewWorkspace.Enabled = True
            .BTN_ViewGraphs.Enabled = True
            .BTN_Pause.Enabled = False

            'If running in batch mode then disable the view output window
            If BatchMode = True Then
                .BTN_ViewOutput.Enabled = False
                .BTN_ViewWorkspace.Enabled = False
                .BTN_ViewGraphs.Enabled = False
            End If

            Dim sMessage As String

            If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeSteady Then
                .Text = "Solution Progress - Complete"
                .LST_Message.Items.Add(" ")
                If NumSpecialValveChange > 0 Then
                    sMessage = "Calculations complete. Check for control/check valve status in General Output"
                    AddMessageToIterateForm(sMessage)
                Else
                    sMessage = "Calculations complete."
                    AddMessageToIterateForm(sMessage)
                End If
                SolutionStage = SolutionStageEnum.SolutionComplete
            Else
                ' A transient run counts as complete, with or without error, if no artificial
                ' transient occurred or stopping on one is turned off.
                If NumArtificialTransient = 0 Or TransientControl.StopOnArtificialTransient = 0 Then
                    .Text = "Solution Progress - Complete"
                    .LST_Message.Items.Add(" ")
                    If HaltingTransientError = SolverErrorEnum.NO_ERRORS Then
                        sMessage = "Calculations complete."
                        AddMessageToIterateForm(sMessage)
                    Else
                        sMessage = "Calculations terminated in error. Partial results available."
                        AddMessageToIterateForm(sMessage)
                    End If
                    SolutionStage = SolutionStageEnum.TransientComplete
                Else
                    .Text = "Solution Progress - Stopped"
                    .LST_Message.Items.Add(" ")
                    sMessage = "Calculations terminated."
                    AddMessageToIterateForm(sMessage)
                    SolutionStage = SolutionStageEnum.SolutionError
                End If
            End If
        End With


    End Sub

    ''' <summary>
    ''' Flag 0 copies the flow of every leg from 1 to NumSolverLegObjs. Any other value copies only
    ''' leg number Flag, so it must be a valid leg index.
    ''' </summary>
    Friend Sub TransferLegFlowToPipe(ByRef Flag As Integer)
        'This routine transfers the FlowLeg array to PipeObj%.OutputFlowPipe
        Dim StartLegIndex As Integer
        Dim EndLegIndex As Integer
        Dim LegIndex As Integer
        Dim PInd As Integer
        If Flag = 0 Then
            StartLegIndex = 1
            EndLegIndex = NumSolverLegObjs
        Else
            StartLegIndex = Flag
            EndLegIndex = Flag
        End If
        Dim I As Integer
        For LegIndex = StartLegIndex To EndLegIndex
            With SolverLegObj(LegIndex)
                For I = 1 To .NumPipes
                    PInd = .PipeIndex(I)

                    ' Every pipe in a leg gets the leg flow, signed by that pipe's orientation in
                    ' the leg. A leg flow of 5 gives -5 to a pipe stored with a negative signed
                    ' index.
                    PipeObj(PInd).OutputFlowPipe = Math.Sign(.PipeIndexSigned(I)) * .FlowLeg
                Next I
            End With
        Next LegIndex
    End Sub

    Friend Sub CalcWallTemperatureProfile(ByRef Pipe As Integer,
                                        mdot1 As Double,
                                        ByRef T1_Fluid As Double,
                                        ByRef P1_Fluid As Double,
                                        ByRef TAmb As Double,
                                        ByRef TempProfile() As Double,
                                        ByRef U_Overall As Single,
                                        ByRef SumQSumR As Double,
                                        ByRef hInternalLocal As Single,
                                        ByRef hExternallocal As Single,
                                        ByRef Updatehexternal As Boolean)

    End Sub

    ''' <summary>
    ''' Index (1-based) and WordStart form a cursor that each Get call advances, so the reads must
    ''' stay in the order the archive was written. DataType 3 and any other unlisted value read
    ''' nothing.
    ''' </summary>
    Friend Sub UnarchiveGeneralInfo(ByRef DataType As Integer,
                                    ByVal ArchiveSB As System.Text.StringBuilder,
                                    Optional ByVal ArchiveData As System.Collections.Generic.List(Of System.Tuple(Of String, Integer)) = Nothing)

        'This subroutine reads archived data.  Depending on the type of data, ArchiveData
        'is either an array of strings, or a 2-D array of strings and integers read from the archive file.

        '   DataType = 1 -------------------> Date and time
        '   DataType = 2 -------------------> Special control/check valve changes
        '   DataType = 3 -------------------> ***** Phase this out in favor of the detailed message type 4
        '   DataType = 4 -------------------> Detailed transient message data
        '   DataType = 5 -------------------> ***** Phase this out in favor of the detailed message type 7
        '   DataType = 6 -------------------> Transient extrapolated flows and pressures
        '   DataType = 7 -------------------> Detailed message type 7

        Dim Index As Integer = 1
        Dim WordStart As Integer = 0
        Dim Dummy As Integer
        Dim ItemCount As Integer
        Dim ErrCode As Integer
        Dim MessageText As String, TempStr As String
        Dim TimeValue As Single
        Dim StartOfTime As Integer
        Dim KI As Integer
        Dim JctIndex As Integer
        Dim I As Integer

        Select Case DataType
            Case 1
                'Date and time data
                TempStr = ArchiveSB.ToString
                ' Field order here is: date and time, execution time, warning level, P iterations,
                ' flow iterations, lowered relax, lowered tolerance, step duration, version.
                GetStringData(TempStr, Index, WordStart, StartDateAndTime, ErrCode, True)

                GetSingleData(TempStr, Index, WordStart, Exec_Time, ErrCode)
                GetIntegerData(TempStr, Index, WordStart, Dummy, ErrCode)
                ' The warning level is cleared before the archived level is set.
                FORMOutput.ClearWarningLevel()
                FORMOutput.WarningLevel = Dummy

                'Iteration totals (number of P or flow iterations)
                GetIntegerData(TempStr, Index, WordStart, TotalPIterations, ErrCode)
                GetIntegerData(TempStr, Index, WordStart, TotalFlowIterations, ErrCode)

                'Lowered relaxation and tolerance values
                Dim tempRelaxValue As Single
                ' A value of -1 means the relaxation was never lowered; only a positive value that
                ' was read without error replaces it.
                FlowRelaxLoweredVal = -1
                GetSingleData(TempStr, Index, WordStart, tempRelaxValue, ErrCode)
                If tempRelaxValue > 0 And ErrCode = 0 Then FlowRelaxLoweredVal = tempRelaxValue

                Dim tempTolValue As Single
                FlowTolLoweredVal = -1
                GetSingleData(TempStr, Index, WordStart, tempTolValue, ErrCode)
                If tempTolValue > 0 And ErrCode = 0 Then FlowTolLoweredVal = tempTolValue

                'completed step duration - different from originally estimated step duration
                Dim tempStepDur As Single
                GetSingleData(TempStr, Index, WordStart, tempStepDur, ErrCode)
                ' The step duration is applied only when it is positive and was read without
                ' error; otherwise the current setting is kept.
                If tempStepDur > 0 And ErrCode = 0 Then SetTransientExecutionTime(tempStepDur)

                'version used to run
                GetStringData(TempStr, Index, WordStart, VersionRunForArchive, ErrCode, True)
                ' An unreadable version leaves an empty string rather than a partial value.
                If ErrCode <> 0 Then
                    VersionRunForArchive = ""
                Else
                    VersionRunForArchive = AddFluidComma(VersionRunForArchive, True)

                End If

            Case 2
                'Special valve and check valve changes
                TempStr = ArchiveSB.ToString
                GetIntegerData(TempStr, Index, WordStart, NumSpecialValveChange, ErrCode)
                If NumSpecialValveChange > 0 Then
                    ' The array is 1-based, and element 0 is never used. A count of 0 or less
                    ' leaves the previous array as it was.
                    ReDim SpecialValveChange(NumSpecialValveChange)
                    For I = 1 To NumSpecialValveChange
                        GetIntegerData(TempStr, Index, WordStart, ItemCount, ErrCode)
                        ' Each entry is a length followed by that many characters. The check makes
                        ' sure the last character, at 1-based position Index + ItemCount - 1, is
                        ' inside the string.
                        If ItemCount > 0 And (Index + ItemCount - 1) <= TempStr.Length Then
                            SpecialValveChange(I) = TempStr.Substring(Index - 1, ItemCount)
                            ' Substring needs a 0-based start, hence Index - 1. The extra 1 skips
                            ' the separator. For example, Index 5 and ItemCount 3 take characters
                            ' 5 to 7 and move Index to 9.
                            Index += ItemCount + 1
                        Else
                            ' On a bad length the entry stays Nothing and the cursor moves past
                            ' one character only.
                            Index += 1
                        End If

                    Next
                End If

            Case 4
                'Detailed message data from transient run
                ErrCode = 0
                ClearTransientMessagesByTime()
                ' ArchiveData must be passed for this type; with the default of Nothing, Count
                ' throws. Existing messages are cleared first, so the archived ones replace them
                ' rather than add to them.
                For I = 0 To ArchiveData.Count - 1
                    TempStr = ArchiveData(I).Item1
                    If Not String.IsNullOrEmpty(TempStr) Then
                        ' The time is the word just before the localized "seconds". For example,
                        ' "Valve closed at 12.5 seconds" gives 12.5.
                        StartOfTime = TempStr.IndexOf(LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "seconds", "", "", "", "", "", ""))
                        If StartOfTime < 0 Then
                            ' A message with no time word is stored with time -9999.
                            TimeValue = -9999
                        Else
                            MessageText = TempStr.Substring(0, StartOfTime).Trim
                            Dim tSeg() As String = MessageText.Split(New Char() {" "c})
                            MessageText = tSeg(tSeg.GetLength(0) - 1)
                            TimeValue = CSingle(MessageText, False, False)
                        End If
                        JctIndex = JctIndexFromTag(CInteger(ArchiveData(I).Item2, False))
                        ' Messages whose tag maps to no junction are dropped.
                        If JctIndex > 0 Then JctObj(JctIndex).AddTransientMessage(TempStr, TimeValue)
                    End If
                Next

            Case 5
                'Extrapolated flows and pressures for transient runs
                ' ***** This is for older archived versions.  archived data are stored in the archive file according to their type

            Case 6
                'Extrapolated flows and pressures for transient runs
                TempStr = ArchiveSB.ToString
                ErrCode = 0
                ' Reading goes on until GetStringData reports an error, which ends the tag list.
                ' Tags of 0 or less are skipped.
                Do While ErrCode = 0
                    'Get tag number
                    GetStringData(TempStr, Index, WordStart, MessageText, ErrCode, True)
                    If ErrCode <> 0 Then
                        Exit Do
                    End If
                    KI = CInteger(MessageText, False)
                    If KI > 0 Then
                        JctIndex = JctIndexFromTag(KI)
                        If JctIndex > 0 Then JctObj(JctIndex).TransientDataExtrapolated = True
                    End If
                Loop
            Case 7
                'Data from a completed run (flag for RunCompleteFlag and run terminated info)
                'RunCompleteFlag only required for transient run
                TempStr = ArchiveSB.ToString
                ' The fields are read in the order they were archived: complete flag, terminated
                ' time step, terminated time.
                GetIntegerData(TempStr, Index, WordStart, RunCompleteFlag, ErrCode)
                GetIntegerData(TempStr, Index, WordStart, RunTerminatedTimeStep, ErrCode)
                GetSingleData(TempStr, Index, WordStart, RunTerminatedTime, ErrCode)

        End Select

    End Sub

#End Region

End Module

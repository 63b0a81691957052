Option Compare Text
Option Strict Off
Option Explicit On

Partial Module SolveMod



#Region "Dynamic Arrays"

#End Region





    '****************************************************************************
    ' This function gets the Pressure at a Junction
    ' According to the following rule:
    '   for a branch resovoir or a deadend, return the junction pressure (it is fixed)
    '   else
    '       If the Specified Direction is 1 then the solvers are asking for the
    '           downstream side of the junction and nothing is known getting the pressure
    '           is tricky and the code should chose between inlet or the outlet
    '           pressure depending on what is known about the boundary conditions.
    '       If Specified Direction is 2 then then the solvers prolly wants to find
    '           junction water hammer pressure head.
    '       if Specified Direction is 3 then the solver prolly wants the real
    '           calcualted pressure at the junction.
    '****************************************************************************
    Friend Function InOutJctPress(ByRef JctIndex As Integer, ByRef Direction As Integer) As Single
        Dim DP As Single, P_Inlet As Single, P_Outlet As Single, temp As Single
        Dim p1Index As Integer, p2Index As Integer, e1 As Integer, e2 As Integer
        Dim useoutlet, UseInlet As Boolean

        Dim SetInlet, SetOutlet As Boolean
        Dim PrintMessage As Boolean
        Dim i

        SetInlet = False : SetOutlet = False : PrintMessage = False
        Dim InletSign As Integer = 1, OutletSign As Integer = 1
        useoutlet = False : UseInlet = False
        With JctObj(JctIndex)
            p1Index = .PipeIndex(1) : p2Index = .PipeIndex(2)
            Select Case .JctType
                Case 1
                    If .NumberOfPipes = 2 And .FlowJct = 0 Then
                        e1 = FindPipeEndpoint(p1Index, JctIndex) : e2 = FindPipeEndpoint(p2Index, JctIndex)
                        ' When pipe 1 meets the junction at its end 2 it supplies P_Outlet;
                        ' otherwise pipe 2 does, so the sides follow pipe orientation rather than
                        ' list position.
                        If e1 = 2 Then
                            P_Outlet = PipeObj(p1Index).OutputPressureStag(e1)
                            P_Inlet = PipeObj(p2Index).OutputPressureStag(e2)
                        Else
                            P_Inlet = PipeObj(p1Index).OutputPressureStag(e1)
                            P_Outlet = PipeObj(p2Index).OutputPressureStag(e2)
                        End If
                    Else
                        P_Outlet = .OutputPressureStag
                        P_Inlet = P_Outlet
                    End If
                Case 10  'Special case used for loops, the pressure of a loop is assumed same in both directions so just check pressure in the outlet direction
                    e1 = FindPipeEndpoint(p1Index, JctIndex) : e2 = FindPipeEndpoint(p2Index, JctIndex)
                    P_Outlet = PipeObj(p1Index).OutputPressureStag(e1)
                    P_Inlet = PipeObj(p2Index).OutputPressureStag(e2)
                Case JT_ReliefValve
                    Select Case .JReliefValve.ValveType
                        Case 2
                            P_Outlet = .OutputPressureStag + DP_Jct(JctIndex)
                            P_Inlet = P_Exit(JctIndex)
                            OutletSign = 0
                        Case CSReliefValveTypeSurge
                            P_Outlet = .OutputPressureStag
                            P_Inlet = P_Exit(JctIndex)
                            OutletSign = 0
                            UseOutlet = True
                        Case 1
                            e1 = FindPipeEndpoint(p1Index, JctIndex) : e2 = FindPipeEndpoint(p2Index, JctIndex)
                            P_Outlet = PipeObj(p1Index).OutputPressureStag(e1)
                            P_Inlet = PipeObj(p2Index).OutputPressureStag(e2)
                    End Select
                Case JT_Pump
                    If .JPump.SubmergedPump <> 0 Then   'Pump is Submerged
                        P_Outlet = .JPump.SubmergedPressureSolver
                        ' The inlet is read from pipe 1 and the outlet from the submerged
                        ' pressure, so pipe 2 is not used.
                        p2Index = .PipeIndex(1)
                        e2 = FindPipeEndpoint(p2Index, JctIndex)
                        P_Inlet = PipeObj(p2Index).OutputPressureStag(e2)
                    Else
                        p1Index = .PipeIndex(1) : p2Index = .PipeIndex(2)
                        e1 = FindPipeEndpoint(p1Index, JctIndex) : e2 = FindPipeEndpoint(p2Index, JctIndex)
                        P_Outlet = PipeObj(p1Index).OutputPressureStag(e1)
                        P_Inlet = PipeObj(p2Index).OutputPressureStag(e2)
                    End If
                Case JT_GasAccumulator, 23, JT_SurgeTank
                    If .NumberOfPipes = 1 Then
                        p1Index = .PipeIndex(1)
                        e1 = FindPipeEndpoint(p1Index, JctIndex)
                        P_Outlet = PipeObj(p1Index).OutputPressureStag(e1)
                        P_Inlet = P_Outlet
                    ElseIf .NumberOfPipes = 2 Then
                        p1Index = .PipeIndex(1) : p2Index = .PipeIndex(2)
                        e1 = FindPipeEndpoint(p1Index, JctIndex) : e2 = FindPipeEndpoint(p2Index, JctIndex)
                        If e1 = 2 Then
                            P_Outlet = PipeObj(p1Index).OutputPressureStag(e1)
                            P_Inlet = PipeObj(p2Index).OutputPressureStag(e2)
                        Else
                            P_Inlet = PipeObj(p1Index).OutputPressureStag(e1)
                            P_Outlet = PipeObj(p2Index).OutputPressureStag(e2)
                        End If
                    Else
                        P_Outlet = .OutputPressureStag
                        P_Inlet = .OutputPressureStag
                    End If
                Case JT_Tank
                    P_Outlet = .OutputPressureStag
                    If (.NumberOfPipes = 1) Or (.JTank.AllPipesSameDepth) Then
                        'Use hydrostatic pressure of the pipe at the tank if all pipes at tank are same depth
                        p1Index = .PipeIndex(1)

                        ' Only pipe 1's hydrostatic pressure is used, which holds for a single
                        ' pipe or when all pipes sit at the same depth.
                        P_Inlet = .JTank.HydroPressAtPipe(1) + .JTank.SurfacePressureSolver
                    Else
                        ' With pipes at different depths no single inlet pressure applies, so the
                        ' value from GetSpecialOutputFlags(3, False) is used instead.
                        P_Inlet = GetSpecialOutputFlags(3, False)
                    End If
                Case JT_ExternalBoundary
                    If .NumberOfPipes = 1 Then
                        ' The sign of the first pipe decides which side carries DP_Jct; the two
                        ' sides always differ by DP_Jct. Example: stagnation 100 and DP_Jct 5 give
                        ' 105 and 100 for a positive pipe, 100 and 95 for a negative one.
                        If .PipeIndexSigned(1) > 0 Then
                            P_Outlet = .OutputPressureStag + DP_Jct(JctIndex)
                            P_Inlet = .OutputPressureStag
                        Else
                            P_Outlet = .OutputPressureStag
                            P_Inlet = .OutputPressureStag - DP_Jct(JctIndex)
                        End If
                    Else
                        P_Outlet = .OutputPressureStag
                        P_Inlet = P_Outlet
                        ' Both flags make directions 1 and 2 return the special-case value for a
                        ' multi-pipe boundary.
                        UseInlet = True
                        UseOutlet = True
                    End If
                Case JT_Spray
                    If Not (.NumOpenLegsAtJct > 1) Then
                        If .PipeIndexSigned(1) < 0 Then
                            P_Inlet = DP_Jct(JctIndex)
                            ' The pressure drop is applied only when DP_Jct exceeds the value from
                            ' GetSpecialOutputFlags(0, True); otherwise the stagnation and exit
                            ' pressures are used.
                            If P_Inlet > GetSpecialOutputFlags(0, True) Then
                                ' Math.Sign of the signed pipe index times its flow gives +1, -1
                                ' or 0, so DP_Jct is added or subtracted by flow direction; with
                                ' zero flow the inlet equals the stagnation pressure. Example:
                                ' stagnation 100, DP_Jct 5 and a negative product give 95.
                                P_Inlet = .OutputPressureStag + P_Inlet * Math.Sign(.PipeIndexSigned(1) * PipeObj(p1Index).OutputFlowPipe)
                                P_Outlet = .OutputPressureStag
                            Else
                                P_Inlet = .OutputPressureStag
                                P_Outlet = P_Exit(JctIndex)
                            End If
                            InletSign = 0
                        Else
                            P_Outlet = DP_Jct(JctIndex)
                            If P_Outlet > GetSpecialOutputFlags(0, True) Then
                                P_Outlet = .OutputPressureStag + P_Outlet * Math.Sign(.PipeIndexSigned(1) * PipeObj(p1Index).OutputFlowPipe)
                                P_Inlet = .OutputPressureStag
                            Else
                                P_Outlet = .OutputPressureStag
                                P_Inlet = P_Exit(JctIndex)
                            End If
                            OutletSign = 0
                        End If
                    Else
                        P_Outlet = .OutputPressureStag
                        P_Inlet = P_Exit(JctIndex)
                        OutletSign = 0
                        UseOutlet = True
                    End If
                Case 7, 27
                    P_Outlet = .OutputPressureStag
                    P_Inlet = P_Outlet
                Case JT_ControlValve
                    If .JValve.ExitType = -1 Then
                        P_Outlet = .OutputPressureStag + DP_Jct(JctIndex)
                        P_Inlet = .OutputPressureStag
                        OutletSign = 0
                    Else
                        e1 = FindPipeEndpoint(p1Index, JctIndex) : e2 = FindPipeEndpoint(p2Index, JctIndex)
                        P_Outlet = PipeObj(p1Index).OutputPressureStag(e1)
                        P_Inlet = PipeObj(p2Index).OutputPressureStag(e2)
                    End If
                Case JT_Orifice
                    If .JOrifice.ExitType = -1 Then
                        P_Outlet = .OutputPressureStag + DP_Jct(JctIndex)
                        P_Inlet = .OutputPressureStag
                        OutletSign = 0
                    Else
                        e1 = FindPipeEndpoint(p1Index, JctIndex) : e2 = FindPipeEndpoint(p2Index, JctIndex)
                        P_Outlet = PipeObj(p1Index).OutputPressureStag(e1)
                        P_Inlet = PipeObj(p2Index).OutputPressureStag(e2)
                    End If
                Case JT_FlowKnown
                    If .PipeIndexSigned(1) > 0 Then
                        P_Outlet = .OutputPressureStag + DP_Jct(JctIndex)
                        P_Inlet = .OutputPressureStag
                    Else
                        P_Outlet = .OutputPressureStag
                        P_Inlet = .OutputPressureStag - DP_Jct(JctIndex)
                    End If
                Case JT_Weir  'No SE for weirs, use some derived logic
                    If .JWeir.UseDownstreamAreaData < 0 Then
                        e1 = FindPipeEndpoint(p1Index, JctIndex)
                        P_Outlet = PipeObj(p1Index).OutputPressureStag(e1)
                        P_Inlet = .OutputPressureStag
                    Else
                        e1 = FindPipeEndpoint(p1Index, JctIndex)
                        e2 = FindPipeEndpoint(p2Index, JctIndex)
                        P_Outlet = PipeObj(p1Index).OutputPressureStag(e1)
                        P_Inlet = PipeObj(p2Index).OutputPressureStag(e2)
                    End If

                Case Else

                    If IsDeadEndType(JctIndex) Then
                        P_Outlet = .OutputPressureStag
                        P_Inlet = .OutputPressureStag
                    Else
                        e1 = FindPipeEndpoint(p1Index, JctIndex)
                        e2 = FindPipeEndpoint(p2Index, JctIndex)
                        P_Outlet = PipeObj(p1Index).OutputPressureStag(e1)
                        P_Inlet = PipeObj(p2Index).OutputPressureStag(e2)
                    End If
            End Select
            ' A fixed-flow system curve overrides every per-type value above, so this must stay
            ' after the Select.
            If .SystemCurveIsFixedFlow Then
                P_Outlet = .OutputPressureStag
                P_Inlet = .OutputPressureStag
            End If
            Select Case Direction
                Case 1, 3
                    'if the code knows the pressure is the absolute min or max, return this
                    If (.SolutionStatus = 8) Or (.SolutionStatus = 10) Then
                        InOutJctPress = GetSpecialOutputFlags(JS_HammerNeutral, False)
                        Exit Function
                    End If

                    ' If the direction is 1 then the solvers seeking the upstream side of the junction
                    ' and nothing is known getting the pressure is tricky and the code should chose between
                    ' inlet or the outlet pressure depending on what is known about the boundary
                    ' conditions.
                    If Direction = 1 Then
                        ' With endpoint 1 JctDynPress returns the dynamic pressure of the
                        ' inflowing pipe. InletSign is 0 only for a spray whose first pipe is
                        ' stored with a negative sign, where nothing is removed.
                        InOutJctPress = P_Outlet - (JctDynPress(JctIndex, 1, P_Outlet) * InletSign)
                        If (UseOutlet) Then
                            ' UseOutlet replaces the computed value; it is set for a surge relief,
                            ' a multi-pipe external boundary and a spray with more than one open
                            ' leg.
                            InOutJctPress = GetSpecialOutputFlags(JS_SpecialCase, False)
                        End If
                    ElseIf Direction = 3 Then
                        'In this case the code is seeking the real physical pressure.
                        ' (Not the pressure for the hammer code, so there is no dp due to velocity head
                        InOutJctPress = P_Outlet
                    End If
                Case 2, 4
                    If (.SolutionStatus = 8) Or (.SolutionStatus = 9) Then
                        InOutJctPress = GetSpecialOutputFlags(JS_HammerNeutral, False)
                        Exit Function
                    End If
                    ' If the direction is 2 then the solvers want the hammer pressure.
                    If Direction = 2 Then
                        ' OutletSign is 0 for exit control valves and orifices, type 2 and surge
                        ' reliefs, and sprays with a positive first pipe or several open legs, so
                        ' their inlet value is returned without dynamic pressure removed.
                        InOutJctPress = P_Inlet - (JctDynPress(JctIndex, 2, P_Inlet) * OutletSign)
                        ' UseInlet is set only for an external boundary with more than one pipe.
                        If (UseInlet) Then
                            InOutJctPress = GetSpecialOutputFlags(JS_SpecialCase, False)
                        End If
                    ElseIf Direction = 4 Then
                        ' If the direction is 4 then the solvers want the hammer pressure on the outlet side of the junction
                        ' for most pipes this is the same as Direction 2 unless a slope discontinuity has buggared it around
                        ' Change for ver 1.0 - if the leg at the jct is neutrally stable return 
                        'the special value, this allows the solver to maintain a neut stab leg
                        ' in it's neutrally stable state, but effectively dynamic pressure is meaningless there


                        If PrintMessage Then
                            InOutJctPress = GetSpecialOutputFlags(JS_SpecialCase, False)
                        Else
                            ' Direction 4 returns the inlet value without the dynamic-pressure
                            ' step used for direction 2.
                            InOutJctPress = P_Inlet
                        End If
                    End If
                Case 5, 6  'return actual pressure at time of closure
                    If (.SolutionStatus = 8) Then
                        InOutJctPress = GetSpecialOutputFlags(JS_HammerNeutral, False)
                    ElseIf (.SolutionStatus = 10) Then
                        InOutJctPress = P_Inlet
                    ElseIf (.SolutionStatus = 9) Then
                        InOutJctPress = P_Outlet
                    ElseIf Direction = 5 Then
                        ' Direction 5 gives the larger of the two sides, direction 6 the smaller.
                        InOutJctPress = CommonNumbers.Maximum(P_Outlet, P_Inlet)
                    Else
                        InOutJctPress = CommonNumbers.Minimum(P_Outlet, P_Inlet)
                    End If
            End Select
        End With
    End Function

    Private Function InOutJctTemp(ByRef JctIndex As Integer, ByRef Direction As String,
                                  Optional ByRef StaticProps As Boolean = False) As Single
    End Function

    Friend Function Is_Exit_Type(ByRef JctIndex As Integer) As Boolean
        ' When ErrorTrap is set a runtime error jumps to ErrHandler and the value assigned so far
        ' is returned; otherwise the error reaches the caller.
        If ErrorTrap Then On Error GoTo ErrHandler

        Is_Exit_Type = False
        With JctObj(JctIndex)
            Select Case .JctType
                Case JT_ControlValve
                    If .JValve.ExitType = -1 Then
                        Is_Exit_Type = True
                    End If
                Case JT_ReliefValve
                    Select Case .JReliefValve.ValveType
                        Case 2
                            Is_Exit_Type = True
                        Case CSReliefValveTypeSurge
                            If .GetJctState = jctstatusEnum.jctstatusOpen Then
                                Is_Exit_Type = True
                            End If
                    End Select
                Case JT_Orifice
                    If .JOrifice.ExitType = -1 Then
                        Is_Exit_Type = True
                    End If
                Case JT_Pump
                    ' Only -1 marks an exit here, while InOutJctPress treats any nonzero
                    ' SubmergedPump as submerged.
                    If (.JPump.SubmergedPump = -1) Then
                        Is_Exit_Type = True
                    End If

            End Select
        End With
ErrHandler:
    End Function

    '****************************************************************************
    'A junction has a known flow if
    '   the system curve has a fixed flow
    '   it is a flow junction
    '   it is an end of line junction with only one pipe
    '****************************************************************************
    Private Function IsKnownFlow(ByRef JctIndex As Integer) As Boolean
        IsKnownFlow = False
        If (JctObj(JctIndex).JctType = JT_FlowKnown) Or (JctObj(JctIndex).JctType = 11) Or JctIsFlowPump(JctIndex) Then
            IsKnownFlow = True
        ElseIf JctObj(JctIndex).SystemCurveIsFixedFlow Then
            IsKnownFlow = True
        ElseIf IsDeadEndType(JctIndex) Then
            IsKnownFlow = True
        ElseIf JctIsFCV(JctIndex) Then
            IsKnownFlow = True
        ElseIf (JctObj(JctIndex).JctType = JT_Spray) Then
            ' A spray counts only when closed and left with a single open leg.
            If (SprayJctIsOpen(JctIndex) = False) And (JctObj(JctIndex).NumOpenLegsAtJct = 1) Then
                IsKnownFlow = True
            End If
        ElseIf (JctObj(JctIndex).JctType = JT_ReliefValve) Then
            Select Case JctObj(JctIndex).JReliefValve.ValveType
                Case 1, 2
                    ' Type 1 and type 2 reliefs have known flow only while closed.
                    If (JctObj(JctIndex).GetJctState = jctstatusEnum.jctstatusClosed) Then
                        If (JctObj(JctIndex).JReliefValve.ValveType = 1) Or (JctObj(JctIndex).JReliefValve.ValveType = 2) Then
                            IsKnownFlow = True
                        End If
                    End If
            End Select
        End If
    End Function

    '****************************************************************************
    ' A junction has known Pressure if
    ' it not (fixed flow system curve
    ' it is a reservoir
    ' it is a fixed flow junction with ref boundary on
    ' it is a end of line junction
    ' it is a relief junction open to atmosphere
    ' the closed junction of a prv
    ' the control pressure is set at the junction
    '****************************************************************************
    Private Function IsKnownPressure(ByRef JctIndex As Integer) As Boolean
        With JctObj(JctIndex)
            ' A fixed-flow system curve never has known pressure, whatever the junction type.
            If .SystemCurveIsFixedFlow Then
                Return False
            ElseIf (.JctType = JT_Tank) Then   'reservoirs
                ' A tank without reference pressure falls through and returns False.
                If (.JTank.IsReferencePressure) Then
                    IsKnownPressure = True
                End If
            ElseIf (.JctType = JT_ExternalBoundary) Then 'General or dummy boundary
                IsKnownPressure = True
            ElseIf (.JctType = JT_Weir) Then 'Weir
                IsKnownPressure = True
            ElseIf (.JctType = JT_FlowKnown Or .JctType = JT_GasAccumulator Or .JctType = JT_SurgeTank) And .IsReferencePressure Then   'Fixed Flow with ref boundary on
                IsKnownPressure = True
            ElseIf .JctType = JT_Pump And IsSubmergedPump(JctIndex) And (.SpecialConditionSolver = 0 Or .SpecialConditionSolver = 2) Then  'submerged pump
                IsKnownPressure = True
            ' VB And binds tighter than Or, so this reads: the junction is open and is an exit
            ' control valve, an exit orifice, a type 2 relief, or a surge relief with one open
            ' leg. And and Or do not short-circuit, so Is_Exit_Type and ReliefValveType run for
            ' every junction that reaches this test.
            ElseIf .GetJctState = jctstatusEnum.jctstatusOpen And (Is_Exit_Type(JctIndex) And .JctType = JT_ControlValve Or Is_Exit_Type(JctIndex) And .JctType = JT_Orifice Or .JctType = JT_ReliefValve And ReliefValveType(JctIndex) = 2 Or
                              .JctType = JT_ReliefValve And ReliefValveType(JctIndex) = CSReliefValveTypeSurge And .NumOpenLegsAtJct = 1) Then   'open exit valves, reliefs
                IsKnownPressure = True
            ' This test sits below the exit-valve checks and above the PRV, PSV and pump-control
            ' checks, so a nonzero ModelStatus blocks only those later cases.
            ElseIf .ModelStatus <> 0 Then          'leak etc
                Return False
            ElseIf (.JctType = JT_Spray) And (.NumOpenLegsAtJct = 1) Then   'end of line spray closed
                IsKnownPressure = True
            ElseIf JctIsPRV(JctIndex) Then
                IsKnownPressure = True        'PRV
            ElseIf JctIsPSV(JctIndex) Then
                IsKnownPressure = True        'PBV
            ElseIf Not PumpCtrlState(JctIndex) < 5 Then

                IsKnownPressure = True        'Pump Control Valve
            Else
                Return False
            End If
        End With
    End Function
    'end of IsKnownPressure

    Private Function IsKnownTemperature(ByRef JctIndex As Integer) As Boolean
    End Function

    '****************************************************************************
    ' Checks to see if a pipe is an in flowing pipe at a junction
    '****************************************************************************
    Private Function IsPipeInFlow(ByRef jct As Integer, ByRef Pipe As Integer) As Boolean
        ' Only the first two signed slots are checked, and Pipe must match the sign stored there,
        ' so a pipe stored negative or in a later slot does not count as inflowing.
        If (JctObj(jct).PipeIndexSigned(1) = Pipe) Or (JctObj(jct).PipeIndexSigned(2) = Pipe) Then
            IsPipeInFlow = True
        Else
            IsPipeInFlow = False
        End If
    End Function

    Private Sub JacobianDiag(ByRef DF(,) As Double)
        Dim ic, i, il, jct, ld, ll As Integer, DP As Double
        ' ReDim clears DF and sizes it 0 to NEQNS; row and column 0 stay unused because equations
        ' are numbered from 1. JacobianOffDiag does not resize DF, so this must run first.
        ReDim DF(NEQNS, NEQNS)
        For i = 1 To NEQNS
            jct = JctNumOfEqn(i)
            For il = 1 To JctObj(jct).NumLegsAtJct
                ll = JctObj(jct).LegsAtJct(il)
                With SolverLegObj(ll)
                    If (.LegType = SolverLegObject.legtypeEnum.legtypeVariable) Then
                        If (JctObj(jct).LegsAtJctSigned(il) > 0) Then
                            ' A leg listed with a positive sign at this junction has its far end
                            ' at FirstJctIndex and dPAddLeg is added; otherwise the far end is
                            ' LastJctIndex and dPAddLeg is subtracted. Only |DP| enters the
                            ' derivative, but the sign of dPAddLeg changes its size.
                            ld = .FirstJctIndex : DP = JctObj(ld).OutputPressureStag - JctObj(jct).OutputPressureStag + .dPAddLeg
                        Else
                            ld = .LastJctIndex : DP = JctObj(ld).OutputPressureStag - JctObj(jct).OutputPressureStag - .dPAddLeg
                        End If
                        If .LegType = SolverLegObject.legtypeEnum.legtypeClosed Then DP = 0
                        ' Leg flow goes as sqrt(|DP|/RLeg), so its derivative with respect to this
                        ' junction's pressure is -0.5/sqrt(|DP|*RLeg). Example: DP 400 and RLeg 1
                        ' add -0.5/20 = -0.025. A zero DP or RLeg is skipped because the
                        ' derivative would divide by zero.
                        If (Math.Abs(DP) > 0) And (Math.Abs(.RLeg) > 0) Then DF(i, i) = DF(i, i) - 0.5 / Math.Sqrt(Math.Abs(DP) * .RLeg)

                    End If
                End With
            Next
            If (JctObj(jct).JctType = JT_Spray) Then
                ' An open spray discharges to P_Exit, which is not an unknown, so it adds only a
                ' diagonal term of the same square-root form using RSpray.
                DP = P_Exit(jct) - JctObj(jct).OutputPressureStag
                If (Math.Abs(DP) > 0) Then
                    If (SprayJctIsOpen(jct) And (JctObj(jct).JSpray.RSpray <> 0)) Then   'spray
                        DF(i, i) = DF(i, i) - 0.5 / Math.Sqrt(Math.Abs(DP * JctObj(jct).JSpray.RSpray))
                    End If
                End If

            ElseIf (JctObj(jct).JctType = JT_ReliefValve) Then
                If (JctObj(jct).JReliefValve.ValveType = CSReliefValveTypeSurge) And (JctObj(jct).GetJctState = jctstatusEnum.jctstatusOpen) Then
                    DP = P_Exit(jct) - JctObj(jct).OutputPressureStag
                    If (Math.Abs(DP) > 0) Then
                        If (ReliefValveJctIsOpen(jct) And (JctObj(jct).JReliefValve.RSpray <> 0)) Then   'reliefs
                            DF(i, i) = DF(i, i) - 0.5 / Math.Sqrt(Math.Abs(DP * JctObj(jct).JReliefValve.RSpray))
                        End If
                    End If
                End If
            End If
            ' A row that got no contribution gets 1 on the diagonal so the matrix stays
            ' nonsingular.
            If DF(i, i) = 0 Then DF(i, i) = 1
        Next
    End Sub

    Private Sub JacobianOffDiag(ByRef DF(,) As Double)

        Dim ic, f, i, il, jct, ld, ll, svi As Integer, DP As Double
        ' Each pair of coupled equations is filled once, from the row with the lower number, then
        ' mirrored so the matrix stays symmetric; the last row has no higher neighbour and is
        ' skipped.
        For i = 1 To NEQNS - 1
            jct = JctNumOfEqn(i)
            For il = 1 To JctObj(jct).NumLegsAtJct
                ll = JctObj(jct).LegsAtJct(il)
                With SolverLegObj(ll)
                    If (.LegType = SolverLegObject.legtypeEnum.legtypeVariable) Then
                        If (JctObj(jct).LegsAtJctSigned(il) > 0) Then
                            ld = .FirstJctIndex
                        Else
                            ld = .LastJctIndex
                        End If
                        svi = JctObj(ld).JctEqnNumber
                        ' Neighbours whose equation number is not above i were filled from their
                        ' own row, or have no equation, and add nothing here.
                        If svi > i Then
                            If (JctObj(jct).LegsAtJctSigned(il) > 0) Then
                                DP = JctObj(jct).OutputPressureStag - JctObj(ld).OutputPressureStag - .dPAddLeg
                            Else
                                DP = JctObj(jct).OutputPressureStag - JctObj(ld).OutputPressureStag + .dPAddLeg
                            End If
                            If (Math.Abs(DP) > 0) And (Math.Abs(.RLeg) > 0) Then

                                ' Positive, matching the negative diagonal term for the same leg.
                                ' Parallel legs between the same two junctions add up before the
                                ' mirror copy.
                                DF(i, svi) = DF(i, svi) + 0.5 / Math.Sqrt(Math.Abs(DP) * .RLeg)
                                DF(svi, i) = DF(i, svi)
                            End If
                        End If
                    Else
                        DP = 0
                    End If
                End With
            Next

        Next
    End Sub

    ''' <summary>
    ''' Returns -1 when the junction ends a leg because its flow or pressure is set there, and 0
    ''' otherwise.
    ''' </summary>
    Private Function JctAtLegEndPoint(ByRef jct As Integer, ByRef IncludeClosed As Boolean) As Integer
        'Finds if a junction is adjacent to a branch
        'or at some point when the discharge into the junction is known
        'because the junction is a branch or a flow control then
        'whatever valve state it still has a known flow that is
        'part of the source sink legs
        Dim ClPipes As Integer, Pipe As Integer
        Dim PrevJct As Integer
        Dim fhlp As Integer
        'Is the flow known?
        JctAtLegEndPoint = 0
        With JctObj(jct)
            ' A fixed-flow system curve ends a leg whatever the junction type.
            If .SystemCurveIsFixedFlow Then
                'The system curve is fixed flow that is good enough we have
                'to solve for the fixed flow parameters as if they were
                'soure/sink legs
                JctAtLegEndPoint = -1
                Exit Function
            End If

            'Test the junction
            Select Case .JctType
                Case JT_Tank
                    If (.NumberOfPipes = 2) And (Not .JTank.IsReferencePressure) Then
                        JctAtLegEndPoint = 0
                    Else
                        JctAtLegEndPoint = -1
                    End If
                Case JT_FlowKnown, JT_ExternalBoundary, 11, 18, 19, 26
                    JctAtLegEndPoint = -1
                Case JT_Spray
                    If .NumberOfPipes > 2 Then
                        JctAtLegEndPoint = -1
                        Exit Function
                    End If
                    If (.SpecialConditionSolver = 0) Then
                        JctAtLegEndPoint = -1
                    ElseIf (.SpecialCondition = 7) And (.JSpray.FlowState <> 1) Then
                        'if it has other boundary condition then
                        'the special condition is there to produce a zero flow
                        'inelegant  but effective way of including a valve curve
                        'at a junction
                        JctAtLegEndPoint = -1
                    End If

                Case 7, 27
                    If IncludeClosed = False Then
                        'If it is counted closed then it is just
                        'like any other  pipe  tee etc
                        ClPipes = 0
                        ' Only pipes with an empty PipeClosedBy count, so closing pipes can turn
                        ' the junction back into a plain through junction.
                        For fhlp = 1 To .NumberOfPipes
                            Pipe = GetNthPipeIndex(jct, fhlp, False)
                            If Pipe > 0 Then
                                If (PipeObj(Pipe).PipeClosedBy = "") Then ClPipes = ClPipes + 1
                            End If
                        Next
                        If (ClPipes > 2) Then JctAtLegEndPoint = -1
                    Else
                        JctAtLegEndPoint = -1
                    End If
                Case JT_Branch
                    If .JBranch.IsThereBoundaryFlow Then
                        JctAtLegEndPoint = -1
                    ElseIf (IncludeClosed = False) Then
                        ClPipes = 0
                        For fhlp = 1 To .NumberOfPipes
                            Pipe = .PipeIndex(fhlp)
                            If (Pipe > 0) Then
                                If (PipeObj(Pipe).PipeClosedBy = "") Then ClPipes = ClPipes + 1
                            End If
                        Next
                        'Remember a branch can have many pipes
                        'in general we consider any pipe at a branch has known flow
                        'when the flow boundary is indicated =1 We found
                        'circumstances in which when you input =1 at
                        'a 3 pipe or more branch you get semi undetermined
                        'problems that crash the solver
                        If (ClPipes > 2) Then JctAtLegEndPoint = -1
                    Else
                        ' When closed pipes are included, more than two pipes of any state end the
                        ' leg.
                        If (.NumberOfPipes > 2) Then
                            JctAtLegEndPoint = -1
                        End If
                    End If
                Case JT_ControlValve, JT_Orifice
                    If Is_Exit_Type(jct) Then JctAtLegEndPoint = -1
                Case JT_Weir
                    JctAtLegEndPoint = -1
                Case 23, 25
                    If .NumberOfPipes = 2 Then
                        JctAtLegEndPoint = 0
                    Else
                        JctAtLegEndPoint = -1
                    End If
                Case JT_GasAccumulator
                    If (.NumberOfPipes = 2) And (Not .JGasAccumulator.UseReferencePressure) Then
                        JctAtLegEndPoint = 0
                    Else
                        JctAtLegEndPoint = -1
                    End If
                Case JT_SurgeTank
                    If (.NumberOfPipes = 2) And .JSurgeTank.OneWaySurgeTank And (.JSurgeTank.InitialCheckValveState = CSCheckValveOpen) Then
                        JctAtLegEndPoint = 0
                    ElseIf (.NumberOfPipes = 2) And (.JSurgeTank.UseReferencePressure = 0) Then
                        JctAtLegEndPoint = 0
                    Else
                        JctAtLegEndPoint = -1
                    End If
                Case JT_ReliefValve
                    Select Case .JReliefValve.ValveType
                        Case 1
                            ' A type 1 relief ends the leg when closed or balanced.
                            If (.GetJctState = jctstatusEnum.jctstatusClosed) Then
                                JctAtLegEndPoint = -1
                            End If
                            If (.JReliefValve.Balanced) Then
                                JctAtLegEndPoint = -1
                            End If
                        Case 2
                            JctAtLegEndPoint = -1
                        Case CSReliefValveTypeSurge
                            If (.GetJctState = jctstatusEnum.jctstatusOpen) Then
                                JctAtLegEndPoint = -1
                            End If

                    End Select
                Case JT_Pump
                    If JctIsFlowPump(jct) Or IsSubmergedPump(jct) Or JctIsControlDischargePressurePump(jct) Or JctIsControlSuctionPressurePump(jct) Then JctAtLegEndPoint = -1
                Case Else
                    If JctIsPRV(jct) Then
                        JctAtLegEndPoint = -1
                    ElseIf JctIsPSV(jct) Then
                        JctAtLegEndPoint = -1
                    ElseIf JctIsFCV(jct) Then
                        JctAtLegEndPoint = -1
                    End If
            End Select
        End With

    End Function

    Friend Function JctCanSetLegPressure(ByRef LegIndex As Integer, ByRef JctIndex As Integer) As Boolean


        With JctObj(JctIndex)
            If (.SystemCurveIsFixedFlow) Then
                Return False
            ElseIf (.JctType = JT_Tank) Then   'reservoirs
                If (.JTank.IsReferencePressure) Then 'permanent reservoirs
                    Return True
                End If
            ElseIf (.JctType = JT_ExternalBoundary) Then 'General or dummy boundary
                Return True
            ElseIf (.JctType = JT_SurgeTank) Then 'Surge Tank
                ' A one-way surge tank with an open check valve never sets leg pressure, even with
                ' a reference pressure; it falls through to Return False.
                If (.JSurgeTank.OneWaySurgeTank And (.JSurgeTank.InitialCheckValveState = CSCheckValveOpen)) Then
                ElseIf (.JSurgeTank.UseReferencePressure > 0) Then
                    Return True
                End If
            ElseIf (.JctType = JT_GasAccumulator) Then 'gas accumulator
                If (.JGasAccumulator.UseReferencePressure) Then Return True
            ElseIf (.JctType = JT_FlowKnown) Then 'Fixed Flow
                If (.JFlowKnown.UseReferencePressure) Then Return True
            ElseIf (.JctType = JT_Spray) Then   'Spray
                If (SprayJctIsOpen(JctIndex) And (.ModelStatus = 0)) Then Return True
            ElseIf (JT_ControlValve = .JctType) Or (.JctType = JT_Orifice) Then    'control valves/pressure control valvesexit types (excluding FCV etc)
                If (Is_Exit_Type(JctIndex) And (.GetJctState = jctstatusEnum.jctstatusOpen)) Then Return True
            ElseIf .JctType = JT_ReliefValve Then     'reliefs types (excluding PRV etc)
                If (Is_Exit_Type(JctIndex) And (.GetJctState = jctstatusEnum.jctstatusOpen)) Then Return True
            ElseIf (.JctType = JT_PressureReducingValve) Then 'PRV
                ' A PRV sets pressure only in the leg holding its pipe 2 and a PSV only in the leg
                ' holding its pipe 1, and only while open, with ModelStatus 0 and that leg not
                ' closed.
                If (LegIndex > 0) Then
                    If (JctIsPRV(JctIndex) And (.GetJctState = jctstatusEnum.jctstatusOpen)) Then
                        If (LegIndex = PipeObj(.PipeIndex(2)).PipeInWhichLeg) And (.ModelStatus = 0) And (SolverLegObj(LegIndex).LegType <> SolverLegObject.legtypeEnum.legtypeClosed) Then
                            Return True
                        End If
                    ElseIf (JctIsPSV(JctIndex) And (.GetJctState = jctstatusEnum.jctstatusOpen)) Then
                        If (LegIndex = PipeObj(.PipeIndex(1)).PipeInWhichLeg) And (.ModelStatus = 0) And (SolverLegObj(LegIndex).LegType <> SolverLegObject.legtypeEnum.legtypeClosed) Then
                            Return True
                        End If
                    End If
                End If
            ElseIf .JctType = JT_Pump Then 'Pumps
                If (.JPump.SubmergedPump And (.SpecialConditionSolver = 0)) Then
                    If Not JctIsFlowPump(JctIndex) Then
                        Return True
                    End If
                ElseIf (.JPump.SubmergedPump And (.SpecialCondition = 2) And ((.ModelStatus = 0) Or (.ModelStatus = 2))) Then
                    Return True
                ElseIf (LegIndex > 0) Then
                    ' Pressure is set only when PumpCtrlState is 5 or more; a discharge-control
                    ' pump sets the leg of pipe 2, a suction-control pump the leg of pipe 1.
                    If Not PumpCtrlState(JctIndex) < 5 Then   ' check the junction knows the pressure
                        If (JctIsControlDischargePressurePump(JctIndex)) Then
                            If (LegIndex = PipeObj(.PipeIndex(2)).PipeInWhichLeg) Then Return True
                        ElseIf JctIsControlSuctionPressurePump(JctIndex) Then
                            If (LegIndex = PipeObj(.PipeIndex(1)).PipeInWhichLeg) Then Return True
                        End If
                    End If
                End If
            ElseIf .JctType = JT_Weir Then
                If (.JWeir.IsReferencePressure) Then Return True
            End If
            Return False
        End With
    End Function

    Private Function IsDeadEndType(ByRef JctIndex As Integer) As Boolean
        ' Dead ends are type 11 junctions, closed type 2 reliefs, and single-pipe junctions of
        ' types 23, 25 and accumulator, surge tank and tank types under the conditions below.
        IsDeadEndType = False
        With JctObj(JctIndex)
            ' A fixed-flow system curve is never a dead end.
            If (.SystemCurveIsFixedFlow) Then
                IsDeadEndType = False
            ElseIf (.JctType = 25) Then
                If (.NumberOfPipes = 1) Then
                    IsDeadEndType = True
                End If
            ElseIf (.JctType = 11) Then
                IsDeadEndType = True
            ElseIf (.JctType = JT_GasAccumulator) Then
                If (.NumberOfPipes = 1) And (.SpecialCondition = 5) Then
                    IsDeadEndType = True
                ElseIf (.NumberOfPipes = 1) And (Not .JGasAccumulator.UseReferencePressure) Then
                    IsDeadEndType = True
                End If
            ElseIf (.JctType = 23) Then
                If (.NumberOfPipes = 1) Then
                    IsDeadEndType = True
                End If
            ElseIf (.JctType = JT_ReliefValve) Then
                If (.JReliefValve.ValveType = 2) Then
                    If (.GetJctState = jctstatusEnum.jctstatusClosed) Then
                        IsDeadEndType = True
                    End If
                End If
            ElseIf (.JctType = JT_SurgeTank) Then
                If (.NumberOfPipes = 1) And (.SpecialCondition = 5) Then
                    IsDeadEndType = True
                ElseIf (.NumberOfPipes = 1) And (.JSurgeTank.OneWaySurgeTank And (.JSurgeTank.InitialCheckValveState = CSCheckValveOpen)) Then
                    IsDeadEndType = True
                ElseIf (.NumberOfPipes = 1) And (.JSurgeTank.UseReferencePressure = 0) Then
                    IsDeadEndType = True
                End If
            ElseIf .JctType = JT_Tank Then
                If (.NumberOfPipes = 1) And (Not .JTank.IsReferencePressure) Then
                    IsDeadEndType = True
                End If
            End If
        End With
    End Function

    Public Function JctDynPress(ByRef JctIndex As Integer, ByRef EndPoint As Integer, Optional ByRef JctPressure As Single = -1) As Single
        'Given a junction and the end point
        'Giviu the dynamic head

        'Find the pipe
        Dim il, ip As Integer, dpIn, dpOut, dp As Single
        JctDynPress = 0
        Dim PipeSign As Single
        Dim avVol As Double
        Dim T As Double
        Dim k As Double
        Dim Aded As Double
        Dim PipeInWH As Boolean
        Dim ICorr As Double

        '********************************************************
        'For reservoirs and end of line dead ends the full pressure
        'may be recovered so we add back dynamic pressure to the
        'hammer pressure
        If (JctObj(JctIndex).JctType = JT_Tank) Then
            JctDynPress = 0
            Exit Function
        End If
        ' Weirs likewise add no dynamic pressure.
        If (JctObj(JctIndex).JctType = JT_Weir) Then

            JctDynPress = 0
            Exit Function
        End If

        ' An external boundary uses the averaged value from two pipes up; other junctions only
        ' from three.
        If JctObj(JctIndex).JctType = JT_ExternalBoundary Then
            If (JctObj(JctIndex).NumberOfPipes > 1) Then
                JctDynPress = AvgJctDynPress(JctIndex)
                Exit Function
            End If

        ElseIf (JctObj(JctIndex).NumberOfPipes > 2) Then
            JctDynPress = AvgJctDynPress(JctIndex)
            Exit Function
        End If

        dpIn = 0 : dpOut = 0 : dp = 0
        If (JctObj(JctIndex).NumberOfPipes = 1) Then
            ip = JctObj(JctIndex).PipeIndex(1)
            dpIn = DynPressureInPipe_Fathom(PipeObj(ip).OutputFlowPipe, ip)
            dpOut = dpIn
        Else
            ' With two pipes the positively signed one gives dpIn and the negative one dpOut; if
            ' both have the same sign the other side stays 0.
            For il = 1 To JctObj(JctIndex).NumberOfPipes
                ip = JctObj(JctIndex).PipeIndexSigned(il)
                If (ip > 0) Then
                    dpIn = DynPressureInPipe_Fathom(PipeObj(ip).OutputFlowPipe, ip)
                ElseIf (ip < 0) Then
                    ip = Math.Abs(ip)
                    dpOut = DynPressureInPipe_Fathom(PipeObj(ip).OutputFlowPipe, ip)
                End If
            Next
        End If

        ' Endpoint 1 returns the inflow side, any other value the outflow side.
        If (EndPoint = 1) Then
            JctDynPress = dpIn
        Else
            JctDynPress = dpOut
        End If

    End Function

End Module

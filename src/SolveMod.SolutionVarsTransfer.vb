Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System.Math
Partial Module SolveMod

    'global variables

#Region "Specialized Routines"

    ''' <summary>
    ''' Carries solved leg flows into junction and pipe pressures. TargetLeg 0 processes every leg;
    ''' any other value processes only that leg. DPDeficit is written only when CalcDPDeficit is set
    ''' and TargetLeg &gt; 0.
    ''' </summary>
    Public Sub XferSolutionVars(ByVal TargetLeg As Integer, Optional ByRef UpdatePipeResistance As Boolean = True, _
        Optional ByRef RestoreSolutionStatus As Boolean = False, Optional ByRef CalcDPDeficit As Boolean = False, _
        Optional ByRef DPDeficit As Single = 0)
        'Transfers solution variables stored in the solver legs to junctions and pipes

        Dim SavedSolutionStatus(MaxJctIndex) As Integer
        ' Declared at routine scope because its value after the pipe traversal (the closing
        ' junction of the last leg walked) is read again when DPDeficit is computed.
        Dim CommonJct As Integer

        '    legs closed QJL=0
        '    first pipe QP=QJL
        '    other direction closed: DP closed=DP last pipe, etc, QP<>QJL, reverse DP closed to cause QP<>QJL in other direction
        '    PRV at P2, AddedDP=0

        'Temporary kludge code
        If RestoreSolutionStatus Then
            ' Saved because the pressure transfer below clears SolutionStatus on every junction it
            ' sets.
            For i As Integer = 1 To MaxJctIndex
                SavedSolutionStatus(i) = JctObj(i).SolutionStatus
            Next i
        End If

        'Set selected leg index scan range to process
        Dim FirstSelectedLeg As Integer, LastSelectedLeg As Integer
        If TargetLeg = 0 Then
            FirstSelectedLeg = 1
            LastSelectedLeg = NumSolverLegObjs
        Else
            FirstSelectedLeg = TargetLeg
            LastSelectedLeg = TargetLeg
        End If

        'transfer leg flows to pipe flows
        TransferLegFlowToPipe(0)

        'set all variable legs to done status, all others to undone
        For LegIndex As Integer = 1 To NumSolverLegObjs
            ' Variable legs start as done, so they act as the known-pressure sources. The check on
            ' neighbouring legs below accepts a leg only when an adjacent leg is already done.
            With SolverLegObj(LegIndex)
                If .LegType = SolverLegObject.legtypeEnum.legtypeVariable Then
                    .LegDoneStatus = -1
                Else
                    .LegDoneStatus = 0
                End If
            End With
        Next LegIndex

        'DO WHILE in DESIGN
        Dim FirstJctIndex, LastJctIndex As Integer
        Dim DirectionFlag As Integer
        Dim FlowDirection As Integer
        Dim LegTfrFlagged As Boolean
        Dim PipeIndex As Integer
        Dim UpStreamJctForPipe, DnStreamJctForPipe As Integer
        Dim UpElevFt As Single, DnElevFt As Single
        Dim UpEleva As Single, DownEleva As Single
        Dim UpStreamPipeEndPoint As Integer, DnStreamPipeEndPoint As Integer
        Dim UpPipeEndPointJct As Integer, DnPipeEndPointJct As Integer
        Dim PipeV As Integer
        Dim tmpOffPipeV, UnkDpn As Double
        Dim RJDn, RJDnWier, RJDnWierComp, ReliefDp As Double
        Dim LegIsFlowedIntoPipe As Boolean
        Dim PipeV2, PipeToPipeEndpt, PipeToInPipePump As Integer
        Dim PipeIndexUnknownDp, Pipeindex7 As Integer
        Dim LegIsClosedFromPipe As Boolean
        Dim LJ As Integer, LP As Integer
        Dim LegDoneStatus As Integer
        LegDoneStatus = -1
        ' Fixed-point pass: repeat until a full pass completes no leg. A leg is only processed
        ' while its status is 0 and is set to -1 when it transfers, so each extra pass completes
        ' at least one more leg and the loop ends after at most one pass per leg plus one.
        Do While LegDoneStatus <> 0
            LegDoneStatus = 0
            For LegIndex As Integer = FirstSelectedLeg To LastSelectedLeg
                With SolverLegObj(LegIndex)
                    If .LegType > 0 Then
                        If .LegDoneStatus = 0 Then
                            '500           Get starting and ending junctions
                            '520           If NOT initialized junction is at end of pipe, get flow direction for setting pressure
                            '530           If pressure at setter junction is unknown, add in AddedDP to pressure at known junction
                            '570           Else start with outboard junction of leg, going toward known leg
                            'loop through both directions of each leg
                            For DirectionFlag = 1 To 2
                                '    START AT FIRST JunctionIndex
                                If DirectionFlag = 1 Then
                                    FirstJctIndex = .FirstJctIndex
                                    LastJctIndex = .LastJctIndex
                                    ' Pressure is always computed at FirstJctIndex from the known
                                    ' pressure at LastJctIndex. FlowDirection is -1 when walking
                                    ' first to last and +1 in reverse.
                                    FlowDirection = -1
                                Else
                                    FirstJctIndex = .LastJctIndex
                                    LastJctIndex = .FirstJctIndex
                                    FlowDirection = 1
                                End If

                                '    IF FIRST JctIndex IS KNOWN, SWAP ENDS TO START W/ NOT-KNOWN END
                                If .LegType = SolverLegObject.legtypeEnum.legtypeSet Then
                                    If IsKnownFlow(LastJctIndex) = True Then
                                        CommonNumbers.SwapIntegers(FirstJctIndex, LastJctIndex)
                                        ' Flipping which end is set also flips FlowDirection, so
                                        ' the sign applied to dPAddLeg and LegDP_Hydro stays tied
                                        ' to the leg's own first-to-last orientation.
                                        FlowDirection = -FlowDirection
                                    End If
                                ElseIf .LegType = SolverLegObject.legtypeEnum.legtypeDependent Then
                                    If JctIsPRV(LastJctIndex) Or JctIsPSV(LastJctIndex) Or JctIsControlOrFlowPump(LastJctIndex, True) Then
                                        CommonNumbers.SwapIntegers(FirstJctIndex, LastJctIndex)
                                        FlowDirection = -FlowDirection
                                    End If
                                End If

                                'IF NOT ABLE TO SET PRESSURE AT JCT2
                                'THEN RESTORE JSLV(JCT2,I2)=UNDONE
                                LegTfrFlagged = False
                                ' Transfer is allowed when the far junction fixes the leg pressure
                                ' itself, or when another leg at that junction is already done and
                                ' its pressure is therefore known.
                                If JctCanSetLegPressure(LegIndex, LastJctIndex) = True Then
                                    LegTfrFlagged = True
                                Else
                                    For LegOrdinal As Integer = 1 To JctObj(LastJctIndex).NumLegsAtJct
                                        LP = JctObj(LastJctIndex).LegsAtJct(LegOrdinal)
                                        If LegIndex <> LP Then
                                            ' Status is read as it stands, so a leg completed
                                            ' earlier in this same pass can already enable this
                                            ' one.
                                            If SolverLegObj(LP).LegDoneStatus = -1 Then
                                                LegTfrFlagged = True
                                                Exit For
                                            End If
                                        End If
                                    Next LegOrdinal
                                End If
                                'Pressures known in other cases if the junction is a PSV, FCV or flowing pump, and the Leg joins the Pipe other than at the pump
                                If JctIsPSV(FirstJctIndex) Or JctIsFCV(FirstJctIndex) Or JctIsFlowPump(FirstJctIndex) Then
                                    ' The leg is blocked when it starts at the outlet pipe
                                    ' (PipeIndex(2)) of such a junction, whether that is the leg's
                                    ' first or last pipe.
                                    If JctObj(FirstJctIndex).PipeIndex(2) = .PipeIndex(1) Then
                                        LegTfrFlagged = False
                                    ElseIf JctObj(FirstJctIndex).PipeIndex(2) = .LastPipeIndex(False) Then
                                        LegTfrFlagged = False
                                    End If
                                ElseIf JctObj(FirstJctIndex).JctType = JctTypeEnum.jctWEIR Then
                                    If JctObj(FirstJctIndex).PipeIndex(2) = .PipeIndex(1) Then
                                        LegTfrFlagged = False
                                    ElseIf JctObj(FirstJctIndex).PipeIndex(2) = .LastPipeIndex(False) Then
                                        LegTfrFlagged = False
                                    End If
                                End If

                                '    IF PRV HAS JCT1=J, RESET JSLV(JCT2,I2) TO UNDONE
                                With JctObj(LastJctIndex)
                                    If JctIsPRV(LastJctIndex) Then
                                        ' The sign in LegsAtJctSigned gives the leg's side of the
                                        ' junction. PRVs and discharge-control pumps block a
                                        ' positive entry; PSVs, downstream relief recirc pumps and
                                        ' suction-control pumps block a negative one.
                                        If .LegsAtJctSigned(1) = LegIndex Then
                                            LegTfrFlagged = False
                                        ElseIf .LegsAtJctSigned(2) = LegIndex Then
                                            LegTfrFlagged = False
                                        End If
                                    ElseIf JctIsPSV(LastJctIndex) Then
                                        If .LegsAtJctSigned(1) = -LegIndex Then
                                            LegTfrFlagged = False
                                        ElseIf .LegsAtJctSigned(2) = -LegIndex Then
                                            LegTfrFlagged = False
                                        End If
                                    ElseIf .JctType = JctTypeEnum.jctVALVERECIRCPUMP Then
                                        If .JReliefValve.ValveType = ReliefValveTypeEnum.rvDownStream Then
                                            If .LegsAtJctSigned(1) = -LegIndex Then
                                                LegTfrFlagged = False
                                            ElseIf .LegsAtJctSigned(2) = -LegIndex Then
                                                LegTfrFlagged = False
                                            End If
                                        End If
                                    ElseIf JctIsControlDischargePressurePump(LastJctIndex) Then
                                        If .LegsAtJctSigned(1) = LegIndex Then
                                            LegTfrFlagged = False
                                        ElseIf .LegsAtJctSigned(2) = LegIndex Then
                                            LegTfrFlagged = False
                                        End If
                                    ElseIf JctIsControlSuctionPressurePump(LastJctIndex) Then
                                        If .LegsAtJctSigned(1) = -LegIndex Then
                                            LegTfrFlagged = False
                                        ElseIf .LegsAtJctSigned(2) = -LegIndex Then
                                            LegTfrFlagged = False
                                        End If
                                    End If
                                End With

                                'Transfer solution variables
                                If LegTfrFlagged = True And .LegType <> SolverLegObject.legtypeEnum.legtypeClosed Then
                                    ' A junction that sets the leg pressure already holds its
                                    ' pressure, but the leg is still marked done below.
                                    If JctCanSetLegPressure(LegIndex, FirstJctIndex) = True Then
                                        'By definition nothing more to do
                                    Else
                                        If .FlowLeg = 0.0# Then
                                            ' With no flow there is no friction or pump term, only
                                            ' the added leg pressure difference.
                                            JctObj(FirstJctIndex).OutputPressureStag = JctObj(LastJctIndex).OutputPressureStag + FlowDirection * .dPAddLeg
                                        Else
                                            If JctIsPRV(LastJctIndex) And JctObj(LastJctIndex).GetJctState = jctstatusEnum.jctstatusOpen Then
                                                'The PRV is open, and no Control based on another junction is active
                                                If JctObj(LastJctIndex).JControlValve.OverrideState = cvoverrideStateEnum.cvoverrideStateNormal Then
                                                    ' An open PRV fixes the pressure at its set point.
                                                    ' The leg's friction and added DP then give the
                                                    ' pressure at the other end.
                                                    JctObj(FirstJctIndex).OutputPressureStag = _
                                                                        JctObj(LastJctIndex).JControlValve.PrSet - SolverLegObj(LegIndex).RLeg * Abs(SolverLegObj(LegIndex).FlowLeg) ^ 2 + SolverLegObj(LegIndex).dPAddLeg
                                                Else
                                                    'Using Reduced Source Override, so the leg Dp is determined at the leg flow rate
                                                    JctObj(FirstJctIndex).OutputPressureStag = _
                                                        JctObj(LastJctIndex).JControlValve.OverrideControlSolver - SolverLegObj(LegIndex).RLeg * Abs(SolverLegObj(LegIndex).FlowLeg) ^ 2 + SolverLegObj(LegIndex).dPAddLeg

                                                End If
                                            ElseIf JctIsControlDischargePressurePump(LastJctIndex) Then
                                                If Not IsSubmergedPump(LastJctIndex) Then
                                                    PipeToPipeEndpt = JctObj(LastJctIndex).PipeIndex(2)
                                                Else
                                                    PipeToPipeEndpt = JctObj(LastJctIndex).PipeIndex(1)
                                                End If

                                                JctObj(FirstJctIndex).OutputPressureStag = JctObj(LastJctIndex).JPump.PumpControlPressure(DynPressureInPipe_Fathom(PipeObj(PipeToPipeEndpt).OutputFlowPipe, PipeToPipeEndpt)) - _
                                                                SolverLegObj(LegIndex).RLeg * Abs(SolverLegObj(LegIndex).FlowLeg) ^ 2 + SolverLegObj(LegIndex).dPAddLeg

                                            ElseIf JctIsControlSuctionPressurePump(FirstJctIndex) Then
                                                'The pump puts pressure in the pipe that enters the suction
                                                PipeToPipeEndpt = JctObj(FirstJctIndex).PipeIndex(1)
                                                JctObj(FirstJctIndex).OutputPressureStag = JctObj(FirstJctIndex).JPump.PumpControlPressure(DynPressureInPipe_Fathom(PipeObj(PipeToPipeEndpt).OutputFlowPipe, PipeToPipeEndpt))
                                            ElseIf (SolverLegObj(LegIndex).FlowLeg > 0.0# And FirstJctIndex = SolverLegObj(LegIndex).FirstJctIndex) Or _
                                                (SolverLegObj(LegIndex).FlowLeg < 0.0# And FirstJctIndex = SolverLegObj(LegIndex).LastJctIndex) Then
                                                'Adjust junction pressure based on pump or jet pump
                                                JctObj(FirstJctIndex).OutputPressureStag = JctObj(LastJctIndex).OutputPressureStag + FlowDirection * _
                                                    SolverLegObj(LegIndex).LegDP_Hydro + SolverLegObj(LegIndex).RLeg * Abs(SolverLegObj(LegIndex).FlowLeg) ^ 2 - _
                                                    SolverLegObj(LegIndex).PumpDPArray - SolverLegObj(LegIndex).JetPumpDPArray - SolverLegObj(LegIndex).AddedTYPressureInLeg
                                            Else
                                                JctObj(FirstJctIndex).OutputPressureStag = JctObj(LastJctIndex).OutputPressureStag + FlowDirection * _
                                                    SolverLegObj(LegIndex).LegDP_Hydro - SolverLegObj(LegIndex).RLeg * Abs(SolverLegObj(LegIndex).FlowLeg) ^ 2 _
                                                     + SolverLegObj(LegIndex).PumpDPArray + SolverLegObj(LegIndex).JetPumpDPArray + SolverLegObj(LegIndex).AddedTYPressureInLeg
                                            End If
                                        End If
                                    End If
                                    ' Marks the junction as solved. This is why the statuses are
                                    ' saved and restored when RestoreSolutionStatus is set.
                                    JctObj(FirstJctIndex).SolutionStatus = 0
                                    .LegDoneStatus = -1
                                    LegDoneStatus = -1
                                End If
                                LegIsFlowedIntoPipe = False
                                ' After a transfer, and always for dependent and set legs, only
                                ' the first direction is used. The reverse direction is tried only
                                ' for the remaining leg types when the first made no transfer.
                                If .LegDoneStatus <> 0 Then
                                    'Pipe pressures are set from other legs that are flowing into the pipe (and so are done), so transfer is no longer necessary
                                    LegIsFlowedIntoPipe = True
                                ElseIf .LegType = SolverLegObject.legtypeEnum.legtypeDependent Then
                                    'The leg is being transfered to different pipes,that are not known, with its pressure fixed by an attached jct, such as a valve.
                                    'Therefore the pressure along the leg is not necessarily constant.(just the sum of leg dp is fixed)
                                    LegIsFlowedIntoPipe = True
                                ElseIf .LegType = SolverLegObject.legtypeEnum.legtypeSet Then
                                    'The pressure of an internal jct has been set.  Pipe Pressures can now be set from this leg.
                                    LegIsFlowedIntoPipe = True
                                End If
                                If LegIsFlowedIntoPipe Then
                                    Exit For
                                End If
                            Next DirectionFlag


                        End If
                    End If
                End With
            Next LegIndex
        Loop

        If UpdatePipeResistance = True Then

            '800       For each pipe of leg
            '805         Set resistance in pipe from its flow

            For LegIndex As Integer = FirstSelectedLeg To LastSelectedLeg
                For PipeOrdinal As Integer = 1 To SolverLegObj(LegIndex).NumPipes
                    PipeIndex = SolverLegObj(LegIndex).PipeIndex(PipeOrdinal)

                    If PipeObj(PipeIndex).OutputFlowPipe <> 0 Then
                        'so set Dp resistance in pipe
                        GetPipeUpDownJcts(PipeIndex, UpStreamJctForPipe, DnStreamJctForPipe)
                        ' Darcy-style resistance: (f*(L+Le)/D + K) * 0.5 / (32.17404 * rho * A^2),
                        ' scaled by the constant shown. R * Flow^2 is the friction loss used
                        ' throughout this routine. Pipes with zero flow keep their previous
                        ' resistance.
                        PipeObj(PipeIndex).OutputRPipe = (f_factor(PipeIndex, PipeObj(PipeIndex).OutputFlowPipe, -1, False, -1, True, -1) * _
                            (PipeObj(PipeIndex).LengthTotalFeet + PipeObj(PipeIndex).PipeTotalEquivLengthFeet) / _
                            PipeObj(PipeIndex).IDFeet(diaChangeEnum.diaSolverReduced) + GetPipeKFactor(PipeIndex, -1.2201901E+20F)) * 0.5 * 0.0069444438888889 / _
                            (32.17404 * PipeObj(PipeIndex).rho * PipeObj(PipeIndex).Area(diaChangeEnum.diaSolverReduced) ^ 2)

                        If IsSettlingSlurryMode() Then
                            'Even if Pipe Pressures were calculated from pressure transfer, use the pipe flow to
                            '   set the hydro slope
                            If ComponentData.SystemData.VariableProperties = 1 And PipeObj(PipeIndex).ViscosityData.aes = aesMethodEnum.aesTBNeutralyBuoyantSlurryMethod Or _
                                ComponentData.SystemData.ViscosityData.aes = aesMethodEnum.aesTBNeutralyBuoyantSlurryMethod Then
                                With PipeObj(PipeIndex)
                                    ' Hydraulic slope is friction loss converted to head, divided
                                    ' by pipe length. LengthTotalFeet must be nonzero here.
                                    .SLROutput_if = .OutputRPipe * .OutputFlowPipe ^ 2 * PToH(PipeIndex, G) / .LengthTotalFeet
                                End With
                            End If
                        End If
                    End If
                Next PipeOrdinal
            Next LegIndex

        End If

        '   transfer leg pressures to internal junctions
        '   get p starting junction from pipe
        For LegIndex As Integer = FirstSelectedLeg To LastSelectedLeg
            With SolverLegObj(LegIndex)
                If .LegType = SolverLegObject.legtypeEnum.legtypeClosed Then
                    PipeV = 0
                    PipeV2 = 0
                ' The traversal always follows the flow: forward from FirstJctIndex for zero or
                ' positive flow, backward from LastJctIndex for negative flow. Closed legs are
                ' skipped.
                ElseIf .FlowLeg >= 0 Then
                    FirstJctIndex = .FirstJctIndex
                    PipeV = 1
                    PipeV2 = .NumPipes
                ElseIf .FlowLeg < 0 Then
                    FirstJctIndex = .LastJctIndex
                    PipeV = .NumPipes
                    PipeV2 = 1
                End If

            End With

            If PipeV > 0 And PipeV2 > 0 Then
                CommonJct = FirstJctIndex
                Dim LegTraverseStepDirection As Integer
                ' A negative step is required for the backward walk; with Step 1 and a start above
                ' the end, the For loop would not run at all.
                If PipeV2 < PipeV Then
                    LegTraverseStepDirection = -1
                Else
                    LegTraverseStepDirection = 1
                End If
                For LegPipeOrdinal As Integer = PipeV To PipeV2 Step LegTraverseStepDirection
                    ' The last pipe in flow order ends at the leg's closing junction, whose
                    ' pressure is handled separately below.
                    If LegPipeOrdinal = PipeV2 Then
                        LegIsClosedFromPipe = True
                    Else
                        LegIsClosedFromPipe = False
                    End If
                    PipeIndex = SolverLegObj(LegIndex).PipeIndex(LegPipeOrdinal)
                    ' LJ is the far end of this pipe. It becomes CommonJct for the next pipe, so
                    ' pipes are walked junction to junction.
                    LJ = PipeObj(PipeIndex).GetOtherJctIndex(CommonJct)

                    'The following is the dp of pumps on the leg
                    tmpOffPipeV = 0.0#
                    If JctObj(CommonJct).JctType = JctTypeEnum.jctPUMP Then
                        With JctObj(CommonJct).JPump
                            If .IsControlDischargePressurePump And .IsPumpControlling Then
                                If Not .SubmergedPump Then
                                    PipeToPipeEndpt = JctObj(CommonJct).PipeIndex(2)
                                Else
                                    'submerged pump, the pressure is put in the first pipe
                                    PipeToPipeEndpt = JctObj(CommonJct).PipeIndex(1)
                                    If .SubmergedPumpSurfaceType = SubmergedPumpSurfaceTypeEnum.Head Then
                                        ' Submerged pump with a head setting: pressure is the
                                        ' liquid column from the junction elevation up to the
                                        ' given head, plus ambient pressure at that elevation. It
                                        ' is written to the leg's starting junction.
                                        JctObj(FirstJctIndex).OutputPressureStag = HToP(PipeToPipeEndpt, G, True, False) * _
                                                    (Convert_To_Feet(.SubmergedPumpPressureUnits) * .SubmergedPumpPressure - JctObj(FirstJctIndex).JctElevation(1))
                                        JctObj(FirstJctIndex).OutputPressureStag = JctObj(FirstJctIndex).OutputPressureStag + GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, JctObj(FirstJctIndex).JctElevation(1), 0)
                                    ElseIf .SubmergedPumpSurfaceType = SubmergedPumpSurfaceTypeEnum.SurfaceConditions Then
                                        JctObj(FirstJctIndex).OutputPressureStag = ConvertPressure(.SubmergedPumpPressure, .SubmergedPumpPressureUnits, "", -1) + HToP(PipeIndex, G, True, False) * _
                                                    (Convert_To_Feet(.SubmergedPumpDepthUnits) * .SubmergedPumpDepth)
                                    Else
                                        JctObj(FirstJctIndex).OutputPressureStag = ConvertPressure(.SubmergedPumpPressure, .SubmergedPumpPressureUnits, "", -1)
                                    End If
                                End If
                                ' The offset makes the pipe start pressure equal the pump's
                                ' control pressure instead of the junction's stored pressure.
                                tmpOffPipeV = .PumpControlPressure(DynPressureInPipe_Fathom(PipeObj(PipeToPipeEndpt).OutputFlowPipe, PipeToPipeEndpt)) - _
                                               JctObj(CommonJct).OutputPressureStag + DP_JctHydro(CommonJct)
                            ElseIf .IsControlSuctionPressurePump And .IsPumpControlling Then
                                PipeToInPipePump = JctObj(CommonJct).PipeIndex(1)
                                If Not .SubmergedPump Then
                                    PipeToPipeEndpt = JctObj(CommonJct).PipeIndex(2)
                                Else
                                    'submerged pump, the pressure is put in the first pipe
                                    PipeToPipeEndpt = JctObj(CommonJct).PipeIndex(1)
                                End If
                                'The pump puts pressure in the pipe that enters the suction
                                tmpOffPipeV = PipeObj(PipeToPipeEndpt).OutputPressureStag(1) - _
                                    .PumpControlPressure(DynPressureInPipe_Fathom(PipeObj(PipeToInPipePump).OutputFlowPipe, PipeToInPipePump))
                            ElseIf JctObj(CommonJct).JctType = JctTypeEnum.jctPUMP And Not JctIsFlowPump(CommonJct) Then
                                If JctObj(CommonJct).JPump.PumpCategory = PumpCategoryEnum.pgPumpAsTurbine Then
                                    tmpOffPipeV = PumpAsTurbineDP(CommonJct, PipeObj(PipeIndex).OutputFlowPipe, -1, False)
                                Else
                                    tmpOffPipeV = PumpDP(CommonJct, PipeObj(PipeIndex).OutputFlowPipe, False, False, -1, False, False)
                                End If
                                ' Pump DP is evaluated for the pipe flow; it is negated when the
                                ' leg runs backward so it still adds in the walking direction.
                                If SolverLegObj(LegIndex).FlowLeg < 0 Then tmpOffPipeV = -tmpOffPipeV
                            ElseIf JctIsFlowPump(CommonJct) Then
                                'The End pressure is the unknown, considering the Add Leg Dp to be Closed Leg Dp, Pr Stag - InlinePumpDp - Sum(pipeRPipeHydro) + TYPressure
                                With SolverLegObj(LegIndex)
                                    If .FlowLeg >= 0 Then
                                        tmpOffPipeV = JctObj(FirstJctIndex).OutputPressureStag - _
                                            JctObj(.LastJctIndex).OutputPressureStag + .dPAddLeg - .RLeg * Abs(.FlowLeg) ^ 2 - DP_JctHydro(FirstJctIndex)
                                    Else
                                        tmpOffPipeV = JctObj(FirstJctIndex).OutputPressureStag - _
                                            JctObj(.FirstJctIndex).OutputPressureStag + .dPAddLeg - .RLeg * Abs(.FlowLeg) ^ 2 - DP_JctHydro(FirstJctIndex)
                                    End If
                                    tmpOffPipeV = -tmpOffPipeV
                                End With
                            End If
                        End With
                    Else
                        tmpOffPipeV = 0.0#
                    End If

                    UpPipeEndPointJct = FindPipeEndpoint(PipeIndex, CommonJct)
                    DnPipeEndPointJct = FindPipeEndpoint(PipeIndex, LJ)
                    UpStreamPipeEndPoint = FindJctEndPoint(CommonJct, PipeIndex)
                    DnStreamPipeEndPoint = FindJctEndPoint(LJ, PipeIndex)
                    PipeIndexUnknownDp = PipeObj(PipeIndex).Number
                    UpElevFt = JctObj(CommonJct).PipeElevationFeet(PipeIndexUnknownDp)
                    DnElevFt = JctObj(LJ).PipeElevationFeet(PipeIndexUnknownDp)
                    UpEleva = JctObj(CommonJct).JctElevation(UpStreamPipeEndPoint)
                    DownEleva = JctObj(LJ).JctElevation(DnStreamPipeEndPoint)
                    With PipeObj(PipeIndex)
                        PipeIndexUnknownDp = .Number
                        UnkDpn = 0.0#
                        RJDn = 0.0#
                        If JctIsFCV(CommonJct) Then
                            With SolverLegObj(LegIndex)
                                UnkDpn = JctObj(CommonJct).OutputPressureStag - _
                                    JctObj(.LastJctIndex).OutputPressureStag + .dPAddLeg - .RLeg * (Abs(.FlowLeg) ^ 2)
                            End With
                            RJDn = DP_JctHydro(CommonJct)
                        ElseIf JctIsPRV(CommonJct) And SolverLegObj(LegIndex).FlowLeg >= 0 Then
                            'Assume PrSet if the pressure is not determined by the other leg
                            'No reverse flow is allowed in an open HGL leg
                            If SolverLegObj(LegIndex).FlowLeg > 0 Then
                                With JctObj(CommonJct).JControlValve
                                    If .OverrideState = cvoverrideStateEnum.cvoverrideStateNormal Then
                                        UnkDpn = JctObj(CommonJct).OutputPressureStag - .PrSet - DP_JctHydro(CommonJct)
                                    Else
                                        'Using Reduced Source Override, so the LegDPMatch is determined by the LegFlow
                                        If .OverrideFunction = cvoverrideFunctionEnum.cvoverrideFunctionHighOutletPressure Then
                                            UnkDpn = JctObj(CommonJct).OutputPressureStag - .OverrideControlSolver - DP_JctHydro(CommonJct)
                                        Else
                                            UnkDpn = 0.0#
                                        End If
                                    End If
                                End With
                            Else
                                'Pr Stag at the LastJctIndex is this same PrSet, use it to get the known incoming LegDp
                                UnkDpn = JctObj(CommonJct).OutputPressureStag - JctObj(SolverLegObj(LegIndex).LastJctIndex).OutputPressureStag
                            End If
                            RJDn = DP_JctHydro(CommonJct)
                        ElseIf JctIsPSV(CommonJct) And SolverLegObj(LegIndex).FlowLeg >= 0 Then
                            If SolverLegObj(LegIndex).FlowLeg > 0 Then
                                UnkDpn = DP_PSV(CommonJct, LegIndex)
                            Else
                                UnkDpn = JctObj(CommonJct).OutputPressureStag - JctObj(SolverLegObj(LegIndex).LastJctIndex).OutputPressureStag
                            End If
                            RJDn = DP_JctHydro(CommonJct)
                        ElseIf JctIsControlSuctionPressurePump(CommonJct) And SolverLegObj(LegIndex).FlowLeg >= 0 Then
                            If SolverLegObj(LegIndex).FlowLeg > 0 Then
                                UnkDpn = DP_PumpSuctionControl(CommonJct, LegIndex)
                            Else
                                UnkDpn = JctObj(CommonJct).OutputPressureStag - JctObj(SolverLegObj(LegIndex).LastJctIndex).OutputPressureStag
                            End If
                            RJDn = DP_JctHydro(CommonJct)
                        ElseIf JctObj(CommonJct).JctType = JctTypeEnum.jctVALVERECIRCPUMP And SolverLegObj(LegIndex).LegType = SolverLegObject.legtypeEnum.legtypeClosed Then
                            'Calculate the valve DP from its close outlet and the Tank Liquid Pr Datum pressure = Pr start in the last pipe + (Z inlet - Z Datum)
                            'Only calculate when the common junction leg is closed.
                            If LJ = PipeObj(JctObj(CommonJct).PipeIndex(2)).DownstreamJctIndex Then
                                UnkDpn = JctObj(CommonJct).OutputPressureStag - JctObj(SolverLegObj(LegIndex).LastJctIndex).OutputPressureStag - PartialLegHydroPress(LegIndex, JctObj(CommonJct).PipeIndexSigned(2), SolverLegObj(LegIndex).LastPipeIndex(True))
                            End If
                            RJDn = DP_JctHydro(CommonJct)
                        ElseIf JctObj(CommonJct).JctType = JctTypeEnum.jctRISERBLOWOFFVALVE And SolverLegObj(LegIndex).LegType = SolverLegObject.legtypeEnum.legtypeClosed Then
                            'Calculate the valve DP from its close outlet and the Tank Liquid Pr Datum pressure = Pr start in the last pipe + (Z inlet - Z Datum)
                            'Only calculate when the common junction leg is closed.
                            If LJ = PipeObj(JctObj(CommonJct).PipeIndex(2)).DownstreamJctIndex Then
                                UnkDpn = JctObj(CommonJct).OutputPressureStag - JctObj(SolverLegObj(LegIndex).LastJctIndex).OutputPressureStag - PartialLegHydroPress(LegIndex, JctObj(CommonJct).PipeIndexSigned(2), SolverLegObj(LegIndex).LastPipeIndex(True))
                            End If
                            RJDn = DP_JctHydro(CommonJct)
                        ElseIf JctObj(CommonJct).JctType = JctTypeEnum.jctPUMP And JctObj(CommonJct).GetJctState = jctstatusEnum.jctstatusClosed Then
                            'Calculate the DP from its close outlet and the Tank Liquid Pr Datum pressure = Pr start in the last pipe + (Z inlet - Z Datum)
                            If LJ = PipeObj(JctObj(CommonJct).PipeIndex(2)).DownstreamJctIndex Then
                                UnkDpn = JctObj(CommonJct).OutputPressureStag - JctObj(SolverLegObj(LegIndex).LastJctIndex).OutputPressureStag - PartialLegHydroPress(LegIndex, JctObj(CommonJct).PipeIndexSigned(2), SolverLegObj(LegIndex).LastPipeIndex(True))
                            End If
                            RJDn = DP_JctHydro(CommonJct)
                        ElseIf JctObj(CommonJct).JctType = JctTypeEnum.jctTANK Then
                            ' Tank outlet loss. RJDn is the negative tank hydro pressure at this
                            ' pipe's connection, so it is added back to the pipe start.
                            UnkDpn = RJct(CommonJct, PipeIndex, .OutputFlowPipe, 0.0#, -1, 0.0F, False, False) * Abs(.OutputFlowPipe) ^ 2
                            With JctObj(CommonJct)
                                Pipeindex7 = .PipeConnectedAt(PipeIndexUnknownDp)
                                RJDn = -CDbl(.JTank.HydroPressAtPipe(Pipeindex7))
                            End With
                        ElseIf JctObj(CommonJct).JctType = JctTypeEnum.jctWEIR Then
                            'Instead of setting pressure difference at the outlet level, set the difference at the inlet level
                            UnkDpn = RJct(CommonJct, PipeIndex, .OutputFlowPipe, 0.0#, -1, 0.0F, False, False) * Abs(.OutputFlowPipe) ^ 2
                            With JctObj(CommonJct)
                                Pipeindex7 = .PipeConnectedAt(PipeIndexUnknownDp)
                                RJDn = -CDbl(.JWeir.HydroPressAtPipe(Pipeindex7))
                            End With
                        ElseIf JctObj(CommonJct).JctType = JctTypeEnum.jctENTRANCEHEADLOSS Or JctObj(CommonJct).JctType = JctTypeEnum.jctGENERALHEADLOSS _
                             Or JctObj(CommonJct).JctType = JctTypeEnum.jctGENERALLOSS Or JctObj(CommonJct).JctType = JctTypeEnum.jctINFLOWCONTROLSTRUCTURE Then
                            UnkDpn = RJct(CommonJct, PipeIndex, .OutputFlowPipe, 0.0#, -1, 0.0F, False, False) * Abs(.OutputFlowPipe) ^ 2
                            ' Entrance and general losses carry a hydro step between the pipe
                            ' connection elevation and the junction elevation.
                            RJDn = HToP(PipeIndex, G, True, False) * (UpElevFt - UpEleva)
                        ElseIf JctObj(CommonJct).JctType = JctTypeEnum.jctJETPUMP Then
                            UnkDpn = -JetPumpDP(CommonJct)
                            RJDn = DP_JctHydro(CommonJct)
                        ElseIf SolverLegObj(LegIndex).FlowLeg <> 0.0# Then
                            ' if not closed leg and not free
                            If CalcDPDeficit = True Then
                                'The use of UnkDpn = 0 is just for setting the down leg JctIndex pressure = Pr end last pipe
                                'which is necessary to prevent the pressure in pipe rise in a downstream direction
                                'when calculating a negative RPipe value
                                UnkDpn = 0.0#
                            Else
                                'UnkDpn is an unknown pressure difference but the junction loss is known
                                If ReliefValveType(CommonJct) > 0 Then
                                    ReliefDp = GetReliefValveDP(CommonJct, 0, False)
                                Else
                                    ReliefDp = 0.0#
                                End If
                                UnkDpn = RJct(CommonJct, PipeIndex, .OutputFlowPipe, ReliefDp, -1, 0.0F, False, False) * Abs(.OutputFlowPipe) ^ 2
                            End If
                            ' The pump offset is taken out of the junction loss so that the pump
                            ' rise ends up in the pipe pressure.
                            UnkDpn = UnkDpn - tmpOffPipeV
                            If UpPipeEndPointJct = 1 Then RJDn = DP_JctHydro(CommonJct)
                        Else
                            ' With no leg flow there is no junction loss, so only the pump or jet
                            ' pump DP is carried into the pipe.
                            UnkDpn = -tmpOffPipeV            'LegDP = 0 for pumps, so will just transfer the Pump or Jet Pump DP into the pipe
                            If UpPipeEndPointJct = 1 Then
                                RJDn = DP_JctHydro(CommonJct)
                            Else
                                RJDn = -DP_JctHydro(CommonJct)
                            End If
                        End If
                        ' Pipe start pressure is the junction pressure less the junction loss
                        ' (UnkDpn) and the hydro step (RJDn) between the junction and the pipe
                        ' end.
                        .OutputPressureStag(UpPipeEndPointJct) = JctObj(CommonJct).OutputPressureStag - UnkDpn - RJDn

                        ' For the last pipe the downstream end is normally back-set from the
                        ' closing junction further down. With CalcDPDeficit it is propagated from
                        ' the upstream end instead, so the deficit can compare the two.
                        If Not LegIsClosedFromPipe Or CalcDPDeficit Then
                            If .OutputFlowPipe <> 0.0# Then
                                ' Pressure falls along the pipe by elevation rise and friction.
                                ' Example: start 100, elevation term 5, R * Flow^2 = 8 gives 87 at
                                ' the far end.
                                .OutputPressureStag(DnPipeEndPointJct) = .OutputPressureStag(UpPipeEndPointJct) - HToP(PipeIndex, G, True, False) * (DnElevFt - UpElevFt) - .OutputRPipe * Abs(.OutputFlowPipe) ^ 2
                            Else
                                .OutputPressureStag(DnPipeEndPointJct) = .OutputPressureStag(UpPipeEndPointJct) - HToP(PipeIndex, G, True, False) * (DnElevFt - UpElevFt)
                            End If
                        End If

                        'Instead of setting the larger pressure difference at the submerged weir outlet level, set it at the inlet
                        'That way the code stays the same, except the WeirHeight can act as the Datum or not
                        RJDnWierComp = 0.0#
                        RJDnWier = 0.0#
                        Select Case JctObj(LJ).JctType
                            Case JctTypeEnum.jctTANK
                                RJDnWierComp = RJct(LJ, PipeIndex, .OutputFlowPipe, 0.0#, -1, 0.0F, False, False) * Abs(.OutputFlowPipe) ^ 2
                                Pipeindex7 = JctObj(LJ).PipeConnectedAt(PipeIndexUnknownDp)
                                RJDnWier = JctObj(LJ).JTank.HydroPressAtPipe(Pipeindex7)
                            Case JctTypeEnum.jctWEIR
                                'instead of setting pressure difference at the outlet level, set the difference at the inlet level
                                RJDnWierComp = 0.0#
                                Pipeindex7 = JctObj(LJ).PipeConnectedAt(PipeIndexUnknownDp)
                                RJDnWier = JctObj(LJ).JWeir.HydroPressAtPipe(Pipeindex7)
                            Case JctTypeEnum.jctGENERALHEADLOSS, JctTypeEnum.jctENTRANCEHEADLOSS, JctTypeEnum.jctGENERALLOSS, JctTypeEnum.jctINFLOWCONTROLSTRUCTURE
                                RJDnWierComp = RJct(LJ, PipeIndex, .OutputFlowPipe, 0.0#, -1, 0.0F, False, False) * Abs(.OutputFlowPipe) ^ 2
                                RJDnWier = HToP(PipeIndex, G, True, False) * (DownEleva - DnElevFt)
                            Case Else
                                If JctIsInternalReliefValveCvVariableOpen(LJ) Then
                                    ReliefDp = 0.0#
                                ElseIf ReliefValveType(LJ) > 0 Then
                                    ReliefDp = GetReliefValveDP(LJ, 0, False)
                                Else
                                    ReliefDp = 0.0#
                                End If
                                RJDnWierComp = RJct(LJ, PipeIndex, .OutputFlowPipe, ReliefDp, -1, 0.0F, False, False) * Abs(.OutputFlowPipe) ^ 2
                                If DnPipeEndPointJct = 1 Then
                                    RJDn = DP_JctHydro(LJ)
                                    ' Only reverse flow at a connection on endpoint 1 gets a hydro
                                    ' correction at the far junction.
                                    If .OutputFlowPipe < 0.0# Then RJDnWier = -RJDn
                                End If
                        End Select

                        If Not LegIsClosedFromPipe Then
                            'The typical case
                            JctObj(LJ).OutputPressureStag = .OutputPressureStag(DnPipeEndPointJct) - RJDnWierComp - RJDnWier
                        ElseIf Not CalcDPDeficit Then
                            'The last pipe of the leg: set its end pressure from the closing junction
                            If JctObj(LJ).JctType = JctTypeEnum.jctCONTROLVALVE And SolverLegObj(LegIndex).FlowLeg < 0 Then
                                If JctObj(LJ).JControlValve.ValveType <= 2 And JctObj(LJ).JControlValve.AlwaysControl Then
                                    .OutputPressureStag(DnPipeEndPointJct) = JctObj(FirstJctIndex).OutputPressureStag - SolverLegObj(LegIndex).RLeg * SolverLegObj(LegIndex).FlowLeg ^ 2 - SolverLegObj(LegIndex).dPAddLeg
                                Else
                                    .OutputPressureStag(DnPipeEndPointJct) = JctObj(FirstJctIndex).OutputPressureStag - SolverLegObj(LegIndex).RLeg * SolverLegObj(LegIndex).FlowLeg ^ 2 - SolverLegObj(LegIndex).dPAddLeg
                                End If
                            Else
                                ' The closing junction's pressure is already known, so the pipe
                                ' end is set from it by undoing the same junction and hydro terms
                                ' used in the typical case.
                                .OutputPressureStag(DnPipeEndPointJct) = JctObj(LJ).OutputPressureStag + RJDnWierComp + RJDnWier
                            End If
                            If UpdatePipeResistance Then
                                If SolverLegObj(LegIndex).FlowLeg <> 0.0# Then
                                    ' Back-solve the last pipe's resistance so that its pressure
                                    ' drop matches the pressures just forced on both ends.
                                    ' Example: P up 100, P down 80, hydro term -5, flow 10 gives
                                    ' |(100 - 80 - 5) / 100| = 0.15. Abs keeps R non-negative.
                                    .OutputRPipe = Abs((.OutputPressureStag(UpPipeEndPointJct) - .OutputPressureStag(DnPipeEndPointJct) + HToP(PipeIndex, G, True, False) * (UpElevFt - DnElevFt)) / .OutputFlowPipe ^ 2)
                                End If
                            End If
                        End If
                    End With
                    CommonJct = LJ
                Next LegPipeOrdinal
            End If


        Next LegIndex

        'Transfer the temperature from the last pipe of the leg to its ending junction
        For LegIndex As Integer = FirstSelectedLeg To LastSelectedLeg
            With SolverLegObj(LegIndex)
                ' Only no-friction-loss junctions with JFlowKnown.Position = 1 take the outlet
                ' temperature of the leg's last pipe.
                If JctObj(.LastJctIndex).JctType = JctTypeEnum.jctNOFRICTIONLOSS Then
                    If JctObj(.LastJctIndex).JFlowKnown.Position = 1 Then
                        JctObj(.LastJctIndex).OutputTemperatureStag = PipeObj(.LastPipeIndex(False)).OutputTemperatureStag(2)
                    End If
                End If
            End With
        Next LegIndex

        If CalcDPDeficit = True And TargetLeg > 0 Then
            ' PipeIndex, DnPipeEndPointJct and CommonJct still hold their values from the last
            ' step of the traversal above, which is the target leg's last pipe and its closing
            ' junction. DPDeficit is how far the propagated pipe end pressure exceeds that
            ' junction's pressure, and it is floored at zero.
            DPDeficit = PipeObj(PipeIndex).OutputPressureStag(DnPipeEndPointJct) - JctObj(CommonJct).OutputPressureStag
            If DPDeficit < 0.0# Then DPDeficit = 0.0#
        End If

        ' Closed-leg pressures are refreshed only after a full transfer over all legs.
        If TargetLeg = 0 Then
            'Reset the leg Dp to support in the GetPresLegOnPipe function
            UpdateClosedLegPressures()
        End If

        'Temporary kludge code
        If RestoreSolutionStatus Then
            For i As Integer = 1 To MaxJctIndex
                JctObj(i).SolutionStatus = SavedSolutionStatus(i)
            Next i
        End If


    End Sub

#End Region

End Module

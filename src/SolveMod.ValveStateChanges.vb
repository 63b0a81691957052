' Decides whether a relief valve or a pressure, backpressure or flow control valve must change
' state over the next time step, and does related per-junction bookkeeping for sprays, tanks,
' pumps and fluid indices. The two valve functions read results a solution pass has already stored
' in the shared JctObj, PipeObj and SolverLegObj arrays (OutputPressureStag, FlowLeg, RLeg). They
' return True when a change is needed and pass a trigger pressure or a pressure deficit back
' through ByRef arguments. UpdateTankNonRefPressure writes tank levels, surface pressures and
' junction pressures back into the same arrays, so it depends on the connected pipe pressures
' being current.
Option Strict Off
Option Explicit On

Imports System.ComponentModel
Partial Module SolveMod
    'Variables used during solution iteration that are Global to solve_mod

    Private Function ReliefValveStateChange(ByRef JctIndex As Integer, Optional ByRef TempPres As Single = 0.0) As Boolean
        ' DP has two meanings here: the ambient pressure at an elevation in the balanced branch,
        ' and the inlet-minus-downstream differential in the unbalanced branch.
        Dim EpsPres As Single, DP As Single, RemotePres As Double
        Dim LeftPipeIndex As Integer, RightPipeIndex As Integer, RemotePipeIndex As Integer
        ' Starts as False, so every early return and every path that matches no test reports no
        ' state change.
        Dim ValveStateChange As Boolean = False
        Dim RemoteOpen As Boolean, SurgeOpen As Boolean, RemoteClose As Boolean, SurgeClose As Boolean

        'Function tests the state of a relief valve for a change over the next time step
        '
        If JctObj(JctIndex).JctType <> myJunctionType.jctRelief Then Return ValveStateChange

        ' The OpenedOnHighPressure and OpenedOnLowPressure flags written inside this block belong
        ' to the valve object, so they persist from one call to the next and steer later closing
        ' decisions.
        With JctObj(JctIndex).JReliefValve

            ' Returns at once when ValveState is 0 and ClosingType is 3, so neither the crack test
            ' nor the blowdown test runs for such a valve.
            If .ValveState = 0 And .ClosingType = 3 Then Return ValveStateChange

            ' Balanced valves compare an absolute pressure (inlet, or remote when sensing is on)
            ' with PrCrack and PrBlowdown; the unbalanced branch below compares a differential
            ' with PrCrackDiff and PrBlowdownDiff.
            If .Balanced Then

                '*************************************************************************
                '*                      Balanced PRV                                       *
                '*************************************************************************

                LeftPipeIndex = JctObj(JctIndex).PipeIndex(1)

                'Get the inlet side of the valve pressure
                EpsPres = PipeObj(LeftPipeIndex).OutputPressureStag(2)
                ' RemoteLocationType is used directly as the endpoint index into
                ' OutputPressureStag of the pipe found by its tag. When remote sensing is off,
                ' RemotePres keeps its default of zero.
                If .UseRemoteSensing Then
                    'Pressure at the remote sensing location
                    RemotePipeIndex = PipeIndexFromTag(.RemotePipeNumber)
                    RemotePres = PipeObj(RemotePipeIndex).OutputPressureStag(.RemoteLocationType)
                    ' While surge anticipation is on and ValveState is 0, a remote pressure at or
                    ' above PrCrack latches OpenedOnHighPressure. SurgeClose below requires that
                    ' latch. It is cleared only when the valve closes or reopens on low pressure.
                    If .UseSurgeAnticipation Then
                        If .ValveState = 0 Then
                            If Not .OpenedOnHighPressure AndAlso RemotePres >= .PrCrack Then
                                .OpenedOnHighPressure = True
                            End If
                        End If
                    End If
                End If

                'Conditions under which the valve cracks open on the remote pressure
                RemoteOpen = False
                ' The ElseIf makes RemoteOpen and SurgeOpen exclusive, and both require EpsPres
                ' above PrBlowdown. Example with PrCrack 100, PrCrackLow 40 and PrBlowdown 80:
                ' remote 105 with inlet 90 gives RemoteOpen; remote 35 with inlet 90 gives
                ' SurgeOpen; remote 105 with inlet 75 gives neither.
                SurgeOpen = False
                If .UseRemoteSensing And _
                    RemotePres >= .PrCrack And EpsPres > .PrBlowdown Then
                    RemoteOpen = True
                ElseIf .UseSurgeAnticipation And _
                    RemotePres <= .PrCrackLow And EpsPres > .PrBlowdown Then
                    SurgeOpen = True
                End If

                'Conditions under which the valve closes on the remote pressure
                RemoteClose = False
                ' RemoteClose applies only to remote sensing without surge anticipation, once the
                ' remote pressure drops below PrCrack. SurgeClose needs the high-pressure latch
                ' and a remote pressure back inside the band. Example with limits 40 and 100 and
                ' the latch set: remote 70 closes, while remote 35 does not close on this test.
                SurgeClose = False
                If .UseRemoteSensing And Not .UseSurgeAnticipation And _
                   RemotePres < .PrCrack Then
                    RemoteClose = True
                ElseIf .UseSurgeAnticipation And _
                    .OpenedOnHighPressure And _
                    RemotePres < .PrCrack And _
                    RemotePres > .PrCrackLow Then
                    SurgeClose = True
                End If

                ''***************************************************************************************************
                ''******Check for closed to open state change of a balanced PRV **************************************
                ''***************************************************************************************************
                'Balanced PRV cracks open if EpsPres (inlet) > P_ReliefCrk
                ' or
                'Balanced PRV cracks open if remote pressure > remote setpoint high
                If .ValveState = 1 And ((Not .UseRemoteSensing And EpsPres >= .PrCrack) _
                            OrElse RemoteOpen OrElse SurgeOpen) Then
                    ' Without remote sensing the valve cracks on EpsPres >= PrCrack. With remote
                    ' sensing that inlet test is replaced, and only RemoteOpen or SurgeOpen can
                    ' open the valve.
                    ValveStateChange = True

                    ' Records which limit triggered the opening. A remote pressure strictly
                    ' between PrCrackLow and PrCrack changes neither flag.
                    If .UseSurgeAnticipation Then
                        If RemotePres <= .PrCrackLow Then
                            .OpenedOnLowPressure = True
                            .OpenedOnHighPressure = False
                        ElseIf RemotePres >= .PrCrack Then
                            .OpenedOnLowPressure = False
                            .OpenedOnHighPressure = True
                        End If
                    End If

                    ' TempPres returns the pressure that caused the change, converted below into
                    ' the units of the setpoint it was compared with: the remote setpoint units
                    ' when sensing is on, otherwise the crack units.
                    If RemoteOpen Or SurgeOpen Then
                        TempPres = RemotePres
                    Else
                        TempPres = EpsPres
                    End If

                    ' CrackPressureType 0 expresses the result as a head elevation. The code
                    ' subtracts the ambient pressure at the sensing elevation to get a gauge
                    ' value, multiplies by PToH for the pipe, converts feet to the setpoint units,
                    ' then adds the sensing elevation. Type 1 converts the psia value directly
                    ' with ConvertPressure. Any other type leaves TempPres as the raw psia value.
                    Select Case .CrackPressureType
                        Case 0 'Elevation Type
                            If .UseRemoteSensing Then
                                ' For remote sensing, the elevation and the PToH pipe both come
                                ' from the remote pipe end, not from the valve junction.
                                DP = GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, PipeObj(PipeIndexFromTag(.RemotePipeNumber)).PipeElevationFeet(.RemoteLocationType), 0)
                                TempPres = (TempPres - DP) * PToH(PipeIndexFromTag(.RemotePipeNumber), G) * Convert_From_Feet(.RemoteSetpointHighUnits) + PipeObj(PipeIndexFromTag(.RemotePipeNumber)).PipeElevationFeet(.RemoteLocationType)
                            Else
                                DP = GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, JctObj(JctIndex).JctElevation(2), 0)
                                TempPres = (TempPres - DP) * PToH(JctObj(JctIndex).PipeIndex(1), G) * Convert_From_Feet(.CrackPressureUnits) + JctObj(JctIndex).JctElevation(2)
                            End If
                        Case 1 'Pressure type
                            If .UseRemoteSensing Then
                                TempPres = ConvertPressure(TempPres, "psia", .RemoteSetpointHighUnits, -1)
                            Else
                                TempPres = ConvertPressure(TempPres, "psia", .CrackPressureUnits, -1)
                            End If
                    End Select
                ' The ElseIf means one call never reports both opening and closing. Closing also
                ' requires SpecialConditionSolver to be 0, so a junction with any other value
                ' stays open even when the blowdown test is met.
                ElseIf .ValveState = 0 And JctObj(JctIndex).SpecialConditionSolver = 0 And _
                        (EpsPres <= .PrBlowdown OrElse RemoteClose OrElse SurgeClose) Then

                    ''***************************************************************************************************
                    ''******Check for open to closed state change of a balanced PRV **************************************
                    ''***************************************************************************************************
                    'Balanced PRV blows down if (Left eps pressure < blowdown)

                    ValveStateChange = True
                    ' Clearing both flags on closing means the next remote pressure at or above
                    ' PrCrack must set the high-pressure latch again before SurgeClose can fire.
                    If .UseSurgeAnticipation Then
                        .OpenedOnLowPressure = False
                        .OpenedOnHighPressure = False
                    End If
                    ' TempPres holds the remote pressure only when a remote rule caused the
                    ' closing, otherwise the inlet pressure.
                    If RemoteClose Or SurgeClose Then
                        TempPres = RemotePres
                    Else
                        TempPres = EpsPres
                    End If

                    ' Unlike the opening branch, this conversion always uses the valve junction
                    ' elevation, pipe 1 for PToH, and BlowdownPressureUnits, whether or not remote
                    ' sensing is on.
                    Select Case .CrackPressureType
                        Case 0 'Elevation Type
                            DP = GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, JctObj(JctIndex).JctElevation(2), 0)
                            TempPres = (TempPres - DP) * PToH(JctObj(JctIndex).PipeIndex(1), G) * Convert_From_Feet(.BlowdownPressureUnits) + JctObj(JctIndex).JctElevation(2)
                        Case 1 'Pressure type
                            TempPres = ConvertPressure(TempPres, "psia", .BlowdownPressureUnits, -1)
                    End Select

                End If

            ElseIf Not .Balanced Then

                '*************************************************************************
                '*                      Unbalanced PRV                                     *
                '*************************************************************************
                LeftPipeIndex = JctObj(JctIndex).PipeIndex(1)
                ' ValveType selects the downstream pressure. Type 1 uses the outlet pipe, and
                ' types 2 and 3 use P_Exit for the junction. For any other value DP stays 0.
                Select Case .ValveType
                    Case 1
                        RightPipeIndex = JctObj(JctIndex).PipeIndex(2)
                        ' Reads end 2 of the left pipe and end 1 of the right pipe, so the valve
                        ' is taken to sit at the outlet of PipeIndex(1) and the inlet of
                        ' PipeIndex(2).
                        DP = PipeObj(LeftPipeIndex).OutputPressureStag(2) - PipeObj(RightPipeIndex).OutputPressureStag(1)
                    Case 2
                        'Unbalanced PRV acts like a jet pump so use the original P_Exit to
                        'find where the crack (and blowdown differential states occur
                        DP = PipeObj(LeftPipeIndex).OutputPressureStag(2) - P_Exit(JctIndex)
                    ' Single-pipe case: the upstream side is the junction's own stagnation
                    ' pressure rather than a pipe end.
                    Case 3
                        'Unbalanced PRV left (single pipe) to atmospheric only
                        DP = JctObj(JctIndex).OutputPressureStag - P_Exit(JctIndex)
                End Select

                'Differential above crack setting - the PRV cracks open
                If DP >= .PrCrackDiff And .ValveState = 1 Then
                    ' The two thresholds give hysteresis. Example with PrCrackDiff 50 and
                    ' PrBlowdownDiff 30: DP 55 cracks a valve in state 1, DP 25 closes a valve in
                    ' state 0, and any DP from 30 up to 50 leaves the state as it is.
                    ValveStateChange = True
                    Select Case .CrackPressureType
                        Case 0 'Elevation Type
                            ' DP is already a differential, so the head conversion neither
                            ' subtracts ambient pressure nor adds elevation, unlike the balanced
                            ' branch. The pressure type converts from "psid" rather than "psia".
                            TempPres = DP * PToH(JctObj(JctIndex).PipeIndex(1), G) * Convert_From_Feet(.CrackPressureUnits)
                        Case 1 'Pressure differential type
                            TempPres = ConvertPressure(DP, "psid", .CrackPressureUnits, -1)
                    End Select
                ElseIf DP < .PrBlowdownDiff And .ValveState = 0 And _
                            JctObj(JctIndex).SpecialConditionSolver = 0 Then
                    'Differential below blowdown setting - the PRV closes
                    ValveStateChange = True
                    ' Mirrors the crack conversion, but in BlowdownPressureUnits so TempPres
                    ' matches the blowdown setting.
                    Select Case .CrackPressureType
                        Case 0 'Elevation Type
                            TempPres = DP * PToH(JctObj(JctIndex).PipeIndex(1), G) * Convert_From_Feet(.BlowdownPressureUnits)
                        Case 1 'Pressure differential type
                            TempPres = ConvertPressure(DP, "psid", .BlowdownPressureUnits, -1)
                    End Select
                End If
            End If

        End With

        Return ValveStateChange
    End Function

    '**********************************************************************
    Friend Function ControlValveStateChange(ByRef JctIndex As Integer, ByRef ValveFailedFlag As Integer, ByRef SolverFailureState As CVFailedCause, Optional ByRef PressureDeficit As Single = 0.0) As Boolean
        ' EpsDensity and EpsArea are reused as pressures: EpsDensity holds the setpoint (PRV) or
        ' the computed backpressure (PSV, FCV), and EpsArea holds inlet pressure minus that value.
        Dim EpsArea As Single, EpsPres As Single
        Dim LeftPipeIndex As Integer, RightPipeIndex As Integer, RightPipeLeg As Integer, RightPipeEndpoint As Integer
        Dim LeftPipeEndpoint As Integer, LeftPipeLeg As Integer
        Dim ZetaTotal As Single, EpsDensity As Single
        Dim LastJctIndex As Integer
        Dim ValveStateChange As Boolean = False
        Dim PDiff_FO As Double, PdifOpenMinusAvailable As Double, FlowPipe As Double
        Dim PressureDrop As Double, KCorrect As Single

        'Function tests the state of a control valve for a change over the next time step
        '
        PressureDeficit = 0.0

        ' For non-control-valve junctions only PressureDeficit is reset. ValveFailedFlag and
        ' SolverFailureState keep whatever the caller passed in.
        If JctObj(JctIndex).JctType <> myJunctionType.jctCV Then
            Return ValveStateChange
        End If

        ' The sign of LegsAtJctSigned decides which leg is upstream. If neither entry is positive,
        ' both legs stay 0 and the right leg is later taken from the right pipe.
        With JctObj(JctIndex)
            'Determine which leg exists at which end of the control valve junction
            If .LegsAtJctSigned(1) > 0 Then
                LeftPipeLeg = .LegsAtJct(1)
                RightPipeLeg = .LegsAtJct(2)
            ElseIf .LegsAtJctSigned(2) > 0 Then
                LeftPipeLeg = .LegsAtJct(2)
                RightPipeLeg = .LegsAtJct(1)
            End If
        End With

        With JctObj(JctIndex)

            LeftPipeIndex = .PipeIndex(1)
            RightPipeIndex = .PipeIndex(2)
            ' Endpoints are looked up rather than assumed, so PressureDrop is taken across the
            ' ends that actually touch this junction.
            LeftPipeEndpoint = FindPipeEndpoint(LeftPipeIndex, JctIndex)
            RightPipeEndpoint = FindPipeEndpoint(RightPipeIndex, JctIndex)

            FlowPipe = PipeObj(LeftPipeIndex).OutputFlowPipe
            PressureDrop = PipeObj(LeftPipeIndex).OutputPressureStag(LeftPipeEndpoint) - _
                            PipeObj(RightPipeIndex).OutputPressureStag(RightPipeEndpoint)

            ' KCorrect scales both the full-open pressure drop and every FullyOpenK comparison
            ' below, keeping them on the same non-Newtonian basis.
            KCorrect = GetKCorrectForNonnewtonian(JctIndex, LeftPipeIndex, 0, -1, -1.2201901E+20F, False)
            ' A positive PdifOpenMinusAvailable means that even fully open, the valve needs more
            ' drop than the pipes provide. Example: a full-open drop of 12 against an available 8
            ' gives 4. Every failure branch returns this value as PressureDeficit.
            PDiff_FO = .JControlValve.GetFullOpenDP(FlowPipe, KCorrect)
            'Find available pressure requirement - vs. pressure opening requirement
            PdifOpenMinusAvailable = PDiff_FO - PressureDrop

            '*****Check for valve over-pressure condition***************************************************************

            If RightPipeLeg = 0 Then RightPipeLeg = PipeObj(RightPipeIndex).PipeInWhichLeg

            ' PRV test: EpsArea is inlet pressure minus the junction hydrostatic term minus the
            ' active setpoint. A negative value means the inlet cannot reach the setpoint. The
            ' override state swaps PrSet for OverrideControlSolver.
            If JctIsPRV(JctIndex) Then
                LastJctIndex = SolverLegObj(RightPipeLeg).LastJctIndex
                ' The flag is reset only inside the three valve-type branches, so a control valve
                ' that is none of these keeps the caller's value.
                ValveFailedFlag = 0 'initialize ValveFailureflag at beginning of each loop through
                'OverPresTest - Is the mainline pressure too low to open the PRV
                'Get the inlet side of the valve pressure
                EpsPres = PipeObj(JctObj(JctIndex).PipeIndex(1)).OutputPressureStag(2)

                'Get the CV pressure setting
                If JctObj(JctIndex).JControlValve.OverrideState = cvoverrideStateEnum.cvoverrideStateNormal Then
                    EpsDensity = .JControlValve.PrSet
                Else
                    EpsDensity = .JControlValve.OverrideControlSolver
                End If

                'Now calculate the overpressure DP
                EpsArea = EpsPres - DP_JctHydro(JctIndex) - EpsDensity

                ' Reverse flow in the outlet leg is checked first and wins over the margin test.
                ' The sign of EpsArea then only picks which backflow cause is reported.
                If SolverLegObj(RightPipeLeg).FlowLeg < 0.0 And SolverLegObj(RightPipeLeg).LegType < 8 Then
                    'High outlet backpressure may reverse the input and output designation 
                    ValveFailedFlag = 2
                    ValveStateChange = True
                    If EpsArea < 0.0 Then
                        SolverFailureState = CVFailedCause.CVFailedOutletBackflowPressureDrops
                    Else
                        SolverFailureState = CVFailedCause.CVFailedOutletBackflowAddPressureNeeded
                    End If
                    PressureDeficit = PdifOpenMinusAvailable
                ElseIf EpsArea < 0.0 And SolverLegObj(RightPipeLeg).LegType < 8 Then
                    ValveFailedFlag = 1
                    ValveStateChange = True
                    SolverFailureState = CVFailedCause.CVFailedInletAddPressureNeeded
                    PressureDeficit = PdifOpenMinusAvailable
                ElseIf (.JControlValve.LossType >= 0 Or .JControlValve.LossType = -2) Then
                    ZetaTotal = GetCtrlVlvKValue(JctIndex, False)
                    If ZetaTotal < .JControlValve.FullyOpenK(JctIndex, FlowPipe) * KCorrect _
                            And .JControlValve.ValveState = 0 Then
                        ValveFailedFlag = 1
                        ValveStateChange = True
                        SolverFailureState = CVFailedCause.CVFailedInletAddPressureNeeded
                        PressureDeficit = PdifOpenMinusAvailable
                    End If
                End If

            ElseIf JctIsPSV(JctIndex) Then
                ' PSV test: the backpressure is built from the pressure at the last junction of
                ' the outlet leg, plus Sign(Q)·R·Q² so the loss follows the flow direction, minus
                ' the pressure added in the leg. Example: R 3 and Q -2 give -12.
                LastJctIndex = SolverLegObj(RightPipeLeg).LastJctIndex
                ValveFailedFlag = 0 'initialize ValveFailureflag at beginning of each loop through
                'Get the inlet side of the valve pressure
                EpsPres = PipeObj(JctObj(JctIndex).PipeIndex(1)).OutputPressureStag(2)

                'For the RightPipe get the backpressure 
                EpsDensity = JctObj(LastJctIndex).OutputPressureStag + Math.Sign(SolverLegObj(RightPipeLeg).FlowLeg) * _
                              SolverLegObj(RightPipeLeg).RLeg * _
                              (SolverLegObj(RightPipeLeg).FlowLeg) ^ 2 - _
                              SolverLegObj(RightPipeLeg).dPAddLeg()
                'Low back pressure may change input to output designation
                EpsArea = EpsPres - EpsDensity

                ' The failure flags are swapped relative to the PRV branch: outlet backflow
                ' reports 1, and a negative margin or too low a K reports 2.
                If SolverLegObj(RightPipeLeg).FlowLeg < 0.0 And SolverLegObj(RightPipeLeg).LegType < 8 Then
                    ValveFailedFlag = 1
                    ValveStateChange = True
                    If EpsArea < 0.0 Then
                        SolverFailureState = CVFailedCause.CVFailedInletBacklowPressureDrops
                    Else
                        SolverFailureState = CVFailedCause.CVFailedInletBacklowAddPressureNeeded
                    End If
                    PressureDeficit = PdifOpenMinusAvailable
                ElseIf EpsArea < 0.0 And SolverLegObj(RightPipeLeg).LegType < 8 Then
                    ValveFailedFlag = 2
                    ValveStateChange = True
                    SolverFailureState = CVFailedCause.CVFailedOutletAddPressureNeeded
                    PressureDeficit = PdifOpenMinusAvailable
                ElseIf .JControlValve.LossType >= 0 Or .JControlValve.LossType = -2 Then
                    ZetaTotal = GetCtrlVlvKValue(JctIndex, False)
                    If ZetaTotal < .JControlValve.FullyOpenK(JctIndex, FlowPipe) * KCorrect _
                             And .JControlValve.ValveState = 0 Then
                        ValveFailedFlag = 2
                        ValveStateChange = True
                        SolverFailureState = CVFailedCause.CVFailedOutletAddPressureNeeded
                        PressureDeficit = PdifOpenMinusAvailable
                    End If
                End If

            ElseIf JctIsFCV(JctIndex) Then
                ' FCV test: inlet pressure is the junction's own stagnation pressure, and there is
                ' no separate backflow check, only the margin and K tests.
                LastJctIndex = SolverLegObj(RightPipeLeg).LastJctIndex
                ValveFailedFlag = 0 'initialize ValveFailureflag at beginning of each loop through
                'Get the inlet side of the valve pressure
                EpsPres = .OutputPressureStag

                'For the RightPipe get the backpressure
                EpsDensity = JctObj(LastJctIndex).OutputPressureStag + Math.Sign(SolverLegObj(RightPipeLeg).FlowLeg) * _
                              SolverLegObj(RightPipeLeg).RLeg * _
                              (SolverLegObj(RightPipeLeg).FlowLeg) ^ 2 - _
                              SolverLegObj(RightPipeLeg).dPAddLeg()
                'Fcv OverPresTest - if mainline EpsPres is greater than the outlet pressure 
                EpsArea = EpsPres - EpsDensity
                If EpsArea < 0.0 And SolverLegObj(RightPipeLeg).LegType < 8 Then
                    ValveFailedFlag = 1
                    ValveStateChange = True
                    SolverFailureState = CVFailedCause.CVFailedInletAddPressureNeeded
                    PressureDeficit = PdifOpenMinusAvailable
                ElseIf .JControlValve.LossType >= 0 Or .JControlValve.LossType = -2 Then
                    ZetaTotal = GetCtrlVlvKValue(JctIndex, False)
                    If ZetaTotal < .JControlValve.FullyOpenK(JctIndex, FlowPipe) * KCorrect _
                            And .JControlValve.ValveState = 0 Then
                        ValveFailedFlag = 1
                        ValveStateChange = True
                        SolverFailureState = CVFailedCause.CVFailedInletAddPressureNeeded
                        PressureDeficit = PdifOpenMinusAvailable
                    End If
                End If

            End If
        End With

        Return ValveStateChange

    End Function
    '*********************************************************************
    Private Function SprayStateChange(ByRef JctIndex As Integer) As Boolean
        Return False
    End Function

    '****************************************************************************
    Private Sub CheckSprayState()

        'Alters output messages to the user about spray junctions settings

        Dim k As Integer, JctIndex As Integer, DP As Double

        ' Rows are mapped to junction indices through JctIndexFromRow. For spray junctions with
        ' FlowState 1 and SpecialCondition 7, the sign of junction pressure minus exit pressure
        ' picks the message, and a difference of exactly 0 counts as closed.
        For k = 1 To MaxJctIndex
            JctIndex = JctIndexFromRow(k)
            'Generates message about spray settings
            If JctObj(JctIndex).JctType = myJunctionType.jctSpray Then
                DP = JctObj(JctIndex).OutputPressureStag - JctObj(JctIndex).JSpray.ExitPressureSolver
                If JctObj(JctIndex).JSpray.FlowState = 1 And _
                    JctObj(JctIndex).SpecialCondition = 7 And _
                        DP <= 0 Then
                    MessageManager.addMessage(MessageMgr.messageTypeEnum.SprayClosed, New List(Of String) From {JctObj(JctIndex).Number}, JctObj(JctIndex).Number, False)
                ElseIf JctObj(JctIndex).JSpray.FlowState = 1 And _
                    JctObj(JctIndex).SpecialCondition = 7 And _
                        DP > 0 Then
                    MessageManager.addMessage(MessageMgr.messageTypeEnum.SprayClosedButShouldBeOpen, New List(Of String) From {JctObj(JctIndex).Number}, JctObj(JctIndex).Number, False)
                End If
            End If
        Next

    End Sub
    '***********************************************************************
    Private Sub UpdateTankNonRefPressure(Optional ByRef LocalJctIndex As Integer = 0, Optional ByVal IgnoreSolverError As Boolean = False)
        'This subroutine calculates the head above the pipe outlet at which the tank level was initially established
        'the tank liquid level will be reestablished or undergo transient draw down or fill
        Dim Tstart As Integer, Tfinish As Integer
        Dim PipeAEnd As Integer, PipeBEnd As Integer, JctIndex As Integer
        Dim k As Integer
        Dim AvailableHead As Single
        Dim kLowPipeIndex As Integer, LowPipeElev As Single
        'No action is taken if the junction is not a tank.

        If LocalJctIndex > 0 Then
            ' A positive LocalJctIndex limits the pass to that one junction; 0 sweeps every
            ' junction index.
            Tstart = LocalJctIndex
            Tfinish = LocalJctIndex
        Else
            Tstart = 1
            Tfinish = MaxJctIndex
        End If
        For JctIndex = Tstart To Tfinish
            If JctObj(JctIndex).JctType = myJunctionType.jctTank Then
                With JctObj(JctIndex).JTank
                    If Not .IsReferencePressure Then

                        'Find the minimum elevation connected piped from  the tank
                        PipeAEnd = JctObj(JctIndex).PipeIndex(1)
                        ' The strict < keeps the first listed pipe when several connections share
                        ' the lowest elevation.
                        kLowPipeIndex = PipeAEnd
                        ' LowPipeElev keeps each pipe elevation in feet, including fractions, for
                        ' the comparison and for the level and head below.
                        LowPipeElev = .PipeElevFt(1, -1, False)
                        'Find the lowest elevation tie-in
                        For k = 2 To JctObj(JctIndex).NumberOfPipes
                            If .PipeElevFt(k, -1, False) < LowPipeElev Then
                                PipeAEnd = JctObj(JctIndex).PipeIndex(k)
                                kLowPipeIndex = JctObj(JctIndex).PipeIndex(k)
                                LowPipeElev = .PipeElevFt(k, -1, False)
                            End If
                        Next k

                        PipeAEnd = kLowPipeIndex
                        ' The endpoint of the low pipe that touches the tank gives the connection
                        ' pressure used in both cases below.
                        PipeBEnd = FindPipeEndpoint(PipeAEnd, JctIndex)

                        'Typically the tank reference pressure is zero. but if the pressure is negative the solution relation for tank liquidlevel
                        ' (-DeltaP(2)/f*f3 could be negative since f3 is always negative so DeltaP(2) must be
                        ' negative for a solution.  However a partial filled tank has a negative(gauge) pip at the outlet
                        '(as it should but the deltaP(2) is negative so solve_mod would calculate a tanklevelfuture value
                        'which would be less than zero.  Accordingly TanklevelF needs to be adjusted based on the reference pressure
                        Select Case .KnownParametersInitially
                            ' Case 1: the head above the lowest connection comes from connection
                            ' pressure minus surface pressure. The density correction multiplies
                            ' it by 2 - ρtank/ρpipe. Example: 10 ft with ρtank at 0.9·ρpipe gives
                            ' 11 ft, and equal densities leave it unchanged.
                            Case 1
                                'KnownParametersInitially=1 - tank liquid level and tank surface pressure
                                AvailableHead = (PipeObj(PipeAEnd).OutputPressureStag(PipeBEnd) - _
                                                    .SurfacePressureSolver) * _
                                                        PToH(PipeAEnd, G)
                                If AvailableHead >= 0.0 Then
                                    AvailableHead = AvailableHead + (AvailableHead * _
                                               (PipeObj(PipeAEnd).rho - _
                                               .TankDensity)) / _
                                               PipeObj(PipeAEnd).rho
                                    ' The level elevation is head plus the lowest connection
                                    ' elevation, and height is measured from the tank bottom. The
                                    ' hydro-level entries are copies of the initial ones.
                                    .LiquidElevationFt(LiqLevelEnum.LiqLevelInitial) = AvailableHead + LowPipeElev
                                    .LiquidHeightFt(LiqLevelEnum.LiqLevelInitial) = .LiquidElevationFt(LiqLevelEnum.LiqLevelInitial) - .BottomTankElevationFt
                                    .LiquidElevationFt(LiqLevelEnum.LiqLevelHydro) = .LiquidElevationFt(LiqLevelEnum.LiqLevelInitial)
                                    .LiquidHeightFt(LiqLevelEnum.LiqLevelHydro) = .LiquidHeightFt(LiqLevelEnum.LiqLevelInitial)
                                    ' Volume is area times height unless tabulated volume data is
                                    ' used. A level below the tank bottom gives a negative height,
                                    ' and the clamp below turns the resulting volume into 0.
                                    If .UseTankVolumeData = 0 Then
                                        .LastLiquidVolumeFt3 = .TankAreaFt2 * .LiquidHeightFt(LiqLevelEnum.LiqLevelInitial)
                                    Else
                                        .LastLiquidVolumeFt3 = .TankVolumeData.GetInterpolatedValueSolverUnits(.LiquidHeightFt(LiqLevelEnum.LiqLevelInitial), 1, True, 0, False, False, False)
                                    End If
                                    If .LastLiquidVolumeFt3 < 0.0 Then .LastLiquidVolumeFt3 = 0.0
                                    ' Depth data is refreshed only after the level and volume have
                                    ' been set, and the junction takes the surface pressure.
                                    JctObj(JctIndex).OutputPressureStag = .SurfacePressureSolver
                                    Call .UpdatePipeDepthData(False)
                                Else
                                    'Liquid Level reference pressure is less than bottom of tank
                                    If IgnoreSolverError = False Then SolverError = SolverErrorEnum.TANK_LIQUIDLEVEL_ERROR
                                    ' For negative head, the error is set unless IgnoreSolverError
                                    ' is true, and the level is placed at the lowest connection.
                                    ' Heights and volume are not updated.
                                    JctObj(JctIndex).OutputPressureStag = .SurfacePressureSolver
                                    .LiquidElevationFt(LiqLevelEnum.LiqLevelInitial) = LowPipeElev
                                End If
                            ' Case 2 runs the other direction: the known level above the lowest
                            ' connection, density-corrected with the opposite sign, is converted
                            ' to pressure by HToP and subtracted from the connection pressure to
                            ' give the surface pressure.
                            Case 2
                                'KnownParametersInitially=2 - tank liquid level known, surface pressure calculated

                                AvailableHead = (.LiquidElevationFt(LiqLevelEnum.LiqLevelInitial) - LowPipeElev)
                                AvailableHead = AvailableHead + (AvailableHead * _
                                        (.TankDensity - PipeObj(PipeAEnd).rho)) / _
                                            PipeObj(PipeAEnd).rho
                                AvailableHead = AvailableHead * HToP(PipeAEnd, G, True, False)
                                ' Pressure at the pipe connection is greater than reference pressure by Head*SG*G if the tank liquid level
                                ' is higher than the connected pipe
                                .SurfacePressureSolver = (PipeObj(PipeAEnd).OutputPressureStag(PipeBEnd) - _
                                                                    AvailableHead)
                                ' The previous-time surface pressure is set to the same value, so
                                ' the next step starts from this solution.
                                .SurfacePressureSolverPreviousTime = .SurfacePressureSolver

                                ' A negative surface pressure is an error only for TankType 2. In
                                ' that case the junction pressure is not overwritten, and this
                                ' error is set without checking IgnoreSolverError.
                                If .SurfacePressureSolver < 0.0 And .TankType = 2 Then
                                    'Surface pressure cannot be negative
                                    SolverError = SolverErrorEnum.TANK_SURFACEPRESSURE_ERROR
                                Else
                                    JctObj(JctIndex).OutputPressureStag = .SurfacePressureSolver
                                End If
                        End Select
                    End If
                End With
            End If
        Next JctIndex

    End Sub

    '***********************************************************************
    Friend Sub UpdateSolverDataAffectedByDesignVariables(Optional ByVal LocalJctIndex As Integer = 0, Optional ByRef SpecialJctChange As Boolean = False, Optional ByRef FromUnArchive As Boolean = False)
        Return
    End Sub

    '***************NEW Control method**********************************
    Friend Sub DispGenGSCVariables(Optional ByRef SetupOutput As Boolean = True, Optional ByRef TimeStep As Integer = -1)
        Dim MsgList As New List(Of System.Text.StringBuilder)
    End Sub
    Private Sub DispGenGSCGoals(Optional ByRef SetupOutput As Boolean = True, Optional ByRef TimeStep As Integer = -1)
        Dim MsgList As New List(Of System.Text.StringBuilder)
    End Sub

    Friend Sub UpdateThermalLinkHex(Optional ByRef JctIndex As Integer = 0)
        Dim ColdJctIndex() As Integer
    End Sub
    Private Function AssignMultiFluidIndices(Optional ByRef ShowFormIterateMessages As Boolean = False) As Boolean
        Dim Success As Boolean, j As Integer, k As Integer, m As Integer, NumFluidGroupErrors As Integer
        Dim PipeList As String
        Dim PipeLegTitles(1) As String, DisplayForm1 As New General_Info_Form

        Success = True
        NumFluidGroupErrors = 0

        'The intial fluid index (group=0) of all elements and components is set to 1
        If ComponentData.SystemData.VariableProperties <> 3 Then
            ' Unless VariableProperties is 3, every element is reset to fluid group 0. Pipes keep
            ' a nonzero FluidIndex only under settling slurry mode or aes 6, each with
            ' VariableProperties 1. All other pipes, and all junctions and legs, get FluidIndex 1.
            If IsSettlingSlurryMode() And ComponentData.SystemData.VariableProperties = 1 Then
                For j = 1 To MaxPipeIndex
                    With PipeObj(j)
                        If .FluidIndex = 0 Then .FluidIndex = 1
                        .FluidGroup = 0
                    End With
                Next j
            Else
                For j = 1 To MaxPipeIndex
                    With PipeObj(j)
                        If .ViscosityData.aes = 6 And ComponentData.SystemData.VariableProperties = 1 Then
                            If .FluidIndex = 0 Then .FluidIndex = 1
                        Else
                            'Delayed Input
                            .FluidIndex = 1
                        End If
                        .FluidGroup = 0
                    End With
                Next j
            End If
            For k = 1 To MaxJctIndex
                With JctObj(k)
                    .FluidIndex = 1
                    .FluidGroup = 0
                    .FluidPipeIndex = 0
                End With
            Next k
            For m = 1 To NumSolverLegObjs
                With SolverLegObj(m)
                    .FluidIndex = 1
                    .FluidGroup = 0
                    .FluidPipeIndex = 0
                End With
            Next m
        End If

        ' In interactive mode the error form is shown modally after the cursor is reset. In batch
        ' mode it is written to the batch log and BatchFileError is set instead.
        If NumFluidGroupErrors > 0 Then
            SolverError = SolverErrorEnum.MULTIFLUID_ERROR
            Success = False
            DisplayForm1.Text = "Fluid Group Errors"
            DisplayForm1.LBL_Header.Text = "Errors in fluid groups for multifluid heat transfer:"
            If BatchMode = False Then
                Cursor.Current = System.Windows.Forms.Cursors.Default
                DisplayForm1.ShowData(0, 0, True)
                DisplayForm1.ShowDialog()
            Else
                DisplayForm1.PrintFormToBatchLog(True)
                BatchFileError = True
            End If
        End If

        ' The form is created with its declaration, so it is disposed on both the success and the
        ' error path.
        DisplayForm1.Dispose()
        Return Success
    End Function
    Private Sub UpdatePumpData(ByRef ForceUpdate As Boolean)

        Dim i As Integer

        ' Each pump's solver variables are initialized first. Rated data is then set up again only
        ' for transient models 3, 4, 6 and 7 when FourQuadRatedConditions is 2.
        For i = 1 To NumberOfComponentTypes(JunctionCommon.JctTypeEnum.jctPump)
            With JctPump(i).JPump

                .InitializeSolverVariables(ForceUpdate)
                Select Case .TransientModel
                    Case 3, 4, 6, 7
                        If .FourQuadRatedConditions = 2 Then .SetupPumpRatedData(True, True, 0)
                End Select
            End With
        Next i

    End Sub

    Private Sub CheckGSCResults()
        Try

        Catch ex As Exception
            WriteLog(ex)
        End Try
    End Sub

    Private Sub dbgPrintCurrentOutput()

        ' Writes nothing in EXE_Mode.
        If EXE_Mode = True Then Exit Sub
        Dim i As Integer, j As Integer, k As Integer
        Dim DataReferencePath As String
        Dim FileNo As Integer

        DataReferencePath = BuildFilePath("results.dat", 7, 0)
        FileNo = FreeFile()

        ' OpenMode.Output replaces any existing results.dat. Values are written one per line: four
        ' per leg, then ten per pipe, then three per junction, so a reader must follow this same
        ' order and these counts.
        FileOpen(FileNo, DataReferencePath, OpenMode.Output)
        For i = 1 To NumSolverLegObjs
            With SolverLegObj(i)
                PrintLine(FileNo, ToSTR(.FlowLeg))
                PrintLine(FileNo, ToSTR(.PumpDPArray))
                PrintLine(FileNo, ToSTR(.LegDP_Hydro))
                PrintLine(FileNo, ToSTR(.AddedTYPressureInLeg))
            End With
        Next i
        For j = 1 To MaxPipeIndex
            With PipeObj(j)
                PrintLine(FileNo, ToSTR(.OutputFlowPipe))
                PrintLine(FileNo, ToSTR(.OutputPressureStag(1)))
                PrintLine(FileNo, ToSTR(.OutputPressureStag(2)))
                PrintLine(FileNo, ToSTR(.OutputTemperatureStag(1)))
                PrintLine(FileNo, ToSTR(.OutputTemperatureStag(2)))
                PrintLine(FileNo, ToSTR(.rho))
                PrintLine(FileNo, ToSTR(.mu))
                PrintLine(FileNo, ToSTR(.vp(1)))
                PrintLine(FileNo, ToSTR(.vp(2)))
                PrintLine(FileNo, ToSTR(.OutputRPipe))
            End With
        Next j
        For k = 1 To MaxJctIndex
            With JctObj(k)
                PrintLine(FileNo, ToSTR(.OutputPressureStag))
                PrintLine(FileNo, ToSTR(.OutputTemperatureStag))
                PrintLine(FileNo, ToSTR(.rho))
            End With
        Next k
        FileClose(FileNo)

    End Sub

End Module

' Recomputes the solver-side values that depend on each junction's current settings, and pins the
' output stagnation pressure of junctions whose pressure is fixed. ReCalcJctLossConstants walks
' every junction and converts boundary and control flows, set pressures, exit pressures, spray
' resistances and scaled loss-curve coefficients into solver form, writing them into JctObj,
' JctConstant and P_Exit. It records whether any fixed junction flow changed; if one did, it
' refreshes the set-flow legs in SolverLegObj once, after the loop, and calls MapKnownFlows.
' ResetRefPressures and ResetControlledDischargePressureJcts copy reference or control pressures
' into OutputPressureStag for tanks, known-pressure junctions, PRVs, controlled pumps, breakers
' and sprays. ResetControlledDischargePressureJcts reads the PrSet that ReCalcJctLossConstants
' writes.
Imports System.Math

Partial Module SolveMod


#Region "Variables Passed to c++ Solver engine"
#End Region


#Region "Solver Constants"

#End Region 'Solver Constants


#Region "Solver Legs"

#End Region 'Solver Legs


#Region "Solve Model"

    ''' <summary>
    ''' Junction types with an empty Case keep their values unchanged. FlowUpdateRequired gathers
    ''' changes from every junction, so the leg refresh and MapKnownFlows run at most once per call,
    ''' however many flows changed.
    ''' </summary>
    Private Sub ReCalcJctLossConstants()

        'Recalculates the loss constants at each junction for the current flow vector
        'Designed to be run when switching between steady State Flow and
        'varying flow

        Dim I, J As Integer
        Dim C_Orifice As Single = Nothing
        Dim FlowRateFloat As Single
        Dim BoundaryFlowTemp(1) As Single
        ' Holds the five curve-fit coefficients, indexes 0 to 4. It is reused for every junction
        ' and fully overwritten before each SetupJctVarLoss call.
        Dim tempCoefficient(4) As Single
        Dim LegIndex As Integer
        Dim FlowUpdateRequired As Boolean = False

        ' Junctions are indexed from 1 to MaxJctIndex.
        For I = 1 To MaxJctIndex
            With JctObj(I)
                Select Case .JctType
                    Case JunctionCommon.cJctType.jctInvalid
                    Case JunctionCommon.cJctType.jctAir
                    Case JunctionCommon.cJctType.jctAtmosphericRelief
                    Case JunctionCommon.cJctType.jctComplex
                    Case JunctionCommon.cJctType.jctInterpipe
                    Case JunctionCommon.cJctType.jctBranch
                        With .JBranch
                            ' A fixed flow is set only for flow-type boundaries whose units exist
                            ' and where IsGSCVariableTypeUsed(0) is false; otherwise FlowJct keeps
                            ' its old value.
                            If .BoundaryFlowType = BoundaryFlowTypeEnum.bftFlow Then
                                If UnitsExist(.BoundaryFlowUnits) And Not JctObj(I).IsGSCVariableTypeUsed(0) Then
                                    ' The solver flow is the junction's average density times the
                                    ' volumetric flow converted to CFS, so it is a mass flow. For
                                    ' example, density 62 and 2 CFS give 124.
                                    .BoundaryFlowSolver = AvgRhoAtJct(I) * .BoundaryFlow * Convert_To_CFS(.BoundaryFlowUnits)
                                    ' Comparing before assigning raises FlowUpdateRequired only
                                    ' when the fixed flow really changes. The comparison is an
                                    ' exact Single equality test.
                                    If JctObj(I).FlowJct <> .BoundaryFlowSolver Then
                                        FlowUpdateRequired = True
                                    End If
                                    JctObj(I).FlowJct = .BoundaryFlowSolver
                                End If
                            End If

                        End With
                    Case JunctionCommon.cJctType.jctControlValve
                        With .JControlValve
                            '***************************
                            If Not JctObj(I).IsGSCVariableTypeUsed(0) Then
                                Select Case .ValveType
                                    Case ControlValve.ValveTypeEnum.cvPressureIndepent, ControlValve.ValveTypeEnum.cvPressureDependent
                                        If .ControlType = ControlValve.ControlTypeEnum.ctPressure Then
                                            Dim tmpPressureAmbient As Single
                                            tmpPressureAmbient = GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, JctObj(I).JctElevation(1), 0)
                                            ' The control value is converted to feet of head and
                                            ' the junction elevation is subtracted. The result
                                            ' becomes a pressure through the HToP factor of the
                                            ' first connected pipe, and ambient pressure at that
                                            ' elevation is added. For example, a 100 ft setting at
                                            ' 20 ft elevation gives the HToP factor times 80 plus
                                            ' ambient.
                                            .PressureControlSolver = HToP(JctObj(I).PipeIndex(1), G, True, False) * (Convert_To_Feet(.ControlUnits) * .ControlValue - JctObj(I).JctElevation(1)) + tmpPressureAmbient
                                            ' The same pressure also goes to PrSet, which
                                            ' ResetControlledDischargePressureJcts copies back
                                            ' into OutputPressureStag for PRVs in the normal
                                            ' override state.
                                            JctObj(I).OutputPressureStag = .PressureControlSolver
                                            JctObj(I).JControlValve.PrSet = JctObj(I).OutputPressureStag
                                        End If
                                    Case ControlValve.ValveTypeEnum.cvTCV
                                        If .ControlType = ControlValve.ControlTypeEnum.ctPressure Then
                                            ' For this valve type only the head-to-pressure
                                            ' conversion of the control value is stored, with no
                                            ' elevation or ambient term, in JctConstant(I, 0).
                                            JctConstant(I, 0) = HToP(JctObj(I).PipeIndex(1), G, True, False) * Convert_To_Feet(.ControlUnits) * .ControlValue
                                        End If
                                    Case ControlValve.ValveTypeEnum.cvFlow
                                        If .ControlType = ControlValve.ControlTypeEnum.ctPressure Then
                                            ' The flow setpoint is converted the same way as a
                                            ' branch boundary flow: average density times the
                                            ' value in CFS.
                                            .FlowControlSolver = AvgRhoAtJct(I) * .ControlValue * Convert_To_CFS(.ControlUnits)
                                            If JctObj(I).FlowJct <> .FlowControlSolver Then
                                                FlowUpdateRequired = True
                                            End If
                                            JctObj(I).FlowJct = .FlowControlSolver
                                        End If
                                    Case Else
                                        'Do Nothing
                                End Select
                            End If
                        End With
                    Case JunctionCommon.cJctType.jctFlowKnown
                        With .JFlowKnown
                            ' The flow is fixed only when IsGSCVariableTypeUsed(0) is false, the
                            ' type is flow, and JctClosedBy is empty.
                            If JctObj(I).IsGSCVariableTypeUsed(0) = False And .FlowType = BoundaryFlowTypeEnum.bftFlow And JctObj(I).JctClosedBy.Length <= 0 Then
                                ' Density here comes from the first connected pipe rather than
                                ' from AvgRhoAtJct.
                                .FlowSolver = PipeObj(JctObj(I).PipeIndex(1)).rho * .Flow * Convert_To_CFS(.FlowUnits)
                                .FlowSolver *= .SlurryFlowMultiplier
                                ' Position sets the sign: 0 stores the flow as is, 1 negates it,
                                ' and any other value leaves FlowJct untouched. For example,
                                ' FlowSolver 50 at position 1 gives FlowJct -50.
                                Select Case .Position
                                    Case 0
                                        If JctObj(I).FlowJct <> .FlowSolver Then
                                            FlowUpdateRequired = True
                                        End If
                                        JctObj(I).FlowJct = .FlowSolver
                                    Case 1
                                        If JctObj(I).FlowJct <> -.FlowSolver Then
                                            FlowUpdateRequired = True
                                        End If
                                        JctObj(I).FlowJct = -.FlowSolver
                                End Select
                            End If
                        End With
                    Case JunctionCommon.cJctType.jctGeneralComponent
                        With .JGenComp
                            If .LossType = GeneralComponent.LossTypeEnum.cgVariable Then
                                If Not .CurveFitType = GeneralComponent.FitTypeEnum.ftUserSpecified Then
                                    ' Each coefficient is scaled by LossMultiplierValue, so a
                                    ' multiplier of 2 doubles every term before SetupJctVarLoss
                                    ' receives it. User-specified fits skip this step.
                                    For J = 0 To 4
                                        tempCoefficient(J) = .CurveFitConstant(J) * .LossMultiplierValue

                                    Next
                                    SetupJctVarLoss(I, .LossType, .FlowType, .FlowUnits, .PressureType, .PressureUnits, tempCoefficient)
                                End If
                            End If
                        End With
                    Case JunctionCommon.cJctType.jctHGL
                    Case JunctionCommon.cJctType.jctPresKnown
                    Case JunctionCommon.cJctType.jctReliefValve
                        With .JReliefValve
                            ' For an unbalanced valve that cracks on pressure drop, the crack
                            ' pressure is a difference. It is converted with HToP alone, with no
                            ' elevation or ambient term.
                            If .CrackPressureType = ReliefValve.CrackPressureTypeEnum.cpPressureDrop And Not .Balanced Then
                                .PrCrackDiff = HToP(JctObj(I).PipeIndex(1), G, True, False) * .CrackPressure * Convert_To_Feet(.CrackPressureUnits)
                            End If
                            If .ValveType = ReliefValve.ReliefValveTypeEnum.rvRelief Then
                                If .CrackPressureType = ReliefValve.CrackPressureTypeEnum.cpPressureDrop Then
                                    Dim tmpPressureAmbient As Single
                                    tmpPressureAmbient = GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, JctObj(I).JctElevation(1), 0)
                                    ' Exit pressure uses the same form as the control-valve set
                                    ' pressure: back pressure in feet minus elevation, times the
                                    ' HToP factor, plus ambient at the junction elevation.
                                    P_Exit(I) = HToP(JctObj(I).PipeIndex(1), G, True, False) * (Convert_To_Feet(.BackPressureUnits) * .BackPressure - JctObj(I).JctElevation(1)) + tmpPressureAmbient
                                End If
                            End If
                            If .LossType = ReliefValve.LossTypeEnum.cgVariable Then
                                If Not .CurveFitType = ReliefValve.FitTypeEnum.ftUserSpecified Then
                                    For J = 0 To 4
                                        tempCoefficient(J) = .CurveFitConstant(J) * .LossMultiplierValue
                                    Next
                                    SetupJctVarLoss(I, .LossType, .FlowType, .FlowUnits, .PressureType, .PressureUnits, tempCoefficient)
                                End If
                            End If
                        End With
                    Case JunctionCommon.cJctType.jctCheckValve
                        With .JCheckValve
                            ' Check valves take the variable-loss path when their loss type is
                            ' ReynoldsCurve. The coefficients are scaled and passed on the same
                            ' way as for other valves.
                            If .LossType = CheckValve.checkvalveLossType.ReynoldsCurve Then
                                If Not .CurveFitType = CheckValve.FitTypeEnum.ftUserSpecified Then
                                    For J = 0 To 4
                                        tempCoefficient(J) = .CurveFitConstant(J) * .LossMultiplierValue
                                    Next
                                    SetupJctVarLoss(I, .LossType, .FlowType, .FlowUnits, .PressureType, .PressureUnits, tempCoefficient)
                                End If
                            End If
                        End With
                    Case JunctionCommon.cJctType.jctOrifice
                        With .JOrifice
                            If .LossType = Orifice.LossTypeEnum.cgVariable Then
                                If Not .CurveFitType = Orifice.FitTypeEnum.ftUserSpecified Then
                                    For J = 0 To 4
                                        tempCoefficient(J) = .CurveFitConstant(J) * .LossMultiplierValue
                                    Next
                                    SetupJctVarLoss(I, .LossType, .FlowType, .FlowUnits, .PressureType, .PressureUnits, tempCoefficient)
                                End If
                            End If
                        End With
                    Case JunctionCommon.cJctType.jctPump
                        With .JPump
                            Select Case .PumpType
                                Case PumpTypeEnum.ptControlDischargePressure
                                Case PumpTypeEnum.ptControlSuctionPressure
                                Case PumpTypeEnum.ptFixedSpeed
                                    ' A fixed-speed pump copies PumpFlowSolver into FlowJct unless
                                    ' IsGSCVariableTypeUsed(1) is true. Pump types with an empty
                                    ' Case are left alone.
                                    If JctObj(I).IsGSCVariableTypeUsed(1) = False Then
                                        If JctObj(I).FlowJct <> .PumpFlowSolver Then
                                            FlowUpdateRequired = True
                                        End If
                                        JctObj(I).FlowJct = .PumpFlowSolver
                                    End If
                                Case PumpTypeEnum.ptVSD_DynamicHead_SysCurve_Pump
                                Case PumpTypeEnum.ptControlDischarge_Pressure_Drop
                                Case PumpTypeEnum.ptControlDischargeFlow
                                    If .IsControlFlowPump Then
                                        ' Here the assignment happens only inside the change test.
                                        ' The result matches the other branches, because an equal
                                        ' value needs no write.
                                        If JctObj(I).FlowJct <> .PumpControlFlow * .SlurryFlowMultiplier Then
                                            FlowUpdateRequired = True
                                            JctObj(I).FlowJct = .PumpControlFlow * .SlurryFlowMultiplier
                                        End If
                                    End If
                            End Select
                        End With
                    Case JunctionCommon.cJctType.jctSpray
                        With .JSpray
                            ' The orifice path runs for the modified loss type with flow-area
                            ' units, or for the evolving Clarks type. Otherwise, a variable loss
                            ' with flow units and a fitted curve takes the curve path below.
                            If (.LossType = Spray.LossTypeEnum.cgModified And UnitsExist(.FlowAreaUnits)) Or .LossType = Spray.LossTypeEnum.cgEvolvingClarks Then
                                If .LossType = Spray.LossTypeEnum.cgModified Then
                                    C_Orifice = .CdASolver
                                ElseIf .LossType = Spray.LossTypeEnum.cgEvolvingClarks Then
                                    ' For evolving Clarks, the coefficient is KFireSolver times
                                    ' the square root of a fixed constant times KFireFactor.
                                    C_Orifice = CSng(.KFireSolver * CommonNumbers.Sqrt(0.006731509123029702) * .KFireFactor)
                                End If
                                ' The per-hole coefficient is multiplied by SpargerHolesSolver, so
                                ' 10 holes give ten times the single-hole value.
                                C_Orifice = C_Orifice * .SpargerHolesSolver
                                ' An RSpray of -1 marks the spray as closed, both here and in the
                                ' branches below.
                                If Not String.IsNullOrEmpty(JctObj(I).JctClosedBy) Then
                                    'Closed by Relief Valve
                                    .RSpray = -1
                                Else
                                    If C_Orifice > 0 And JctObj(I).SpecialConditionSolver <> JunctionCommon.cSpecialCondition.condSimOpen And String.IsNullOrEmpty(JctObj(I).JctClosedBy) Then
                                        ' The resistance varies inversely with the square of
                                        ' C_Orifice and with density, so doubling C_Orifice
                                        ' quarters RSpray.
                                        .RSpray = CSng(1 / ((2 * C_Orifice ^ 2 * AvgRhoAtJct(I) * 32.17404) / 0.0069444438888889))
                                        If JctObj(I).NumberOfPipes > 1 Then
                                            ' DesignFactor is applied only when more than one pipe
                                            ' connects to the junction.
                                            .RSpray *= JctObj(I).DesignFactor
                                        End If
                                    Else
                                        'Spray is closed down
                                        .RSpray = -1
                                    End If
                                End If
                            ElseIf (UnitsExist(.FlowUnits) And .LossType = Spray.LossTypeEnum.cgVariable And Not .CurveFitType = Spray.FitTypeEnum.ftUserSpecified) Then
                                ' Being closed by another junction or held in the condSimOpen
                                ' special condition both close the spray instead of setting up a
                                ' curve.
                                If JctObj(I).SpecialConditionSolver <> JunctionCommon.cSpecialCondition.condSimOpen And String.IsNullOrEmpty(JctObj(I).JctClosedBy) Then
                                    For J = 0 To 4
                                        ' Unlike other junction types, spray coefficients are not
                                        ' scaled by LossMultiplierValue.
                                        tempCoefficient(J) = .CurveFitConstant(J)
                                    Next

                                    SetupJctVarLoss(I, .LossType, .FlowType, .FlowUnits, .PressureType, .PressureUnits, tempCoefficient)
                                    ' A zero resistance becomes 1, so a curve-based spray carries
                                    ' a positive RSpray distinct from the closed marker -1.
                                    If .RSpray = 0 Then .RSpray = 1
                                Else
                                    'Spray is closed down
                                    .RSpray = -1
                                End If
                            End If
                        End With
                        ' P_Exit is written for every spray junction, whichever branch ran,
                        ' including closed ones.
                        P_Exit(I) = JctObj(I).JSpray.ExitPressureSolver
                    Case JunctionCommon.cJctType.jctTank
                    Case JunctionCommon.cJctType.jctValve
                        With .JValve
                            If .LossType = Valve.LossTypeEnum.cgVariable Then
                                If Not .CurveFitType = Valve.FitTypeEnum.ftUserSpecified Then
                                    For J = 0 To 4
                                        tempCoefficient(J) = .CurveFitConstant(J) * .LossMultiplierValue
                                    Next
                                    SetupJctVarLoss(I, .LossType, .FlowType, .FlowUnits, .PressureType, .PressureUnits, tempCoefficient)
                                End If
                            End If
                        End With
                    Case JunctionCommon.cJctType.jctValveCustom
                    Case Else
                End Select
            End With
        Next 'Next Junction

        If FlowUpdateRequired = True Then
            ' Legs are numbered from 1 to NumSolverLegObjs.
            For LegIndex = 1 To NumSolverLegObjs
                With SolverLegObj(LegIndex)
                    If .LegType = SolverLegObject.legtypeEnum.legtypeSet Then
                        ' Set legs re-read their known flow, so they pick up the FlowJct values
                        ' changed above.
                        .FlowLeg = FindKnownFlowInLeg(LegIndex)
                    Else
                        If .LegType = SolverLegObject.legtypeEnum.legtypeSummed Then
                            ' Summed legs become variable legs so the solver treats their flow as
                            ' unknown again.
                            .LegType = SolverLegObject.legtypeEnum.legtypeVariable
                        End If
                    End If
                End With
            Next
            ' Runs once, after all legs are refreshed, so known flows are mapped from the updated
            ' leg state.
            MapKnownFlows(False)
        End If
    End Sub 'ReCalcJctLossConstants

    'This may not be required anymore
    Public Sub ResetRefPressures()

        Dim LegIndex As Integer
        Dim JunctionIndexInLeg As Integer
        Dim JunctionIndexInModel As Integer

        ' Only closed legs are examined; every other leg type is skipped.
        For LegIndex = 1 To NumSolverLegObjs
            With SolverLegObj(LegIndex)
                'Set the reference pressure of a closed leg to the relief value if connected to one
                If .LegType = SolverLegObject.legtypeEnum.legtypeClosed Then
                    'Loop around each junction in the leg looking for a relief valve
                    For JunctionIndexInLeg = 0 To .NumJcts - 1
                        ' When any junction in the leg has ModelStatus 5, every tank and
                        ' known-pressure junction in that leg takes its own solver pressure as its
                        ' stagnation pressure. Exit For stops after the first match, so the leg is
                        ' processed only once.
                        If JctObj(.JctIndex(JunctionIndexInLeg)).ModelStatus = 5 Then
                            ' This inner loop runs over the same leg's junctions, from 0 to
                            ' NumJcts - 1.
                            For JunctionIndexInModel = 0 To .NumJcts - 1
                                Select Case JctObj(.JctIndex(JunctionIndexInModel)).JctType
                                    Case JunctionCommon.cJctType.jctTank
                                        JctObj(.JctIndex(JunctionIndexInModel)).OutputPressureStag = JctObj(.JctIndex(JunctionIndexInModel)).JTank.SurfacePressureSolver
                                    Case JunctionCommon.cJctType.jctPresKnown
                                        JctObj(.JctIndex(JunctionIndexInModel)).OutputPressureStag = JctObj(.JctIndex(JunctionIndexInModel)).JPresKnown.PressureSolver
                                End Select
                            Next
                            Exit For
                        End If
                    Next
                End If
            End With
        Next

    End Sub 'ResetRefPressures

    ''' <summary>
    ''' Sets OutputPressureStag from control settings for PRVs, discharge-pressure-controlled pumps,
    ''' breaker valves with one open leg, and sprays with more than one open leg. The branches are
    ''' tested in that order and only the first match applies.
    ''' </summary>
    Public Sub ResetControlledDischargePressureJcts()

        Dim JctIndex As Integer, PipeIndex As Integer
        Dim DynPressure As Single

        For JctIndex = 1 To MaxJctIndex
            ' A PRV uses PrSet in the normal override state and OverrideControlSolver in any other
            ' state.
            If JctIsPRV(JctIndex) Then
                'Set the upstream pipe pressure - This does not need to be updated during iterations unless the set pressure is changed
                If JctObj(JctIndex).JControlValve.OverrideState = cvoverrideStateEnum.cvoverrideStateNormal Then
                    JctObj(JctIndex).OutputPressureStag = JctObj(JctIndex).JControlValve.PrSet
                Else
                    JctObj(JctIndex).OutputPressureStag = JctObj(JctIndex).JControlValve.OverrideControlSolver
                End If
            ElseIf JctIsControlDischargePressurePump(JctIndex) Then
                ' A non-submerged pump reads its discharge-side pipe, index 2; a submerged pump
                ' reads pipe index 1.
                If Not JctObj(JctIndex).JPump.SubmergedPump Then
                    PipeIndex = JctObj(JctIndex).PipeIndex(2)
                Else
                    PipeIndex = JctObj(JctIndex).PipeIndex(1)
                End If
                ' The pipe flow is divided among the parallel pumps, so 300 across 3 pumps gives a
                ' per-pump flow of 100 for the dynamic pressure.
                DynPressure = DynPressureInPipe_Fathom(PipeObj(PipeIndex).OutputFlowPipe / (JctObj(JctIndex).JPump.NumberParallelPumps), PipeIndex)
                ' PumpControlPressure turns that dynamic pressure into the controlled stagnation
                ' pressure.
                JctObj(JctIndex).OutputPressureStag = JctObj(JctIndex).JPump.PumpControlPressure(DynPressure)
            ElseIf ReliefValveType(JctIndex) = ReliefValve.ReliefValveTypeEnum.rvBreaker And JctObj(JctIndex).NumOpenLegsAtJct = 1 Then
                With JctObj(JctIndex).JReliefValve
                    PipeIndex = JctObj(JctIndex).PipeIndex(1)
                    Select Case .CrackPressureType
                        Case ReliefValve.CrackPressureTypeEnum.cpPressureDrop
                            ' Uses the same back-pressure form as the relief exit pressure: head
                            ' minus elevation, times the HToP factor, plus ambient.
                            JctObj(JctIndex).OutputPressureStag = HToP(PipeIndex, G, True, False) * (Convert_To_Feet(.BackPressureUnits) * .BackPressure - JctObj(JctIndex).JctElevation(1)) + GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, JctObj(JctIndex).JctElevation(1), 0)
                        Case ReliefValve.CrackPressureTypeEnum.cpSpringSetting
                            ' With a spring setting, the back pressure goes through
                            ' ConvertPressure directly, with no elevation or ambient term.
                            JctObj(JctIndex).OutputPressureStag = ConvertPressure(.BackPressure, .BackPressureUnits, "", -1)
                    End Select
                End With
            ElseIf JctObj(JctIndex).JctType = JunctionCommon.cJctType.jctSpray And JctObj(JctIndex).NumOpenLegsAtJct > 1 Then
                'This branch sets the spray to match the upstream pressure.
                PipeIndex = JctObj(JctIndex).GetUpstreamPipeIndex(True)
                ' A zero index means no upstream pipe was found, so this spray is skipped and
                ' keeps its previous pressure.
                If PipeIndex = 0 Then
                    Continue For
                End If
                ' The spray takes the stagnation pressure at end 2 of its upstream pipe.
                JctObj(JctIndex).OutputPressureStag = PipeObj(PipeIndex).OutputPressureStag(2)
            End If
        Next
    End Sub

#End Region 'Solve Model

End Module

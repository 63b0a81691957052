' Prepares junction and flow-path data for the solver and fills the solution-progress form, all
' through module-level state such as JctObj, SolverLegObj, PipeObj, the KLJ arrays, SolutionData
' and ParameterData. Per-pipe junction loss factors are copied into arrays keyed by the global
' pipe index and oriented by the sign of each pipe's connection to the junction. One routine walks
' chains of two-leg junctions and marks each leg it passes. Another seeds each junction's FlowJct
' from its fixed-flow specification, and the remaining routines only read state: one reports
' whether any set or summed flow leg exists, and one writes the convergence and relaxation
' settings into form labels.
Imports CodeBase.CMPPropertyLibrary
Imports CodeBase.ComponentData
Imports CodeBase.EquationOfState
Imports CodeBase.Solver3
Imports CodeBase.SolverPreProcessor
Imports CodeBase.Units_Mod

Partial Module SolveMod


    ''' <summary>
    ''' Stores the given head and flow coefficients on junction jct's pump data; the arguments are
    ''' ByRef but are only read, so the caller's values stay unchanged.
    ''' </summary>
    Private Sub SetCH_CQ(ByRef jct As Integer, ByRef CH As Single, ByRef CQ As Single)
        With JctObj(jct).JPump
            .PumpCH = CH
            .PumpCQ = CQ
        End With
    End Sub




    Private Sub SetPipeSpecificJctKValues(ByVal JctIndex As Integer)

        'This subroutine sets up some of the Solver arrays that contain KLJ values for pipes connected
        'to a junction.  It will reference the user entered Junction Flow Path KLJ values. The index into
        'these solver arrays uses the global pipe index

        If EXE_Mode Then On Error Resume Next

        Dim PipeCnt, PipeIndex As Integer
        With JctObj(JctIndex)

            ' Only these four junction types write KLJ values; for any other type the per-pipe
            ' arrays keep whatever they already held.
            Select Case .JctType
                Case jctNetwork, jctBoundary, jctSystemCurve, jctSeriesPump
                    For PipeCnt = 1 To .NumberOfPipes
                        PipeIndex = JctObj(JctIndex).PipeIndex(PipeCnt)
                        ' A positive signed index fills the DownJct arrays and a negative one the
                        ' UpJct arrays, so each pipe receives only one pair from this junction.
                        ' For example, PipeIndexSigned(2) = -7 sets KLJ_UpJctFlowPositive(7) =
                        ' K_In(2) and KLJ_UpJctFlowNegative(7) = K_Out(2).
                        If JctObj(JctIndex).PipeIndexSigned(PipeCnt) > 0 Then
                            'KLJ_DownJctFlowPositive and KLJ_DownJctFlowNegative are not oriented with respect the pipe, but with respect to the junction flow direction
                            KLJ_DownJctFlowPositive(PipeIndex) = .SpecificJunctionType.K_Out(PipeCnt)
                            KLJ_DownJctFlowNegative(PipeIndex) = .SpecificJunctionType.K_In(PipeCnt)
                        Else
                            KLJ_UpJctFlowPositive(PipeIndex) = .SpecificJunctionType.K_In(PipeCnt)
                            KLJ_UpJctFlowNegative(PipeIndex) = .SpecificJunctionType.K_Out(PipeCnt)
                        End If
                    Next
            End Select
        End With

    End Sub

    ''' <summary>
    ''' Starting at AnchorJct, walks junction by junction while the current junction has exactly two
    ''' legs, leaving by the leg it did not arrive on and passing ObjectType to SetLegSelected for
    ''' each leg taken. It stops at a junction with another leg count, at a control valve or series
    ''' pump that is not fixed flow, at a boundary with a nonzero flow, at a leg already taken, at a
    ''' missing leg, or at a dead end.
    ''' </summary>
    Private Sub SetFlowPathLegs(ByRef OrigLeg As Integer, ByRef AnchorJct As Integer, ByRef ObjectType As Integer)

        'This subrounte assigns pressure reference to which, in the flow direction, all flow paths at the 
        'junction ultimately lead to.  In almost all cases, this is a boundary flow junction.
        Dim FlowDir As Integer
        Dim OtherLeg As Integer
        Dim OtherJct As Integer
        Dim TestLeg As Integer
        Dim NumJctTypes As Integer
        Dim AnalyzedLeg() As Integer


        ' Local per-call marker indexed by solver leg; ReDim zero-fills it, and a taken leg is set
        ' to -1 so a closed loop of two-leg junctions ends instead of cycling forever.
        ReDim AnalyzedLeg(NumSolverLegObjs)

        ' Starting TestLeg at OrigLeg makes the first step leave by the other leg. For example,
        ' with LegsAtJct = {3, 8} and OrigLeg 3, the walk moves on to leg 8.
        TestLeg = OrigLeg
        FlowDir = AnchorJct

        If FlowDir = 0 Then Exit Sub

        Do While JctObj(FlowDir).NumLegsAtJct = 2

            OtherLeg = JctObj(FlowDir).LegsAtJct(1)
            If OtherLeg = TestLeg Then
                OtherLeg = JctObj(FlowDir).LegsAtJct(2)
            End If

            ' This check runs before the zero test, but AnalyzedLeg(0) is always 0, so a zero leg
            ' still reaches the next check.
            If AnalyzedLeg(OtherLeg) = -1 Then
                Exit Sub
            End If
            If OtherLeg = 0 Then
                Exit Do 'This situation parallel but fixed flow junction.  No flow reference path available.
            End If

            'Jump out if we have a control valve that is locked on flow control
            NumJctTypes = 0
            If JctObj(FlowDir).JctType = JunctionCommon.jcttypeENUM.jctControlValve Then NumJctTypes += 1
            If JctObj(FlowDir).JctType = JunctionCommon.jcttypeENUM.jctSeriesPump Then NumJctTypes += 1
            ' NumJctTypes can only be 0 or 1 here; any control valve or series pump ends the walk
            ' unless its system curve is fixed flow.
            If NumJctTypes >= 1 And Not JctObj(FlowDir).SystemCurveIsFixedFlow Then Exit Do
            'Jump out if we have fixed flow junction
            If (JctObj(FlowDir).JctType = JunctionCommon.jcttypeENUM.jctBoundary) Then
                ' A boundary stops the walk only when flow units are set and the flow is nonzero;
                ' a zero-flow boundary is passed through like any other two-leg junction.
                If UnitsExist(JctObj(FlowDir).JBranch.BoundaryFlowUnits) And
                    (Not JctObj(FlowDir).JBranch.BoundaryFlow = 0) Then
                    Exit Do
                End If
            End If


            'This leg has been analyzed
            TestLeg = OtherLeg
            SetLegSelected(TestLeg, ObjectType)
            AnalyzedLeg(TestLeg) = -1

            ' Moves to the leg's far junction; getting the same junction back means the leg loops
            ' back on itself, so the walk ends there.
            OtherJct = SolverLegObj(TestLeg).GetOtherJctIndex(FlowDir)
            If OtherJct = FlowDir Then Exit Do
            FlowDir = OtherJct

            If FlowDir = 0 Then Exit Sub  'Dead End

        Loop

    End Sub

    ''' <summary>
    ''' Returns True at the first leg of summed, set, set internal or set external type; if none is
    ''' found, including when there are no legs, the function keeps its default result of False.
    ''' </summary>
    Private Function SetFlowsExist() As Boolean

        'This function just determines if we have flow legs (system curve or set legs) in the model
        'Used to skip the Flow Analysis Solution sequence. No flow legs can do a summed flow model

        Dim I As Integer

        For I = 1 To NumSolverLegObjs
            With SolverLegObj(I)


                If .LegType = SolverLegObject.legtypeEnum.legtypeSummed Or
                    .LegType = SolverLegObject.legtypeEnum.legtypeSet Or
                    .LegType = SolverLegObject.legtypeEnum.legtypeSetInternal Or
                    .LegType = SolverLegObject.legtypeEnum.legtypeSetExternal Then

                    SetFlowsExist = True
                    Exit Function
                End If
            End With
        Next I


    End Function

    Friend Sub SetFormIterate()


        Dim FlowUnitsString As String
        Dim PressureUnitsString As String
        Dim BlankLine As String
        Dim TestGage As Single
        Dim ParameterIndex As Integer

        With FORMSolutionProgress
            ' Fifteen spaces indent the second line of each label so it sits under the value on
            ' the first line.
            BlankLine = "".PadLeft(15)


            ParameterIndex = -1

            ' PressureUnitsString briefly holds the preferred flow unit here; it is read only by
            ' the Relative case below.
            If ParameterData.FlowType = ParameterDataClass.FlowTypes.Volume Then
                FlowUnitsString = "Vol. Flow Rate "
                PressureUnitsString = ParameterData.PreferredUnits(ParameterDataClass.dimFlow)
                ParameterIndex = ParameterDataClass.dimFlow
            Else
                FlowUnitsString = "Mass Flow Rate "
                PressureUnitsString = ParameterData.PreferredUnits(ParameterDataClass.dimMassFlow)
                ParameterIndex = ParameterDataClass.dimMassFlow
            End If



            With .LBL_Flow
                ' Each convergence mode writes two lines: the criterion in use and either the one
                ' ignored or the one combined with it by Or or And. The format gives scientific
                ' notation with one to seven significant digits, so 0.0001 shows as 1.0E-04.
                Select Case SolutionData.FlowType
                    Case SolutionDataClass.ConvergenceEnum.Absolute
                        .Text = FlowUnitsString & Format(SolutionData.AbsFlow, "0.0#####E+00") & " " & GetCustomDisplayUnit(ParameterIndex, SolutionData.FlowUnits) & " Absolute Change"
                        .Text = .Text & vbNewLine & BlankLine & "Not used (Relative Change)"
                    Case SolutionDataClass.ConvergenceEnum.Relative
                        .Text = FlowUnitsString & Format(SolutionData.RelFlow, "0.0#####E+00") & " Relative Change"
                        .Text = .Text & vbNewLine & BlankLine & "Not used (Absolute Change " & GetCustomDisplayUnit(ParameterIndex, PressureUnitsString) & ")"
                    Case SolutionDataClass.ConvergenceEnum.AbsoluteOrRelative
                        .Text = FlowUnitsString & Format(SolutionData.AbsFlow, "0.0#####E+00") & " " & GetCustomDisplayUnit(ParameterIndex, SolutionData.FlowUnits) & " Absolute Change"
                        .Text = .Text & vbNewLine & BlankLine & "Or " & Format(SolutionData.RelFlow, "0.0#####E+00") & " Relative Change"
                    Case SolutionDataClass.ConvergenceEnum.AbsoluteAndRelative
                        .Text = FlowUnitsString & Format(SolutionData.AbsFlow, "0.0#####E+00") & " " & GetCustomDisplayUnit(ParameterIndex, SolutionData.FlowUnits) & " Absolute Change"
                        .Text = .Text & vbNewLine & BlankLine & "And " & Format(SolutionData.RelFlow, "0.0#####E+00") & " Relative Change"
                End Select

            End With

            With .LBL_Pressure
                ' The same two variables are reused for the pressure label, so the flow wording
                ' and units set above are overwritten from this point on.
                If ParameterData.PressureType = ParameterDataClass.PressureTypes.Head Then
                    FlowUnitsString = "Head "
                    PressureUnitsString = ParameterData.PreferredUnits(ParameterDataClass.dimHead)
                    ParameterIndex = ParameterDataClass.dimHead
                Else
                    FlowUnitsString = "Pressure "
                    TestGage = 1.0
                    ' PressureUnitsString is passed as CnvToAbsPress's last argument, and the
                    ' Relative case shows whatever unit that call leaves in it for the preferred
                    ' pressure unit.
                    CnvToAbsPress(TestGage, ParameterData.PreferredUnits(ParameterDataClass.dimPressure), 0.0!, PressureUnitsString)
                    ParameterIndex = ParameterDataClass.dimPressure
                End If


                Select Case SolutionData.PressureType
                    Case SolutionDataClass.ConvergenceEnum.Absolute
                        .Text = FlowUnitsString & Format(SolutionData.AbsPressure, "0.0#####E+00") & " " & GetCustomDisplayUnit(ParameterIndex, SolutionData.PressureUnits) & " Absolute Change"
                        .Text = .Text & vbNewLine & BlankLine & "Not used (Relative Change)"
                    Case SolutionDataClass.ConvergenceEnum.Relative
                        .Text = FlowUnitsString & Format(SolutionData.RelPressure, "0.0#####E+00") & " Relative Change"
                        .Text = .Text & vbNewLine & BlankLine & "Not used (Absolute Change " & GetCustomDisplayUnit(ParameterIndex, PressureUnitsString) & ")"
                    Case SolutionDataClass.ConvergenceEnum.AbsoluteOrRelative
                        .Text = FlowUnitsString & Format(SolutionData.AbsPressure, "0.0#####E+00") & " " & GetCustomDisplayUnit(ParameterIndex, SolutionData.PressureUnits) & " Absolute Change"
                        .Text = .Text & vbNewLine & BlankLine & "Or " & Format(SolutionData.RelPressure, "0.0#####E+00") & " Relative Change"
                    Case SolutionDataClass.ConvergenceEnum.AbsoluteAndRelative
                        .Text = FlowUnitsString & Format(SolutionData.AbsPressure, "0.0#####E+00") & " " & GetCustomDisplayUnit(ParameterIndex, SolutionData.PressureUnits) & " Absolute Change"
                        .Text = .Text & vbNewLine & BlankLine & "And " & Format(SolutionData.RelPressure, "0.0#####E+00") & " Relative Change"
                End Select
            End With


            With .LBL_TemperatureEnthalpy
            End With

            With .LBL_MaxIter
                .Text = ToSTR(maxIter)
            End With




            With FORMSolutionProgress

                ' Manual relaxation shows the flow and pressure factors from FlowRelax and
                ' PressureRelax; Automatic shows only the word.
                If SolutionData.RelaxationType = SolutionDataClass.RelaxationEnum.Automatic Then
                    .LBL_Relaxation.Text = "Automatic"
                Else
                    .LBL_Relaxation.Text = "Flow Rate = " & ToSTR(FlowRelax) & ", Pressure = " & ToSTR(PressureRelax)
                End If

            End With

        End With


    End Sub



    ''' <summary>
    ''' Seeds FlowJct for every junction from 1 to MaxJctIndex using its own flow specification.
    ''' Junction types and pump types not handled below keep their current FlowJct, and the
    ''' model-status check at the end can force any junction to zero.
    ''' </summary>
    Private Sub ResetJctFlows()


        Dim JctCount As Integer
        Dim JctType As Integer
        For JctCount = 1 To MaxJctIndex
            With JctObj(JctCount)
                JctType = .JctType

                Select Case JctType
                    Case JunctionCommon.jcttypeENUM.jctControlValve
                        With .JControlValve
                            Select Case .ValveType
                                Case ControlValve.valvetypeEnum.flowController

                                    ' Without control units the flow seed is zero. A
                                    ' volume-concentration control is turned into mass flow
                                    ' through the average density at the junction times the
                                    ' volume-flow conversion, and any other control goes straight
                                    ' through the mass-flow conversion.
                                    If UnitsExist(.ControlUnits) Then
                                        If .ControlType = ControlValve.controlValueTypeEnum.Concentration_Volume Then
                                            JctObj(JctCount).FlowJct = AvgRhoAtJct(JctCount) * .ControlValue * Convert_To_CFS(.ControlUnits)
                                        Else
                                            JctObj(JctCount).FlowJct = .ControlValue * Convert_To_lbm_s(.ControlUnits, -1, JctCount)
                                        End If
                                    Else
                                        JctObj(JctCount).FlowJct = 0.0#
                                    End If

                                    ' A closed valve forces zero even after a flow was computed
                                    ' above.
                                    If .ValveState = ControlValve.valvestateEnum.stateClosed Then JctObj(JctCount).FlowJct = 0.0#

                            End Select
                            'This is where we need to provide the limited override.  If limited, then we set the flow to the override controlling solver value
                            If .OverrideState = cvoverrideStateEnum.cvoverrideStateOverrideActive Then
                                If .OverrideFunction = cvoverrideFunctionEnum.cvoverrideFunctionHighFlow Then
                                    JctObj(JctCount).FlowJct = .OverrideControlSolver
                                End If
                            End If

                        End With

                    Case JunctionCommon.jcttypeENUM.jctFlowKnown
                        With .JFlowKnown
                            If UnitsExist(.FlowUnits) Then
                                JctObj(JctCount).FlowJct = .FlowSolver
                                ' Upstream keeps the solver flow's sign and Downstream negates it,
                                ' so the stored value follows the junction's flow direction.
                                Select Case .Position
                                    Case AssignedFlow.PositionEnums.Upstream
                                    Case AssignedFlow.PositionEnums.Downstream
                                        JctObj(JctCount).FlowJct = -JctObj(JctCount).FlowJct
                                End Select
                            Else
                                JctObj(JctCount).FlowJct = 0.0#
                            End If
                        End With
                    Case JunctionCommon.jcttypeENUM.jctPump
                        'use state to figure out where the pump is hydraulically
                        With .JPump
                            If .PumpType = PumpTypeEnum.PumpTypeVolFlow And
                               UnitsExist(.DesignFlowHeadUnits) Then
                                ' A volume-flow pump's design flow is converted to mass flow using
                                ' the density of the junction's first pipe, then multiplied by the
                                ' number of parallel pumps and the slurry multiplier. For example,
                                ' a design flow of 2, a density of 62.4, a conversion factor c, 3
                                ' pumps and a multiplier of 1 give 374.4c.
                                JctObj(JctCount).FlowJct = .DesignFlowHead * (PipeObj(JctObj(JctCount).PipeIndex(1)).rho * Convert_To_CFS(.DesignFlowHeadUnits)) * .NumberParallelPumps
                                JctObj(JctCount).FlowJct = JctObj(JctCount).FlowJct * .SlurryFlowMultiplier
                            ElseIf .PumpType = PumpTypeEnum.PumpTypeMassFlow And
                               UnitsExist(.DesignFlowHeadUnits) Then
                                JctObj(JctCount).FlowJct = .DesignFlowHead * Convert_To_lbm_s(.DesignFlowHeadUnits, -1, JctCount) * .NumberParallelPumps
                                JctObj(JctCount).FlowJct = JctObj(JctCount).FlowJct * .SlurryFlowMultiplier
                            ' Fixed-head, fixed-pressure, compression-ratio and reciprocating
                            ' pumps, and pressure-controlled pumps further down, leave FlowJct as
                            ' it was.
                            ElseIf .PumpType = PumpTypeEnum.PumpTypeFixedHeadRise And
                               UnitsExist(.DesignFlowHeadUnits) Then

                            ElseIf .PumpType = PumpTypeEnum.PumpTypeFixedPressureRise And
                               UnitsExist(.DesignFlowHeadUnits) Then

                            ElseIf .PumpType = PumpTypeEnum.PumpTypeFixedCompressionRatio OrElse
                                .PumpType = PumpTypeEnum.ReciprocatingPD Then

                            ElseIf UnitsExist(.PressureUnits) And
                               UnitsExist(.FlowUnits) Then
                                'This is the pressure control section
                                If .IsControlDischargePressurePump Or
                                .IsControlSuctionPressurePump Then
                                ElseIf .IsControlFlowPump Then
                                    JctObj(JctCount).FlowJct = .PumpControlFlow
                                    JctObj(JctCount).FlowJct = JctObj(JctCount).FlowJct * .SlurryFlowMultiplier
                                End If
                            End If
                        End With

                End Select

                ' Empty, partially empty and surge pipe statuses all force a zero flow, overriding
                ' any value set above for this junction.
                If .ModelStatus = JunctionCommon.modelstatusEnum.EmptyPipe Then
                    .FlowJct = 0.0#
                ElseIf .ModelStatus = JunctionCommon.modelstatusEnum.PartiallyEmptyPipe _
                    Or .ModelStatus = JunctionCommon.modelstatusEnum.SurgePipe Then
                    .FlowJct = 0.0#
                End If



            End With
        Next

    End Sub

End Module

' Builds the multiple-element junction loss table and computes the pipe-end losses it reads, then
' rebuilds solver state from stored results. CalcFinalDP fills DP_In/DP_Out and, when it computes
' them, KPipe_In/KPipe_Out; it gets them either from the output file or from RJct at each pipe
' end. PrintJunctionLossToGrid reads those module arrays, so they must be current before it runs.
' ReadArchiveDataIntoSolver loads pipe flows into the legs and then runs a fixed sequence of
' update routines. The remaining helpers reset status flags, pick a pump speed, and compute
' junction elevation pressure terms from the shared JctObj and PipeObj arrays.
Option Strict Off
Option Explicit On

Partial Module SolveMod

    ' ----- arrays to store flowpath data

    'source gravity variable
    'array of inlet pipe K*v(squared)/2 + change in E (ft)
    'array of outlet pipe K*v(squared)/2 + change in E (ft)
    'array of inlet pipe K*v(squared)/2 + change in E + change in Z (lbs/ft squared)
    'array of outlet pipe K*v(squared)/2 + change in E + change in Z (lbs/ft squared)

    Friend Sub PrintJunctionLossToGrid(Optional ByRef SetupOutput As Boolean = True, Optional TimeStep As Integer = -1)

        'Print the results of the calculation to the grid.
        ' only print intermediate multiple element junction losses

        Dim Text As String
        Dim v1 As Integer
        Dim Unit As String
        Dim Unit2 As String
        Dim k As Integer
        Dim n As Integer
        Dim PipeIndexSigned As Integer
        Dim FirstTime As Boolean
        Dim PipeIndex As Integer
        Dim JctIndex As Integer
        Dim AddedLine As Boolean
        Dim DP As Single
        Dim HeadLoss As Single
        Dim PressureLoss As Single

        Dim NewDP As Single
        Dim TransitionLoss As Double
        Dim OutputFlow As Double
        Dim Flow As Double

        Dim ParameterPtr As Integer
        Dim HydGradeIndex As Integer
        Dim PresDropIndex As Integer
        Dim KLossIndex As Integer
        Dim TempFirstTime As Boolean

        Dim Count As Integer

        Dim GridHasContent As Boolean
        Dim TimeStepDefaulted As Boolean = False

        GridHasContent = False

        ' When reading only from the output file, an unspecified (negative) time step is mapped to
        ' 0 so later lookups by RJct and AllZeroK get a real step index.
        If UseOutputFileOnly Then
            If TimeStep < 0 Then
                TimeStep = 0
                TimeStepDefaulted = True
            End If
        End If

        ' Columns 0 to 2 hold the junction number, pipe number and pipe direction, so optional
        ' value columns start at 3 and are assigned in this order: pressure drop, head, K.
        ' ParameterPtr ends as the total column count. Example: with only parameters 6 and 38
        ' selected, PresDropIndex = 3, KLossIndex = 4 and Cols = 5.
        ParameterPtr = 3

        PresDropIndex = 0
        HydGradeIndex = 0
        KLossIndex = 0

        ' GridHasContent is set False above and never set True in this method, so each optional
        ' column appears only when its junction output parameter is selected.
        If Output_Mod.IsJctOutputParameterUsed(6) Or GridHasContent Then
            PresDropIndex = ParameterPtr
            ParameterPtr = ParameterPtr + 1
            ' The pressure unit comes from parameter 6's output units, falling back to parameter
            ' 5's and then to preferred units slot 11.
            If Output_Mod.IsJctOutputParameterUsed(6) Then
                Unit = Output_Mod.GetOutputUnitsForType(ComponentData.objtypesEnum.objtypeJct, 6)
            ElseIf Output_Mod.IsJctOutputParameterUsed(5) Then
                Unit = Output_Mod.GetOutputUnitsForType(ComponentData.objtypesEnum.objtypeJct, 5)
            Else
                Unit = ComponentData.ParameterData.PreferredUnits(11)
            End If
        End If

        If Output_Mod.IsJctOutputParameterUsed(11) Or GridHasContent Then
            HydGradeIndex = ParameterPtr
            ParameterPtr = ParameterPtr + 1
            If Output_Mod.IsJctOutputParameterUsed(11) Then
                Unit2 = Output_Mod.GetOutputUnitsForType(ComponentData.objtypesEnum.objtypeJct, 11)
            Else
                Unit2 = ComponentData.ParameterData.PreferredUnits(0)
            End If
        End If

        If Output_Mod.IsJctOutputParameterUsed(38) Or GridHasContent Then
            ' Total K
            KLossIndex = ParameterPtr
            ParameterPtr = ParameterPtr + 1
        End If

        ' With SetupOutput True the grid is rebuilt from an empty state with just the header row.
        ' Otherwise the existing rows are kept and redraw is suspended while rows are overwritten
        ' in place; redraw is restored at the end.
        If SetupOutput Then
            With FORMOutput.GRD_JunctionLoss
                .Visible = False
                .Clear()
                .Rows = 1
                .Cols = ParameterPtr
                .Dock = DockStyle.Fill
                .InitAFTGrid(FORMOutput.Name, True)
                FORMOutput.GRD_JunctionLoss.Redraw = C1.Win.C1FlexGrid.Classic.RedrawSettings.flexRDDirect
            End With
        Else
            FORMOutput.GRD_JunctionLoss.Redraw = C1.Win.C1FlexGrid.Classic.RedrawSettings.flexRDNone
        End If

        Count = 0

        ' Junctions are visited in display row order through JctIndexFromRow, so the table follows
        ' the junction ordering used elsewhere in output.
        For n = 1 To MaxJctIndex
            ' ********************************************************************
            ' Begin Calculate the loss across the junctions
            ' ********************************************************************
            ' Find matching junctions
            JctIndex = JctIndexFromRow(n)

            With JctObj(JctIndex)
                ' A junction is skipped if ShowInOutput is 0. It is also skipped if it has two or
                ' fewer pipes and none of these exceptions holds: type 1 with |FlowJct| above
                ' 1e-8, type 16 with a positive JctEqnNumber, or type 4, 24 or 2 with more than
                ' one pipe.
                If .ShowInOutput = 0 Or ((.NumberOfPipes <= 2) And _
                    (Not ((.JctType = 1) And (Math.Abs(.FlowJct) > 0.00000001))) And _
                     (Not ((.JctType = 16) And (.JctEqnNumber > 0))) And _
                     (Not ((.JctType = 4) And (.NumberOfPipes > 1))) And _
                     (Not ((.JctType = 24) And (.NumberOfPipes > 1))) And _
                     (Not ((.JctType = 2) And (.NumberOfPipes > 1))) _
                    ) Then

                    ' Only looking for 3 or more pipes
                Else
                    ' Rows are written when AllZeroK finds some nonzero K. For a type 7 junction
                    ' with all-zero K, rows are still written unless JTeeWye.LossType is 2. Any
                    ' other all-zero junction follows GridHasContent.
                    If Not AllZeroK(JctIndex, TimeStep, True) Then
                        TempFirstTime = True
                    ElseIf .JctType = 7 Then
                        If Not (JctObj(JctIndex).JTeeWye.LossType = 2) Then
                            TempFirstTime = True
                        Else
                            TempFirstTime = False
                        End If
                    Else
                        TempFirstTime = GridHasContent
                    End If

                    If TempFirstTime Then

                        '***************************************************************
                        'Step 1. Print the results from the pipe during solution.
                        '***************************************************************
                        FirstTime = False
                        ' FirstTime stays False until this junction's first row is added. Only
                        ' that row carries the junction number and gets a separating top border.
                        For k = 1 To JctObj(JctIndex).NumberOfPipes
                            AddedLine = False
                            PipeIndexSigned = JctObj(JctIndex).PipeIndexSigned(k)
                            PipeIndex = Math.Abs(PipeIndexSigned)

                            Text = ""

                            ' The sign of the pipe index gives the direction. Positive means the
                            ' pipe flows into the junction, so the loss at its downstream end
                            ' (DP_Out) applies. Negative means it leaves, so its upstream end
                            ' (DP_In) applies.
                            If PipeIndexSigned > 0 Then
                                ' Flow into the junction
                                ' ----------------------
                                DP = DP_Out(PipeIndex)

                                Text = "P" & CommonStrings.ToSTR(PipeObj(PipeIndex).Number) & vbTab & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "In", "", "", "", "", "", "")
                            ElseIf PipeIndexSigned < 0 Then
                                ' Flow out of the junction
                                ' ------------------------
                                DP = DP_In(PipeIndex)

                                Text = "P" & CommonStrings.ToSTR(PipeObj(PipeIndex).Number) & vbTab & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Out", "", "", "", "", "", "")

                            End If

                            If Not FirstTime Then
                                Text = CommonStrings.ToSTR(JctObj(JctIndex).Number) & vbTab & Text
                            Else
                                Text = vbTab & Text
                            End If


                            If PresDropIndex > 0 Then
                                ' DP is held in internal pressure units; the empty source unit
                                ' string converts it from those into the selected output unit.
                                PressureLoss = Units_Mod.ConvertPressure(DP, "", Unit, -1)
                                AddedLine = True
                                Text = Text & vbTab & _
                                    FormattedNumber(PressureLoss, Math.Abs(PressureLoss), Math.Abs(PressureLoss), ComponentData.OutputData.Digits)
                            End If
                            If HydGradeIndex > 0 Then
                                ' The head value converts DP to feet with PToH for this pipe and
                                ' gravity G, then scales it to Unit2 with the Convert_From_Feet
                                ' factor.
                                HeadLoss = Units_Mod.Convert_From_Feet(Unit2) * DP * PToH(PipeIndex, G)
                                AddedLine = True
                                Text = Text & vbTab & _
                                    FormattedNumber(HeadLoss, Math.Abs(HeadLoss), Math.Abs(HeadLoss), ComponentData.OutputData.Digits)
                            End If

                            If KLossIndex > 0 Then

                                ' In output-file mode K comes from the stored KPipe arrays.
                                ' Otherwise RJct is rerun with the pipe's output flow, its return
                                ' value is discarded, and the K it writes back into NewDP is
                                ' shown, as CalcFinalDP also relies on.
                                If UseOutputFileOnly Then
                                    If PipeIndexSigned > 0 Then
                                        ' Flow into  junction
                                        ' --------------------------
                                        NewDP = KPipe_Out(PipeIndex)
                                    ElseIf PipeIndexSigned < 0 Then
                                        ' Flow out of junction
                                        ' --------------------------
                                        NewDP = KPipe_In(PipeIndex)
                                    End If
                                Else
                                    OutputFlow = PipeObj(PipeIndex).OutputFlowPipe

                                    Flow = 0

                                    TransitionLoss = RJct(JctIndex, PipeIndex, OutputFlow, Flow, TimeStep, NewDP, False, False)
                                End If

                                AddedLine = True
                                Text = Text & vbTab & _
                                    FormattedNumber(NewDP, NewDP, NewDP, ComponentData.OutputData.Digits)

                            End If

                            ' A row is added only if at least one value column was filled. Count
                            ' is the grid row number, and row 0 is the header.
                            If AddedLine Then

                                With FORMOutput.GRD_JunctionLoss
                                    Count = Count + 1
                                    ' In refresh mode the tab-separated text is pasted across row
                                    ' Count with Clip. This relies on the rows coming out in the
                                    ' same order as in the earlier setup pass.
                                    If SetupOutput Then
                                        'This is a cell based grid.
                                        .AddItem(Text)
                                        .InitCellDataStructForRow(Count)
                                    Else
                                        v1 = .Cols - 1
                                        .Row = Count
                                        .RowSel = Count
                                        .Col = 0
                                        .ColSel = v1
                                        .Clip = Text
                                    End If ' setup of end

                                    If Not FirstTime Then
                                        ' A border separates each junction's group from the
                                        ' previous one; the first data row gets none.
                                        If Count > 1 Then
                                            .DrawTopBorder(Count, 0, Count, .Cols - 1, 1)
                                        End If
                                    End If
                                End With
                                FirstTime = True

                            End If

                        Next
                    End If
                End If
            End With
        Next

        ' End Calculate the loss across the junctions

        With FORMOutput.GRD_JunctionLoss

            ' A row count of 1 means only the header exists, so in setup mode the table is hidden
            ' and its tab removed.
            If .Rows = 1 And SetupOutput Then
                ' If no items were added to the grid then hide it or remove it
                .Visible = False
                CommonControls.RemoveTabFromTabStrip(FORMOutput.TAB_JunctionOutput, "Multiple_Loss_Table")
            Else

                If SetupOutput Then
                    .Visible = True
                End If

                ' List the different pipe for each junction
                .Row = 0
                .Col = 0

                ' Headers are written after the data rows so AutoSizeCol measures both header and
                ' data widths.
                .TextMatrix(0, 0) = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Jct", "", "", "", "", "", "") & vbCrLf & _
                "(" & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Steady", "", "", "", "", "", "") & ")"
                CommonControls.SetGridColAlignment(FORMOutput.GRD_JunctionLoss, C1.Win.C1FlexGrid.TextAlignEnum.CenterBottom, .Col, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterTop)
                .AutoSizeCol(0)

                .Col = 1
                .Text = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Pipe", "", "", "", "", "", "") & vbCrLf & "#"
                CommonControls.SetGridColAlignment(FORMOutput.GRD_JunctionLoss, C1.Win.C1FlexGrid.TextAlignEnum.CenterBottom, .Col, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterTop)
                .AutoSizeCol(.Col)

                .Col = 2
                .Text = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Pipe", "", "", "", "", "", "") & vbCrLf & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Dir.", "", "", "", "", "", "")
                CommonControls.SetGridColAlignment(FORMOutput.GRD_JunctionLoss, C1.Win.C1FlexGrid.TextAlignEnum.CenterBottom, .Col, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterTop)
                .AutoSizeCol(.Col)

                If HydGradeIndex > 0 Then
                    .Col = HydGradeIndex
                    .Text = ComponentData.JctOutputParams(11).HeaderText(Unit2)
                    CommonControls.SetGridColAlignment(FORMOutput.GRD_JunctionLoss, C1.Win.C1FlexGrid.TextAlignEnum.RightBottom, .Col, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterTop)
                    .AutoSizeCol(.Col)
                End If

                If PresDropIndex > 0 Then
                    .Col = PresDropIndex
                    .Text = ComponentData.JctOutputParams(6).HeaderText(Unit)
                    CommonControls.SetGridColAlignment(FORMOutput.GRD_JunctionLoss, C1.Win.C1FlexGrid.TextAlignEnum.RightBottom, .Col, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterTop)
                    .AutoSizeCol(.Col)
                End If

                If KLossIndex > 0 Then
                    .Col = KLossIndex
                    .Text = ComponentData.JctOutputParams(38).HeaderText("")
                    CommonControls.SetGridColAlignment(FORMOutput.GRD_JunctionLoss, C1.Win.C1FlexGrid.TextAlignEnum.RightBottom, .Col, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterTop)
                    .AutoSizeCol(.Col)

                End If
            End If

            ' Clears the current cell and selection and scrolls back to the first data row and
            ' column.
            .Row = -1
            .Col = -1
            .TopRow = 1
            .LeftCol = 1

            If Not SetupOutput Then
                .Redraw = C1.Win.C1FlexGrid.Classic.RedrawSettings.flexRDDirect
            End If

        End With

    End Sub

    ' HEAD = v squared / 2g
    Friend Sub CalcFinalDP(Optional ByVal DisplayingResults As Boolean = False, Optional ByRef TimeStep As Integer = -1)

        'calculate first the inlet and outlet DPs.

        Dim PipeIndex As Integer
        Dim DownstreamJct As Integer
        Dim UpstreamJct As Integer
        Dim Q As Double
        Dim Num As Double, K As Single

        Dim Flow As Double

        ' In output-file mode the pipe inlet and outlet values are read as output parameters 191
        ' and 192 for the requested time step, then copied into DP_In and DP_Out. KPipe_In and
        ' KPipe_Out are not touched on this path.
        If DisplayingResults AndAlso UseOutputFileOnly Then
            Dim DP_In_D() As Double
            Dim DP_Out_D() As Double
            Dim OutputParamIndex As Integer
            Dim OutputParamUnit As String
            Dim nL As Integer
            Dim NewPeakValue As Boolean
            Dim ReadFileSuccessful As Boolean

            ReDim DP_In_D(MaxPipeIndex)
            ReDim DP_Out_D(MaxPipeIndex)
            OutputParamIndex = 191
            OutputParamUnit = ""
            nL = 0
            NewPeakValue = False
            ReadFileSuccessful = False
            ' The unit, count, peak and success arguments are reset before each read so the second
            ' read starts from the same state as the first.
            GetPipeOutputVars(DP_In_D, OutputParamIndex, OutputParamUnit, nL, NewPeakValue, ReadFileSuccessful, TimeStep, True)
            OutputParamIndex = 192
            OutputParamUnit = ""
            nL = 0
            NewPeakValue = False
            ReadFileSuccessful = False
            GetPipeOutputVars(DP_Out_D, OutputParamIndex, OutputParamUnit, nL, NewPeakValue, ReadFileSuccessful, TimeStep, True)
            For PipeIndex = 1 To MaxPipeIndex
                DP_In(PipeIndex) = DP_In_D(PipeIndex)
                DP_Out(PipeIndex) = DP_Out_D(PipeIndex)
            Next

        Else

            ' On the computed path every pipe's end values are zeroed first, so a pipe with zero
            ' output flow ends with zero losses and zero K at both ends.
            For PipeIndex = 1 To MaxPipeIndex

                GetPipeUpDownJcts(PipeIndex, UpstreamJct, DownstreamJct)

                'Initialize the pipe end dps to zero.
                DP_In(PipeIndex) = 0
                DP_Out(PipeIndex) = 0
                KPipe_In(PipeIndex) = 0
                KPipe_Out(PipeIndex) = 0

                If PipeObj(PipeIndex).OutputFlowPipe <> 0 Then

                    Q = PipeObj(PipeIndex).OutputFlowPipe

                    'calculate K up to the junction.
                    Flow = 0

                    'this is the Entrance and Exit losses
                    Num = RJct(UpstreamJct, PipeIndex, Q, Flow, TimeStep, K, False, False)
                    ' RJct returns a coefficient for the loss at this end, so the loss grows with
                    ' the square of flow. Example: Num = 0.5 and Q = 4 give DP_In = 0.5 × 16 = 8.
                    ' The upstream junction sets DP_In and the downstream junction sets DP_Out.
                    DP_In(PipeIndex) = Num * CDbl(Q) ^ 2
                    KPipe_In(PipeIndex) = K


                    ' same below for the other end of the Pipe
                    Flow = 0

                    'this is the Entrance and Exit losses
                    Num = RJct(DownstreamJct, PipeIndex, Q, Flow, TimeStep, K, False, False)
                    DP_Out(PipeIndex) = Num * CDbl(Q) ^ 2
                    KPipe_Out(PipeIndex) = K

                End If
            Next
        End If

    End Sub

    Private Sub UpdateOptimizationParameters(ByRef SetObjectiveScale As Boolean)

    End Sub

    Friend Sub WriteOptDebug(Optional ByRef FirstItem As Boolean = False)

    End Sub

    Private Sub UpdateLinkedParameters()

    End Sub

    Private Sub SetUniquePipes()


    End Sub

    Private Sub ChkNonNewtonianLimits_DEAD()


    End Sub

    ''' <summary>
    ''' Returns mdot / (rho × Area). Example: mdot = 10, rho = 2, Area = 0.5 gives 10. A zero or
    ''' negative area returns the value from GetSpecialOutputFlags(0, True) instead of dividing.
    ''' </summary>
    Friend Function Velocity(ByRef mdot As Double, ByRef rho As Single, ByRef Area As Single) As Double

        If Area > 0 Then
            Velocity = mdot / (rho * Area)
            Exit Function
        Else
            Velocity = GetSpecialOutputFlags(0, True)
        End If

    End Function

    Friend Sub ReadArchiveDataIntoSolver()

        Dim JCount As Integer
        Dim LegIndex As Integer
        Dim FailedCause As CVFailedCause
        Dim PipeIndex As Integer
        Dim ValveIndex As Integer
        Dim i As Integer
        Dim Count As Integer

        ' Each leg's FlowLeg is taken from the output flow of its first pipe. It is negated when
        ' that pipe's signed index is negative, so leg flow is measured in the leg's own
        ' direction.
        Count = NumSolverLegObjs

        For i = 1 To Count

            PipeIndex = SolverLegObj(i).PipeIndexSigned(1)
            If PipeIndex > 0 Then
                ' Flow into the 1st junction is set by the leg but this flow is needed for the pipe dp so ..
                SolverLegObj(i).FlowLeg = PipeObj(PipeIndex).OutputFlowPipe
            Else
                PipeIndex = Math.Abs(PipeIndex)
                SolverLegObj(i).FlowLeg = -PipeObj(PipeIndex).OutputFlowPipe
            End If

        Next


        ' just need the pipe diameters here
        SetupSolverOnlyArrays_DiameterDependent()


        ' The order matters. Diameter-dependent arrays come first, then RUpdate, then leg
        ' hydrostatic pressures, and only then closed-leg pressures, which the existing comment
        ' says need accurate G values.
        Call RUpdate(True, 0)

        CalcLegHydroPress()

        ' Update the grades of those with closed ends.
        ' this needs accurate G values
        Call UpdateClosedLegPressures()

        ' Pump DP arrays are updated only when component types 17 or 18 are present.
        If (ComponentData.NumberOfComponentTypes(17) + ComponentData.NumberOfComponentTypes(18)) > 0 Then
            ' pass PumpObj() components
            UpdatePumpDPArrays(True)
        End If

        ' This can be done before rerunning calcs to check deviations
        ' however, changes in pressure junctions are not calculated.
        ' so we must recalculate the junctions before rerunning calcs
        UpdateStaticPressureJcts(False)


        ' Pipe and junction energy is recalculated only when heat transfer is modeled.
        If Output_Mod.IsHeatTransferModeled() Then

            Call CalcPipeJctEnergy(False, False)

        End If

        ' For each type 9 component, the valve condition is reviewed first.
        ' ControlValveStateChange then reports a failure cause, which is stored on the valve as an
        ' integer.
        For JCount = 1 To ComponentData.NumberOfComponentTypes(9)

            'update PFDC impedance for control valves
            JctControlValve(JCount).JControlValve.ReviewValveCondition(0)

            ValveIndex = JctControlValve(JCount).JctIndex
            ControlValveStateChange(ValveIndex, LegIndex, FailedCause, 0)
            JctControlValve(JCount).JControlValve.SolverFailureState = CInt(FailedCause)

        Next

        ' CalcPDPumpAccHead runs last, after all pressures and valve states above are refreshed,
        ' and only when type 17 components exist.
        If ComponentData.NumberOfComponentTypes(17) > 0 Then
            CalcPDPumpAccHead()
        End If

    End Sub


    ''' <summary>
    ''' Stagnation-based setpoints are shifted by the dynamic pressure from DynPressureInPipe_Fathom
    ''' for the pipe on the controlled side. Only junction types 9, 4 and 17 are handled; all others
    ''' are left unchanged.
    ''' </summary>
    Private Sub UpdateStaticPressureJcts(Optional ByVal UpdateJctOutPressures As Boolean = True)

        Dim JCount As Integer
        Dim PipeIndex As Integer
        Dim PipeFlow As Double

        For JCount = 1 To MaxJctIndex

            With JctObj(JCount)
                Select Case .JctType
                    Case 9
                        With .JControlValve
                            ' In normal state with stagnation set, valve type 0 uses its second
                            ' pipe and type 1 its first. PrSet is always updated, but
                            ' OutputPressureStag is written only when UpdateJctOutPressures is
                            ' True.
                            If .OverrideState = cvoverrideStateEnum.cvoverrideStateNormal Then
                                Select Case .ValveType
                                    Case 0, 1
                                        If .Stagnation = 1 Then
                                            If .ValveType = 0 Then
                                                PipeIndex = JctObj(JCount).PipeIndex(2)
                                            Else
                                                PipeIndex = JctObj(JCount).PipeIndex(1)
                                            End If
                                            PipeFlow = PipeObj(PipeIndex).OutputFlowPipe
                                            .PrSet = .PressureControlSolver + DynPressureInPipe_Fathom(PipeFlow, PipeIndex)
                                            If UpdateJctOutPressures Then
                                                JctObj(JCount).OutputPressureStag = .PrSet
                                            End If
                                        End If

                                End Select

                            Else
                                Select Case .OverrideFunction
                                    Case cvoverrideFunctionEnum.cvoverrideFunctionHighOutletPressure, cvoverrideFunctionEnum.cvoverrideFunctionLowInletPressure
                                        ' For overridden valves with stagnation set, override type
                                        ' 0 adds ambient pressure at the first junction elevation,
                                        ' and type 1 reconverts ControlValue from its units. The
                                        ' dynamic pressure is then added, using pipe 2 for high
                                        ' outlet pressure and pipe 1 otherwise.
                                        If .OverrideStagnation = 1 Then
                                            If .OverrideType = 0 Then
                                                .OverrideControlSolver = .OverrideControlSolver + GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, JctObj(JCount).JctElevation(1), 0)
                                            ElseIf .OverrideType = 1 Then
                                                .OverrideControlSolver = Units_Mod.ConvertPressure(.ControlValue, .ControlUnits, "", -1)
                                            End If
                                            If .OverrideFunction = cvoverrideFunctionEnum.cvoverrideFunctionHighOutletPressure Then
                                                PipeIndex = JctObj(JCount).PipeIndex(2)
                                            Else
                                                PipeIndex = JctObj(JCount).PipeIndex(1)
                                            End If
                                            PipeFlow = PipeObj(PipeIndex).OutputFlowPipe
                                            .OverrideControlSolver = .OverrideControlSolver + DynPressureInPipe_Fathom(PipeFlow, PipeIndex)
                                            JctObj(JCount).OutputPressureStag = .OverrideControlSolver
                                        End If
                                End Select
                            End If
                        End With

                    Case 4

                        ' For type 4 junctions with stagnation set, the output pressure is
                        ' PressureSolver plus the dynamic pressure in the first pipe. It is
                        ' written only when UpdateJctOutPressures is True.
                        With .JPresKnown
                            If .Stagnation = 1 Then
                                If UpdateJctOutPressures Then
                                    JctObj(JCount).OutputPressureStag = .PressureSolver
                                    PipeIndex = JctObj(JCount).PipeIndex(1)
                                    PipeFlow = PipeObj(PipeIndex).OutputFlowPipe
                                    JctObj(JCount).OutputPressureStag = JctObj(JCount).OutputPressureStag + DynPressureInPipe_Fathom(PipeFlow, PipeIndex)
                                End If
                            End If
                        End With

                    Case 17

                        If JctIsControlOrFlowPump(JCount, True) Then
                            With .JPump

                                ' Only pump control types other than 1 and 2 with stagnation
                                ' control are adjusted. Types 3 and 4 use pipe 1 if the pump is
                                ' submerged and pipe 2 otherwise; types 5 and 6 use pipe 1.
                                If (.ControlPressureStagnation = 1) And Not (.ControlType = 2) And Not (.ControlType = 1) Then

                                    Select Case .ControlType
                                        Case 3, 4
                                            If IsSubmergedPump(JCount) Then
                                                PipeIndex = JctObj(JCount).PipeIndex(1)
                                            Else
                                                PipeIndex = JctObj(JCount).PipeIndex(2)
                                            End If

                                        Case 5, 6
                                            PipeIndex = JctObj(JCount).PipeIndex(1)
                                    End Select

                                    ' The output pressure is replaced only when PumpCtrlState is 5
                                    ' or more. PumpControlPressure receives the dynamic pressure
                                    ' of the chosen pipe.
                                    If (PumpCtrlState(JCount) >= 5) And UpdateJctOutPressures Then
                                        ' if hold or shutdown use control pressure
                                        PipeFlow = PipeObj(PipeIndex).OutputFlowPipe
                                        JctObj(JCount).OutputPressureStag = .PumpControlPressure(DynPressureInPipe_Fathom(PipeFlow, PipeIndex))
                                    End If

                                End If

                            End With

                        End If

                End Select

            End With
        Next
    End Sub

    Private Sub IncreaseInitalFlowRates()


    End Sub

    ''' <summary>
    ''' Returns the pressure from the height difference between the junction's two elevations,
    ''' (JctElevation(2) − JctElevation(1)) × HToP for one pipe. Example: elevations 10 and 15 with
    ''' HToP = 0.4 give 2. It returns 0 when no second elevation is used.
    ''' </summary>
    Friend Function DP_JctHydro(ByRef JctIndex As Integer) As Single

        Dim PipeIndex As Integer

        With JctObj(JctIndex)

            If Not (.SecondElevationUsed) Then

                DP_JctHydro = 0

                Exit Function
            Else

                ' A single-pipe junction uses that pipe's fluid only if it is a submerged pump or
                ' an exit type; any other single-pipe junction returns 0. Junctions with more
                ' pipes use pipe 2.
                If (.NumberOfPipes = 1) Then
                    ' this type of a junction only has one pipe
                    ' cannot find the other end because user did not specify
                    If IsSubmergedPump(JctIndex) Or Is_Exit_Type(JctIndex) Then
                        PipeIndex = .PipeIndex(1)
                        DP_JctHydro = (.JctElevation(2) - .JctElevation(1)) * HToP(PipeIndex, G, True, False)
                    Else
                        DP_JctHydro = 0

                    End If

                Else

                    PipeIndex = .PipeIndex(2)

                    DP_JctHydro = (.JctElevation(2) - .JctElevation(1)) * HToP(PipeIndex, G, True, False)

                End If

                Exit Function

            End If

        End With

    End Function

    ''' <summary>
    ''' Returns 1 or 2 for the slot holding PipeIndex, checking slot 1 first, and returns 0 if the
    ''' pipe is in neither of the first two slots.
    ''' </summary>
    Private Function FindJctEndPoint(ByRef JctIndex As Integer, ByRef PipeIndex As Integer) As Integer

        With JctObj(JctIndex)
            If .PipeIndex(1) = PipeIndex Then
                FindJctEndPoint = 1
            ElseIf .PipeIndex(2) = PipeIndex Then
                FindJctEndPoint = 2
            Else
                FindJctEndPoint = 0
            End If
        End With
    End Function


    ''' <summary>
    ''' Resets per-run status on every junction and pipe. Type 9, 10 and 17 states go to 0 and type
    ''' 16 FlowState to 0, but type 21 relief valves go to 1. Closed-by tags are cleared only on
    ''' request, and never on type 11 junctions.
    ''' </summary>
    Friend Sub ClearModelStatus(Optional ByRef ResetClosedByTags As Boolean = False)

        Dim JCount As Integer
        Dim PipeIndex As Integer

        ' incase leftover from research steps must clear value
        For JCount = 1 To MaxJctIndex
            With JctObj(JCount)
                .ModelStatus = 0


                If .JctType = 9 Then
                    'Split out to process each type of valve.
                    .JControlValve.ValveState = 0
                ElseIf .JctType = 10 Then
                    .JCheckValve.ValveState = 0
                ElseIf .JctType = 21 Then
                    .JReliefValve.ValveState = 1
                ElseIf .JctType = 17 Then
                    .JPump.PumpState = 0

                ElseIf .JctType = 16 Then
                    .JSpray.FlowState = 0
                End If

                If Not (.JctType = 11) And (ResetClosedByTags) Then
                    .JctClosedBy = ""
                End If

            End With
        Next

        For PipeIndex = 1 To MaxPipeIndex
            With PipeObj(PipeIndex)

                .ModelStatus = 0

                If ResetClosedByTags Then
                    .PipeClosedBy = ""
                End If

            End With
        Next

        ' In this debug mode the current Err.Description is logged on exit.
        If GeneralDebugFlag = gendebugEnum.gendebugInterCancel Then
            WriteDebugLineToFile("Leaving ClearModelStatus Error = " & Err.Description, 0, "", 1, 0, False)
        End If

    End Sub

    ''' <summary>
    ''' Conditions are checked in priority order. An active special condition gives 0 unless
    ''' ignored. No current configuration, or a fixed-flow pump whose runout flow units are missing,
    ''' gives 1. A controlling pump's speed is computed and cached; otherwise SpeedSolver is
    ''' returned.
    ''' </summary>
    Friend Function GetPumpSpeed(ByVal JctIndex As Integer, Optional ByVal IgnoreSpecialCondition As Boolean = False) As Single

        ' Use this function to determine if the pump is cutoff.

        Err.Clear()

        With JctObj(JctIndex).JPump

            If (JctObj(JctIndex).SpecialConditionSolver >= 1) And Not IgnoreSpecialCondition Then

                GetPumpSpeed = 0

            ElseIf .CurrentConfig = 0 Then

                ' probably a safety check to assure that the pump is not defined.
                GetPumpSpeed = 1

            ElseIf .IsFixedFlowPump And Not UnitsExist(.PumpConfig(.CurrentConfig).RunoutFlowUnits) Then

                GetPumpSpeed = 1

            ElseIf .IsPumpControlling = True Then

                ' The controlled speed is computed with mode 1 while the transient is running and
                ' 0 otherwise, and it is stored in both SpeedSolver and LastSpeed.
                If SolutionStage = SolutionStageEnum.TransientRunning Then
                    GetPumpSpeed = CalcCtrlPumpSpeed(JctIndex, 1)
                Else
                    GetPumpSpeed = CalcCtrlPumpSpeed(JctIndex, 0)
                End If

                .SpeedSolver = GetPumpSpeed
                .LastSpeed = GetPumpSpeed

            Else

                GetPumpSpeed = .SpeedSolver

            End If

        End With

        ' Err is cleared on entry, so only an error raised during this call, or a negative speed,
        ' makes the result fall back to 1.
        If GetPumpSpeed < 0 Or (Err.Number > 0) Then GetPumpSpeed = 1

    End Function

End Module

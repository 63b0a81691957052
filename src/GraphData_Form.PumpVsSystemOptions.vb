' Supports the pump-versus-system graph options on the graph form. A Newton-style solver finds the
' flow at which a pump's pressure rise, optionally reduced by pump station piping losses, meets a
' target. Two checks decide whether the selected pumps have usable curves and matching efficiency
' data. The remaining handlers keep the option controls consistent with each other: choosing a
' curve type refills the single or multiple pump lists from PumpData, changing the flow or
' pressure type reloads the unit lists, and the automatic flow range takes its end flow from the
' selected pumps' curve ends. Many handlers set DirtySet when a choice changes and then call
' ValidateMe so the form re-checks its inputs.
Option Compare Text
Option Explicit On

Imports System.Math
Imports NationalInstruments.Analysis.Math
Imports DevExpress.XtraCharts
Imports DevExpress.XtraEditors

Partial Friend Class GraphData_Form
    Inherits System.Windows.Forms.Form

#Region "PUMP P VS S FILE ROUTINES"

#Region "PUMP P VS S MAIN"

    ''' <summary>
    ''' Solves PumpDP(flow) - DPTarget = 0 for flow by damped Newton iteration, using central
    ''' differences of ±1% of the flow for the slope. When ShowCorrectedCurves is set, the
    ''' interpolated piping loss from PumpStationPipingdP is subtracted at each flow, so
    ''' PumpStationPipingdP must then be supplied. ErrFlag is passed back to the caller and is set
    ''' when the slope stays flat or the loop limit is hit. FlowGuess is ByRef, so a nonpositive
    ''' guess is also changed for the caller.
    ''' </summary>
    Private Function FindPumpFlowForGivenDP(ByRef JctIndex As Integer, ByRef Speed As Single, ByRef DPTarget As Single, ByRef ErrFlag As Boolean, Optional ByRef FlowGuess As Single = 0, Optional ByRef ShowCorrectedCurves As Boolean = False, Optional ByRef PumpStationPipingdP As RawDataSet = Nothing) As Single
        FindPumpFlowForGivenDP = Nothing
        Dim DebugCalc As Boolean

        ErrFlag = False
        DebugCalc = False

        ' Convergence is tested on the relative flow change (DX) against Accuracy, and MaxLoops
        ' bounds the outer Newton loop. DX starts large so the loop always runs at least once.
        Dim MaxLoops As Integer = 5000
        Dim LoopCounter As Integer = 0
        Dim Accuracy As Single = 0.001
        Dim DX As Single = 1000.0#
        ' Each Newton step is scaled by this factor toward the previous flow. It drops to 0.01 if
        ' a step goes negative.
        Dim RelaxationFactor As Single = 0.1

        ' A zero starting flow would give zero-width difference steps, so a small positive flow is
        ' used instead. The later flat-slope fallback recognises this 0.01 as meaning "no guess
        ' given".
        If FlowGuess <= 0.0# Then FlowGuess = 0.01

        Dim FlowGuessD As Double = FlowGuess
        Do Until DX < Accuracy Or LoopCounter > MaxLoops
            Incr(LoopCounter)
            'find DP after a little increase
            Dim FlowLastIteration As Single = FlowGuessD
            Dim DP As Double
            Dim DPDerivative As Double
            Dim DPAfterLittleIncrease As Double
            Dim DPAfterLittleDecrease As Double
            Dim LittleIncreaseAboveBase As Double
            Dim LittleDecreaseBelowBase As Double

            Dim TotalLoops As Integer = 0
            ' Inner loop: finds a flow where the residual falls as flow rises, so the Newton step
            ' heads toward the root on a descending part of the curve. It gives up after 101
            ' passes.
            Do
                TotalLoops += 1
                DP = PumpDP(JctIndex, FlowGuessD, True, False, Speed, False, False) - DPTarget
                If ShowCorrectedCurves Then
                    DP = DP - PumpStationPipingdP.GetInterpolatedValue(CSng(FlowGuessD), 1, True, False, 0)
                End If
                ' The difference points are ±1% of the current flow, so their spacing grows with
                ' flow. For example, 100 gives 99 and 101, a spacing of 2.
                LittleIncreaseAboveBase = FlowGuessD * (1 + 0.01)
                LittleDecreaseBelowBase = FlowGuessD * (1 - 0.01)

                ' These two values leave out DPTarget, but it cancels in their difference, so the
                ' slope matches the residual's slope.
                DPAfterLittleIncrease = PumpDP(JctIndex, LittleIncreaseAboveBase, True, False, Speed, False, False)
                DPAfterLittleDecrease = PumpDP(JctIndex, LittleDecreaseBelowBase, True, False, Speed, False, False)

                If ShowCorrectedCurves Then
                    DPAfterLittleIncrease = DPAfterLittleIncrease - PumpStationPipingdP.GetInterpolatedValue(LittleIncreaseAboveBase, 1, True, False, 0)
                    DPAfterLittleDecrease = DPAfterLittleDecrease - PumpStationPipingdP.GetInterpolatedValue(LittleDecreaseBelowBase, 1, True, False, 0)
                End If

                'find derivative and find Delta X
                DPDerivative = (DPAfterLittleIncrease - DPAfterLittleDecrease) / (LittleIncreaseAboveBase - LittleDecreaseBelowBase)

                ' A zero flow makes both difference points equal, giving 0/0. The slope is then
                ' treated as zero so the flat-slope handling and the doubling below take over.
                If Double.IsNaN(DPDerivative) Then DPDerivative = 0

                ' A slope that NearRealNumbers treats as zero triggers a second try with points
                ' ±10% apart, e.g. 90 and 110 around a flow of 100.
                If NearRealNumbers(DPDerivative, 0.0#, 0.99999) Then
                    'there are times when multiplying the flow by a little 1%-10% increase results in the same pressure for an entire region of a pump curve curve.
                    'This makes it look like the derivative is 0.0, when in truth the derivative should be calculated using flows farther apart.

                    LittleIncreaseAboveBase = FlowGuessD * (1 + 0.1)
                    LittleDecreaseBelowBase = FlowGuessD * (1 - 0.1)

                    DPAfterLittleIncrease = PumpDP(JctIndex, LittleIncreaseAboveBase, True, False, Speed, False, False)
                    DPAfterLittleDecrease = PumpDP(JctIndex, LittleDecreaseBelowBase, True, False, Speed, False, False)

                    If ShowCorrectedCurves Then
                        DPAfterLittleIncrease = DPAfterLittleIncrease - PumpStationPipingdP.GetInterpolatedValue(LittleIncreaseAboveBase, 1, True, False, 0)
                        DPAfterLittleDecrease = DPAfterLittleDecrease - PumpStationPipingdP.GetInterpolatedValue(LittleDecreaseBelowBase, 1, True, False, 0)
                    End If

                    'find derivative and find Delta X
                    DPDerivative = (DPAfterLittleIncrease - DPAfterLittleDecrease) / (LittleIncreaseAboveBase - LittleDecreaseBelowBase)

                    ' Still flat while the starting guess is the default 0.01: restart from the
                    ' flow in the pump's outlet pipe (PipeIndex(2)) and take a ±10% slope there.
                    If NearRealNumbers(DPDerivative, 0.0#, 0.99999) And NearRealNumbers(FlowGuess, 0.01, 0.99999) Then
                        'set flow guess to output
                        FlowGuessD = PipeObj(JctObj(JctIndex).PipeIndex(2)).OutputFlowPipe
                        'recalculate the derivative with a 10% change around the output flow
                        LittleIncreaseAboveBase = FlowGuessD * (1 + 0.1)
                        LittleDecreaseBelowBase = FlowGuessD * (1 - 0.1)

                        DPAfterLittleIncrease = PumpDP(JctIndex, LittleIncreaseAboveBase, True, False, Speed, False, False)
                        DPAfterLittleDecrease = PumpDP(JctIndex, LittleDecreaseBelowBase, True, False, Speed, False, False)

                        If ShowCorrectedCurves Then
                            DPAfterLittleIncrease = DPAfterLittleIncrease - PumpStationPipingdP.GetInterpolatedValue(LittleIncreaseAboveBase, 1, True, False, 0)
                            DPAfterLittleDecrease = DPAfterLittleDecrease - PumpStationPipingdP.GetInterpolatedValue(LittleDecreaseBelowBase, 1, True, False, 0)
                        End If

                        'find derivative and find Delta X
                        DPDerivative = (DPAfterLittleIncrease - DPAfterLittleDecrease) / (LittleIncreaseAboveBase - LittleDecreaseBelowBase)
                    End If

                    ' A slope that is still flat produces a message, but only once per call,
                    ' because ErrFlag is then set. Iteration continues after the message.
                    If NearRealNumbers(DPDerivative, 0.0#, 0.99999) And Not ErrFlag Then
                        Dim ErrorMessage As String = "Error calculating composite pump curve for " + JctObj(JctIndex).NumberAndName(True, 1, True) + "."
                        ErrorMessage = ErrorMessage + " The pump head curve has a region that is flat which cannot be solved with this graphing method."
                        ErrorMessage = ErrorMessage + " If you change the pump data slghtly to make it sloped it may resolve this error."
                        MsgBoxtoErrorMsg(ErrorMessage, vbExclamation + vbOKOnly, AFTAppName)
                        ErrFlag = True
                    End If
                End If


                'I need to make sure I am going down the curve to the minimum only.  If the derivative is positive
                'I must double my flow guess and try again
                If DPDerivative >= 0.0# Then
                    FlowLastIteration = CSng(FlowGuessD)
                    FlowGuessD = FlowGuessD * 2.0#
                End If
            Loop Until DPDerivative < 0.0# Or TotalLoops > 100

            ' Newton step from the current flow. Example: residual 20 and slope -0.5 at a flow of
            ' 100 give 100 - 20/(-0.5) = 140.
            FlowGuessD = FlowGuessD - DP / DPDerivative
            ' Damped move: 100 + 0.1 × (140 - 100) = 104. This trades speed for stability on
            ' curves with sharp bends.
            FlowGuessD = FlowLastIteration + RelaxationFactor * (FlowGuessD - FlowLastIteration)

            'if it has gone negative the reset to guess and relaxation factor smaller
            If FlowGuessD < 0.0# Then
                FlowGuessD = 0.1
                RelaxationFactor = 0.01
            End If
            ' A NaN flow, for example from dividing by a zero slope, is reset to the small
            ' starting flow so the loop can keep going.
            If Double.IsNaN(FlowGuessD) Then FlowGuessD = 0.01

            ' DX is relative when possible. In the example, |104 - 100| / 104 ≈ 0.038, which is
            ' above 0.001, so iteration continues. At exactly zero flow the absolute change is
            ' used instead to avoid dividing by zero.
            If FlowGuessD <> 0.0# Then
                DX = Abs((FlowGuessD - FlowLastIteration) / FlowGuessD)
            Else
                DX = Abs(FlowGuessD - FlowLastIteration)
            End If
        Loop

        ' When the loop limit is reached, the starting guess (0.01 if none was given) is returned
        ' instead of the last iterate, and ErrFlag marks the result as unconverged.
        If LoopCounter > MaxLoops Then
            WriteLog()
            FindPumpFlowForGivenDP = FlowGuess
            ErrFlag = True
            Exit Function
        End If


        FindPumpFlowForGivenDP = CSng(FlowGuessD)
    End Function

    ''' <summary>
    ''' Returns True only if every checked pump in the multiple-pump list is of PumpType 0 with a
    ''' nonzero CurrentConfig, and, when more than one is checked, each neighbouring pair has
    ''' matching configuration efficiency data at the mean inlet flow.
    ''' </summary>
    Private Function CheckEfficiencyCurvesIdentical() As Boolean
        'see if efficiency guesses for each pump is similar
        CheckEfficiencyCurvesIdentical = True
        'get pump efficiency for each pump at the mean flow
        Dim SelCount As Integer = chklst_PvSMultiplePumps.CheckedItems.Count
        ' Holds junction indices of the checked pumps. The single-pump case fills it from index 0,
        ' and the multi-pump case fills it from index 1. ReDim to SelCount leaves room for either.
        Dim GuessEfficiencyArray() As Integer
        Select Case SelCount
            Case 0 'not used because at least one pump must be selected before running a curve
                CheckEfficiencyCurvesIdentical = False
            Case 1
                Dim j As Integer
                Dim PumpIndexNumber As Integer = 0
                ReDim GuessEfficiencyArray(SelCount)

                With chklst_PvSMultiplePumps
                    For j = 0 To .Items.Count - 1
                        If .GetItemChecked(j) Then
                            GuessEfficiencyArray(PumpIndexNumber) = JctIndexFromTag(chklst_PvSMultiplePumps.Items(j).Value)
                            ' Only PumpType 0 with a configuration set counts as a usable pump
                            ' here. Any other pump fails the check at once.
                            If (JctObj(GuessEfficiencyArray(PumpIndexNumber)).JPump.PumpType <> 0) Or (JctObj(GuessEfficiencyArray(PumpIndexNumber)).JPump.CurrentConfig = 0) Then
                                CheckEfficiencyCurvesIdentical = False
                                Exit Function
                            Else
                                PumpIndexNumber += 1
                            End If
                        End If
                    Next j
                End With
                CheckEfficiencyCurvesIdentical = True

            Case Else
                ReDim GuessEfficiencyArray(SelCount)
                Dim j As Integer
                Dim PipeIndex As Integer
                Dim i As Integer = 0
                With chklst_PvSMultiplePumps
                    For j = 0 To .Items.Count - 1
                        If .GetItemChecked(j) Then
                            i += 1
                            GuessEfficiencyArray(i) = JctIndexFromTag(chklst_PvSMultiplePumps.Items(j).Value)
                            ' A zero junction index from the tag lookup is treated as "no pump"
                            ' and fails the check before JctObj is read.
                            If GuessEfficiencyArray(i) = 0 Then
                                CheckEfficiencyCurvesIdentical = False
                                Exit Function
                            End If
                            If (JctObj(GuessEfficiencyArray(i)).JPump.PumpType <> 0) Or (JctObj(GuessEfficiencyArray(i)).JPump.CurrentConfig = 0) Then
                                CheckEfficiencyCurvesIdentical = False
                                Exit Function
                            End If
                        End If
                    Next j
                End With
                'get mean flow for all pumps.  (use output flow for outputflow or inputflow if straight pipe more than one pipe long)
                Dim Meanflow As Double = 0.0#
                For j = 1 To SelCount
                    PipeIndex = Abs(JctObj(GuessEfficiencyArray(j)).PipeIndex(1))
                    Meanflow = Meanflow + CDbl(PipeObj(PipeIndex).OutputFlowPipe)
                Next
                Meanflow = Meanflow / SelCount
                'get guess flow for each pump, if the base flowis already found then it will return quickly.
                For j = 2 To SelCount
                    If PumpConfigurationEfficiencyDataAreSame(GuessEfficiencyArray(j), GuessEfficiencyArray(j - 1), Meanflow, 12) = False Then
                        CheckEfficiencyCurvesIdentical = False
                        Exit Function
                    End If
                Next j
        End Select
    End Function

#End Region

#Region "PUMP P VS S SUPPORT ROUTINES"

    ''' <summary>
    ''' Tells whether the pumps selected for the current curve type have usable curves: PumpType 0
    ''' with a nonzero CurrentConfig. Curve type 3, any other index, or no selection returns False,
    ''' the function's default value.
    ''' </summary>
    Private Function PumpCurvesExist() As Boolean

        Select Case cmb_PvSCurveType.SelectedIndex
            Case 0
                If lst_PvSSinglePumps.SelectedIndex >= 0 Then
                    Dim SelCount As Integer = 1
                    ' The array is sized so that index 1 can hold the one selected pump, matching
                    ' the 1-based filling used for multiple pumps below.
                    Dim GuessEfficiencyArray(SelCount) As Integer
                    With lst_PvSSinglePumps
                        GuessEfficiencyArray(1) = JctIndexFromTag(lst_PvSSinglePumps.Items(.SelectedIndex).Value)
                    End With
                    If (JctObj(GuessEfficiencyArray(1)).JPump.PumpType <> 0) Or (JctObj(GuessEfficiencyArray(1)).JPump.CurrentConfig = 0) Then
                        PumpCurvesExist = False
                        Exit Function
                    Else
                        PumpCurvesExist = True
                    End If
                Else
                    PumpCurvesExist = False
                    Exit Function
                End If
            ' Both multiple-pump curve types need at least one checked pump, and every checked
            ' pump must pass. True is set first and cleared on the first failure.
            Case 1, 2
                Dim SelCount As Integer = chklst_PvSMultiplePumps.CheckedItems.Count
                If SelCount = 0 Then
                    PumpCurvesExist = False
                    Exit Function
                Else
                    PumpCurvesExist = True
                    Dim GuessEfficiencyArray(SelCount) As Integer
                    Dim i As Integer = 0
                    With chklst_PvSMultiplePumps
                        For j As Integer = 0 To .Items.Count - 1
                            If .GetItemChecked(j) Then
                                i += 1
                                GuessEfficiencyArray(i) = JctIndexFromTag(chklst_PvSMultiplePumps.Items(j).Value)
                                If (JctObj(GuessEfficiencyArray(i)).JPump.PumpType <> 0) Or (JctObj(GuessEfficiencyArray(i)).JPump.CurrentConfig = 0) Then
                                    PumpCurvesExist = False
                                    Exit Function
                                End If
                            End If
                        Next j
                    End With
                End If
            Case 3
                Exit Function
            Case Else
                Exit Function
        End Select
    End Function

    ''' <summary>
    ''' Hides the tab pages handled by other menus or forms, so only the graph-option tabs stay
    ''' visible. Tab 6 stays hidden whatever ShowSolutionsGraph holds.
    ''' </summary>
    Private Sub ArrangeForm()
        'this form has 9 tabs
        'tab 1-system data entered on the setup form
        'tab 2-transient pipe data entered on the setup form
        'tab 3-system junction data entered on the setup form
        'tab 4-plot generation data
        'tab 5~sub 1-transient pipe results
        'tab 5~sub 2-transient junction results
        'tab 6-system profiles results
        'tab 7-design alerts tab
        'tab 8-solutions data entered on the solutions form

        'make the first few invisible because they are part of the menu or another menu system
        tab_Specs.TabPages.Item(0).PageVisible = False 'system
        tab_Specs.TabPages.Item(1).PageVisible = False 'transient pipes
        tab_Specs.TabPages.Item(6).PageVisible = False 'System Junctions
        tab_Specs.TabPages.Item(7).PageVisible = False 'this one doesn not have view or data graphs on it
        tab_Specs.TabPages.Item(8).PageVisible = False 'solutions
        If ShowSolutionsGraph Then
        Else
            tab_Specs.TabPages.Item(6).PageVisible = False
        End If
    End Sub

    ''' <summary>
    ''' A double-click on a tree node behaves like pressing the add-pipe button.
    ''' </summary>
    Private Sub TVW_PipeSections_DblClick(eventSender As Object, eventArgs As EventArgs) Handles TVW_TransientPipeSelect.NodeMouseDoubleClick
        BTN_AddPipe_Click(btn_TransientPipeSelectAddPipe, New System.EventArgs())
    End Sub
    ''' <summary>
    ''' Enables the add-pipe button based on the selected node's tag. Tags beginning "px", or
    ''' beginning "po" and no longer than 6 characters, disable it. Every tag must be at least 2
    ''' characters long for Substring to succeed.
    ''' </summary>
    Private Sub TVW_PipeSections_NodeClick(eventSender As Object, eventArgs As TreeViewEventArgs) Handles TVW_TransientPipeSelect.AfterSelect
        'disable the add pipe button if a junction is selected...pumps can be added

        lst_TransientPipeSections.SelectedIndex = -1
        If eventArgs.Node.Tag.Substring(0, 2) = "px" Then
            btn_TransientPipeSelectAddPipe.Enabled = False
        ElseIf eventArgs.Node.Tag.Substring(0, 2) = "po" And eventArgs.Node.Tag.Length <= 6 Then
            btn_TransientPipeSelectAddPipe.Enabled = False
        Else
            btn_TransientPipeSelectAddPipe.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the pump lists for the chosen curve type. Types 1 and 2 use the checked list and
    ''' types 0 and 3 use the single list. For types 0, 1 and 2, only pumps whose
    ''' DownstreamJctForTakeoffCalcs is -1 are listed, while type 3 lists only pumps that have a
    ''' downstream junction.
    ''' </summary>
    Private Sub cmb_PvSCurveType_SelectedIndexChanged(sender As Object, e As EventArgs)
        UpdatePumpListBox()
        Dim i As Integer
        If cmb_PvSCurveType.SelectedIndex = 1 Then 'more than one pump generation
            lbl_PvSGenerationMethod.Visible = True
            cmb_PvSGenerationMethod.Visible = True
            cmb_PvSGenerationMethod.Enabled = True
            With chklst_PvSMultiplePumps
                .Visible = True
                ' BindStart and BindEnd bracket the AFTListAdd calls so the list is refilled as
                ' one batch, and the selection is then cleared so no stale pick from the previous
                ' curve type remains.
                .BindStart()
                For i = 1 To NumPumpsWithFlow
                    'the case of this and the case below are identical other than where the pipes appear, and the name of the listbox
                    'dont put this one up if its pipe is not near the start of the system.
                    If PumpData(i).DownstreamJctForTakeoffCalcs = -1 Then .AFTListAdd(PumpData(i).ListString, PumpData(i).Number)
                Next i
                .BindEnd()
                .SelectedItems.Clear()
                .SelectedIndex = -1
            End With
            DirtySet = True
        End If
        ' The combination type reuses the same pump list as the generation type, but the
        ' generation method combo is disabled because it only applies to type 1.
        If cmb_PvSCurveType.SelectedIndex = 2 Then 'more than one pump combination
            cmb_PvSGenerationMethod.Enabled = False
            With chklst_PvSMultiplePumps
                .Visible = True
                .BindStart()
                For i = 1 To NumPumpsWithFlow
                    If PumpData(i).DownstreamJctForTakeoffCalcs = -1 Then .AFTListAdd(PumpData(i).ListString, PumpData(i).Number)
                Next i
                .BindEnd()
                .SelectedItems.Clear()
                .SelectedIndex = -1
            End With
            DirtySet = True
        End If
        If cmb_PvSCurveType.SelectedIndex = 0 Or cmb_PvSCurveType.SelectedIndex = 3 Then
            'special, but for all curves
            cmb_PvSGenerationMethod.Enabled = False
            chklst_PvSMultiplePumps.Visible = False
            If cmb_PvSCurveType.SelectedIndex = 0 Then
                With lst_PvSSinglePumps
                    .Visible = True
                    .BindStart()
                    For i = 1 To NumPumpsWithFlow
                        If PumpData(i).DownstreamJctForTakeoffCalcs = -1 Then .AFTListAdd(PumpData(i).ListString, PumpData(i).Number)
                    Next i
                    .BindEnd()
                    .SelectedItems.Clear()
                    .SelectedIndex = -1
                    ' The single-pump list selects its first entry when it has any, so a pump is
                    ' always chosen for curve types 0 and 3 whenever one qualifies.
                    If .Items.Count > 0 Then .SelectedIndex = 0
                End With
                DirtySet = True
            Else
                With lst_PvSSinglePumps
                    .Visible = True
                    .BindStart()
                    For i = 1 To NumPumpsWithFlow
                        If PumpData(i).DownstreamJctForTakeoffCalcs > 0 Then
                            Dim MultiplePumpIndex As Integer = JctIndexFromTag(PumpData(i).DownstreamJctForTakeoffCalcs)
                            ' Each entry for type 3 pairs the pump with its downstream junction as
                            ' "pump/junction", but keeps the pump number as the value for later
                            ' lookups.
                            .AFTListAdd(JctObj(JctIndexFromTag(PumpData(i).Number)).NumberAndName(True, 1, False) + "/" + JctObj(MultiplePumpIndex).NumberAndName(True, 1, False), PumpData(i).Number)
                        End If
                    Next i
                    .BindEnd()
                    .SelectedItems.Clear()
                    .SelectedIndex = -1
                    If .Items.Count > 0 Then .SelectedIndex = 0
                End With
                DirtySet = True
            End If
        End If
        tl_PvS.Height = tl_PvS.Height - 1
        'if not using special do not let chart  be used
        If cmb_PvSCurveType.SelectedIndex = 0 Or cmb_PvSCurveType.SelectedIndex = 3 Then
            pnl_PVSPumpsListCommands.Visible = False
        Else
            pnl_PVSPumpsListCommands.Visible = True
        End If

        ValidateMe()

    End Sub
    ''' <summary>
    ''' Reloads the flow unit list to volumetric (0) or mass (1) units and updates the start-flow
    ''' units label. If the range is automatic, the end flow is recomputed by calling the
    ''' automatic-range handler directly.
    ''' </summary>
    Private Sub cmb_PVSFlowType_SelectedIndexChanged(sender As Object, e As EventArgs)
        If cmb_PVSFlowType.SelectedIndex = 0 Then
            Load_VolumetricFlowRate_Units(cmb_PvSXUnits)
            lbl_PvSFlowStartUnits.Text = cmb_PvSXUnits.AFTListSelectedNameText
            If opt_PvSFlowRangeAutomatic.Checked Then opt_PvSFlowRangeAutomatic_CheckedChanged(opt_PvSFlowRangeAutomatic, New System.EventArgs())
            DirtySet = True
        End If
        If cmb_PVSFlowType.SelectedIndex = 1 Then
            Load_MassFlowRate_Units(cmb_PvSXUnits)
            lbl_PvSFlowStartUnits.Text = cmb_PvSXUnits.AFTListSelectedNameText
            If opt_PvSFlowRangeAutomatic.Checked Then opt_PvSFlowRangeAutomatic_CheckedChanged(opt_PvSFlowRangeAutomatic, New System.EventArgs())
            DirtySet = True
        End If
        ValidateMe()

    End Sub

    ''' <summary>
    ''' Pressure type 1 loads pressure-difference units and type 0 loads length (head) units into
    ''' the Y units combo.
    ''' </summary>
    Private Sub cmb_PvSPressureType_SelectedIndexChanged(sender As Object, e As EventArgs)
        If cmb_PvSPressureType.SelectedIndex = 1 Then
            Load_PressureDifferential_Units(cmb_PvSYUnits)
            DirtySet = True
        End If
        If cmb_PvSPressureType.SelectedIndex = 0 Then
            Load_Length_Units(cmb_PvSYUnits)
            DirtySet = True
        End If
        ValidateMe()
    End Sub
    ''' <summary>
    ''' Automatic range sets the start flow to 0 and the end flow from pump curve ends. Types 0 and
    ''' 3 use the selected pump's FlowEndOfCurve, type 1 sums every checked pump, and type 2 uses
    ''' only the first checked pump. Both boxes are left disabled so the user cannot edit derived
    ''' values.
    ''' </summary>
    Private Sub opt_PvSFlowRangeAutomatic_CheckedChanged(sender As Object, e As EventArgs) Handles opt_PvSFlowRangeAutomatic.CheckedChanged
        If opt_PvSFlowRangeAutomatic.Checked Then
            txt_PvSFlowStart.Text = "0"
            With txt_PvSFlowEnd
                Dim FlowTemp As Single
                Select Case cmb_PvSCurveType.SelectedIndex
                    Case 0, 3 'single pump system, no pumps
                        ' With nothing selected in the single list, the end flow is blanked and
                        ' the handler leaves before ValidateMe is called.
                        If lst_PvSSinglePumps.SelectedIndex >= 0 Then
                            Dim i As Integer = GetPumpDataIndexFromJctTag(lst_PvSSinglePumps.AFTListSelectedValue)
                            FlowTemp = PumpData(i).FlowEndOfCurve
                        Else
                            .Text = ""
                            txt_PvSFlowStart.Enabled = False
                            txt_PvSFlowEnd.Enabled = False
                            Exit Sub
                        End If
                    ' jc is the PumpData index found from each list entry's pump tag. With
                    ' pumps ending at 500 and 700 both checked, the end flow is 1200.
                    Case 1 'multiple pumps, same curve
                        FlowTemp = 0.0#
                        Dim jc As Integer = 0
                        With chklst_PvSMultiplePumps
                            For i As Integer = 0 To .Items.Count - 1
                                jc = GetPumpDataIndexFromJctTag(.Items(i).Value)
                                If .GetItemChecked(i) Then FlowTemp = FlowTemp + PumpData(jc).FlowEndOfCurve
                            Next i
                        End With
                    ' Type 2 stops at the first checked pump, so with pumps ending at 500 and 700
                    ' both checked, the end flow is 500.
                    Case 2 'compound curve
                        FlowTemp = 0.0#
                        Dim jc As Integer = 0
                        With chklst_PvSMultiplePumps
                            For i As Integer = 0 To .Items.Count - 1
                                If .GetItemChecked(i) Then
                                    jc = GetPumpDataIndexFromJctTag(.Items(i).Value)
                                    FlowTemp = FlowTemp + PumpData(jc).FlowEndOfCurve
                                    Exit For
                                End If
                            Next i
                        End With
                End Select
                .Text = FormattedNumber(FlowTemp, FlowTemp, FlowTemp, 3)
            End With
            txt_PvSFlowStart.Enabled = False
            txt_PvSFlowEnd.Enabled = False
        Else
            txt_PvSFlowStart.Enabled = False
            txt_PvSFlowEnd.Enabled = False
        End If
        ValidateMe()
    End Sub

    ''' <summary>
    ''' Choosing the user range enables both flow boxes and shows the user-range layout and label.
    ''' Focus moves to the start box only if it was already visible and enabled.
    ''' </summary>
    Private Sub OPT_FlowRangePumpSystem_User_CheckedChanged(sender As Object, e As EventArgs) Handles opt_PvSFlowRangeUser.CheckedChanged
        If opt_PvSFlowRangeUser.Checked = False Then Exit Sub
        With txt_PvSFlowStart
            If .Visible And .Enabled Then .Focus()
        End With
        txt_PvSFlowStart.Enabled = True
        txt_PvSFlowEnd.Enabled = True
        tl_PvSFlowRateUser.Visible = True
        lbl_PvSFlowRateUser.Visible = True
        ValidateMe()
    End Sub

    ''' <summary>
    ''' Reloads the system flow units to mass (1) or volumetric (0). It then refreshes the junction
    ''' flow data and reloads the junction list so they are shown in the new flow type.
    ''' </summary>
    Private Sub OPT_FlowTypeSystem_Mass_CheckedChanged(sender As Object, e As EventArgs)

        If cmb_SystemFlowType.SelectedIndex = 1 Then
            Load_MassFlowRate_Units(cmb_SystemXUnits)
            LBL_SystemFlowUnits.Text = cmb_SystemXUnits.AFTListSelectedNameText
            UpdateSystemJctFlowData()
            Load_SystemJctsIntoList()
            DirtySet = True
        End If
        If cmb_SystemFlowType.SelectedIndex = 0 Then
            Load_VolumetricFlowRate_Units(cmb_SystemXUnits)
            LBL_SystemFlowUnits.Text = cmb_SystemXUnits.AFTListSelectedNameText
            UpdateSystemJctFlowData()
            Load_SystemJctsIntoList()
            DirtySet = True
        End If
        ValidateMe()
    End Sub

    ''' <summary>
    ''' Pressure type 0 loads length (head) units and type 1 loads pressure-difference units into
    ''' the system Y units combo.
    ''' </summary>
    Private Sub OPT_PressureTypeSystem_Head_CheckedChanged(sender As Object, e As EventArgs)
        If cmb_SystemPressureType.SelectedIndex = 0 Then
            Load_Length_Units(cmb_SystemYUnits)
            DirtySet = True
        End If
        If cmb_SystemPressureType.SelectedIndex = 1 Then
            Load_PressureDifferential_Units(cmb_SystemYUnits)
            DirtySet = True
        End If
        ValidateMe()
    End Sub

    ''' <summary>
    ''' The all-times option disables the start and stop boxes and hides their layout, so the full
    ''' transient run is plotted.
    ''' </summary>
    Private Sub OPT_StartStopTimePipe_AllTimes_CheckedChanged(sender As Object, e As EventArgs) Handles opt_TransientPipeStartStoptimeAllTimes.CheckedChanged
        If opt_TransientPipeStartStoptimeAllTimes.Checked = False Then Exit Sub

        txt_TransientPipeStartTime.Enabled = False
        txt_TransientPipeStoptime.Enabled = False
        tl_TransientPipeTimes.Visible = False
        lbl_TransientPipeTimes.Visible = False
        ValidateMe()

    End Sub

    ''' <summary>
    ''' The user-specified option enables the time boxes, starts at 0 and fills the stop time with
    ''' the transient StopTime converted from TransientControl.TimeUnits to the selected X units.
    ''' The stop time is only filled when those units exist.
    ''' </summary>
    Private Sub OPT_StartStopTimePipe_UserSpecified_CheckedChanged(sender As Object, e As EventArgs) Handles opt_TransientPipeStartStoptimeUserSpecified.CheckedChanged
        If opt_TransientPipeStartStoptimeUserSpecified.Checked = False Then Exit Sub

        txt_TransientPipeStartTime.Enabled = True
        txt_TransientPipeStoptime.Enabled = True
        lbl_TransientPipeTimes.Visible = True
        tl_TransientPipeTimes.Visible = True
        txt_TransientPipeStartTime.Text = CStr(0)
        If UnitsExist(cmb_TransientPipeXUnits.AFTListSelectedNameText) Then
            txt_TransientPipeStoptime.Text = ToSTR(TransientControl.StopTime * GetConversionFactor(24, TransientControl.TimeUnits, cmb_TransientPipeXUnits.AFTListSelectedNameText))
        End If
        ValidateMe()
    End Sub

    ''' <summary>
    ''' Same as the pipe all-times option, for the junction tab, with a one-pixel height change on
    ''' the top layout after validation.
    ''' </summary>
    Private Sub OPT_StartStopTimeJct_AllTimes_CheckedChanged(sender As Object, e As EventArgs) Handles opt_TransientJunctionsTimeAllTimes.CheckedChanged
        If opt_TransientJunctionsTimeAllTimes.Checked = False Then Exit Sub

        txt_TransientJunctionsStartTime.Enabled = False
        txt_TransientJunctionsStoptime.Enabled = False
        lbl_TransientJunctionTimes.Visible = False
        tl_TransientJunctionTimes.Visible = False
        ValidateMe()
        tl_TransientJctTop.Height = tl_TransientJctTop.Height + 1
    End Sub

    ''' <summary>
    ''' Same as the pipe user-specified option, for the junction tab: start 0 and the stop time
    ''' converted into the chosen junction X units.
    ''' </summary>
    Private Sub OPT_StartStopTimeJct_UserSpecified_CheckedChanged(sender As Object, e As EventArgs) Handles opt_TransientJunctionsTimeUserSpecified.CheckedChanged
        If opt_TransientJunctionsTimeUserSpecified.Checked = False Then Exit Sub

        txt_TransientJunctionsStartTime.Enabled = True
        txt_TransientJunctionsStoptime.Enabled = True
        lbl_TransientJunctionTimes.Visible = True
        tl_TransientJunctionTimes.Visible = True
        txt_TransientJunctionsStartTime.Text = CStr(0)
        If UnitsExist(cmb_TransientJunctionsXUnits.AFTListSelectedNameText) Then
            txt_TransientJunctionsStoptime.Text = ToSTR(TransientControl.StopTime * GetConversionFactor(24, TransientControl.TimeUnits, cmb_TransientJunctionsXUnits.AFTListSelectedNameText))

        End If
        ValidateMe()
    End Sub

    ''' <summary>
    ''' Path type 1 shows the sequential pipe-group grid, rebuilt only when WkspGroups reports a
    ''' change, and unchecks design alerts. Path type 0 shows the pipe checklist and its selection
    ''' buttons and re-enables the design alerts box.
    ''' </summary>
    Private Sub cmb_ProfilePathType_SelectedIndexChanged(sender As Object, e As EventArgs)
        If cmb_ProfilePathType.SelectedIndex = 1 Then
            GRD_ProfilePipes.Visible = True
            chklst_ProfilePipes.Visible = False
            btn_ProfilePipesSelectList_Workspace.Visible = False
            btn_ProfilePipesSelectList_Special.Visible = False
            chk_ProfileDesignAlerts.CheckState = CheckState.Unchecked
            lbl_ProfilePipes.Text = "Sequential Pipe Groups:"
            If WkspGroups.Changed Then SetupProfileGrid()
            DirtySet = True
        End If
        If cmb_ProfilePathType.SelectedIndex = 0 Then
            GRD_ProfilePipes.Visible = False
            chklst_ProfilePipes.Visible = True
            btn_ProfilePipesSelectList_Workspace.Visible = True
            btn_ProfilePipesSelectList_Special.Visible = True
            chk_ProfileDesignAlerts.Enabled = True
            lbl_ProfilePipes.Text = "Pipes:"
            DirtySet = True
        End If
        ValidateMe()
    End Sub

#End Region
#End Region

End Class

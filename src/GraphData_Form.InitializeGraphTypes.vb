' Builds the initial state of the graph-data form's controls when the form is set up.
' InitializeGraphTypes first fills the PipeProfileParameters array through
' LoadInternalPipeSolutionParameters, because the gradeline parameter list reads entries from it
' by index. It then runs the pump, control valve and system setup routines and fills the pipe,
' valve and data-point lists. Next it branches on FORMMDI.AnalysisType to show or hide the profile
' and gradeline options, and on FORMMDI.pfaAccess to show the PFA tab. The GraphDataLoaded flag
' decides whether the pipe-section trees are loaded again.
Imports DevExpress.XtraCharts
Imports RENVEVIAControls
Imports Multiphase

Partial Class GraphData_Form

    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' These controls are declared WithEvents so that Handles clauses in the form's other partial
    ''' files can bind to their events.
    ''' </summary>
    Public WithEvents chk_ProfileDesignAlerts As System.Windows.Forms.CheckBox
    Public WithEvents chk_GradelineSteadyState As System.Windows.Forms.CheckBox
    Public WithEvents chklst_GradelineParameters As AFTCheckedListBox
    Public WithEvents opt_StartStoptimeForce_AllTimes As System.Windows.Forms.RadioButton
    Public WithEvents pnl_PvSPumpsDDLeft As System.Windows.Forms.Panel
    Public WithEvents chklst_GradelinePipes As AFTCheckedListBox
    Public WithEvents chk_ProfileSteadyState As System.Windows.Forms.CheckBox
    Public WithEvents chk_GradelineDesignAlerts As System.Windows.Forms.CheckBox
    Public WithEvents chk_SystemValveStateChanges As System.Windows.Forms.CheckBox
    Public WithEvents cmb_SystemDataPoints As AFTComboBox
    Public WithEvents chk_GradelineMin As System.Windows.Forms.CheckBox
    Public WithEvents chk_GradelineMax As System.Windows.Forms.CheckBox
    Public WithEvents lbl_PFAFlowUnits As System.Windows.Forms.Label
    Public WithEvents lbl_PvSShowCompositeEfficiencyCurve As System.Windows.Forms.Label
    Public WithEvents chk_PvSShowCompositeEfficiencyCurve As System.Windows.Forms.CheckBox
    Public WithEvents chk_PVSAOR As System.Windows.Forms.CheckBox
    Public WithEvents chk_PVSPOR As System.Windows.Forms.CheckBox

    'Note: The following variables should be defined at the module level (as Public if possible, but Private will do) but NOT indexed.

    Private Sub InitializeGraphTypes()
        ' i first receives the return values of the tab-stop calls, which are never inspected, and
        ' is later reused as a loop counter.
        Dim i As Integer
        ' In VB the array bound is the upper index, so this array holds two tab stops, at indices
        ' 0 and 1.
        Dim TabStops(1) As Integer

        ' This call must come before the gradeline parameter list is built, because that list
        ' reads Description at indices 0, 3 and 1.
        LoadInternalPipeSolutionParameters()

        TabStops(0) = 20
        TabStops(1) = 100

        SetupPumpData()
        SetupControlValveData()
        SetupSystemJctData()

        ' The same two tab stops, 20 and 100, are applied to the multi-pump list, the single-pump
        ' list and the control valve list.
        i = CommonControls.SetTabStopsInCheckedListBox(chklst_PvSMultiplePumps, TabStops)
        i = CommonControls.SetTabStopsInRENVEVIAListBox(lst_PvSSinglePumps, TabStops)
        i = CommonControls.SetTabStopsInCheckedListBox(chklst_PvSControlValves, TabStops)

        ' The profile and gradeline pipe lists are loaded with identical arguments, so both start
        ' with the same set of pipes.
        Pipe_Mod.LoadPipesIntoList(chklst_ProfilePipes, True, True, False, Pipe_Mod.pipeListLoadType.All, -1)
        SetupProfileGrid()
        Graphics.LoadPipeProfileParameters()

        Pipe_Mod.LoadPipesIntoList(chklst_GradelinePipes, True, True, False, Pipe_Mod.pipeListLoadType.All, -1)
        SetupGradelineGrid(False)

        'Setup gradeline parameters listbox
        i = 0
        ' Each item's value is its parameter index, while the display order is 0, 3, 1. The
        ' visible order is therefore Energy Gradeline, Hydraulic Gradeline, Elevation.
        ' SetItemChecked takes list positions 0 to 2, so all three items start checked.
        With chklst_GradelineParameters
            .BindStart()
            ' The English Description is passed as the lookup key to GetLangString in the
            ' GRAPH_INFO group, which supplies the displayed text.
            .AFTListAdd(LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, Graphics.PipeProfileParameters(0).Description, "", "", "", "", "", ""), 0)
            .AFTListAdd(LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, Graphics.PipeProfileParameters(3).Description, "", "", "", "", "", ""), 3)
            .AFTListAdd(LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, Graphics.PipeProfileParameters(1).Description, "", "", "", "", "", ""), 1)

            .BindEnd()

            .SetItemChecked(0, True)
            .SetItemChecked(1, True)
            .SetItemChecked(2, True)
        End With

        'Setup control valve listbox
        With chklst_PvSControlValves
            .BindStart()
            ' CVData is read from 1 to NumCVsThatControl. When the count is zero, BindStart and
            ' BindEnd still run with no items added.
            If NumCVsThatControl = 0 Then
                'Do nothing, just go straight to .BindEnd()
            Else
                For i = 1 To NumCVsThatControl
                    .AFTListAdd(CVData(i).ListString, CVData(i).Number)
                Next
            End If
            .BindEnd()

            ' Each valve's position is looked up by its ListString after binding, rather than
            ' assumed to be i - 1.
            For i = 1 To NumCVsThatControl
                .SetItemChecked(.AFTListGetIndex(CVData(i).ListString), True)
            Next
            ' Clearing the selection leaves the valves checked but with no row highlighted.
            .SelectedItems.Clear()
            .SelectedIndex = -1
        End With
        ' Both handlers are called directly with Nothing sender and arguments to apply their
        ' initial effect, so they must not depend on either parameter.
        cmb_PVSFlowType_SelectedIndexChanged(Nothing, Nothing)
        cmb_PvSPressureType_SelectedIndexChanged(Nothing, Nothing)

        'Setup pump based combos
        LoadDataPointCombo(cmb_PvSDataPoints)
        ' Both data-point combos are filled by the same routine and preset to the item "30".
        cmb_PvSDataPoints.AFTListSetSelectedItem("30", True)

        'Setup system based combos
        Load_SystemJctsIntoList()
        LoadDataPointCombo(cmb_SystemDataPoints)
        cmb_SystemDataPoints.AFTListSetSelectedItem("30", True)

        'See if we should hide the pump page in the graph data user interface
        If NumPumpsWithFlow = 0 Then
            ' Tab page 0 is hidden only when no pump has flow. Otherwise its visibility is left as
            ' it was.
            tab_Specs.TabPages(0).PageVisible = False
        End If

        tab_Specs.TabPages(1).PageVisible = False 'Hide Dynamic Loci tab until dynamic loci tab is actually implemented

        UpdatePumpListBox()

        'Check valve state changes since they aren't applicable in all modules
        If NumberOfComponentTypes(9) + _
            NumberOfComponentTypes(10) + _
            NumberOfComponentTypes(21) = 0 Then
            'Uncheck the valve state changes
            chk_SystemValveStateChanges.Checked = False
        End If

        ' These options are cleared on every initialization, whatever the analysis type.
        chk_PVSAOR.Checked = False
        chk_PVSPOR.Checked = False
        SystemCurveValveStateChangesAllowed = False

        ' Both pump drop-down panels and the composite efficiency option are hidden, and the
        ' multi-pump tree is shown in their place.
        pnl_PvSPumpsDDLeft.Visible = False
        pnl_PvSPumpsDDRight.Visible = False
        lbl_PvSShowCompositeEfficiencyCurve.Visible = False
        chk_PvSShowCompositeEfficiencyCurve.Visible = False
        tvw_PVSMultiPump.Visible = True
        tl_PVSTop.AFTHeightAdjust = 1

        'Set transient controls for profile(s)
        'Animation Options
        opt_ProfileAnimateNone.Checked = True ' this has to be set first, so that the color change of the pipe stage arrows will get turned off.
        ' There are three cases. Transient WH keeps "animate none", selects max/min index 1 and
        ' shows an unchecked steady-state box. Transient XTS checks "animate output", selects
        ' index 1 and hides the steady-state box. Any other type counts as steady.
        If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH Or FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientXTS Then
            'Setup for Transient
            If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH Then
                opt_ProfileAnimateNone.Checked = True ' this has to be set first, so that the color change of the pipe stage arrows will get turned off.
                cmb_ProfileMaxMin.SelectedIndex = 1
                chk_ProfileSteadyState.Visible = True
                chk_ProfileSteadyState.Checked = False
                lbl_ProfileSteadyState.Visible = True
            Else
                Opt_ProfileAnimateOutput.Checked = True
                cmb_ProfileMaxMin.SelectedIndex = 1
                chk_ProfileSteadyState.Visible = False
                chk_ProfileSteadyState.Checked = False
                lbl_ProfileSteadyState.Visible = False
            End If
            ' Both transient modes show the animation panel, the max/min combo and an unchecked
            ' design-alert box.
            pnl_ProfileAnimate.Visible = True
            lbl_ProfileAnimate.Visible = True
            cmb_ProfileMaxMin.Visible = True
            lbl_ProfileMaxMin.Visible = True
            chk_ProfileDesignAlerts.Visible = True
            lbl_ProfileDesignAlert.Visible = True
            chk_ProfileDesignAlerts.Checked = False
        Else
            'Setup for Steady
            opt_ProfileAnimateNone.Checked = False
            cmb_ProfileMaxMin.SelectedIndex = 0 'select minimum as the default (this simulates design alerts at design flow)
            ' The visibility assignments that follow override the earlier ones. In steady mode
            ' every profile animation, max/min and design-alert control ends up hidden, and the
            ' hidden steady-state box stays checked.
            chk_ProfileSteadyState.Checked = True
            pnl_ProfileAnimate.Visible = False
            lbl_ProfileAnimate.Visible = False
            cmb_ProfileMaxMin.Visible = False
            lbl_ProfileMaxMin.Visible = False
            chk_ProfileDesignAlerts.Visible = True
            lbl_ProfileDesignAlert.Visible = True
            chk_ProfileDesignAlerts.Checked = False
            chk_ProfileSteadyState.Visible = False
            lbl_ProfileSteadyState.Visible = False
            pnl_ProfileAnimate.Visible = False
            lbl_ProfileAnimate.Visible = False
            cmb_ProfileMaxMin.Visible = False
            lbl_ProfileMaxMin.Visible = False
            chk_ProfileDesignAlerts.Visible = False
            lbl_ProfileDesignAlert.Visible = False
            chk_ProfileDesignAlerts.Checked = False
        End If

        'Set transient controls for gradeline(s)
        'Animation Options
        If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH Or FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientXTS Then
            'Setup for Transient
            If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH Then
                ' In WH mode "animate none" is unchecked here, and in XTS mode it is checked. Max
                ' and min start checked in both transient modes.
                OPT_GradelineAnimateNone.Checked = False
                chk_GradelineMax.Checked = True
                chk_GradelineMin.Checked = True
                chk_GradelineSteadyState.Visible = True
                chk_GradelineSteadyState.Checked = False
                lbl_GradelineSteadyState.Visible = True
            Else
                OPT_GradelineAnimateNone.Checked = True
                chk_GradelineMax.Checked = True
                chk_GradelineMin.Checked = True
                chk_GradelineSteadyState.Visible = False
                chk_GradelineSteadyState.Checked = False
                lbl_GradelineSteadyState.Visible = False
            End If

            pnl_GradelineAnimate.Visible = True
            lbl_GradelineAnimate.Visible = True
            pnl_GradelineMaxMin.Visible = True
            lbl_GradelineMaxMin.Visible = True
            chk_GradelineDesignAlerts.Visible = True
            lbl_GradelineDesignAlert.Visible = True
            chk_GradelineDesignAlerts.Checked = False
        Else
            'Setup for Steady
            OPT_GradelineAnimateNone.Checked = True
            ' In steady mode max and min are unchecked and the steady-state box is checked, but
            ' every one of these controls is then hidden.
            chk_GradelineMax.Checked = False
            chk_GradelineMin.Checked = False
            chk_GradelineSteadyState.Checked = True
            pnl_GradelineAnimate.Visible = False
            lbl_GradelineAnimate.Visible = False
            pnl_GradelineMaxMin.Visible = False
            lbl_GradelineMaxMin.Visible = False
            chk_GradelineDesignAlerts.Visible = False
            lbl_GradelineDesignAlert.Visible = False
            chk_GradelineDesignAlerts.Checked = False
            chk_GradelineSteadyState.Visible = False
            lbl_GradelineSteadyState.Visible = False
        End If
        If XTSEnabled = False Then
            'Xts is not enabled
        End If
        ' Design alerts are explicitly enabled only for WH. For XTS and steady, Enabled keeps its
        ' current value.
        If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH Then
            chk_GradelineDesignAlerts.Enabled = True
        End If

        'Mode and steady state flags must be set up prior to this
        'Setup ProfileAnimationTimeUnits
        LoadUnitsInCombo(cmb_ProfileAnimationTimeUnits, 24)
        ' Both animation time combos load unit family 24 and preselect TransientControl.TimeUnits,
        ' so profile and gradeline start with the same time unit.
        cmb_ProfileAnimationTimeUnits.AFTListSetSelectedItem(TransientControl.TimeUnits, True)

        'Setup GradelineAnimationTimeUnits
        LoadUnitsInCombo(cmb_GradelineAnimationTimeUnits, 24)
        cmb_GradelineAnimationTimeUnits.AFTListSetSelectedItem(TransientControl.TimeUnits, True)

        ' The PFA tab is hidden here and may be shown again further down when PFA access is in
        ' use.
        tab_Specs.TabPages(10).PageVisible = False 'Hide PFA Parameters tab

        'Setup force pair specifications for transient simulation
        If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH Then
            ' The pipe-section tree is loaded only on the first initialization, while the junction
            ' tree is loaded every time in WH mode.
            If GraphDataLoaded = True Then
                'Can't relaod tree, crashes the form
            Else
                LoadPipeSectionsIntoTree()
            End If
            opt_TransientPipeStartStoptimeAllTimes.Checked = True
            LoadJctsIntoTree()
            opt_TransientJunctionsTimeAllTimes.Checked = True

            'Setup force pair table
            Try
                ' A failure while building the force-pair grid is reported through ShowMessage.
                ' Initialization then continues, and the all-times option is still checked.
                SetupForcePairGraphGrid(False)
            Catch ex As Exception
                ShowMessage(ex, Me, "")
            End Try
            opt_StartStoptimeForce_AllTimes.Checked = True
        End If

        'Setup PFA tab controls
        If FORMMDI.pfaAccess = pfaAccessEnum.pfaAccessUse Then
            ' When GraphDataLoaded is True the tab is shown, but none of its trees or combos are
            ' loaded again.
            tab_Specs.TabPages(10).PageVisible = True 'Show PFA parameters tab

            If GraphDataLoaded = True Then
                'Can't relaod tree, crashes the form
            Else
                LoadPipeSectionsIntoPFATree() 'selection tree

                'Setup Pressure Units
                LoadUnitsInCombo(cmb_PFAPressureUnits, 12)
                ' The pressure combo loads family 12 and preselects the preferred unit of that
                ' family.
                cmb_PFAPressureUnits.AFTListSetSelectedItem(ParameterData.PreferredUnits(12), True)

                'Setup Flow Units
                If IsUnitsInFamily(4, PFAParameters.PFAPulseMagnitudeUnits) Then
                    'We are using mass flow so put mass flow units in the combo
                    LoadUnitsInCombo(cmb_PFAFlowUnits, 4)
                ElseIf IsUnitsInFamily(5, PFAParameters.PFAPulseMagnitudeUnits) Then
                    'We are using volume flow so put volumetric flow units in the combo
                    LoadUnitsInCombo(cmb_PFAFlowUnits, 5)
                End If

                'Add None to the combo list
                cmb_PFAFlowUnits.AFTList.Insert(0, New AFTListPairItem("None", "None", -1))
                ' "None" is inserted at position 0 with value -1 and selected, so no flow unit is
                ' chosen by default. If the pulse magnitude units belong to neither family 4 nor
                ' 5, neither branch loads the combo.
                cmb_PFAFlowUnits.SelectedIndex = 0

                ' In programming-mode scenarios the flow-unit combo and its label are disabled and
                ' hidden. In any other scenario they are enabled and shown.
                If ScenarioMgr.ActiveScenario.ScenarioTypeFlag = ScenarioTypeEnum.ProgrammingMode Then
                    cmb_PFAFlowUnits.Enabled = False
                    cmb_PFAFlowUnits.Visible = False
                    lbl_PFAFlowUnits.Visible = False
                Else
                    cmb_PFAFlowUnits.Enabled = True
                    cmb_PFAFlowUnits.Visible = True
                    lbl_PFAFlowUnits.Visible = True
                End If

            End If
        Else
            tab_Specs.TabPages(10).PageVisible = False 'Hide PFA parameters tab
        End If

        ' Tab page 8 is hidden unconditionally, after all the other tab visibility decisions.
        tab_Specs.TabPages(8).PageVisible = False 'Hide Page Setup


    End Sub

    ''' <summary>
    ''' Each entry pairs a description with the output type codes read at a pipe's inlet and outlet.
    ''' Where both codes match, as with 86 for friction factor, the same code is used at both ends.
    ''' </summary>
    Private Sub LoadInternalPipeSolutionParameters()
        'This routine loads the list of internal pipe solution variables into array Graphics.PipeProfileParameters


        NumInternalPipeResults = 12
        ' NumInternalPipeResults of 12 gives ReDim an upper bound of 11, so indices 0 to 11 exist.
        ' ReDim without Preserve discards any earlier contents on each call.
        ReDim PipeProfileParameters(NumInternalPipeResults - 1)

        ' Description is also the language lookup key used when the gradeline list is built, so
        ' changing this text changes that lookup.
        With PipeProfileParameters(0)
            .Description = "Energy Gradeline"
            .InletPipeOutputType = 29
            .OutletPipeOutputType = 30
        End With

        ' Elevation is index 1 and is added as the third item of the gradeline parameter list.
        With PipeProfileParameters(1)
            .Description = "Elevation"
            .InletPipeOutputType = 130
            .OutletPipeOutputType = 131
        End With

        With PipeProfileParameters(2)
            .Description = "Friction Factor"
            .InletPipeOutputType = 86
            .OutletPipeOutputType = 86
        End With

        ' Hydraulic Gradeline is index 3 and appears second in the gradeline parameter list, after
        ' Energy Gradeline.
        With PipeProfileParameters(3)
            .Description = "Hydraulic Gradeline"
            .InletPipeOutputType = 27
            .OutletPipeOutputType = 28
        End With

        With PipeProfileParameters(4)
            .Description = "Mass Flow Rate"
            .InletPipeOutputType = 4
            .OutletPipeOutputType = 4
        End With

        With PipeProfileParameters(5)
            .Description = "Stagnation Pressure"
            .InletPipeOutputType = 11
            .OutletPipeOutputType = 12
        End With

        With PipeProfileParameters(6)
            .Description = "Static Pressure"
            .InletPipeOutputType = 8
            .OutletPipeOutputType = 9
        End With

        With PipeProfileParameters(7)
            .Description = "Residence Time"
            .InletPipeOutputType = 128
            .OutletPipeOutputType = 128
        End With

        With PipeProfileParameters(8)
            .Description = "Reynolds Number"
            .InletPipeOutputType = 89
            .OutletPipeOutputType = 89
        End With

        With PipeProfileParameters(10)
            .Description = "Velocity"
            .InletPipeOutputType = 7
            .OutletPipeOutputType = 7
        End With

        With PipeProfileParameters(11)
            .Description = "Volumetric Flow Rate"
            .InletPipeOutputType = 3
            .OutletPipeOutputType = 3
        End With

    End Sub

End Class

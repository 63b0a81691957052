Option Compare Text
Imports AFTComboBoxes
Imports AFTCheckedListBoxes
Imports AFTUnitComboBoxes
Imports ImpGraphClass
Imports DevExpress.XtraTab
Imports System.Windows.Forms

Partial Friend Class GraphData_Form
  Inherits System.Windows.Forms.Form

#Region "GraphData_Form.ReInit"
  Public Sub ReInit(Optional ByVal UnloadGraphData As Boolean = False)
    Dim Form_Index As Integer = 0 'index value

    If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH Then
      pnl_ProfileScenario.Visible = True
      pnl_ProfileScenarios.Visible = True
      pnl_TransientJunctionsScenarios.Visible = True
      pnl_TransientJctScenario.Visible = True
      pnl_TransientPipeScenario.Visible = True
      pnl_TransientPipeScenarios.Visible = True
      pnl_ForcesScenario.Visible = True
      pnl_ForcesScenarios.Visible = True
    Else
      pnl_ProfileScenario.Visible = False
      pnl_ProfileScenarios.Visible = False
      pnl_TransientJunctionsScenarios.Visible = False
      pnl_TransientJctScenario.Visible = False
      pnl_TransientPipeScenario.Visible = False
      pnl_TransientPipeScenarios.Visible = False
      pnl_ForcesScenario.Visible = False
      pnl_ForcesScenarios.Visible = False
    End If
    'segregate selectable animate output to scph
    Call HideFreqSelectPanel()
    'if the graph data is already loaded and unchanged, just leave
    If OutputData.IsThereOutput AndAlso GraphDataLoaded AndAlso (wkspGroups.Changed = False) Then Exit Sub
    ' A child form is hidden while it is rebuilt. The Finally block shows it again, also after the
    ' Exit Sub below and after a swallowed exception.
    Select Case TopLevel
      Case False
        Visible = False 'causing bad moves in netcf when TopLevel is changed
    End Select
    Try
      'clear out the controls previously set. Only make it necessary for you to set the controls different.

      If UnloadGraphData = True Then
        ' Clearing the flag forces a full rebuild even when the same output is still loaded.
        GraphDataLoaded = False
      End If

      'make sure the whole form is visible if there is data in it. It is possible somewhere along the line,
      'these controls have been hidden.
      If (OutputData.IsThereOutput And (Not GraphDataLoaded)) Then
        'make these visible. The first module shows and hides the labels specific to the command buttons.
        'In the second, depending on whether or not the user want to see either the graph or output specific to
        'the selected branch, they'll see the buttons to control it.
        Me.tab_Specs.Visible = True
        Me.pnlBottom.Visible = True
        lbl_Directions.Visible = False
      ElseIf GraphDataLoaded = False Then

        'if something has happened to the data, like selsource or load started
        'the show boottom and show side would toggle back on, set them to false
        Me.tab_Specs.Visible = False
        ' With no output, the specs and bottom panels stay hidden and the directions label fills
        ' the form. The Exit Sub is inside the Try, so it still passes through Finally.
        Me.pnlBottom.Visible = False
        lbl_Directions.Visible = True
        lbl_Directions.Dock = System.Windows.Forms.DockStyle.Fill
        GraphDataLoaded = False
        Exit Sub
      End If

      'set some of the data related properties and globals that need to be
      GRD_ForcesGraphData.Rows = 100
      ' enable the cancel & apply buttons
      btn_Apply.Image = My.Resources.aft16_Check_Blue 'active
      ' make all tabs active in load
      Dim TP As XtraTabPage
      ' Every page is shown first so that pages hidden by an earlier non-transient load come back.
      ' The analysis-type branch and the force-angle line further down hide pages again
      ' afterwards.
      For Each TP In Me.tab_Specs.TabPages
        TP.PageVisible = True

      Next

      'load the profile parameter combos
      tvw_ProfileParameters.GraphDatMultiGraph_Load(Nothing, Nothing)
      tvw_TransientJunctionParameters.GraphDatMultiGraph_Load(Nothing, Nothing)
      tvw_TransientPipeParameters.GraphDatMultiGraph_Load(Nothing, Nothing)
      tvw_XTSParameters.GraphDatMultiGraph_Load(Nothing, Nothing)
      Dim Tab As AFTTabPage
      ' fill the Transient pipe listbox
      lst_TransientPipeSections.BindStart()
      lst_TransientPipeSections.BindEnd()
      ' fill the Transient Junction listbox
      lst_TransientJunctions.BindStart()
      lst_TransientJunctions.BindEnd()
      ' The flag is only ever set True here; it is not reset when the table is absent.
      For Each Tab In FORMOutput.TAB_PipeOutput.TabPages
        If Tab.Name = "Transient_MaxMin_Table" Then
          TransientDataExists = True
          Exit For
        End If
      Next

      Form_Index = 0
      Me.ForeColor = SystemColors.WindowText
      'reset some non-user properties. These reset for each load of data

      GraphTypeLastTime = -1
      DirtyGraphTitle = True
      DirtyLeftTitle = True
      DirtyBottomTitle = True
      DirtyLegend = True
      DirtyColors = True
      DirtyYAxis = True
      GraphSetColors = False
      PropertySavedFlag = False
      ' LoadFlag stays True until just before ResumeLayout, covering the control changes made in
      ' between.
      LoadFlag = True
      ArrangeForm()
      'disable the pipe animation option if there is no animated data on this run
      AllStationsInOutput = True
      SomeStationsInOutput = False
      For Form_Index = 1 To MaxPipeIndex
        'transient option only available for TLPipes at this point
        If PipeObj(Form_Index).TransientOutputType = 0 Then
          SomeStationsInOutput = True
        Else
          AllStationsInOutput = False
        End If
      Next Form_Index
      If SomeStationsInOutput Then
        Opt_ProfileAnimateOutput.Enabled = True
      Else
        Opt_ProfileAnimateOutput.Enabled = False
      End If
      'don't allow the solver animation option if in pfaAccessUse
      If FORMMDI.pfaAccess = pfaAccessEnum.pfaAccessUse _
      AndAlso ScenarioMgr.ActiveScenario.ScenarioTypeFlag = 1 Then
        ' Solver animation is turned off only when the pfaAccessUse mode and a scenario type flag
        ' of 1 both apply.
        Opt_ProfileAnimateSolver.Enabled = False
      Else
        Opt_ProfileAnimateSolver.Enabled = True
      End If
      InitializeGraphTypes()
      LoadParameterListBoxes(GraphData_Form.formusageEnum.formusageAll)
      tvw_ProfileParameters.tvw_Params.Nodes.Clear()
      tvw_ProfileParameters.TreeAddY1(tvw_ProfileParameters.AFTDefaultParameter)
      If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH Then
        'set the Tabstrip to the profile tab
        ShowGraphTypes(2)
        cmb_ProfilePathType.SelectedIndex = 0
        cmb_GradelinePathType.SelectedIndex = 0
        cmb_ProfilePathType.Enabled = True
        ' The force warning is listed only when a cavitation model is active, force sets exist and
        ' at least one unreliable-force message was raised.
        If ComponentData.TransientControl.CavitationModel > 0 Then
          If ForceSetManager.NumberofForceSets > 0 Then
            'display any related message
            If MessageManager.GetAllMessages(MessageMgr.messageTypeEnum.PipeUnreliableForceCalcs).Count > 0 Then
              With lst_ForceWarnings
                ' The heading goes only into an empty list. The message lines are appended on each
                ' pass through here, since nothing in this method clears the list.
                If .Items.Count = 0 Then
                  .AFTListAdd("WARNINGS", -1)
                End If
                .AFTListAdd("", -1)
                .AFTListAdd("Pipe force calculations are not", -1)
                .AFTListAdd("reliable when cavitation occurs ", -1)
                .AFTListAdd("during the simulation as", -1)
                .AFTListAdd("occurred in this simulation", -1)
                .Visible = True
                btn_ForcesWarningHelp.Visible = True
                pnl_ForcesWarnings.Visible = True
                pnl_ForceWarningsList.Visible = True
              End With
            End If
          End If
        End If
      Else
        'disable the other tabs for the non-transient cases
        Me.tab_Specs.TabPages(2).PageVisible = False
        ' Together with page 2 above, pages 3 and 9 are hidden for non-transient runs; page 5 is
        ' hidden later for every analysis type.
        Me.tab_Specs.TabPages(3).PageVisible = False
        Me.tab_Specs.TabPages(9).PageVisible = False
        ShowGraphTypes(4)

        cmb_ProfilePathType.SelectedIndex = 0
        cmb_ProfilePathType.Enabled = True
        cmb_GradelinePathType.SelectedIndex = 0
      End If
      ' A forces grid with only one row leaves the forces page hidden and skips setting the
      ' component checkboxes.
      If GRD_ForcesGraphData.Rows = 1 Then
        Me.tab_Specs.TabPages(9).PageVisible = False
      Else
        'forces checkboxes
        CommonControls.SetCheckBox(chk_ForcesComponentsMomentum, Pipe_Mod.ForceFileIncludeMomentum)
        CommonControls.SetCheckBox(chk_ForcesComponentsFriction, Pipe_Mod.ForceFileIncludeFriction)
      End If
      Dim grhDefault As Graph_Cls
      For Each grhDefault In CurrentGraphSets
        ' Any force-data graph set that hides design alerts or steady state turns the checkboxes
        ' on. Nothing here turns the flag back off.
        If grhDefault.GraphType = GraphData_Form.formusageEnum.formusageTransientWHForceData And (grhDefault.ShowDesignAlerts = False Or grhDefault.ShowSteadyState = False) Then
          ComponentData.TransientControl.ShowForceComponentsCheckboxes = True
        End If
      Next
      If ComponentData.TransientControl.ShowForceComponentsCheckboxes = False Then
        pnl_ForceComponentsChk.Visible = False
        lbl_ForcesComponents.Visible = False
      Else
        pnl_ForceComponentsChk.Visible = True
        lbl_ForcesComponents.Visible = True
      End If
      'make sure that if a new workspace is started, that we recalculate the
      'headings. Do this by setting the form DirtySet = True
      wkspGroups.Changed = True

      SizeGridGeneric(GRD_ForcesGraphData, 10, 0, False, False)
      SizeGridGeneric(GRD_GradelinePipes, 10, 0, False, False)
      SizeGridGeneric(GRD_ProfilePipes, 10, 0, False, False)

      'get the listboxes, grids, etc.
      Load_ListBoxes()

      DirtySet = False
      ' This is always true at this point because Changed was set just above.
      If wkspGroups.Changed = True Then
        SetupProfileGrid()
        SetupGradelineGrid(False)
      End If
      LastUsageWasAnimation = AnimationSelected()


      LoadFlag = False
      Me.ResumeLayout() ' activate the form

      lbl_TransientPipeParameterY1.AFTCollapse = True
      lbl_TransientJunctionsParameterY1.AFTCollapse = True
      lbl_ProfileParameter.AFTCollapse = True
      lbl_XTSParameters.AFTCollapse = True

      ' The dictionary is cleared first so Add does not meet keys left from an earlier load. Each
      ' graph usage starts with an empty scenario selection.
      ScenarioIDXsSelected.Clear()
      ScenarioIDXsSelected.Add(GraphData_Form.formusageEnum.formusageGraphProfile, New List(Of Integer))
      ScenarioIDXsSelected.Add(GraphData_Form.formusageEnum.formusageTransientWHForceData, New List(Of Integer))
      ScenarioIDXsSelected.Add(GraphData_Form.formusageEnum.formusageTransientWHJctData, New List(Of Integer))
      ScenarioIDXsSelected.Add(GraphData_Form.formusageEnum.formusageTransientWHPipeData, New List(Of Integer))
      ScenarioIDXsSelected.Add(GraphData_Form.formusageEnum.formusageTransientXTSData, New List(Of Integer))

      ' These captions match the empty scenario selections created just above.
      Me.lbl_ProfileScenario.Text = "Current Only"
      Me.lbl_TransientJunctionsScenario.Text = "Current Only"
      Me.lbl_TransientPipeScenarios.Text = "Current Only"
      Me.lbl_ForcesScenario.Text = "Current Only"
      Me.lbl_XTSScenario.Text = "Current Only"

      ' This is set only after every step above has succeeded. An exception leaves it False, and
      ' since the Catch is empty, the next ReInit call rebuilds everything.
      GraphDataLoaded = True
      ResizeMe()
    Catch ex As Exception

    Finally

      If TopLevel = False Then
        Visible = True
      End If
    End Try
    ' This runs after the Try whenever the Try was not left by Exit Sub, including after a
    ' swallowed exception.
    If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH Then
      'set the visibility of the profile vers transient elements
      Me.lbl_ProfileDesignAlert.Visible = False

      Me.lbl_ProfileSteadyState.Visible = False

      Me.lbl_ProfileMaxMin.Visible = False

      Me.lbl_ProfileParameterY2.Visible = False

      Me.lbl_ProfileParameter.Visible = False


      Me.lbl_ProfileXUnits.Visible = True

      Me.lbl_ProfileAnimate.Visible = True

      Me.pnl_ProfileParameterY1.Visible = False
      Me.pnl_ProfileParameterY2.Visible = False
      Me.cmb_ProfileMaxMin.Visible = False
      Me.chk_ProfileSteadyState.Visible = False
      Me.chk_ProfileDesignAlerts.Visible = False
      Me.cmb_ProfileXUnits.Visible = True
      Me.pnl_ProfileAnimate.Visible = True

    Else
      'set the visibility of the profile vers non-transient elements
      Me.lbl_ProfileDesignAlert.Visible = False

      Me.lbl_ProfileSteadyState.Visible = False

      Me.lbl_ProfileMaxMin.Visible = False

      Me.lbl_ProfileParameterY2.Visible = False


      Me.lbl_ProfileParameter.Visible = False

      Me.lbl_ProfileXUnits.Visible = True
      Me.lbl_ProfileAnimate.Visible = False
      Me.pnl_ProfileParameterY1.Visible = False
      Me.pnl_ProfileParameterY2.Visible = False
      Me.cmb_ProfileMaxMin.Visible = False
      Me.chk_ProfileSteadyState.Visible = False
      Me.chk_ProfileDesignAlerts.Visible = False
      Me.cmb_ProfileXUnits.Visible = True
      Me.pnl_ProfileAnimate.Visible = False
      Me.lbl_ProfileAnimate.Visible = False
      Me.lbl_ProfileAnimationTimeUnits.Visible = False
      Me.cmb_ProfileAnimationTimeUnits.Visible = False
    End If
    ' Page 5 is hidden for both analysis types, after the earlier loop showed it.
    Me.tab_Specs.TabPages.Item(2 + 3).PageVisible = False 'hide the force angle tab
    'load graph parameters from disk if a graph is loaded.
    If OutputData.IsThereOutput And FORMGraph.GraphExists Then
      ' When a graph exists, its stored properties are loaded back into these controls.
      GraphParamsLoad(FORMGraph.GraphGraphset.GetProperties())
    End If
    ValidateMe()
  End Sub
#End Region
  Friend Property LoadingTab As Boolean
#Region "GraphData_Form.LoadDataPointCombo"
  ''' <summary>
  ''' This fills the combo with 14 entries whose value equals the shown number: 10 to 90 in steps of
  ''' 10 (9 entries), then 100, 125, 150, 175 and 200 (5 entries).
  ''' </summary>
  Private Sub LoadDataPointCombo(ByRef Combo1 As AFTComboBox)
    Dim Setting As Integer
    'load this combobox  here as it contains the same values for all the adjuncts that call this sub
    With Combo1
      .BindStart()
      .AFTList.Clear()
      'to 10 to 90 every 10 = 9
      For Setting = 10 To 90 Step 10
        .AFTListAdd(CommonStrings.ToSTR(Setting), Setting)
      Next
      'add 100 to 200 by 25 = 4
      For Setting = 100 To 200 Step 25
        .AFTListAdd(CommonStrings.ToSTR(Setting), Setting)
      Next
      .BindEnd()
    End With
  End Sub
#End Region
#Region "chklst_PvSMultiplePumps.ItemCheck"
  Private Sub chklst_PvSMultiplePumps_ItemCheck(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ItemCheckEventArgs) Handles chklst_PvSMultiplePumps.ItemCheck
  End Sub
#End Region
  Private Sub chklst_PvSMultiplePumps_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles chklst_PvSMultiplePumps.MouseUp
    ' The checklist's ItemCheck event fires before the new check state reaches CheckedItems, so
    ' the refresh runs on MouseUp instead, when the counts below already include the click.
    chklst_PvSMultiplePumps_SelectedIndexChanged(Nothing, Nothing)
  End Sub
#Region "chklst_PvSMultiplePumps SelectedIndexChanged"
  Private Sub chklst_PvSMultiplePumps_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
    ' While suppressPvSMultiplePumpsCheck is True, the curve options are left as they are.
    If suppressPvSMultiplePumpsCheck = True Then Exit Sub

    Select Case CommonControls.GetOptionGD(pnl_PvSFlowRange)
      Case -1
        opt_PvSFlowRangeAutomatic.Checked = True
      Case 0
        CommonControls.ClearOptions(pnl_PvSFlowRange)
        opt_PvSFlowRangeAutomatic.Checked = True
    End Select

    ' Case 1 first requires a pump curve. Without one, the generation method resets and all three
    ' curve options are disabled. Case 2 skips that check.
    Select Case cmb_PvSCurveType.SelectedIndex
      Case 1
        If Not PumpCurveExists() Then
          cmb_PvSGenerationMethod.SelectedIndex = 0
          Call chk_PvSShowIndividualPumpCurvesEnabled(False)
          Call chk_PvSShowCompositePumpCurvesEnabled(False)
          Call chk_PvSShowCompositeEfficiencyCurveEnabled(False)
        Else
          If CheckPumpCurvesIdentical() Then
            Call chk_PvSShowIndividualPumpCurvesEnabled(True)
          Else
            Call chk_PvSShowIndividualPumpCurvesEnabled(False)
            chk_PvSShowIndividualPumpCurves.CheckState = CheckState.Unchecked
          End If

          ' Because enabling ticks the individual-curves box, this result decides the test below.
          ' With three pumps checked and curves present, the box ends up ticked and the composite
          ' option can open. With two pumps checked, the composite option is disabled and cleared.
          If chklst_PvSMultiplePumps.CheckedItems.Count > 1 And PumpCurveExists() Then
            Call chk_PvSShowIndividualPumpCurvesEnabled(True)
          Else
            Call chk_PvSShowIndividualPumpCurvesEnabled(False)
            chk_PvSShowIndividualPumpCurves.CheckState = CheckState.Unchecked
          End If

          If chklst_PvSMultiplePumps.CheckedItems.Count > 2 And chk_PvSShowIndividualPumpCurves.CheckState = CheckState.Checked Then
            If CheckPumpCurvesIdentical() Then
              Call chk_PvSShowCompositePumpCurvesEnabled(True)
            End If
          Else
            Call chk_PvSShowCompositePumpCurvesEnabled(False)
            chk_PvSShowCompositePumpCurves.CheckState = CheckState.Unchecked
          End If

          Call chk_PvSShowCompositeEfficiencyCurveEnabled(EfficiencyCurveExists())

          If chk_PvSShowCompositeEfficiencyCurve.Enabled = False Then
            chk_PvSShowCompositeEfficiencyCurve.CheckState = CheckState.Unchecked
          End If
        End If

      Case 2
        If chklst_PvSMultiplePumps.CheckedItems.Count > 1 And PumpCurveExists() Then
          Call chk_PvSShowIndividualPumpCurvesEnabled(True)
        Else
          Call chk_PvSShowIndividualPumpCurvesEnabled(False)
          chk_PvSShowIndividualPumpCurves.CheckState = CheckState.Unchecked
        End If

        If chklst_PvSMultiplePumps.CheckedItems.Count > 2 And chk_PvSShowIndividualPumpCurves.CheckState = CheckState.Checked Then
          If CheckPumpCurvesIdentical() Then
            Call chk_PvSShowCompositePumpCurvesEnabled(True)
          End If
        Else
          Call chk_PvSShowCompositePumpCurvesEnabled(False)
          chk_PvSShowCompositePumpCurves.CheckState = CheckState.Unchecked
        End If

        Call chk_PvSShowCompositeEfficiencyCurveEnabled(EfficiencyCurveExists())


        If chk_PvSShowCompositeEfficiencyCurve.Enabled = False Then
          chk_PvSShowCompositeEfficiencyCurve.CheckState = CheckState.Unchecked
        End If

        Call chk_PvSShowCompositeEfficiencyCurveEnabled(EfficiencyCurveExists())
        chk_PvSShowCompositeEfficiencyCurve.Enabled = EfficiencyCurveExists()

        If chk_PvSShowCompositeEfficiencyCurve.Enabled = False Then
          chk_PvSShowCompositeEfficiencyCurve.CheckState = CheckState.Unchecked
        End If

    End Select

    DirtySet = True 'vars changed, controls changed, ect... 
    ' The flow-range handler is rerun after the option may have been forced to automatic above.
    opt_PvSFlowRangeAutomatic_CheckedChanged(opt_PvSFlowRangeAutomatic, New EventArgs)
    ValidateMe()

  End Sub
#End Region
#Region "chk_PvSShowIndividualPumpCurvesEnabled"
  ''' <summary>
  ''' Enabling the option also ticks the box, and disabling it clears the box, so every call here
  ''' changes the user's choice as well as whether the option is available.
  ''' </summary>
  Public Sub chk_PvSShowIndividualPumpCurvesEnabled(ByVal enable As Boolean)
    chk_PvSShowIndividualPumpCurves.Enabled = enable
    chk_PvSShowIndividualPumpCurves.Checked = enable
  End Sub
#End Region
#Region "chk_PvSShowCompositePumpCurvesEnabled"
  ''' <summary>
  ''' Unlike the individual-curves helper, this only changes availability and leaves the check state
  ''' for the caller to clear.
  ''' </summary>
  Public Sub chk_PvSShowCompositePumpCurvesEnabled(ByVal enable As Boolean)
    chk_PvSShowCompositePumpCurves.Enabled = enable
  End Sub
#End Region
#Region "chk_PvSShowCompositeEfficiencyCurveEnabled"
  Public Sub chk_PvSShowCompositeEfficiencyCurveEnabled(ByVal enable As Boolean)
    chk_PvSShowCompositeEfficiencyCurve.Enabled = enable
  End Sub
#End Region
  Private Sub LST_ParametersGradeline_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)

    'set the dirty values so that we can update the caption and yaxis title
    DirtyLeftTitle = True
    DirtyLegend = True
    DirtyGraphTitle = True
    DirtyYAxis = True

    DirtySet = True

  End Sub
  Private Sub cmb_ProfileParameters_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
    'This procedure applies to the profile, some multi graphs (since they are not the active tab they are not the current control),
    'and parameters dialog in Utility Adjuncts.

    Dim ParamSel, UnitSel As Integer
    Dim UnitsText As String
    Dim ParamUnitsText As String
    Dim ColChanged As Boolean
    Dim objcomb As AFTComboBox
    Dim objcombYUnits As AFTUnitComboBox
    'set the dirty values so that we can update the caption and yaxis title
    DirtyLeftTitle = True
    DirtyLegend = True
    DirtyGraphTitle = True
    DirtyYAxis = True
    'what combo box am I working with
    If eventSender Is cmb_ProfileParameters Then
      objcomb = cmb_ProfileParameters
      objcombYUnits = cmb_ProfileYUnits
    Else
      objcomb = cmb_ProfileParametersY2
      objcombYUnits = cmb_ProfileY2Units
    End If
    Select Case objcomb.Items.Count
      Case 0
        objcombYUnits.AFTList.Clear()
      Case Else
        ColChanged = False
        'get the currently selected entry. The unit conversion is handled through the
        UnitsText = objcombYUnits.Text

        With objcomb
          ' Leaving here skips DirtySet, so the form is not marked as changed.
          If .SelectedIndex < 0 Then Exit Sub
          ParamSel = objcomb.SelectedItem.Value
          If ParamSel = -1 Then
            objcombYUnits.SelectedIndex = -1
            objcombYUnits.AFTList.Clear()
            Exit Sub
          Else
            'get units associated with this parameter  
            If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH Then
              UnitSel = PipeTransOutputParams(ParamSel).UnitType
            Else
              ' Non-transient profile parameters are mapped to a pipe output type through
              ' PipeProfileParameters before the unit type is read.
              UnitSel = PipeOutputParams(Graphics.PipeProfileParameters(ParamSel).InletPipeOutputType).UnitType
            End If
            ' A negative unit type means there is no unit list. The units combo is emptied and
            ' "None" is passed as the preferred unit.
            If UnitSel >= 0 Then
              ParamUnitsText = ComponentData.ParameterData.PreferredUnits(UnitSel)
            Else
              objcombYUnits.SelectedIndex = -1
              objcombYUnits.AFTList.Clear()
              ParamUnitsText = "None"
            End If
            'load the combo box
            If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH Then
              LoadPipeTransientGraphComboBox(objcombYUnits, ParamSel, ParamUnitsText)
            Else
              LoadPipeComboBox(objcombYUnits, Graphics.PipeProfileParameters(ParamSel).InletPipeOutputType, ParamUnitsText)
            End If
          End If
        End With
        ' check the units combo against this parameter
        Dim ret As Boolean = CommonControls.Change_ComboBox_ListIndex(objcombYUnits, UnitsText, False, False, False)

        DirtySet = True 'vars changed, controls changed, ect...
        ValidateMe()
    End Select
  End Sub
#Region "LST_ParametersSelectedSolutions Click"
  Private Sub LST_ParametersSelectedSolutions_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
    'This procedure applies to the profile, some multi graphs (since they are not the active tab they are not the current control),
    'and parameters dialog in Utility Adjuncts.
    Dim ColChanged As Boolean
    Dim UnitsText As String
    Dim ParamSel As Integer

    'set the dirty values so that we can update the caption and yaxis title
    DirtyLeftTitle = True
    DirtyLegend = True
    DirtyGraphTitle = True
    ' With no checked parameters nothing else runs, including DirtySet.
    If chklst_SolutionsParameters.CheckedItems.Count = 0 Then Exit Sub
    'check the column consistency of the form as a whole
    'when the form is already setup
    ColChanged = False
    ' While a tab is loading, the consistency check and the unit reload are skipped, but the form
    ' is still marked as changed.
    If LoadingTab = False Then
      ChkParamConsistency(ColChanged, chklst_SolutionsParameters)

      'get the currently selected entry. The unit conversion is handled through the
      UnitsText = cmb_SolutionsYUnits.Text

      With chklst_SolutionsParameters
        If .SelectedIndex < 0 Then Exit Sub
        ParamSel = chklst_SolutionsParameters.Items(.SelectedIndex).Value
        'get units associated with this parameter
        Select Case Me.cmb_SolutionsComponentsFilter.SelectedIndex
          Case 0 'pipes
            Dim PipeSel, UnitSel, parameterindex As Integer
            PipeSel = ParamSel
            UnitSel = ComponentData.PipeOutputParams(ParamSel).UnitType
            parameterindex = Output_Mod.GetOutputParameterOrder(ComponentData.objtypesEnum.objtypePipe, PipeSel)
            UnitsText = ComponentData.OutputData.DisplayOrderPipe(parameterindex).OutputDisplayUnits
            LoadPipeComboBox(cmb_SolutionsYUnits, PipeSel, UnitsText)
          Case 1 'junctions
            Dim JctSel, UnitSel, parameterindex As Integer
            JctSel = ParamSel
            UnitSel = ComponentData.JctOutputParams(ParamSel).UnitType
            parameterindex = Output_Mod.GetOutputParameterOrder(ComponentData.objtypesEnum.objtypeJct, JctSel)
            UnitsText = ComponentData.OutputData.DisplayOrderJct(parameterindex).OutputDisplayUnits
            LoadJctComboBox(cmb_SolutionsYUnits, JctSel, UnitsText)
        End Select
        Select Case Me.cmb_SolutionsComponentsFilter.SelectedIndex
          Case 0
            ' The units label follows the first checked parameter, not the highlighted one.
            lbl_SolutionsYUnits.Text = ComponentData.PipeOutputParams(chklst_SolutionsParameters.CheckedItems(0).Value).OutputCtrlName & " Units:"
          Case 1
            lbl_SolutionsYUnits.Text = ComponentData.JctOutputParams(chklst_SolutionsParameters.CheckedItems(0).Value).OutputCtrlName & " Units:"
        End Select
      End With
    End If

    DirtySet = True 'vars changed, controls changed, ect... 
    ValidateMe()
  End Sub
#End Region
#Region "cmb_TransientJunctionsParameter_SelectedIndexChanged"
  Private Sub cmb_TransientJunctionsParameter_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
    Dim ret As Boolean
    'need these to be here as we pass whichever combo was assigned to handles
    Dim objcomb As AFTComboBox
    Dim objcombYUnits As AFTUnitComboBox
    ' The sender must be an AFTComboBox. Any sender other than the Y1 parameter combo is paired
    ' with the Y2 units combo.
    objcomb = eventSender
    If objcomb Is cmb_TransientJunctionsParameter Then
      objcombYUnits = cmb_TransientJunctionsYUnits
    Else
      objcombYUnits = cmb_TransientJunctionsY2Units
    End If
    If EXE_Mode = True Then
      On Error Resume Next
      'make sure to descriminate between command buttons and listbox clicks.
      'Command buttons should always succeed.

    End If
    'set the dirty values so that we can update the caption and yaxis title
    DirtyLeftTitle = True
    DirtyLegend = True
    DirtyGraphTitle = True
    DirtyYAxis = True
    ' An empty selection on a filled list falls back to the first parameter.
    If objcomb.SelectedIndex = -1 And objcomb.Items.Count > 0 Then
      objcomb.SelectedIndex = 0
    End If
    Dim UnitsText As String
    Dim CHG As Boolean
    UnitsText = objcombYUnits.Text
    Dim j, UnitSel As Integer
    'check selected 
    With objcomb
      If .SelectedIndex < 0 Then Exit Sub
      j = CType(objcomb.Items(.SelectedIndex), AFTListItem).Value
      If j = -1 Then Exit Sub
      UnitSel = JctTransGraphOutputParams(j).UnitType
      If UnitSel = pfaXYNoUnits Then
        objcombYUnits.BindStart()
        objcombYUnits.SelectedIndex = -1
        objcombYUnits.AFTList.Clear()
        objcombYUnits.BindEnd()
      Else
        UnitSel = JctTransGraphOutputParams(j).UnitType
        LoadJctTransientComboBox(objcombYUnits, j, UnitSel)
        ret = Change_ComboBox_ListIndex(objcombYUnits, UnitsText, False, False, False)
        DirtySet = True
      End If
    End With

  End Sub
#End Region
  Private Sub cmb_TransientPipeParameters_SelectedIndexChanged(ByVal o As System.Object, ByVal eventArgs As System.EventArgs)
    'The transient version of cmb_Transient_Pipe_Parameter_SelectedIndexChanged
    Dim j, unitsel As Integer
    Dim NoUnits As String
    Dim OldUnitName As String
    Dim CHG As Boolean
    'need these to be here as we pass whichever combo was assigned to handles
    Dim objcomb As AFTComboBox
    Dim objcombYUnits As AFTUnitComboBox
    'set the dirty values so that we can update the caption and yaxis title
    DirtyLeftTitle = True
    DirtyLegend = True
    DirtyGraphTitle = True
    DirtyYAxis = True
    If o Is cmb_TransientPipeParameters Then
      objcomb = cmb_TransientPipeParameters
      objcombYUnits = cmb_TransientPipeYUnits
    Else
      objcomb = cmb_TransientPipeParametersY2
      objcombYUnits = cmb_TransientPipeYUnitsY2
    End If
    ' An empty parameter list clears both the Y1 and Y2 unit lists, whichever combo raised the
    ' event.
    If objcomb.Items.Count = 0 Then
      Me.cmb_TransientPipeYUnits.AFTList.Clear()
      cmb_TransientPipeYUnitsY2.AFTList.Clear()
      Exit Sub
    End If
    'save the units name incase it is applicable to the next selected parameter
    If objcombYUnits.SelectedIndex = -1 Then
      ' The current unit name is kept before the list is reloaded, so it can be re-selected if the
      ' new parameter offers it.
      OldUnitName = ""
    Else
      OldUnitName = objcombYUnits.AFTListSelectedNameText()
    End If

    With objcomb

      'if something is selected then you can get its value, if you can get to the value its obviously selected
      If .SelectedIndex > -1 Then
        'get the index of the variables needed from TransientEleParam
        j = objcomb.SelectedItem.value
        If j = -1 Then
          objcombYUnits.AFTList.Clear()
        Else
          unitsel = PipeTransOutputParams(j).UnitType
          NoUnits = PipeTransOutputParams(j).HeaderNoUnits

          If unitsel = -1 Then objcombYUnits.AFTList.Clear()
          'load the combox with only the defined units for the param
          LoadPipeTransientGraphComboBox(objcombYUnits, j, NoUnits)
          'set the index of the combobox to that of the original selection  
          CHG = CommonControls.Change_ComboBox_ListIndex(objcombYUnits, OldUnitName, False, False, False)
        End If
      End If

      'A control changed, vars changed, ect...
    End With
    ' This is set even when no parameter was selected.
    DirtySet = True
  End Sub
End Class

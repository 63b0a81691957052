Option Compare Text
Option Strict Off
Option Explicit On

Imports C1.Win.C1FlexGrid
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraSpreadsheet.Model
Imports System.ServiceModel
Imports AFT.RegistryHelpers
Imports System.Web
Imports DevExpress.Utils

Partial Friend Class Turbine_Form
	Inherits System.Windows.Forms.Form
	Implements iCommonJunctionForm
	Implements iCommonJunctionTransientform


	Private Sub ArrangeForm()

		CommonControls.SetFormStyles(Me, 0)

		'The turbine elevation data is present on initial condition

		LBL_InitialPressure.Visible = False
		LBL_InitialTemperature.Visible = False

		TXT_InitialTemperature.Visible = False
		CMB_InitialTemperatureUnits.Visible = False

		' The pressure controls shift down 5 to centre them, since the temperature row is hidden.
		TXT_InitialPressure.Top = TXT_InitialPressure.Top + 5
		CMB_InitialPressureUnits.Top = CMB_InitialPressureUnits.Top + 5

		' The pressure frame is made the same height as the display frame.
		FRM_InitialPressure.Height = FRM_Display.Height

		' Frames are stacked 7 apart. Each position uses the one set before it, so this order must
		' be kept.
		FRM_Design.Top = FRM_InitialPressure.Top + FRM_InitialPressure.Height + 7

		FRM_Icon.Top = FRM_Design.Top + FRM_Design.Height + 7

		' Initial conditions sit 10 below the rated conditions frame.
		FRM_InitialConditions.Top = FRM_RatedConditions.Top + FRM_RatedConditions.Height + 10

		'Modify the position of the info help image
		LBL_LayersInfoHelp.Top = FRM_Icon.Bottom + 10

		'We want to display the flag icons in the Events tab
		TAB_Event_FirstEvent.Image = My.Resources.aft16_Flag_Blue
		TAB_Event_SecondEvent.Image = My.Resources.aft16_Flag_Green

		'We want to display the flag icons in the Transient subtab
		TAB_TransientData_FirstTransient.Image = My.Resources.aft16_Flag_Blue
		TAB_TransientData_SecondTransient.Image = My.Resources.aft16_Flag_Green


		'Adjust for Automated Sizing
		If Not IsAutomatedSizingUsedAny() Then
			' With no automated sizing, the tab appears only in full-cost mode, relabelled for
			' cost reporting. In any other mode it is hidden.
			If FORMMDI.costcalcMode = costcalcmodeEnum.costcalcFullCost Then
				TAB_Sizing.Text = "Cost"
				OPT_IncludeCost_DoNotInclude.Text = "Do Not Inclu&de Cost in &Report"
				OPT_IncludeCost_CostReportOnly.Text = "Include Cost in &Report"
				OPT_IncludeCost_All.Visible = False
				' The frame shrinks by 20 to cover the hidden third option.
				FRM_Sizing.Height = FRM_Sizing.Height - 20

				FRM_Sizing.Text = "Cost Report"
			Else
				TAB_Sizing.TabVisible = False
			End If

			' Constraint controls only apply to automated sizing.
			LST_Constraints.Visible = False
			LBL_Constraints.Visible = False
			BTN_SizingSummary.Visible = False
			BTN_Constraints.Visible = False
			BTN_SelectConstraint_All.Visible = False
			BTN_SelectConstraint_None.Visible = False
			BTN_SelectConstraint_Invert.Visible = False

			LBL_CostDBDesc.Top = LBL_CostDBDesc.Top + 8
			LST_CostsInfo.Top = LST_CostsInfo.Top + 8
			LST_CostsInfo.Height = 212

			' Placed 6 below the list, so this must follow the list's move and resize.
			BTN_SetJctCost.Top = LST_CostsInfo.Top + LST_CostsInfo.Height + 6
		End If
		' Sets a single tab stop at 50 in the cost list.
		CommonControls.SetTabStopsInAFTListBox(LST_CostsInfo, New Integer() {50})
		TAB_Specs.SelectedIndex = 0
	End Sub

	Private Sub Load_Units()

		' Errors are ignored only in EXE_Mode. Otherwise they propagate to the caller.
		If EXE_Mode Then
			On Error Resume Next
		End If


		'Load units
		Units_Mod.Load_Length_Units(CMB_RatedHeadUnits)
		Units_Mod.Load_VolumetricFlowRate_Units(CMB_RatedFlowUnits)
		Units_Mod.Load_Torque_Units(CMB_RatedTorqueUnits)
		Units_Mod.Load_Inertia_Units(CMB_InertiaUnits)


	End Sub

	Private Sub Load_TurbineData()

		If EXE_Mode Then
			On Error Resume Next
		End If

		Dim i, j, ctEvent As Integer

		' Old content is cleared so rows from an earlier load do not linger when this table is
		' shorter.
		GRD_TransientData_FirstTransient.Clear(ClearFlags.Content)
		GRD_TransientData_SecondTransient.Clear(ClearFlags.Content)

		'Name the junction.
		'Jct Dialog Name changes for Multiple Layers
		SetupJctName(Me)

		'Set the custom data to model/manufacturer
		OriginalCustomData = ""
		' OriginalCustomData holds the type data as loaded, and stays empty for turbines without a
		' custom name.
		If Not EmptyString(FormJctObj.CustomName) Then
			CustomTurbineSetup()
			OriginalCustomData = FormJctObj.JTurbine.BuildJctTypeData(True)
		End If

		With FormJctObj.JTurbine

			'Fill in the parameters
			'Skip geometry values and instead load list of connected pipes
			FormJctObj.SetConnectedPipes(True, False)

			With FormJctObj.JTurbine
				' Index 0 has no connected pipes. SetGlblEdt has already set those labels to
				' "None".
				If CurrentJctIndex > 0 Then
					SetConnectedPipeLabels()
				End If

				' The value is written only when the stored unit was found in the combo. Otherwise
				' the text box keeps its previous text.
				If CommonControls.Change_ComboBox_ListIndex(CMB_RatedHeadUnits, .RatedHeadUnits, False, False, False) Then
					TXT_RatedHead.Text = ToSTR(.RatedHead)
				End If

				If CommonControls.Change_ComboBox_ListIndex(CMB_RatedFlowUnits, .RatedFlowUnits, False, False, False) Then
					TXT_RatedFlow.Text = ToSTR(.RatedFlow)
				End If

				If CommonControls.Change_ComboBox_ListIndex(CMB_RatedTorqueUnits, .RatedTorqueUnits, False, False, False) Then
					TXT_RatedTorque.Text = ToSTR(.RatedTorque)
				End If

				' Negative values are not written, so the text box is left as it was.
				If .RatedSpeed >= 0.0# Then
					TXT_RatedSpeed.Text = ToSTR(.RatedSpeed)
				End If

				If .InitialSpeed >= 0.0# Then
					TXT_InitialSpeed.Text = ToSTR(.InitialSpeed)
				End If

				If .InitialGateOpenPercent >= 0.0# Then
					TXT_InitialGateOpenPct.Text = ToSTR(.InitialGateOpenPercent)
				End If

				If CommonControls.Change_ComboBox_ListIndex(CMB_InertiaUnits, .InertiaUnits, False, False, False) Then
					TXT_Inertia.Text = ToSTR(.Inertia)
				End If

				TXT_NumAngleIncr.Text = ToSTR(.NumFourQuadAngleRows)
				TXT_NumFourQuadGateColumns.Text = ToSTR(.NumFourQuadGateColumns)

				' The grid headers are set before any curve cell is written.
				LoadGridHeaders_FourQuadData()

				'Fill Head/Flow curve data points.
				With .WH
					' Row i is the data point and column j is the Y group, both 1-based.
					For j = 1 To .NumYGroups
						For i = 1 To .NumDataPoints
							GRD_FH_FourQuadData.TextMatrix(i, j) = ToSTR(.YValue(i, j))
						Next
					Next
				End With

				'Fill Efficiency/Flow data points.
				With .WB
					For j = 1 To .NumYGroups
						For i = 1 To .NumDataPoints
							GRD_FB_FourQuadData.TextMatrix(i, j) = ToSTR(.YValue(i, j))
						Next
					Next
				End With
				'The Cost tab's options of OptimizeFlag 0, 2 and 3
				Select Case .OptimizeFlag
					Case 0 : OPT_IncludeCost_DoNotInclude.Checked = True
					Case 2 : OPT_IncludeCost_CostReportOnly.Checked = True
					Case 3 : OPT_IncludeCost_All.Checked = True
				End Select
			End With 'FormJctObj.JTurbine
		End With

		LoadTransientData()
		LoadTransientGridHeaders()

		'Load list of design alerts.
		'NOTE: The component stores the design alerts using a negative number to designate that they are suppressed, the form uses a positive number.
		With FormJctObj
			NumSaveDAIDs = .NumDesignAlerts
			' ReDim gives NumSaveDAIDs + 1 slots. Index 0 is unused, and the IDs are copied with
			' their stored signs.
			ReDim SaveDAIDs(NumSaveDAIDs)
			For i = 1 To .NumDesignAlerts
				SaveDAIDs(i) = .DesignAlertSetID(i)
			Next

			'Fill the checklist box with only the built-in design alerts
			ComponentData.DesignAlertMgr.FillDesignAlertCheckedList(LST_DesignAlerts, 1, False)

			'Now, check all of the user defined design alerts
			For i = 1 To .NumDesignAlerts
				If .DesignAlertVersion(i) >= 2 Then
					' A result of -1 means the alert is not in the list, and it stays unchecked.
					ctEvent = CommonControls.Find_ListBox_ItemData_ListIndex(LST_DesignAlerts, .DesignAlertSetID(i))
					If ctEvent >= 0 Then
						LST_DesignAlerts.SetItemChecked(ctEvent, True)
					End If
				End If
			Next i
		End With

		LoadCommonJctData(Me)
		RawDataFileName = FormJctObj.RawDataFileName

		'Checks for transient events and colors the tab
		CheckTransientOnTab()

		'Checks for optional data and colors the tab
		CheckOptionalDataOnTab()

		'Check for unchecked design alerts
		CheckDesignAlertsOnTab()

	End Sub

	'Fill Transient Data
	Private Sub LoadTransientData()
		Dim i As Integer

		With FormJctObj.JTurbine
			'Fill in the data

			'Add Setup for Multiple transients
			For tran As Integer = 0 To 1
				Dim RawDataSet = .TransientData(tran)
				Select Case tran
					Case 0
						' The grid is sized to the stored point count before filling. Rows are
						' 1-based, with time in column 1 and gate opening in column 2.
						CommonControls.ResetMaxGridRowsOnDataLoad(GRD_TransientData_FirstTransient, RawDataSet.NumDataPoints, 1, True)
						For i = 1 To RawDataSet.NumDataPoints
							'Fill x data for first transient
							If ComponentData.ParameterData.PreferredUnits(24) = RawDataSet.XUnits Then
								GRD_TransientData_FirstTransient.TextMatrix(i, 1) = ToSTR(RawDataSet.XValue(i))
							Else
								' Times stored in a unit other than the preferred one are
								' converted for display. For example, a stored 2.5 with a
								' conversion factor of 2 shows as 5.
								GRD_TransientData_FirstTransient.TextMatrix(i, 1) = FormatStandard(RawDataSet.XValue(i) * Units_Mod.GetConversionFactor(24, RawDataSet.XUnits, ComponentData.ParameterData.PreferredUnits(24)), True)
							End If
							'Fill y data for first transient
							If RawDataSet.YValue(i, 1) > GetSpecialOutputFlags(0, True) Then 'Transient gate data is always stored in fractional gate open
								GRD_TransientData_FirstTransient.TextMatrix(i, 2) = ToSTR(RawDataSet.YValue(i, 1))
							Else
								GRD_TransientData_FirstTransient.TextMatrix(i, 2) = ""
							End If
						Next i
					Case 1
						CommonControls.ResetMaxGridRowsOnDataLoad(GRD_TransientData_SecondTransient, RawDataSet.NumDataPoints, 1, True)
						For i = 1 To RawDataSet.NumDataPoints
							'Fill x data for Second transient
							If ComponentData.ParameterData.PreferredUnits(24) = RawDataSet.XUnits Then
								GRD_TransientData_SecondTransient.TextMatrix(i, 1) = ToSTR(RawDataSet.XValue(i))
							Else
								GRD_TransientData_SecondTransient.TextMatrix(i, 1) = FormatStandard(RawDataSet.XValue(i) * Units_Mod.GetConversionFactor(24, RawDataSet.XUnits, ComponentData.ParameterData.PreferredUnits(24)), True)
							End If
							'Fill y data for second transient
							If RawDataSet.YValue(i, 1) > GetSpecialOutputFlags(0, True) Then 'Transient gate data is always stored in fractional gate open
								GRD_TransientData_SecondTransient.TextMatrix(i, 2) = ToSTR(RawDataSet.YValue(i, 1))
							Else
								GRD_TransientData_SecondTransient.TextMatrix(i, 2) = ""
							End If
						Next i
				End Select

				Select Case tran
					Case 0
						CommonControls.SetCheckBox(CHK_RepeatTransient_FirstTransient, .RepeatTransient(tran))
					Case 1
						CommonControls.SetCheckBox(CHK_RepeatTransient_SecondTransient, .RepeatTransient(tran))
				End Select
			Next

			'Check the command button radio
			CommonControls.ClearOptions(FRM_TransientData)
			CommonControls.ClearOptions(FRM_ApplyTransient)
			CommonControls.ClearOptions(FRM_Event)
			Select Case .TransientSpecialCondition
				Case 0
					OPT_ApplyTransient_None.Checked = True
				Case 1
					OPT_ApplyTransient_Ignore.Checked = True
			End Select

			' Any value outside 0 to 3 leaves every start option unchecked, because the option
			' frames were cleared just above.
			Select Case .AbsoluteTime
				Case 0 'Start at time 0 and go to last data point
					OPT_StartTransient_Time.Checked = True
				Case 1 'Single shot transient, start with event
					OPT_StartTransient_Single.Checked = True
				Case 2 'Dual Mode Cyclic transient, start at time 0
					OPT_StartTransient_DualCyclic.Checked = True
				Case 3 'Dual Mode Sequential transient, start with event
					OPT_StartTransient_DualSequential.Checked = True
			End Select

			For tran As Integer = 0 To 1
				Select Case tran
					Case 0
						' Time-based mode (0) uses no event at all. Exit For also skips the second
						' event, so neither event combo is loaded in that mode.
						If .AbsoluteTime < 1 Then Exit For
						'Load the events into the combo. 
						LoadEventsinCombo(CMB_EventParameter_FirstEvent)

						'1st Transient Fill in the event data.
						If .EventParameter(tran) >= 0 Then
							i = CMB_EventParameter_FirstEvent.AFTListGetIndex(.EventParameter(tran))
							If i >= 0 Then
								CMB_EventParameter_FirstEvent.SelectedIndex = i
							End If
							' For a multi-condition event (the list is sorted, so not always its
							' first entry), the stored operator is passed as the current ID to the
							' multi-condition control kept in the tab frame's Tag.
							If .EventParameter(tran) = eventEnum.eventMultiCondition Then
								CType(FRM_EventTab_FirstEvent.Tag, TransEventMultiCondition_UC).EventMultiConditionCurrentID = "M" & Format(.EventOperator(tran), "000")
							End If
							i = CMB_EventOperator_FirstEvent.AFTListGetIndex(.EventOperator(tran))
							Dim eventparamID As Integer = .EventParameter(tran)
							' For parameters other than 8, 9 and 10, an operator of 2, or one
							' missing from the operator list, leaves the operator blank and marks
							' the event value as undefined.
							If eventparamID <> 8 And eventparamID <> 10 And eventparamID <> 9 And (.EventOperator(tran) = 2 Or i = -1) Then
								CMB_EventOperator_FirstEvent.ResetText()
								CMB_EventOperator_FirstEvent.SelectedIndex = -1
								ShowControlUndefinedIcon(TXT_EventValue_FirstEvent, ArrowDirection.Right, Nothing, "")
							Else
								If i >= 0 Then
									CMB_EventOperator_FirstEvent.SelectedIndex = i
								End If
							End If

							If CommonControls.Change_ComboBox_ListIndex(CMB_EventValueUnits_FirstEvent, .EventValueUnits(tran), False, False, False) Then
								TXT_EventValue_FirstEvent.Text = ToSTR(.EventValue(tran))
							End If
							i = CMB_EventFirstLocation_FirstEvent.AFTListGetIndex(.EventFirstLocation(tran)) 'This should be done before filling the keys
							If i >= 0 Then
								CMB_EventFirstLocation_FirstEvent.SelectedIndex = i
							End If

							i = CMB_EventFirstObject_FirstEvent.AFTListGetIndex(.EventFirstObject(tran))
							If i >= 0 Then
								CMB_EventFirstObject_FirstEvent.SelectedIndex = i
							End If

							i = CMB_EventSecondLocation_FirstEvent.AFTListGetIndex(.EventSecondLocation(tran))
							If i >= 0 Then
								CMB_EventSecondLocation_FirstEvent.SelectedIndex = i
							End If

							i = CMB_EventSecondObject_FirstEvent.AFTListGetIndex(.EventSecondObject(tran))
							If i >= 0 Then
								CMB_EventSecondObject_FirstEvent.SelectedIndex = i
							End If
						End If
					Case 1
						' Only the dual modes (2 and 3) have a second triggering event;
						' single-shot mode loads the first event alone.
						If .AbsoluteTime < 2 Then Exit For
						LoadEventsinCombo(CMB_EventParameter_SecondEvent)

						'2nd Transient Fill in the event data.
						If .EventParameter(tran) >= 0 Then
							i = CMB_EventParameter_SecondEvent.AFTListGetIndex(.EventParameter(tran))
							If i >= 0 Then
								CMB_EventParameter_SecondEvent.SelectedIndex = i
							End If
							If .EventParameter(tran) = eventEnum.eventMultiCondition Then
								CType(FRM_EventTab_SecondEvent.Tag, TransEventMultiCondition_UC).EventMultiConditionCurrentID = "M" & Format(.EventOperator(tran), "000")
							End If
							i = CMB_EventOperator_SecondEvent.AFTListGetIndex(.EventOperator(tran))
							Dim eventparamID As Integer = .EventParameter(tran)
							If eventparamID <> 8 And eventparamID <> 10 And eventparamID <> 9 And (.EventOperator(tran) = 2 Or i = -1) Then
								CMB_EventOperator_SecondEvent.ResetText()
								CMB_EventOperator_SecondEvent.SelectedIndex = -1
								ShowControlUndefinedIcon(TXT_EventValue_SecondEvent, ArrowDirection.Right, Nothing, "")
							Else
								If i >= 0 Then
									CMB_EventOperator_SecondEvent.SelectedIndex = i
								End If
							End If

							If CommonControls.Change_ComboBox_ListIndex(CMB_EventValueUnits_SecondEvent, .EventValueUnits(tran), False, False, False) Then
								TXT_EventValue_SecondEvent.Text = ToSTR(.EventValue(tran))
							End If
							i = CMB_EventFirstLocation_SecondEvent.AFTListGetIndex(.EventFirstLocation(tran)) 'This should be done before filling the keys
							If i >= 0 Then
								CMB_EventFirstLocation_SecondEvent.SelectedIndex = i
							End If

							i = CMB_EventFirstObject_SecondEvent.AFTListGetIndex(.EventFirstObject(tran))
							If i >= 0 Then
								CMB_EventFirstObject_SecondEvent.SelectedIndex = i
							End If

							i = CMB_EventSecondLocation_SecondEvent.AFTListGetIndex(.EventSecondLocation(tran))
							If i >= 0 Then
								CMB_EventSecondLocation_SecondEvent.SelectedIndex = i
							End If

							i = CMB_EventSecondObject_SecondEvent.AFTListGetIndex(.EventSecondObject(tran))
							If i >= 0 Then
								CMB_EventSecondObject_SecondEvent.SelectedIndex = i
							End If
						End If
				End Select
			Next tran
		End With
	End Sub

	Private Sub UpdateStatusList()

		If EXE_Mode Then
			On Error Resume Next
		End If

		' The status list is built after this transfer, so it reflects what the transfer leaves in
		' FormJctObj.
		Transfer_Turbine_Data(False)
		FormJctObj.ShowSpecWindowStatus(LST_Undefined)
	End Sub

	Private Sub New_JctLoad()
		Dim ctJct As Integer
		Dim repaciN As Integer

		'Procedure added so that turbine element data may be loaded, or initialized.

		If EXE_Mode Then
			On Error Resume Next
		End If

		BTN_Cancel.Enabled = True

		' While LoadFlag is set, ToggleHighlightTwice does nothing, so control events fired during
		' loading do not toggle highlighting.
		LoadFlag = True

		' Index 0 is the global-edit or new-junction case, and JctObj(0) is its source data.
		If CurrentJctIndex = 0 Then 'initialize
			SetGlblEdt()

			If FormUsage = specwinUsageEnum.specwinUsageCustomJctReview Then
				FormJctObj.CopyMeFrom(JctObj(0), 1)
			Else
				With FormJctObj
					.IconIndex = JctObj(0).IconIndex
					.IconRotation = JctObj(0).IconRotation
				End With
			End If

			'If element data is changed and then the JUMP dialog results in scenario change,
			'then the Cancel button return stores the new data and displays the data form 
			'for the original scenario.  
			'This prevents this from happening by automatically storing a copy of the
			'global junction data.
			If (FormUsage = specwinUsageEnum.specwinUsageGlobalEdit) Then
				FormJctObj.CopyMeFrom(JctObj(0), 1)
			End If

		Else 'load

			repaciN = JctObj(CurrentJctIndex).SetConnectedPipes(True, False)

			FormJctObj.CopyMeFrom(JctObj(CurrentJctIndex), 1)
			TXT_JctNumber.Text = ToSTR(FormJctObj.Number)

			'Set the junction index for local custom data
			FormJctObj.JctIndex = CurrentJctIndex

			'Restore the parentjctindex for local custom data
			FormJctObj.SpecificJunctionType.ParentJctIndex = -CurrentJctIndex

		End If

		'Load units into combos.
		Load_Units()

		'Fill the Sameas combo 
		LoadJctsIntoCombo(CMB_SameAs, 29, False, (FormJctObj.Number), False, False, True, False)

		' For index 0 this looks up the parent of JctObj(0)'s number.
		ctJct = ComponentData.ScenarioMgr.FindParentArrayIndex(1, (JctObj(CurrentJctIndex).Number))

		If ctJct > 0 Then
			' The parent entry goes at the top of the list, with the parent index as its item
			' data. Clearing the selection keeps it from appearing chosen.
			CMB_SameAs.AFTListInsert(0, "Parent Junction Data", ctJct)
			CMB_SameAs.SelectedIndex = -1
		End If

		Load_TurbineData()

		'Set up read only view for data review windows.
		If FormUsage = specwinUsageEnum.specwinUsageDataReview Or FormUsage = specwinUsageEnum.specwinUsageCustomJctReview Then
			SetupReadOnly()
		Else
			'Set to read only if this is a master scenario.
			If ComponentData.ScenarioMgr.ActiveScenario.ReadOnlyScenarioFlag > 0 Then
				SetupReadOnly()
			Else
				'Remove jump button if not allowed.
				If FormUsage = specwinUsageEnum.specwinUsageNormalNoJump Then
					BTN_Jump.Enabled = False
				End If
			End If
		End If


		HighlightOn = CheckHighlight()
		TurbineForm_KeyDown(Me, New System.Windows.Forms.KeyEventArgs(System.Windows.Forms.Keys.F2))

		' This is cleared only after the F2 call, so that call happens while loading is still
		' flagged.
		LoadFlag = False

		'To make elevation same as upstream element if not assigned
		If String.IsNullOrEmpty(TXT_Elevation.Text) Then
			' This runs after loading ends and only fills an empty elevation.
			SetLastElevationData(CMB_ElevationUnits, TXT_Elevation)
		End If

		Cursor.Current = Cursors.[Default]
	End Sub

	Private Sub SetConnectedPipeLabels()
		If EXE_Mode Then
			On Error Resume Next
		End If
		SetPipeLabels(Me, True)


		' The downstream labels are re-enabled after SetPipeLabels.
		LBL_ConnectedPipe_Downstream.Enabled = True
		LBL_DownstreamPipe.Enabled = True

	End Sub

	Private Sub SetGlblEdt()

		TXT_JctNumber.Text = ""
		TXT_JctNumber.Enabled = False
		LBL_JctNumber.Enabled = False
		BTN_Jump.Enabled = False

		LBL_UpstreamPipe.Enabled = False
		LBL_DownstreamPipe.Enabled = False
		LBL_ConnectedPipe_Upstream.Text = "None"
		LBL_ConnectedPipe_Upstream.Enabled = False
		LBL_ConnectedPipe_Downstream.Text = "None"
		LBL_ConnectedPipe_Downstream.Enabled = False
	End Sub


	'Jump for highlighting
	Private Sub ToggleHighlightTwice()

		' Skipped during loading. Otherwise the F2 handler runs twice in a row.
		If LoadFlag = True Then
			Exit Sub
		End If

		TurbineForm_KeyDown(Me, New System.Windows.Forms.KeyEventArgs(System.Windows.Forms.Keys.F2))
		TurbineForm_KeyDown(Me, New System.Windows.Forms.KeyEventArgs(System.Windows.Forms.Keys.F2))
	End Sub
End Class

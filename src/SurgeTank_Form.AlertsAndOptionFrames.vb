Option Compare Text

Imports CodeBase.Graphics

Partial Friend Class SurgeTank_Form
	Inherits System.Windows.Forms.Form
	Implements iCommonJunctionForm, iCommonJunctionTransientform

	'Common Variables Used for Entire Junction Form

	Private Sub TAB_Event_SecondEvent_Click(sender As Object, e As EventArgs) Handles TAB_Event_SecondEvent.Click
		' Only the selected event's panel accepts input.
		FRM_EventTab_FirstEvent.Enabled = False
		FRM_EventTab_SecondEvent.Enabled = True
	End Sub

	Private Sub TAB_Event_Click(sender As Object, e As EventArgs) Handles TAB_Event.Click
		' Keeps the event tabs and transient data tabs paired, first with first and second with
		' second. Any other selection falls back to the first pair.
		If TAB_Event_FirstEvent.IsSelected Then
			TAB_TransientData.SelectedTab = TAB_TransientData_FirstTransient
		ElseIf TAB_Event_SecondEvent.IsSelected Then
			TAB_TransientData.SelectedTab = TAB_TransientData_SecondTransient
		Else
			TAB_TransientData.SelectedTab = TAB_TransientData_FirstTransient
		End If
	End Sub

	Private Sub TAB_TransientData_Click(sender As Object, e As EventArgs) Handles TAB_TransientData.Click
		' Mirror of TAB_Event_Click, so either tab strip drives the other.
		If TAB_TransientData_FirstTransient.IsSelected Then
			TAB_Event.SelectedTab = TAB_Event_FirstEvent
		ElseIf TAB_TransientData_SecondTransient.IsSelected Then
			TAB_Event.SelectedTab = TAB_Event_SecondEvent
		Else
			TAB_Event.SelectedTab = TAB_Event_FirstEvent
		End If
	End Sub

	Private Sub BTN_DAAll_Click(sender As Object, e As EventArgs) Handles BTN_DAAll.Click
		' Mode -1 checks every alert, 0 clears all and 1 inverts. The tab indicator is refreshed
		' afterwards.
		ListSelect(-1, LST_DesignAlerts, True)
		CheckDesignAlertsOnTab()
	End Sub

	Private Sub BTN_DANone_Click(sender As Object, e As EventArgs) Handles BTN_DANone.Click
		ListSelect(0, LST_DesignAlerts, True)
		CheckDesignAlertsOnTab()
	End Sub

	Private Sub BTN_DAInvert_Click(sender As Object, e As EventArgs) Handles BTN_DAInvert.Click
		ListSelect(1, LST_DesignAlerts, True)
		CheckDesignAlertsOnTab()
	End Sub

	Private Sub BTN_DAManager_Click(sender As Object, e As EventArgs) Handles BTN_DAManager.Click
		'Launch design alert manager
		Dim Mgr_Form As New DesignAlertMgr_Form
		Mgr_Form.HideObjectList = True
		Mgr_Form.ShowDialog(Me)

		'Fill junction alerts checklist with user defined design alerts from all components
		ComponentData.DesignAlertMgr.FillDesignAlertCheckedList(LST_DesignAlerts, 1, False)

		'If object has been previously defined, check the associated design alerts
		Dim AlertIndex As Integer
		' An index of 0 means the junction has not been defined yet, so there are no stored alerts
		' to restore. Stored alert IDs that are no longer in the refilled list give a negative
		' index and are skipped.
		If CurrentJctIndex > 0 Then
			For AlertCount = 1 To JctObj(CurrentJctIndex).NumDesignAlerts
				AlertIndex = Find_ListBox_ItemData_ListIndex(LST_DesignAlerts, JctObj(CurrentJctIndex).DesignAlertSetID(AlertCount))
				If AlertIndex >= 0 Then LST_DesignAlerts.SetItemChecked(AlertIndex, True)
			Next
		End If

		'Check design alerts on tab
		CheckDesignAlertsOnTab()
	End Sub

	Private Sub LST_DesignAlerts_ItemCheck(sender As Object, e As ItemCheckEventArgs) Handles LST_DesignAlerts.ItemCheck
		'Ignore itemcheck if there is no valid item index
		If e.Index < 0 Then Exit Sub

		'Get set ID from list
		Dim SetID As Integer = CType(LST_DesignAlerts.Items(e.Index), AFTListItem).Value

		'First check if item is being checked or unchecked, then take appropriate action
		Dim CheckState As Boolean = CBool(e.NewValue)
		Dim DAIndex As Integer = ComponentData.DesignAlertMgr.GetDAIndexFromSetID(SetID)
		' Set IDs that do not resolve to a positive design alert index are ignored and leave the
		' junction unchanged.
		If DAIndex > 0 Then JctObj(CurrentJctIndex).UpdateDesignAlertUsage(DAIndex, CheckState)
		CheckDesignAlertsOnTab()
	End Sub

	Private Sub LST_DesignAlerts_SelectedIndexChanged(sender As Object, e As EventArgs) Handles LST_DesignAlerts.SelectedIndexChanged
		'Just display design alert description
		CheckDesignAlertsOnTab()
	End Sub

	Private Sub CHK_SpecifyPipeElevChange_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_SpecifyPipeElevChange.CheckedChanged
		If CHK_SpecifyPipeElevChange.CheckState = CheckState.Checked Then
			TXT_ElevChange.Visible = True
			CMB_ElevChangeUnits.Visible = True
			LBL_ElevChange.Visible = True
		Else
			' When the elevation change is not specified, the hidden fields mirror the length and
			' its units, so the connector pipe is taken as vertical.
			TXT_ElevChange.Text = TXT_Length.Text
			CMB_ElevChangeUnits.SelectedIndex = CMB_LengthUnits.SelectedIndex
			TXT_ElevChange.Visible = False
			CMB_ElevChangeUnits.Visible = False
			LBL_ElevChange.Visible = False
		End If

		'Toggle highlight twice if highlight was on, so it now displays over new text boxes
		If HighlightOn Then ToggleHighlightTwice()

	End Sub

	Private Sub OPT_LiquidHeightUnknown_CheckedChanged(sender As Object, e As EventArgs) Handles OPT_LiquidHeightUnknown.CheckedChanged
		UpdateInitialLiquidHeight()
	End Sub

	Private Sub OPT_LiquidHeightKnown_Zero_CheckedChanged(sender As Object, e As EventArgs) Handles OPT_LiquidHeightKnown_ZeroFlow.CheckedChanged
		UpdateInitialLiquidHeight()
	End Sub

	Private Sub OPT_LiquidHeightKnown_PossibleFlow_CheckedChanged(sender As Object, e As EventArgs) Handles OPT_LiquidHeightKnown_PossibleFlow.CheckedChanged
		UpdateInitialLiquidHeight()
	End Sub

	Private Sub FRM_DippingTube_MouseEnter(sender As Object, e As EventArgs) Handles FRM_DippingTube.MouseEnter, TXT_Polytropic.MouseEnter, LBL_Polytropic.MouseEnter
		' The dipping tube highlight applies only while that option is checked. The picture is
		' chosen by tank area type, and if neither area option is checked nothing is shown.
		If Not FRM_DippingTube.AFTChecked Then Exit Sub
		If OPT_TankArea_Constant.Checked = True Then
			IMG_ConstantAreaDippingTube_Highlight.Visible = True
		ElseIf OPT_TankArea_Variable.Checked = True Then
			IMG_VariableAreaDippingTube_Highlight.Visible = True
		End If
	End Sub

	''' <summary>
	''' Only the frame's own MouseLeave clears both highlights, whichever one was shown.
	''' </summary>
	Private Sub FRM_DippingTube_MouseLeave(sender As Object, e As EventArgs) Handles FRM_DippingTube.MouseLeave
		IMG_ConstantAreaDippingTube_Highlight.Visible = False
		IMG_VariableAreaDippingTube_Highlight.Visible = False
	End Sub

	Private Sub FRM_FlowRestrictor_MouseEnter(sender As Object, e As EventArgs) Handles FRM_FlowRestrictor.MouseEnter, TXT_Cd_Out.MouseEnter, TXT_Cd_In.MouseEnter, TXT_FlowArea.MouseEnter,
																							CMB_FlowAreaUnits.MouseEnter, LBL_Cd_Out.MouseEnter, LBL_Cd_In.MouseEnter, LBL_FlowArea.MouseEnter
		' The orifice highlight appears only while the flow restrictor is enabled. Leaving the
		' frame always restores the plain image.
		If FRM_FlowRestrictor.AFTCheckBox.Checked Then IMG_Orifice.Image = My.Resources.SurgeTank_Orifice_Highlight
	End Sub

	Private Sub FRM_FlowRestrictor_MouseLeave(sender As Object, e As EventArgs) Handles FRM_FlowRestrictor.MouseLeave
		IMG_Orifice.Image = My.Resources.SurgeTank_Orifice
	End Sub

	Private Sub FRM_CheckValve_MouseEnter(sender As Object, e As EventArgs) Handles FRM_CheckValve.MouseEnter, FRM_InitialCheckValveState.MouseEnter, FRM_CheckValveLoss.MouseEnter, FRM_DeltaPressureType.MouseEnter
		' The check valve highlight appears only while the valve is enabled.
		If FRM_CheckValve.AFTChecked Then IMG_CheckValve.Image = My.Resources.SurgeTank_CheckValve_Highlight_New
	End Sub

	Private Sub FRM_CheckValve_MouseLeave(sender As Object, e As EventArgs) Handles FRM_CheckValve.MouseLeave
		IMG_CheckValve.Image = My.Resources.SurgeTank_CheckValve_New
	End Sub

	Private Sub FRM_ShortPipe_MouseEnter(sender As Object, e As EventArgs) Handles FRM_ShortPipe.MouseEnter, TXT_FrictionFactor.MouseEnter, CMB_LengthUnits.MouseEnter, TXT_Length.MouseEnter, TXT_PipeDiameter.MouseEnter, CMB_PipeDiameterUnits.MouseEnter, CMB_ElevChangeUnits.MouseEnter, TXT_ElevChange.MouseEnter,
																							LBL_FrictionFactor.MouseEnter, LBL_Length.MouseEnter, LBL_PipeDiameter.MouseEnter, LBL_ElevChange.MouseEnter, CHK_SpecifyPipeElevChange.MouseEnter
		If FRM_ShortPipe.AFTChecked Then IMG_DetailView.Image = My.Resources.SurgeTank_DetailView_WithConnectorPipe_Highlight
	End Sub

	Private Sub FRM_ShortPipe_MouseLeave(sender As Object, e As EventArgs) Handles FRM_ShortPipe.MouseLeave
		' MouseLeave also fires when the pointer moves onto a child control inside the group box.
		' The highlight is cleared only when the pointer is really outside the frame. Bounds are
		' in the parent's coordinates, so this test holds only while FRM_ShortPipe sits directly
		' on _FRM_TabFolder_0.
		Dim PT As System.Drawing.Point = _FRM_TabFolder_0.PointToClient(System.Windows.Forms.Cursor.Position)
		If Not FRM_ShortPipe.Bounds.Contains(PT) Then
			IMG_DetailView.Image = My.Resources.SurgeTank_DetailView_WithConnectorPipe
			UpdateTankImage()
		End If
	End Sub

	Private Sub OPT_LiquidHeightUnknown_MouseHover(sender As Object, e As EventArgs) Handles OPT_LiquidHeightUnknown.MouseHover
		' Each liquid height option shows its own diagram only while the pointer rests on it.
		IMG_InitialLiquidHeight_Diagram_Unknown.Visible = True
	End Sub

	Private Sub OPT_LiquidHeightUnknown_MouseLeave(sender As Object, e As EventArgs) Handles OPT_LiquidHeightUnknown.MouseLeave
		IMG_InitialLiquidHeight_Diagram_Unknown.Visible = False
	End Sub

	Private Sub OPT_LiquidHeightKnown_Zero_MouseHover(sender As Object, e As EventArgs) Handles OPT_LiquidHeightKnown_ZeroFlow.MouseHover
		IMG_InitialLiquidHeight_Diagram_KnownZero.Visible = True
	End Sub

	Private Sub OPT_LiquidHeightKnown_Zero_MouseLeave(sender As Object, e As EventArgs) Handles OPT_LiquidHeightKnown_ZeroFlow.MouseLeave
		IMG_InitialLiquidHeight_Diagram_KnownZero.Visible = False
	End Sub

	Private Sub OPT_LiquidHeightKnown_PossibleFlow_MouseHover(sender As Object, e As EventArgs) Handles OPT_LiquidHeightKnown_PossibleFlow.MouseHover
		IMG_InitialLiquidHeight_Diagram_KnownPossible.Visible = True
	End Sub

	Private Sub OPT_LiquidHeightKnown_PossibleFlow_MouseLeave(sender As Object, e As EventArgs) Handles OPT_LiquidHeightKnown_PossibleFlow.MouseLeave
		IMG_InitialLiquidHeight_Diagram_KnownPossible.Visible = False
	End Sub

	Private Sub BTN_VariableTankDetails_Click(sender As Object, e As EventArgs) Handles BTN_VariableTankDetails.Click
		' Select then Show brings the pipes tab forward for entering variable area details.
		TAB_Pipes.[Select]()
		TAB_Pipes.Show()
	End Sub

	Private Sub OPT_ChkValveLossType_Cv_CheckedChanged(sender As Object, e As EventArgs) Handles OPT_ChkValveLossType_Cv.CheckedChanged
		'Enable/Disable CV
		EnableTextBox(TXT_CheckValveCv, OPT_ChkValveLossType_Cv.Checked, True, True)

		'Toggle highlight twice if highlight was on, so it now displays over new text box
		If HighlightOn Then ToggleHighlightTwice()

		'Update focus on text box that becomes visible
		If OPT_ChkValveLossType_Cv.Checked Then
			' Focus moves only to a box the user can type in. A hidden or disabled box is skipped.
			With TXT_CheckValveCv
				If .Visible And .Enabled Then .Focus()
			End With
		End If

	End Sub

	Private Sub CMB_TankVolumeUnits_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CMB_TankVolumeUnits.SelectedIndexChanged
		'Change units in volume grid column headers
		LoadVolumeGridHeaders()
	End Sub

	Private Sub BTN_LiquidHeightUnknown_Info_Click(sender As Object, e As EventArgs) Handles BTN_LiquidHeightUnknown_Info.Click
		'Display help info
		Dim Msg As New Text.StringBuilder
		Msg.Append("Selecting Liquid Height Unknown will allow ").Append(RENVEVIAAppName).AppendLine(" to calculate the value based on the static head at the junction.")
		Msg.AppendLine()
		Msg.AppendLine("The Liquid Height Unknown option is typical for most surge tank applications.")

		'Show message to user
		ShowMessage(Msg, MessageBoxButtons.OK, MessageBoxIcon.Information, Me, HelpEnum.Surge_Tank_Specifications_Window, MessageBoxDefaultButton.Button1, Nothing)

	End Sub

	Private Sub BTN_LiquidHeightKnown_FlowZero_Info_Click(sender As Object, e As EventArgs) Handles BTN_LiquidHeightKnown_FlowZero_Info.Click
		'Display help info
		Dim Msg As New Text.StringBuilder
		Msg.AppendLine("Selecting Liquid Height Known will cause the Surge Tank to act as a fixed reference pressure, similar to a reservoir.")
		Msg.AppendLine()
		Msg.AppendLine("In addition to the case of Liquid Height Unknown, there are two cases where the Initial Liquid Height is known; Zero Flow and Possible Flow.")
		Msg.AppendLine()
		Msg.AppendLine("The Liquid Height Known (Zero Flow) option assumes the Surge Tank is acting as a reference pressure in a closed loop, where no steady-state inflow/outflow is possible.")
		Msg.AppendLine()
		Msg.Append(RENVEVIAAppName).AppendLine(" will convert the specified Initial Liquid Height to a reference pressure.")

		'Show message to user
		ShowMessage(Msg, MessageBoxButtons.OK, MessageBoxIcon.Information, Me, HelpEnum.Surge_Tank_Specifications_Window, MessageBoxDefaultButton.Button1, Nothing)

	End Sub

	Private Sub BTN_LiquidHeightKnown_FlowPossible_Info_Click(sender As Object, e As EventArgs) Handles BTN_LiquidHeightKnown_FlowPossible_Info.Click
		'Display help info
		Dim Msg As New Text.StringBuilder
		Msg.AppendLine("Selecting Liquid Height Known will cause the Surge Tank to act as a fixed reference pressure, similar to a reservoir.")
		Msg.AppendLine()
		Msg.AppendLine("In addition to the case of Liquid Height Unknown, there are two cases where the Initial Liquid Height is known; Zero Flow and Possible Flow.")
		Msg.AppendLine()
		Msg.AppendLine("The Liquid Height Known (Possible Flow) option assumes the Surge Tank is acting as a reference pressure in a pipeline, where steady-state inflow/outflow are possible.")
		Msg.AppendLine()
		Msg.Append(RENVEVIAAppName).AppendLine(" will convert the specified Initial Liquid Height to a reference pressure.")
		Msg.AppendLine()
		Msg.AppendLine("The Liquid Height Known (Possible Flow) option is typical for tank draining/filling applications.")

		'Show message to user
		ShowMessage(Msg, MessageBoxButtons.OK, MessageBoxIcon.Information, Me, HelpEnum.Surge_Tank_Specifications_Window, MessageBoxDefaultButton.Button1, Nothing)

	End Sub

	Private Sub TXT_Length_TextChanged(sender As Object, e As EventArgs) Handles TXT_Length.TextChanged
		'Set elevation values equal to length by default
		If Not CHK_SpecifyPipeElevChange.Checked Then
			TXT_ElevChange.Text = TXT_Length.Text
			CMB_ElevChangeUnits.Text = CMB_LengthUnits.Text
		End If
	End Sub

	Private Sub CMB_LengthUnits_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CMB_LengthUnits.SelectedIndexChanged
		'Set elevation values equal to length by default
		If Not CHK_SpecifyPipeElevChange.Checked Then
			TXT_ElevChange.Text = TXT_Length.Text
			CMB_ElevChangeUnits.Text = CMB_LengthUnits.Text
		End If
	End Sub

	Private Sub GRD_PipeData_MouseWheel(sender As Object, e As MouseEventArgs) Handles GRD_PipeData.MouseWheel
		'If Rows are already beyond the screen view, and user is scrolling up..
		With GRD_PipeData
			' Each wheel event moves three rows no matter how large e.Delta is. It scrolls up only
			' when row 0 is not already the top row, and down only while the last visible row is
			' below the row count.
			If e.Delta > 0 And .TopRow >= 1 Then
				.TopRow -= 3
				'If ALL Rows haven't already been displayed, and user is scrolling down..
			ElseIf e.Delta < 0 And .BottomRow < .Rows Then
				.TopRow += 3
			End If
		End With
	End Sub

	Private Sub GRD_SurgeTankVolume_MouseWheel(sender As Object, e As MouseEventArgs) Handles GRD_SurgeTankVolume.MouseWheel
		'If Rows are already beyond the screen view, and user is scrolling up..
		With GRD_SurgeTankVolume
			' Same rule as the pipe grid, but five rows per wheel event.
			If e.Delta > 0 And .TopRow >= 1 Then
				.TopRow -= 5
				'If ALL Rows haven't already been displayed, and user is scrolling down..
			ElseIf e.Delta < 0 And .BottomRow < .Rows Then
				.TopRow += 5
			End If
		End With
	End Sub

	Private Sub GRD_TransientData_FirstTransient_MouseWheel(sender As Object, e As MouseEventArgs) Handles GRD_TransientData_FirstTransient.MouseWheel
		'If Rows are already beyond the screen view, and user is scrolling up..
		With GRD_TransientData_FirstTransient
			If e.Delta > 0 And .TopRow >= 1 Then
				.TopRow -= 5
				'If ALL Rows haven't already been displayed, and user is scrolling down..
			ElseIf e.Delta < 0 And .BottomRow < .Rows Then
				.TopRow += 5
			End If
		End With
	End Sub

	Private Sub GRD_TransientData_SecondTransient_MouseWheel(sender As Object, e As MouseEventArgs) Handles GRD_TransientData_SecondTransient.MouseWheel
		'If Rows are already beyond the screen view, and user is scrolling up..
		With GRD_TransientData_SecondTransient
			If e.Delta > 0 And .TopRow >= 1 Then
				.TopRow -= 5
				'If ALL Rows haven't already been displayed, and user is scrolling down..
			ElseIf e.Delta < 0 And .BottomRow < .Rows Then
				.TopRow += 5
			End If
		End With
	End Sub

	Private Sub FRM_CheckValve_CheckedChanged() Handles FRM_CheckValve.CheckedChanged
		AlignCheckboxFrames()

		If FRM_CheckValve.AFTCheckBox.CheckState = CheckState.Checked Then
			' Setting either option raises its CheckedChanged handler, which enables
			' TXT_CheckValveCv only for the Cv loss type.
			OPT_ChkValveLossType_Cv.Checked = True
			IMG_CheckValve.Visible = True
		Else
			OPT_ChkValveLossType_None.Checked = True
			IMG_CheckValve.Visible = False
		End If

		'Enable/Disable selection of initial liquid height, depending on checkvalve setting
		OneWayCheckValveConfigChanged()

		'Update initial liquid height combobox selection
		UpdateInitialLiquidHeight()

		UpdateTankImage()

		'Toggle highlight twice if highlight was on, so it now displays over new grid
		If HighlightOn Then ToggleHighlightTwice()

	End Sub

	Private Sub FRM_FlowRestrictor_CheckedChanged() Handles FRM_FlowRestrictor.CheckedChanged
		AlignCheckboxFrames()

		'Toggle highlight twice if highlight was on, 
		'so it now displays over new group box
		If HighlightOn Then ToggleHighlightTwice()

		If FRM_FlowRestrictor.AFTCheckBox.CheckState = CheckState.Checked Then
			'Update input focus if flow control orifice input is visible & enabled
			With TXT_Cd_In
				' Focus goes to the first restrictor input only when it can accept input.
				If .Visible And .Enabled Then .Focus()
			End With
			IMG_Orifice.Visible = True
		Else
			IMG_Orifice.Visible = False
		End If

		UpdateTankImage()
	End Sub

	Private Sub FRM_ShortPipe_CheckedChanged() Handles FRM_ShortPipe.CheckedChanged
		AlignCheckboxFrames()

		'Toggle highlight twice if highlight was on, 
		'so it now displays over new group box
		If HighlightOn Then ToggleHighlightTwice()

		If FRM_ShortPipe.AFTCheckBox.CheckState = CheckState.Checked Then
			'Update input focus if pipe diameter input is visible & enabled
			With TXT_PipeDiameter
				If .Visible And .Enabled Then .Focus()
			End With

			'Set elevation change to zero, or equal to length when it is not specified
			If CHK_SpecifyPipeElevChange.Checked Then
				TXT_ElevChange.Text = "0"
			Else
				TXT_ElevChange.Text = TXT_Length.Text
			End If
			CMB_ElevChangeUnits.SelectedIndex = CMB_LengthUnits.SelectedIndex
		End If

		UpdateTankImage()
	End Sub

	Private Sub FRM_DippingTube_CheckedChanged() Handles FRM_DippingTube.CheckedChanged

		If FRM_DippingTube.AFTChecked = True Then
			IMG_ConstantAreaDippingTube_Highlight.Visible = OPT_TankArea_Constant.Checked
			IMG_VariableAreaDippingTube_Highlight.Visible = OPT_TankArea_Variable.Checked
		Else
			IMG_ConstantAreaDippingTube_Highlight.Visible = False
			IMG_VariableAreaDippingTube_Highlight.Visible = False
		End If

		'Toggle highlight twice if hightlight was on,
		'so it now displays over new group box
		If HighlightOn Then ToggleHighlightTwice()

		UpdateTankImage()

	End Sub

	Private Sub AlignCheckboxFrames()

		' Stacks the three frames 5 pixels apart below the check valve frame. The restrictor must
		' move first because the short pipe's position is taken from the restrictor's new Bottom.
		FRM_FlowRestrictor.Top = FRM_CheckValve.Bottom + 5
		FRM_ShortPipe.Top = FRM_FlowRestrictor.Bottom + 5

	End Sub

	''' <summary>
	''' A SelectedIndex of -1 is shown as undefined with the Equal To message, since a selection
	''' that fell outside the trimmed list leaves nothing selected. With the transient data
	''' ignored, neither event needs an operator and any existing icons are left as they are.
	''' </summary>
	Private Sub EventOperatorUndefinedCheck()
		'If the tank's transient data are ignored (not None), no operator connectors will be required, therefore exit the check rating
		If OPT_ApplyTransient_None.Checked = False Then Exit Sub

		'Else the transient applies, check first input
		If CMB_EventOperator_FirstEvent.SelectedIndex = -1 Then 'Check is the first input is selected, if selected index -1, Nothing has been selected
			'Display icon and text for first input
			ShowControlUndefinedIcon(TXT_EventValue_FirstEvent, ArrowDirection.Right, ToolTip1, "Equal To is no longer available as an Event Condition") 'Display icon next to first input
		Else
			'Hide icons if not displayed already
			HideControlUndefinedIcon(TXT_EventValue_FirstEvent)
		End If

		'Check second input
		If CMB_EventOperator_SecondEvent.SelectedIndex = -1 Then 'Check if the second input is selected, if selected index -1, nothing has been selected
			'Display icon and text for second input
			ShowControlUndefinedIcon(TXT_EventValue_SecondEvent, ArrowDirection.Right, ToolTip1, "Equal To is no longer available as an Event Condition")
		Else
			'Hide icons if not displayed already
			HideControlUndefinedIcon(TXT_EventValue_SecondEvent)
		End If
	End Sub

	Private Sub CMB_EventOperator_FirstEvent_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CMB_EventOperator_FirstEvent.SelectedIndexChanged
		' While data is loading, a saved Equal To selection must stay in the list, so no operator
		' is removed and no undefined icon is shown.
		If LoadFlag Then Exit Sub

		If CMB_EventOperator_FirstEvent.SelectedIndex <> 2 Then
			' Equal To is removed only when position 2 holds it by both name and value, so once it
			' is gone the next pass finds another operator there and leaves the list alone. The
			' removal lasts for the life of this combo box, and choosing position 2 itself keeps
			' it.
			If CMB_EventOperator_FirstEvent.AFTList.Count > 2 AndAlso (CMB_EventOperator_FirstEvent.AFTList(2).Name = GetOperatorText(OperatorEnum.EqualTo) And CMB_EventOperator_FirstEvent.AFTList(2).Value = OperatorEnum.EqualTo) Then
				CMB_EventOperator_FirstEvent.AFTList.Remove(CMB_EventOperator_FirstEvent.AFTList(2))
				' Operators after position 2 move down one place on removal, so a selection past 2
				' is stepped down by one to follow them.
				If CMB_EventOperator_FirstEvent.SelectedIndex > 2 Then
					CMB_EventOperator_FirstEvent.SelectedIndex -= 1
				End If
			End If
		End If

		EventOperatorUndefinedCheck()
	End Sub

	Private Sub CMB_EventOperator_SecondEvent_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CMB_EventOperator_SecondEvent.SelectedIndexChanged
		If LoadFlag Then Exit Sub

		If CMB_EventOperator_SecondEvent.SelectedIndex <> 2 Then
			' Same one-way Equal To removal as the first event, applied to the second event's
			' list.
			If CMB_EventOperator_SecondEvent.AFTList.Count > 2 AndAlso (CMB_EventOperator_SecondEvent.AFTList(2).Name = GetOperatorText(OperatorEnum.EqualTo) And CMB_EventOperator_SecondEvent.AFTList(2).Value = OperatorEnum.EqualTo) Then
				CMB_EventOperator_SecondEvent.AFTList.Remove(CMB_EventOperator_SecondEvent.AFTList(2))
				If CMB_EventOperator_SecondEvent.SelectedIndex > 2 Then
					CMB_EventOperator_SecondEvent.SelectedIndex -= 1
				End If
			End If
		End If
		EventOperatorUndefinedCheck()
	End Sub

	Private Sub LBL_LayersInfoHelp_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LBL_LayersInfoHelp.LinkClicked
		'Open help (using click event)
		AFTHelp(HelpEnum.Home).OpenHelpFile()
	End Sub

	''' <summary>
	''' Runs on every check valve toggle and overwrites the user's liquid height choice. A checked
	''' valve that starts closed forces Zero Flow. Any other state resets to Unknown, even if
	''' Possible Flow was chosen before.
	''' </summary>
	Private Sub OneWayCheckValveConfigChanged()

		'Update starting liquid height, based on checkvalve selection
		If FRM_CheckValve.AFTChecked AndAlso OPT_InitialCheckValveState_Closed.Checked Then
			'One-way check valves are only compatiable with a known flow rate of zero
			OPT_LiquidHeightKnown_PossibleFlow.Enabled = False
			OPT_LiquidHeightUnknown.Enabled = False
			OPT_LiquidHeightKnown_ZeroFlow.Checked = True
		Else
			'Enable selection of all starting liquid height options
			OPT_LiquidHeightKnown_PossibleFlow.Enabled = True 'Enable option for possible (non-zero) flow rate
			OPT_LiquidHeightUnknown.Enabled = True 'Enable option for unknown initial height 
			OPT_LiquidHeightUnknown.Checked = True 'Set default to "Unknown" initial level
		End If

	End Sub
End Class

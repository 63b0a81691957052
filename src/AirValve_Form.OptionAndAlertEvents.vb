' Event handlers for the air valve junction form enable or disable related inputs, reload unit
' lists and refresh highlighting as options change. The three valve type choices decide which flow
' area fields can be edited, and each of them disables the intermediate orifice trigger frame. The
' trigger, crack pressure and initial pressure choices reload the matching unit combo. The trigger
' and crack pressure handlers run ChkCustomVal only when LoadFlag is false. The design alert
' handlers keep the checked list in step with the junction at CurrentJctIndex and finish by
' calling CheckDesignAlertsOnTab.
Option Strict Off
Option Explicit On

Partial Friend Class AirValve_Form
    Inherits System.Windows.Forms.Form
    Implements Junction_Mod.iCommonJunctionForm

    ''' <summary>
    ''' Dual type enables both the inflow and outflow area fields. The handler does not test
    ''' Checked, so it also runs when this button is being cleared.
    ''' </summary>
    Private Sub OPT_ValveType_Dual_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles OPT_ValveType_Dual.CheckedChanged

        LBL_InflowCdA.Enabled = True
        ' Enabled boxes are passed (True, False, False) and disabled ones (False, False, True);
        ' this pattern repeats in the valve type handlers.
        CommonControls.EnableTextBox(TXT_InflowCdA, True, False, False)
        CMB_InflowCdAUnits.Enabled = True
        LBL_OutFlowCdA.Enabled = True
        CommonControls.EnableTextBox(TXT_OutflowCdA, True, False, False)
        CMB_OutflowCdAUnits.Enabled = True
        LBL_IntermediateOutFlowCdA.Enabled = False
        CommonControls.EnableTextBox(TXT_IntermediateOutflowCdA, False, False, True)
        CMB_IntermediateOutflowCdAUnits.Enabled = False
        ' None of the valve type handlers shown enables the intermediate orifice trigger frame.
        CommonControls.EnableControlsInContainer(Me, FRM_IntermediateOrificeTrigger, False, True, True)
        ' Unlike most handlers below, the valve type handlers call ToggleHighlightTwice without
        ' checking HighlightOn.
        ToggleHighlightTwice()

    End Sub

    ''' <summary>
    ''' Gas release type allows only the outflow area to be edited; the inflow and intermediate
    ''' fields are disabled.
    ''' </summary>
    Private Sub OPT_ValveType_GasRelease_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles OPT_ValveType_GasRelease.CheckedChanged

        LBL_InflowCdA.Enabled = False
        CommonControls.EnableTextBox(TXT_InflowCdA, False, False, True)
        CMB_InflowCdAUnits.Enabled = False
        LBL_OutFlowCdA.Enabled = True
        CommonControls.EnableTextBox(TXT_OutflowCdA, True, False, False)
        CMB_OutflowCdAUnits.Enabled = True
        LBL_IntermediateOutFlowCdA.Enabled = False
        CommonControls.EnableTextBox(TXT_IntermediateOutflowCdA, False, False, True)
        CMB_IntermediateOutflowCdAUnits.Enabled = False
        CommonControls.EnableControlsInContainer(Me, FRM_IntermediateOrificeTrigger, False, True, True)
        ToggleHighlightTwice()

    End Sub

    ''' <summary>
    ''' Vacuum breaker type is the reverse of gas release: only the inflow area can be edited.
    ''' </summary>
    Private Sub OPT_ValveType_VacuumBreaker_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles OPT_ValveType_VacuumBreaker.CheckedChanged

        LBL_InflowCdA.Enabled = True
        CommonControls.EnableTextBox(TXT_InflowCdA, True, False, False)
        CMB_InflowCdAUnits.Enabled = True
        LBL_OutFlowCdA.Enabled = False
        CommonControls.EnableTextBox(TXT_OutflowCdA, False, False, True)
        CMB_OutflowCdAUnits.Enabled = False
        LBL_IntermediateOutFlowCdA.Enabled = False
        CommonControls.EnableTextBox(TXT_IntermediateOutflowCdA, False, False, True)
        CMB_IntermediateOutflowCdAUnits.Enabled = False
        CommonControls.EnableControlsInContainer(Me, FRM_IntermediateOrificeTrigger, False, True, True)
		ToggleHighlightTwice()

    End Sub

    Private Sub OPT_IntermediateOrificeTriggerType_Pressure_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles OPT_IntermediateOrificeTriggerType_Pressure.CheckedChanged

        '^DBG

        On Error Resume Next
		' On Error Resume Next skips any failing line, so an error in ChkCustomVal still lets the
		' unit list reload. The custom check is skipped while the form is loading.
		If Not LoadFlag Then ChkCustomVal(CMB_CustomList)
		' The trigger unit combo is refilled with pressure differential units, so the earlier unit
		' choice is replaced.
		Call Load_PressureDifferential_Units(CMB_IntermediateOrificeTriggerUnits)
		If HighlightOn = True Then Call ToggleHighlightTwice()
	End Sub

	Private Sub OPT_IntermediateOrificeTriggerType_Volumetric_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles OPT_IntermediateOrificeTriggerType_Volumetric.CheckedChanged

        '^DBG

        On Error Resume Next
		' Same pattern as the pressure trigger, but the same combo gets volumetric flow rate
		' units.
		If Not LoadFlag Then ChkCustomVal(CMB_CustomList)
		Call Load_VolumetricFlowRate_Units(CMB_IntermediateOrificeTriggerUnits)
		If HighlightOn = True Then Call ToggleHighlightTwice()
	End Sub

	Private Sub OPT_NumPipes_OnePipe_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles OPT_NumPipes_OnePipe.CheckedChanged
		' Changing the pipe count only refreshes highlighting and changes no inputs.
		Call ToggleHighlightTwice()
	End Sub

	Private Sub OPT_NumPipes_TwoPipes_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles OPT_NumPipes_TwoPipes.CheckedChanged
		Call ToggleHighlightTwice()
	End Sub

	Private Sub OPT_GasType_Air_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles OPT_GasType_Air.CheckedChanged

		'^DEN

		Call CommonControls.EnableTextBox(TXT_GasMolWt, False, False, False)
		' For air, both gas property boxes are disabled and filled with fixed values, so what the
		' user typed before is overwritten.
		Call CommonControls.EnableTextBox(TXT_Gamma, False, False, False)

		' The values written are a molecular weight of 28.97 and a gamma of 1.4.
		TXT_GasMolWt.Text = "28.97"
		TXT_Gamma.Text = "1.4"

		If HighlightOn = True Then Call ToggleHighlightTwice()

	End Sub

	Private Sub OPT_GasType_Other_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles OPT_GasType_Other.CheckedChanged

		'^DEN

		Call CommonControls.EnableTextBox(TXT_GasMolWt, True, False, False)
		' Other re-enables both boxes but does not clear them, so the air values stay as the
		' starting text.
		Call CommonControls.EnableTextBox(TXT_Gamma, True, False, False)

		If HighlightOn = True Then Call ToggleHighlightTwice()

	End Sub

	Private Sub OPT_CrackPressureType_Head_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles OPT_CrackPressureType_Head.CheckedChanged

        '^DBG

        On Error Resume Next
		' Head-type crack pressure loads length units into the crack pressure unit combo, while
		' pressure type loads pressure units.
		If Not LoadFlag Then ChkCustomVal(CMB_CustomList)
		Call Load_Length_Units(CMB_CrackPressureUnits)
		If HighlightOn = True Then Call ToggleHighlightTwice()
	End Sub

	Private Sub OPT_CrackPressureType_Pressure_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles OPT_CrackPressureType_Pressure.CheckedChanged

        '^DBG

        On Error Resume Next
		If Not LoadFlag Then ChkCustomVal(CMB_CustomList)
		Call Load_Pressure_Units(CMB_CrackPressureUnits)
		If HighlightOn = True Then Call ToggleHighlightTwice()
	End Sub

	Private Sub OPT_LiquidTemperatureType_SystemProperties_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles OPT_LiquidTemperatureType_SystemProperties.CheckedChanged

		' With system properties selected, the liquid temperature box and its units are locked.
		Call CommonControls.EnableTextBox(TXT_LiquidTemperature, False, False, True)
		CMB_LiquidTemperatureUnits.Enabled = False

		If HighlightOn = True Then Call ToggleHighlightTwice()

	End Sub

	Private Sub OPT_LiquidTemperatureType_UserSpecified_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles OPT_LiquidTemperatureType_UserSpecified.CheckedChanged

		Call CommonControls.EnableTextBox(TXT_LiquidTemperature, True, False, False)
		CMB_LiquidTemperatureUnits.Enabled = True
		' Focus moves to the temperature box so the user can type straight away.
		Call TXT_LiquidTemperature.Focus()

		If HighlightOn = True Then Call ToggleHighlightTwice()

	End Sub

	Private Sub OPT_InitialPressure_Head_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles OPT_InitialPressure_Head.CheckedChanged
		' The first argument selects the unit family: 0 for head and 1 for pressure. Neither
		' handler refreshes highlighting.
		Call LoadInitialPressureUnits(0, CMB_InitialPressureUnits, False)
	End Sub

	Private Sub OPT_InitialPressure_Pressure_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles OPT_InitialPressure_Pressure.CheckedChanged
		Call LoadInitialPressureUnits(1, CMB_InitialPressureUnits, False)
	End Sub

    ''' <summary>
    ''' A right-button press shows a pop-up for the pipe whose number is in
    ''' LBL_ConnectedPipe_Downstream. If that text is not numeric, CInt throws, the empty Catch
    ''' swallows it, and nothing appears.
    ''' </summary>
    Private Sub LBL_DownstreamPipe_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles LBL_DownstreamPipe.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Right Then
            Try
                Call Workspace_Mod.globalToolTipShow(objtypesEnum.objtypePipe, CInt(LBL_ConnectedPipe_Downstream.Text), LBL_ConnectedPipe_Downstream, PopUpConstants.popupSelectData, False)
            Catch ex As Exception
            End Try
        End If
    End Sub
    Private Sub LBL_DownstreamPipe_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles LBL_DownstreamPipe.MouseUp
        ' Releasing the right button hides the pop-up, so it is only visible while the button is
        ' held down.
        If e.Button = Windows.Forms.MouseButtons.Right Then globalToolTip.Hide()
    End Sub
    Private Sub LBL_UpstreamPipe_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles LBL_UpstreamPipe.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Right Then
            Try
                ' Mirrors the downstream handler, using the upstream pipe number label.
                Call Workspace_Mod.globalToolTipShow(objtypesEnum.objtypePipe, CInt(LBL_ConnectedPipe_Upstream.Text), LBL_ConnectedPipe_Upstream, PopUpConstants.popupSelectData, False)
            Catch ex As Exception
            End Try
        End If
    End Sub
    Private Sub LBL_UpstreamPipe_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles LBL_UpstreamPipe.MouseUp
        If e.Button = Windows.Forms.MouseButtons.Right Then globalToolTip.Hide()
    End Sub
    Private Sub BTN_ChangeIcon_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_ChangeIcon.Click
        Call Junction_Mod.ChangeJctIcon(IMG_Icon, FormJctObj)
    End Sub
    Private Sub BTN_ClearText_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_ClearText.Click
        ' After the notes are cleared, the notes tab is re-evaluated with the now empty text.
        TXT_Notes.Text = ""
        Call Junction_Mod.CheckNotesOnTab(TAB_Notes, TXT_Notes.Text)
    End Sub
    Private Sub CHK_DefaultIconSize_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CHK_DefaultIconSize.CheckStateChanged
        ' When default size is checked, the size label and combo are disabled; the combo follows
        ' the label's state.
        LBL_IconSize.Enabled = Not CBoolean(ToSTR(CHK_DefaultIconSize.CheckState))
        CMB_IconSize.Enabled = LBL_IconSize.Enabled
        If CHK_DefaultIconSize.CheckState = CheckState.Unchecked Then
            ' On uncheck, the combo starts at the workspace default icon size; any failure to set
            ' the index is ignored.
            Try : CMB_IconSize.SelectedIndex = Junction_Mod.GetWSJctIconSizeIndex(WorkspacePref.JunctionIconSize) : Catch ex As Exception : End Try
        End If
    End Sub

    Private Sub LST_Undefined_SelectedIndexChanged(sender As Object, e As EventArgs) Handles LST_Undefined.SelectedIndexChanged
        With LST_Undefined
            ' Any selection is cleared as soon as it is made while the list has items, so this
            ' list cannot keep a selection.
            If .AFTList.Count > 0 Then .SelectedIndex = -1
        End With
    End Sub

	Private Sub TXT_GasPressure_TextChanged(sender As Object, e As EventArgs) Handles TXT_GasPressure.TextChanged

		' Unless sub-atmospheric air valves are allowed, the crack pressure text follows the gas
		' pressure on every edit.
		If TransientControl.AllowSubAtmosphericAirValve Then
			' do nothing, the cracking pressure can now be less than the normal atmospheric pressure
		Else
			'Disallows subatmospheric critical values
			TXT_CrackPressure.Text = TXT_GasPressure.Text
		End If

	End Sub

	Private Sub CMB_GasPressureUnits_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CMB_GasPressureUnits.SelectedIndexChanged

		' The crack pressure units follow the gas pressure units under the same setting, so the
		' copied text and its units stay matched.
		If TransientControl.AllowSubAtmosphericAirValve Then
			' do nothing, the cracking pressure can now be less than the normal atmospheric pressure
		Else
			'Disallows subatmospheric critical values
			Call CommonControls.Change_ComboBox_ListIndex(CMB_CrackPressureUnits, CMB_GasPressureUnits.Text, False, False, False)
		End If

	End Sub

	Private Sub BTN_DAAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_DAAll.Click

		' The All button passes -1 to ListSelect, None passes 0 and Invert passes 1; each then
		' rechecks the tab.
		Call CommonControls.ListSelect(-1, LST_DesignAlerts, True)
		Call CheckDesignAlertsOnTab()

	End Sub

	Private Sub BTN_DANone_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_DANone.Click

		Call CommonControls.ListSelect(0, LST_DesignAlerts, True)
		Call CheckDesignAlertsOnTab()

	End Sub

	Private Sub BTN_DAInvert_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_DAInvert.Click

		Call CommonControls.ListSelect(1, LST_DesignAlerts, True)
		Call CheckDesignAlertsOnTab()

	End Sub

	Private Sub BTN_DAManager_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_DAManager.Click

		Dim frmDAMgr As New DesignAlertMgr_Form
		Dim setID As Integer
		Dim listidx As Integer
		Dim i As Integer
		frmDAMgr.HideObjectList = True
		' The manager opens modally, so the lines below run only after it closes.
		Call frmDAMgr.ShowDialog(Me)
		' Refilling the list drops all checks, so the loop below re-checks each design alert set
		' held by the current junction.
		Call DesignAlertMgr.FillDesignAlertCheckedList(LST_DesignAlerts, 1, False)
		If CurrentJctIndex > 0 Then
			For i = 1 To JctObj(CurrentJctIndex).NumDesignAlerts
				' Junction alert entries are read from 1 to NumDesignAlerts as set IDs.
				setID = JctObj(CurrentJctIndex)(i)
				listidx = Find_ListBox_ItemData_ListIndex(LST_DesignAlerts, setID)
				' A negative index means the set ID is no longer in the list, and that entry is
				' skipped. SetItemChecked raises ItemCheck, which writes the usage back to the
				' junction.
				If listidx >= 0 Then Call LST_DesignAlerts.SetItemChecked(listidx, True)
			Next
		End If
		' A form shown with ShowDialog is not disposed when it closes, so it is disposed here.
		frmDAMgr.Dispose()
		frmDAMgr = Nothing
		Call CheckDesignAlertsOnTab()
	End Sub

	Private Sub LST_DesignAlerts_ItemCheck(sender As Object, e As ItemCheckEventArgs) Handles LST_DesignAlerts.ItemCheck

		Dim setID As Integer
		Dim daIdx As Integer
		Dim EnableFlag As Boolean

		' A negative index means no item is involved, so the handler does nothing.
		If e.Index < 0 Then Exit Sub
		setID = CType(LST_DesignAlerts.Items(e.Index), AFTListItem).Value
		' ItemCheck fires before the state changes, so the new state comes from e.NewValue. CBool
		' maps Unchecked (0) to False and both Checked and Indeterminate to True.
		EnableFlag = CBool(e.NewValue)
		daIdx = DesignAlertMgr.GetDAIndexFromSetID(setID)
		' The junction is updated only when the set ID resolves to a design alert index above 0
		' and a junction is current.
		If daIdx > 0 AndAlso CurrentJctIndex > 0 Then Call JctObj(CurrentJctIndex).UpdateDesignAlertUsage(daIdx, EnableFlag)
		Call CheckDesignAlertsOnTab()

	End Sub

	Private Sub LST_DesignAlerts_SelectedIndexChanged(sender As Object, e As EventArgs) Handles LST_DesignAlerts.SelectedIndexChanged

		' A selection change also re-evaluates the design alert tab, even without a change in
		' checks.
		Call CheckDesignAlertsOnTab()

	End Sub

	Private Sub LBL_LayersInfoHelp_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LBL_LayersInfoHelp.LinkClicked

		' The link opens the help file at its home topic.
		Call HelpSource.AFTHelp(HelpSource.HelpEnum.Home).OpenHelpFile()

	End Sub

End Class

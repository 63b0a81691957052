Option Compare Text

Partial Friend Class Pump_Form
	Inherits System.Windows.Forms.Form	'Windows Form/JunctionData Spec form for Centrifugal pump model for Impulse

	'================================================================================
	'Variable declaration for form level variables
	'================================================================================
	
	'================================================================================
	'END Variable declaration for form level variables
	'================================================================================
	
	'JunctionData object for which pump data is displayed
	
	Public WithEvents TAB_PumpModel As AFTTabPage
	Public WithEvents OPT_Speed_Variable As System.Windows.Forms.RadioButton
	Public WithEvents FRM_Speed As System.Windows.Forms.GroupBox
	Public WithEvents TAB_DeRating As AFTTabPage
	Public WithEvents FRM_NumParallelPumps As System.Windows.Forms.GroupBox
	Public WithEvents TXT_DesignFactorJct As System.Windows.Forms.TextBox
	Public WithEvents FRM_SpecialCondition As System.Windows.Forms.GroupBox
	Public WithEvents TAB_Optional As AFTTabPage
	Public WithEvents TAB_Status As AFTTabPage
	Public WithEvents LST_DesignAlerts As AFTCheckedListBox
	Public WithEvents OPT_Category_PD As System.Windows.Forms.RadioButton
	Public WithEvents CMB_SelectUpstreamJct As AFTComboBox

	''' <summary>
	''' Returns False to keep the form open, True once the form data has been committed to the
	''' junction list. The steps run in order: validate, transfer, confirm, copy, then update raw
	''' data and configs.
	''' </summary>
	Private Function UnloadJctData() As Boolean
		
		Dim GeneralMessage As Boolean
		Dim CheckNothingFile(ComponentData.ScenarioMgr.NumParentJcts) As Boolean
		Dim TempMessage As String
		Dim CheckNothing As Boolean = True
		
		Dim k As Integer
		
		' In EXE mode a failing step is skipped and the next one still runs, so later steps can
		' act on data that was only partly transferred.
		If EXE_Mode Then On Error Resume Next
		
		If DataOnCloseOK() = 0 Then
			'there was an error on the data entered that is NOT bypassable.  The user
			'must reset a parameter to allow the form to be exited.  If the user chooses to
			'reset a parameter, then the DataOnCloseOK call resets the parameter to the
			' last good value and the form exits normally, so a property of nothing is used to
			'test if the form should still remain open (thus the user aborted) or
			'exit normally.
			UnloadJctData = False
			Exit Function
		End If
        If FormUsage = GlobalDeclarations.specwinUsageEnum.specwinUsageNormal Then
            ' Allow user to cancel out if nothing on the screen is different for the new junction.
            ' Only if the number of the jct is the same does the check for changes continue below.
            If CommonNumbers.CInteger((cTXT_JctNumber.Text), False) <> FormJctObj.Number AndAlso cCurrentJctIndex > 0 Then
                CheckNothing = False
                GlobalDeclarations.SuppressClearOutput = False
                If Graphics.UserCancelCheck(False, False) Then
                    GlobalDeclarations.SuppressClearOutput = True
                    ModelSavedStateAfterClose = ModelSavedFlag
                    UnloadJctData = False
                    Exit Function
                End If
                ModelSavedStateAfterClose = ModelSaveFlagEnum.modelNotSavedEraseOutputRequired
            End If
        End If

        ' Must come before the consistency check, the graphics comparisons and the copy, since all
        ' of them read FormJctObj.
        Transfer_Pump_Data(True)

        ' Warning if customer has NOT selected the pump speed.

        If FormUsage = specwinUsageEnum.specwinUsageNormal Then
            Dim Found As Boolean = True
            Dim appNum As String = ""
            If GetAppNumber(appNum) = 20 Then
                If String.IsNullOrEmpty(TXT_Speed.Text) Or Not IsNumeric(TXT_Speed.Text) Then
                    Found = False
                End If
            End If

            If Found Then
                If Not FormJctObj.JPump.SteadyTransientConsistent(FormJctObj, TempMessage, False) Then
                    ' Answering Yes keeps the form open. Answering No continues saving despite the
                    ' inconsistency.
                    If ShowMessage(TempMessage, MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation, Nothing, HelpSource.HelpEnum.None, MessageBoxDefaultButton.Button1, Nothing, 0) = System.Windows.Forms.DialogResult.Yes Then Return False
                End If
            End If
        End If

        ' see if we need to notify user of a clearing of the output
        If FormUsage = specwinUsageEnum.specwinUsageNormal And CheckNothing Then
            ' find and store in module level variables the state that should be stored on exit (if the user doesn't cancel out of the (clear output) dialog)
            ModelSavedStateAfterClose = FormJctObj.GetSaveStateAndCheckForClearOutput_JunctionPropertyChanges(OutputDependentBuildStringUponEntry, FullBuildStringUponFormEntry)
            ' This flag means the user cancelled the clear-output dialog. Restore the save state
            ' held before the form opened.
            If ModelSavedStateAfterClose = ModelSaveFlagEnum.modelDummyFlagForUserCancel Then
                ModelSavedStateAfterClose = ModelSavedFlag
                Return False
            End If
        End If

        ' see if we need to update the graphics file
		If (FormJctObj.JPump.TransientData(0).YDataVaries(1)  <> JctObj(CurrentJctIndex).JPump.TransientData(0).YDataVaries(1)) Then
			GraphicsChange = True
		End If
		' An image size change only needs a graphics update when the junction is selected.
		If (FormJctObj.ImageSize = JctObj(CurrentJctIndex).ImageSize) = False And JctObj(CurrentJctIndex).Selected Then
			GraphicsChange = True
		End If
		
		With FormJctObj
			If .JPump.PumpCategory = PumpCategoryEnum.pumpCentrifugal Then
				' Code added for handling the pump-takeoff type elements.  Only centrifigural pumps can be
				' assigned take-off vacancy
				If (FormJctObj.JPump.UpstreamJctForTakeoffCalcs < 0) Then
					' Desired config is downstream
					If (CMB_SelectDownstreamJct.AFTListSelectedValue > 0) Then
						FormJctObj.JPump.SyncTakeoffPumps((pumptakeoffConfig.UpstreamOfTakeoff), FormJctObj, CMB_SelectDownstreamJct.AFTListSelectedValue, False)
					Else
						FormJctObj.JPump.SyncTakeoffPumps((pumptakeoffConfig.UpstreamOfTakeoff), FormJctObj, -1, False)
					End If
				Else
					' Desired config is upstream
					If (CMB_SelectUpstreamJct.AFTListSelectedValue > 0) Then
						FormJctObj.JPump.SyncTakeoffPumps((pumptakeoffConfig.DownStreamOfTakeoff), FormJctObj, CMB_SelectUpstreamJct.AFTListSelectedValue, False)
					Else
						FormJctObj.JPump.SyncTakeoffPumps((pumptakeoffConfig.DownStreamOfTakeoff), FormJctObj, -1, False)
					End If
				End If
			Else
				' Maybe this jct had pump takeoff selected....but now is not.
				' Make sure that the elements that formerly were pointed to by this
				' element get "pointers" reset to -1
				FormJctObj.JPump.ClearPumpLinksForTakeoff(FormJctObj.Number)
			End If
		End With
        ' From here on, JctObj(CurrentJctIndex) holds the form values, and every later step works
        ' on it rather than on FormJctObj.
        JctObj(CurrentJctIndex).CopyMeFrom(FormJctObj, 2)
        If FormUsage = specwinUsageEnum.specwinUsageNormal Or FormUsage = specwinUsageEnum.specwinUsageNormalNoJump Then
            DoFinalJctSpecXfer(Me, CurrentJctIndex)
        End If

        ' Last elevation for the below conditions is set so that the text can be suggested in the next fresh form.
        With JctObj(CurrentJctIndex)
            If ComponentData.ParameterData.ElevationSpecified = 2 Then
				ComponentData.ParameterData.LastElevation = .Elevation
				ComponentData.ParameterData.LastElevationUnits = .ElevationUnits
			End If
		End With
		
		' Need to write raw data from this junction to
		' temp raw data storage area under 2 circumstances:
		'   1) new raw data added
		'   2) switched an equip config to (or from) raw data
		' BUT...
		' Dont do these things when UnloadJctData() is called from
		'   DISPLAYTheFORMClick because... If new equip is selected
		'   and raw data is used and in WriteTempRawDataFile...
		'   RawDataManager.AddRawData() is called which ends up calling
		'   RawDataSet.TransferRawDataToBase() because there is no
		'   FormDataSet for equipment.
		If Not (FormUsage = specwinUsageEnum.specwinUsageCustomJctEdit) Then
			GeneralMessage = False
			
			' The raw data arrays are indexed from 1 to NumTempRawData. When the count is 0, both
			' loops do nothing.
			For k = 1 To NumTempRawData
				' One entry with flag 1 or -2 is enough to update the scenario junction, so the
				' loop stops at the first match.
				If mvarTempRawDataOverwrite(k) = 1 Or mvarTempRawDataOverwrite(k) = -2 Then
					GeneralMessage = True
					Exit For
				End If
			Next k
			If GeneralMessage Then
				With ComponentData.ScenarioMgr
					.Scenario(.CurrentNumber).UpdateScenarioJct(CurrentJctIndex, CheckNothingFile, False)
				End With
			End If
		End If
		
		If FormUsage = specwinUsageEnum.specwinUsageCustomJctEdit Then
			GoTo SkipRawDataUpdate
		End If
		For k = 1 To NumTempRawData
			' A config index of -1 marks a raw data entry that is no longer used. Its reference is
			' removed and the data-set references are switched to "None". Empty file names are
			' skipped.
			If mvarRawDataConfigIndex(k) = -1 Then
				If Not EmptyString(mvarRawDataFileName(k)) Then
                    ComponentData.RawDataManager.RemoveRawDataReference(mvarRawDataFileName(k), JctObj(CurrentJctIndex).Number, ComponentData.ScenarioMgr.CurrentNumber)

                    TempMessage = "None"
                    ComponentData.RawDataManager.ChangeRawDataRefsOnDataSetChange(JctObj(CurrentJctIndex).Number, 1, mvarRawDataFileName(k), TempMessage)
				End If
			Else
                With JctObj(CurrentJctIndex).JPump
                    .UpdateRawDataRefs((.PumpConfig(mvarRawDataConfigIndex(k)).RawDataFileName), (JctObj(CurrentJctIndex).Number))
                    ' Moves the references from the file name held for this entry to the one the
                    ' config holds now, only when they differ.
                    If mvarRawDataFileName(k) <> .PumpConfig(mvarRawDataConfigIndex(k)).RawDataFileName Then
                        ComponentData.RawDataManager.ChangeRawDataRefsOnDataSetChange(JctObj(CurrentJctIndex).Number, 1, mvarRawDataFileName(k), .PumpConfig(mvarRawDataConfigIndex(k)).RawDataFileName)
                    End If
                End With

			End If
		Next k
		
SkipRawDataUpdate: 
		
        ' Runs before the config count check, so a non-default-BEP pump whose configs were cleared
        ' is never sorted.
        If JctObj(CurrentJctIndex).JPump.PumpType <> PumpTypeEnum.pumptypedefaultBEP Then
            JctObj(CurrentJctIndex).JPump.ClearConfigs()
        End If

        ' Sorting only matters with two or more configs. Variable speed pumps sort by speed, all
        ' others by impeller.
        If JctObj(CurrentJctIndex).JPump.NumConfigs > 1 Then
            If JctObj(CurrentJctIndex).JPump.PumpCategory = PumpCategoryEnum.pumpVariableSpeed Then
                JctObj(CurrentJctIndex).JPump.SortConfigsBySpeed()
            Else
                JctObj(CurrentJctIndex).JPump.SortConfigsByImpeller()
            End If
        End If

        ' Called last so it sees the final, sorted config list.
        JctObj(CurrentJctIndex).JPump.UpdateDensityDependentValues()

        Return True

    End Function

	Private Sub CheckOptionalDataOnTab()
		'Sets the image of the tab when non-default optional data is entered
		With TAB_Optional
            .Text = TAB_Optional.Text.Trim
			' And binds tighter than Or, so the parallel pump test counts only when an option is
			' chosen and the count is not "1". Or does not short-circuit, so GridHasData is always
			' called. This is a string test, so "1.0" counts as non-default.
			If TXT_DesignFactorJct.Text <> "1" Or GetOption(FRM_NumParallelPumps, -1) >= 1 And CMB_NumPumps.Text <> "1" Or GetOption(FRM_SpecialCondition, -1) >= 1 Or CHK_ViscosityCorrection.CheckState = CheckState.Checked Or GridHasData(GRD_EfficiencyData, 1, 1, 1, False) Then
				.ImageIndex = 4
			Else
				.ImageIndex = -1
			End If
		End With
	End Sub
	
	Private Sub CheckDesignAlertsOnTab()
		'Sets the image of the tab when design alerts are checked
		With TAB_DesignAlerts
            .Text = TAB_DesignAlerts.Text.Trim
			' ImageIndex -1 shows no image, so the tab is marked only while at least one alert is
			' checked.
			If LST_DesignAlerts.CheckedItems.Count > 0 Then
				.ImageIndex = 3
			Else
				.ImageIndex = -1
			End If
		End With
	End Sub
	Private Sub TAB_Specs_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)

		Dim TempTabString As String
		'=================================================================================
		'This sub is used to control what controls are to be visible
		'at a given time on the tab during population or when the tab
		' selected changes
		'=================================================================================
		CommonControls.DisableTabs(TAB_Specs)
		' While the spec window is still opening, nothing below runs. Only pending messages are
		' processed.
		If GlobalDeclarations.FORMWorkspace.OpeningSpecWindow Then
			System.Windows.Forms.Application.DoEvents()
			Exit Sub
		End If
		' During loading the graph is not redrawn.
		If LoadFlag = False And TAB_Specs.SelectedIndex = TAB_PumpModel.TabIndex Then
			Call UpdatePumpCurveGraph(0)
		End If
		If TAB_Status.IsSelected Then
			LoadPumpDataList()
			Call UpdateStatusList()
		Else
			TempTabString = TAB_Specs.TabPages(TAB_Specs.SelectedIndex).Text.Trim
			' Matches the tab caption including its "&" mnemonic, not case-sensitive. Renaming the
			' caption stops this branch from running.
			If TempTabString = "O&ptional" Then
                ToggleHighlightTwice()
            End If
        End If
        ' This code was inserted to toggle to transients option or variable
        ' speed on the transient tab.  When true then transients should be
        ' disabled meaning that transients and variable speed are mutually
        ' exclusive.
        If TAB_Specs.SelectedIndex = 4 Then
            ' If this is a variable speed pump then disable the absolute
            ' transients option and the new raw data option.
            If (CommonControls.GetOption(FRM_Type, -1) = 0) And (CommonControls.GetOption(FRM_Speed, -1) = 0) AndAlso (OPT_Category_PAT.Checked = False) Then
                ' Turn off the transient option and vice versa
                OPT_AbsoluteTransient_Absolute.Checked = True
                OPT_AbsoluteTransient_Relative.Enabled = False
            Else
                If OPT_AbsoluteTransient_Absolute.Enabled Then
                    OPT_AbsoluteTransient_Relative.Enabled = True
                End If
            End If
            SetEstTotalRotInertiaEnableState()
            ' Need to be able to see the transient inerti characteristics frame if pump is pat
            If OPT_Category_PAT.Checked Then
                OPT_Trans_Startup.Enabled = False
                FRM_Trans_InertialChar.Visible = True
                ' if the startup radio button is checked then we need to change the state of the checked radio button.
                ' as the startup radio button gets hidden by default, we also can not directly change this checkmark
                ' changing the state of the radio button will fire the appropriate click event changing the preperty
                If OPT_Trans_Startup.Checked Then
                    ' Setting Checked raises the CheckedChanged handler, which updates the
                    ' property that cannot be changed through the disabled Startup option.
                    OPT_Trans_None.Checked = True
                End If
            ElseIf OPT_Category_PD.Checked Then
                OPT_Trans_Startup.Enabled = False
            ElseIf OPT_Category_Centrifugal.Checked Then
                ' Trip disabled means reverse flow is possible on the Standard Pump Curve: no Startup.
                If Not OPT_Speed_Variable.Checked And OPT_Trans_Trip.Enabled Then
                    OPT_Trans_Startup.Enabled = True
                End If
            End If
            ' now change the data dispay according to modlue level varible in the form
            ' toogling the radio button again to show the appropriate image
            FromTabSpecsPageChangedEvent = True
            Select Case True
                Case OPT_Trans_None.Checked
                    OPT_Trans_None_CheckedChanged(OPT_Trans_None, New System.EventArgs())
                Case OPT_Trans_vTime.Checked
                    OPT_Trans_vTime_CheckedChanged(OPT_Trans_vTime, New System.EventArgs())
                Case OPT_Trans_Trip.Checked
                    OPT_Trans_Trip_CheckedChanged(OPT_Trans_Trip, New System.EventArgs())
            End Select
            FromTabSpecsPageChangedEvent = False
            ' Comes after the handlers because they may have shown the frame again.
            If Not OPT_Category_PAT.Checked AndAlso (OPT_Trans_None.Checked Or OPT_Trans_vTime.Checked) Then
                FRM_Trans_InertialChar.Visible = False
            End If

            ' The label position depends on which options are disabled. When both options are
            ' enabled, its visibility is left unchanged.
            If Not OPT_Trans_Startup.Enabled And Not OPT_Trans_Trip.Enabled Then
                LBL_wInertDisableInfo.Text = "(Why are these Disabled?)"
                LBL_wInertDisableInfo.Left = 215
                LBL_wInertDisableInfo.Visible = True
            ElseIf Not OPT_Trans_Startup.Enabled Then
                LBL_wInertDisableInfo.Text = "(Why is this Disabled?)"
                LBL_wInertDisableInfo.Left = 182
                If OPT_Category_PAT.Checked Then
                    LBL_wInertDisableInfo.Left = 177
                    LBL_wInertDisableInfo.Top = 90
                Else
                    LBL_wInertDisableInfo.Left = 182
                    LBL_wInertDisableInfo.Top = 100
                End If
                LBL_wInertDisableInfo.Visible = True
            End If
        End If
        If TAB_Specs.SelectedIndex = 5 Then
            ' if pump is pat then disable the parallel number of pumps controls.
            ' if this is enabled then the user can select option 1 even after pump is being
            ' changed to PAT and can cause the problems
            If OPT_Category_PAT.Checked Then
                FRM_NumParallelPumps.Enabled = False
            Else
                FRM_NumParallelPumps.Enabled = True
            End If
        End If
        ' Every tab indicator is refreshed on each page change, not only the one for the page now
        ' shown.
        CheckVariableSpeedOnTab()
        CheckTransientOnTab()
        CheckOptionalDataOnTab()
        CheckDeRatingOnTab()
        CheckDesignAlertsOnTab()
    End Sub

    Private Sub CheckDeRatingOnTab()
        'Sets the image of the tab when a derating method is selected
        With TAB_DeRating
            .Text = TAB_DeRating.Text.Trim
            Select Case CMB_DeratingMethod.SelectedValue
                ' Only a value of 0 clears the image. Any other method shows image 11.
                Case 0 'WITH NOTHING OR NONE SELECTED
                    .ImageIndex = -1
                Case Else
                    .ImageIndex = 11
            End Select
        End With
    End Sub
End Class

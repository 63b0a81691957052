Option Compare Text

Partial Friend Class AS_HeatTransferUC
	Inherits System.Windows.Forms.UserControl
	Private Sub OPT_SlurryType_Advanced_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OPT_SlurryType_Advanced.CheckedChanged
		
		' CheckedChanged also fires when the option is cleared; only the newly checked option
		' acts.
		If OPT_SlurryType_Advanced.Checked = False Then Exit Sub
		
		SystemData.SlurryType = GlobalDeclarations.slrSlurryTypeEnum.slurrytypeAdvanved
		
		' When GetOption reports -1 for the database folder, fall back to the standard database.
		If GetOption(_FRM_TabFolder_0, -1) = -1 Then
			OPT_Database_AFTStandard.Checked = True
		End If
		
		Dim OriginalSelection As Integer
		
		' Remember the selection by value before the list is reloaded. AFTListGetIndex then finds
		' it at its new index.
		OriginalSelection = CMB_ViscModel.AFTListSelectedValue
		
		Load_ViscModel_Text(CMB_ViscModel, False)
		
		' While LoadFlag is set, the earlier selection is not restored here.
		If Not LoadFlag Then
			CMB_ViscModel.SelectedIndex = CMB_ViscModel.AFTListGetIndex(OriginalSelection)
		End If
		
		Call ArrangeForm()
		
		If LVW_AvailableFluids.Visible Then
			LVW_AvailableFluids.Focus()
		End If
		
	End Sub
	Private Sub OPT_SolidMCalc_User_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OPT_SolidMCalc_User.CheckedChanged
		
		If OPT_SolidMCalc_User.Checked = False Then Exit Sub
		
		' M is editable for user-entered solids, or for database solids with the M override
		' ticked.
		If OPT_SolidSource_User.Checked Or (OPT_SolidSource_Database.Checked And CHK_SolidMOverride.CheckState = CheckState.Checked) Then
			EnableTextBox(TXT_SolidM, True, False, False)
		Else
			EnableTextBox(TXT_SolidM, False, False, False)
			'9/18/2008 - disable due to 3.5.1 rev
			TXT_SolidM.Enabled = True
		End If
		
		' Under the detailed method with user-entered M, the D85 controls are disabled and the D85
		' override is cleared.
		If OPT_SlurryCalcMethod_Detailed.Checked Then
			LBL_SolidD85.Enabled = False
			EnableTextBox(TXT_SolidD85, False, True, False)
			CMB_SolidD85Units.Enabled = False
			CHK_SolidD85Override.Enabled = False
			CHK_SolidD85Override.CheckState = CheckState.Unchecked
		End If
		
		BTN_SlurryCalcM.Enabled = True
		
		ToggleHighlightTwice()
		
	End Sub
	Private Sub OPT_SolidMCalc_Calculated_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OPT_SolidMCalc_Calculated.CheckedChanged
		
		If OPT_SolidMCalc_Calculated.Checked = False Then Exit Sub
		
		' Switching to calculated M blanks any user value so it is not kept.
		TXT_SolidM.Text = "" 'Blank out solid M
		EnableTextBox(TXT_SolidM, False, False, False)
		
		ChangeTextBoxEditing(False, TXT_SolidM)
		
		If OPT_SlurryCalcMethod_Detailed.Checked Then
			' D85 is editable for user solids. For database solids, it is editable only when its
			' override is ticked.
			If OPT_SolidSource_User.Checked Then
				LBL_SolidD85.Enabled = True
				EnableTextBox(TXT_SolidD85, True, False, False)
				CMB_SolidD85Units.Enabled = True
				CHK_SolidD85Override.Enabled = False
			Else
				CHK_SolidD85Override.Enabled = True
				If CHK_SolidD85Override.CheckState = CheckState.Checked Then
					LBL_SolidD85.Enabled = True
					EnableTextBox(TXT_SolidD85, True, True, False)
					CMB_SolidD85Units.Enabled = True
				Else
					LBL_SolidD85.Enabled = True
					EnableTextBox(TXT_SolidD85, False, False, False)
					'9/18/2008 - disable due to 3.5.1 rev
					TXT_SolidD85.Enabled = True
					CMB_SolidD85Units.Enabled = False
				End If
			End If
		End If
		
		BTN_SlurryCalcM.Enabled = False
		
		ToggleHighlightTwice()
		
	End Sub
	Private Sub OPT_SolidSource_NoSolids_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OPT_SolidSource_NoSolids.CheckedChanged
		
		If OPT_SolidSource_NoSolids.Checked = False Then Exit Sub
		
		' Only No Solids also clears the solid properties; User and Database keep them. Overrides
		' are cleared before ArrangeSolidControlStates so the control states follow the cleared
		' overrides.
		ClearOverrides()
		ClearProperties() 'JOB 1529 4-19-01
		ClearSolidProperties() 'JOB 1529 4-19-01
		ArrangeSolidControlStates()
		
		ToggleHighlightTwice()
		
	End Sub
	Private Sub OPT_SolidSource_User_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OPT_SolidSource_User.CheckedChanged
		
		If OPT_SolidSource_User.Checked = False Then Exit Sub
		
		ClearOverrides()
		ClearProperties() 'JOB 1529 4-19-01
		ArrangeSolidControlStates()
		
		ToggleHighlightTwice()
		
	End Sub
	Private Sub OPT_SolidSource_Database_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OPT_SolidSource_Database.CheckedChanged
		
		If OPT_SolidSource_Database.Checked = False Then Exit Sub
		
		ClearOverrides()
		ClearProperties() 'JOB 1529 4-19-01
		ArrangeSolidControlStates()
		
		ToggleHighlightTwice()
		
	End Sub

    Private Sub cmData_ItemClicked(sender As Object, e As ToolStripItemClickedEventArgs) Handles cmData.ItemClicked
        Dim RightClickMenuName As String

        'When fluids are different then our parent, we should reassign this scenario to fathom/same as parent mode.
        Dim CopySection As Scenario.SysPropSameAsParentSection

        Cursor = Cursors.WaitCursor

        RightClickMenuName = e.ClickedItem.Name

        'if we right clicked on the salmon colored fluid fields.
        If RightClickMenuName = mFluidData.Name Then
            ScenarioMgr.Scenario(ScenarioMgr.CurrentNumber).SetSysPropsSameAsParent_Fathom(CopySection.Fluid)
            CurrentFluidObj = Nothing

            ' After the copy, the current fluid is taken again as the first project fluid (index
            ' 1) rather than keeping the old reference.
            CurrentFluidObj = SystemData.ProjectFluid(1)
        ElseIf RightClickMenuName = mViscosityModelData.Name Then
            ScenarioMgr.Scenario(ScenarioMgr.CurrentNumber).SetSysPropsSameAsParent_Fathom(CopySection.Viscosity)
        ElseIf RightClickMenuName = mSystemData.Name Then
            ScenarioMgr.Scenario(ScenarioMgr.CurrentNumber).SetSysPropsSameAsParent_Fathom(CopySection.LaminarNonNewtonianCorrections) 'laminar and non-newtonian corrections
        ElseIf RightClickMenuName = mSlurryData.Name Then
            ' Slurry copies every section like All does, and takes the current fluid again the same
            ' way.
            ScenarioMgr.Scenario(ScenarioMgr.CurrentNumber).SetSysPropsSameAsParent_Fathom(CopySection.ALL) 'copy all sections
            CurrentFluidObj = Nothing

            CurrentFluidObj = SystemData.ProjectFluid(1)
        ElseIf RightClickMenuName = mAllData.Name Then
            ScenarioMgr.Scenario(ScenarioMgr.CurrentNumber).SetSysPropsSameAsParent_Fathom(CopySection.ALL) 'copy all sections
            CurrentFluidObj = Nothing

            CurrentFluidObj = SystemData.ProjectFluid(1)
        End If

        ' The tree is cleared before Load_SystemData so the reload shows only the copied data.
        TVW_ProjectFluids.Nodes.Clear()

        'Reload project data in control   'JOB 1022
        Load_SystemData()

        Cursor = Cursors.Default

        With BTN_OK
            If .Visible And .Enabled Then .Focus()
        End With
    End Sub

    Private Sub BTN_EnterScaledData_Click(sender As Object, e As EventArgs) Handles BTN_EnterScaledData.Click
        Dim ScaledDataForm As New HomogeneousScaleUp_Form
        Dim CurX, CurXYSet As Integer

        With ScaledDataForm
            .SetupFormBeforeLoad()
            If .ShowDialog() <> Windows.Forms.DialogResult.OK Then
                .Dispose()
                Exit Sub
            End If

        End With

        ' -1 is True in VB's Integer convention.
        CurrentFluidObj.NSLScaleDataUsed = -1

        CurrentFluidObj.NSLScaleData.ClearAllXYData()
        ' Row 2 of the grid holds the units: column 1 for X, column 2 for Y group 1.
        CurrentFluidObj.NSLScaleData.XUnits = ScaledDataForm.GRD_Data.TextMatrix(2, 1)
        ' Two Y groups share the X values. Group 1 takes column 2's values and group 2 takes the
        ' regime flag from column 3.
        CurrentFluidObj.NSLScaleData.ResetNumYGroups(2)
        CurrentFluidObj.NSLScaleData.YUnits(1) = ScaledDataForm.GRD_Data.TextMatrix(2, 2)

        ' Data starts at row 3. A row is skipped when either its X or its Y cell is blank.
        For CurX = 3 To ScaledDataForm.GRD_Data.Rows - 1
            If Not (String.IsNullOrEmpty(ScaledDataForm.GRD_Data.TextMatrix(CurX, 1)) Or String.IsNullOrEmpty(ScaledDataForm.GRD_Data.TextMatrix(CurX, 2))) Then
                ' The first call adds the point to Y group 1 and returns its set index. The second
                ' call passes that index back, so the regime flag (0 for "Laminar", 1 otherwise)
                ' is stored against the same X in group 2.
                CurXYSet = CurrentFluidObj.NSLScaleData.AddXYData(CSingle(ScaledDataForm.GRD_Data.TextMatrix(CurX, 1), False, False), CSingle(ScaledDataForm.GRD_Data.TextMatrix(CurX, 2), False, False), 1, 0, False)
                CurXYSet = CurrentFluidObj.NSLScaleData.AddXYData(CSingle(ScaledDataForm.GRD_Data.TextMatrix(CurX, 1), False, False), IIf(ScaledDataForm.GRD_Data.TextMatrix(CurX, 3) = "Laminar", 0, 1), 2, CurXYSet, False)
            End If
        Next

        CurrentFluidObj.NSLScaleID = CSingle(ScaledDataForm.TXT_InnerDiameter.Text, False, False)

        CurrentFluidObj.NSLScaleIDUnits = ScaledDataForm.CMB_InnerDiameterUnits.Text
        CurrentFluidObj.NSLScaleMaterial = ScaledDataForm.CMB_Material.Text
        If Not EmptyString(ScaledDataForm.CMB_Size.Text) Then
            CurrentFluidObj.NSLScaleSize = ScaledDataForm.CMB_Size.Text
            CurrentFluidObj.NSLScaleMaterialType = ScaledDataForm.CMB_Type.Text
        Else
            ' With no pipe size, both size and type are stored as "None".
            CurrentFluidObj.NSLScaleSize = "None"
            CurrentFluidObj.NSLScaleMaterialType = "None"
        End If

        ScaledDataForm.Dispose()

    End Sub

    Private Sub BTN_NSLConstantCalculation_Click(sender As Object, e As EventArgs) Handles BTN_NSLConstantCalculation.Click
        Dim ViscModel As AFTComboBox = CMB_ViscModel
        Dim CurvefitDialog As DialogResult

        ' With no viscosity model selected, there is nothing to fit.
        If ViscModel.SelectedIndex < 0 Then Exit Sub

        Dim CurveFitCalc As New CurveFit_Form

        ' Only power law and Bingham open the curve fit. Any other model just creates and disposes
        ' the form.
        Select Case ViscModel.AFTListSelectedValue
            Case GlobalDeclarations.viscModelConsts.viscPowerLaw

                CurvefitDialog = CurveFitCalc.ShowDialog(Me)
                BringToFront()

                If CurvefitDialog = Windows.Forms.DialogResult.OK Then
                    ' The Tag records the units current when the fit was accepted. For Bingham,
                    ' the n units are recorded as well.
                    CMB_ViscModelUnits_K.Tag = CMB_ViscModelUnits_K.Text
                    ' LocalNSLCurveType changes only when the fit dialog returns OK. Cancel leaves
                    ' the previous curve type and unit tags.
                    LocalNSLCurveType = GlobalDeclarations.viscModelConsts.viscPowerLaw
                Else
                    'nothing done
                End If

                'new code added 8/17/2005
            Case GlobalDeclarations.viscModelConsts.viscBingham

                CurvefitDialog = CurveFitCalc.ShowDialog(Me)
                BringToFront()

                If CurvefitDialog = Windows.Forms.DialogResult.OK Then
                    CMB_ViscModelUnits_K.Tag = CMB_ViscModelUnits_K.Text
                    CMB_ViscModelUnits_n.Tag = CMB_ViscModelUnits_n.Text
                    LocalNSLCurveType = GlobalDeclarations.viscModelConsts.viscBingham
                Else
                    'nothing done
                End If

                'end new code added 8/17/2005

        End Select

        Try
            DisposeControls(CurveFitCalc)
        Catch ex As Exception

        End Try

    End Sub

    Private Sub OPT_NSLConstantCalculation_User_CheckedChanged(sender As Object, e As EventArgs) Handles OPT_NSLConstantCalculation_User.CheckedChanged
        If OPT_NSLConstantCalculation_User.Checked = False Then Exit Sub

        ' User entry unlocks K and n and disables the fit button. The rheological option does the
        ' reverse.
        EnableTextBox(TXT_ViscModelValue_K, True, False, True)
        EnableTextBox(TXT_ViscModelValue_n, True, False, True)
        BTN_NSLConstantCalculation.Enabled = False
    End Sub

    Private Sub OPT_NSLConstantCalculation_Rheological_CheckedChanged(sender As Object, e As EventArgs) Handles OPT_NSLConstantCalculation_Rheological.CheckedChanged
        If OPT_NSLConstantCalculation_Rheological.Checked = False Then Exit Sub
        'newcode
        EnableTextBox(TXT_ViscModelValue_K, False, False, True)
        EnableTextBox(TXT_ViscModelValue_n, False, False, True)
        'end newcode
        BTN_NSLConstantCalculation.Enabled = True
    End Sub

    Private Sub LVW_AvailableFluids_ColumnClick(sender As Object, e As ColumnClickEventArgs) Handles LVW_AvailableFluids.ColumnClick
        ' Determine whether the column is the same as the last column clicked.

        If e.Column = lvwColumnSorter.SortColumn Then
            ' Reverse the current sort direction for this column.
            If (lvwColumnSorter.Order = Windows.Forms.SortOrder.Ascending) Then
                lvwColumnSorter.Order = Windows.Forms.SortOrder.Descending
            Else
                lvwColumnSorter.Order = Windows.Forms.SortOrder.Ascending
            End If
        Else
            ' Set the column number that is to be sorted; default to ascending.
            lvwColumnSorter.SortColumn = e.Column
            lvwColumnSorter.Order = Windows.Forms.SortOrder.Ascending
        End If
        ' Perform the sort with these new sort options.
        LVW_AvailableFluids.Sort()

    End Sub

    Private Sub FillVsmCalcMethodCombo()
        With CMB_VSMCalcMethod
            .BindStart()
            ' Order matters: the handlers test SelectedIndex = 2 for "User Specified".
            .AFTListAdd("Nomograph - Equation Limited", -1)
            .AFTListAdd("Equation Only", -1)
            .AFTListAdd("User Specified", -1)
            .BindEnd()
            .SelectedIndex = 0
        End With
    End Sub

    Private Sub CMB_VSMCalcMethod_Click(sender As Object, e As EventArgs) Handles CMB_VSMCalcMethod.Click
        ' Click and SelectedIndexChanged apply the same rule. Index 2 ("User Specified") is the
        ' only choice that makes the value editable.
        If CMB_VSMCalcMethod.SelectedIndex = 2 Then
            EnableTextBox(TXT_VsmValue, True, False, False)
            ChangeTextBoxEditing(True, TXT_VsmValue)
            CMB_VsmUnits.Enabled = True
        Else
            EnableTextBox(TXT_VsmValue, False, False, True)
            ChangeTextBoxEditing(False, TXT_VsmValue)
            CMB_VsmUnits.Enabled = False
        End If

        ToggleHighlightTwice()
    End Sub

    Private Sub CMB_VSMCalcMethod_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CMB_VSMCalcMethod.SelectedIndexChanged
        'When the selection changes, system setting needs to be updated.  This routine does not force the
        '.. update, but checks for the correct system setting to enable or disable the text box.

        If CMB_VSMCalcMethod.SelectedIndex = 2 Then
            EnableTextBox(TXT_VsmValue, True, False, False)
            ChangeTextBoxEditing(True, TXT_VsmValue)
            CMB_VsmUnits.Enabled = True
        Else
            EnableTextBox(TXT_VsmValue, False, False, True)
            ChangeTextBoxEditing(False, TXT_VsmValue)
            CMB_VsmUnits.Enabled = False
        End If

        ToggleHighlightTwice()
    End Sub

    Private Sub TXT_ViscModelValue_K_VisibleChanged(sender As Object, e As EventArgs) Handles TXT_ViscModelValue_K.VisibleChanged
        Dim junk As Integer

        junk = 0
    End Sub

    Private Sub OPT_ConstantAtmPressure_CheckedChanged(sender As Object, e As EventArgs) Handles OPT_ConstantAmbientPressure.CheckedChanged
        ' The ambient pressure handlers have no Checked test, so they also run when their option
        ' is cleared. The control states left are those of whichever handler runs last. Constant
        ' enables the pressure only, sub-zero density enables the pressure and the density, and
        ' the table enables only its button.
        LBL_AmbientPressure.Enabled = True
        TXT_AmbientPressure.Enabled = True
        CMB_AmbientPressureUnits.Enabled = True

        LBL_SubZeroDensity.Enabled = False
        TXT_SubZeroDensity.Enabled = False
        CMB_SubZeroDensityUnits.Enabled = False

        BTN_PAmbientTable.Enabled = False

    End Sub

    Private Sub OPT_SubZeroDensity_CheckedChanged(sender As Object, e As EventArgs) Handles OPT_SubZeroDensity.CheckedChanged
        LBL_AmbientPressure.Enabled = True
        TXT_AmbientPressure.Enabled = True
        CMB_AmbientPressureUnits.Enabled = True

        LBL_SubZeroDensity.Enabled = True
        TXT_SubZeroDensity.Enabled = True
        CMB_SubZeroDensityUnits.Enabled = True

        BTN_PAmbientTable.Enabled = False
    End Sub

    Private Sub OPT_PAmbientTable_CheckedChanged(sender As Object, e As EventArgs) Handles OPT_PAmbientTable.CheckedChanged
        LBL_AmbientPressure.Enabled = False
        TXT_AmbientPressure.Enabled = False
        CMB_AmbientPressureUnits.Enabled = False

        LBL_SubZeroDensity.Enabled = False
        TXT_SubZeroDensity.Enabled = False
        CMB_SubZeroDensityUnits.Enabled = False

        BTN_PAmbientTable.Enabled = True
    End Sub

    Private Sub OPT_Fittings_EqLen_CheckedChanged(sender As Object, e As EventArgs) Handles OPT_Fittings_EqLen.CheckedChanged
        ' added 8/24/2005
        If OPT_Fittings_EqLen.Checked = False Then Exit Sub

        ' this change, changes nomenclature on the form, the only on that was
        ' changed was the word Fitting to Junction (except for the ATKF Improved
        ' radio) so, that and Fittings here and on about every other screen
        ' in GFS is a junction, no fittings in Fathom yet.  Named correcty in V5.

        ' this change allows the disabling and enabling of controls based on
        ' frame or control selected.  For instance, for equivalent length
        ' fittings, the user have the option of using the NIKURADSE TURBULENT
        ' MOODY friction factor, limited to only the fully turbulent portion
        ' of the chart (located here on the form), or using the recently (8/24/2005)
        ' added ATKF friction factor method (adapted from the original NIKURADSE
        ' method, but now accounts for transition).

        ' so, depending on the method selected (eqlen or Fric Ratio and then
        ' what method of friction factor calculation is used) controls can
        ' be disabled or enabled.

        ' if currently not checked, then we want to enable these options (do nothing if already checked).
        CHK_ATKFInTurbulent.Enabled = True
        CHK_ATKFImproved.Enabled = True
        ' Choosing EqLen always re-ticks ATKFImproved and all four correction boxes, overwriting
        ' earlier choices.
        CHK_ATKFImproved.Checked = True
        TXT_ATKFWarning.Visible = False

        ' now, what do we want to enable this for?  The frame and necessary controls

        FRM_KNonNewtonian.Enabled = True
        FRM_NonNewtonianJctsApply.Enabled = True
        CHK_NonNewtonianCorrectionToLosses_PipeLosses.Checked = True
        CHK_NonNewtonianCorrectionToLosses_JctK.Checked = True
        CHK_NonNewtonianCorrectionToLosses_JctSpecial.Checked = True
        CHK_NonNewtonianCorrectionToLosses_JctPolynomial.Checked = True

        ' end change 8/24/2005

    End Sub

    Private Sub OPT_Fittings_None_CheckedChanged(sender As Object, e As EventArgs) Handles OPT_Fittings_None.CheckedChanged
        ' added 8/24/2005
        If OPT_Fittings_None.Checked = False Then Exit Sub

        ' if currently not checked, then we want to disable these options (do nothing if already checked).
        CHK_ATKFInTurbulent.Enabled = False
        CHK_ATKFImproved.Enabled = False
        TXT_ATKFWarning.Visible = True
        CHK_ATKFInTurbulent.Checked = False
        CHK_ATKFImproved.Checked = False

        ' now, what do we want to disable this for?  The frame and necessary controls
        FRM_KNonNewtonian.Enabled = False
        FRM_NonNewtonianJctsApply.Enabled = False
        CHK_NonNewtonianCorrectionToLosses_PipeLosses.Checked = False
        CHK_NonNewtonianCorrectionToLosses_JctK.Checked = False
        CHK_NonNewtonianCorrectionToLosses_JctSpecial.Checked = False
        CHK_NonNewtonianCorrectionToLosses_JctPolynomial.Checked = False

        ' end change 8/24/2005
    End Sub

    Private Sub OPT_Fittings_FrictionRatio_CheckedChanged(sender As Object, e As EventArgs) Handles OPT_Fittings_FrictionRatio.CheckedChanged
        ' added 8/24/2005
        If OPT_Fittings_FrictionRatio.Checked = False Then Exit Sub

        ' if currently not checked, then we want to disable these options (do nothing if already checked).
        CHK_ATKFInTurbulent.Enabled = False
        CHK_ATKFImproved.Enabled = False
        TXT_ATKFWarning.Visible = True
        CHK_ATKFInTurbulent.Checked = False
        CHK_ATKFImproved.Checked = False

        ' now, what do we want to disable this for?  The frame and necessary controls
        FRM_KNonNewtonian.Enabled = True
        FRM_NonNewtonianJctsApply.Enabled = True
        CHK_NonNewtonianCorrectionToLosses_PipeLosses.Checked = False
        CHK_NonNewtonianCorrectionToLosses_JctK.Checked = False
        CHK_NonNewtonianCorrectionToLosses_JctSpecial.Checked = False
        CHK_NonNewtonianCorrectionToLosses_JctPolynomial.Checked = False

        'end change 8/24/2005
    End Sub

    Private Sub BTN_PAmbientTable_Click(sender As Object, e As EventArgs) Handles BTN_PAmbientTable.Click
        Dim PAmbientTableRawData As DialogResult
        Dim PAmbientTable As New General_Table_Form

        PAmbientTable.ShowPAmbientTable(mvarLocalPAmbientTable)

        PAmbientTableRawData = PAmbientTable.ShowDialog()

        ' Only OK copies the grid into mvarLocalPAmbientTable; Cancel leaves the local table
        ' unchanged.
        If PAmbientTableRawData = Windows.Forms.DialogResult.OK Then
            PAmbientTable.XferGridRawData(mvarLocalPAmbientTable, 1, -1)
        End If
        PAmbientTable.Dispose()
    End Sub

    Private Sub BTN_ATKFInfo_Click(sender As Object, e As EventArgs) Handles BTN_ATKFInfo.Click
        HelpSource.AFTHelp(HelpSource.HelpEnum.System_Properties_ATKF_Info).OpenHelpFile()
    End Sub

    Private Sub LoadNonNewtonianJctsIntoList()
        'for debugging!  make sure all the indexes match up for each control!
        'any changes to the order of the list must also come here as well
        Dim CurJctType As Integer

        'Create list on user control
        With LST_NonNewtonianJctApply

            .BindStart()

            For CurJctType = 1 To 29
                If IsJctTypeValidForApp(CurJctType) Then
                    Select Case CurJctType
                        ' These types are never listed, so they can never appear in the returned
                        ' mask. The list order follows this loop, and each item's value is its
                        ' type number.
                        Case 11, 17, 18, 19, 28
                        Case 9
                            .AFTListAdd(JunctionTypeText(CurJctType) & " (non-controlling)", CurJctType)
                        Case Else
                            .AFTListAdd(JunctionTypeText(CurJctType), CurJctType)
                    End Select
                End If
            Next CurJctType

            .BindEnd()

        End With

    End Sub

    Private Sub SelectNonNewtonianJcts(ByVal JctListValue As Integer)

        Dim JctsUsed As Integer, CurJct As Integer

        'Enable selection of current jct
        With LST_NonNewtonianJctApply

            'CLEAR OUT ALL CHECKED BOXES

            For CurJct = 0 To .Items.Count - 1
                ' Item values are junction type numbers, the same numbers
                ' ReturnSelectedNonNewtonianJcts uses as bit positions. Every item is set either
                ' checked or unchecked, so no earlier tick survives.
                JctsUsed = .Items(CurJct).Value '.Value = the item data in the list
                If GetBit(JctsUsed, JctListValue) = 1 Then
                    .SetItemChecked(CurJct, True)
                Else
                    .SetItemChecked(CurJct, False)
                End If
            Next CurJct
        End With
    End Sub

    Private Function ReturnSelectedNonNewtonianJcts() As Integer
        Dim JctsSelected As Integer, CurJct As Integer, JctType As Integer

        JctsSelected = 0

        With LST_NonNewtonianJctApply
            'enable selection of current Jct
            For CurJct = 0 To .Items.Count - 1
                If .GetItemChecked(CurJct) Then
                    JctType = .Items(CurJct).Value
                    ' The junction type number is the bit position. Types run from 1 to 29, which
                    ' stays within a 32-bit Integer.
                    PutBit(1, JctType, JctsSelected)
                    .Items(CurJct).Value = JctType
                End If
            Next CurJct
        End With

        ' If no item is ticked, the result is 0.
        ReturnSelectedNonNewtonianJcts = JctsSelected

    End Function

    Private Sub BTN_NonNewtonianJctsAll_Click(sender As Object, e As EventArgs) Handles BTN_NonNewtonianJctsAll.Click
        Dim CurJct As Integer

        With LST_NonNewtonianJctApply
            'enable selection of all jcts
            For CurJct = 0 To .Items.Count - 1
                .SetItemChecked(CurJct, True)
            Next CurJct
        End With
    End Sub

    Private Sub BTN_NonNewtonianJctsNone_Click(sender As Object, e As EventArgs) Handles BTN_NonNewtonianJctsNone.Click
        Dim CurJct As Integer

        With LST_NonNewtonianJctApply
            'Disable selection of all jcts
            For CurJct = 0 To .Items.Count - 1
                .SetItemChecked(CurJct, False)
            Next CurJct
        End With
    End Sub

    Private Sub BTN_NonNewtonianJctsAppDefault_Click(sender As Object, e As EventArgs) Handles BTN_NonNewtonianAppDefault.Click
        ' added 8/24/2005
        OPT_Fittings_EqLen.Checked = True
        ' Turbulent ATKF is off in the defaults. This comes after EqLen, whose handler enables the
        ' box but leaves its value.
        CHK_ATKFInTurbulent.Checked = False
        CHK_NonNewtonianCorrectionToLosses_PipeLosses.Checked = True
        CHK_NonNewtonianCorrectionToLosses_JctK.Checked = True
        CHK_NonNewtonianCorrectionToLosses_JctSpecial.Checked = True
        CHK_NonNewtonianCorrectionToLosses_JctPolynomial.Checked = True
        ' The default is a junction-type bitmask, and SelectNonNewtonianJcts ticks the list from
        ' it.
        Dim jctsApply As Integer = GetNonNewtonianJctApplyDefault()
        Call SelectNonNewtonianJcts(jctsApply)
        ' end change 8/24/2005
    End Sub

    Private Sub SystemPropertiesForm_Fathom_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        '2006/05/15 fix fonts to Tahoma
        SetFonts(Me)

        '2006/08/24 Disable edit/copy/delete buttons for phrase members/non editing modes
        If OPT_SlurryType_Basic.Checked Then
            ' The basic slurry type disables fluid editing as the form loads.
            BTN_EditFluids.Enabled = False
        End If

    End Sub

    Private Sub CHK_SolidBulkModulusOverride_CheckedChanged(eventSender As Object, eventArgs As EventArgs) Handles CHK_SolidBulkModulusOverride.CheckedChanged
        Dim OptionNum As Integer

        ' Ignore changes made while the form is loading its values.
        If LoadFlag = True Then Exit Sub

        With Me

            OptionNum = GetOption(.FRM_SolidProps, -1)

            Select Case OptionNum
                ' This acts only when option 2 of FRM_SolidProps is chosen. With any other option,
                ' the checkbox changes nothing here.
                Case 2  'Solid bulk modulus override
                    If CHK_SolidBulkModulusOverride.CheckState = 0 Then 'Unchecked
                        EnableTextBox(TXT_SolidBulkModulus, False, False, False)
                        ChangeTextBoxEditing(False, TXT_SolidBulkModulus)
                        CMB_SolidBulkModulusUnits.Enabled = False

                        ' Unticking drops the override and reloads the bulk modulus through
                        ' LoadSolidProperties.
                        LoadSolidProperties(GlobalDeclarations.solidsPropertyEnum.solidsPropertyBulkModulus)

                    Else   'Checked
                        EnableTextBox(TXT_SolidBulkModulus, True, False, False)
                        ChangeTextBoxEditing(True, TXT_SolidBulkModulus)
                        CMB_SolidBulkModulusUnits.Enabled = True
                    End If

            End Select

        End With

        ToggleHighlightTwice()
    End Sub

    Private Sub CMB_SlurryBulkModulusUnits_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CMB_SlurryBulkModulusUnits.SelectedIndexChanged
        Dim ModulusValue As Single
        Dim OldUnits As String
        Dim CMB_Units As AFTUnitComboBox

        CMB_Units = CMB_SlurryBulkModulusUnits

        If FormDisplayMode = AS_HeatTransferUC.formmodeEnum.formmodeSimpleSlurry Then
            'Convert text box value to different units
            If Not String.IsNullOrEmpty(TXT_PureFluidBulkModulus.Text) And CMB_Units.SelectedIndex >= 0 And UnitsExist(CMB_Units.Tag) Then
                OldUnits = CMB_Units.Tag

                ModulusValue = CSingle(TXT_PureFluidBulkModulus.Text, False, False)
                ' Both bulk modulus boxes follow this one unit combo, so both convert from the old
                ' units to the new selection. For example, 2 shown in bar becomes 200 after
                ' switching to kPa.
                ModulusValue = ConvertPressure(ModulusValue, OldUnits, CMB_Units.Text, -1)
                TXT_PureFluidBulkModulus.Text = ToSTR(ModulusValue)

                ModulusValue = CSingle(TXT_SlurryBulkModulus.Text, False, False)
                ModulusValue = ConvertPressure(ModulusValue, OldUnits, CMB_Units.Text, -1)
                TXT_SlurryBulkModulus.Text = ToSTR(ModulusValue)
            End If
        End If
        ' This runs even when nothing was converted, so the next change converts from the units
        ' now shown.
        CMB_Units.Tag = CMB_Units.Text
    End Sub

    Private Sub BTN_SetAsDefault_Click(sender As Object, e As EventArgs) Handles BTN_SetAsDefault.Click
        Try
            Dim strMessage As String = "Setting current window system data for laminar and non-newtonian correction preferences as the default will erase all previous user default settings. Are you sure you want to change the user defaults?"
            Dim result As DialogResult = ShowMessage(strMessage, MessageBoxButtons.YesNo, MessageBoxIcon.Warning, Me)
            If result = DialogResult.Yes Then
                Cursor.Current = Cursors.WaitCursor

                ' Snapshot the live correction settings first. TransferATKFInfo copies the form's
                ' values into SystemData so Write_INI_SystemDataPreferences can save them. The
                ' values are then put back, so saving user defaults does not change the open model
                ' before OK.
                Dim kCorrectForNonnewtonian As Integer = SystemData.KCorrectForNonnewtonian
                Dim kCorrectForNonnewtonianMethod As Integer = SystemData.KCorrectForNonnewtonianMethod
                Dim kCorrectForNonnewtonianJctsUsed As Integer = SystemData.KCorrectForNonnewtonianJctsUsed

                Dim useatkfInTurbulent As Boolean = SystemData.UseATKFInTurbulent
                Dim atkfMethod As Integer = SystemData.ATKFMethod

                'Pull information from this form into main membervar for use during write below
                TransferATKFInfo()                                                          'JOB 2113 10/23/15

                Write_INI_SystemDataPreferences()

                ' The restore must follow the write. In the reverse order, the model's own values
                ' would be saved instead of the form's.
                SystemData.KCorrectForNonnewtonian = kCorrectForNonnewtonian
                SystemData.KCorrectForNonnewtonianMethod = kCorrectForNonnewtonianMethod
                SystemData.KCorrectForNonnewtonianJctsUsed = kCorrectForNonnewtonianJctsUsed

                SystemData.UseATKFInTurbulent = useatkfInTurbulent
                SystemData.ATKFMethod = atkfMethod

                Cursor.Current = Cursors.Default

                With BTN_OK
                    If .Visible And .Enabled Then .Focus()
                End With
            End If
        Catch ex As Exception
            ShowMessage(ex, Me, "")
        End Try
    End Sub

End Class

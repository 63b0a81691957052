' Sets which solid and slurry input controls are enabled, editable or checked, based on two
' selections: where solid properties come from (none, user-entered or database) and which slurry
' calculation method is chosen (minimal, simplified or detailed). The none source disables the
' whole solid and slurry block and resets the slurry model. The user source makes solid values
' editable with their unit lists. The database source makes them read-only but enables their
' override checkboxes. Several event handlers are called directly so that their dependent control
' states follow, and ToggleHighlightTwice runs last in every case.
Option Compare Text
Imports ReosAFT
Partial Friend Class AS_HeatTransferUC
    Inherits UserControl

    ''' <summary>
    ''' Reads both selections once at the start, so callers should run it after either selection
    ''' changes. A SolidSource that matches none of the three branches changes nothing except hiding
    ''' the slurry viscosity override and the final ToggleHighlightTwice call.
    ''' </summary>
    Private Sub ArrangeSolidControlStates()
        ' Both values come from GetOption on the option frames, with -1 passed as the second
        ' argument; Option Compare Text makes the string comparisons below case-insensitive.
        Dim CalcMethod As slurrycalcEnum = GetOption(FRM_CalcMethod, -1)
        Dim SolidSource As solidsourceEnum = GetOption(FRM_SolidProps, -1)

        'Hide the slurry viscosity override
        CHK_SlurryViscosityOverride.Visible = False

        'Bottom block, adjust each
        If SolidSource = solidsourceEnum.solidsourceNone Then
            'Disable all "selection type" solid props
            'Solid props group
            CMB_SolidName.Enabled = False
            ' With no solid source, every solid and slurry input is disabled, whatever the
            ' calculation method.
            LBL_SolidProps.Enabled = False
            'solid basic
            LBL_SolidDensity.Enabled = False
            EnableTextBox(TXT_SolidDensity, False, False, False)
            CMB_SolidDensityUnits.Enabled = False
            CHK_SolidDensityOverride.Enabled = False
            'distribution of solids parameters
            EnableControlsInContainer(Nothing, FRM_MExponent, False, False, True)
            EnableControlsInContainer(Nothing, FRM_TermVelParam, False, False, True)
            LBL_SolidD50.Enabled = False
            EnableTextBox(TXT_SolidD50, False, False, False)
            CMB_SolidD50Units.Enabled = False
            CHK_SolidD50Override.Enabled = False
            'advanced
            LBL_SolidD85.Enabled = False
            EnableTextBox(TXT_SolidD85, False, False, False)
            CMB_SolidD85Units.Enabled = False
            CHK_SolidD85Override.Enabled = False
            'Bulk modulus
            LBL_SolidBulkModulus.Enabled = False
            EnableTextBox(TXT_SolidBulkModulus, False, False, False)
            CMB_SolidBulkModulusUnits.Enabled = False
            CHK_SolidBulkModulusOverride.Enabled = False
            'overall slurry condition
            LBL_ConcType.Enabled = False
            CMB_SlurryConcType.Enabled = False
            LBL_SolidAmount.Enabled = False
            EnableTextBox(TXT_SolidAmount, False, False, False)
            CMB_SolidConcentrationUnits.Enabled = False
            'group section where mus and bed concentration are entered
            LBL_Mus.Enabled = False
            EnableTextBox(TXT_Mus, False, True, False)
            LBL_BedCb.Enabled = False
            EnableTextBox(TXT_BedCb, False, True, False)
            CMB_BedCbUnits.Enabled = False
            'slurry physical properties section
            'basic
            LBL_SlurryHeaderSlurry.Enabled = False
            EnableTextBox(TXT_SlurryDensity, False, True, False)
            EnableTextBox(TXT_SlurryViscosity, False, True, False)
            EnableTextBox(TXT_SlurryVP, False, True, False)
            CHK_SlurryViscosityOverride.Enabled = False
            ' The override is unchecked as well as disabled, so no override state stays checked
            ' once solids are removed; the advanced override below is treated the same way.
            CHK_SlurryViscosityOverride.CheckState = CheckState.Unchecked
            EnableTextBox(TXT_SlurryBulkModulus, False, True, False) 'Slurry BULK MODULUS
            'advanced
            LBL_SlurryHeaderAdv.Enabled = False
            EnableTextBox(TXT_SlurryDensityAdv, False, True, False)
            EnableTextBox(TXT_SlurryViscosityAdv, False, True, False)
            EnableTextBox(TXT_SlurryVaporPressureAdv, False, True, False)
            EnableTextBox(TXT_SlurryBulkModulusAdv, False, True, False)
            CHK_ViscosityOverrideAdv.Enabled = False
            CHK_ViscosityOverrideAdv.CheckState = CheckState.Unchecked
            EnableTextBox(TXT_SlurryViscosityAdv, False, True, False)
            'vs of solid model
            EnableControlsInContainer(Nothing, FRM_VsmCalc, False, False, True)
            ' Selects the slurry model entry for value 0. The user and database branches check for
            ' this value 0 to know that the model should switch to a default.
            CMB_SlurryModel.SelectedIndex = CMB_SlurryModel.AFTListGetIndex(0)
        ElseIf SolidSource = solidsourceEnum.solidsourceUser Then
            'enable solids
            'Solid props group
            CMB_SolidName.Enabled = False
            ' For user-entered solids the name list stays disabled, each value box is made
            ' editable through ChangeTextBoxEditing(True, ...), its units list is enabled, and
            ' every override checkbox is disabled, unlike in the database branch.
            LBL_SolidProps.Enabled = True
            'solid basic
            LBL_SolidDensity.Enabled = True
            EnableTextBox(TXT_SolidDensity, True, False, False)
            ChangeTextBoxEditing(True, TXT_SolidDensity)
            CMB_SolidDensityUnits.Enabled = True
            CHK_SolidDensityOverride.Enabled = False
            CHK_SolidMOverride.Enabled = False
            ' The M-exponent frame depends on the method. Minimal leaves it disabled. Simplified
            ' enables it but forces the user option, because calculating M is not offered there.
            ' Detailed enables it and leaves both options available.
            If CalcMethod = slurrycalcEnum.slurrycalcMinimal Then
                EnableControlsInContainer(Nothing, FRM_MExponent, False, True, True)
            ElseIf CalcMethod = slurrycalcEnum.slurrycalcSimplified Then
                EnableControlsInContainer(Nothing, FRM_MExponent, True, True, False)
                'disabling calculate, check user automatically
                OPT_SolidMCalc_User.Checked = True
                ' The handler is called directly, so its work runs whether or not setting Checked
                ' raised a change event.
                OPT_SolidMCalc_User_CheckedChanged(OPT_SolidMCalc_User, New EventArgs)
                OPT_SolidMCalc_Calculated.Enabled = False
                OPT_SolidMCalc_User.Enabled = True
            ElseIf CalcMethod = slurrycalcEnum.slurrycalcDetailed Then
                EnableControlsInContainer(Nothing, FRM_MExponent, True, False, False)
                ' If the user option is already checked, its state is left as it is. Otherwise the
                ' calculated option is checked and its handler is called directly, so the
                ' calculation-related state it sets up is applied even when Checked was already
                ' True.
                If OPT_SolidMCalc_User.Checked Then
                    'already being triggered, nothing extra to do
                Else
                    'because calculated has a function embedded in it, it needs to be triggered explicitly also
                    OPT_SolidMCalc_Calculated.Checked = True
                    OPT_SolidMCalc_Calculated_CheckedChanged(OPT_SolidMCalc_Calculated, New EventArgs)
                End If
            End If

            CHK_SolidMOverride.Enabled = False

            If CalcMethod = slurrycalcEnum.slurrycalcDetailed Then
                ' The terminal-velocity parameter is used only by the detailed method; the other
                ' methods disable its frame.
                EnableControlsInContainer(Nothing, FRM_TermVelParam, True, False, True)
                'Set the box to an enabled and editable look
                EnableTextBox(TXT_SolidTermVelParam, True, False, False)
                ChangeTextBoxEditing(True, TXT_SolidTermVelParam)
                ' Gives an empty parameter a default when Xi is the chosen form; for example, an
                ' empty box with Xi checked becomes "1". An empty box under the other option is
                ' left empty.
                If TXT_SolidTermVelParam.Text = "" And OPT_TermVelParam_Xi.Checked = True Then
                    TXT_SolidTermVelParam.Text = "1"
                End If
                CHK_SolidTermVelParamOverride.Enabled = False
            Else
                EnableControlsInContainer(Nothing, FRM_TermVelParam, False, False, True)
            End If

            'd50
            If CalcMethod = slurrycalcEnum.slurrycalcMinimal Then
                ' D50 is not used by the minimal method; simplified and detailed make it editable
                ' with its units.
                LBL_SolidD50.Enabled = False
                EnableTextBox(TXT_SolidD50, False, False, False)
                CMB_SolidD50Units.Enabled = False
                CHK_SolidD50Override.Enabled = False
            Else
                LBL_SolidD50.Enabled = True
                EnableTextBox(TXT_SolidD50, True, False, False)
                ChangeTextBoxEditing(True, TXT_SolidD50)
                CMB_SolidD50Units.Enabled = True
                CHK_SolidD50Override.Enabled = False
            End If

            'd85
            If CalcMethod = slurrycalcEnum.slurrycalcDetailed And OPT_SolidMCalc_Calculated.Checked Then
                ' D85 is offered only for the detailed method with calculated M. That option's
                ' state was just settled by the M-exponent block above, so that block must stay
                ' before this one.
                LBL_SolidD85.Enabled = True
                EnableTextBox(TXT_SolidD85, True, False, False)
                ChangeTextBoxEditing(True, TXT_SolidD85)
                CMB_SolidD85Units.Enabled = True
                CHK_SolidD85Override.Enabled = False
            Else
                LBL_SolidD85.Enabled = False
                EnableTextBox(TXT_SolidD85, False, False, False)
                CMB_SolidD85Units.Enabled = False
                CHK_SolidD85Override.Enabled = False
            End If

            'bulk modulus
            LBL_SolidBulkModulus.Enabled = True
            ' Solid bulk modulus is editable for user-entered solids under every method.
            EnableTextBox(TXT_SolidBulkModulus, True, False, False)
            ChangeTextBoxEditing(True, TXT_SolidBulkModulus)
            CMB_SolidBulkModulusUnits.Enabled = True
            CHK_SolidBulkModulusOverride.Enabled = False
            'overall slurry condition
            LBL_ConcType.Enabled = True
            ' Concentration type, amount and units are enabled in both the user and database
            ' branches; the amount stays an entry field even when the other solid values come from
            ' the database.
            CMB_SlurryConcType.Enabled = True
            LBL_SolidAmount.Enabled = True
            EnableTextBox(TXT_SolidAmount, True, False, False)
            CMB_SolidConcentrationUnits.Enabled = True
            ' Mus and bed concentration never apply at the same time. Minimal enables Mus and
            ' disables the bed concentration; simplified and detailed do the reverse. The database
            ' branch repeats the same rule.
            If CalcMethod = slurrycalcEnum.slurrycalcMinimal Then
                LBL_Mus.Enabled = True
                EnableTextBox(TXT_Mus, True, True, False)
            Else
                LBL_Mus.Enabled = False
                EnableTextBox(TXT_Mus, False, True, False)
            End If
            If CalcMethod = slurrycalcEnum.slurrycalcMinimal Then
                LBL_BedCb.Enabled = False
                EnableTextBox(TXT_BedCb, False, True, False)
                CMB_BedCbUnits.Enabled = False
            Else
                LBL_BedCb.Enabled = True
                EnableTextBox(TXT_BedCb, True, True, False)
                CMB_BedCbUnits.Enabled = True
            End If
            'slurry physical properties section
            'basic
            LBL_SlurryHeaderSlurry.Enabled = True
            ' The enabled section header shows the slurry property boxes, and each box is passed
            ' through EnableTextBox twice, first with the True flags and then with all False.
            EnableTextBox(TXT_SlurryDensity, True, True, False)
            EnableTextBox(TXT_SlurryDensity, False, False, False)
            EnableTextBox(TXT_SlurryViscosity, True, True, False)
            EnableTextBox(TXT_SlurryViscosity, False, False, False)
            EnableTextBox(TXT_SlurryVP, True, True, False)
            EnableTextBox(TXT_SlurryVP, False, False, False)
            EnableTextBox(TXT_SlurryBulkModulus, True, True, False) 'Slurry BULK MODULUS
            EnableTextBox(TXT_SlurryBulkModulus, False, False, False)
            'advanced
            LBL_SlurryHeaderAdv.Enabled = True
            EnableTextBox(TXT_SlurryDensityAdv, True, True, False)
            EnableTextBox(TXT_SlurryDensityAdv, False, False, False)
            EnableTextBox(TXT_SlurryViscosityAdv, True, True, False)
            EnableTextBox(TXT_SlurryViscosityAdv, False, False, False)
            EnableTextBox(TXT_SlurryVaporPressureAdv, True, True, False)
            EnableTextBox(TXT_SlurryVaporPressureAdv, False, False, False)
            ' Only the advanced viscosity override is enabled here, since the basic one was hidden
            ' at the start.
            CHK_ViscosityOverrideAdv.Enabled = True
            EnableTextBox(TXT_SlurryViscosityAdv, True, True, False)
            EnableTextBox(TXT_SlurryViscosityAdv, False, False, False)
            EnableTextBox(TXT_SlurryBulkModulusAdv, True, True, False)
            EnableTextBox(TXT_SlurryBulkModulusAdv, False, False, False)
            'vs of slurry model
            EnableControlsInContainer(Nothing, FRM_VsmCalc, True, False, False)
            ' After the whole VSM frame is enabled, the selection handler is called so the
            ' controls inside it follow the current VSM method rather than the blanket enable.
            CMB_VSMCalcMethod_SelectedIndexChanged(CMB_VSMCalcMethod, New EventArgs)
            'When solid source is turned from none to user, set the model to the default
            If CMB_SlurryModel.AFTListSelectedValue = 0 And Not LoadFlag Then
                ' Only when the model is still the value-0 entry that the none branch sets, and
                ' not while LoadFlag is set, the model is moved to the AFTListGetIndex(5) entry.
                ' This way a model that was loaded or chosen by the user is kept.
                CMB_SlurryModel.SelectedIndex = CMB_SlurryModel.AFTListGetIndex(5)
            End If

        ElseIf SolidSource = solidsourceEnum.solidsourceDatabase Then
            'Solid props group
            CMB_SolidName.Enabled = True
            ' For database solids the name list is enabled. The solid values become read-only
            ' through ChangeTextBoxEditing(False, ...), their unit lists are disabled, and their
            ' override checkboxes are enabled instead.
            LBL_SolidProps.Enabled = True
            'solid basic
            LBL_SolidDensity.Enabled = True
            EnableTextBox(TXT_SolidDensity, False, False, False)
            ChangeTextBoxEditing(False, TXT_SolidDensity)
            CMB_SolidDensityUnits.Enabled = False
            CHK_SolidDensityOverride.Enabled = True
            'distribution of solids parameters
            If CalcMethod = slurrycalcEnum.slurrycalcMinimal Then
                EnableControlsInContainer(Nothing, FRM_MExponent, False, False, True)
            Else
                ' Outside the minimal method the M value is read-only. Both M options are cleared
                ' and disabled, the calculate button is disabled and the override is enabled,
                ' while the frame itself stays enabled so these controls remain visible in their
                ' states.
                EnableTextBox(TXT_SolidM, False, False, False)
                ChangeTextBoxEditing(False, TXT_SolidM)
                OPT_SolidMCalc_Calculated.Checked = False
                OPT_SolidMCalc_Calculated.Enabled = False
                OPT_SolidMCalc_User.Checked = False
                OPT_SolidMCalc_User.Enabled = False
                CHK_SolidMOverride.Enabled = True
                BTN_SlurryCalcM.Enabled = False
                FRM_MExponent.Enabled = True
            End If

            If CalcMethod = slurrycalcEnum.slurrycalcDetailed Then
                EnableControlsInContainer(Nothing, FRM_TermVelParam, True, False, True)
                ' In the detailed method the terminal-velocity frame is enabled, but its text is
                ' read-only and both parameter-form options are cleared and disabled, leaving the
                ' override checkbox as the only way to change the value.
                EnableTextBox(TXT_SolidTermVelParam, False, False, False)
                ChangeTextBoxEditing(False, TXT_SolidTermVelParam)
                Dim i As Integer
                For i = 0 To 1
                    OPT_TermVelParam_K.Checked = False
                    OPT_TermVelParam_K.Enabled = False
                    OPT_TermVelParam_Xi.Checked = False
                    OPT_TermVelParam_Xi.Enabled = False
                Next
                If TXT_SolidTermVelParam.Text = "" And OPT_TermVelParam_Xi.Checked = True Then
                    TXT_SolidTermVelParam.Text = "1"
                End If

                CHK_SolidTermVelParamOverride.Enabled = True
            Else
                EnableControlsInContainer(Nothing, FRM_TermVelParam, False, False, True)
            End If

            'd50
            If CalcMethod = slurrycalcEnum.slurrycalcMinimal Then
                LBL_SolidD50.Enabled = False
                EnableTextBox(TXT_SolidD50, False, False, False)
                CMB_SolidD50Units.Enabled = False
                CHK_SolidD50Override.Enabled = False
            Else
                LBL_SolidD50.Enabled = True
                ' Outside the minimal method, D50 is shown read-only with its override enabled,
                ' the same pattern used for density and bulk modulus.
                EnableTextBox(TXT_SolidD50, False, False, False)
                ChangeTextBoxEditing(False, TXT_SolidD50)
                CMB_SolidD50Units.Enabled = False
                CHK_SolidD50Override.Enabled = True
            End If

            'd85
            If CalcMethod = slurrycalcEnum.slurrycalcDetailed And OPT_SolidMCalc_Calculated.Checked Then
                ' This uses the same detailed-and-calculated condition as the user branch. Because
                ' the database M block above unchecks OPT_SolidMCalc_Calculated outside the
                ' minimal method, the condition depends on that block having run first.
                LBL_SolidD85.Enabled = True
                EnableTextBox(TXT_SolidD85, False, False, False)
                ChangeTextBoxEditing(False, TXT_SolidD85)
                CMB_SolidD85Units.Enabled = False
                CHK_SolidD85Override.Enabled = True
            Else
                LBL_SolidD85.Enabled = False
                EnableTextBox(TXT_SolidD85, False, False, False)
                CMB_SolidD85Units.Enabled = False
                CHK_SolidD85Override.Enabled = False
            End If

            'bulk modulus
            LBL_SolidBulkModulus.Enabled = True
            EnableTextBox(TXT_SolidBulkModulus, False, False, False)
            ' Bulk modulus follows the database pattern: the value is read-only, the units list is
            ' disabled and the override is enabled.
            ChangeTextBoxEditing(False, TXT_SolidBulkModulus)
            CMB_SolidBulkModulusUnits.Enabled = False
            CHK_SolidBulkModulusOverride.Enabled = True
            'overall slurry condition
            LBL_ConcType.Enabled = True
            CMB_SlurryConcType.Enabled = True
            LBL_SolidAmount.Enabled = True
            ' Solid amount stays editable with database solids, because the concentration is
            ' entered by the user in both sources.
            EnableTextBox(TXT_SolidAmount, True, False, False)
            CMB_SolidConcentrationUnits.Enabled = True
            If CalcMethod = slurrycalcEnum.slurrycalcMinimal Then
                LBL_Mus.Enabled = True
                EnableTextBox(TXT_Mus, True, True, False)
            Else
                LBL_Mus.Enabled = False
                EnableTextBox(TXT_Mus, False, True, False)
            End If
            If CalcMethod = slurrycalcEnum.slurrycalcMinimal Then
                LBL_BedCb.Enabled = False
                EnableTextBox(TXT_BedCb, False, True, False)
                CMB_BedCbUnits.Enabled = False
            Else
                LBL_BedCb.Enabled = True
                EnableTextBox(TXT_BedCb, True, True, False)
                CMB_BedCbUnits.Enabled = True
            End If
            'slurry physical properties section
            'basic
            LBL_SlurryHeaderSlurry.Enabled = True
            EnableTextBox(TXT_SlurryDensity, True, True, False)
            EnableTextBox(TXT_SlurryDensity, False, False, False)
            EnableTextBox(TXT_SlurryViscosity, True, True, False)
            EnableTextBox(TXT_SlurryViscosity, False, False, False)
            EnableTextBox(TXT_SlurryVP, True, True, False)
            EnableTextBox(TXT_SlurryVP, False, False, False)
            EnableTextBox(TXT_SlurryBulkModulus, True, True, False) 'Slurry BULK MODULUS
            EnableTextBox(TXT_SlurryBulkModulus, False, False, False)
            'advanced
            LBL_SlurryHeaderAdv.Enabled = True
            EnableTextBox(TXT_SlurryDensityAdv, True, True, False)
            EnableTextBox(TXT_SlurryDensityAdv, False, False, False)
            EnableTextBox(TXT_SlurryViscosityAdv, True, True, False)
            EnableTextBox(TXT_SlurryViscosityAdv, False, False, False)
            EnableTextBox(TXT_SlurryVaporPressureAdv, True, True, False)
            EnableTextBox(TXT_SlurryVaporPressureAdv, False, False, False)
            CHK_ViscosityOverrideAdv.Enabled = True
            EnableTextBox(TXT_SlurryViscosityAdv, True, True, False)
            EnableTextBox(TXT_SlurryViscosityAdv, False, False, False)
            EnableTextBox(TXT_SlurryBulkModulusAdv, True, True, False)
            EnableTextBox(TXT_SlurryBulkModulusAdv, False, False, False)
            'vs of solid model
            EnableControlsInContainer(Nothing, FRM_VsmCalc, True, False, False)
            ' As in the user branch, the VSM handler is called after the frame is enabled so the
            ' method-specific controls inside it settle.
            CMB_VSMCalcMethod_SelectedIndexChanged(CMB_VSMCalcMethod, New EventArgs)
            'When solid source is turned from none to database, set the model to the default
            If CMB_SlurryModel.AFTListSelectedValue = 0 And Not LoadFlag Then
                ' This uses the same value-0 check and LoadFlag guard as the user branch, so
                ' switching from none to database also picks the default model.
                CMB_SlurryModel.SelectedIndex = CMB_SlurryModel.AFTListGetIndex(5)
            End If
            If Not EmptyString(CMB_SolidName.Text) Then
                ' When a solid name is already present, its selection handler is called again so
                ' the read-only values match that solid under the control states just set. If
                ' EmptyString reports the name as empty, the handler is skipped.
                CMB_SolidName_SelectedIndexChanged(CMB_SolidName, New EventArgs)
            End If
        End If
        ' This runs after whichever branch ran, and also when no branch matched.
        ToggleHighlightTwice()
    End Sub
End Class

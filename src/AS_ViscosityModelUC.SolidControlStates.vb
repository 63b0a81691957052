' Sets which solid-property and slurry-result controls on the viscosity-model user control are
' enabled, editable, checked and visible. It does this from two option groups: the solid source
' (none, user-entered or database) and the slurry calculation level (minimal, simplified or
' detailed). The solid source picks one of three branches. Inside the user and database branches,
' the calculation level decides which of the M exponent, terminal-velocity, D50, D85, Mus and bed
' concentration inputs take part. Some branches call other event handlers directly so that their
' logic runs as part of the arrangement. Option Compare Text makes string comparisons in this file
' case-insensitive.
Option Compare Text

#Region " Imports "

#End Region

Partial Class AS_ViscosityModelUC
    Inherits System.Windows.Forms.UserControl

#Region " Source-Specific UI Setup "

    ''' <summary>
    ''' Reads both option groups, clears the slurry viscosity override's visibility, then runs one
    ''' source branch and ends with ToggleHighlightTwice. If GetOption returns a value that matches
    ''' none of the three Case labels, no branch runs, and only the first and last steps take
    ''' effect.
    ''' </summary>
    Private Sub ArrangeSolidControlStates()
        ' The calculation level is read here but used only inside the user and database branches;
        ' the none branch ignores it.
        Dim slurrycalcState As slurrycalcEnum = CType(GetOption(FRM_CalcMethod, -1), slurrycalcEnum)
        Dim solidsourceState As solidsourceEnum = CType(GetOption(FRM_SolidProps, -1), solidsourceEnum)
        ' No branch below sets Visible back to True, so every path through this method leaves this
        ' checkbox hidden.
        CHK_SlurryViscosityOverride.Visible = False
        Dim k As Integer

        ' Arrange the solid-inputs tab accordingly. 
        Select Case solidsourceState
            ' With no solid, every solid input, M and terminal-velocity frame, and slurry result
            ' box is disabled. Both viscosity override checkboxes are unchecked so that no
            ' override stays active while it cannot be changed. The slurry model is forced to
            ' None.
            Case solidsourceEnum.solidsourceNone
                CMB_SolidName.Enabled = False
                LBL_SolidProps.Enabled = False
                LBL_SolidDensity.Enabled = False
                EnableTextBox(TXT_SolidDensity, False, False, False)
                CMB_SolidDensityUnits.Enabled = False
                CHK_SolidDensityOverride.Enabled = False
                EnableControlsInContainer(Nothing, FRM_MExponent, False, False, True)
                EnableControlsInContainer(Nothing, FRM_TermVelParam, False, False, True)
                LBL_SolidD50.Enabled = False
                EnableTextBox(TXT_SolidD50, False, False, False)
                CMB_SolidD50Units.Enabled = False
                CHK_SolidD50Override.Enabled = False
                LBL_SolidD85.Enabled = False
                EnableTextBox(TXT_SolidD85, False, False, False)
                CMB_SolidD85Units.Enabled = False
                CHK_SolidD85Override.Enabled = False
                LBL_SolidBulkModulus.Enabled = False
                EnableTextBox(TXT_SolidBulkModulus, False, False, False)
                CMB_SolidBulkModulusUnits.Enabled = False
                CHK_SolidBulkModulusOverride.Enabled = False
                LBL_ConcType.Enabled = False
                CMB_SlurryConcType.Enabled = False
                LBL_SolidAmount.Enabled = False
                EnableTextBox(TXT_SolidAmount, False, False, False)
                CMB_SolidConcentrationUnits.Enabled = False
                LBL_Mus.Enabled = False
                EnableTextBox(TXT_Mus, False, True, False)
                LBL_BedCb.Enabled = False
                EnableTextBox(TXT_BedCb, False, True, False)
                CMB_BedCbUnits.Enabled = False
                LBL_SlurryHeaderSlurry.Enabled = False
                EnableTextBox(TXT_SlurryDensity, False, True, False)
                EnableTextBox(TXT_SlurryViscosity, False, True, False)
                EnableTextBox(TXT_SlurryVP, False, True, False)
                CHK_SlurryViscosityOverride.Enabled = False
                CHK_SlurryViscosityOverride.CheckState = CheckState.Unchecked
                EnableTextBox(TXT_SlurryBulkModulus, False, True, False)
                LBL_SlurryHeaderAdv.Enabled = False
                EnableTextBox(TXT_SlurryDensityAdv, False, True, False)
                EnableTextBox(TXT_SlurryViscosityAdv, False, True, False)
                EnableTextBox(TXT_SlurryVaporPressureAdv, False, True, False)
                EnableTextBox(TXT_SlurryBulkModulusAdv, False, True, False)
                CHK_ViscosityOverrideAdv.Enabled = False
                CHK_ViscosityOverrideAdv.CheckState = CheckState.Unchecked
                EnableTextBox(TXT_SlurryViscosityAdv, False, True, False)
                EnableControlsInContainer(Nothing, FRM_VsmCalc, False, False, True)
                CMB_SlurryModel.SelectedIndex = CMB_SlurryModel.AFTListGetIndex(MODELS.Slurry.SlurryModelEnum.None)
            ' User-entered solid. Property boxes are enabled and made editable, and their unit
            ' combos are enabled. The override checkboxes stay disabled, because the values come
            ' straight from the user. This is the reverse of the database branch.
            Case solidsourceEnum.solidsourceUser
                CMB_SolidName.Enabled = False
                LBL_SolidProps.Enabled = True
                LBL_SolidDensity.Enabled = True
                EnableTextBox(TXT_SolidDensity, True, False, False)
                ChangeTextBoxEditing(True, TXT_SolidDensity)
                CMB_SolidDensityUnits.Enabled = True
                CHK_SolidDensityOverride.Enabled = False
                CHK_SolidMOverride.Enabled = False
                ' Minimal level passes (False, True, True) for the M frame, the same flags the
                ' none branch uses for the terminal-velocity frame. The M option buttons are left
                ' as they are.
                If (slurrycalcState = slurrycalcEnum.slurrycalcMinimal) Then
                    EnableControlsInContainer(Nothing, FRM_MExponent, False, True, True)
                ElseIf (slurrycalcState = slurrycalcEnum.slurrycalcSimplified) Then
                    ' Simplified level allows only a user-entered M. User is checked, Calculated
                    ' is disabled, and the User handler is called directly. Setting Checked to a
                    ' value it already has raises no CheckedChanged event, so the direct call
                    ' makes the handler's logic run in every case.
                    EnableControlsInContainer(Nothing, FRM_MExponent, True, True, False)
                    OPT_SolidMCalc_User.Checked = True
                    OPT_SolidMCalc_User_CheckedChanged(OPT_SolidMCalc_User, New EventArgs)
                    OPT_SolidMCalc_Calculated.Enabled = False
                    OPT_SolidMCalc_User.Enabled = True
                ElseIf (slurrycalcState = slurrycalcEnum.slurrycalcDetailed) Then
                    EnableControlsInContainer(Nothing, FRM_MExponent, True, False, False)
                    ' At the detailed level, an existing User choice is kept unchanged. Otherwise
                    ' Calculated is selected and its handler is called directly, for the same
                    ' reason as the simplified case.
                    If OPT_SolidMCalc_User.Checked = True Then
                    Else
                        OPT_SolidMCalc_Calculated.Checked = True
                        OPT_SolidMCalc_Calculated_CheckedChanged(OPT_SolidMCalc_Calculated, New EventArgs)
                    End If
                End If
                CHK_SolidMOverride.Enabled = False
                ' The terminal-velocity frame is active only at the detailed level; at the other
                ' levels it is disabled with the same flags as the none branch.
                If (slurrycalcState = slurrycalcEnum.slurrycalcDetailed) Then
                    EnableControlsInContainer(Nothing, FRM_TermVelParam, True, False, True)
                    EnableTextBox(TXT_SolidTermVelParam, True, False, False)
                    ChangeTextBoxEditing(True, TXT_SolidTermVelParam)
                    ' Supplies a default only for the Xi form. For example, an empty box with Xi
                    ' checked becomes "1", while an empty box with K checked stays empty.
                    If TXT_SolidTermVelParam.Text = "" And OPT_TermVelParam_Xi.Checked = True Then
                        TXT_SolidTermVelParam.Text = "1"
                    End If
                    CHK_SolidTermVelParamOverride.Enabled = False
                Else
                    EnableControlsInContainer(Nothing, FRM_TermVelParam, False, False, True)
                End If
                ' D50 is needed at every level except minimal.
                If (slurrycalcState = slurrycalcEnum.slurrycalcMinimal) Then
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
                ' This reads OPT_SolidMCalc_Calculated after the M block above may have changed
                ' it, so that block must run first. D85 is enabled only at the detailed level with
                ' calculated M. For example, detailed with User checked leaves D85 disabled.
                If (slurrycalcState = slurrycalcEnum.slurrycalcDetailed And OPT_SolidMCalc_Calculated.Checked = True) Then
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
                LBL_SolidBulkModulus.Enabled = True
                EnableTextBox(TXT_SolidBulkModulus, True, False, False)
                ChangeTextBoxEditing(True, TXT_SolidBulkModulus)
                CMB_SolidBulkModulusUnits.Enabled = True
                CHK_SolidBulkModulusOverride.Enabled = False
                ' Concentration type, solid amount and its units are enabled at every calculation
                ' level.
                LBL_ConcType.Enabled = True
                CMB_SlurryConcType.Enabled = True
                LBL_SolidAmount.Enabled = True
                EnableTextBox(TXT_SolidAmount, True, False, False)
                CMB_SolidConcentrationUnits.Enabled = True
                ' Mus and bed concentration are mutually exclusive by level. Minimal enables Mus
                ' and disables bed concentration; simplified and detailed do the opposite.
                If (slurrycalcState = slurrycalcEnum.slurrycalcMinimal) Then
                    LBL_Mus.Enabled = True
                    EnableTextBox(TXT_Mus, True, True, False)
                Else
                    LBL_Mus.Enabled = False
                    EnableTextBox(TXT_Mus, False, True, False)
                End If
                If (slurrycalcState = slurrycalcEnum.slurrycalcMinimal) Then
                    LBL_BedCb.Enabled = False
                    EnableTextBox(TXT_BedCb, False, True, False)
                    CMB_BedCbUnits.Enabled = False
                Else
                    LBL_BedCb.Enabled = True
                    EnableTextBox(TXT_BedCb, True, True, False)
                    CMB_BedCbUnits.Enabled = True
                End If
                LBL_SlurryHeaderSlurry.Enabled = True
                ' Each slurry result box gets two EnableTextBox calls in a row with different
                ' flags. The second call runs last, so its flags decide the final state; the pairs
                ' must stay in this order.
                EnableTextBox(TXT_SlurryDensity, True, True, False)
                EnableTextBox(TXT_SlurryDensity, False, False, False)
                EnableTextBox(TXT_SlurryViscosity, True, True, False)
                EnableTextBox(TXT_SlurryViscosity, False, False, False)
                EnableTextBox(TXT_SlurryVP, True, True, False)
                EnableTextBox(TXT_SlurryVP, False, False, False)
                EnableTextBox(TXT_SlurryBulkModulus, True, True, False)
                EnableTextBox(TXT_SlurryBulkModulus, False, False, False)
                LBL_SlurryHeaderAdv.Enabled = True
                EnableTextBox(TXT_SlurryDensityAdv, True, True, False)
                EnableTextBox(TXT_SlurryDensityAdv, False, False, False)
                EnableTextBox(TXT_SlurryViscosityAdv, True, True, False)
                EnableTextBox(TXT_SlurryViscosityAdv, False, False, False)
                EnableTextBox(TXT_SlurryVaporPressureAdv, True, True, False)
                EnableTextBox(TXT_SlurryVaporPressureAdv, False, False, False)
                ' Unlike the none branch, the advanced viscosity override checkbox is enabled
                ' here, and its checked state is left as it was.
                CHK_ViscosityOverrideAdv.Enabled = True
                EnableTextBox(TXT_SlurryViscosityAdv, True, True, False)
                EnableTextBox(TXT_SlurryViscosityAdv, False, False, False)
                EnableTextBox(TXT_SlurryBulkModulusAdv, True, True, False)
                EnableTextBox(TXT_SlurryBulkModulusAdv, False, False, False)
                EnableControlsInContainer(Nothing, FRM_VsmCalc, True, False, False)
                ' The VSM method handler runs after the blanket enable of FRM_VsmCalc. That way,
                ' whatever the handler sets for the current selection is not overwritten by the
                ' container call.
                CMB_VSMCalcMethod_SelectedIndexChanged(CMB_VSMCalcMethod, New EventArgs)
                ' A None model is replaced with PolydisperseRoot only while LoadFlag is False.
                ' While LoadFlag is set, the None selection is left as it is.
                If CMB_SlurryModel.AFTListSelectedValue = MODELS.Slurry.SlurryModelEnum.None And Not LoadFlag Then
                    CMB_SlurryModel.SelectedIndex = CMB_SlurryModel.AFTListGetIndex(MODELS.Slurry.SlurryModelEnum.PolydisperseRoot)
                End If
            ' Database solid. The solid name combo is enabled, property boxes are disabled and
            ' made read-only, and unit combos are disabled. Each property's override checkbox is
            ' enabled instead, which is the reverse of the user branch.
            Case solidsourceEnum.solidsourceDatabase
                CMB_SolidName.Enabled = True
                LBL_SolidProps.Enabled = True
                LBL_SolidDensity.Enabled = True
                EnableTextBox(TXT_SolidDensity, False, False, False)
                ChangeTextBoxEditing(False, TXT_SolidDensity)
                CMB_SolidDensityUnits.Enabled = False
                CHK_SolidDensityOverride.Enabled = True
                If (slurrycalcState = slurrycalcEnum.slurrycalcMinimal) Then ' If minimal, we'll only see M (exponent) [plus header] disabled. 
                    EnableControlsInContainer(Nothing, FRM_MExponent, False, False, True)
                Else ' detailed and simplified
                    ' Here the M controls are set one by one instead of through
                    ' EnableControlsInContainer. The frame stays enabled, both option buttons are
                    ' cleared and disabled, the calculate button is disabled, and only the
                    ' override checkbox is active.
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
                ' At the detailed level, the terminal-velocity frame is enabled but its value box
                ' is read-only. The K and Xi option buttons are unchecked and disabled, and the
                ' override checkbox is enabled.
                If (slurrycalcState = slurrycalcEnum.slurrycalcDetailed) Then
                    EnableControlsInContainer(Nothing, FRM_TermVelParam, True, False, True)
                    EnableTextBox(TXT_SolidTermVelParam, False, False, False)
                    ChangeTextBoxEditing(False, TXT_SolidTermVelParam)
                    ' The loop variable k is not used, so the body sets the same four values on
                    ' each of its two passes.
                    For k = 0 To 1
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
                ' D50 follows the same level rule as the user branch, but it is shown read-only
                ' with its override checkbox enabled.
                If (slurrycalcState = slurrycalcEnum.slurrycalcMinimal) Then
                    LBL_SolidD50.Enabled = False
                    EnableTextBox(TXT_SolidD50, False, False, False)
                    CMB_SolidD50Units.Enabled = False
                    CHK_SolidD50Override.Enabled = False
                Else
                    LBL_SolidD50.Enabled = True
                    EnableTextBox(TXT_SolidD50, False, False, False)
                    ChangeTextBoxEditing(False, TXT_SolidD50)
                    CMB_SolidD50Units.Enabled = False
                    CHK_SolidD50Override.Enabled = True
                End If
                ' This reads OPT_SolidMCalc_Calculated after the non-minimal M block above has set
                ' Checked to False.
                If (slurrycalcState = slurrycalcEnum.slurrycalcDetailed And OPT_SolidMCalc_Calculated.Checked = True) Then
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
                ' Bulk modulus is read-only at every level, with only its override checkbox
                ' enabled.
                LBL_SolidBulkModulus.Enabled = True
                EnableTextBox(TXT_SolidBulkModulus, False, False, False)
                ChangeTextBoxEditing(False, TXT_SolidBulkModulus)
                CMB_SolidBulkModulusUnits.Enabled = False
                CHK_SolidBulkModulusOverride.Enabled = True
                LBL_ConcType.Enabled = True
                CMB_SlurryConcType.Enabled = True
                LBL_SolidAmount.Enabled = True
                ' The solid amount stays editable with the database source as well, just as in the
                ' user branch, since it is not a property taken from the solid record.
                EnableTextBox(TXT_SolidAmount, True, False, False)
                CMB_SolidConcentrationUnits.Enabled = True
                ' Mus and bed concentration use the same level split as the user branch: minimal
                ' enables Mus only, and the other levels enable bed concentration only.
                If (slurrycalcState = slurrycalcEnum.slurrycalcMinimal) Then
                    LBL_Mus.Enabled = True
                    EnableTextBox(TXT_Mus, True, True, False)
                Else
                    LBL_Mus.Enabled = False
                    EnableTextBox(TXT_Mus, False, True, False)
                End If
                If (slurrycalcState = slurrycalcEnum.slurrycalcMinimal) Then
                    LBL_BedCb.Enabled = False
                    EnableTextBox(TXT_BedCb, False, True, False)
                    CMB_BedCbUnits.Enabled = False
                Else
                    LBL_BedCb.Enabled = True
                    EnableTextBox(TXT_BedCb, True, True, False)
                    CMB_BedCbUnits.Enabled = True
                End If
                ' These are the same paired EnableTextBox calls as in the user branch, so the
                ' second call of each pair decides the final state here too.
                LBL_SlurryHeaderSlurry.Enabled = True
                EnableTextBox(TXT_SlurryDensity, True, True, False)
                EnableTextBox(TXT_SlurryDensity, False, False, False)
                EnableTextBox(TXT_SlurryViscosity, True, True, False)
                EnableTextBox(TXT_SlurryViscosity, False, False, False)
                EnableTextBox(TXT_SlurryVP, True, True, False)
                EnableTextBox(TXT_SlurryVP, False, False, False)
                EnableTextBox(TXT_SlurryBulkModulus, True, True, False)
                EnableTextBox(TXT_SlurryBulkModulus, False, False, False)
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
                ' The same order rule as in the user branch: the VSM handler runs after the
                ' container call, and the model default applies only when not loading.
                EnableControlsInContainer(Nothing, FRM_VsmCalc, True, False, False)
                CMB_VSMCalcMethod_SelectedIndexChanged(CMB_VSMCalcMethod, New EventArgs)
                If CMB_SlurryModel.AFTListSelectedValue = MODELS.Slurry.SlurryModelEnum.None And Not LoadFlag Then
                    CMB_SlurryModel.SelectedIndex = CMB_SlurryModel.AFTListGetIndex(MODELS.Slurry.SlurryModelEnum.PolydisperseRoot)
                End If
                ' The solid name handler runs last, after all enable and read-only settings above,
                ' and only when EmptyString reports that the combo holds a name.
                If Not EmptyString(CMB_SolidName.Text) Then
                    CMB_SolidName_SelectedIndexChanged(CMB_SolidName, New EventArgs)
                End If
        End Select

        ' Runs after whichever branch was taken, and also when no Case matched.
        ToggleHighlightTwice()
    End Sub

#End Region

End Class

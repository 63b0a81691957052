' Sets the enabled and editable state of the controls on the solids and slurry definition panel.
' The states depend on the solid source, the slurry calculation method and each override checkbox.
' One routine handles a database solid under a chosen calculation method. The two Jalbelia
' routines handle no solid, and a database solid with no method switch. Most properties follow one
' pattern: with the override checked, the text box and units combo are opened for entry; with it
' unchecked, the box is locked and LoadSolidProperties is called for that property. Because the
' routines read checkbox, option and combo states, they have to run again whenever one of those
' changes.
Imports System.Math
Imports DevExpress.XtraEditors
Imports DevExpress.XtraCharts
Imports CodeBase.CommonConstants
Imports CodeBase.UnitConverterClass
Imports CodeBase.GlobalDeclarations
Imports CodeBase.MathFunctions
Imports CodeBase.FrameworkTranslation
Imports AFT.FL2
Imports DevExpress.Charts.Model
Imports CodeBase.CommonControls

Partial Friend Class AS_SSLSolidsSlurryDefUC
    Inherits System.Windows.Forms.UserControl

#Region "UI CODE"
    ''' <summary>
    ''' Builds the panel for a solid picked from the database. Simple shuts off the M exponent, mesh
    ''' data, D50 and D85, and leaves Mus open. Detailed opens the terminal velocity parameter and,
    ''' when M is calculated, D85. Any other method value falls into the Case Else branches, so it
    ''' behaves like Detailed except for those two groups. Worked case: Detailed, with M calculated
    ''' and the D85 override unchecked, loads D85 and shows it locked with its override still
    ''' clickable.
    ''' </summary>
    Private Sub ArrangeControlStates_WAC_DatabaseSolid(ByVal CalcMethod As slurrycalcEnum)

        FRM_CalcMethod.Enabled = True
        ' The solid picker is enabled only when the combo holds at least one entry; an empty list
        ' leaves it disabled.
        If CMB_SolidName.Items.Count > 0 Then CMB_SolidName.Enabled = True Else CMB_SolidName.Enabled = False
        LBL_SolidProps.Enabled = True

        ' Override checked means the user types the density and picks its units. Unchecked locks
        ' the box, disables the units combo and asks LoadSolidProperties for the density property.
        If CHK_SolidDensityOverride.Checked = True Then
            LBL_SolidDensity.Enabled = True
            CommonControls.EnableTextBox(TXT_SolidDensity, True, False, False)
            CMB_SolidDensityUnits.Enabled = True
        Else
            LBL_SolidDensity.Enabled = True
            CommonControls.EnableTextBox(TXT_SolidDensity, True, False, False)
            CommonControls.EnableTextBox(TXT_SolidDensity, False, False, False)
            CommonControls.ChangeTextBoxEditing(False, TXT_SolidDensity)
            CMB_SolidDensityUnits.Enabled = False
            LoadSolidProperties(solidsPropertyEnum.SolidsPropertyDensity)
        End If
        CHK_SolidDensityOverride.Enabled = True

        ' The M exponent group is off under Simple. Under any other method with the M override
        ' checked, both the Calculated and User options are selectable.
        Select Case CalcMethod
            Case slurrycalcEnum.slurrycalcSimple
                FRM_MExponent.Enabled = False
                CHK_SolidMOverride.Enabled = False
                CommonControls.EnableTextBox(TXT_SolidM, False, True, True)
            Case Else
                If CHK_SolidMOverride.Checked = True Then
                    FRM_MExponent.Enabled = True
                    CHK_SolidMOverride.Enabled = True
                    OPT_SolidMCalc_Calculated.Enabled = True
                    OPT_SolidMCalc_User.Enabled = True
                    ' With User M, the calculate button and the text box are open for entry. With
                    ' Calculated M, the button is off and the box is not editable.
                    If OPT_SolidMCalc_User.Checked = True Then
                        BTN_SlurryCalcM.Enabled = True
                        CommonControls.EnableTextBox(TXT_SolidM, True, False, False)
                    Else
                        BTN_SlurryCalcM.Enabled = False
                        CommonControls.EnableTextBox(TXT_SolidM, False, False, True)
                    End If
                Else
                    ' Without the M override, LoadSolidProperties is called for the M exponent and
                    ' the box is locked. Of the two options, only the one already checked stays
                    ' enabled, so the stored choice is visible but cannot be switched. Example:
                    ' User checked leaves User enabled and Calculated disabled.
                    FRM_MExponent.Enabled = True
                    LoadSolidProperties(solidsPropertyEnum.solidsPropertyMExponent)
                    CommonControls.EnableTextBox(TXT_SolidM, True, False, False)
                    CommonControls.EnableTextBox(TXT_SolidM, False, False, False)
                    CommonControls.ChangeTextBoxEditing(False, TXT_SolidM)
                    BTN_SlurryCalcM.Enabled = False
                    CHK_SolidMOverride.Enabled = True
                    If OPT_SolidMCalc_User.Checked = True Then
                        OPT_SolidMCalc_Calculated.Enabled = False
                        OPT_SolidMCalc_User.Enabled = True
                    Else
                        OPT_SolidMCalc_User.Enabled = False
                        OPT_SolidMCalc_Calculated.Enabled = True
                    End If
                End If
        End Select
        ' The override checkbox is enabled before the method test, but only Detailed enables the
        ' FRM_TermVelParam frame.
        CHK_SolidTermVelParamOverride.Enabled = True
        Select Case CalcMethod
            Case slurrycalcEnum.slurrycalcDetailed
                FRM_TermVelParam.Enabled = True
                ' With the override checked, both the K and Xi options can be picked. Without it,
                ' LoadSolidProperties is called for the VoVs property, and only the option already
                ' checked stays enabled, as with the M exponent options.
                If CHK_SolidTermVelParamOverride.Checked = True Then
                    CommonControls.EnableTextBox(TXT_SolidTermVelParam, True, False, False)
                    OPT_TermVelParam_K.Enabled = True
                    OPT_TermVelParam_Xi.Enabled = True

                Else
                    LoadSolidProperties(solidsPropertyEnum.solidsPropertyVoVs)
                    CommonControls.EnableTextBox(TXT_SolidTermVelParam, False, False, False)
                    CommonControls.ChangeTextBoxEditing(False, TXT_SolidTermVelParam)

                    If OPT_TermVelParam_K.Checked = True Then
                        OPT_TermVelParam_K.Enabled = True
                        OPT_TermVelParam_Xi.Enabled = False
                    Else
                        OPT_TermVelParam_K.Enabled = False
                        OPT_TermVelParam_Xi.Enabled = True
                    End If

                End If

            Case Else
                FRM_TermVelParam.Enabled = False
        End Select

        ' With AutoCheck off, clicking this checkbox does not toggle it; its Checked state comes
        ' only from the lines below, driven by the size type.
        CHK_UseMeshData.AutoCheck = False

        Select Case CalcMethod

            Case slurrycalcEnum.slurrycalcSimple
                CHK_UseMeshData.Enabled = False
                CHK_UseMeshData.Checked = False
                FRM_MeshData.Enabled = False
                CMB_SizeMeshType.Enabled = False
                CommonControls.EnableGrid(GRD_MeshData, False, True)

            Case Else

                ' The PSD property is loaded before the size type is tested, so the test reads
                ' CMB_SizeMeshType as it stands after that load.
                LoadSolidProperties(solidsPropertyEnum.solidsPropertyPSD)

                ' A Particle or Mesh size type turns mesh data on and makes the grid editable. Any
                ' other selection turns mesh data off and locks the grid. The size type combo
                ' itself is disabled in both cases.
                If CMB_SizeMeshType.SelectedIndex = CMB_SizeMeshType.AFTListGetIndex(SizeMeshTypeEnum.Particle) Or CMB_SizeMeshType.SelectedIndex = CMB_SizeMeshType.AFTListGetIndex(SizeMeshTypeEnum.Mesh) Then
                    CMB_SizeMeshType.Enabled = False
                    CHK_UseMeshData.Enabled = True
                    CHK_UseMeshData.Checked = True
                    FRM_MeshData.Enabled = True
                    CommonControls.EnableGrid(GRD_MeshData, True, False)
                Else
                    CHK_UseMeshData.Enabled = False
                    CHK_UseMeshData.Checked = False
                    FRM_MeshData.Enabled = False
                    CMB_SizeMeshType.Enabled = False
                    CommonControls.EnableGrid(GRD_MeshData, False, True)
                End If
        End Select

        ' D50 is off under Simple. Under other methods its override decides: checked opens the box
        ' and units, unchecked loads the D50 property and locks it. In both cases the label and
        ' override checkbox stay enabled.
        Select Case CalcMethod
            Case slurrycalcEnum.slurrycalcSimple
                CMB_SolidD50Units.Enabled = False
                CommonControls.EnableTextBox(TXT_SolidD50, False, True, True)
                CHK_SolidD50Override.Enabled = False
                LBL_SolidD50.Enabled = False
            Case Else

                If CHK_SolidD50Override.Checked = True Then
                    CommonControls.EnableTextBox(TXT_SolidD50, True, False, False)
                    CHK_SolidD50Override.Enabled = True
                    LBL_SolidD50.Enabled = True
                    CHK_SolidD50Override.Enabled = True
                    CMB_SolidD50Units.Enabled = True
                Else
                    LoadSolidProperties(solidsPropertyEnum.solidsPropertyD50)
                    CommonControls.EnableTextBox(TXT_SolidD50, True, False, False)
                    CommonControls.EnableTextBox(TXT_SolidD50, False, False, False)
                    CommonControls.ChangeTextBoxEditing(False, TXT_SolidD50)
                    CHK_SolidD50Override.Enabled = True
                    LBL_SolidD50.Enabled = True
                    CMB_SolidD50Units.Enabled = False
                End If
        End Select

        ' D85 is open only under Detailed with the Calculated M option checked. Otherwise it is
        ' disabled whatever its override says. Example: Detailed with User M disables D85 and its
        ' override, even if that override was checked.
        Select Case CalcMethod
            Case slurrycalcEnum.slurrycalcDetailed
                If OPT_SolidMCalc_Calculated.Checked = True Then
                    If CHK_SolidD85Override.Checked = True Then
                        LBL_SolidD85.Enabled = True
                        CommonControls.EnableTextBox(TXT_SolidD85, True, False, False)
                        CMB_SolidD85Units.Enabled = True
                        CHK_SolidD85Override.Enabled = True

                    Else
                        LoadSolidProperties(solidsPropertyEnum.solidsPropertyD85)
                        LBL_SolidD85.Enabled = True
                        CommonControls.EnableTextBox(TXT_SolidD85, True, False, False)
                        CommonControls.EnableTextBox(TXT_SolidD85, False, False, False)
                        CommonControls.ChangeTextBoxEditing(False, TXT_SolidD85)
                        CMB_SolidD85Units.Enabled = False
                        CHK_SolidD85Override.Enabled = True

                    End If

                Else
                    LBL_SolidD85.Enabled = False
                    CommonControls.EnableTextBox(TXT_SolidD85, False, True, True)
                    CMB_SolidD85Units.Enabled = False
                    CHK_SolidD85Override.Enabled = False
                End If
            Case Else
                LBL_SolidD85.Enabled = False
                CommonControls.EnableTextBox(TXT_SolidD85, False, True, True)
                CMB_SolidD85Units.Enabled = False
                CHK_SolidD85Override.Enabled = False
        End Select

        ' D100 and its override stay disabled under every method.
        LBL_SolidD100.Enabled = False
        CommonControls.EnableTextBox(TXT_SolidD100, False, True, True)
        CMB_SolidD100Units.Enabled = False
        CHK_SolidD100Override.Enabled = False

        ' Bulk modulus follows the same override pattern as density and does not depend on the
        ' calculation method.
        If CHK_SolidBulkModulusOverride.Checked = True Then
            LBL_SolidBulkModulus.Enabled = True
            CommonControls.EnableTextBox(TXT_SolidBulkModulus, True, False, False)
            CMB_SolidBulkModulusUnits.Enabled = True
        Else
            LBL_SolidBulkModulus.Enabled = True
            CommonControls.EnableTextBox(TXT_SolidBulkModulus, True, False, False)
            CommonControls.EnableTextBox(TXT_SolidBulkModulus, False, False, False)
            CommonControls.ChangeTextBoxEditing(False, TXT_SolidBulkModulus)
            CMB_SolidBulkModulusUnits.Enabled = False
            LoadSolidProperties(solidsPropertyEnum.solidsPropertyBulkModulus)

        End If
        CHK_SolidBulkModulusOverride.Enabled = True

        ' Concentration type, amount and units are open for a database solid under every method.
        LBL_ConcType.Enabled = True
        CMB_SlurryConcType.Enabled = True
        LBL_SolidAmount.Enabled = True
        CommonControls.EnableTextBox(TXT_SolidAmount, True, False, False)
        CMB_SolidConcentrationUnits.Enabled = True

        ' Mus takes entry only under Simple. The BedCb block below is the opposite: it is open
        ' under every method except Simple.
        Select Case CalcMethod
            Case slurrycalcEnum.slurrycalcSimple
                LBL_Mus.Enabled = True
                CommonControls.EnableTextBox(TXT_Mus, True, True, False)
            Case Else
                LBL_Mus.Enabled = False
                CommonControls.EnableTextBox(TXT_Mus, False, True, False)
        End Select

        Select Case CalcMethod
            Case slurrycalcEnum.slurrycalcSimple
                LBL_BedCb.Enabled = False
                CommonControls.EnableTextBox(TXT_BedCb, False, True, False)
                CMB_BedCbUnits.Enabled = False
            Case Else
                LBL_BedCb.Enabled = True
                CommonControls.EnableTextBox(TXT_BedCb, True, True, False)
                CMB_BedCbUnits.Enabled = True
        End Select

        ' Each calculated slurry field, basic and advanced, is enabled and then disabled, so every
        ' one ends with the enable argument set to False.
        LBL_SlurryHeaderSlurry.Enabled = True
        CommonControls.EnableTextBox(TXT_SlurryDensity, True, True, False)
        CommonControls.EnableTextBox(TXT_SlurryDensity, False, False, False)
        CommonControls.EnableTextBox(TXT_SlurryViscosity, True, True, False)
        CommonControls.EnableTextBox(TXT_SlurryViscosity, False, False, False)
        CommonControls.EnableTextBox(TXT_SlurryVP, True, True, False)
        CommonControls.EnableTextBox(TXT_SlurryVP, False, False, False)
        CommonControls.EnableTextBox(TXT_SlurryBulkModulus, True, True, False)
        CommonControls.EnableTextBox(TXT_SlurryBulkModulus, False, False, False)

        LBL_SlurryHeaderAdv.Enabled = True
        CommonControls.EnableTextBox(TXT_SlurryDensityAdv, True, True, False)
        CommonControls.EnableTextBox(TXT_SlurryDensityAdv, False, False, False)
        CommonControls.EnableTextBox(TXT_SlurryViscosityAdv, True, True, False)
        CommonControls.EnableTextBox(TXT_SlurryViscosityAdv, False, False, False)
        CommonControls.EnableTextBox(TXT_SlurryVaporPressureAdv, True, True, False)
        CommonControls.EnableTextBox(TXT_SlurryVaporPressureAdv, False, False, False)
        CommonControls.EnableTextBox(TXT_SlurryBulkModulusAdv, True, True, False)
        CommonControls.EnableTextBox(TXT_SlurryBulkModulusAdv, False, False, False)

        ' The viscosity override is enabled, but the advanced viscosity box is set disabled again
        ' here whether or not that override is checked.
        CHK_ViscosityOverrideAdv.Enabled = True
        CommonControls.EnableTextBox(TXT_SlurryViscosityAdv, True, True, False)
        CommonControls.EnableTextBox(TXT_SlurryViscosityAdv, False, False, False)

        ' The method combo is filled before its frame is enabled. The selection-changed handler is
        ' then called directly with a blank EventArgs, so controls that depend on the chosen Vsm
        ' method are arranged even when the selection itself did not change.
        FRM_VsmCalc.Text = "Deposition Velocity (Vsm)"
        FillVsmCalcMethodCombo()
        Call EnableControlsInContainer(Nothing, FRM_VsmCalc, True, False, False)

        CMB_VSMCalcMethod_SelectedIndexChanged(Me.CMB_VSMCalcMethod, New System.EventArgs())

    End Sub
    ''' <summary>
    ''' Arranges the panel when no solid is chosen under the Jalbelia setup. Every solid property,
    ''' concentration field and override is disabled.
    ''' </summary>
    Private Sub ArrangeControlStates_WAC_NoSolids_Jalbelia()


        ' While LoadFlag is set, the Jalbelia defaults are applied: calculated M, the Xi form of
        ' the terminal velocity parameter, and a parameter value of "1". Outside loading, these
        ' controls keep their current values.
        If LoadFlag Then
            OPT_SolidMCalc_Calculated.Checked = True
            OPT_TermVelParam_Xi.Checked = True
            TXT_SolidTermVelParam.Text = "1"
        End If

        CMB_SolidName.Enabled = False
        ' The database source option can be chosen only when the solid list has entries, while the
        ' solid picker itself is disabled here.
        If CMB_SolidName.Items.Count > 0 Then OPT_SolidSource_Database.Enabled = True Else OPT_SolidSource_Database.Enabled = False
        LBL_SolidProps.Enabled = False
        LBL_SolidDensity.Enabled = False
        CommonControls.EnableTextBox(TXT_SolidDensity, False, True, True)
        CMB_SolidDensityUnits.Enabled = False
        CHK_SolidDensityOverride.Enabled = False
        FRM_TermVelParam.Enabled = False
        CommonControls.EnableTextBox(TXT_SolidTermVelParam, False, True, True)
        LBL_SolidD50.Enabled = False
        CommonControls.EnableTextBox(TXT_SolidD50, False, True, True)
        CMB_SolidD50Units.Enabled = False
        CHK_SolidD50Override.Enabled = False
        LBL_SolidD85.Enabled = False
        CommonControls.EnableTextBox(TXT_SolidD85, False, True, True)
        CMB_SolidD85Units.Enabled = False
        CHK_SolidD85Override.Enabled = False
        LBL_SolidBulkModulus.Enabled = False
        CommonControls.EnableTextBox(TXT_SolidBulkModulus, False, True, True)
        CMB_SolidBulkModulusUnits.Enabled = False
        CHK_SolidBulkModulusOverride.Enabled = False
        LBL_ConcType.Enabled = False
        CMB_SlurryConcType.Enabled = False
        LBL_SolidAmount.Enabled = False
        CommonControls.EnableTextBox(TXT_SolidAmount, False, True, True)
        CMB_SolidConcentrationUnits.Enabled = False
    End Sub
    ''' <summary>
    ''' Arranges the panel for a database solid under the Jalbelia setup. There is no
    ''' calculation-method switch, so the terminal velocity parameter, D50 and D85 always follow
    ''' their own override checkboxes. This method does not touch the mesh data, Mus, bed Cb, slurry
    ''' fields or Vsm controls.
    ''' </summary>
    Private Sub ArrangeControlStates_WAC_DatabaseSolid_Jalbelia()


        FRM_CalcMethod.Enabled = True
        ' The solid picker is enabled only when its combo holds at least one entry.
        If CMB_SolidName.Items.Count > 0 Then CMB_SolidName.Enabled = True Else CMB_SolidName.Enabled = False
        LBL_SolidProps.Enabled = True

        ' Same override pattern as the density block in the method-based routine. Checked opens
        ' the box and units; unchecked locks them and asks LoadSolidProperties for the density.
        If CHK_SolidDensityOverride.Checked = True Then
            LBL_SolidDensity.Enabled = True
            CommonControls.EnableTextBox(TXT_SolidDensity, True, False, False)
            CMB_SolidDensityUnits.Enabled = True
        Else
            LBL_SolidDensity.Enabled = True
            CommonControls.EnableTextBox(TXT_SolidDensity, True, False, False)
            CommonControls.EnableTextBox(TXT_SolidDensity, False, False, False)
            CommonControls.ChangeTextBoxEditing(False, TXT_SolidDensity)
            CMB_SolidDensityUnits.Enabled = False
            LoadSolidProperties(solidsPropertyEnum.SolidsPropertyDensity)
        End If
        CHK_SolidDensityOverride.Enabled = True

        CHK_SolidTermVelParamOverride.Enabled = True


        ' The terminal velocity frame is enabled here with no method test. In both override
        ' branches only the Xi option is enabled, and the K option's state is left as it was.
        FRM_TermVelParam.Enabled = True
        If CHK_SolidTermVelParamOverride.Checked = True Then
            CommonControls.EnableTextBox(TXT_SolidTermVelParam, True, False, False)
            OPT_TermVelParam_Xi.Enabled = True
        Else
            ' Without the override, LoadSolidProperties is called for the VoVs property and the
            ' box is locked.
            LoadSolidProperties(solidsPropertyEnum.solidsPropertyVoVs)
            CommonControls.EnableTextBox(TXT_SolidTermVelParam, True, False, False)
            CommonControls.EnableTextBox(TXT_SolidTermVelParam, False, False, False)
            CommonControls.ChangeTextBoxEditing(False, TXT_SolidTermVelParam)
            OPT_TermVelParam_Xi.Enabled = True
        End If


        ' D50 has no method condition here; it follows only its own override checkbox.
        If CHK_SolidD50Override.Checked = True Then
            CommonControls.EnableTextBox(TXT_SolidD50, True, False, False)
            CHK_SolidD50Override.Enabled = True
            LBL_SolidD50.Enabled = True
            CHK_SolidD50Override.Enabled = True
            CMB_SolidD50Units.Enabled = True
        Else
            LoadSolidProperties(solidsPropertyEnum.solidsPropertyD50)
            CommonControls.EnableTextBox(TXT_SolidD50, True, False, False)
            CommonControls.EnableTextBox(TXT_SolidD50, False, False, False)
            CommonControls.ChangeTextBoxEditing(False, TXT_SolidD50)
            CHK_SolidD50Override.Enabled = True
            LBL_SolidD50.Enabled = True
            CMB_SolidD50Units.Enabled = False
        End If


        ' D85 also ignores the M exponent option here, unlike under the Detailed method; only its
        ' override decides whether it is typed in or loaded and locked.
        If CHK_SolidD85Override.Checked = True Then
            LBL_SolidD85.Enabled = True
            CommonControls.EnableTextBox(TXT_SolidD85, True, False, False)
            CMB_SolidD85Units.Enabled = True
            CHK_SolidD85Override.Enabled = True

        Else
            LoadSolidProperties(solidsPropertyEnum.solidsPropertyD85)
            LBL_SolidD85.Enabled = True
            CommonControls.EnableTextBox(TXT_SolidD85, True, False, False)
            CommonControls.EnableTextBox(TXT_SolidD85, False, False, False)
            CommonControls.ChangeTextBoxEditing(False, TXT_SolidD85)
            CMB_SolidD85Units.Enabled = False
            CHK_SolidD85Override.Enabled = True

        End If

        ' Bulk modulus uses the same override pattern as in the method-based routine.
        If CHK_SolidBulkModulusOverride.Checked = True Then
            LBL_SolidBulkModulus.Enabled = True
            CommonControls.EnableTextBox(TXT_SolidBulkModulus, True, False, False)
            CMB_SolidBulkModulusUnits.Enabled = True
        Else
            LBL_SolidBulkModulus.Enabled = True
            CommonControls.EnableTextBox(TXT_SolidBulkModulus, True, False, False)
            CommonControls.EnableTextBox(TXT_SolidBulkModulus, False, False, False)
            CommonControls.ChangeTextBoxEditing(False, TXT_SolidBulkModulus)
            CMB_SolidBulkModulusUnits.Enabled = False
            LoadSolidProperties(solidsPropertyEnum.solidsPropertyBulkModulus)

        End If
        CHK_SolidBulkModulusOverride.Enabled = True


        ' Concentration type, amount and units are always open for a Jalbelia database solid.
        LBL_ConcType.Enabled = True
        CMB_SlurryConcType.Enabled = True
        LBL_SolidAmount.Enabled = True
        CommonControls.EnableTextBox(TXT_SolidAmount, True, False, False)
        CMB_SolidConcentrationUnits.Enabled = True

    End Sub
#End Region

End Class

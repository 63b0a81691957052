' Sets which solid and slurry input controls on the liquid user control are enabled, editable or
' read-only, for two modes: a solid picked from the database under a given slurry calculation
' method (WAC), and a mode with no solids (4CM). In the database mode, most solid properties
' follow one pattern: when the property's override box is checked, its textbox and units combo are
' editable; otherwise LoadSolidProperties fills the value from the database and the textbox is
' left non-editable. The calculation method then switches whole groups on or off, with the simple
' method disabling shape factor, mesh data, D50 and D85. The checkbox and option-button states
' must already be set before either method runs, because both only read them to decide the layout.
' Both methods finish by refilling the Vsm method combo through FillVsmCalcMethodCombo, and only
' the database mode then re-runs the combo's change handler.
#Region "Imports"

Imports System.Windows.Forms

Imports DevExpress.XtraEditors

Imports CodeBase.GlobalDeclarations

#End Region

Partial Class AS_Fluid_LiquidUC
    Inherits System.Windows.Forms.UserControl

#Region "Private Methods"

    ''' <summary>
    ''' Lays out the controls for a database solid. The simple method disables shape factor, mesh
    ''' data, D50 and D85. The detailed method is the only one that enables the terminal velocity
    ''' parameter, and the only one where D85 can be enabled. Any other method takes the non-simple
    ''' branches everywhere. LoadSolidProperties is called only for properties whose override box is
    ''' unchecked, so a value the user typed is never replaced here. The Vsm frame is retitled for a
    ''' single deposition velocity, its combo is refilled and its controls enabled, and then the
    ''' combo's SelectedIndexChanged handler is called directly so that visibility matches the
    ''' selected Vsm method.
    ''' </summary>
    Private Sub ArrangeControlStates_WAC_DatabaseSolid(ByVal CalcMethod As slurrycalcEnum)

        FRM_CalcMethod.Enabled = True

        ' An empty solid list leaves nothing to pick, so the combo is disabled instead of offering
        ' an empty choice.
        If Me.CMB_SolidName.Items.Count > 0 Then
            Me.CMB_SolidName.Enabled = True
        Else
            Me.CMB_SolidName.Enabled = False
        End If

        Me.LBL_SolidProps.Enabled = True

        ' Density
        If Me.CHK_SolidDensityOverride.Checked Then
            Me.LBL_SolidDensity.Enabled = True

            ' With the override checked, the user enters the density and its units directly.
            CommonControls.EnableTextBox(Me.TXT_SolidDensity, True)
            Me.CMB_SolidDensityUnits.Enabled = True
        Else
            Me.LBL_SolidDensity.Enabled = True

            ' The textbox is enabled and then at once passed to EnableTextBox with three False
            ' flags and to ChangeTextBoxEditing(False). The later calls run last and set its final
            ' state, so it ends up showing a value that cannot be edited.
            CommonControls.EnableTextBox(Me.TXT_SolidDensity, True)
            CommonControls.EnableTextBox(Me.TXT_SolidDensity, False, False, False)
            CommonControls.ChangeTextBoxEditing(False, Me.TXT_SolidDensity)
            Me.CMB_SolidDensityUnits.Enabled = False

            ' The database density is loaded only in this non-overridden branch, after the box has
            ' been locked.
            LoadSolidProperties(solidsPropertyEnum.SolidsPropertyDensity)
        End If

        Me.CHK_SolidDensityOverride.Enabled = True

        ' Shape Factor
        Select Case CalcMethod
            ' In the simple method the shape factor plays no part, so its frame, override box and
            ' textbox are all switched off.
            Case slurrycalcEnum.slurrycalcSimple
                Me.FRM_MExponent.Enabled = False
                Me.CHK_SolidMOverride.Enabled = False
                CommonControls.EnableTextBox(Me.TXT_SolidM, False, True, True)
            Case Else
                ' An overridden shape factor lets the user choose between a calculated value and
                ' one entered by hand.
                If Me.CHK_SolidMOverride.Checked Then
                    Me.FRM_MExponent.Enabled = True
                    Me.CHK_SolidMOverride.Enabled = True
                    Me.OPT_SolidMCalc_Calculated.Enabled = True
                    Me.OPT_SolidMCalc_User.Enabled = True

                    ' With the user option, the textbox is editable and the calculate button is
                    ' available to work out a value.
                    If Me.OPT_SolidMCalc_User.Checked Then
                        Me.BTN_SlurryCalcM.Enabled = True

                        ' User Selected

                        CommonControls.EnableTextBox(Me.TXT_SolidM, True)
                    Else
                        ' With the calculated option, the button is off and the textbox stays
                        ' non-editable, since the value comes from the calculation.
                        Me.BTN_SlurryCalcM.Enabled = False

                        ' Calculated
                        CommonControls.EnableTextBox(Me.TXT_SolidM, False, False, True)
                    End If
                Else
                    ' Shape Factor Method and values editable, override unchecked
                    Me.FRM_MExponent.Enabled = True

                    ' Box not overridden

                    LoadSolidProperties(solidsPropertyEnum.solidsPropertyMExponent)

                    ' use true for editable + read-only
                    CommonControls.EnableTextBox(Me.TXT_SolidM, True)
                    ' As with density, the later call and ChangeTextBoxEditing(False) decide the
                    ' final non-editable state after the database value is loaded.
                    CommonControls.EnableTextBox(Me.TXT_SolidM, False, False, False)
                    CommonControls.ChangeTextBoxEditing(False, Me.TXT_SolidM)

                    Me.BTN_SlurryCalcM.Enabled = False
                    Me.CHK_SolidMOverride.Enabled = True

                    ' Without an override, only the option that is already checked stays enabled.
                    ' The user can see which source is in force but cannot switch it until the
                    ' override is checked.
                    If Me.OPT_SolidMCalc_User.Checked Then
                        Me.OPT_SolidMCalc_Calculated.Enabled = False
                        Me.OPT_SolidMCalc_User.Enabled = True
                    Else
                        Me.OPT_SolidMCalc_User.Enabled = False
                        Me.OPT_SolidMCalc_Calculated.Enabled = True
                    End If
                End If

        End Select

        ' Terminal Velocity Parameter
        Me.CHK_SolidTermVelParamOverride.Enabled = True

        ' The override box above is enabled in every method, but the terminal velocity frame is
        ' enabled only in the detailed method. Every other method disables the whole frame.
        Select Case CalcMethod
            Case slurrycalcEnum.slurrycalcDetailed
                Me.FRM_TermVelParam.Enabled = True

                ' When overridden, both K and Xi can be chosen and the value can be typed in.
                If Me.CHK_SolidTermVelParamOverride.Checked Then
                    ' Term velocity selection enabled
                    CommonControls.EnableTextBox(Me.TXT_SolidTermVelParam, True)
                    Me.OPT_TermVelParam_K.Enabled = True
                    Me.OPT_TermVelParam_Xi.Enabled = True
                Else
                    ' not overridden
                    LoadSolidProperties(solidsPropertyEnum.solidsPropertyVoVs)

                    CommonControls.EnableTextBox(Me.TXT_SolidTermVelParam, False, False, False)
                    CommonControls.ChangeTextBoxEditing(False, Me.TXT_SolidTermVelParam)

                    ' Without an override, only the currently checked parameter type stays
                    ' enabled, the same rule used for the shape factor options.
                    If Me.OPT_TermVelParam_K.Checked Then
                        Me.OPT_TermVelParam_K.Enabled = True
                        Me.OPT_TermVelParam_Xi.Enabled = False
                    Else
                        Me.OPT_TermVelParam_K.Enabled = False
                        Me.OPT_TermVelParam_Xi.Enabled = True
                    End If
                End If
            Case Else
                Me.FRM_TermVelParam.Enabled = False
        End Select

        ' Particle Size and Specific Gravity Data
        Me.CHK_UseMeshData.AutoCheck = False
        ' AutoCheck is turned off just before this, so clicking CHK_UseMeshData does not toggle
        ' it. Its Checked state is set only by the code below.
        Select Case CalcMethod
            Case slurrycalcEnum.slurrycalcSimple
                ' disable mesh checkbox in simple model
                Me.CHK_UseMeshData.Enabled = False
                ' force checkbox to be turned off in simple model
                Me.CHK_UseMeshData.Checked = False
                Me.FRM_MeshData.Enabled = False
                Me.CMB_SizeMeshType.Enabled = False
                CommonControls.EnableGrid(Me.GRD_MeshData, False, True)
            ' The PSD data is loaded before the test so that CMB_SizeMeshType reflects the
            ' selected solid when its index is compared.
            Case Else
                ' load PSD mesh data
                LoadSolidProperties(solidsPropertyEnum.solidsPropertyPSD)
                ' The mesh grid is used only when the mesh type combo's selected index equals
                ' either AFTListGetIndex(0) or AFTListGetIndex(1). Any other selection clears and
                ' disables mesh use. The mesh type combo itself is disabled in both branches.
                If Me.CMB_SizeMeshType.SelectedIndex = Me.CMB_SizeMeshType.AFTListGetIndex(1) _
                    Or Me.CMB_SizeMeshType.SelectedIndex = Me.CMB_SizeMeshType.AFTListGetIndex(0) Then
                    Me.CMB_SizeMeshType.Enabled = False
                    Me.CHK_UseMeshData.Enabled = True
                    Me.CHK_UseMeshData.Checked = True
                    Me.FRM_MeshData.Enabled = True
                    CommonControls.EnableGrid(Me.GRD_MeshData, True, False)
                Else
                    Me.CHK_UseMeshData.Enabled = False
                    Me.CHK_UseMeshData.Checked = False
                    Me.FRM_MeshData.Enabled = False
                    Me.CMB_SizeMeshType.Enabled = False
                    CommonControls.EnableGrid(Me.GRD_MeshData, False, True)
                End If
        End Select

        ' D50
        Select Case CalcMethod
            ' D50 is not used by the simple method, so the label, textbox, units and override box
            ' are all disabled.
            Case slurrycalcEnum.slurrycalcSimple
                Me.CMB_SolidD50Units.Enabled = False
                CommonControls.EnableTextBox(Me.TXT_SolidD50, False, True, True)
                Me.CHK_SolidD50Override.Enabled = False
                Me.LBL_SolidD50.Enabled = False
            Case Else
                ' An overridden D50 gets an editable textbox and units combo. CHK_SolidD50Override
                ' is enabled twice here, which has the same effect as once.
                If Me.CHK_SolidD50Override.Checked Then
                    CommonControls.EnableTextBox(Me.TXT_SolidD50, True)
                    Me.CHK_SolidD50Override.Enabled = True
                    Me.LBL_SolidD50.Enabled = True
                    Me.CHK_SolidD50Override.Enabled = True
                    Me.CMB_SolidD50Units.Enabled = True
                Else
                    ' D50
                    LoadSolidProperties(solidsPropertyEnum.solidsPropertyD50)

                    ' use true for editable + read-only
                    CommonControls.EnableTextBox(Me.TXT_SolidD50, True, False, False)
                    ' The first call with True is followed by this disabling call and
                    ' ChangeTextBoxEditing(False), leaving the loaded database D50 visible but
                    ' locked.
                    CommonControls.EnableTextBox(Me.TXT_SolidD50, False, False, False)
                    CommonControls.ChangeTextBoxEditing(False, Me.TXT_SolidD50)

                    Me.CHK_SolidD50Override.Enabled = True
                    Me.LBL_SolidD50.Enabled = True
                    Me.CMB_SolidD50Units.Enabled = False
                End If
        End Select

        ' D85
        Select Case CalcMethod
            ' D85 is only available in the detailed method and only while the shape factor option
            ' is Calculated. For example, detailed with the user-entered shape factor disables all
            ' D85 controls. OPT_SolidMCalc_Calculated is read whether or not the shape factor is
            ' overridden.
            Case slurrycalcEnum.slurrycalcDetailed
                If OPT_SolidMCalc_Calculated.Checked Then
                    If Me.CHK_SolidD85Override.Checked Then
                        Me.LBL_SolidD85.Enabled = True

                        CommonControls.EnableTextBox(Me.TXT_SolidD85, True)
                        Me.CMB_SolidD85Units.Enabled = True
                        Me.CHK_SolidD85Override.Enabled = True
                    Else
                        ' D85
                        LoadSolidProperties(solidsPropertyEnum.solidsPropertyD85)
                        Me.LBL_SolidD85.Enabled = True

                        CommonControls.EnableTextBox(Me.TXT_SolidD85, True)

                        CommonControls.EnableTextBox(Me.TXT_SolidD85, False, False, False)
                        CommonControls.ChangeTextBoxEditing(False, Me.TXT_SolidD85)
                        Me.CMB_SolidD85Units.Enabled = False
                        Me.CHK_SolidD85Override.Enabled = True
                    End If
                Else
                    ' Same disabled state as for methods other than detailed.
                    Me.LBL_SolidD85.Enabled = False

                    CommonControls.EnableTextBox(Me.TXT_SolidD85, False, True, True)
                    Me.CMB_SolidD85Units.Enabled = False
                    Me.CHK_SolidD85Override.Enabled = False
                End If
            Case Else
                Me.LBL_SolidD85.Enabled = False

                CommonControls.EnableTextBox(Me.TXT_SolidD85, False, True, True)
                Me.CMB_SolidD85Units.Enabled = False
                Me.CHK_SolidD85Override.Enabled = False
        End Select

        ' D100
        Me.LBL_SolidD100.Enabled = False

        ' D100 is disabled in this mode for every calculation method.
        CommonControls.EnableTextBox(Me.TXT_SolidD100, False, True, True)
        Me.CMB_SolidD100Units.Enabled = False
        Me.CHK_SolidD100Override.Enabled = False

        ' Bulk Modulus

        If Me.CHK_SolidBulkModulusOverride.Checked Then
            ' Same override pattern as density: the user value and its units are editable only
            ' while the box is checked.
            Me.LBL_SolidBulkModulus.Enabled = True

            CommonControls.EnableTextBox(Me.TXT_SolidBulkModulus, True)
            Me.CMB_SolidBulkModulusUnits.Enabled = True
        Else
            Me.LBL_SolidBulkModulus.Enabled = True

            CommonControls.EnableTextBox(Me.TXT_SolidBulkModulus, True)
            CommonControls.EnableTextBox(Me.TXT_SolidBulkModulus, False, False, False)
            CommonControls.ChangeTextBoxEditing(False, Me.TXT_SolidBulkModulus)
            Me.CMB_SolidBulkModulusUnits.Enabled = False

            ' This call overrides keeping the numbers from the 4CM solid when switching to a database solid
            LoadSolidProperties(solidsPropertyEnum.solidsPropertyBulkModulus)
        End If

        ' The bulk modulus override can always be toggled for a database solid.
        Me.CHK_SolidBulkModulusOverride.Enabled = True

        ' Concentrations

        Me.LBL_ConcType.Enabled = True
        ' The concentration type and amount stay editable in every method.
        Me.CMB_SlurryConcType.Enabled = True

        Me.LBL_SolidAmount.Enabled = True

        CommonControls.EnableTextBox(Me.TXT_SolidAmount, True)
        Me.CMB_SolidConcentrationUnits.Enabled = True

        ' Mus 
        Select Case CalcMethod
            ' Mus is editable only in the simple method. Cb, just below, is editable only outside
            ' it, so each method has exactly one of the two open.
            Case slurrycalcEnum.slurrycalcSimple
                Me.LBL_Mus.Enabled = True
                CommonControls.EnableTextBox(Me.TXT_Mus, True, True)
            Case Else
                Me.LBL_Mus.Enabled = False
                CommonControls.EnableTextBox(Me.TXT_Mus, False, True, False)
        End Select

        ' Cb 
        Select Case CalcMethod
            Case slurrycalcEnum.slurrycalcSimple
                Me.LBL_BedCb.Enabled = False
                CommonControls.EnableTextBox(Me.TXT_BedCb, False, True, False)
                Me.CMB_BedCbUnits.Enabled = False
            Case Else
                Me.LBL_BedCb.Enabled = True
                CommonControls.EnableTextBox(Me.TXT_BedCb, True, True, False)
                Me.CMB_BedCbUnits.Enabled = True
        End Select

        ' Slurry properties
        Me.LBL_SlurryHeaderSlurry.Enabled = True

        ' Each computed slurry property gets two EnableTextBox calls in turn, and the second one,
        ' passing False, sets its final state. The same pairs follow for the advanced fields.
        CommonControls.EnableTextBox(Me.TXT_SlurryDensity, True, True)
        CommonControls.EnableTextBox(Me.TXT_SlurryDensity, False)
        CommonControls.EnableTextBox(Me.TXT_SlurryViscosity, True, True)
        CommonControls.EnableTextBox(Me.TXT_SlurryViscosity, False)
        CommonControls.EnableTextBox(Me.TXT_SlurryVP, True, True)
        CommonControls.EnableTextBox(Me.TXT_SlurryVP, False)
        CommonControls.EnableTextBox(Me.TXT_SlurryBulkModulus, True, True)
        CommonControls.EnableTextBox(Me.TXT_SlurryBulkModulus, False)

        ' Advanced slurry properties
        Me.LBL_SlurryHeaderAdv.Enabled = True

        CommonControls.EnableTextBox(Me.TXT_SlurryDensityAdv, True, True)
        CommonControls.EnableTextBox(Me.TXT_SlurryDensityAdv, False)
        CommonControls.EnableTextBox(Me.TXT_SlurryViscosityAdv, True, True)
        CommonControls.EnableTextBox(Me.TXT_SlurryViscosityAdv, False)
        CommonControls.EnableTextBox(Me.TXT_SlurryVaporPressureAdv, True, True)
        CommonControls.EnableTextBox(Me.TXT_SlurryVaporPressureAdv, False)
        CommonControls.EnableTextBox(Me.TXT_SlurryBulkModulusAdv, True, True)
        CommonControls.EnableTextBox(Me.TXT_SlurryBulkModulusAdv, False)

        ' The advanced viscosity override is enabled here, and the advanced viscosity textbox gets
        ' the same pair of calls again after that.
        Me.CHK_ViscosityOverrideAdv.Enabled = True
        CommonControls.EnableTextBox(Me.TXT_SlurryViscosityAdv, True, True)
        CommonControls.EnableTextBox(Me.TXT_SlurryViscosityAdv, False)

        ' VSM Calculation methods

        ' title 
        Me.FRM_VsmCalc.Text = "Deposition Velocity (Vsm)"

        ' reset th combo
        FillVsmCalcMethodCombo()

        ' enable all objects 
        CommonControls.EnableControlsInContainer(Nothing, Me.FRM_VsmCalc, True, False, False)

        ' set visibility  
        CMB_VSMCalcMethod_SelectedIndexChanged(Me.CMB_VSMCalcMethod, New System.EventArgs)

    End Sub

    ''' <summary>
    ''' Lays out the controls when there are no solids (4CM). The calculation method frame, the
    ''' solid name and every solid property control are disabled. The concentration entries and Mus
    ''' stay editable, and Cb is disabled. The computed slurry fields are locked, and both viscosity
    ''' overrides are cleared. The Vsm frame is disabled and retitled for two deposition velocities,
    ''' then its combo is refilled. Unlike the database layout, it does not call the Vsm combo's
    ''' change handler.
    ''' </summary>
    Private Sub ArrangeControlStates_4CM_NoSolids()

        ' wac could enable this and leaave it their since it will already have been set
        Me.FRM_CalcMethod.Enabled = False

        Me.CMB_SolidName.Enabled = False

        ' The database source option is offered only when there are solid names to choose from.
        ' With an empty list it is disabled, just as CMB_SolidName is in the database layout.
        If Me.CMB_SolidName.Items.Count > 0 Then
            Me.OPT_SolidSource_Database.Enabled = True

        Else
            Me.OPT_SolidSource_Database.Enabled = False

        End If

        Me.LBL_SolidProps.Enabled = False

        Me.LBL_SolidDensity.Enabled = False
        ' Each solid property is disabled together with its units combo and override box, so
        ' nothing in the solid section can be edited without a solid.
        CommonControls.EnableTextBox(Me.TXT_SolidDensity, False, True, True)
        Me.CMB_SolidDensityUnits.Enabled = False
        Me.CHK_SolidDensityOverride.Enabled = False

        Me.FRM_MExponent.Enabled = False
        CommonControls.EnableTextBox(Me.TXT_SolidM, False, True, True)

        Me.FRM_TermVelParam.Enabled = False
        CommonControls.EnableTextBox(Me.TXT_SolidTermVelParam, False, True, True)

        Me.FRM_MeshData.Enabled = False
        Me.CMB_SizeMeshType.Enabled = False
        CommonControls.EnableGrid(Me.GRD_MeshData, False, True)

        Me.LBL_SolidD50.Enabled = False
        CommonControls.EnableTextBox(Me.TXT_SolidD50, False, True, True)
        Me.CMB_SolidD50Units.Enabled = False
        Me.CHK_SolidD50Override.Enabled = False

        Me.LBL_SolidD85.Enabled = False
        CommonControls.EnableTextBox(Me.TXT_SolidD85, False, True, True)
        Me.CMB_SolidD85Units.Enabled = False
        Me.CHK_SolidD85Override.Enabled = False

        Me.LBL_SolidD100.Enabled = False
        CommonControls.EnableTextBox(Me.TXT_SolidD100, False, True, True)
        Me.CMB_SolidD100Units.Enabled = False
        Me.CHK_SolidD100Override.Enabled = False

        Me.LBL_SolidBulkModulus.Enabled = False
        CommonControls.EnableTextBox(Me.TXT_SolidBulkModulus, False, True, True)
        Me.CMB_SolidBulkModulusUnits.Enabled = False
        Me.CHK_SolidBulkModulusOverride.Enabled = False

        ' Could just do the label and leave the fields set since they are set when leaving WAC with what was in the form from before
        Me.LBL_ConcType.Enabled = True
        ' Concentration entries stay editable here, as in the database layout.
        Me.CMB_SlurryConcType.Enabled = True

        Me.LBL_SolidAmount.Enabled = True
        CommonControls.EnableTextBox(Me.TXT_SolidAmount, True)
        Me.CMB_SolidConcentrationUnits.Enabled = True

        ' Mus stays editable and Cb is disabled, the same split the database layout uses for the
        ' simple method.
        Me.LBL_Mus.Enabled = True
        CommonControls.EnableTextBox(Me.TXT_Mus, True, True)

        Me.LBL_BedCb.Enabled = False
        CommonControls.EnableTextBox(Me.TXT_BedCb, False, True)
        Me.CMB_BedCbUnits.Enabled = False

        ' Slurry Properties

        Me.LBL_SlurryHeaderSlurry.Enabled = False

        CommonControls.EnableTextBox(Me.TXT_SlurryDensity, False, True, True)
        CommonControls.EnableTextBox(Me.TXT_SlurryViscosity, False, True, True)
        CommonControls.EnableTextBox(Me.TXT_SlurryVP, False, True, True)
        ' The override is cleared as well as disabled, so it cannot stay checked while the user
        ' has no way to uncheck it.
        Me.CHK_SlurryViscosityOverride.Enabled = False
        Me.CHK_SlurryViscosityOverride.Checked = False

        CommonControls.EnableTextBox(Me.TXT_SlurryBulkModulus, False, True)

        Me.LBL_SlurryHeaderAdv.Enabled = False

        CommonControls.EnableTextBox(Me.TXT_SlurryDensityAdv, False, True, True)
        CommonControls.EnableTextBox(Me.TXT_SlurryViscosityAdv, False, True, True)
        CommonControls.EnableTextBox(Me.TXT_SlurryVaporPressureAdv, False, True, True)
        CommonControls.EnableTextBox(Me.TXT_SlurryBulkModulusAdv, False, True)

        Me.CHK_ViscosityOverrideAdv.Enabled = False
        ' The advanced viscosity override gets the same treatment as the basic one, cleared as
        ' well as disabled.
        Me.CHK_ViscosityOverrideAdv.Checked = False

        ' Vsm 
        Me.FRM_VsmCalc.Enabled = False

        ' Title
        Me.FRM_VsmCalc.Text = "Deposition Velocities (Vsm,s and Vsm,h)"

        ' The combo is refilled after the frame has been disabled and retitled, so its entries
        ' match the no-solids mode even though it cannot be used.
        FillVsmCalcMethodCombo()

    End Sub
#End Region

End Class

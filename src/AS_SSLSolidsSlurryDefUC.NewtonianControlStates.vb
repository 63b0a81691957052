' Sets the enabled, editable and checked states of the solids and slurry input controls for three
' cases: a Newtonian slurry with a user-entered solid, a Newtonian slurry with a solid picked from
' the name list, and a calculation with no solids. Each routine walks the same control groups in
' the same order: source and name, solid density, m exponent and terminal-velocity parameter, mesh
' and particle sizes, bulk modulus, concentration, Mus and bed Cb, the derived slurry values, and
' the Vsm frame. The database routine also calls LoadSolidProperties for each property it shows,
' so the selected solid's values are filled in while the controls are arranged. Each routine ends
' by refilling the Vsm method combo through FillVsmCalcMethodCombo.
Partial Friend Class AS_SSLSolidsSlurryDefUC
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Used when solid properties are typed in by the user. Density and bulk modulus are editable
    ''' with their unit combos. The name combo, m exponent, terminal-velocity parameter, mesh data
    ''' and D50, D85 and D100 are all disabled.
    ''' </summary>
    Private Sub ArrangeControlStates_Newtonian_UserDefinedSolid()

        FRM_CalcMethod.Enabled = False
        CMB_SolidName.Enabled = False
        ' The database option is enabled only when the name combo holds at least one solid, so the
        ' user can switch to the list only if there is a solid to pick.
        If CMB_SolidName.Items.Count > 0 Then
            OPT_SolidSource_Database.Enabled = True
        Else
            OPT_SolidSource_Database.Enabled = False
        End If
        LBL_SolidProps.Enabled = True

        LBL_SolidDensity.Enabled = True
        EnableTextBox(TXT_SolidDensity, True, False, False)
        ChangeTextBoxEditing(True, TXT_SolidDensity)
        CMB_SolidDensityUnits.Enabled = True
        ' The density override checkbox is disabled here. The database routine enables it, and
        ' there it decides whether the listed density is kept or replaced.
        CHK_SolidDensityOverride.Enabled = False

        FRM_MExponent.Enabled = False
        EnableTextBox(TXT_SolidM, False, True, True)
        FRM_TermVelParam.Enabled = False
        EnableTextBox(TXT_SolidTermVelParam, False, True, True)        'redundant - always equals 1

        ' Mesh data is switched off. The checkbox keeps AutoCheck on but is disabled and cleared.
        ' Setting Checked to False raises CheckedChanged if the box was checked before, so any
        ' wired handler runs before the grid is disabled.
        CHK_UseMeshData.AutoCheck = True
        FRM_MeshData.Enabled = False
        CHK_UseMeshData.Enabled = False
        CHK_UseMeshData.Checked = False
        CMB_SizeMeshType.Enabled = False
        EnableGrid(GRD_MeshData, False, True)
        LBL_SolidD50.Enabled = False
        EnableTextBox(TXT_SolidD50, False, True, True)
        CMB_SolidD50Units.Enabled = False
        CHK_SolidD50Override.Enabled = False

        LBL_SolidD85.Enabled = False
        EnableTextBox(TXT_SolidD85, False, True, True)
        CMB_SolidD85Units.Enabled = False
        CHK_SolidD85Override.Enabled = False

        LBL_SolidD100.Enabled = False
        EnableTextBox(TXT_SolidD100, False, True, True)
        CMB_SolidD100Units.Enabled = False
        CHK_SolidD100Override.Enabled = False
        LBL_SolidBulkModulus.Enabled = True
        EnableTextBox(TXT_SolidBulkModulus, True, False, False)
        ChangeTextBoxEditing(True, TXT_SolidBulkModulus)
        CMB_SolidBulkModulusUnits.Enabled = True
        CHK_SolidBulkModulusOverride.Enabled = False

        ' Concentration type, amount and units are enabled in all three routines.
        LBL_ConcType.Enabled = True
        CMB_SlurryConcType.Enabled = True
        LBL_SolidAmount.Enabled = True
        EnableTextBox(TXT_SolidAmount, True, False, False)
        CMB_SolidConcentrationUnits.Enabled = True
        LBL_Mus.Enabled = False
        EnableTextBox(TXT_Mus, False, True, False)
        LBL_BedCb.Enabled = False
        EnableTextBox(TXT_BedCb, False, True, False)
        CMB_BedCbUnits.Enabled = False
        ' The derived slurry values, basic and advanced, are disabled. Both viscosity override
        ' boxes are cleared, so an earlier override does not carry into this mode.
        LBL_SlurryHeaderSlurry.Enabled = False
        EnableTextBox(TXT_SlurryDensity, False, True, False)
        EnableTextBox(TXT_SlurryViscosity, False, True, False)
        EnableTextBox(TXT_SlurryVP, False, True, False)
        CHK_SlurryViscosityOverride.Enabled = False
        CHK_SlurryViscosityOverride.Checked = False
        EnableTextBox(TXT_SlurryBulkModulus, False, True, False)
        LBL_SlurryHeaderAdv.Enabled = False
        EnableTextBox(TXT_SlurryDensityAdv, False, True, False)
        EnableTextBox(TXT_SlurryViscosityAdv, False, True, False)
        EnableTextBox(TXT_SlurryVaporPressureAdv, False, True, False)
        EnableTextBox(TXT_SlurryBulkModulusAdv, False, True, False)
        CHK_ViscosityOverrideAdv.Enabled = False
        CHK_ViscosityOverrideAdv.Checked = False

        ' The Vsm frame is disabled and its caption reset before the method combo is refilled.
        FRM_VsmCalc.Enabled = False
        FRM_VsmCalc.Text = "Deposition Velocity (Vsm)"
        FillVsmCalcMethodCombo()

    End Sub

    ''' <summary>
    ''' Used when the solid is chosen from the name combo. Each property shown is filled from the
    ''' selected solid through LoadSolidProperties. Only density and bulk modulus can be unlocked,
    ''' through their override checkboxes.
    ''' </summary>
    Private Sub ArrangeControlStates_Newtonian_DatabaseSolid()

        FRM_CalcMethod.Enabled = False
        ' The name combo is enabled only when it lists at least one solid.
        If CMB_SolidName.Items.Count > 0 Then
            CMB_SolidName.Enabled = True
        Else
            CMB_SolidName.Enabled = False
        End If
        LBL_SolidProps.Enabled = True
        ' With the override checked, the density text is left as the user typed it and is not
        ' reloaded. When unchecked, the listed density is loaded first, then the box and its unit
        ' combo are locked.
        If CHK_SolidDensityOverride.Checked Then
            LBL_SolidDensity.Enabled = True
            EnableTextBox(TXT_SolidDensity, True, False, False)
            CMB_SolidDensityUnits.Enabled = True
        Else
            LoadSolidProperties(solidsPropertyEnum.SolidsPropertyDensity)
            LBL_SolidDensity.Enabled = True
            EnableTextBox(TXT_SolidDensity, True, False, False)
            EnableTextBox(TXT_SolidDensity, False, False, False)
            ChangeTextBoxEditing(False, TXT_SolidDensity)
            CMB_SolidDensityUnits.Enabled = False
        End If
        ' The override checkbox is enabled in both branches, so the user can toggle between the
        ' listed value and a typed one.
        CHK_SolidDensityOverride.Enabled = True

        ' The m exponent, the VoVs property and the D50, D85 and D100 sizes are shown locked and
        ' loaded from the selected solid. None of them has an enabled override here.
        FRM_MExponent.Enabled = False
        EnableTextBox(TXT_SolidM, False, True, False)
        LoadSolidProperties(solidsPropertyEnum.solidsPropertyMExponent)
        FRM_TermVelParam.Enabled = False
        EnableTextBox(TXT_SolidTermVelParam, False, True, False)        'redundant - always equals 1
        LoadSolidProperties(solidsPropertyEnum.solidsPropertyVoVs)

        CHK_UseMeshData.AutoCheck = True
        FRM_MeshData.Enabled = False
        CHK_UseMeshData.Enabled = False
        CHK_UseMeshData.Checked = False
        CMB_SizeMeshType.Enabled = False
        EnableGrid(GRD_MeshData, False, True)
        LBL_SolidD50.Enabled = False
        EnableTextBox(TXT_SolidD50, False, True, False)
        CMB_SolidD50Units.Enabled = False
        CHK_SolidD50Override.Enabled = False
        LoadSolidProperties(solidsPropertyEnum.solidsPropertyD50)

        LBL_SolidD85.Enabled = False
        EnableTextBox(TXT_SolidD85, False, True, False)
        CMB_SolidD85Units.Enabled = False
        CHK_SolidD85Override.Enabled = False
        LoadSolidProperties(solidsPropertyEnum.solidsPropertyD85)

        LBL_SolidD100.Enabled = False
        EnableTextBox(TXT_SolidD100, False, True, False)
        CMB_SolidD100Units.Enabled = False
        CHK_SolidD100Override.Enabled = False
        LoadSolidProperties(solidsPropertyEnum.solidsPropertyD100)

        ' Bulk modulus follows the same rule as density. With the override checked, the typed
        ' value is kept. When unchecked, the value is reloaded from the list and the box and units
        ' are locked.
        If CHK_SolidBulkModulusOverride.Checked Then
            LBL_SolidBulkModulus.Enabled = True
            EnableTextBox(TXT_SolidBulkModulus, True, False, False)
            CMB_SolidBulkModulusUnits.Enabled = True
        Else
            LoadSolidProperties(solidsPropertyEnum.solidsPropertyBulkModulus)
            LBL_SolidBulkModulus.Enabled = True
            EnableTextBox(TXT_SolidBulkModulus, True, False, False)
            EnableTextBox(TXT_SolidBulkModulus, False, False, False)
            ChangeTextBoxEditing(False, TXT_SolidBulkModulus)
            CMB_SolidBulkModulusUnits.Enabled = False
        End If
        CHK_SolidBulkModulusOverride.Enabled = True

        LBL_ConcType.Enabled = True
        CMB_SlurryConcType.Enabled = True
        LBL_SolidAmount.Enabled = True
        EnableTextBox(TXT_SolidAmount, True, False, False)
        CMB_SolidConcentrationUnits.Enabled = True
        ' Mus and bed Cb are disabled in both Newtonian routines. Only the no-solids routine
        ' enables one of them, chosen by the calculation method.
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
        CHK_SlurryViscosityOverride.Checked = False
        EnableTextBox(TXT_SlurryBulkModulus, False, True, False)
        LBL_SlurryHeaderAdv.Enabled = False
        EnableTextBox(TXT_SlurryDensityAdv, False, True, False)
        EnableTextBox(TXT_SlurryViscosityAdv, False, True, False)
        EnableTextBox(TXT_SlurryVaporPressureAdv, False, True, False)
        EnableTextBox(TXT_SlurryBulkModulusAdv, False, True, False)
        CHK_ViscosityOverrideAdv.Enabled = False
        CHK_ViscosityOverrideAdv.Checked = False

        FRM_VsmCalc.Enabled = False
        FRM_VsmCalc.Text = "Deposition Velocity (Vsm)"
        FillVsmCalcMethodCombo()

    End Sub

    ''' <summary>
    ''' Used when the problem holds no solids. The calculation method frame is enabled here, unlike
    ''' in the two Newtonian routines. Every solid property input is disabled, while concentration
    ''' and either Mus or bed Cb stay open.
    ''' </summary>
    Private Sub ArrangeControlStates_WAC_NoSolids(ByVal CalcMethod As slurrycalcEnum)
        ' Only while LoadFlag is set, the m option is forced to Calculated, the terminal-velocity
        ' option to Xi and its text to 1. These defaults are applied during loading, not on later
        ' calls.
        If LoadFlag Then
            OPT_SolidMCalc_Calculated.Checked = True
            OPT_TermVelParam_Xi.Checked = True
            TXT_SolidTermVelParam.Text = "1"
        End If

        FRM_CalcMethod.Enabled = True
        CMB_SolidName.Enabled = False
        If CMB_SolidName.Items.Count > 0 Then
            OPT_SolidSource_Database.Enabled = True
        Else
            OPT_SolidSource_Database.Enabled = False
        End If
        LBL_SolidProps.Enabled = False
        LBL_SolidDensity.Enabled = False
        EnableTextBox(TXT_SolidDensity, False, True, True)        'use hidden info to pass solid density to algorithm
        CMB_SolidDensityUnits.Enabled = False
        CHK_SolidDensityOverride.Enabled = False

        FRM_MExponent.Enabled = False
        EnableTextBox(TXT_SolidM, False, True, True)            'assume user would like m = 0
        FRM_TermVelParam.Enabled = False
        EnableTextBox(TXT_SolidTermVelParam, False, True, True) 'algorithm will need xi = 0. 1 is OK as long as no solids are in problem definition. Same as m = 0

        CHK_UseMeshData.AutoCheck = True
        FRM_MeshData.Enabled = False
        CHK_UseMeshData.Enabled = False
        CHK_UseMeshData.Checked = False
        CMB_SizeMeshType.Enabled = False
        EnableGrid(GRD_MeshData, False, True)
        LBL_SolidD50.Enabled = False
        EnableTextBox(TXT_SolidD50, False, True, True)          'set D50 = 0 in code, no solids in problem definition
        CMB_SolidD50Units.Enabled = False
        CHK_SolidD50Override.Enabled = False

        LBL_SolidD85.Enabled = False
        EnableTextBox(TXT_SolidD85, False, True, True)         'set D85 = 0 in code, no solids in problem definition
        CMB_SolidD85Units.Enabled = False
        CHK_SolidD85Override.Enabled = False

        LBL_SolidD100.Enabled = False
        EnableTextBox(TXT_SolidD100, False, True, True)         'set D100 = 0 in code, no solids in problem definition
        CMB_SolidD100Units.Enabled = False
        CHK_SolidD100Override.Enabled = False

        LBL_SolidBulkModulus.Enabled = False
        EnableTextBox(TXT_SolidBulkModulus, False, True, True)  'set solids bulk modulus = 0 in code, no solids in problem definition
        CMB_SolidBulkModulusUnits.Enabled = False
        CHK_SolidBulkModulusOverride.Enabled = False
        LBL_ConcType.Enabled = True

        CMB_SlurryConcType.Enabled = True

        LBL_SolidAmount.Enabled = True
        EnableTextBox(TXT_SolidAmount, True, False, False)             'custom will reset later if calc, no solids in problem definition
        CMB_SolidConcentrationUnits.Enabled = True

        ' Exactly one of Mus and bed Cb is editable. With CalcMethod = Calculated, TXT_Mus is
        ' enabled and bed Cb is locked with its units. Any other method reverses this: bed Cb and
        ' its units are unlocked and Mus is locked.
        Select Case CalcMethod
            Case slurrycalcEnum.Calculated
                LBL_Mus.Enabled = True
                EnableTextBox(TXT_Mus, True, True, False)
            Case Else
                LBL_Mus.Enabled = False
                EnableTextBox(TXT_Mus, False, True, False)
        End Select

        Select Case CalcMethod
            Case slurrycalcEnum.Calculated
                LBL_BedCb.Enabled = False
                EnableTextBox(TXT_BedCb, False, True, False)
                CMB_BedCbUnits.Enabled = False
            Case Else
                LBL_BedCb.Enabled = True
                EnableTextBox(TXT_BedCb, True, True, False)
                CMB_BedCbUnits.Enabled = True
        End Select

        ' Here the slurry density, viscosity and vapor pressure boxes, basic and advanced, get
        ' True as the last EnableTextBox argument, while the two bulk modulus boxes get False. The
        ' two Newtonian routines pass False for all of them.
        LBL_SlurryHeaderSlurry.Enabled = False
        EnableTextBox(TXT_SlurryDensity, False, True, True)   ' set custom slurry density as background to show density changes if calc
        EnableTextBox(TXT_SlurryViscosity, False, True, True)
        EnableTextBox(TXT_SlurryVP, False, True, True)     ' set custom slurry vapor pressure as background to show density changes if calc
        CHK_SlurryViscosityOverride.Enabled = False
        CHK_SlurryViscosityOverride.Checked = False
        EnableTextBox(TXT_SlurryBulkModulus, False, True, False)
        LBL_SlurryHeaderAdv.Enabled = False
        EnableTextBox(TXT_SlurryDensityAdv, False, True, True)     '  set custom slurry density as background to show density changes if calc
        EnableTextBox(TXT_SlurryViscosityAdv, False, True, True)
        EnableTextBox(TXT_SlurryVaporPressureAdv, False, True, True)  '  set custom slurry vapor pressure as background to show density changes if calc
        EnableTextBox(TXT_SlurryBulkModulusAdv, False, True, False)
        CHK_ViscosityOverrideAdv.Enabled = False
        CHK_ViscosityOverrideAdv.Checked = False
        ' As in the other two routines, the Vsm frame ends disabled with its default caption, and
        ' the method combo is refilled last.
        FRM_VsmCalc.Enabled = False
        FRM_VsmCalc.Text = "Deposition Velocity (Vsm)"
        FillVsmCalcMethodCombo()


    End Sub


End Class

' Sets which inputs on the liquid/solid entry control are enabled, editable or visible for three
' setups: a solid typed in by the user, a solid taken from the database, and a fluid with no solid
' phase. Each of the three routines walks the same groups in the same order: solid source,
' density, exponent frames, mesh grid, D50, D85, D100, bulk modulus, concentration, slurry results
' and the deposition-velocity frame. In the database setup, override checkboxes decide whether a
' value is user-entered or loaded through LoadSolidProperties, and D50, D85 and D100 may instead
' come from the mesh grid. Every routine ends by retitling the deposition frame and then calling
' FillVsmCalcMethodCombo, so the combo is refilled after its frame's state is set.
Imports DevExpress.XtraEditors.DXErrorProvider
Imports DevExpress.XtraEditors
Imports NationalInstruments.Analysis.Math
Imports C1.Win.C1FlexGrid
Imports System.Math

Partial Class AS_Fluid_LiquidUC
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' User-defined solid: density, D100, bulk modulus and the mesh grid are open for entry, while
    ''' D50 and D85 are locked and every override checkbox is disabled because there is no database
    ''' value to override.
    ''' </summary>
    Private Sub ArrangeControlStates_4CM_UserDefinedSolid()
        '
        'We are solving to get D100
        FRM_CalcMethod.Enabled = False
        '
        'Solid Name is a dropdown
        CMB_SolidName.Enabled = False
        ' The database source option is offered only when the solid name list has entries, so the
        ' user cannot switch to a database source with nothing to pick.
        If CMB_SolidName.Items.Count > 0 Then OPT_SolidSource_Database.Enabled = True Else OPT_SolidSource_Database.Enabled = False
        LBL_SolidProps.Enabled = True
        LBL_SolidDensity.Enabled = True
        EnableTextBox(TXT_SolidDensity, True, False, False)
        ChangeTextBoxEditing(True, TXT_SolidDensity)
        CMB_SolidDensityUnits.Enabled = True
        CHK_SolidDensityOverride.Enabled = False
        '
        FRM_MExponent.Enabled = False
        CHK_SolidMOverride.Enabled = False
        FRM_TermVelParam.Enabled = False
        '
        'Size Distribution
        CHK_UseMeshData.AutoCheck = True
        FRM_MeshData.Enabled = True
        CMB_SizeMeshType.Visible = True
        CMB_SizeMeshType.Enabled = True
        ' When no mesh type is selected (index -1), the first entry is picked so the editable grid
        ' always has a mesh type.
        If CMB_SizeMeshType.SelectedIndex = -1 Then CMB_SizeMeshType.SelectedIndex = 0
        EnableGrid(GRD_MeshData, True, False)

        '
        'D50 is not solvable when D100 is specified
        LBL_SolidD50.Enabled = False
        ' D50 is shown but not enterable here; its value is not typed by the user in this setup.
        EnableTextBox(TXT_SolidD50, False, True, False)
        CMB_SolidD50Units.Enabled = False
        CHK_SolidD50Override.Enabled = False
        '
        'D85 is solved for with UserDefined solid
        LBL_SolidD85.Enabled = False
        EnableTextBox(TXT_SolidD85, False, True, False)
        CMB_SolidD85Units.Enabled = False
        CHK_SolidD85Override.Enabled = False

        'D100 is known
        LBL_SolidD100.Enabled = True
        EnableTextBox(TXT_SolidD100, True, False, False)
        CMB_SolidD100Units.Enabled = True
        CHK_SolidD100Override.Enabled = False
        '
        'Bulk modulus
        LBL_SolidBulkModulus.Enabled = True
        EnableTextBox(TXT_SolidBulkModulus, True, False, False)
        ChangeTextBoxEditing(True, TXT_SolidBulkModulus)
        CMB_SolidBulkModulusUnits.Enabled = True
        CHK_SolidBulkModulusOverride.Enabled = False

        '
        'Weight Fraction
        LBL_ConcType.Enabled = True
        CMB_SlurryConcType.Enabled = True
        LBL_SolidAmount.Enabled = True
        EnableTextBox(TXT_SolidAmount, True, False, False)
        CMB_SolidConcentrationUnits.Enabled = True
        LBL_Mus.Enabled = True
        EnableTextBox(TXT_Mus, True, True, False)
        LBL_BedCb.Enabled = False
        EnableTextBox(TXT_BedCb, False, True, False)
        CMB_BedCbUnits.Enabled = False
        '
        'Slurry Density
        LBL_SlurryHeaderSlurry.Enabled = True
        EnableTextBox(TXT_SlurryDensity, True, True, False)
        ' The same box is passed twice with different flags; the second call runs last, so its
        ' flags are the ones left in effect. The same pairing repeats for each slurry result box
        ' below.
        EnableTextBox(TXT_SlurryDensity, False, False, False)
        EnableTextBox(TXT_SlurryViscosity, True, True, False)
        EnableTextBox(TXT_SlurryViscosity, False, False, False)
        EnableTextBox(TXT_SlurryVP, True, True, False)
        EnableTextBox(TXT_SlurryVP, False, False, False)
        EnableTextBox(TXT_SlurryBulkModulus, True, True, False)
        EnableTextBox(TXT_SlurryBulkModulus, False, False, False)

        'Slurry Advaced Properties
        LBL_SlurryHeaderAdv.Enabled = True
        EnableTextBox(TXT_SlurryDensityAdv, True, True, False)
        EnableTextBox(TXT_SlurryDensityAdv, False, False, False)
        EnableTextBox(TXT_SlurryViscosityAdv, True, True, False)
        EnableTextBox(TXT_SlurryViscosityAdv, False, False, False)
        EnableTextBox(TXT_SlurryVaporPressureAdv, True, True, False)
        EnableTextBox(TXT_SlurryVaporPressureAdv, False, False, False)
        EnableTextBox(TXT_SlurryBulkModulusAdv, True, True, False)
        EnableTextBox(TXT_SlurryBulkModulusAdv, False, False, False)

        ' The advanced viscosity override stays available in both solid setups and is disabled
        ' only when there are no solids.
        CHK_ViscosityOverrideAdv.Enabled = True
        EnableTextBox(TXT_SlurryViscosityAdv, True, True, False)
        EnableTextBox(TXT_SlurryViscosityAdv, False, False, False)

        '
        'Make sure the combo box is filled.
        FRM_VsmCalc.Enabled = True
        ' The plural title names both deposition velocities and is set before the combo is
        ' refilled.
        FRM_VsmCalc.Text = "Deposition Velocities (Vsm,s and Vsm,h)"
        FillVsmCalcMethodCombo()


    End Sub

    ''' <summary>
    ''' Database solid: each property is either loaded from the database into a locked box or, when
    ''' its override checkbox is ticked, left open for the user; sizes may also be derived from the
    ''' mesh grid.
    ''' </summary>
    Private Sub ArrangeControlStates_4CM_DatabaseSolid()
        '
        'We are solving to get D100
        FRM_CalcMethod.Enabled = False
        '
        'Solid Name is a dropdown
        If CMB_SolidName.Items.Count > 0 Then CMB_SolidName.Enabled = True Else CMB_SolidName.Enabled = False
        'All These fields will be filled automatically from database query. 
        LBL_SolidProps.Enabled = True
        ' When density is overridden, the user types it; otherwise the box is locked and the
        ' database value is loaded into it.
        If CHK_SolidDensityOverride.Checked = True Then
            LBL_SolidDensity.Enabled = True
            EnableTextBox(TXT_SolidDensity, True, False)
            CMB_SolidDensityUnits.Enabled = True
        Else
            LBL_SolidDensity.Enabled = True
            EnableTextBox(TXT_SolidDensity, False, True) 'Disabled
            EnableTextBox(TXT_SolidDensity, False, False)
            ChangeTextBoxEditing(False, TXT_SolidDensity)
            CMB_SolidDensityUnits.Enabled = False
            ' The load happens after the box is locked, so the database value lands in a field the
            ' user cannot edit.
            LoadSolidProperties(solidsPropertyEnum.SolidsPropertyDensity)
        End If
        ' The override checkbox is enabled after either branch so the user can switch between
        ' database and own density at any time.
        CHK_SolidDensityOverride.Enabled = True
        '
        FRM_MExponent.Enabled = False
        CHK_SolidMOverride.Enabled = False
        FRM_TermVelParam.Enabled = False
        '
        'Size Distribution
        FRM_MeshData.Enabled = True
        CMB_SizeMeshType.Visible = True
        CMB_SizeMeshType.Enabled = True
        '
        'Solid PSD
        LoadSolidProperties(solidsPropertyEnum.solidsPropertyPSD)

        '

        If CInt(CMB_SizeMeshType.SelectedIndex) > -1 Then
            ' This test comes after the PSD load, so it sees whatever mesh type selection that
            ' load leaves; the grid is editable only when some mesh type is selected (index above
            ' -1).
            EnableGrid(GRD_MeshData, True, False)
        Else
            EnableGrid(GRD_MeshData, False, False)
        End If

        '
        'D50
        LBL_SolidD50.Enabled = False
        EnableTextBox(TXT_SolidD50, False, True, False)
        CMB_SolidD50Units.Enabled = False
        CHK_SolidD50Override.Enabled = False
        ' An empty first data cell of the grid (row 1, column 1) means no mesh data, so D50 comes
        ' from the database; otherwise it is computed from the grid.
        If String.IsNullOrEmpty(GRD_MeshData.TextMatrix(1, 1)) Then LoadSolidProperties(solidsPropertyEnum.solidsPropertyD50) Else UpdateD50FromGrid()

        '
        'D85
        LBL_SolidD85.Enabled = False
        EnableTextBox(TXT_SolidD85, False, True, False)
        CMB_SolidD85Units.Enabled = False
        ' D85 uses the same empty-cell test as D50, so both sizes always come from the same
        ' source.
        CHK_SolidD85Override.Enabled = False
        'This sub will fill in D85 if the mesh data is listed, othwerwise PSD is filled to D85
        If String.IsNullOrEmpty(GRD_MeshData.TextMatrix(1, 1)) Then LoadSolidProperties(solidsPropertyEnum.solidsPropertyD85) Else UpdateD85FromGrid()

        '
        'D100
        CHK_SolidD100Override.Enabled = True
        ' With D100 overridden, the user enters it directly and the mesh type is locked, undoing
        ' the enabling done above for the size distribution.
        If CHK_SolidD100Override.Checked = True Then
            LBL_SolidD100.Enabled = True
            EnableTextBox(TXT_SolidD100, True, False)
            CMB_SolidD100Units.Enabled = True
            CMB_SizeMeshType.Enabled = False
        Else
            ' The database load runs before UpdateD100FromGrid, so whatever the grid update writes
            ' takes precedence over the database value.
            LoadSolidProperties(solidsPropertyEnum.solidsPropertyD100)
            LBL_SolidD100.Enabled = True
            EnableTextBox(TXT_SolidD100, True, False)
            EnableTextBox(TXT_SolidD100, False, False)
            ChangeTextBoxEditing(False, TXT_SolidD100)
            CMB_SolidD100Units.Enabled = False
            ' The mesh type combo is locked in both D100 branches, so in the database setup it
            ' always ends disabled even though it was enabled earlier.
            CMB_SizeMeshType.Enabled = False
            'mesh data controls D100 to the largest size
            UpdateD100FromGrid()

        End If
        '
        'Bulk modulus
        If CHK_SolidBulkModulusOverride.Checked = True Then
            LBL_SolidBulkModulus.Enabled = True
            EnableTextBox(TXT_SolidBulkModulus, True, False)
            CMB_SolidBulkModulusUnits.Enabled = True
        Else
            LBL_SolidBulkModulus.Enabled = True
            EnableTextBox(TXT_SolidBulkModulus, False, True)
            EnableTextBox(TXT_SolidBulkModulus, False, False)
            ChangeTextBoxEditing(False, TXT_SolidBulkModulus)
            CMB_SolidBulkModulusUnits.Enabled = False
            LoadSolidProperties(solidsPropertyEnum.solidsPropertyBulkModulus)
        End If
        CHK_SolidBulkModulusOverride.Enabled = True


        '
        'Weight Fraction
        LBL_ConcType.Enabled = True
        CMB_SlurryConcType.Enabled = True
        LBL_SolidAmount.Enabled = True
        ' The solid amount and its units stay enterable whatever the solid source is.
        EnableTextBox(TXT_SolidAmount, True, False)
        CMB_SolidConcentrationUnits.Enabled = True
        LBL_Mus.Enabled = True
        EnableTextBox(TXT_Mus, True, True)
        ' Bed concentration is disabled in all three setups.
        LBL_BedCb.Enabled = False
        EnableTextBox(TXT_BedCb, False, True)
        CMB_BedCbUnits.Enabled = False
        '
        'Slurry Density
        LBL_SlurryHeaderSlurry.Enabled = True
        EnableTextBox(TXT_SlurryDensity, True, True)
        EnableTextBox(TXT_SlurryDensity, False, False)
        EnableTextBox(TXT_SlurryViscosity, True, True)
        EnableTextBox(TXT_SlurryViscosity, False, False)
        EnableTextBox(TXT_SlurryVP, True, True)
        EnableTextBox(TXT_SlurryVP, False, False)
        EnableTextBox(TXT_SlurryBulkModulus, True, True)
        EnableTextBox(TXT_SlurryBulkModulus, False, False)

        '
        'Slurry Advaced Properties
        LBL_SlurryHeaderAdv.Enabled = True
        EnableTextBox(TXT_SlurryDensityAdv, True, True)
        EnableTextBox(TXT_SlurryDensityAdv, False, False)
        EnableTextBox(TXT_SlurryViscosityAdv, True, True)
        EnableTextBox(TXT_SlurryViscosityAdv, False, False)
        EnableTextBox(TXT_SlurryVaporPressureAdv, True, True)
        EnableTextBox(TXT_SlurryVaporPressureAdv, False, False)
        EnableTextBox(TXT_SlurryBulkModulusAdv, True, True)
        EnableTextBox(TXT_SlurryBulkModulusAdv, False, False)

        CHK_ViscosityOverrideAdv.Enabled = True
        EnableTextBox(TXT_SlurryViscosityAdv, True, True)
        EnableTextBox(TXT_SlurryViscosityAdv, False, False)
        '
        'Make sure the combo box is filled.
        FRM_VsmCalc.Enabled = True
        FRM_VsmCalc.Text = "Deposition Velocities (Vsm,s and Vsm,h)"
        FillVsmCalcMethodCombo()

    End Sub
    '
    'Arranges controls for a system with no solid phase
#Disable Warning IDE1006 ' Naming Styles
    ''' <summary>
    ''' No solid phase: every solid property, the mesh grid and the size boxes are disabled, while
    ''' the solid amount and concentration type remain enterable.
    ''' </summary>
    Private Sub ArrangeControlStates_Wasp_NoSolids()
#Enable Warning IDE1006 ' Naming Styles
        '
        FRM_CalcMethod.Enabled = False
        '
        'Solid Name is a dropdown
        CMB_SolidName.Enabled = False
        ' The database option's availability follows the same rule as in the user-defined setup,
        ' so the user can still switch to a database solid from here.
        If CMB_SolidName.Items.Count > 0 Then OPT_SolidSource_Database.Enabled = True Else OPT_SolidSource_Database.Enabled = False
        LBL_SolidProps.Enabled = False
        LBL_SolidDensity.Enabled = False
        EnableTextBox(TXT_SolidDensity, False, True, True)
        CMB_SolidDensityUnits.Enabled = False
        CHK_SolidDensityOverride.Enabled = False
        '
        FRM_MExponent.Enabled = False
        ' The exponent and terminal-velocity boxes are reached only in this routine; the solid
        ' setups disable only their frames.
        EnableTextBox(TXT_SolidM, False, True, True)
        FRM_TermVelParam.Enabled = False
        EnableTextBox(TXT_SolidTermVelParam, False, True, True)
        '
        'Size Distrbution
        FRM_MeshData.Enabled = False
        CMB_SizeMeshType.Enabled = False
        ' The mesh grid is disabled together with its frame and mesh type combo, so no size data
        ' can be entered without solids.
        EnableGrid(GRD_MeshData, False, True)

        '
        'D50
        LBL_SolidD50.Enabled = False
        EnableTextBox(TXT_SolidD50, False, True, True)
        CMB_SolidD50Units.Enabled = False
        CHK_SolidD50Override.Enabled = False
        '
        'D85
        LBL_SolidD85.Enabled = False
        EnableTextBox(TXT_SolidD85, False, True, True)
        CMB_SolidD85Units.Enabled = False
        CHK_SolidD85Override.Enabled = False

        'D100
        LBL_SolidD100.Enabled = False
        EnableTextBox(TXT_SolidD100, False, True, True)
        CMB_SolidD100Units.Enabled = False
        CHK_SolidD100Override.Enabled = False
        '
        'Bulk modulus
        LBL_SolidBulkModulus.Enabled = False
        EnableTextBox(TXT_SolidBulkModulus, False, True, True)
        CMB_SolidBulkModulusUnits.Enabled = False
        CHK_SolidBulkModulusOverride.Enabled = False

        '
        'Weight Fraction
        LBL_ConcType.Enabled = True
        CMB_SlurryConcType.Enabled = True
        LBL_SolidAmount.Enabled = True
        ' Unlike the solid boxes, the amount box stays enabled here.
        EnableTextBox(TXT_SolidAmount, True, True, False)
        CMB_SolidConcentrationUnits.Enabled = True
        LBL_Mus.Enabled = False
        EnableTextBox(TXT_Mus, False, True, True)
        LBL_BedCb.Enabled = False
        EnableTextBox(TXT_BedCb, False, True, True)
        CMB_BedCbUnits.Enabled = False
        '
        'Slurry Density
        LBL_SlurryHeaderSlurry.Enabled = False
        EnableTextBox(TXT_SlurryDensity, False, True, True)
        EnableTextBox(TXT_SlurryViscosity, False, True, True)
        EnableTextBox(TXT_SlurryVP, False, True, True)
        CHK_SlurryViscosityOverride.Enabled = False
        ' The slurry viscosity override is cleared as well as disabled, so no override stays in
        ' effect while the user cannot reach it.
        CHK_SlurryViscosityOverride.Checked = False
        EnableTextBox(TXT_SlurryBulkModulus, False, True, False)

        'Slurry Advaced Properties
        LBL_SlurryHeaderAdv.Enabled = False
        EnableTextBox(TXT_SlurryDensityAdv, False, True, True)
        EnableTextBox(TXT_SlurryViscosityAdv, False, True, True)
        EnableTextBox(TXT_SlurryVaporPressureAdv, False, True, True)
        EnableTextBox(TXT_SlurryBulkModulusAdv, False, True, False)
        CHK_ViscosityOverrideAdv.Enabled = False
        ' The advanced viscosity override is cleared for the same reason as the main slurry one.
        CHK_ViscosityOverrideAdv.Checked = False

        '
        'Make sure the combo box is filled.
        FRM_VsmCalc.Enabled = False
        ' The singular title replaces the two-velocity title used when solids are present, and is
        ' set before the combo is refilled.
        FRM_VsmCalc.Text = "Deposition Velocity (Vsm)"
        FillVsmCalcMethodCombo()

    End Sub

End Class

' Sets which controls on the solids and slurry page are enabled, editable and visible for three
' four-component-model cases: no solids, a user-defined solid, and a solid taken from the
' database. Each method assigns the settings for its case directly, with no branching on the
' model. The database-solid method also fills fields from stored solid data through
' LoadSolidProperties. When the mesh grid holds data it derives the particle diameters from the
' grid instead. All three methods end by setting the Vsm frame caption and rebuilding its method
' combo through FillVsmCalcMethodCombo, so that combo is refilled on every call.
Imports CommonStructuresDLL

Partial Friend Class AS_SSLSolidsSlurryDefUC
    Inherits System.Windows.Forms.UserControl

#Region "Arrange Control States within Module"

    ''' <summary>
    ''' No-solids state. Only concentration type, solid amount with its units, and Mus stay enabled;
    ''' every solid-property, mesh and slurry-result control is disabled.
    ''' </summary>
    Private Sub ArrangeControlStates_4CM_NoSolids()
        ' Arranges the state of the form controls based on current selections. 

        FRM_CalcMethod.Enabled = False
        ' The name combo is disabled here whatever it holds; only the database source option
        ' depends on the list count below.
        CMB_SolidName.Enabled = False
        ' The database option is enabled only when at least one solid is listed, so an empty list
        ' (Count = 0) leaves the user no way to pick a database source with nothing to choose.
        If CMB_SolidName.Items.Count > 0 Then
            ' WIN-2329 Added checking for > 0 
            OPT_SolidSource_Database.Enabled = True
        Else
            OPT_SolidSource_Database.Enabled = False
        End If

        LBL_SolidProps.Enabled = False
        LBL_SolidDensity.Enabled = False
        EnableTextBox(TXT_SolidDensity, False, True, True)
        CMB_SolidDensityUnits.Enabled = False
        CHK_SolidDensityOverride.Enabled = False

        FRM_MExponent.Enabled = False
        EnableTextBox(TXT_SolidM, False, True, True)

        FRM_TermVelParam.Enabled = False
        EnableTextBox(TXT_SolidTermVelParam, False, True, True)

        ' Grayed-out group box (the grid is in paintbrush mode and is more apparent. This is just a nicety)
        FRM_MeshData.Enabled = False
        CMB_SizeMeshType.Enabled = False
        ' The grid goes through EnableGrid rather than its Enabled property, so the helper sets
        ' its look as well as the frame being disabled above.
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

        LBL_SolidBulkModulus.Enabled = False
        EnableTextBox(TXT_SolidBulkModulus, False, True, True)
        CMB_SolidBulkModulusUnits.Enabled = False
        CHK_SolidBulkModulusOverride.Enabled = False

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

        LBL_SlurryHeaderSlurry.Enabled = False
        EnableTextBox(TXT_SlurryDensity, False, True, True)
        EnableTextBox(TXT_SlurryViscosity, False, True, True)
        EnableTextBox(TXT_SlurryVP, False, True, True)
        CHK_SlurryViscosityOverride.Enabled = False
        ' Both viscosity override boxes are cleared as well as disabled, so any earlier override
        ' is dropped whenever this state is entered.
        CHK_SlurryViscosityOverride.Checked = False
        EnableTextBox(TXT_SlurryBulkModulus, False, True, False)

        LBL_SlurryHeaderAdv.Enabled = False
        EnableTextBox(TXT_SlurryDensityAdv, False, True, True)
        EnableTextBox(TXT_SlurryViscosityAdv, False, True, True)
        EnableTextBox(TXT_SlurryVaporPressureAdv, False, True, True)
        EnableTextBox(TXT_SlurryBulkModulusAdv, False, True, False)
        CHK_ViscosityOverrideAdv.Enabled = False
        CHK_ViscosityOverrideAdv.Checked = False

        FRM_VsmCalc.Enabled = False
        ' Every state writes the same caption, so the frame text does not depend on which state
        ' ran last.
        FRM_VsmCalc.Text = "Deposition Velocities (Vsm,s and Vsm,h)"
        Call FillVsmCalcMethodCombo()
    End Sub
    ''' <summary>
    ''' User-defined solid state. Density, D100 and bulk modulus are entered by hand with their
    ''' units, and the mesh grid is open. The override checkboxes stay disabled because no database
    ''' values exist to override.
    ''' </summary>
    Private Sub ArrangeControlStates_4CM_UserDefinedSolid()
        ' Arranges the state of the form controls based on current selections. 

        FRM_CalcMethod.Enabled = False
        CMB_SolidName.Enabled = False
        If CMB_SolidName.Items.Count > 0 Then
            ' WIN-2329 Added checking for > 0 
            OPT_SolidSource_Database.Enabled = True
        Else
            OPT_SolidSource_Database.Enabled = False
        End If

        LBL_SolidProps.Enabled = True
        LBL_SolidDensity.Enabled = True
        EnableTextBox(TXT_SolidDensity, True, False, False)
        ' ChangeTextBoxEditing runs after EnableTextBox for density and bulk modulus, so its
        ' editing setting is the one left in place.
        ChangeTextBoxEditing(True, TXT_SolidDensity)
        CMB_SolidDensityUnits.Enabled = True
        CHK_SolidDensityOverride.Enabled = False

        FRM_MExponent.Enabled = False
        CHK_SolidMOverride.Enabled = False

        ' WIN-2089  group box to gray out when diameter is not required.
        FRM_TermVelParam.Enabled = False
        ' TFS 151744 (always have grid enabled if user defined solid selected):
        CHK_UseMeshData.AutoCheck = True

        FRM_MeshData.Enabled = True
        CMB_SizeMeshType.Visible = True
        CMB_SizeMeshType.Enabled = True
        ' SelectedIndex -1 means no mesh type is chosen; selecting index 0 gives the grid a mesh
        ' type before it is enabled on the next step.
        If CMB_SizeMeshType.SelectedIndex = -1 Then
            CMB_SizeMeshType.SelectedIndex = 0 ' default to standard
        End If
        EnableGrid(GRD_MeshData, True, False)

        LBL_SolidD50.Enabled = False
        ' D50 and D85 are not typed in this state; only D100 among the diameters is editable.
        EnableTextBox(TXT_SolidD50, False, True, False)
        CMB_SolidD50Units.Enabled = False
        CHK_SolidD50Override.Enabled = False
        LBL_SolidD85.Enabled = False
        EnableTextBox(TXT_SolidD85, False, True, False)
        CMB_SolidD85Units.Enabled = False
        CHK_SolidD85Override.Enabled = False
        LBL_SolidD100.Enabled = True
        EnableTextBox(TXT_SolidD100, True, False, False)
        CMB_SolidD100Units.Enabled = True
        CHK_SolidD100Override.Enabled = False

        LBL_SolidBulkModulus.Enabled = True
        EnableTextBox(TXT_SolidBulkModulus, True, False, False)
        ChangeTextBoxEditing(True, TXT_SolidBulkModulus)
        CMB_SolidBulkModulusUnits.Enabled = True
        CHK_SolidBulkModulusOverride.Enabled = False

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

        LBL_SlurryHeaderSlurry.Enabled = True
        ' Each slurry result box goes through EnableTextBox twice in a row, first with True, True,
        ' False and then with all False. The second call is the one that determines the state the
        ' helper leaves.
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

        EnableTextBox(TXT_SlurryBulkModulusAdv, True, True, False)
        EnableTextBox(TXT_SlurryBulkModulusAdv, False, False, False)


        'WIN-1979 This one needs to be enabled so that the Vm doesn't make the slurry viscosity field un-editable.
        CHK_ViscosityOverrideAdv.Enabled = True
        ' The advanced viscosity box gets the same pair of calls again after the override checkbox
        ' is enabled, so its final state is set after that checkbox change.
        EnableTextBox(TXT_SlurryViscosityAdv, True, True, False)
        EnableTextBox(TXT_SlurryViscosityAdv, False, False, False)


        FRM_VsmCalc.Enabled = True
        FRM_VsmCalc.Text = "Deposition Velocities (Vsm,s and Vsm,h)"
        Call FillVsmCalcMethodCombo()
    End Sub
    ''' <summary>
    ''' Database solid state. For density, D100 and bulk modulus, the override checkbox decides the
    ''' case. When it is checked, the field and its units are editable. When it is unchecked, the
    ''' field is locked and filled from the database.
    ''' </summary>
    Private Sub ArrangeControlStates_4CM_DatabaseSolid()
        'This is where the view states of all the dialog boxes are arranged on the solids slurry page

        FRM_CalcMethod.Enabled = False
        ' The solid name can be chosen only when the list has items; with Count = 0 the combo
        ' stays disabled.
        If CMB_SolidName.Items.Count > 0 Then
            CMB_SolidName.Enabled = True
        Else
            CMB_SolidName.Enabled = False
        End If
        LBL_SolidProps.Enabled = True


        ' ----- solids densities
        If CHK_SolidDensityOverride.Checked Then
            LBL_SolidDensity.Enabled = True
            EnableTextBox(TXT_SolidDensity, True, False, False)
            CMB_SolidDensityUnits.Enabled = True
        Else
            LBL_SolidDensity.Enabled = True
            EnableTextBox(TXT_SolidDensity, True, False, False)
            EnableTextBox(TXT_SolidDensity, False, False, False)
            ChangeTextBoxEditing(False, TXT_SolidDensity)
            CMB_SolidDensityUnits.Enabled = False
            LoadSolidProperties(GlobalDeclarations.solidsPropertyEnum.SolidsPropertyDensity)
        End If
        ' The override checkbox is enabled after its Checked state has been read, so it stays
        ' available in both branches.
        CHK_SolidDensityOverride.Enabled = True

        ' ----- solids M factors (not enabled)
        FRM_MExponent.Enabled = False
        CHK_SolidMOverride.Enabled = False

        ' Term velocity and M exponent frames are disabled in every database case.
        FRM_TermVelParam.Enabled = False

        FRM_MeshData.Enabled = True
        CMB_SizeMeshType.Visible = True
        CMB_SizeMeshType.Enabled = True

        ' The particle size distribution is loaded before the grid is enabled and before cell
        ' (1,1) is read below, so those checks see the database data.
        LoadSolidProperties(GlobalDeclarations.solidsPropertyEnum.solidsPropertyPSD)
        ' The grid is enabled only once a mesh type is selected; with index -1 EnableGrid gets
        ' False.
        If CType(CMB_SizeMeshType, ComboBox).SelectedIndex > -1 Then
            EnableGrid(GRD_MeshData, True, False)
        Else
            EnableGrid(GRD_MeshData, False, False)
        End If


        LBL_SolidD50.Enabled = False
        ' D50 and D85 are always read-only here; they come from either the grid or the database.
        EnableTextBox(TXT_SolidD50, False, True, False)
        CMB_SolidD50Units.Enabled = False
        CHK_SolidD50Override.Enabled = False

        ' An empty cell at row 1, column 1 means the grid holds no data. In that case D50 is
        ' loaded from the database; otherwise UpdateD50FromGrid derives it from the grid.
        If String.IsNullOrEmpty(GRD_MeshData.TextMatrix(1, 1)) Then
            LoadSolidProperties(GlobalDeclarations.solidsPropertyEnum.solidsPropertyD50)
        Else
            UpdateD50FromGrid()
        End If


        LBL_SolidD85.Enabled = False
        EnableTextBox(TXT_SolidD85, False, True, False)
        CMB_SolidD85Units.Enabled = False
        CHK_SolidD85Override.Enabled = False
        ' Same test as for D50: an empty grid cell gives the database D85, and a filled one gives
        ' the grid-derived value.
        If String.IsNullOrEmpty(GRD_MeshData.TextMatrix(1, 1)) Then
            LoadSolidProperties(GlobalDeclarations.solidsPropertyEnum.solidsPropertyD85)
        Else
            UpdateD85FromGrid()
        End If

        CHK_SolidD100Override.Enabled = True

        ' Both branches disable the mesh type combo, so after this method it is always disabled in
        ' the database state even though it was enabled above.
        If CHK_SolidD100Override.Checked Then
            LBL_SolidD100.Enabled = True
            EnableTextBox(TXT_SolidD100, True, False, False)
            CMB_SolidD100Units.Enabled = True
            CMB_SizeMeshType.Enabled = False
        Else
            ' The stored D100 is loaded before the box is locked, and UpdateD100FromGrid runs
            ' last, after that load.
            LoadSolidProperties(GlobalDeclarations.solidsPropertyEnum.solidsPropertyD100)
            LBL_SolidD100.Enabled = True
            EnableTextBox(TXT_SolidD100, True, False, False)
            EnableTextBox(TXT_SolidD100, False, False, False)
            ChangeTextBoxEditing(False, TXT_SolidD100) ' added to change editing state but not visually change back color
            CMB_SolidD100Units.Enabled = False
            CMB_SizeMeshType.Enabled = False

            ' handle case when we have user defined pssd on but need d100 to be set based on it.
            UpdateD100FromGrid()
        End If




        ' Bulk modulus follows the density pattern. When the override is unchecked, the box is
        ' locked before the database value is loaded.
        If CHK_SolidBulkModulusOverride.Checked Then
            LBL_SolidBulkModulus.Enabled = True
            EnableTextBox(TXT_SolidBulkModulus, True, False, False)
            CMB_SolidBulkModulusUnits.Enabled = True
        Else
            LBL_SolidBulkModulus.Enabled = True
            EnableTextBox(TXT_SolidBulkModulus, True, False, False)
            EnableTextBox(TXT_SolidBulkModulus, False, False, False)

            ChangeTextBoxEditing(False, TXT_SolidBulkModulus) ' added to change editing state but not visually change back color
            CMB_SolidBulkModulusUnits.Enabled = False
            LoadSolidProperties(GlobalDeclarations.solidsPropertyEnum.solidsPropertyBulkModulus)

        End If

        CHK_SolidBulkModulusOverride.Enabled = True

        LBL_ConcType.Enabled = True
        CMB_SlurryConcType.Enabled = True

        LBL_SolidAmount.Enabled = True
        EnableTextBox(TXT_SolidAmount, True, False, False)
        CMB_SolidConcentrationUnits.Enabled = True

        LBL_Mus.Enabled = True
        EnableTextBox(TXT_Mus, True, True, False)

        'WIN-2759 Bed Cb not to be editable
        'WIN-2777 Bed Cb needed for Carleton criteria.
        LBL_BedCb.Enabled = False
        ' Bed Cb is disabled in all three states.
        EnableTextBox(TXT_BedCb, False, True, False)
        CMB_BedCbUnits.Enabled = False

        LBL_SlurryHeaderSlurry.Enabled = True
        ' The slurry and advanced result boxes get the same two-call EnableTextBox sequence as in
        ' the user-defined state.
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

        EnableTextBox(TXT_SlurryBulkModulusAdv, True, True, False)
        EnableTextBox(TXT_SlurryBulkModulusAdv, False, False, False)


        'WIN-1979 This one needs to be enabled so that the Vm doesn't make the slurry viscosity field un-editable.
        CHK_ViscosityOverrideAdv.Enabled = True
        EnableTextBox(TXT_SlurryViscosityAdv, True, True, False)
        EnableTextBox(TXT_SlurryViscosityAdv, False, False, False)


        FRM_VsmCalc.Enabled = True
        FRM_VsmCalc.Text = "Deposition Velocities (Vsm,s and Vsm,h)"
        ' Rebuilding the Vsm method combo here runs after the frame is enabled, so the refreshed
        ' list is available straight away.
        Call FillVsmCalcMethodCombo()
    End Sub

#End Region

End Class

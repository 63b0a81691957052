' Sets the enabled, visible and read-only states of the solids and slurry controls on this user
' control for four cases: Wasp with no solid, Wasp with a user-defined solid, Wasp with a database
' solid, and Jalbelia (non-WAC) with no solid. Each method writes control flags directly and
' resets nothing else, so any control a method skips keeps the state the previous arrangement left
' it in. Only the database-solid method also fills in values: depending on the override checkboxes
' and the mesh grid contents, it pulls them through LoadSolidProperties or the
' UpdateD50/D85/D100FromGrid routines. The three Wasp methods end by setting the Vsm frame's state
' and title and then calling FillVsmCalcMethodCombo.
Imports System.Math
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraTreeList.Columns
Imports C1.Win.C1FlexGrid
Imports AFTListDropDownTools


Partial Class AS_SSLSolidsSlurryDefUC
    Inherits System.Windows.Forms.UserControl


#Region "Control States"

    ''' <summary>
    ''' Wasp with no solid: the solid property, size distribution, bulk modulus and slurry result
    ''' controls are all disabled. Only the concentration type, amount and units stay usable, and
    ''' CHK_UseMeshData and LBL_WaspSizeDist are not touched here.
    ''' </summary>
    Private Sub ArrangeControlStates_Wasp_NoSolids()
        '******************************************
        'Not a solid Case 
        '******************************************
        FRM_CalcMethod.Enabled = False
        CMB_SolidName.Enabled = False
        ' The database source option is offered only when CMB_SolidName holds at least one item,
        ' so with an empty list the user cannot switch to a database solid. The name combo itself
        ' stays disabled in this state either way.
        If CMB_SolidName.Items.Count > 0 Then
            OPT_SolidSource_Database.Enabled = True
        Else
            OPT_SolidSource_Database.Enabled = False
        End If
        ' Places the Wasp settings frame 10 pixels to the right of FRM_SlurryProps and 4 pixels
        ' below its top. For example, Right 400 and Top 20 give (410, 24). It reads the slurry
        ' frame's current bounds, so it must run after that frame has its final layout.
        FRM_WaspSettings.Location = New System.Drawing.Point(FRM_SlurryProps.Right + 10, FRM_SlurryProps.Top + 4)

        'Solids Controls for everything but PSD
        LBL_SolidProps.Enabled = False
        LBL_SolidDensity.Enabled = False
        CommonControls.EnableTextBox(TXT_SolidDensity, False, True, True)
        CMB_SolidDensityUnits.Enabled = False
        CHK_SolidDensityOverride.Enabled = False
        FRM_MExponent.Enabled = False
        CommonControls.EnableTextBox(TXT_SolidM, False, True, True)
        FRM_TermVelParam.Enabled = False
        CommonControls.EnableTextBox(TXT_SolidTermVelParam, False, True, True)

        'Solids PSD Controls and CMB
        FRM_MeshData.Enabled = False
        CMB_SizeMeshType.Enabled = False
        CommonControls.EnableGrid(GRD_MeshData, False, True)
        LBL_SolidD50.Enabled = False
        CommonControls.EnableTextBox(TXT_SolidD50, False, True, True)
        CMB_SolidD50Units.Enabled = False
        CHK_SolidD50Override.Enabled = False
        LBL_SolidD85.Enabled = False
        CommonControls.EnableTextBox(TXT_SolidD85, False, True, True)
        CMB_SolidD85Units.Enabled = False
        CHK_SolidD85Override.Enabled = False
        LBL_SolidD100.Enabled = False
        CommonControls.EnableTextBox(TXT_SolidD100, False, True, True)
        CMB_SolidD100Units.Enabled = False
        CHK_SolidD100Override.Enabled = False

        LBL_SolidBulkModulus.Enabled = False
        CommonControls.EnableTextBox(TXT_SolidBulkModulus, False, True, True)

        CMB_SolidBulkModulusUnits.Enabled = False
        CHK_SolidBulkModulusOverride.Enabled = False

        'Slurry Controls
        LBL_ConcType.Enabled = True
        CMB_SlurryConcType.Enabled = True
        LBL_SolidAmount.Enabled = True
        CommonControls.EnableTextBox(TXT_SolidAmount, True, True, False)
        CMB_SolidConcentrationUnits.Enabled = True
        LBL_Mus.Enabled = False
        CommonControls.EnableTextBox(TXT_Mus, False, True, True)
        LBL_BedCb.Enabled = False
        CommonControls.EnableTextBox(TXT_BedCb, False, True, True)
        CMB_BedCbUnits.Enabled = False
        LBL_SlurryHeaderSlurry.Enabled = False
        CommonControls.EnableTextBox(TXT_SlurryDensity, False, True, True)
        CommonControls.EnableTextBox(TXT_SlurryViscosity, False, True, True)
        CommonControls.EnableTextBox(TXT_SlurryVP, False, True, True)
        CHK_SlurryViscosityOverride.Enabled = False
        ' Unchecking as well as disabling means no viscosity override stays active while there is
        ' no solid. The advanced override checkbox below is cleared the same way.
        CHK_SlurryViscosityOverride.Checked = False
        CommonControls.EnableTextBox(TXT_SlurryBulkModulus, False, True, False)

        'Slurry Advanced Controls
        LBL_SlurryHeaderAdv.Enabled = False
        CommonControls.EnableTextBox(TXT_SlurryDensityAdv, False, True, True)
        CommonControls.EnableTextBox(TXT_SlurryViscosityAdv, False, True, True)
        CommonControls.EnableTextBox(TXT_SlurryVaporPressureAdv, False, True, True)
        CommonControls.EnableTextBox(TXT_SlurryBulkModulusAdv, False, True, False)
        CHK_ViscosityOverrideAdv.Enabled = False
        CHK_ViscosityOverrideAdv.Checked = False

        'Solids Vsm Calculation Frames
        FRM_VsmCalc.Enabled = False
        FRM_VsmCalc.Text = "Deposition Velocity (Vsm)"
        ' Runs last, after the Vsm frame's enabled state and title have been set. The other two
        ' Wasp states end in the same order.
        FillVsmCalcMethodCombo()
        '****************End of Not a solid Case***************

    End Sub

    ''' <summary>
    ''' Wasp with a user-defined solid: the user types the density and bulk modulus, made editable
    ''' through ChangeTextBoxEditing(True, ...). Their override checkboxes are disabled because this
    ''' state offers no alternative value. The size distribution is entered in the mesh grid, while
    ''' the D50, D85, D100 and M exponent controls stay disabled.
    ''' </summary>
    Private Sub ArrangeControlStates_Wasp_UserDefinedSolid()
        '*************************************************
        'User Defined case
        '*************************************************
        FRM_CalcMethod.Enabled = False
        CMB_SolidName.Enabled = False
        If CMB_SolidName.Items.Count > 0 Then
            OPT_SolidSource_Database.Enabled = True
        Else
            OPT_SolidSource_Database.Enabled = False
        End If
        FRM_WaspSettings.Location = New System.Drawing.Point(FRM_SlurryProps.Right + 10, FRM_SlurryProps.Top + 4)

        'Solids Controls
        LBL_SolidProps.Enabled = True 'actually these are set to default, something.
        LBL_SolidDensity.Enabled = True
        CommonControls.EnableTextBox(TXT_SolidDensity, True, False, False)
        CommonControls.ChangeTextBoxEditing(True, TXT_SolidDensity)
        CMB_SolidDensityUnits.Enabled = True
        CHK_SolidDensityOverride.Enabled = False
        FRM_MExponent.Enabled = False
        CHK_SolidMOverride.Enabled = False
        FRM_TermVelParam.Enabled = False

        'Solids Size Distribution Controls
        CHK_UseMeshData.AutoCheck = True 'I disabled this as very last thing...reenable in case later changed
        FRM_MeshData.Enabled = True
        ' The mesh type combo is hidden and LBL_WaspSizeDist is shown in its place. The selection
        ' is then forced to "Granulometric Spread Distribution", so Wasp always works with that
        ' distribution type even though the user cannot see or change the combo.
        CMB_SizeMeshType.Visible = False
        LBL_WaspSizeDist.Visible = True
        CMB_SizeMeshType.AFTListSetSelectedItem("Granulometric Spread Distribution", True)
        CommonControls.EnableGrid(GRD_MeshData, True, False)
        LBL_SolidD50.Enabled = False
        CommonControls.EnableTextBox(TXT_SolidD50, False, True, False)
        CMB_SolidD50Units.Enabled = False
        CHK_SolidD50Override.Enabled = False
        LBL_SolidD85.Enabled = False
        CommonControls.EnableTextBox(TXT_SolidD85, False, True, False)
        CMB_SolidD85Units.Enabled = False
        CHK_SolidD85Override.Enabled = False
        LBL_SolidD100.Enabled = False
        CommonControls.EnableTextBox(TXT_SolidD100, False, True, False)
        CMB_SolidD100Units.Enabled = False
        CHK_SolidD100Override.Enabled = False

        '2017.01.04 TTP 35 Modified following block of code to not disable LBL_SolidBulkModulus and TXT_SolidBulkModulus in User Defined Solid
        LBL_SolidBulkModulus.Enabled = True
        CommonControls.EnableTextBox(TXT_SolidBulkModulus, True, False, False)
        CommonControls.ChangeTextBoxEditing(True, TXT_SolidBulkModulus)
        CMB_SolidBulkModulusUnits.Enabled = True
        CHK_SolidBulkModulusOverride.Enabled = False

        'Slurry Controls
        LBL_ConcType.Enabled = True
        CMB_SlurryConcType.Enabled = True
        LBL_SolidAmount.Enabled = True
        CommonControls.EnableTextBox(TXT_SolidAmount, True, False, False)
        CMB_SolidConcentrationUnits.Enabled = True
        LBL_Mus.Enabled = False 'Force disable, (but read in value) as these are not used unless settling slurry...
        CommonControls.EnableTextBox(TXT_Mus, False, True, False)
        LBL_BedCb.Enabled = False
        CommonControls.EnableTextBox(TXT_BedCb, False, True, False)
        CMB_BedCbUnits.Enabled = False

        'slurry diff eq solids... these are the actual slurry values to be used using the empirical equations...
        LBL_SlurryHeaderSlurry.Enabled = True
        ' Each slurry result box gets a (True, True, False) call followed at once by a (False,
        ' False, False) call. Keep each pair in this order: the second call runs last, so whatever
        ' it sets is what the box is left with.
        CommonControls.EnableTextBox(TXT_SlurryDensity, True, True, False)
        CommonControls.EnableTextBox(TXT_SlurryDensity, False, False, False)

        CommonControls.EnableTextBox(TXT_SlurryViscosity, True, True, False)
        CommonControls.EnableTextBox(TXT_SlurryViscosity, False, False, False)

        CommonControls.EnableTextBox(TXT_SlurryVP, True, True, False)
        CommonControls.EnableTextBox(TXT_SlurryVP, False, False, False)

        CommonControls.EnableTextBox(TXT_SlurryBulkModulus, True, True, False)
        CommonControls.EnableTextBox(TXT_SlurryBulkModulus, False, False, False)

        'SLURRY PROPERTIES ADvanced Section 2017.06.06
        LBL_SlurryHeaderAdv.Enabled = True

        CommonControls.EnableTextBox(TXT_SlurryDensityAdv, True, True, False)
        CommonControls.EnableTextBox(TXT_SlurryDensityAdv, False, False, False)

        CommonControls.EnableTextBox(TXT_SlurryViscosityAdv, True, True, False)
        CommonControls.EnableTextBox(TXT_SlurryViscosityAdv, False, False, False)

        CommonControls.EnableTextBox(TXT_SlurryVaporPressureAdv, True, True, False)
        CommonControls.EnableTextBox(TXT_SlurryVaporPressureAdv, False, False, False)

        CommonControls.EnableTextBox(TXT_SlurryBulkModulusAdv, True, True, False)
        CommonControls.EnableTextBox(TXT_SlurryBulkModulusAdv, False, False, False)

        ' After the advanced viscosity override checkbox is enabled, the advanced viscosity box
        ' again receives the same call pair used above. It therefore still ends on the (False,
        ' False, False) call.
        CHK_ViscosityOverrideAdv.Enabled = True
        CommonControls.EnableTextBox(TXT_SlurryViscosityAdv, True, True, False)
        CommonControls.EnableTextBox(TXT_SlurryViscosityAdv, False, False, False)


        'Solids Vsm Calculation Frames
        FRM_VsmCalc.Enabled = True
        FRM_VsmCalc.Text = "Deposition Velocity (Vsm)"
        FillVsmCalcMethodCombo()
        '*****End of User Defined Solid Case******
    End Sub

    ''' <summary>
    ''' Wasp with a database solid: each property either comes from the selected solid or, when its
    ''' override box is checked, is typed by the user. The size distribution comes from the PSD
    ''' data, and D50, D85 and D100 are derived from the grid whenever it holds data.
    ''' </summary>
    Private Sub ArrangeControlStates_Wasp_DatabaseSolid()
        '***********************************************
        'An actual solid case, from database 
        '***********************************************

        FRM_CalcMethod.Enabled = False 'not available for Wasp

        ' The solid name combo is usable only when it lists at least one solid. With zero items it
        ' is disabled and no selection can be made.
        If CMB_SolidName.Items.Count > 0 Then
            CMB_SolidName.Enabled = True
        Else
            CMB_SolidName.Enabled = False
        End If


        'Propertes Frame Solids Area:
        LBL_SolidProps.Enabled = True

        ' When the override is checked, the density box and its units are left editable for a user
        ' value. When unchecked, the box is made read-only, the units are locked and the density
        ' is reloaded through LoadSolidProperties, so the shown value follows the selected solid.
        If CHK_SolidDensityOverride.Checked Then
            LBL_SolidDensity.Enabled = True
            CommonControls.EnableTextBox(TXT_SolidDensity, True, False, False)
            CMB_SolidDensityUnits.Enabled = True
        Else
            LBL_SolidDensity.Enabled = True
            CommonControls.EnableTextBox(TXT_SolidDensity, True, False, False)
            CommonControls.EnableTextBox(TXT_SolidDensity, False, False, False)
            CommonControls.ChangeTextBoxEditing(False, TXT_SolidDensity)

            CMB_SolidDensityUnits.Enabled = False
            LoadSolidProperties(GlobalDeclarations.solidsPropertyEnum.SolidsPropertyDensity)
        End If


        FRM_WaspSettings.Location = New System.Drawing.Point(FRM_SlurryProps.Right + 10, FRM_SlurryProps.Top + 4)
        ' The override checkbox is enabled in both branches, so the user can switch between a
        ' typed value and the loaded one at any time.
        CHK_SolidDensityOverride.Enabled = True


        'populate this before manipulating the combo box buttons
        FRM_MExponent.Enabled = False
        CHK_SolidMOverride.Enabled = False
        FRM_TermVelParam.Enabled = False


        FRM_MeshData.Enabled = True
        CMB_SizeMeshType.Visible = False
        LBL_WaspSizeDist.Visible = True
        ' The mesh type is selected and the PSD data loaded before the SelectedIndex test below.
        ' Moving the test earlier would decide the grid state before either step has happened.
        CMB_SizeMeshType.AFTListSetSelectedItem("Granulometric Spread Distribution", True)

        LoadSolidProperties(GlobalDeclarations.solidsPropertyEnum.solidsPropertyPSD)

        ' A SelectedIndex of -1 means no mesh type is selected, and the grid is then disabled. For
        ' any selected item the grid is enabled.
        If CMB_SizeMeshType.SelectedIndex > -1 Then
            CommonControls.EnableGrid(GRD_MeshData, True, False)
        Else
            CommonControls.EnableGrid(GRD_MeshData, False, False)
        End If
        LBL_SolidD50.Enabled = False
        CommonControls.EnableTextBox(TXT_SolidD50, False, True, False)
        CMB_SolidD50Units.Enabled = False
        CHK_SolidD50Override.Enabled = False
        ' If cell (1,1) of the mesh grid is null or empty, D50 is loaded through
        ' LoadSolidProperties; otherwise UpdateD50FromGrid derives it from the grid. D85 and D100
        ' below use the same test, and all three depend on the PSD load above having filled the
        ' grid first.
        If String.IsNullOrEmpty(GRD_MeshData.TextMatrix(1, 1)) Then
            LoadSolidProperties(GlobalDeclarations.solidsPropertyEnum.solidsPropertyD50)
        Else
            UpdateD50FromGrid()
        End If
        LBL_SolidD85.Enabled = False
        CommonControls.EnableTextBox(TXT_SolidD85, False, True, False)
        CMB_SolidD85Units.Enabled = False
        CHK_SolidD85Override.Enabled = False
        If String.IsNullOrEmpty(GRD_MeshData.TextMatrix(1, 1)) Then
            LoadSolidProperties(GlobalDeclarations.solidsPropertyEnum.solidsPropertyD85)
        Else
            UpdateD85FromGrid()
        End If
        CHK_SolidD100Override.Enabled = False
        LBL_SolidD100.Enabled = False
        CommonControls.EnableTextBox(TXT_SolidD100, False, True, False)
        CMB_SolidD100Units.Enabled = False
        ' The mesh type combo is disabled as well as hidden, after its selection was set
        ' programmatically above.
        CMB_SizeMeshType.Enabled = False
        If String.IsNullOrEmpty(GRD_MeshData.TextMatrix(1, 1)) Then
            LoadSolidProperties(GlobalDeclarations.solidsPropertyEnum.solidsPropertyD100)
        Else
            UpdateD100FromGrid()
        End If

        'SOLIDS BULK MODULUS
        If CHK_SolidBulkModulusOverride.Checked Then
            LBL_SolidBulkModulus.Enabled = True
            CommonControls.EnableTextBox(TXT_SolidBulkModulus, True, False, False)
            CMB_SolidBulkModulusUnits.Enabled = True
        Else
            ' With the override off, bulk modulus mirrors the density handling: the box becomes
            ' read-only, the units are locked and the value is reloaded through
            ' LoadSolidProperties. The override checkbox is then enabled after either branch.
            LBL_SolidBulkModulus.Enabled = True
            CommonControls.EnableTextBox(TXT_SolidBulkModulus, True, False, False)
            CommonControls.EnableTextBox(TXT_SolidBulkModulus, False, False, False)
            CommonControls.ChangeTextBoxEditing(False, TXT_SolidBulkModulus)

            CMB_SolidBulkModulusUnits.Enabled = False
            LoadSolidProperties(GlobalDeclarations.solidsPropertyEnum.solidsPropertyBulkModulus)
        End If
        CHK_SolidBulkModulusOverride.Enabled = True


        'Slurry Controls
        LBL_ConcType.Enabled = True
        ' Concentration type, amount and units are usable in every Wasp state, including the
        ' no-solid one, because a slurry amount is always entered.
        CMB_SlurryConcType.Enabled = True
        LBL_SolidAmount.Enabled = True
        CommonControls.EnableTextBox(TXT_SolidAmount, True, False, False)
        CMB_SolidConcentrationUnits.Enabled = True
        LBL_Mus.Enabled = False 'Force disable, (but read in value) as these are not used unless settling slurry...
        CommonControls.EnableTextBox(TXT_Mus, False, True, False)
        LBL_BedCb.Enabled = False
        CommonControls.EnableTextBox(TXT_BedCb, False, True, False)
        CMB_BedCbUnits.Enabled = False

        'slurry diff eq solids... these are the actual slurry values to be used using the empirical equations...
        LBL_SlurryHeaderSlurry.Enabled = True

        ' The same call pair as in the user-defined state sets up each slurry result box. The
        ' (False, False, False) call runs last and decides the final state.
        CommonControls.EnableTextBox(TXT_SlurryDensity, True, True, False)
        CommonControls.EnableTextBox(TXT_SlurryDensity, False, False, False)


        CommonControls.EnableTextBox(TXT_SlurryViscosity, True, True, False)
        CommonControls.EnableTextBox(TXT_SlurryViscosity, False, False, False)


        CommonControls.EnableTextBox(TXT_SlurryVP, True, True, False)
        CommonControls.EnableTextBox(TXT_SlurryVP, False, False, False)

        CommonControls.EnableTextBox(TXT_SlurryBulkModulus, True, True, False)
        CommonControls.EnableTextBox(TXT_SlurryBulkModulus, False, False, False)

        'SLURRY PROPERTIES ADvanced Section 2017.06.06
        LBL_SlurryHeaderAdv.Enabled = True

        CommonControls.EnableTextBox(TXT_SlurryDensityAdv, True, True, False)
        CommonControls.EnableTextBox(TXT_SlurryDensityAdv, False, False, False)

        CommonControls.EnableTextBox(TXT_SlurryViscosityAdv, True, True, False)
        CommonControls.EnableTextBox(TXT_SlurryViscosityAdv, False, False, False)

        CommonControls.EnableTextBox(TXT_SlurryVaporPressureAdv, True, True, False)
        CommonControls.EnableTextBox(TXT_SlurryVaporPressureAdv, False, False, False)

        CommonControls.EnableTextBox(TXT_SlurryBulkModulusAdv, True, True, False)
        CommonControls.EnableTextBox(TXT_SlurryBulkModulusAdv, False, False, False)

        CHK_ViscosityOverrideAdv.Enabled = True
        CommonControls.EnableTextBox(TXT_SlurryViscosityAdv, True, True, False)
        CommonControls.EnableTextBox(TXT_SlurryViscosityAdv, False, False, False)


        'Solids Vsm Calculation Frames
        FRM_VsmCalc.Enabled = True
        FRM_VsmCalc.Text = "Deposition Velocity (Vsm)"
        FillVsmCalcMethodCombo()
        '*****End Solid Database Case******

    End Sub

    ''' <summary>
    ''' Jalbelia (non-WAC) state with no solid. Unlike the Wasp no-solid state, it also disables the
    ''' concentration controls. It does not touch FRM_CalcMethod, the mesh grid, the slurry property
    ''' boxes or FRM_VsmCalc, which keep whatever state they were last given.
    ''' </summary>
    Private Sub ArrangeControlStates_Jalbelia_NonWAC_NoSolids()
        ' Only when LoadFlag is set are the M exponent option reset to Calculated, the terminal
        ' velocity parameter option set to Xi and its text set to "1". Otherwise the user's
        ' earlier choices in those controls are kept.
        If LoadFlag Then
            OPT_SolidMCalc_Calculated.Checked = True
            OPT_TermVelParam_Xi.Checked = True
            TXT_SolidTermVelParam.Text = "1"
        End If

        '******************************************
        'Not a solid Case 
        '******************************************

        CMB_SolidName.Enabled = False
        ' As in the Wasp no-solid state, the database source option is enabled only if
        ' CMB_SolidName has items, while the name combo itself is disabled.
        If CMB_SolidName.Items.Count > 0 Then
            OPT_SolidSource_Database.Enabled = True
        Else
            OPT_SolidSource_Database.Enabled = False
        End If


        'Solids Controls for everything but PSD
        LBL_SolidProps.Enabled = False
        LBL_SolidDensity.Enabled = False
        CommonControls.EnableTextBox(TXT_SolidDensity, False, True, True)
        CMB_SolidDensityUnits.Enabled = False
        CHK_SolidDensityOverride.Enabled = False
        ' FRM_MExponent is not disabled here, unlike in the Wasp no-solid state, so its enabled
        ' state carries over from the previous arrangement.
        FRM_TermVelParam.Enabled = False
        CommonControls.EnableTextBox(TXT_SolidTermVelParam, False, True, True)

        'Solids PSD Controls and CMB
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

        'Slurry Controls
        LBL_ConcType.Enabled = False
        CMB_SlurryConcType.Enabled = False
        LBL_SolidAmount.Enabled = False
        CommonControls.EnableTextBox(TXT_SolidAmount, False, True, True)
        CMB_SolidConcentrationUnits.Enabled = False
    End Sub

#End Region

End Class

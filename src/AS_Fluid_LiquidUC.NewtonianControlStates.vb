Imports C1.Win.C1FlexGrid

Partial Friend Class AS_Fluid_LiquidUC
    Inherits System.Windows.Forms.UserControl

#Region "Enables/Disables control, loads units"

    ''' <summary>
    ''' Arranges the panel for a user-defined solid. Density, bulk modulus and solid amount stay
    ''' editable. Every size input (D50, D85, D100, mesh data), the M exponent and the terminal
    ''' velocity parameter are disabled. The override checkboxes are disabled too, because only the
    ''' database arrangement uses them.
    ''' </summary>
    Private Sub ArrangeControlStates_Newtonian_UserDefinedSolid()
        ' Purpose: Sets the enables/disables and visible properties of all controls in the Properties section of the
        '   Various Options tab for user-defined solid (temporary Solid type) option.  Loads the defaults of these
        '   controls.

        FRM_CalcMethod.Enabled = False

        ' Solids name and properties section.
        CMB_SolidName.Enabled = False

        ' TFS 2502 - fix.  Check if number of items in CMB_SolidName is > 0 before enabling the database.
        If CMB_SolidName.Items.Count > 0 Then
            ' The database source is offered only when CMB_SolidName has items. With an empty
            ' list, choosing it would leave no solid to pick.
            OPT_SolidSource_Database.Enabled = True
        Else : OPT_SolidSource_Database.Enabled = False
        End If

        LBL_SolidProps.Enabled = True
        LBL_SolidDensity.Enabled = True
        EnableTextBox(TXT_SolidDensity, True, False, False)
        ' This undoes the ChangeTextBoxEditing(False) call that the database arrangement makes.
        ' Without it, a box locked while a database solid was chosen would stay locked after
        ' switching to a user-defined solid.
        CommonControls.ChangeTextBoxEditing(True, TXT_SolidDensity)
        CMB_SolidDensityUnits.Enabled = True
        CHK_SolidDensityOverride.Enabled = False

        FRM_MExponent.Enabled = False
        ' Unlike the database arrangement, these boxes pass True as the last argument and are not
        ' refilled by LoadSolidProperties.
        EnableTextBox(TXT_SolidM, False, True, True)

        FRM_TermVelParam.Enabled = False
        EnableTextBox(TXT_SolidTermVelParam, False, True, True)

        ' Need to set this to True because we are going to disable the control.
        CHK_UseMeshData.AutoCheck = True

        Me.FRM_MeshData.Enabled = False
        CHK_UseMeshData.Enabled = False
        ' Unchecked after being disabled, so mesh data is never left switched on in any of the
        ' three arrangements.
        CHK_UseMeshData.Checked = False
        CMB_SizeMeshType.Enabled = False
        EnableGrid(GRD_MeshData, False, True)

        ' D50 Solids group
        LBL_SolidD50.Enabled = False
        EnableTextBox(TXT_SolidD50, False, True, True)
        CMB_SolidD50Units.Enabled = False
        CHK_SolidD50Override.Enabled = False


        ' D85 Solids group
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
        ' Same pairing as density. It restores editing that the database arrangement turned off.
        CommonControls.ChangeTextBoxEditing(True, TXT_SolidBulkModulus)
        CMB_SolidBulkModulusUnits.Enabled = True
        CHK_SolidBulkModulusOverride.Enabled = False

        LBL_ConcType.Enabled = True
        CMB_SlurryConcType.Enabled = True

        LBL_SolidAmount.Enabled = True
        EnableTextBox(TXT_SolidAmount, True, False, False)
        CMB_SolidConcentrationUnits.Enabled = True

        LBL_Mus.Enabled = False
        ' TFS2526: Value should only be 0.005 when Land & Hanratty is used
        EnableTextBox(TXT_Mus, False, True, False)

        ' Bed concentration is disabled in both solid arrangements. Only the no-solids arrangement
        ' can enable it, and only for methods other than LandHanratty.
        LBL_BedCb.Enabled = False
        EnableTextBox(TXT_BedCb, False, True, False)
        CMB_BedCbUnits.Enabled = False

        LBL_SlurryHeaderSlurry.Enabled = False

        ' Slurry density disabled
        EnableTextBox(TXT_SlurryDensity, False, True, False)

        ' Slury Viscosity disabled
        EnableTextBox(TXT_SlurryViscosity, False, True, False)

        ' Slurry Vapor Pressure disabled
        EnableTextBox(TXT_SlurryVP, False, True, False)

        ' The slurry viscosity override is cleared on both the main tab and the Advanced tab so
        ' the two checkboxes never disagree.
        CHK_SlurryViscosityOverride.Enabled = False
        CHK_SlurryViscosityOverride.Checked = False

        ' Slurry Bulk Modulus disabled
        EnableTextBox(TXT_SlurryBulkModulus, False, True, False)


        LBL_SlurryHeaderAdv.Enabled = False

        ' Slurry Density disabled Advanced tab
        EnableTextBox(TXT_SlurryDensityAdv, False, True, False)

        ' Slurry Viscosity disabled Advanced tab
        EnableTextBox(TXT_SlurryViscosityAdv, False, True, False)

        ' Slurry Vapor Pressure disabled Advanced tab
        EnableTextBox(TXT_SlurryVaporPressureAdv, False, True, False)

        ' Slurry Bulk Modulus disabled Advanced tab
        EnableTextBox(TXT_SlurryBulkModulusAdv, False, True, False)

        CHK_ViscosityOverrideAdv.Enabled = False
        CHK_ViscosityOverrideAdv.Checked = False

        FRM_VsmCalc.Enabled = False
        ' All three arrangements reset this caption and call FillVsmCalcMethodCombo last.
        FRM_VsmCalc.Text = "Deposition Velocity (Vsm)"

        FillVsmCalcMethodCombo()


    End Sub

    ''' <summary>
    ''' Arranges the panel for a solid taken from the database. The override checkbox decides
    ''' whether a typed value survives a rearrange. If it is checked, the box is left as is. If not,
    ''' the database value is reloaded and the box is locked.
    ''' </summary>
    Private Sub ArrangeControlStates_Newtonian_DatabaseSolid()
        ' Purpose: Arranges the enable/disable and visible property settings for the
        '   Newtonian solid database solids option using air/fluid.

        FRM_CalcMethod.Enabled = False

        ' Solids name and properties section.
        If (CMB_SolidName.Items.Count > 0) Then
            ' Same empty-list rule as the database option: the solid list is enabled only when it
            ' has entries.
            CMB_SolidName.Enabled = True

        Else : CMB_SolidName.Enabled = False
        End If

        LBL_SolidProps.Enabled = True

        ' Checked means the user owns the value, so nothing is reloaded and the box stays
        ' editable.
        If CHK_SolidDensityOverride.Checked Then
            LBL_SolidDensity.Enabled = True
            EnableTextBox(TXT_SolidDensity, True, False, False)
            CMB_SolidDensityUnits.Enabled = True
        Else
            ' The value is loaded before the box is locked, so the locked box shows the database
            ' value rather than a stale one.
            LoadSolidProperties(solidsPropertyEnum.SolidsPropertyDensity)
            LBL_SolidDensity.Enabled = True
            EnableTextBox(TXT_SolidDensity, True, False, False)
            EnableTextBox(TXT_SolidDensity, False, False, False)
            ' This pairs with the ChangeTextBoxEditing(True) call in the user-defined arrangement.
            CommonControls.ChangeTextBoxEditing(False, TXT_SolidDensity)
            CMB_SolidDensityUnits.Enabled = False

        End If

        ' The override checkboxes are enabled only in this arrangement.
        CHK_SolidDensityOverride.Enabled = True

        FRM_MExponent.Enabled = False
        EnableTextBox(TXT_SolidM, False, True, False)

        ' M exponent, terminal velocity parameter and the D50, D85 and D100 sizes have no override
        ' path. They are reloaded from the database on every call.
        LoadSolidProperties(solidsPropertyEnum.solidsPropertyMExponent)

        FRM_TermVelParam.Enabled = False
        EnableTextBox(TXT_SolidTermVelParam, False, True, False)
        LoadSolidProperties(solidsPropertyEnum.solidsPropertyVoVs)
        ' Need to set this to True because we are going to disable the control.
        CHK_UseMeshData.AutoCheck = True

        Me.FRM_MeshData.Enabled = False
        CHK_UseMeshData.Enabled = False
        CHK_UseMeshData.Checked = False
        CMB_SizeMeshType.Enabled = False
        EnableGrid(GRD_MeshData, False, True)

        ' D50 Solids group
        LBL_SolidD50.Enabled = False
        EnableTextBox(TXT_SolidD50, False, True, False)
        CMB_SolidD50Units.Enabled = False
        CHK_SolidD50Override.Enabled = False
        LoadSolidProperties(solidsPropertyEnum.solidsPropertyD50)

        ' D85 Solids group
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

        ' Same override rule as density: checked keeps the typed value, unchecked reloads it and
        ' locks the box.
        If CHK_SolidBulkModulusOverride.Checked Then
            LBL_SolidBulkModulus.Enabled = True
            EnableTextBox(TXT_SolidBulkModulus, True, False, False)
            CMB_SolidBulkModulusUnits.Enabled = True

        Else
            LoadSolidProperties(solidsPropertyEnum.solidsPropertyBulkModulus)
            LBL_SolidBulkModulus.Enabled = True
            EnableTextBox(TXT_SolidBulkModulus, True, False, False)
            EnableTextBox(TXT_SolidBulkModulus, False, False, False)
            CommonControls.ChangeTextBoxEditing(False, TXT_SolidBulkModulus)
            CMB_SolidBulkModulusUnits.Enabled = False

        End If

        CHK_SolidBulkModulusOverride.Enabled = True

        LBL_ConcType.Enabled = True
        CMB_SlurryConcType.Enabled = True

        LBL_SolidAmount.Enabled = True
        EnableTextBox(TXT_SolidAmount, True, False, False)
        CMB_SolidConcentrationUnits.Enabled = True

        LBL_Mus.Enabled = False
        ' TFS2526: Value should only be 0.005 when Land & Hanratty is used
        EnableTextBox(TXT_Mus, False, True, False)

        LBL_BedCb.Enabled = False
        EnableTextBox(TXT_BedCb, False, True, False)
        CMB_BedCbUnits.Enabled = False

        LBL_SlurryHeaderSlurry.Enabled = False

        ' Slurry Density disabled
        EnableTextBox(TXT_SlurryDensity, False, True, False)

        ' Slury Viscosity disabled
        EnableTextBox(TXT_SlurryViscosity, False, True, False)

        ' Slurry Vapor Pressure disabled
        EnableTextBox(TXT_SlurryVP, False, True, False)

        CHK_SlurryViscosityOverride.Enabled = False
        CHK_SlurryViscosityOverride.Checked = False

        ' Slurry Bulk Modulus disabled
        EnableTextBox(TXT_SlurryBulkModulus, False, True, False)


        LBL_SlurryHeaderAdv.Enabled = False

        ' Slurry Density disabled Advanced tab
        EnableTextBox(TXT_SlurryDensityAdv, False, True, False)

        ' Slury Viscosity disabled Advanced tab
        EnableTextBox(TXT_SlurryViscosityAdv, False, True, False)

        ' Slurry Vapor Pressure disabled Advanced tab
        EnableTextBox(TXT_SlurryVaporPressureAdv, False, True, False)

        ' Slurry Bulk Modulus disabled Advanced tab
        EnableTextBox(TXT_SlurryBulkModulusAdv, False, True, False)

        CHK_ViscosityOverrideAdv.Enabled = False
        CHK_ViscosityOverrideAdv.Checked = False

        FRM_VsmCalc.Enabled = False
        FRM_VsmCalc.Text = "Deposition Velocity (Vsm)"

        FillVsmCalcMethodCombo()


    End Sub

    ''' <summary>
    ''' Arranges the panel when there are no solids. Only this arrangement enables FRM_CalcMethod,
    ''' and here the Mus and bed concentration inputs depend on CalcMethod.
    ''' </summary>
    Private Sub ArrangeControlStates_WAC_NoSolids(CalcMethod As slurrycalcEnum)
        ' Purpose: Applies the selected units on the SetUnits form to
        '   various controls so that all labels show the selected unit
        '   system.  Sets enables/disables and visibles for reservoir tab.
        '   Also sets the enables/disables of Properties group to
        '   disabled, since no solids option - data not required.

        If LoadFlag = True Then
            ' These defaults are written only while LoadFlag is True. On other calls the user's
            ' current choices are left in place.
            OPT_SolidMCalc_Calculated.Checked = True
            OPT_TermVelParam_Xi.Checked = True
            TXT_SolidTermVelParam.Text = "1"
        End If
        ' Both solid arrangements disable this group. Only the no-solids arrangement enables it.
        FRM_CalcMethod.Enabled = True

        ' Solids name and properties section.
        CMB_SolidName.Enabled = False


        ' TFS 2502 - change
        If CMB_SolidName.Items.Count > 0 Then
            ' This repeats the empty-list rule so the database source cannot be chosen when there
            ' is no solid to pick.
            OPT_SolidSource_Database.Enabled = True
        Else : OPT_SolidSource_Database.Enabled = False
        End If


        LBL_SolidProps.Enabled = False
        LBL_SolidDensity.Enabled = False
        ' TFS 4161 - Bug report item 105 and 109
        EnableTextBox(TXT_SolidDensity, False, True, True)

        CMB_SolidDensityUnits.Enabled = False
        CHK_SolidDensityOverride.Enabled = False

        FRM_MExponent.Enabled = False
        EnableTextBox(TXT_SolidM, False, True, True)

        FRM_TermVelParam.Enabled = False
        EnableTextBox(TXT_SolidTermVelParam, False, True, True)

        ' Need to set this to True because we are going to disable the control.
        CHK_UseMeshData.AutoCheck = True

        Me.FRM_MeshData.Enabled = False
        CHK_UseMeshData.Enabled = False
        CHK_UseMeshData.Checked = False
        CMB_SizeMeshType.Enabled = False
        EnableGrid(GRD_MeshData, False, True)

        ' D50 Solids group
        LBL_SolidD50.Enabled = False
        ' TFS 4161 - Bug report item 105 and 109
        EnableTextBox(TXT_SolidD50, False, True, True)

        CMB_SolidD50Units.Enabled = False
        CHK_SolidD50Override.Enabled = False

        ' D85 Solids group
        LBL_SolidD85.Enabled = False
        ' TFS 4161 - Bug report item 105 and 109
        EnableTextBox(TXT_SolidD85, False, True, True)

        CMB_SolidD85Units.Enabled = False
        CHK_SolidD85Override.Enabled = False


        LBL_SolidD100.Enabled = False
        ' TFS 4161 - Bug report item 105 and 109
        EnableTextBox(TXT_SolidD100, False, True, True)

        CMB_SolidD100Units.Enabled = False
        CHK_SolidD100Override.Enabled = False

        LBL_SolidBulkModulus.Enabled = False
        ' TFS 4161 - Bug report item 105 and 109
        EnableTextBox(TXT_SolidBulkModulus, False, True, True)
        CMB_SolidBulkModulusUnits.Enabled = False
        CHK_SolidBulkModulusOverride.Enabled = False

        ' The concentration type and solid amount stay enabled in all three arrangements.
        LBL_ConcType.Enabled = True
        CMB_SlurryConcType.Enabled = True


        LBL_SolidAmount.Enabled = True
        EnableTextBox(TXT_SolidAmount, True, False, False)

        CMB_SolidConcentrationUnits.Enabled = True
        ' Mus is editable only for LandHanratty. Bed concentration, in the next Select, is
        ' editable only for the other methods. So exactly one of the two inputs is open for any
        ' CalcMethod.
        Select Case CalcMethod
            Case slurrycalcEnum.LandHanratty
                LBL_Mus.Enabled = True
                ' TFS4161 Item#
                EnableTextBox(TXT_Mus, True, True, False)

            Case Else
                LBL_Mus.Enabled = False
                EnableTextBox(TXT_Mus, False, True, False)
        End Select
        Select Case CalcMethod
            Case slurrycalcEnum.LandHanratty
                LBL_BedCb.Enabled = False
                EnableTextBox(TXT_BedCb, False, True, False)
                CMB_BedCbUnits.Enabled = False

            Case Else
                ' Wasatch operator method
                LBL_BedCb.Enabled = True
                EnableTextBox(TXT_BedCb, True, True, False)
                CMB_BedCbUnits.Enabled = True
        End Select

        LBL_SlurryHeaderSlurry.Enabled = False

        ' Slurry density disabled
        EnableTextBox(TXT_SlurryDensity, False, True, True)

        ' Slury Viscosity disabled
        EnableTextBox(TXT_SlurryViscosity, False, True, True)


        ' Slurry Vapor Pressure disabled
        EnableTextBox(TXT_SlurryVP, False, True, True)

        CHK_SlurryViscosityOverride.Enabled = False
        CHK_SlurryViscosityOverride.Checked = False

        ' Slurry Bulk Modulus disabled
        EnableTextBox(TXT_SlurryBulkModulus, False, True, False)

        LBL_SlurryHeaderAdv.Enabled = False

        ' Slurry Density disabled Advanced tab
        EnableTextBox(TXT_SlurryDensityAdv, False, True, True)


        ' Slury Viscosity disabled Advanced tab
        EnableTextBox(TXT_SlurryViscosityAdv, False, True, True)


        ' Slurry Vapor Pressure disabled Advanced tab
        EnableTextBox(TXT_SlurryVaporPressureAdv, False, True, True)


        ' Slurry Bulk Modulus disabled Advanced tab
        EnableTextBox(TXT_SlurryBulkModulusAdv, False, True, False)

        CHK_ViscosityOverrideAdv.Enabled = False
        CHK_ViscosityOverrideAdv.Checked = False

        FRM_VsmCalc.Enabled = False
        FRM_VsmCalc.Text = "Deposition Velocity (Vsm)"

        FillVsmCalcMethodCombo()

    End Sub

#End Region


End Class

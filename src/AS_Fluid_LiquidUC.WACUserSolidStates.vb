' Sets the enabled, visible and checked state of the slurry-solid input controls in this user
' control for one setup, varying each section by the calculation method passed in (Minimal,
' Simplified or Detailed). In this setup the solid name combo and every override checkbox are
' disabled. The sections run in a fixed order: the mass-exponent choice and the mesh-data checkbox
' are set before the D50 and D85 sections, which read them. It ends by rebuilding the
' deposition-velocity method combo and running its selection handler so the controls that depend
' on it match the new state.
Option Compare Text

Imports DevExpress.Utils
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Controls
Imports EGIS.ShapeFileLib
Imports System.Data.SqlClient
Imports System.Windows.Forms
Partial Class AS_Fluid_LiquidUC
    Inherits System.Windows.Forms.UserControl

#Region "Private Methods"
    ''' <summary>
    ''' Called with the current calculation method; any value other than the three handled cases
    ''' leaves the mass-exponent section untouched.
    ''' </summary>
    Private Sub ArrangeControlStates_WAC_UserDefinedSolid(ByVal CalcMethod As GlobalDeclarations.slurrycalcEnum)
        FRM_CalcMethod.Enabled = True

        'Slurry Solid** ----------------------------------------------
        CMB_SolidName.Enabled = False
        ' The database source option is offered only when the name combo has entries to choose
        ' from, even though the combo itself stays disabled here.
        If CMB_SolidName.Items.Count > 0 Then
            OPT_SolidSource_Database.Enabled = True
        Else
            OPT_SolidSource_Database.Enabled = False
        End If

        'Slurry Solid Properties
        LBL_SolidProps.Enabled = True
        LBL_SolidDensity.Enabled = True
        CommonControls.EnableTextBox(TXT_SolidDensity, True, False, False)
        CommonControls.ChangeTextBoxEditing(True, TXT_SolidDensity)
        CMB_SolidDensityUnits.Enabled = True
        ' Each override checkbox in this method is disabled whatever the method.
        CHK_SolidDensityOverride.Enabled = False

        'Slurry Solid Mass Exponent m
        Select Case CalcMethod
            ' Minimal disables the whole mass-exponent frame.
            Case GlobalDeclarations.slurrycalcEnum.slurrycalcMinimal
                FRM_MExponent.Enabled = False
            ' Simplified forces the user-entered option on and disables the calculated option, so
            ' M always comes from TXT_SolidM in this case.
            Case GlobalDeclarations.slurrycalcEnum.slurrycalcSimplified
                FRM_MExponent.Enabled = True
                OPT_SolidMCalc_Calculated.Enabled = False
                OPT_SolidMCalc_User.Checked = True
                OPT_SolidMCalc_User.Enabled = True
                BTN_SlurryCalcM.Enabled = True
                CommonControls.EnableTextBox(TXT_SolidM, True, False, False)

            ' Detailed keeps whichever M option is already checked. With Calculated checked,
            ' TXT_SolidM ends non-editable and the calculate button is off; otherwise the box is
            ' editable and the button is on.
            Case GlobalDeclarations.slurrycalcEnum.slurrycalcDetailed
                If OPT_SolidMCalc_Calculated.Checked Then
                    FRM_MExponent.Enabled = True
                    OPT_SolidMCalc_Calculated.Enabled = True
                    OPT_SolidMCalc_User.Enabled = True
                    CommonControls.EnableTextBox(TXT_SolidM, True, False, False)
                    CommonControls.EnableTextBox(TXT_SolidM, False, False, True)
                    CommonControls.ChangeTextBoxEditing(False, TXT_SolidM)
                    BTN_SlurryCalcM.Enabled = False
                Else
                    FRM_MExponent.Enabled = True
                    OPT_SolidMCalc_Calculated.Enabled = True
                    OPT_SolidMCalc_User.Enabled = True
                    CommonControls.EnableTextBox(TXT_SolidM, True, False, False)
                    BTN_SlurryCalcM.Enabled = True
                End If
        End Select
        ' Cleared after the Select so it applies whatever the method.
        CHK_SolidMOverride.Enabled = False

        'Termnal Velocity Parameter K or Xi
        CHK_SolidTermVelParamOverride.Enabled = False
        ' The K/Xi terminal velocity parameter frame is enabled only for Detailed.
        Select Case CalcMethod
            Case GlobalDeclarations.slurrycalcEnum.slurrycalcDetailed
                FRM_TermVelParam.Enabled = True
                OPT_TermVelParam_K.Enabled = True
                OPT_TermVelParam_Xi.Enabled = True
                CommonControls.EnableTextBox(TXT_SolidTermVelParam, True, False, False)
                ' Fills a default of "1" only when the box is empty and Xi is selected; an empty
                ' box with K selected stays empty.
                If TXT_SolidTermVelParam.Text = "" And OPT_TermVelParam_Xi.Checked = True Then
                    TXT_SolidTermVelParam.Text = "1"
                End If
            Case Else
                FRM_TermVelParam.Enabled = False
        End Select

        'Solid Particle Size Distribution
        CHK_UseMeshData.AutoCheck = True
        ' Minimal disables the mesh checkbox, combo and grid; every other method enables the
        ' checkbox, and its checked state decides whether the grid is usable.
        Select Case CalcMethod
            Case GlobalDeclarations.slurrycalcEnum.slurrycalcMinimal
                FRM_MeshData.Enabled = False
                CMB_SizeMeshType.Enabled = False
                CommonControls.EnableGrid(GRD_MeshData, False, False)
                CHK_UseMeshData.Enabled = False
            Case Else
                CHK_UseMeshData.Enabled = True
                If CHK_UseMeshData.Checked Then
                    FRM_MeshData.Enabled = True
                    CMB_SizeMeshType.Visible = True
                    CMB_SizeMeshType.Enabled = True
                    ' If no mesh type is selected, the index returned by AFTListGetIndex(0) is
                    ' selected so the enabled grid always has a mesh type.
                    If CMB_SizeMeshType.SelectedIndex = -1 Then CMB_SizeMeshType.SelectedIndex = CMB_SizeMeshType.AFTListGetIndex(0)
                    CommonControls.EnableGrid(GRD_MeshData, True, False)
                Else
                    FRM_MeshData.Enabled = False
                    CMB_SizeMeshType.Enabled = False
                    ' The grid is disabled with a different second flag from the Minimal case.
                    CommonControls.EnableGrid(GRD_MeshData, False, True)
                End If
        End Select

        'Solid Diameter Inputs D50, D85, D100
        Select Case CalcMethod
            ' D50 is disabled only for Minimal.
            Case GlobalDeclarations.slurrycalcEnum.slurrycalcMinimal
                LBL_SolidD50.Enabled = False
                CommonControls.EnableTextBox(TXT_SolidD50, False, True, False)
                CMB_SolidD50Units.Enabled = False
                CHK_SolidD50Override.Enabled = False
            Case Else
                ' With mesh data on, D50 is locked against editing and refreshed from the grid by
                ' UpdateD50FromGrid; with it off, the user types D50 directly.
                If CHK_UseMeshData.Checked Then
                    CommonControls.EnableTextBox(TXT_SolidD50, True, False, False)
                    CommonControls.EnableTextBox(TXT_SolidD50, False, False, False)
                    CommonControls.ChangeTextBoxEditing(False, TXT_SolidD50)
                    LBL_SolidD50.Enabled = True
                    CMB_SolidD50Units.Enabled = True
                    CHK_SolidD50Override.Enabled = False
                    UpdateD50FromGrid()
                Else
                    LBL_SolidD50.Enabled = True
                    CommonControls.EnableTextBox(TXT_SolidD50, True, False, False)
                    CommonControls.ChangeTextBoxEditing(True, TXT_SolidD50)
                    CMB_SolidD50Units.Enabled = True
                    CHK_SolidD50Override.Enabled = False
                End If
        End Select


        ' D85 is usable only for Detailed with a calculated M. For example, Detailed + Calculated
        ' + mesh locks it and fills it from the grid, Detailed + Calculated without mesh makes it
        ' editable, and Detailed + User or any other method disables it.
        Select Case CalcMethod
            Case GlobalDeclarations.slurrycalcEnum.slurrycalcDetailed

                ' Relies on the M option state set in the mass-exponent section above.
                If OPT_SolidMCalc_Calculated.Checked Then
                    If CHK_UseMeshData.Checked Then
                        CommonControls.EnableTextBox(TXT_SolidD85, True, False, False)
                        CommonControls.EnableTextBox(TXT_SolidD85, False, False, False)
                        CommonControls.ChangeTextBoxEditing(False, TXT_SolidD85)
                        LBL_SolidD85.Enabled = True
                        CMB_SolidD85Units.Enabled = True
                        CHK_SolidD85Override.Enabled = False
                        UpdateD85FromGrid()
                    Else
                        LBL_SolidD85.Enabled = True
                        CommonControls.EnableTextBox(TXT_SolidD85, True, False, False)
                        CommonControls.ChangeTextBoxEditing(True, TXT_SolidD85)
                        CMB_SolidD85Units.Enabled = True
                        CHK_SolidD85Override.Enabled = False
                    End If
                Else
                    LBL_SolidD85.Enabled = False
                    CommonControls.EnableTextBox(TXT_SolidD85, False, True, False)
                    CMB_SolidD85Units.Enabled = False
                    CHK_SolidD85Override.Enabled = False
                End If
            Case Else
                LBL_SolidD85.Enabled = False
                CommonControls.EnableTextBox(TXT_SolidD85, False, True, False)
                CMB_SolidD85Units.Enabled = False
                CHK_SolidD85Override.Enabled = False
        End Select

        ' D100 is disabled for all methods in this setup.
        LBL_SolidD100.Enabled = False
        CommonControls.EnableTextBox(TXT_SolidD100, False, True, True)
        CMB_SolidD100Units.Enabled = False
        CHK_SolidD100Override.Enabled = False

        'Solid Bulk Modulus Esper
        LBL_SolidBulkModulus.Enabled = True
        ' Bulk modulus stays editable for all methods.
        CommonControls.EnableTextBox(TXT_SolidBulkModulus, True, False, False)
        CommonControls.ChangeTextBoxEditing(True, TXT_SolidBulkModulus)
        CMB_SolidBulkModulusUnits.Enabled = True
        CHK_SolidBulkModulusOverride.Enabled = False

        'Solid Amount
        LBL_ConcType.Enabled = True
        ' The concentration type, amount and units are enabled for all methods.
        CMB_SlurryConcType.Enabled = True
        LBL_SolidAmount.Enabled = True
        CommonControls.EnableTextBox(TXT_SolidAmount, True, False, False)
        CMB_SolidConcentrationUnits.Enabled = True

        'Slurry Viscosity Correction Factor
        Select Case CalcMethod
            ' The viscosity correction factor box is enabled only for Minimal, the reverse of the
            ' bed Cb inputs below.
            Case GlobalDeclarations.slurrycalcEnum.slurrycalcMinimal
                LBL_Mus.Enabled = True
                CommonControls.EnableTextBox(TXT_Mus, True, True, False)
            Case Else
                LBL_Mus.Enabled = False
                CommonControls.EnableTextBox(TXT_Mus, False, True, False)
        End Select

        'Saltation Base Cb
        Select Case CalcMethod
            ' Bed Cb inputs are disabled only for Minimal.
            Case GlobalDeclarations.slurrycalcEnum.slurrycalcMinimal
                LBL_BedCb.Enabled = False
                CommonControls.EnableTextBox(TXT_BedCb, False, True, False)
                CMB_BedCbUnits.Enabled = False
            Case Else
                LBL_BedCb.Enabled = True
                CommonControls.EnableTextBox(TXT_BedCb, True, True, False)
                CMB_BedCbUnits.Enabled = True
        End Select

        'Slurry Data
        LBL_SlurryHeaderSlurry.Enabled = True
        ' Each slurry result box is passed to EnableTextBox twice, first with (True, True, False)
        ' and then with (False, False, False), and the same pattern is used for the advanced boxes
        ' below.
        CommonControls.EnableTextBox(TXT_SlurryDensity, True, True, False)
        CommonControls.EnableTextBox(TXT_SlurryDensity, False, False, False)
        CommonControls.EnableTextBox(TXT_SlurryViscosity, True, True, False)
        CommonControls.EnableTextBox(TXT_SlurryViscosity, False, False, False)
        CommonControls.EnableTextBox(TXT_SlurryVP, True, True, False)
        CommonControls.EnableTextBox(TXT_SlurryVP, False, False, False)
        CommonControls.EnableTextBox(TXT_SlurryBulkModulus, True, True, False)
        CommonControls.EnableTextBox(TXT_SlurryBulkModulus, False, False, False)

        'Slurry Advanced Settings
        LBL_SlurryHeaderAdv.Enabled = True
        CommonControls.EnableTextBox(TXT_SlurryDensityAdv, True, True, False)
        CommonControls.EnableTextBox(TXT_SlurryDensityAdv, False, False, False)
        CommonControls.EnableTextBox(TXT_SlurryViscosityAdv, True, True, False)
        CommonControls.EnableTextBox(TXT_SlurryViscosityAdv, False, False, False)
        CommonControls.EnableTextBox(TXT_SlurryVaporPressureAdv, True, True, False)
        CommonControls.EnableTextBox(TXT_SlurryVaporPressureAdv, False, False, False)
        CommonControls.EnableTextBox(TXT_SlurryBulkModulusAdv, True, True, False)
        CommonControls.EnableTextBox(TXT_SlurryBulkModulusAdv, False, False, False)
        ' The advanced viscosity override checkbox is enabled in this setup, unlike the solid
        ' override checkboxes.
        CHK_ViscosityOverrideAdv.Enabled = True
        CommonControls.EnableTextBox(TXT_SlurryViscosityAdv, True, True, False)
        CommonControls.EnableTextBox(TXT_SlurryViscosityAdv, False, False, False)


        'Calculation Method ------------------------
        'Deposition Velocity (Vsm)
        FRM_VsmCalc.Text = "Deposition Velocity (Vsm)"
        ' The combo is refilled before the frame's controls are enabled and before the handler
        ' runs, so the handler sees the new list.
        FillVsmCalcMethodCombo()
        CommonControls.EnableControlsInContainer(Nothing, FRM_VsmCalc, True, False, False)
        ' The selection handler is called directly with the combo as sender, so controls that
        ' depend on the chosen deposition-velocity method are updated as if the user had changed
        ' the selection.
        CMB_VSMCalcMethod_SelectedIndexChanged(CMB_VSMCalcMethod, New EventArgs)
    End Sub
#End Region




End Class

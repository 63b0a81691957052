' Arranges the slurry-definition control for a solid whose properties the user types in rather
' than picks from the database. The chosen calculation method (minimal, simplified or detailed)
' decides which controls are enabled, editable or pre-filled. Several branches read the current
' state of OPT_SolidMCalc_Calculated, CHK_UseMeshData and OPT_TermVelParam_Xi, so those controls
' should already hold the user's choice when this runs. When mesh data are in use, D50 and D85 are
' refreshed from the grid. At the end the Vsm section is rebuilt and its selection handler is
' invoked directly, so its dependent controls match the new state.
Option Compare Text
Partial Friend Class AS_SSLSolidsSlurryDefUC
    Inherits System.Windows.Forms.UserControl

    Private Sub ArrangeControlStates_WAC_UserDefinedSolid(ByVal CalcMethod As slurrycalcEnum)

        Me.FRM_CalcMethod.Enabled = True
        Me.CMB_SolidName.Enabled = False
        ' The solid-name combo stays disabled for a user-defined solid, but switching back to the
        ' database source is offered only when the combo has at least one entry to choose from.
        If Me.CMB_SolidName.Items.Count > 0 Then Me.OPT_SolidSource_Database.Enabled = True Else Me.OPT_SolidSource_Database.Enabled = False
        Me.LBL_SolidProps.Enabled = True
        Me.LBL_SolidDensity.Enabled = True
        EnableTextBox(Me.TXT_SolidDensity, True, False, False)
        ChangeTextBoxEditing(True, Me.TXT_SolidDensity)
        Me.CMB_SolidDensityUnits.Enabled = True
        Me.CHK_SolidDensityOverride.Enabled = False
        ' The minimal method does not use the M exponent, so its frame is disabled. The other two
        ' methods enable it, with different option states.
        Select Case CalcMethod
            Case slurrycalcEnum.slurrycalcMinimal
                Me.FRM_MExponent.Enabled = False
            Case slurrycalcEnum.slurrycalcSimplified
                Me.FRM_MExponent.Enabled = True
                Me.OPT_SolidMCalc_Calculated.Enabled = False
                ' For the simplified method, M can only be user-entered: the calculated option is
                ' disabled and the user option is forced on, so a calculated choice left from a
                ' detailed setup is cleared.
                Me.OPT_SolidMCalc_User.Checked = True
                Me.OPT_SolidMCalc_User.Enabled = True
                Me.BTN_SlurryCalcM.Enabled = True
                EnableTextBox(Me.TXT_SolidM, True, False, False)
            Case slurrycalcEnum.slurrycalcDetailed
                ' Under the detailed method the branch follows whichever M option is already
                ' checked. The D85 section below reads this same option, so both sections must
                ' stay consistent.
                If Me.OPT_SolidMCalc_Calculated.Checked Then
                    'Calculated assumes user has iterated on K and Xi for Vsm case
                    Me.FRM_MExponent.Enabled = True
                    Me.OPT_SolidMCalc_Calculated.Enabled = True
                    Me.OPT_SolidMCalc_User.Enabled = True
                    EnableTextBox(Me.TXT_SolidM, True, False, False)
                    ' TXT_SolidM is passed to EnableTextBox twice, with True and then False as the
                    ' first argument, and is then made non-editable. With a calculated M, the
                    ' calculate-M button is disabled as well.
                    EnableTextBox(Me.TXT_SolidM, False, False, True)
                    ChangeTextBoxEditing(False, Me.TXT_SolidM)
                    Me.BTN_SlurryCalcM.Enabled = False
                Else
                    Me.FRM_MExponent.Enabled = True
                    Me.OPT_SolidMCalc_Calculated.Enabled = True
                    Me.OPT_SolidMCalc_User.Enabled = True
                    EnableTextBox(Me.TXT_SolidM, True, False, False)
                    Me.BTN_SlurryCalcM.Enabled = True
                End If
        End Select
        Me.CHK_SolidMOverride.Enabled = False
        Me.CHK_SolidTermVelParamOverride.Enabled = False

        ' The terminal-velocity parameter (K or Xi) is offered only for the detailed method. Every
        ' other method disables its frame.
        Select Case CalcMethod
            Case slurrycalcEnum.slurrycalcDetailed
                Me.FRM_TermVelParam.Enabled = True
                Me.OPT_TermVelParam_K.Enabled = True
                Me.OPT_TermVelParam_Xi.Enabled = True
                EnableTextBox(Me.TXT_SolidTermVelParam, True, False, False)
                ' Assume K=1
                If Me.TXT_SolidTermVelParam.Text = "" And Me.OPT_TermVelParam_Xi.Checked Then
                    Me.TXT_SolidTermVelParam.Text = "1"
                End If
            Case Else
                Me.FRM_TermVelParam.Enabled = False
        End Select


        ' Mesh Sizes
        Me.CHK_UseMeshData.AutoCheck = True
        ' Mesh data are ignored by the minimal method. For the other methods, the frame and grid
        ' follow the CHK_UseMeshData checkbox.
        Select Case CalcMethod
            Case slurrycalcEnum.slurrycalcMinimal
                Me.FRM_MeshData.Enabled = False
                Me.CMB_SizeMeshType.Enabled = False
                EnableGrid(Me.GRD_MeshData, False, False)
                Me.CHK_UseMeshData.Enabled = False 'Mesh data are not used when the minimal methdology is chosen
            Case Else
                Me.CHK_UseMeshData.Enabled = True
                If Me.CHK_UseMeshData.Checked = True Then
                    Me.FRM_MeshData.Enabled = True
                    Me.CMB_SizeMeshType.Visible = True
                    Me.CMB_SizeMeshType.Enabled = True
                    ' When no mesh type is selected yet, the combo is set to the index returned by
                    ' AFTListGetIndex(0), so the grid always opens with a mesh type in place.
                    If Me.CMB_SizeMeshType.SelectedIndex = -1 Then
                        Me.CMB_SizeMeshType.SelectedIndex = Me.CMB_SizeMeshType.AFTListGetIndex(0)
                    End If
                    EnableGrid(Me.GRD_MeshData, True, False)
                Else
                    Me.FRM_MeshData.Enabled = False
                    Me.CMB_SizeMeshType.Enabled = False
                    EnableGrid(Me.GRD_MeshData, False, True)
                End If
        End Select
        ' Solid Diameter D50
        Select Case CalcMethod
            Case slurrycalcEnum.slurrycalcMinimal
                Me.LBL_SolidD50.Enabled = False
                EnableTextBox(Me.TXT_SolidD50, False, True, False)
                Me.CMB_SolidD50Units.Enabled = False
                Me.CHK_SolidD50Override.Enabled = False
            Case Else 'Enable/Disable according to the CHK_UseMeshData 
                ' With mesh data in use, D50 is made non-editable and is recalculated from the
                ' grid by UpdateD50FromGrid. Without mesh data, the user types D50 directly.
                If Me.CHK_UseMeshData.Checked = True Then
                    EnableTextBox(Me.TXT_SolidD50, True, False, False)
                    EnableTextBox(Me.TXT_SolidD50, False, False, False)
                    ChangeTextBoxEditing(False, Me.TXT_SolidD50)
                    Me.LBL_SolidD50.Enabled = True
                    Me.CMB_SolidD50Units.Enabled = True
                    Me.CHK_SolidD50Override.Enabled = False
                    Call UpdateD50FromGrid()
                Else
                    Me.LBL_SolidD50.Enabled = True
                    EnableTextBox(Me.TXT_SolidD50, True, False, False)
                    ChangeTextBoxEditing(True, Me.TXT_SolidD50)
                    Me.CMB_SolidD50Units.Enabled = True
                    Me.CHK_SolidD50Override.Enabled = False
                End If
        End Select

        ' Solid Diameter D85
        Select Case CalcMethod
            ' D85 is needed only when the detailed method calculates M. In that case it is taken
            ' from the grid when mesh data are used, or entered by hand otherwise. In every other
            ' case its controls are disabled.
            Case slurrycalcEnum.slurrycalcDetailed
                If Me.OPT_SolidMCalc_Calculated.Checked Then
                    If Me.CHK_UseMeshData.Checked Then
                        EnableTextBox(Me.TXT_SolidD85, True, False, False)
                        EnableTextBox(Me.TXT_SolidD85, False, False, False)
                        ChangeTextBoxEditing(False, Me.TXT_SolidD85)
                        Me.LBL_SolidD85.Enabled = True
                        Me.CMB_SolidD85Units.Enabled = True
                        Me.CHK_SolidD85Override.Enabled = False
                        Call UpdateD85FromGrid()
                    Else
                        Me.LBL_SolidD85.Enabled = True
                        EnableTextBox(Me.TXT_SolidD85, True, False, False)
                        ChangeTextBoxEditing(True, Me.TXT_SolidD85)
                        Me.CMB_SolidD85Units.Enabled = True
                        Me.CHK_SolidD85Override.Enabled = False
                    End If
                Else
                    Me.LBL_SolidD85.Enabled = False
                    EnableTextBox(Me.TXT_SolidD85, False, True, False)
                    Me.CMB_SolidD85Units.Enabled = False
                    Me.CHK_SolidD85Override.Enabled = False
                End If
            Case Else
                Me.LBL_SolidD85.Enabled = False
                EnableTextBox(Me.TXT_SolidD85, False, True, False)
                Me.CMB_SolidD85Units.Enabled = False
                Me.CHK_SolidD85Override.Enabled = False
        End Select

        ' For Approximate Methodology SolidD100=SolidD50
        Me.LBL_SolidD100.Enabled = False
        ' D100 is never entered here: its label, units and override are all disabled for every
        ' method.
        EnableTextBox(Me.TXT_SolidD100, False, True, True)
        Me.CMB_SolidD100Units.Enabled = False
        Me.CHK_SolidD100Override.Enabled = False

        ' Solid Bulk Modulus (for Modified Woody Methodology)
        Me.LBL_SolidBulkModulus.Enabled = True
        ' Bulk modulus stays editable for every method, since the section serves the Modified
        ' Woody methodology regardless of the chosen calculation method.
        EnableTextBox(Me.TXT_SolidBulkModulus, True, False, False)
        ChangeTextBoxEditing(True, Me.TXT_SolidBulkModulus)
        Me.CMB_SolidBulkModulusUnits.Enabled = True
        Me.CHK_SolidBulkModulusOverride.Enabled = False

        ' Concentration & Bed Thickness
        Me.LBL_ConcType.Enabled = True
        Me.CMB_SlurryConcType.Enabled = True
        Me.LBL_SolidAmount.Enabled = True
        EnableTextBox(Me.TXT_SolidAmount, True, False, False)
        Me.CMB_SolidConcentrationUnits.Enabled = True

        ' The Mus field is enabled only for the minimal method. The bed Cb fields below follow the
        ' opposite rule and are enabled for every method except minimal.
        Select Case CalcMethod
            Case slurrycalcEnum.slurrycalcMinimal
                Me.LBL_Mus.Enabled = True
                EnableTextBox(Me.TXT_Mus, True, True, False)
            Case Else
                Me.LBL_Mus.Enabled = False
                EnableTextBox(Me.TXT_Mus, False, True, False)
        End Select

        Select Case CalcMethod
            Case slurrycalcEnum.slurrycalcMinimal
                Me.LBL_BedCb.Enabled = False
                EnableTextBox(Me.TXT_BedCb, False, True, False)
                Me.CMB_BedCbUnits.Enabled = False
            Case Else
                Me.LBL_BedCb.Enabled = True
                EnableTextBox(Me.TXT_BedCb, True, True, False)
                Me.CMB_BedCbUnits.Enabled = True
        End Select

        'Slurry section
        ' Several methodologies need to guess these values so no cases identification was required.
        '32678
        Me.LBL_SlurryHeaderSlurry.Enabled = True
        ' Each slurry result box is passed to EnableTextBox twice with different flags, and the
        ' same pattern repeats for viscosity, vapour pressure and bulk modulus. These four boxes
        ' are set the same way for every method.
        EnableTextBox(Me.TXT_SlurryDensity, True, True, False)
        EnableTextBox(Me.TXT_SlurryDensity, False, False, False)

        EnableTextBox(Me.TXT_SlurryViscosity, True, True, False)
        EnableTextBox(Me.TXT_SlurryViscosity, False, False, False)

        EnableTextBox(Me.TXT_SlurryVP, True, True, False)
        EnableTextBox(Me.TXT_SlurryVP, False, False, False)

        'Modified Woody Methodology (Tailings only) 
        EnableTextBox(Me.TXT_SlurryBulkModulus, True, True, False)
        EnableTextBox(Me.TXT_SlurryBulkModulus, False, False, False)

        'Dployment Velocity (Velocity to Suspend) section.
        '32867
        Me.LBL_SlurryHeaderAdv.Enabled = True
        ' The deposition-velocity (advanced) boxes get the same double EnableTextBox treatment as
        ' the slurry section above, independent of the calculation method.
        EnableTextBox(Me.TXT_SlurryDensityAdv, True, True, False)
        EnableTextBox(Me.TXT_SlurryDensityAdv, False, False, False)

        EnableTextBox(Me.TXT_SlurryViscosityAdv, True, True, False)
        EnableTextBox(Me.TXT_SlurryViscosityAdv, False, False, False)

        EnableTextBox(Me.TXT_SlurryVaporPressureAdv, True, True, False)
        EnableTextBox(Me.TXT_SlurryVaporPressureAdv, False, False, False)

        'Modified Woody Methodology (Tailings only) 
        EnableTextBox(Me.TXT_SlurryBulkModulusAdv, True, True, False)
        EnableTextBox(Me.TXT_SlurryBulkModulusAdv, False, False, False)

        ' The viscosity override checkbox is enabled, and TXT_SlurryViscosityAdv receives the same
        ' pair of EnableTextBox calls again as it did a few lines earlier.
        Me.CHK_ViscosityOverrideAdv.Enabled = True
        EnableTextBox(Me.TXT_SlurryViscosityAdv, True, True, False)
        EnableTextBox(Me.TXT_SlurryViscosityAdv, False, False, False)

        '-----For Settling Velocity (Vsm) definitions-----
        Me.FRM_VsmCalc.Text = "Deposition Velocity (Vsm)"
        ' The method combo is refilled before the container is enabled. The selection-changed
        ' handler is then called by hand so the Vsm controls are arranged for the current entry,
        ' since filling or enabling alone does not necessarily raise that event.
        FillVsmCalcMethodCombo()
        EnableControlsInContainer(Nothing, Me.FRM_VsmCalc, True, False, False)
        Call CMB_VSMCalcMethod_SelectedIndexChanged(CMB_VSMCalcMethod, New System.EventArgs())
    End Sub
End Class

' Lays out the heat transfer control's tabs and controls and checks the slurry solids
' concentration before use. ArrangeForm reads the scenario's read-only flag, the slurry mode and
' the complexity level. From these it stores FormDisplayMode, applies one of four layouts
' (Jalbelia, simple slurry, advanced slurry, normal), then picks the final tab and trims controls
' for Basic complexity. IsConcentrationOK reads the solids option, concentration type and units,
' and returns False after showing a message or a range check fails. Option Compare Text makes
' string comparisons here case-insensitive, including the "Percent" unit test.
Option Compare Text
Imports DevExpress.XtraCharts
Imports DevExpress.XtraEditors
Imports System.Management
Imports C1.Win.C1FlexGrid
Partial Friend Class AS_HeatTransferUC
    Inherits UserControl

    '********************************************************************************************
    ' PURPOSE:
    'Centralizes form setup.
    '********************************************************************************************
    Private Sub ArrangeForm()

        ' In EXE mode a failing step is skipped and layout carries on with the next line, so one
        ' missing or failing control does not stop the rest of the arrangement; otherwise the
        ' first error leaves the method.
        If EXE_Mode Then On Error Resume Next

        ' Runs before any specific position or visibility is set, so every assignment below is
        ' applied after the shared styling.
        SetFormStyles(Me, 0)

        ' OK is hidden (Analysis Setup's own OK stores the panel); the read-only label shows only
        ' in the read-only block below.
        With BTN_OK
            ' OK is disabled as well as hidden.
            .Enabled = False
            .Visible = False
        End With

        BTN_Cancel.Text = "Close"

        LBL_ReadOnly.Visible = False

        'Default to Read Only mode.
        If ScenarioMgr.ActiveScenario.ReadOnlyScenarioFlag > 0 Then
            ' Any positive flag counts as read-only. The OK and Close settings repeat the ones
            ' just applied, so this block's only extra effect is showing the read-only label.
            With BTN_OK
                .Enabled = False
                .Visible = False
            End With

            BTN_Cancel.Text = "Close"

            LBL_ReadOnly.Visible = True
        End If

        ' The mode is read once and reused for both the display-mode choice and the Jalbelia
        ' layout test below.
        Dim CurrentSlurryMode As slurrymodeEnum = SlurryMode()

        ' Settling with Basic selected gives the simple layout, and any other settling choice
        ' gives advanced. Jalbelia is always advanced, and every other mode is normal.
        If CurrentSlurryMode = slurrymodeEnum.slurrymodeSettling Then

            ' The Basic/other choice is read from the radio button's current state, so it must
            ' already reflect the stored slurry type when this runs.
            If OPT_SlurryType_Basic.Checked Then
                FormDisplayMode = formmodeEnum.formmodeSimpleSlurry
            Else
                FormDisplayMode = formmodeEnum.formmodeAdvancedSlurry
            End If
        ElseIf CurrentSlurryMode = slurrymodeEnum.slurrymodeJalbelia Then
            FormDisplayMode = formmodeEnum.formmodeAdvancedSlurry
        Else
            FormDisplayMode = formmodeEnum.formmodeNormal
        End If

        ' Runs before any layout branch, after the display mode is stored.
        ClearOverrides()

        Cursor.Current = Cursors.Default

        ' At complexity 100 or above the Same As Parent button is hidden outright; below that it
        ' stays visible but is disabled when the current scenario number is 1.
        If ComplexityLevel >= 100 Then
            BTN_SameAsParent.Visible = False
        Else

            'If this is the base scenario disable the Same As Parent Button.
            If ScenarioMgr.CurrentNumber = 1 Then BTN_SameAsParent.Enabled = False
        End If

        'If the Slurry mode Jalbelia.
        If CurrentSlurryMode = slurrymodeEnum.slurrymodeJalbelia And mvarFormUsageType <> 3 Then

            'Make Bayer fluids available in database.
            OPT_Database_BayerLiquor.Visible = True
            ' This branch is skipped when mvarFormUsageType is 3. A Jalbelia form of that usage
            ' then gets the advanced slurry layout, since FormDisplayMode was already set to
            ' advanced above.
            FRM_ChempakPhase.Left = 473

            ' Applied to the Bayer liquor frame before the unit lists for specific heat and
            ' conductivity are loaded.
            EnableControlsInContainer(Nothing, FRM_BayerLiquor, False, False, True)

            Load_SpecificHeat_Units(CMB_SpecificHeatUnits)
            Load_Conductivity_Units(CMB_ThermalConductivityUnits)

            SSTab_SlurryData.TabVisible = True

            'The Jalbelia variant for the slurry tab requires that the new type properties be calculated.
            OPT_SlurryCalcMethod_Detailed.Checked = True
            ' With the detailed method forced on, the method frame is hidden and the
            ' solid-properties frame moves to the top of the tab at 8.
            FRM_CalcMethod.Visible = False
            FRM_SolidProps.Top = 8
            OPT_SolidSource_User.Visible = False
            OPT_SolidSource_Database.Top = 42
            CMB_SolidName.Top = 42
            OPT_SolidMCalc_Calculated.Checked = True
            FRM_MExponent.Visible = False
            LBL_SolidProps.Top = 76
            ' Must be set before SolidToHide is computed, since that value reads this frame's new
            ' Top.
            FRM_TermVelParam.Top = 96
            OPT_TermVelParam_K.Visible = False
            OPT_TermVelParam_Xi.Checked = True
            OPT_TermVelParam_Xi.Top = 26
            TXT_SolidTermVelParam.Top = 26
            CHK_SolidTermVelParamOverride.Top = 28

            ' Distance to lift the density and particle-size rows so density sits 16 below the
            ' terminal-velocity frame. For example, with that frame 60 high and density label at
            ' 250: 250 - (96 + 60 + 16) = 78, so the label moves to 172.
            Dim SolidToHide As Integer = LBL_SolidDensity.Top - (FRM_TermVelParam.Top + FRM_TermVelParam.Height + 16)

            ' Every row below is moved by the same amount so their spacing is unchanged.
            LBL_SolidDensity.Top = LBL_SolidDensity.Top - SolidToHide
            TXT_SolidDensity.Top = TXT_SolidDensity.Top - SolidToHide
            CMB_SolidDensityUnits.Top = CMB_SolidDensityUnits.Top - SolidToHide
            CHK_SolidDensityOverride.Top = CHK_SolidDensityOverride.Top - SolidToHide
            LBL_SolidD50.Top = LBL_SolidD50.Top - SolidToHide
            TXT_SolidD50.Top = TXT_SolidD50.Top - SolidToHide
            CMB_SolidD50Units.Top = CMB_SolidD50Units.Top - SolidToHide
            CHK_SolidD50Override.Top = CHK_SolidD50Override.Top - SolidToHide
            LBL_SolidD85.Top = LBL_SolidD85.Top - SolidToHide
            TXT_SolidD85.Top = TXT_SolidD85.Top - SolidToHide
            CMB_SolidD85Units.Top = CMB_SolidD85Units.Top - SolidToHide
            CHK_SolidD85Override.Top = CHK_SolidD85Override.Top - SolidToHide
            ' Frame height is fitted to the shifted D85 box plus a 16 margin, so it depends on all
            ' the shifts above.
            FRM_SolidProps.Height = TXT_SolidD85.Top + TXT_SolidD85.Height + 16

            FRM_FluidProps.Visible = False
            FRM_SlurryProps.Top = 8
            ' Fluid properties are hidden here, so slurry properties take the top slot at 8 with a
            ' fixed height of 109.
            FRM_SlurryProps.Height = 109

            LBL_SlurryViscModel.Visible = False
            CMB_SlurryModel.Visible = False
            LBL_Mus.Visible = False
            TXT_Mus.Visible = False
            LBL_SlurryAlias.Visible = False
            TXT_SlurryAlias.Visible = False
            LBL_BedCb.Visible = False
            TXT_BedCb.Visible = False
            CMB_BedCbUnits.Visible = False
            BTN_SlurryResetAlias.Visible = False
            BTN_CalcSlurryProps.Enabled = False

            ' The viscosity override is placed in the same columns as the concentration row: label
            ' column, amount box column and units column.
            CHK_SlurryViscosityOverride.Top = 67
            CHK_SlurryViscosityOverride.Left = LBL_ConcType.Left
            CHK_SlurryViscosityOverride.Width = LBL_ConcType.Width
            CHK_SlurryViscosityOverride.Height = 30
            CHK_SlurryViscosityOverride.Text = "Override Viscosity"
            TXT_SlurryViscosity.Top = 74
            TXT_SlurryViscosity.Left = TXT_SolidAmount.Left
            TXT_SlurryViscosity.Width = TXT_SolidAmount.Width

            CMB_SlurryViscosityUnits.Top = TXT_SlurryViscosity.Top
            CMB_SlurryViscosityUnits.Left = CMB_SolidConcentrationUnits.Left
            CMB_SlurryViscosityUnits.Width = CMB_SolidConcentrationUnits.Width
            ' Moving and relabelling the check box does not run its check-state handler, so it is
            ' called directly to apply whatever that handler does for the current state.
            CHK_SlurryViscosityOverride_CheckStateChanged(CHK_SlurryViscosityOverride, New System.EventArgs())

            FRM_VsmCalc.Visible = False

            LBL_BulkModulus.Visible = False
            TXT_BulkModulus.Visible = False
            CMB_BulkModulusUnits.Visible = False
            LBL_Optional_BulkModulus.Visible = False
            BTN_VariableG.Visible = False
            BTN_EditFluids.Enabled = True
            BTN_EditSolidDB.Visible = True
            ' Overridden later by the final tab selection at the end of the method.
            SSTab.SelectedIndex = 0
        Else
            If FormDisplayMode = formmodeEnum.formmodeSimpleSlurry Then
                'Verify visible property for Slurry Tab.
                SSTab_FluidData.TabVisible = False
                SSTab_ViscosityModel.TabVisible = False
                SSTab_SlurryData.TabVisible = True
                SSTab_SystemData.TabVisible = True

                ' Each of the eight pure-fluid and slurry property boxes gets False for all three
                ' flags.
                EnableTextBox(TXT_PureFluidDensity, False, False, False)
                EnableTextBox(TXT_PureFluidViscosity, False, False, False)
                EnableTextBox(TXT_PureFluidVP, False, False, False)
                EnableTextBox(TXT_PureFluidBulkModulus, False, False, False)
                EnableTextBox(TXT_SlurryDensity, False, False, False)
                EnableTextBox(TXT_SlurryViscosity, False, False, False)
                EnableTextBox(TXT_SlurryVP, False, False, False)
                EnableTextBox(TXT_SlurryBulkModulus, False, False, False)

                FRM_FluidProps.Visible = True
                FRM_SlurryProps.Top = 89
                FRM_SlurryProps.Height = 297
                ' Slurry properties run from 89 to 386, so the Vsm frame starts 3 below at 389.
                FRM_VsmCalc.Top = FRM_SlurryProps.Top + FRM_SlurryProps.Height + 3

                LBL_SlurryViscModel.Visible = True
                CMB_SlurryModel.Visible = True
                LBL_BedCb.Visible = True
                TXT_BedCb.Visible = True
                CMB_BedCbUnits.Visible = True
                LBL_SlurryAlias.Visible = True
                TXT_SlurryAlias.Visible = True
                BTN_SlurryResetAlias.Visible = True
                BTN_CalcSlurryProps.Enabled = True

                'Handle case where this form does not have solids data. The above code is a variant that
                'will not work where there are no solids.
                If GetOption(FRM_SolidProps, -1) = -1 Then OPT_SolidSource_NoSolids.Checked = True

                BTN_EditFluids.Enabled = False
                BTN_EditSolidDB.Visible = True
                ' Both buttons get fixed left positions.
                BTN_EditFluids.Left = 135
                BTN_SameAsParent.Left = 8

                ' Overridden later by the final tab selection, which chooses the same tab for this
                ' mode.
                SSTab.SelectedTab = SSTab_SlurryData
            ElseIf FormDisplayMode = formmodeEnum.formmodeAdvancedSlurry Then

                'Verify visible property for Slurry Tab.
                Dim l As Integer, LeftShift As Integer
                ' With Jalbelia features on, the Bayer liquor option is hidden in the advanced
                ' layout.
                If EnableJalbeliaFeatures Then
                    OPT_Database_BayerLiquor.Visible = False
                End If
                SSTab_FluidData.TabVisible = True
                SSTab_SlurryData.TabVisible = True
                SSTab_SystemData.TabVisible = True
                SSTab_ViscosityModel.TabVisible = False

                FRM_FluidProps.Visible = False
                ' Slurry properties take the top slot of the calculation-method frame. The Vsm
                ' frame goes 3 below its 145-high block.
                FRM_SlurryProps.Top = FRM_CalcMethod.Top
                FRM_SlurryProps.Height = 145
                FRM_VsmCalc.Top = FRM_SlurryProps.Top + FRM_SlurryProps.Height + 3
                LBL_BedCb.Visible = True
                TXT_BedCb.Visible = True
                CMB_BedCbUnits.Visible = True
                LBL_SlurryAlias.Visible = False
                TXT_SlurryAlias.Visible = False
                BTN_SlurryResetAlias.Visible = False
                BTN_CalcSlurryProps.Enabled = False
                ' LeftShift moves the boundary between the fluid lists and the constant-properties
                ' frame 80 to the left. The frame's Left drops by 80 and its Width grows by 80, so
                ' its right edge stays at 473 + 290 = 763.
                LeftShift = 80
                l = 0

                LVW_AvailableFluids.Width = 453 - LeftShift
                TVW_ProjectFluids.Width = 334 - LeftShift
                BTN_Search.Left = 388 - LeftShift
                BTN_Remove.Left = 357 - LeftShift
                BTN_EditMixture.Left = 357 - LeftShift
                BTN_AddToDatabase.Left = 357 - LeftShift
                FRM_Constant.Left = 473 - LeftShift
                FRM_Constant.Width = 290 + LeftShift
                BTN_CreateMixture.Left = 137
                BTN_Add.Left = 12
                ' Pressure and temperature rows are restacked from 21: temperature label at 45,
                ' range label at 62 and Calculate at 79, with each box 4 above its label.
                LBL_Pressure.Top = 21
                TXT_Pressure.Top = LBL_Pressure.Top - 4
                CMB_PressureUnits.Top = LBL_Pressure.Top - 4
                LBL_Temperature.Top = LBL_Pressure.Top + 24
                TXT_Temperature.Top = LBL_Temperature.Top - 4
                CMB_TemperatureUnits.Top = LBL_Temperature.Top - 4
                LBL_TempRange.Top = LBL_Temperature.Top + 17
                BTN_Calculate.Width = 156
                BTN_Calculate.Left = 109
                BTN_Calculate.Top = LBL_TempRange.Top + 17

                LBL_PureFluidHeaderAdv.Visible = True
                LBL_SlurryHeaderAdv.Visible = True

                ' Unit combos move right by 80 to 269 to make room for the extra slurry value
                ' column in the widened frame.
                CMB_DensityUnits.Left = 189 + LeftShift
                CMB_ViscosityUnits.Left = 189 + LeftShift
                CMB_VaporPressureUnits.Left = 189 + LeftShift
                CMB_SpecificHeatUnits.Left = 189 + LeftShift
                CMB_ThermalConductivityUnits.Left = 189 + LeftShift
                CMB_BulkModulusUnits.Left = 189 + LeftShift

                ' The advanced slurry boxes share tops with the matching pure-fluid boxes, giving
                ' side-by-side fluid and slurry columns for each property.
                TXT_SlurryDensityAdv.Top = TXT_Density.Top
                TXT_SlurryViscosityAdv.Top = TXT_Viscosity.Top
                CHK_ViscosityOverrideAdv.Top = TXT_Viscosity.Top + 22
                ' Rows are chained from the viscosity row: bulk modulus 22 below, its optional
                ' note 15 below that, vapor pressure 22 further and its note 15 below. Moving the
                ' viscosity label moves them all.
                LBL_BulkModulus.Top = LBL_Viscosity.Top + 22
                TXT_BulkModulus.Top = LBL_BulkModulus.Top - 5
                TXT_SlurryBulkModulusAdv.Top = TXT_BulkModulus.Top
                CMB_BulkModulusUnits.Top = LBL_BulkModulus.Top - 5
                LBL_Optional_BulkModulus.Top = LBL_BulkModulus.Top + 15
                LBL_VaporPressure.Top = LBL_Optional_BulkModulus.Top + 22
                TXT_VaporPressure.Top = LBL_VaporPressure.Top - 5
                TXT_SlurryVaporPressureAdv.Top = TXT_VaporPressure.Top
                CMB_VaporPressureUnits.Top = LBL_VaporPressure.Top - 5
                LBL_Optional.Top = LBL_VaporPressure.Top + 15

                ' The note sits 10 below the variable-property option, and the frame height ends 8
                ' below that option.
                LBL_PropNote.Top = OPT_PropertyVariation_Variable.Bottom + 10
                FRM_Constant.Height = OPT_PropertyVariation_Variable.Top + OPT_PropertyVariation_Variable.Height + 8

                TXT_SlurryDensityAdv.Visible = True
                TXT_SlurryViscosityAdv.Visible = True
                CHK_ViscosityOverrideAdv.Visible = False
                TXT_SlurryVaporPressureAdv.Visible = True
                OPT_PropertyVariation_HT.Visible = False
                OPT_PropertyVariation_HTMultFluid.Visible = False
                CHK_ConstantDensity.Visible = False
                LBL_PropNote.Width = 290 + LeftShift
                BTN_EditFluids.Enabled = True
                BTN_EditSolidDB.Visible = True
                LBL_BulkModulus.Visible = True
                TXT_BulkModulus.Visible = True
                TXT_SlurryBulkModulusAdv.Visible = True
                CMB_BulkModulusUnits.Visible = True
                LBL_Optional_BulkModulus.Visible = True
                BTN_VariableG.Visible = False

                SSTab.SelectedTab = SSTab_FluidData
            Else

                ' Normal mode restores the unshifted geometry (453, 334, 388, 357, 473, 290, 189).
                ' Each value is the advanced one with the 80 shift removed, so switching back from
                ' advanced returns controls to their base positions.
                If EnableJalbeliaFeatures Then

                    'Make Bayer fluids available in database.
                    OPT_Database_BayerLiquor.Visible = True

                    EnableControlsInContainer(Nothing, FRM_BayerLiquor, False, False, True)

                    Load_SpecificHeat_Units(CMB_SpecificHeatUnits)
                    Load_Conductivity_Units(CMB_ThermalConductivityUnits)
                End If

                'Verify visible property for Slurry Tab.
                SSTab_FluidData.TabVisible = True
                SSTab_ViscosityModel.TabVisible = True
                SSTab_SystemData.TabVisible = True
                SSTab_SlurryData.TabVisible = False

                LVW_AvailableFluids.Width = 453
                TVW_ProjectFluids.Width = 334
                BTN_Search.Left = 388
                BTN_Remove.Left = 357
                BTN_EditMixture.Left = 357
                BTN_AddToDatabase.Left = 357
                FRM_Constant.Left = 473
                FRM_Constant.Width = 290
                LBL_Pressure.Top = 25
                TXT_Pressure.Top = 21
                CMB_PressureUnits.Top = 21
                LBL_Temperature.Top = 49
                TXT_Temperature.Top = 45
                CMB_TemperatureUnits.Top = 45
                LBL_TempRange.Top = 68
                BTN_Calculate.Width = 136
                BTN_Calculate.Left = 69
                BTN_Calculate.Top = 85

                LBL_PureFluidHeaderAdv.Visible = False
                LBL_SlurryHeaderAdv.Visible = False

                CMB_DensityUnits.Left = 189
                CMB_ViscosityUnits.Left = 189
                CMB_VaporPressureUnits.Left = 189
                CMB_SpecificHeatUnits.Left = 189
                CMB_ThermalConductivityUnits.Left = 189
                CMB_BulkModulusUnits.Left = 189

                ' These fixed vapor-pressure positions are later replaced by the chain computed
                ' from the bulk modulus row.
                LBL_VaporPressure.Top = 164
                LBL_Optional.Top = 177
                TXT_VaporPressure.Top = 160
                CMB_VaporPressureUnits.Top = 160

                TXT_SlurryDensityAdv.Visible = False
                TXT_SlurryViscosityAdv.Visible = False
                CHK_ViscosityOverrideAdv.Visible = False
                TXT_SlurryVaporPressureAdv.Visible = False
                TXT_SlurryBulkModulusAdv.Visible = False
                BTN_EditFluids.Enabled = True
                BTN_EditSolidDB.Visible = False
                LBL_BulkModulus.Visible = False
                TXT_BulkModulus.Visible = False
                CMB_BulkModulusUnits.Visible = False
                LBL_Optional_BulkModulus.Visible = False
                BTN_VariableG.Visible = False
                SSTab.SelectedIndex = 0
                ' With Jalbelia features off, the Bayer liquor option ends hidden in normal mode,
                ' even though the block above runs only when they are on.
                OPT_Database_BayerLiquor.Visible = EnableJalbeliaFeatures
                FRM_BayerLiquor.Visible = False

                OPT_PropertyVariation_HT.Visible = False
                OPT_PropertyVariation_HTMultFluid.Visible = False
                CHK_ConstantDensity.Visible = False
                FRM_ChempakPhase.Visible = False
                ' The bulk modulus row ends visible in normal mode, since these lines run after
                ' the ones that hide it.
                LBL_BulkModulus.Visible = True
                TXT_BulkModulus.Visible = True
                CMB_BulkModulusUnits.Visible = True
                LBL_Optional_BulkModulus.Visible = True
                BTN_VariableG.Visible = False
                ' Same vertical chain as the advanced layout: bulk modulus 22 below viscosity,
                ' optional note 15 below, vapor pressure 22 further, its note 15 below.
                LBL_BulkModulus.Top = LBL_Viscosity.Top + 22
                TXT_BulkModulus.Top = LBL_BulkModulus.Top - 5
                CMB_BulkModulusUnits.Top = LBL_BulkModulus.Top - 5

                LBL_Optional_BulkModulus.Top = LBL_BulkModulus.Top + 15

                LBL_VaporPressure.Top = LBL_Optional_BulkModulus.Top + 22
                TXT_VaporPressure.Top = LBL_VaporPressure.Top - 5
                CMB_VaporPressureUnits.Top = LBL_VaporPressure.Top - 5
                LBL_Optional.Top = LBL_VaporPressure.Top + 15
                LBL_PropNote.Top = OPT_PropertyVariation_Variable.Bottom + 10
                FRM_Constant.Height = OPT_PropertyVariation_Variable.Top + OPT_PropertyVariation_Variable.Height + 8

            End If

        End If

        ' This replaces the tab chosen inside each branch. Only simple slurry ends on the slurry
        ' tab; every other mode, Jalbelia included, ends on the fluid data tab.
        If FormDisplayMode = formmodeEnum.formmodeSimpleSlurry Then
            ' Any tab chosen inside the branches is replaced here.
            SSTab.SelectedTab = SSTab_SlurryData
        Else
            SSTab.SelectedTab = SSTab_FluidData
        End If
        'if we in Basic complexity level we can switch off hidden tabs with overrides or SSTab
        If ComplexityLevel >= 100 Then
            ' For Basic users the Variable option is hidden and the heat-transfer option takes its
            ' slot and a new caption. The frame height is fitted 12 below it.
            OPT_PropertyVariation_Variable.Visible = False
            OPT_PropertyVariation_HT.Top = OPT_PropertyVariation_Variable.Top
            OPT_PropertyVariation_HT.Text = "Heat Transfer &With Energy Balance"
            FRM_Constant.Height = OPT_PropertyVariation_HT.Top + OPT_PropertyVariation_HT.Height + 12
            OPT_Database_Chempak.Visible = False
            ' The ASME steam option moves into the hidden Chempak option's position so no gap is
            ' left.
            OPT_Database_ASMESteam.Left = OPT_Database_Chempak.Left
            BTN_AddToDatabase.Visible = False
            BTN_EditFluids.Visible = False
            ' Constant ambient pressure is checked before its alternatives are hidden, so a hidden
            ' pressure option cannot stay selected.
            OPT_ConstantAmbientPressure.Checked = True
            OPT_ConstantAmbientPressure.Visible = False
            OPT_SubZeroDensity.Visible = False
            OPT_PAmbientTable.Visible = False
            BTN_PAmbientTable.Visible = False
            ' Gravity is placed 14 below the ambient pressure label. The environment frame is
            ' sized to end 18 below gravity and 15 past the pressure units combo.
            LBL_AmbientPressure.Top = 25
            TXT_AmbientPressure.Top = LBL_AmbientPressure.Top
            CMB_AmbientPressureUnits.Top = LBL_AmbientPressure.Top
            LBL_Gravity.Top = LBL_AmbientPressure.Top + LBL_AmbientPressure.Height + 14
            TXT_Gravity.Top = LBL_Gravity.Top
            BTN_VariableG.Visible = False
            FRM_Environment.Height = LBL_Gravity.Top + LBL_Gravity.Height + 18
            FRM_Environment.Width = CMB_AmbientPressureUnits.Left + CMB_AmbientPressureUnits.Width + 15
            FRM_Transition.Visible = False
            FRM_NSLFittings.Visible = False
        End If
        ' Trim keeps padding in the application name out of the button caption.
        BTN_NonNewtonianAppDefault.Text = AppName.Trim() & " Default"

    End Sub
    '********************************************************************************************
    ' PURPOSE:
    'Indicate whether or not the slurry concentration is OK.
    '********************************************************************************************
    Private Function IsConcentrationOK() As Boolean

        Dim TabIndex As Integer
        Dim Cancel As Boolean

        ' An option value of 0 returns True with no further checks.
        If GetOption(FRM_SolidProps, -1) = 0 Then
            'Solids not enabled on this form.
            IsConcentrationOK = True
            Exit Function
        End If

        'Check for empty text.
        If String.IsNullOrEmpty(TXT_SolidAmount.Text) = True Then
            ' Returns False after the message. Focus is only moved when the box is both enabled
            ' and visible.
            ShowMessage("No solids concentration has been entered on the Slurry Model tab.", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me, HelpSource.HelpEnum.helpNone, MessageBoxDefaultButton.Button1, Nothing, 0)
            Cancel = True
            SSTab.SelectedIndex = TabIndex
            ' The slurry tab is selected so the user lands where the missing value is entered.
            SSTab.SelectedTab = SSTab_SlurryData
            With TXT_SolidAmount
                If .Enabled = True And .Visible = True Then .Focus()
            End With
            IsConcentrationOK = Not Cancel
            Exit Function
        End If

        ' The allowed range depends on the concentration type. A type not listed here leaves
        ' Cancel False, so the function returns True.
        Select Case CMB_SlurryConcType.SelectedItem.value
            Case Fluid.conctypeEnum.conctypeGramsPerLiter, Fluid.conctypeEnum.conctypeSolidsRatio

                ' Grams per liter and solids ratio must be above zero with no upper limit.
                CheckParameterMagnitude(TXT_SolidAmount, "Solids Concentration", 0#, magnitudeValueTypeEnum.magtypeZEROexclusive, 0#, magnitudeValueTypeEnum.magtypeINFINITE, Cancel, False)

            Case Fluid.conctypeEnum.conctypeVolFraction, Fluid.conctypeEnum.conctypeMassFraction

                ' Under Option Compare Text this match ignores case. With Percent units 35 passes
                ' the open range 0 to 100. With any other units the range is 0 to 1, so 35 fails
                ' while 0.35 passes.
                If CMB_SolidConcentrationUnits.Text = "Percent" Then

                    CheckParameterMagnitude(TXT_SolidAmount, "Solids Concentration", 0#, magnitudeValueTypeEnum.magtypeZEROexclusive, 100#, magnitudeValueTypeEnum.magtypeZEROexclusive, Cancel, False)
                Else

                    CheckParameterMagnitude(TXT_SolidAmount, "Solids Concentration", 0#, magnitudeValueTypeEnum.magtypeZEROexclusive, 1#, magnitudeValueTypeEnum.magtypeZEROexclusive, Cancel, False)
                End If

        End Select

        ' The result depends on the range check setting Cancel when the value falls outside its
        ' limits.
        IsConcentrationOK = Not Cancel

    End Function
End Class

' Lays out the viscosity model user control for the active scenario and checks its solids
' concentration entry. ArrangeForm reads the slurry mode once and maps it, together with the
' basic/advanced slurry option, to FormDisplayMode. It then runs exactly one of four layout
' branches: Jalbelia outside PV-tool solid editing, simple slurry, advanced slurry or normal. Each
' branch shows, hides and moves tabs and controls, and the settings after the branches override
' part of that result: the selected tab, and a trimmed layout below complexity level 100.
' IsConcentrationOK checks the slurry tab's solids amount against limits set by concentration type
' and units; Option Compare Text makes its string tests case-insensitive.
Option Compare Text

Imports System.Math
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Controls
Imports NationalInstruments.Analysis.Math
Imports NationalInstruments.Analysis.SpecialFunctions

Partial Friend Class AS_ViscosityModelUC
    Inherits System.Windows.Forms.UserControl

#Region "Form Initialization"
    ' This code controls the position of parameters and labels on the AS_ViscosityModel Form.
    '    The layout is designed to make viewing and editing easier.
    Private Sub ArrangeForm()

        ' When EXE_Mode is set, a runtime error in any layout step is skipped and the next
        ' statement runs, so one failing control assignment does not stop the rest of the
        ' arrangement.
        If EXE_Mode Then On Error Resume Next

        SetFormStyles(Me, 0)

        Dim nVsm As Integer
        Dim nFrmHeight As Integer
        Dim currentSlurryMode As slurrymodeEnum

        ' Set global view conditions
        With BTN_OK
            ' OK is hidden and Cancel relabelled "Close" for every scenario, so the read-only
            ' block below differs only by showing LBL_ReadOnly.
            .Enabled = False
            .Visible = False
        End With
        BTN_Cancel.Text = "Close"
        LBL_ReadOnly.Visible = False

        ' Begin setting form layout
        If ScenarioMgr.ActiveScenario.ReadOnlyScenarioFlag > 0 Then
            With BTN_OK
                .Enabled = False
                .Visible = False
            End With
            BTN_Cancel.Text = "Close"
            LBL_ReadOnly.Visible = True
        End If

        ' The mode is read once into a local so the display-mode mapping and the Jalbelia test
        ' further down see the same value.
        currentSlurryMode = SlurryMode()
        ' Settling slurries choose simple or advanced layout from the slurry type option. Jalbelia
        ' is always advanced, and any other mode uses the normal layout.
        If currentSlurryMode = slurrymodeEnum.slurrymodeSettling Then
            If OPT_SlurryType_Basic.Checked = True Then
                FormDisplayMode = formmodeEnum.formmodeSimpleSlurry
            Else
                FormDisplayMode = formmodeEnum.formmodeAdvancedSlurry
            End If
        ElseIf currentSlurryMode = slurrymodeEnum.slurrymodeJalbelia Then
            FormDisplayMode = formmodeEnum.formmodeAdvancedSlurry
        Else
            FormDisplayMode = formmodeEnum.formmodeNormal
        End If

        ClearOverrides()

        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default

        'Set Button position and availability
        If ComplexityLevel >= 100 Then
            ' At complexity 100 or more the button stays visible but is disabled for scenario
            ' number 1; below 100 it is hidden entirely.
            If ScenarioMgr.CurrentNumber = 1 Then BTN_SameAsParent.Enabled = False
        Else
            BTN_SameAsParent.Visible = False
        End If

        'Determine Form Type
        If currentSlurryMode = slurrymodeEnum.slurrymodeJalbelia And mvarFormUsageType <> FormUsageTypeEnum.EditSolidFromPVTool Then
            ' In all jalbelia modes show the solid database URL and specific heat and thermal conductivity units.
            OPT_Database_BayerLiquor.Visible = True
            ' Jalbelia mode also sets FormDisplayMode to advanced slurry. This branch is tested
            ' first, so the advanced-slurry branch below only handles Jalbelia when the form is
            ' editing a solid from the PV tool.
            FRM_ChempakPhase.Left = 473
            ' From here to the tab selection, the Jalbelia layout collapses the solid properties
            ' frame. The user source option, the M exponent frame and the K option are hidden, and
            ' the remaining rows are pinned to fixed tops.
            EnableControlsInContainer(Nothing, FRM_BayerLiquor, False, False, True)
            Load_SpecificHeat_Units(CMB_SpecificHeatUnits)
            Load_Conductivity_Units(CMB_ThermalConductivityUnits)

            SSTab_SlurryData.TabVisible = True
            OPT_SlurryCalcMethod_Detailed.Checked = True
            FRM_CalcMethod.Visible = False

            FRM_SolidProps.Top = 8
            OPT_SolidSource_User.Visible = False
            OPT_SolidSource_Database.Top = 42
            CMB_SolidName.Top = 42
            OPT_SolidMCalc_Calculated.Checked = True
            FRM_MExponent.Visible = False
            LBL_SolidProps.Top = 76
            FRM_TermVelParam.Top = 96
            OPT_TermVelParam_K.Visible = False
            OPT_TermVelParam_Xi.Checked = True
            OPT_TermVelParam_Xi.Top = 26
            TXT_SolidTermVelParam.Top = 26
            CHK_SolidTermVelParamOverride.Top = 28

            ' nVsm is the upward shift that puts the density row 16 pixels below the terminal
            ' velocity frame. For example, with that frame at Top 96 and Height 60 and
            ' LBL_SolidDensity at 250, nVsm = 250 - (96 + 60 + 16) = 78 and the label moves to
            ' 172. A negative result moves the rows down instead.
            nVsm = LBL_SolidDensity.Top - (FRM_TermVelParam.Top + FRM_TermVelParam.Height + 16)
            ' Density, D50 and D85 rows all shift by the same nVsm so their spacing is kept.
            LBL_SolidDensity.Top = LBL_SolidDensity.Top - nVsm
            TXT_SolidDensity.Top = TXT_SolidDensity.Top - nVsm
            CMB_SolidDensityUnits.Top = CMB_SolidDensityUnits.Top - nVsm
            CHK_SolidDensityOverride.Top = CHK_SolidDensityOverride.Top - nVsm
            LBL_SolidD50.Top = LBL_SolidD50.Top - nVsm
            TXT_SolidD50.Top = TXT_SolidD50.Top - nVsm
            CMB_SolidD50Units.Top = CMB_SolidD50Units.Top - nVsm
            CHK_SolidD50Override.Top = CHK_SolidD50Override.Top - nVsm
            LBL_SolidD85.Top = LBL_SolidD85.Top - nVsm
            TXT_SolidD85.Top = TXT_SolidD85.Top - nVsm
            CMB_SolidD85Units.Top = CMB_SolidD85Units.Top - nVsm
            CHK_SolidD85Override.Top = CHK_SolidD85Override.Top - nVsm
            ' The frame is then sized to end 16 pixels below the D85 text box, which is now the
            ' lowest row.
            FRM_SolidProps.Height = TXT_SolidD85.Top + TXT_SolidD85.Height + 16

            FRM_FluidProps.Visible = False
            FRM_SlurryProps.Top = 8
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
            ' The viscosity override checkbox and its value and unit boxes take over the row
            ' geometry of the concentration controls. This is why they copy Left and Width from
            ' LBL_ConcType, TXT_SolidAmount and CMB_SolidConcentrationUnits.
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
            ' The handler is invoked directly with empty event args so whatever it does for the
            ' checkbox's current state is applied without a user click.
            CHK_SlurryViscosityOverride_CheckStateChanged(CHK_SlurryViscosityOverride, New System.EventArgs())
            FRM_VsmCalc.Visible = False
            LBL_BulkModulus.Visible = False
            TXT_BulkModulus.Visible = False
            CMB_BulkModulusUnits.Visible = False
            LBL_Optional_BulkModulus.Visible = False
            BTN_VariableG.Visible = False
            BTN_EditFluids.Enabled = True
            BTN_EditSolidDB.Visible = True

            ' This selection is later replaced by the common tab selection after the branches;
            ' Jalbelia is advanced slurry, so the fluid data tab ends up selected.
            SSTab.SelectedIndex = 0

        ElseIf FormDisplayMode = formmodeEnum.formmodeSimpleSlurry Then
            ' Simple slurry shows only the slurry and system tabs. It also passes False for every
            ' flag to EnableTextBox for the pure-fluid and slurry property boxes.
            SSTab_FluidData.TabVisible = False
            SSTab_ViscosityModel.TabVisible = False
            SSTab_SlurryData.TabVisible = True
            SSTab_SystemData.TabVisible = True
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
            ' The Vsm frame is stacked 3 pixels below the slurry frame; at Top 89 and Height 297
            ' it lands at 389.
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
            ' A -1 result, which is also the default passed in, falls back to checking the No
            ' Solids source option.
            If GetOption(FRM_SolidProps, -1) = -1 Then OPT_SolidSource_NoSolids.Checked = True
            BTN_EditFluids.Enabled = False
            BTN_EditSolidDB.Visible = True
            BTN_EditFluids.Left = 135
            BTN_SameAsParent.Left = 8

            SSTab.SelectedTab = SSTab_SlurryData

        ElseIf FormDisplayMode = formmodeEnum.formmodeAdvancedSlurry Then

            ' In all jalbelia modes show the solid database URL and specific heat and thermal conductivity units.
            If EnableJalbeliaFeatures Then
                ' Jalbelia features here give the advanced layout the same Bayer liquor option and
                ' unit lists that the Jalbelia branch above sets up.
                OPT_Database_BayerLiquor.Visible = True
                EnableControlsInContainer(Nothing, FRM_BayerLiquor, False, False, True)
                Load_SpecificHeat_Units(CMB_SpecificHeatUnits)
                Load_Conductivity_Units(CMB_ThermalConductivityUnits)
            End If

            SSTab_FluidData.TabVisible = True
            SSTab_SlurryData.TabVisible = True
            SSTab_SystemData.TabVisible = True
            SSTab_ViscosityModel.TabVisible = False
            FRM_FluidProps.Visible = False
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

            ' nVsm is reused as a horizontal offset of 80. The fluid lists and buttons move left
            ' by 80, and FRM_Constant moves left and widens by 80, so its right edge stays at 473
            ' + 290 = 763 as in the normal layout. nFrmHeight is set but not read afterwards.
            nVsm = 80
            nFrmHeight = 0

            LVW_AvailableFluids.Width = 453 - nVsm
            TVW_ProjectFluids.Width = 334 - nVsm
            BTN_Search.Left = 388 - nVsm
            BTN_Remove.Left = 357 - nVsm
            BTN_EditMixture.Left = 357 - nVsm
            BTN_AddToDatabase.Left = 357 - nVsm
            LBL_PropNote.Left = 480 - nVsm
            FRM_Constant.Left = 473 - nVsm
            FRM_Constant.Width = 290 + nVsm
            BTN_CreateMixture.Left = 137
            BTN_Add.Left = 12

            ' The pressure and temperature rows are placed relative to LBL_Pressure. At 21 the
            ' boxes sit at 17, temperature at 45 with boxes at 41, the range label at 62 and
            ' Calculate at 79.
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

            ' Unit combos shift right by the same 80, leaving room for the extra slurry value
            ' column between the pure-fluid boxes and the units.
            CMB_DensityUnits.Left = 189 + nVsm
            CMB_ViscosityUnits.Left = 189 + nVsm
            CMB_VaporPressureUnits.Left = 189 + nVsm
            CMB_SpecificHeatUnits.Left = 189 + nVsm
            CMB_ThermalConductivityUnits.Left = 189 + nVsm
            CMB_BulkModulusUnits.Left = 189 + nVsm

            ' Each advanced slurry box takes the Top of the matching pure-fluid box so the two
            ' columns read across as rows.
            TXT_SlurryDensityAdv.Top = TXT_Density.Top
            TXT_SlurryViscosityAdv.Top = TXT_Viscosity.Top
            CHK_ViscosityOverrideAdv.Top = TXT_Viscosity.Top + 22
            ' Rows chain downward from the viscosity label: bulk modulus 22 below it with its
            ' optional note 15 lower, vapour pressure 22 below that note. The property variation
            ' options come 25 and 21 apart.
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
            OPT_PropertyVariation_Constant.Top = LBL_Optional.Top + 25
            OPT_PropertyVariation_Variable.Top = OPT_PropertyVariation_Constant.Top + 21

            ' The constant-properties frame ends 8 pixels below the Variable option, and the note
            ' sits 10 pixels below the frame, so both follow the chained rows above.
            FRM_Constant.Height = OPT_PropertyVariation_Variable.Top + OPT_PropertyVariation_Variable.Height + 8
            LBL_PropNote.Top = FRM_Constant.Top + FRM_Constant.Height + 10

            TXT_SlurryDensityAdv.Visible = True
            TXT_SlurryViscosityAdv.Visible = True
            ' The override checkbox is positioned above but kept hidden in this layout.
            CHK_ViscosityOverrideAdv.Visible = False
            TXT_SlurryVaporPressureAdv.Visible = True

            OPT_PropertyVariation_HT.Visible = False
            OPT_PropertyVariation_HTMultFluid.Visible = False
            CHK_ConstantDensity.Visible = False
            LBL_PropNote.Width = 290 + nVsm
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
            SSTab_FluidData.TabVisible = True
            SSTab_ViscosityModel.TabVisible = True
            SSTab_SystemData.TabVisible = True
            SSTab_SlurryData.TabVisible = False

            ' The normal layout writes back the unshifted values that the advanced branch offsets
            ' by 80, so arranging in normal mode restores the default geometry.
            LVW_AvailableFluids.Width = 453
            TVW_ProjectFluids.Width = 334
            BTN_Search.Left = 388
            BTN_Remove.Left = 357
            BTN_EditMixture.Left = 357
            BTN_AddToDatabase.Left = 357
            LBL_PropNote.Left = 413
            LBL_PropNote.Width = 360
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

            ' These fixed tops are replaced by the relative positions computed at the end of this
            ' branch.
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

            ' Normal mode hides the Bayer liquor, heat-transfer and Chempak phase controls that
            ' the Jalbelia layouts turn on or move.
            OPT_Database_BayerLiquor.Visible = False
            FRM_BayerLiquor.Visible = False
            OPT_PropertyVariation_HT.Visible = False
            OPT_PropertyVariation_HTMultFluid.Visible = False
            CHK_ConstantDensity.Visible = False
            FRM_ChempakPhase.Visible = False
            ' The bulk modulus row, hidden a few lines above, is shown again here; the later
            ' assignment is the one that holds.
            LBL_BulkModulus.Visible = True
            TXT_BulkModulus.Visible = True
            CMB_BulkModulusUnits.Visible = True
            LBL_Optional_BulkModulus.Visible = True
            BTN_VariableG.Visible = False

            LBL_BulkModulus.Top = LBL_Viscosity.Top + 22
            TXT_BulkModulus.Top = LBL_BulkModulus.Top - 5
            CMB_BulkModulusUnits.Top = LBL_BulkModulus.Top - 5
            LBL_Optional_BulkModulus.Top = LBL_BulkModulus.Top + 15
            LBL_VaporPressure.Top = LBL_Optional_BulkModulus.Top + 22
            TXT_VaporPressure.Top = LBL_VaporPressure.Top - 5
            CMB_VaporPressureUnits.Top = LBL_VaporPressure.Top - 5
            LBL_Optional.Top = LBL_VaporPressure.Top + 15
            OPT_PropertyVariation_Constant.Top = LBL_Optional.Top + 25
            OPT_PropertyVariation_Variable.Top = OPT_PropertyVariation_Constant.Top + 21
            FRM_Constant.Height = OPT_PropertyVariation_Variable.Top + OPT_PropertyVariation_Variable.Height + 8
            LBL_PropNote.Top = FRM_Constant.Top + FRM_Constant.Height + 10

        End If

        ' This final selection replaces the per-branch choices: simple slurry opens on the slurry
        ' tab, and every other mode, Jalbelia included, opens on fluid data.
        If FormDisplayMode = formmodeEnum.formmodeSimpleSlurry Then
            SSTab.SelectedTab = SSTab_SlurryData
        Else
            SSTab.SelectedTab = SSTab_FluidData
        End If

        ' Only levels below 100 are changed. The Variable option is hidden and the heat-transfer
        ' option takes its place, and the constant frame is resized to end 12 pixels below it.
        ' ASME steam moves into the Chempak slot, and ambient pressure is forced to constant with
        ' its alternatives hidden.
        If ComplexityLevel >= 100 Then
        Else
            OPT_PropertyVariation_Variable.Visible = False
            OPT_PropertyVariation_HT.Top = OPT_PropertyVariation_Variable.Top
            OPT_PropertyVariation_HT.Text = "Heat Transfer &With Energy Balance"
            FRM_Constant.Height = OPT_PropertyVariation_HT.Top + OPT_PropertyVariation_HT.Height + 12
            OPT_Database_Chempak.Visible = False
            OPT_Database_ASMESteam.Left = OPT_Database_Chempak.Left
            BTN_AddToDatabase.Visible = False
            BTN_EditFluids.Visible = False
            OPT_ConstantAmbientPressure.Checked = True
            OPT_ConstantAmbientPressure.Visible = False
            OPT_SubZeroDensity.Visible = False
            OPT_PAmbientTable.Visible = False
            BTN_PAmbientTable.Visible = False
            LBL_AmbientPressure.Top = 25
            TXT_AmbientPressure.Top = LBL_AmbientPressure.Top
            CMB_AmbientPressureUnits.Top = LBL_AmbientPressure.Top
            ' Gravity sits 14 pixels below the bottom of the ambient pressure label. The
            ' environment frame is then sized 18 pixels past the gravity label and 15 past the
            ' pressure unit combo.
            LBL_Gravity.Top = LBL_AmbientPressure.Top + LBL_AmbientPressure.Height + 14
            TXT_Gravity.Top = LBL_Gravity.Top
            BTN_VariableG.Visible = False
            FRM_Environment.Height = LBL_Gravity.Top + LBL_Gravity.Height + 18
            FRM_Environment.Width = CMB_AmbientPressureUnits.Left + CMB_AmbientPressureUnits.Width + 15
            FRM_Transition.Visible = False
            FRM_NSLFittings.Visible = False
        End If


        ' Button label change for NonNewtonianApp Default
        BTN_NonNewtonianAppDefault.Text = AppName.Trim & " Default"


    End Sub

#End Region
    ''' <summary>
    ''' Returns True when the solids concentration is acceptable or no check applies, and False
    ''' after reporting a problem.
    ''' </summary>
    Private Function IsConcentrationOK() As Boolean

        Dim bInvalid As Boolean = False
        Dim nWhichTab As Integer

        ' The integer from GetOption is used as a Boolean: any nonzero value, including -1, runs
        ' the checks, and only 0 skips them and returns True.
        If CommonControls.GetOption(FRM_SolidProps, -1) Then
            ' An empty amount is reported at once: the slurry tab is shown, focus moves to the box
            ' only if it is enabled and visible, and False is returned.
            If String.IsNullOrEmpty(TXT_SolidAmount.Text) Then
                ShowMessage("No solids concentration has been entered on the Slurry Model tab.", MessageBoxButtons.OK, MessageBoxIcon.Warning, Me, -1, MessageBoxDefaultButton.Button1, Nothing, 0)
                bInvalid = True
                ' nWhichTab still holds its default 0 here, and the next line then moves to the
                ' slurry data tab.
                SSTab.SelectedIndex = nWhichTab
                SSTab.SelectedTab = SSTab_SlurryData
                With TXT_SolidAmount
                    If .Enabled And .Visible Then .Focus()
                End With
                Return Not bInvalid
            End If

            ' After this point the result is Not bInvalid, so any range failure has to come back
            ' through the bInvalid argument. Concentration types not listed get no range check and
            ' return True.
            Select Case CMB_SlurryConcType.SelectedItem.value
                Case Fluid.conctypeEnum.conctypeGramsPerLiter, Fluid.conctypeEnum.conctypeSolidsRatio
                    CommonControls.CheckParameterMagnitude(TXT_SolidAmount, "Solids Concentration", 0.0#, GlobalDeclarations.magnitudeValueTypeEnum.VI_Zero_Positive, 0.0#, CType(2, GlobalDeclarations.magnitudeValueTypeEnum), bInvalid, False)
                Case Fluid.conctypeEnum.conctypeVolFraction, Fluid.conctypeEnum.conctypeMassFraction
                    ' With Option Compare Text this match ignores case. In percent units the limit
                    ' is 100, otherwise 1, so an entry of 45 passes as "Percent" but exceeds the
                    ' limit as a fraction.
                    If CMB_SolidConcentrationUnits.Text = "Percent" Then
                        CommonControls.CheckParameterMagnitude(TXT_SolidAmount, "Solids Concentration", 0.0#, GlobalDeclarations.magnitudeValueTypeEnum.VI_Zero_Positive, 100.0#, GlobalDeclarations.magnitudeValueTypeEnum.VI_InputInEngUnits, bInvalid, False)
                    Else
                        CommonControls.CheckParameterMagnitude(TXT_SolidAmount, "Solids Concentration", 0.0#, GlobalDeclarations.magnitudeValueTypeEnum.VI_Zero_Positive, 1.0#, GlobalDeclarations.magnitudeValueTypeEnum.VI_InputInEngUnits, bInvalid, False)
                    End If
            End Select
        End If

        Return Not bInvalid

    End Function

End Class

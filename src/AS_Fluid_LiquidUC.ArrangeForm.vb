#Region "Imports"
Imports ImpControls
Imports ImpControls.MTControls
Imports System.Math
Imports NationalInstruments
Imports DevExpress.XtraVerticalGrid
Imports DevExpress.Utils.Extensions
#End Region

Partial Friend Class AS_Fluid_LiquidUC
    Inherits System.Windows.Forms.UserControl
#Region "Formatting and other code related to arranging the form"

    ''' <summary>
    ''' Lays out the panel for the current slurry mode, complexity level and scenario. Visibility
    ''' and positions are set absolutely in each branch, so the result depends only on those inputs,
    ''' not on a previous call.
    ''' </summary>
    Private Sub ArrangeForm()

        Dim h As Integer = 0
        Dim padding As Integer = 0

        ' Only in EXE mode is a failing layout line skipped so the rest of the layout still runs;
        ' in other modes the first error leaves this routine.
        If GlobalDeclarations.EXE_Mode Then
            On Error Resume Next
        End If

        Dim slurryType As slurrymodeEnum
        slurryType = SlurryMode()

        ' OK is hidden (Analysis Setup's own OK stores the panel) and Cancel reads Close whatever
        ' the read-only flag; the read-only label shows only in the read-only block below.
        With BTN_OK
            .Enabled = False
            .Visible = False
        End With
        BTN_Cancel.Text = "Close"

        'Clear Any "styles" (font/ color settings ) on this form
        Call CommonControls.SetFormStyles(Me, 0)

        LBL_ReadOnly.Visible = False

        ' Any flag above zero counts as read-only.
        If ComponentData.ScenarioMgr.ActiveScenario.ReadOnlyScenarioFlag > 0 Then
            'don't allow user to modify anything on the form.
            With BTN_OK
                .Enabled = False
                .Visible = False
            End With

            BTN_Cancel.Text = "Close"

            LBL_ReadOnly.Visible = True

        End If

        'Disable unused form elements
        If slurryType = slurrymodeEnum.slurrymodeSettling Then
            ' FormDisplayMode is set before the layout branches because they test it. Settling
            ' slurries pick simple or advanced from OPT_SlurryType_Basic, Jalbelia is always
            ' advanced, and every other mode is normal.
            If OPT_SlurryType_Basic.Checked Then
                FormDisplayMode = formmodeEnum.formmodeSimpleSlurry
            Else
                FormDisplayMode = formmodeEnum.formmodeAdvancedSlurry
            End If
        ElseIf slurryType = slurrymodeEnum.slurrymodeJalbelia Then
            FormDisplayMode = formmodeEnum.formmodeAdvancedSlurry
        Else
            FormDisplayMode = formmodeEnum.formmodeNormal
        End If

        'Clear All Overrides of Fluid and Solid State
        Call ClearOverrides()

        'Reset Mouse Cursor
        Cursor.Current = System.Windows.Forms.Cursors.Default

        'Only show Same "As Parent" Button if not Top level
        If GlobalDeclarations.ComplexityLevel >= 100 Then
            ' The Same As Parent button is hidden at complexity 100 and above; below that it is
            ' only disabled when the current scenario number is 1.
            BTN_SameAsParent.Visible = False
        Else
            If ComponentData.ScenarioMgr.CurrentNumber = 1 Then
                BTN_SameAsParent.Enabled = False
            End If
        End If

        'Disable Chempak options if we are using only with Bayer Liquor
        If slurryType = slurrymodeEnum.slurrymodeJalbelia And mvarFormUsageType <> 3 Then

            'Enable option
            OPT_Database_BayerLiquor.Visible = True

            'Move Frame to the left
            FRM_ChempakPhase.Left = 473

            'Disable Chempak Phase Frame
            CommonControls.EnableControlsInContainer(Nothing, FRM_BayerLiquor, False, False, True)

            'Load Units
            Call Units_Mod.Load_SpecificHeat_Units(CMB_SpecificHeatUnits)
            Call Units_Mod.Load_Conductivity_Units(CMB_ThermalConductivityUnits)


            '***************************************************************
            'Adjust slurry frame to hide slurry components

            SSTab_SlurryData.TabVisible = True

            'Setup Form for Jalbelia Slurries
            OPT_SlurryCalcMethod_Detailed.Checked = True
            FRM_CalcMethod.Visible = False

            'Shift solids and fluid frames up
            FRM_SolidProps.Top = 8

            ' Solids ---------------------------------------

            'Hide Source option buttons
            OPT_SolidSource_User.Visible = False
            ' The database source option and the solid name combo share row 42 once the user
            ' source option is hidden.
            OPT_SolidSource_Database.Top = 42
            CMB_SolidName.Top = 42

            'Fix Mcalc to Calculated
            OPT_SolidMCalc_Calculated.Checked = True
            FRM_MExponent.Visible = False

            'Shift "Solid Properties" option button up
            LBL_SolidProps.Top = 76

            FRM_TermVelParam.Top = 96
            'Hide M and only show Xi
            OPT_TermVelParam_K.Visible = False
            ' With K hidden, Xi is forced on and moved into the first row of the frame.
            OPT_TermVelParam_Xi.Checked = True
            OPT_TermVelParam_Xi.Top = 26
            TXT_SolidTermVelParam.Top = 26
            CHK_SolidTermVelParamOverride.Top = 28

            'Shift density label and textbox up
            padding = LBL_SolidDensity.Top - (FRM_TermVelParam.Top + FRM_TermVelParam.Height + 16)
            ' padding must be taken from LBL_SolidDensity.Top before any of these rows move, and
            ' after FRM_TermVelParam.Top is set to 96. For example, with a frame height of 60 the
            ' target top is 96 + 60 + 16 = 172; a label at 220 gives padding 48, and the whole
            ' density, D50 and D85 block moves up 48. A negative padding moves it down.
            LBL_SolidDensity.Top = LBL_SolidDensity.Top - padding
            TXT_SolidDensity.Top = TXT_SolidDensity.Top - padding
            CMB_SolidDensityUnits.Top = CMB_SolidDensityUnits.Top - padding
            CHK_SolidDensityOverride.Top = CHK_SolidDensityOverride.Top - padding
            LBL_SolidD50.Top = LBL_SolidD50.Top - padding
            TXT_SolidD50.Top = TXT_SolidD50.Top - padding
            CMB_SolidD50Units.Top = CMB_SolidD50Units.Top - padding
            CHK_SolidD50Override.Top = CHK_SolidD50Override.Top - padding
            LBL_SolidD85.Top = LBL_SolidD85.Top - padding
            TXT_SolidD85.Top = TXT_SolidD85.Top - padding
            CMB_SolidD85Units.Top = CMB_SolidD85Units.Top - padding
            CHK_SolidD85Override.Top = CHK_SolidD85Override.Top - padding

            ' The frame height is read from the D85 box after the shift, so it must follow the
            ' moves above; the frame ends 16 below that box.
            FRM_SolidProps.Height = TXT_SolidD85.Top + TXT_SolidD85.Height + 16

            ' Slurry Properties -------------------------------

            FRM_FluidProps.Visible = False

            'Shift Slurry Properties Frame Up
            FRM_SlurryProps.Top = 8

            'Adjust Height of Slurry (Number of Visible Labels and Textboxes)
            FRM_SlurryProps.Height = 109

            'Hide Viscosity Model
            LBL_SlurryViscModel.Visible = False
            CMB_SlurryModel.Visible = False

            'Use n=mus
            LBL_Mus.Visible = False
            TXT_Mus.Visible = False

            'Hide Slurry Alias
            LBL_SlurryAlias.Visible = False
            TXT_SlurryAlias.Visible = False

            'Hide Bed Cb
            LBL_BedCb.Visible = False
            TXT_BedCb.Visible = False
            CMB_BedCbUnits.Visible = False

            'Hide Reset Alias Button
            BTN_SlurryResetAlias.Visible = False

            BTN_CalcSlurryProps.Enabled = False

            'Move viscosity options up
            CHK_SlurryViscosityOverride.Top = 67
            ' The viscosity override row takes the columns of the concentration row: label, text
            ' box and unit combo line up with LBL_ConcType, TXT_SolidAmount and
            ' CMB_SolidConcentrationUnits.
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
            ' The handler is called directly, so its effect is applied to the moved controls even
            ' when the check state has not changed and no event would fire.
            CHK_SlurryViscosityOverride_CheckStateChanged(CHK_SlurryViscosityOverride, New System.EventArgs())

            FRM_VsmCalc.Visible = False

            'Make Bulk Modulus Fields Invisible
            LBL_BulkModulus.Visible = False
            TXT_BulkModulus.Visible = False
            CMB_BulkModulusUnits.Visible = False
            LBL_Optional_BulkModulus.Visible = False
            BTN_VariableG.Visible = False

            'Enable - Edit Fluid Properties Button
            BTN_EditFluids.Enabled = True

            'Enable - Edit Solid DB Button
            BTN_EditSolidDB.Visible = True


            SSTab.SelectedIndex = 0

        Else

            ' A Jalbelia slurry with mvarFormUsageType 3 skips the block above and reaches this
            ' chain as advanced slurry, since FormDisplayMode was set to advanced for every
            ' Jalbelia case.
            If FormDisplayMode = formmodeEnum.formmodeSimpleSlurry Then
                'Change display mode to show slurry properties not fluid properties

                SSTab_FluidData.TabVisible = False
                SSTab_ViscosityModel.TabVisible = False
                SSTab_SlurryData.TabVisible = True

                SSTab_SystemData.TabVisible = True

                ' Disable unspecified fluid state and property controls
                Call CommonControls.EnableTextBox(TXT_PureFluidDensity, False, False, False)
                Call CommonControls.EnableTextBox(TXT_PureFluidViscosity, False, False, False)
                Call CommonControls.EnableTextBox(TXT_PureFluidVP, False, False, False)
                Call CommonControls.EnableTextBox(TXT_PureFluidBulkModulus, False, False, False)
                Call CommonControls.EnableTextBox(TXT_SlurryDensity, False, False, False)
                Call CommonControls.EnableTextBox(TXT_SlurryViscosity, False, False, False)
                Call CommonControls.EnableTextBox(TXT_SlurryVP, False, False, False)
                Call CommonControls.EnableTextBox(TXT_SlurryBulkModulus, False, False, False)

                FRM_FluidProps.Visible = True

                FRM_SlurryProps.Top = 89
                FRM_SlurryProps.Height = 297

                'Make Sure VSM Frame is moved
                FRM_VsmCalc.Top = FRM_SlurryProps.Top + FRM_SlurryProps.Height + 3

                'Adjust Height of Slurry (Number Of Visible Labels and Textboxes)
                'Make VISIBLE: viscosity model, n=msus, alias and TXT_Bed Cb
                LBL_SlurryViscModel.Visible = True
                CMB_SlurryModel.Visible = True
                LBL_BedCb.Visible = True
                TXT_BedCb.Visible = True
                CMB_BedCbUnits.Visible = True
                LBL_SlurryAlias.Visible = True
                TXT_SlurryAlias.Visible = True
                BTN_SlurryResetAlias.Visible = True
                BTN_CalcSlurryProps.Enabled = True

                'Set Solid Properties to No Solid on Enter
                If CommonControls.GetOption(FRM_SolidProps, -1) = -1 Then OPT_SolidSource_NoSolids.Checked = True

                'Disable - Edit Fluid Properties Button
                BTN_EditFluids.Enabled = False

                'Enable - Edit Solid DB Button
                BTN_EditSolidDB.Visible = True

                BTN_EditFluids.Left = 135
                BTN_SameAsParent.Left = 8

                SSTab.SelectedTab = SSTab_SlurryData

            ElseIf FormDisplayMode = formmodeEnum.formmodeAdvancedSlurry Then

                If EnableJalbeliaFeatures Then
                    'hide jalbelia feaures - slurry database
                    OPT_Database_BayerLiquor.Visible = False
                End If
                SSTab_FluidData.TabVisible = True
                SSTab_SlurryData.TabVisible = True
                SSTab_SystemData.TabVisible = True

                'disable bayer specific settings
                SSTab_ViscosityModel.TabVisible = False

                FRM_FluidProps.Visible = False

                FRM_SlurryProps.Top = FRM_CalcMethod.Top
                'Adjust Height of Slurry (Number of Visible Labels and Textboxes)
                FRM_SlurryProps.Height = 145

                'Make Sure VSM Frame is moved
                FRM_VsmCalc.Top = FRM_SlurryProps.Top + FRM_SlurryProps.Height + 3

                'Show Bed Cb
                LBL_BedCb.Visible = True
                TXT_BedCb.Visible = True
                CMB_BedCbUnits.Visible = True

                'Hide Slurry Alias
                LBL_SlurryAlias.Visible = False
                TXT_SlurryAlias.Visible = False
                BTN_SlurryResetAlias.Visible = False
                BTN_CalcSlurryProps.Enabled = False

                'Set Width of FRM_AMFluid
                h = 80
                ' The fluid lists shrink by h and FRM_Constant grows by h, so its right edge stays
                ' put: 473 - 80 = 393 and 290 + 80 = 370, ending at 763 as in normal mode with 473
                ' + 290.
                padding = 0

                'Shrink Width of FRM_AvailableFluids
                LVW_AvailableFluids.Width = 462 - h
                TVW_ProjectFluids.Width = 334 - h
                BTN_Search.Left = 388 - h
                BTN_Remove.Left = 357 - h
                BTN_EditMixture.Left = 357 - h
                BTN_AddToDatabase.Left = 357 - h
                LBL_PropNote.Left = 480 - h
                FRM_Constant.Left = 473 - h
                FRM_Constant.Width = 290 + h

                'Move Buttons To The Right New Width
                BTN_CreateMixture.Left = 137
                BTN_Add.Left = 12

                LBL_Pressure.Top = 21
                ' Text boxes and unit combos sit 4 above their labels. With the pressure label at
                ' 21 this gives boxes at 17, a temperature label at 45 with boxes at 41, the range
                ' label at 62 and the Calculate button at 79.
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

                'Shift some units to the left
                CMB_DensityUnits.Left = 189 + h
                CMB_ViscosityUnits.Left = 189 + h
                CMB_VaporPressureUnits.Left = 189 + h
                CMB_SpecificHeatUnits.Left = 189 + h
                CMB_ThermalConductivityUnits.Left = 189 + h
                CMB_BulkModulusUnits.Left = 189 + h

                'Move Viscosity Override Button
                TXT_SlurryDensityAdv.Top = TXT_Density.Top
                TXT_SlurryViscosityAdv.Top = TXT_Viscosity.Top
                CHK_ViscosityOverrideAdv.Top = TXT_Viscosity.Top + 22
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

                ' The frame ends 8 below the Variable option, which is the lowest visible row
                ' here.
                FRM_Constant.Height = OPT_PropertyVariation_Variable.Top + OPT_PropertyVariation_Variable.Height + 8
                ' The note is placed from the frame height, so it ends 10 below the frame's
                ' bottom.
                LBL_PropNote.Top = FRM_Constant.Top + FRM_Constant.Height + 10

                'Make Text Boxes Visible
                TXT_SlurryDensityAdv.Visible = True
                TXT_SlurryViscosityAdv.Visible = True
                CHK_ViscosityOverrideAdv.Visible = False
                TXT_SlurryVaporPressureAdv.Visible = True

                'Hide Disabled Buttons
                OPT_PropertyVariation_HT.Visible = False
                OPT_PropertyVariation_HTMultFluid.Visible = False
                CHK_ConstantDensity.Visible = False

                LBL_PropNote.Width = 290 + h

                'Enable Edit Fluid Properties Button
                BTN_EditFluids.Enabled = True

                'Enable Edit Solid DB Menu Item
                BTN_EditSolidDB.Visible = True

                LBL_BulkModulus.Visible = True
                TXT_BulkModulus.Visible = True
                TXT_SlurryBulkModulusAdv.Visible = True
                CMB_BulkModulusUnits.Visible = True
                LBL_Optional_BulkModulus.Visible = True

                BTN_VariableG.Visible = False


                SSTab.SelectedTab = SSTab_FluidData

                'Not sure why. We had OPT database chempak disabled which disables other buttons
                OPT_Database_Unspecified.Enabled = False

                LBL_SSLNoUserSpecifiedReason.Visible = True
            Else
                If EnableJalbeliaFeatures Then

                    'Enable option
                    OPT_Database_BayerLiquor.Visible = True

                    'Disable Chempak Phase Frame
                    CommonControls.EnableControlsInContainer(Nothing, FRM_BayerLiquor, False, False, True)

                    'Load Units
                    Call Units_Mod.Load_SpecificHeat_Units(CMB_SpecificHeatUnits)
                    Call Units_Mod.Load_Conductivity_Units(CMB_ThermalConductivityUnits)


                End If


                SSTab_FluidData.TabVisible = True
                SSTab_ViscosityModel.TabVisible = True
                SSTab_SystemData.TabVisible = True
                SSTab_SlurryData.TabVisible = False

                LVW_AvailableFluids.Width = 462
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

                'Shift properties to left
                CMB_DensityUnits.Left = 189
                CMB_ViscosityUnits.Left = 189
                CMB_VaporPressureUnits.Left = 189
                CMB_SpecificHeatUnits.Left = 189
                CMB_ThermalConductivityUnits.Left = 189
                CMB_BulkModulusUnits.Left = 189

                'Move up vapor pressure
                LBL_VaporPressure.Top = 164
                LBL_Optional.Top = 177
                TXT_VaporPressure.Top = 160
                CMB_VaporPressureUnits.Top = 160

                'hide jalbelia text boxes
                TXT_SlurryDensityAdv.Visible = False
                TXT_SlurryViscosityAdv.Visible = False
                CHK_ViscosityOverrideAdv.Visible = False
                TXT_SlurryVaporPressureAdv.Visible = False
                TXT_SlurryBulkModulusAdv.Visible = False

                'Enable Edit Fluid Properties Button
                BTN_EditFluids.Enabled = True

                BTN_EditSolidDB.Visible = False

                'hide bulk modulus if we are not using it
                LBL_BulkModulus.Visible = False
                TXT_BulkModulus.Visible = False
                CMB_BulkModulusUnits.Visible = False
                LBL_Optional_BulkModulus.Visible = False

                BTN_VariableG.Visible = False

                SSTab.SelectedIndex = 0

                ' This comes after the EnableJalbeliaFeatures block, so in normal mode the Bayer
                ' Liquor option ends hidden either way; only the unit loading from that block
                ' remains.
                OPT_Database_BayerLiquor.Visible = False

                'hide jalbelia options
                FRM_BayerLiquor.Visible = False

                'hide constant density, enthalpijs - disables other items on screen

                OPT_PropertyVariation_HT.Visible = False
                OPT_PropertyVariation_HTMultFluid.Visible = False
                CHK_ConstantDensity.Visible = False
                FRM_ChempakPhase.Visible = False


                ' These later lines leave the bulk modulus row visible in normal mode, overriding
                ' the hide a few lines above.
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
        End If

        ' This final selection replaces any tab chosen inside the branches above, so the slurry
        ' tab is shown only in simple slurry mode and the fluid tab in every other mode.
        If FormDisplayMode = formmodeEnum.formmodeSimpleSlurry Then
            SSTab.SelectedTab = SSTab_SlurryData
        Else
            SSTab.SelectedTab = SSTab_FluidData
        End If

        'Disable Variable Fluid Properties and EFG button if not using advanced
        If GlobalDeclarations.ComplexityLevel >= 100 Then
            OPT_PropertyVariation_Variable.Visible = False
            ' The HT option takes the slot of the hidden Variable option, and the frame height is
            ' recomputed from it with a 12 margin.
            OPT_PropertyVariation_HT.Top = OPT_PropertyVariation_Variable.Top
            ' The ampersand makes W the access key for this option in Windows Forms.
            OPT_PropertyVariation_HT.Text = "Heat Transfer &With Energy Balance"
            FRM_Constant.Height = OPT_PropertyVariation_HT.Top + OPT_PropertyVariation_HT.Height + 12
            OPT_Database_Chempak.Visible = False
            ' ASMESteam takes Chempak's position once Chempak is hidden.
            OPT_Database_ASMESteam.Left = OPT_Database_Chempak.Left
            BTN_AddToDatabase.Visible = False
            BTN_EditFluids.Visible = False


            ' Constant ambient pressure is checked before its alternatives are hidden, so none of
            ' the hidden choices can remain selected.
            OPT_ConstantAmbientPressure.Checked = True
            OPT_ConstantAmbientPressure.Visible = False
            OPT_SubZeroDensity.Visible = False
            OPT_PAmbientTable.Visible = False
            BTN_PAmbientTable.Visible = False
            LBL_AmbientPressure.Top = 25
            TXT_AmbientPressure.Top = LBL_AmbientPressure.Top
            CMB_AmbientPressureUnits.Top = LBL_AmbientPressure.Top
            ' Gravity sits 14 below the ambient pressure label. The environment frame then ends 18
            ' below gravity and 15 right of the pressure units combo.
            LBL_Gravity.Top = LBL_AmbientPressure.Top + LBL_AmbientPressure.Height + 14
            TXT_Gravity.Top = LBL_Gravity.Top
            BTN_VariableG.Visible = False
            FRM_Environment.Height = LBL_Gravity.Top + LBL_Gravity.Height + 18
            FRM_Environment.Width = CMB_AmbientPressureUnits.Left + CMB_AmbientPressureUnits.Width + 15

            'Disable Transitions and Non-Newtonian Fittings
            FRM_Transition.Visible = False
            FRM_NSLFittings.Visible = False
        End If

        BTN_NonNewtonianAppDefault.Text = AppName.Trim() & " Default"

    End Sub

    ''' <summary>
    ''' Returns True when no solids option needing a concentration is selected or TXT_SolidAmount
    ''' has text. Otherwise it returns False and moves the user to the slurry tab.
    ''' </summary>
    Private Function IsConcentrationOK() As Boolean

        ' just checks the various concentration fields to make sure that a value has been entered

        Dim Result As Boolean = False
        Dim slurryTabIndex As Integer

        ' The check is skipped only when GetOption returns 0 for FRM_SolidProps.
        If CommonControls.GetOption(FRM_SolidProps, -1) <> 0 Then

            ' Only empty text fails; whitespace or a non-numeric entry passes this check.
            If String.IsNullOrEmpty(TXT_SolidAmount.Text) Then
                Result = True
                SSTab.SelectedIndex = slurryTabIndex
                SSTab.SelectedTab = SSTab_SlurryData
                With TXT_SolidAmount
                    ' Focus is given only to an enabled, visible box; otherwise the slurry tab is
                    ' shown with no focus change.
                    If .Enabled And .Visible Then
                        .Focus()
                    End If
                End With
            End If

        End If

        ' Result marks a missing value, so it is inverted to give True for OK.
        Return Not Result

    End Function

    ''' <summary>
    ''' For a Newtonian fluid with no solids, this disables all solid property inputs and leaves
    ''' only the concentration row editable.
    ''' </summary>
    Private Sub ArrangeControlStates_Newtonian_NoSolids()

        FRM_CalcMethod.Enabled = False
        CMB_SolidName.Enabled = False

        'Enable: Solid Properties
        If CMB_SolidName.Items.Count > 0 Then
            ' The database source can only be chosen when the solid name list has entries.
            OPT_SolidSource_Database.Enabled = True
        Else
            OPT_SolidSource_Database.Enabled = False
        End If
        LBL_SolidProps.Enabled = False
        LBL_SolidDensity.Enabled = False
        CommonControls.EnableTextBox(TXT_SolidDensity, False, True, True)
        CMB_SolidDensityUnits.Enabled = False
        CHK_SolidDensityOverride.Enabled = False
        FRM_MExponent.Enabled = False
        CommonControls.EnableTextBox(TXT_SolidM, False, True, True)
        FRM_TermVelParam.Enabled = False
        CommonControls.EnableTextBox(TXT_SolidTermVelParam, False, True, True)
        CHK_UseMeshData.AutoCheck = True
        FRM_MeshData.Enabled = False

        ' Mesh data is turned off as well as disabled, so no unchecked-but-active mesh setting
        ' remains.
        CHK_UseMeshData.Enabled = False
        CHK_UseMeshData.Checked = False
        CommonControls.EnableGrid(GRD_MeshData, False, True)

        LBL_SolidD50.Enabled = False
        CommonControls.EnableTextBox(TXT_SolidD50, False, True, True)
        CMB_SolidD50Units.Enabled = False
        CHK_SolidD50Override.Enabled = False
        CMB_SizeMeshType.Enabled = False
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

        ' concentration specification
        LBL_ConcType.Enabled = True
        CMB_SlurryConcType.Enabled = True
        LBL_SolidAmount.Enabled = True
        ' The solids amount stays editable even with no solids selected.
        CommonControls.EnableTextBox(TXT_SolidAmount, True, False, False)
        CMB_SolidConcentrationUnits.Enabled = True

        LBL_Mus.Enabled = False
        CommonControls.EnableTextBox(TXT_Mus, False, True, True)
        LBL_BedCb.Enabled = False
        CommonControls.EnableTextBox(TXT_BedCb, False, True, True)
        CMB_BedCbUnits.Enabled = False

        'Enable: Slurry Properties
        LBL_SlurryHeaderSlurry.Enabled = False
        CommonControls.EnableTextBox(TXT_SlurryDensity, False, True, True)
        CommonControls.EnableTextBox(TXT_SlurryViscosity, False, True, True)
        CommonControls.EnableTextBox(TXT_SlurryVP, False, True, True)
        CHK_SlurryViscosityOverride.Enabled = False
        ' The override is cleared as well as disabled, so no overridden slurry viscosity stays
        ' active with no solids.
        CHK_SlurryViscosityOverride.Checked = False
        CommonControls.EnableTextBox(TXT_SlurryBulkModulus, False, True, True)

        'Enable: Slurry Properties (Advanced)
        LBL_SlurryHeaderAdv.Enabled = False
        CommonControls.EnableTextBox(TXT_SlurryDensityAdv, False, True, True)
        CommonControls.EnableTextBox(TXT_SlurryViscosityAdv, False, True, True)
        CommonControls.EnableTextBox(TXT_SlurryVaporPressureAdv, False, True, True)
        CommonControls.EnableTextBox(TXT_SlurryBulkModulusAdv, False, True, True)
        CHK_ViscosityOverrideAdv.Enabled = False
        ' The advanced override is cleared for the same reason.
        CHK_ViscosityOverrideAdv.Checked = False


        'Redone for change to deposition velocity calcs
        FRM_VsmCalc.Enabled = False
        FRM_VsmCalc.Text = "Deposition Velocity (Vsm)"


        ' load default value for Vsm in Hagan method
        Call FillVsmCalcMethodCombo()

    End Sub

#End Region

End Class

' Lays out this slurry-definition user control for the active scenario and slurry mode, and sets
' control states for the case of Newtonian flow with no solids. ArrangeForm first applies
' read-only handling. It then derives FormDisplayMode from SlurryMode() and the basic-slurry
' option, and builds one of four layouts (Jalbelia, simple slurry, advanced slurry or normal) by
' showing, hiding, moving and resizing controls. Complexity-level trims are applied last. Many Top
' values are chained, each computed from a control positioned just before it, so the order of
' statements matters. ArrangeControlStates_Newtonian_NoSolids disables the solid-property inputs
' and clears their override checks while leaving concentration entry enabled.
Partial Friend Class AS_SSLSolidsSlurryDefUC
    Inherits System.Windows.Forms.UserControl

    Private Sub ArrangeForm()


        ' In EXE mode, any error later in this sub is skipped and execution carries on with the
        ' next statement, so a failed layout step leaves the rest of the layout still applied.
        If EXE_Mode = True Then On Error Resume Next

        Call SetFormStyles(Me, 0)


        ' For a read-only scenario, OK is both disabled and hidden and Cancel is relabelled, so
        ' the only way out is to close without saving.
        If ScenarioMgr.ActiveScenario.ReadOnlyScenarioFlag > 0 Then
            With BTN_OK
                .Enabled = False
                .Visible = False
            End With
            BTN_Cancel.Text = "Close"
            LBL_ReadOnly.Visible = True
        End If

        ' FormDisplayMode is set here and decides the layout branch below. Settling gives simple
        ' or advanced depending on OPT_SlurryType_Basic, Jalbelia is always advanced, and every
        ' other mode is normal.
        Select Case SlurryMode()
            Case slurrymodeEnum.slurrymodeSettling

                'If we are in Settling flow, set the form accordingly 
                If OPT_SlurryType_Basic.Checked = True Then
                    'Simple friction model
                    FormDisplayMode = formmodeEnum.formmodeSimpleSlurry
                Else
                    'Advanced friction model
                    FormDisplayMode = formmodeEnum.formmodeAdvancedSlurry
                End If
            Case slurrymodeEnum.slurrymodeJalbelia
                FormDisplayMode = formmodeEnum.formmodeAdvancedSlurry
            Case Else
                FormDisplayMode = formmodeEnum.formmodeNormal
        End Select

        Call ClearOverrides()

        ' Puts the mouse cursor back to the default arrow before the layout work below.
        Cursor.Current = Cursors.Default

        ' The threshold of 100 is the same one used for the trims near the end. Below it,
        ' SameAsParent stays visible but is disabled when the current scenario number is 1; at or
        ' above it, the button is hidden outright.
        If ComplexityLevel < 100 Then

            If ScenarioMgr.CurrentNumber = 1 Then
                BTN_SameAsParent.Enabled = False
            End If
        Else
            BTN_SameAsParent.Visible = False
        End If


        ' This layout applies only to Jalbelia when mvarFormUsageType is not 3. With usage type 3,
        ' Jalbelia falls through to the advanced-slurry layout, because FormDisplayMode was set to
        ' advanced above.
        If SlurryMode() = slurrymodeEnum.slurrymodeJalbelia And mvarFormUsageType <> 3 Then
            ' The ChempakPhase frame is moved to x = 473, which is also the default Left of
            ' FRM_Constant in the normal layout.
            OPT_Database_BayerLiquor.Visible = True
            FRM_ChempakPhase.Left = 473

            EnableControlsInContainer(Nothing, FRM_BayerLiquor, False, False, True)
            ' Fills the specific-heat and thermal-conductivity unit combos, because the Jalbelia
            ' layout shows the slurry data tab where they are used.
            Load_SpecificHeat_Units(CMB_SpecificHeatUnits)
            Load_Conductivity_Units(CMB_ThermalConductivityUnits)
            SSTab_SlurryData.TabVisible = True

            ' The detailed method is checked before its frame is hidden, so the hidden choice is
            ' fixed rather than left at whatever was selected before.
            OPT_SlurryCalcMethod_Detailed.Checked = True
            FRM_CalcMethod.Visible = False
            FRM_SolidProps.Top = 8
            OPT_SolidSource_User.Visible = False
            OPT_SolidSource_Database.Top = 42
            CMB_SolidName.Top = 42

            'set Solid M calc to calculated
            OPT_SolidMCalc_Calculated.Checked = True
            FRM_MExponent.Visible = False
            LBL_SolidProps.Top = 76

            FRM_TermVelParam.Top = 96
            ' Only the Xi option stays visible and checked. The Xi row moves to y = 26 inside the
            ' relocated frame, and the override check sits 2 lower to line up with the text box.
            OPT_TermVelParam_K.Visible = False
            OPT_TermVelParam_Xi.Checked = True
            OPT_TermVelParam_Xi.Top = 26
            TXT_SolidTermVelParam.Top = 26
            CHK_SolidTermVelParamOverride.Top = 28
            'move the density and particle size up to be closer.
            Dim nMove As Integer = LBL_SolidDensity.Top - (FRM_TermVelParam.Top + FRM_TermVelParam.Height + 16)

            LBL_SolidDensity.Top = LBL_SolidDensity.Top - nMove
            TXT_SolidDensity.Top = TXT_SolidDensity.Top - nMove
            CMB_SolidDensityUnits.Top = CMB_SolidDensityUnits.Top - nMove
            CHK_SolidDensityOverride.Top = CHK_SolidDensityOverride.Top - nMove

            LBL_SolidD50.Top = LBL_SolidD50.Top - nMove
            TXT_SolidD50.Top = TXT_SolidD50.Top - nMove
            CMB_SolidD50Units.Top = CMB_SolidD50Units.Top - nMove
            CHK_SolidD50Override.Top = CHK_SolidD50Override.Top - nMove

            LBL_SolidD85.Top = LBL_SolidD85.Top - nMove
            TXT_SolidD85.Top = TXT_SolidD85.Top - nMove
            CMB_SolidD85Units.Top = CMB_SolidD85Units.Top - nMove
            CHK_SolidD85Override.Top = CHK_SolidD85Override.Top - nMove

            ' Must run after the rows are moved: the solid frame's height is refit to the D85 text
            ' box's new bottom edge plus a 16-pixel margin.
            FRM_SolidProps.Height = TXT_SolidD85.Top + TXT_SolidD85.Height + 16


            FRM_FluidProps.Visible = False
            FRM_SlurryProps.Top = 8
            FRM_SlurryProps.Height = 75
            LBL_SlurryViscModel.Visible = False
            CMB_SlurryModel.Visible = False

            ' The filler label goes 10 below the shortened slurry frame, which puts it at 8 + 75 +
            ' 10 = 93, aligned with the frame's left edge.
            LBL_BlueTextFiller.Top = FRM_SlurryProps.Top + FRM_SlurryProps.Height + 10
            LBL_BlueTextFiller.Left = FRM_SlurryProps.Left

            ' A GetOption result of -1 for the solid-properties frame is handled by checking the
            ' no-solids option as the default choice.
            If GetOption(FRM_SolidProps) = -1 Then
                'have a default solid selected
                OPT_SolidSource_NoSolids.Checked = True

            End If

            ' These hides and the disabled calculate button mean the Jalbelia layout offers no
            ' slurry alias, bed concentration, viscosity, Vsm or bulk-modulus entry.
            LBL_Mus.Visible = False
            TXT_Mus.Visible = False
            LBL_SlurryAlias.Visible = False
            TXT_SlurryAlias.Visible = False
            LBL_BedCb.Visible = False
            TXT_BedCb.Visible = False
            CMB_BedCbUnits.Visible = False
            BTN_SlurryResetAlias.Visible = False
            BTN_CalcSlurryProps.Enabled = False

            TXT_SlurryViscosity.Visible = False
            CMB_SlurryViscosityUnits.Visible = False


            FRM_VsmCalc.Visible = False

            LBL_BulkModulus.Visible = False
            TXT_BulkModulus.Visible = False
            CMB_BulkModulusUnits.Visible = False
            LBL_Optional_BulkModulus.Visible = False

            BTN_VariableG.Visible = False


            BTN_EditFluids.Enabled = True
            BTN_EditSolidDB.Visible = True

            SSTab.SelectedIndex = 0

        Else

            'manually disable controls on non-visible tabs to prevent focus problems

            If FormDisplayMode = formmodeEnum.formmodeSimpleSlurry Then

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

                ' The slurry frame starts at 89 with height 297, so the Vsm frame below it lands
                ' at 89 + 297 + 3 = 389.
                FRM_SlurryProps.Top = 89
                FRM_SlurryProps.Height = 297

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

                LBL_BlueTextFiller.Visible = False

                TXT_SlurryViscosity.Visible = True
                CMB_SlurryViscosityUnits.Visible = True


                If GetOption(FRM_SolidProps) = -1 Then
                    'have a default solid selected
                    OPT_SolidSource_NoSolids.Checked = True
                End If

                BTN_EditFluids.Enabled = False
                BTN_EditSolidDB.Visible = True

                BTN_EditFluids.Left = 135
                BTN_SameAsParent.Left = 8

                SSTab.SelectedTab = SSTab_SlurryData

                ' Places the mesh frame 10 to the right of the solid frame, with its bottom edge 4
                ' below the solid frame's bottom. The use-mesh checkbox sits on the frame's top
                ' edge, 5 in from its left, and the filler note sits its own height plus 10 above
                ' the frame.
                FRM_MeshData.Top = FRM_SolidProps.Top + FRM_SolidProps.Height - FRM_MeshData.Height + 4
                FRM_MeshData.Left = FRM_SolidProps.Left + FRM_SolidProps.Width + 10

                CHK_UseMeshData.Location = New Point(FRM_MeshData.Left + 5, FRM_MeshData.Top)
                LBL_BlueTextFiller.Left = FRM_MeshData.Left
                LBL_BlueTextFiller.Top = FRM_MeshData.Top - LBL_BlueTextFiller.Height - 10
                ' This note text is set only in the simple-slurry layout, where the filler label
                ' was hidden a few lines earlier.
                LBL_BlueTextFiller.Text = "Note: The 4-Component slurry model requires a particle size distribution to run"


            ElseIf FormDisplayMode = formmodeEnum.formmodeAdvancedSlurry Then

                SSTab_FluidData.TabVisible = True
                SSTab_SlurryData.TabVisible = True
                SSTab_SystemData.TabVisible = True
                SSTab_ViscosityModel.TabVisible = False


                FRM_FluidProps.Visible = False
                ' With the fluid frame hidden, the slurry frame takes the calc-method frame's Top,
                ' and the Vsm frame follows 3 below its 145-pixel height.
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

                ' Shifts the fluid lists and their buttons 80 to the left and widens FRM_Constant
                ' by the same 80. Example: the available-fluids list goes from 462 to 382 wide,
                ' and FRM_Constant moves from Left 473 to 393 while growing from 290 to 370, so
                ' its right edge stays at 763.
                Dim nMove As Integer = 80

                LVW_AvailableFluids.Width = 462 - nMove
                TVW_ProjectFluids.Width = 334 - nMove
                BTN_Search.Left = 388 - nMove
                BTN_Remove.Left = 357 - nMove
                BTN_EditMixture.Left = 357 - nMove
                BTN_AddToDatabase.Left = 357 - nMove
                LBL_PropNote.Left = 480 - nMove
                FRM_Constant.Left = 473 - nMove
                FRM_Constant.Width = 290 + nMove

                BTN_CreateMixture.Left = 137
                BTN_Add.Left = 12

                ' Pressure and temperature rows are rebuilt from Top 21 at 24-pixel spacing, with
                ' each box and combo 4 above its label. That gives a temperature label at 45, a
                ' range label at 62 and the calculate button at 79.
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


                LBL_BlueTextFiller.Visible = False

                ' The unit combos move right by the same 80 (189 to 269), clearing room for the
                ' slurry-value column shown below next to the pure-fluid values.
                CMB_DensityUnits.Left = 189 + nMove
                CMB_ViscosityUnits.Left = 189 + nMove
                CMB_VaporPressureUnits.Left = 189 + nMove
                CMB_SpecificHeatUnits.Left = 189 + nMove
                CMB_ThermalConductivityUnits.Left = 189 + nMove
                CMB_BulkModulusUnits.Left = 189 + nMove

                ' Chained layout: each Top is derived from the one set just before it, so
                ' reordering these lines would place controls from stale positions. FRM_Constant's
                ' height is fit to the variable-property option plus 8, and the note goes 10 below
                ' the frame.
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
                FRM_Constant.Height = OPT_PropertyVariation_Variable.Top + OPT_PropertyVariation_Variable.Height + 8
                LBL_PropNote.Top = FRM_Constant.Top + FRM_Constant.Height + 10

                TXT_SlurryDensityAdv.Visible = True
                TXT_SlurryViscosityAdv.Visible = True
                CHK_ViscosityOverrideAdv.Visible = False
                TXT_SlurryVaporPressureAdv.Visible = True
                OPT_PropertyVariation_HT.Visible = False
                OPT_PropertyVariation_HTMultFluid.Visible = False
                CHK_ConstantDensity.Visible = False
                LBL_PropNote.Width = 290 + nMove
                BTN_EditFluids.Enabled = True
                BTN_EditSolidDB.Visible = True
                LBL_BulkModulus.Visible = True
                TXT_BulkModulus.Visible = True
                TXT_SlurryBulkModulusAdv.Visible = True
                CMB_BulkModulusUnits.Visible = True
                LBL_Optional_BulkModulus.Visible = True
                BTN_VariableG.Visible = False

                ' Selecting the fluid tab here is superseded by the final tab choice after this
                ' block, which picks the same tab for this mode.
                SSTab.SelectedTab = SSTab_FluidData

                FRM_MeshData.Top = FRM_SolidProps.Top + FRM_SolidProps.Height - FRM_MeshData.Height + 4
                FRM_MeshData.Left = FRM_SolidProps.Left + FRM_SolidProps.Width + 10
                CHK_UseMeshData.Location = New Point(FRM_MeshData.Left + 5, FRM_MeshData.Top)
                LBL_BlueTextFiller.Left = FRM_MeshData.Left
                LBL_BlueTextFiller.Top = FRM_MeshData.Top - LBL_BlueTextFiller.Height - 10

            Else

                ' The normal layout restores fixed widths, lefts and tops for the controls that
                ' the advanced layout shifts, so switching back from advanced slurry does not
                ' leave them offset.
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

                CMB_DensityUnits.Left = 189
                CMB_ViscosityUnits.Left = 189
                CMB_VaporPressureUnits.Left = 189
                CMB_SpecificHeatUnits.Left = 189
                CMB_ThermalConductivityUnits.Left = 189
                CMB_BulkModulusUnits.Left = 189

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

                OPT_Database_BayerLiquor.Visible = False
                FRM_BayerLiquor.Visible = False
                OPT_PropertyVariation_HT.Visible = False
                OPT_PropertyVariation_HTMultFluid.Visible = False
                CHK_ConstantDensity.Visible = False
                FRM_ChempakPhase.Visible = False
                LBL_BulkModulus.Visible = True
                TXT_BulkModulus.Visible = True
                CMB_BulkModulusUnits.Visible = True
                LBL_Optional_BulkModulus.Visible = True
                BTN_VariableG.Visible = False

                ' The final Top values in the normal layout come from this chain, which runs after
                ' the fixed tops set earlier. Each step uses the same offsets as in the advanced
                ' layout: bulk modulus 22 below viscosity, optional labels 15 below their row, and
                ' the next row 22 further down.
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

        ' This final choice overrides any tab selected earlier. Simple slurry opens on the slurry
        ' tab, and every other mode, Jalbelia included, opens on the fluid tab.
        If FormDisplayMode = formmodeEnum.formmodeSimpleSlurry Then
            SSTab.SelectedTab = SSTab_SlurryData
        Else
            SSTab.SelectedTab = SSTab_FluidData
        End If

        'per 2017.3_#1147_1368_A - added check on complexity level
        If ComplexityLevel >= 100 Then
            ' At complexity 100 or above, the variable option is hidden and the heat-transfer
            ' option takes its place. In the new text, the "&" makes W its keyboard access key.
            ' FRM_Constant is then refit to that option plus 12.
            OPT_PropertyVariation_Variable.Visible = False
            OPT_PropertyVariation_HT.Top = OPT_PropertyVariation_Variable.Top
            OPT_PropertyVariation_HT.Text = "Heat Transfer &With Energy Balance"
            FRM_Constant.Height = OPT_PropertyVariation_HT.Top + OPT_PropertyVariation_HT.Height + 12
            OPT_Database_Chempak.Visible = False

            ' With Chempak hidden, the ASME steam option takes its horizontal position so no gap
            ' is left.
            OPT_Database_ASMESteam.Left = OPT_Database_Chempak.Left

            BTN_AddToDatabase.Visible = False
            BTN_EditFluids.Visible = False

            ' Constant ambient pressure is checked before the other ambient-pressure choices are
            ' hidden, so none of the hidden choices can remain selected.
            OPT_ConstantAmbientPressure.Checked = True
            OPT_ConstantAmbientPressure.Visible = False
            OPT_SubZeroDensity.Visible = False
            OPT_PAmbientTable.Visible = False
            BTN_PAmbientTable.Visible = False
            ' Ambient pressure and gravity rows are repacked from Top 25. Gravity sits 14 below
            ' the ambient label. The environment frame is then sized to the gravity label plus 18
            ' in height and the pressure-units combo's right edge plus 15 in width.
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
        ' Leading and trailing spaces in AppName are trimmed before it is joined to " Default" for
        ' the button caption.
        BTN_NonNewtonianAppDefault.Text = AppName.Trim & " Default"

    End Sub

    Private Function IsConcentrationOK() As Boolean

        Dim functionReturnValue As Boolean

        functionReturnValue = False

        If GetOption(FRM_SolidProps) <> 0 Then
            If String.IsNullOrEmpty(TXT_SolidAmount.Text) Then
            Else
            End If
        End If

        Return Not functionReturnValue

    End Function

    ''' <summary>
    ''' Disables the solid-property inputs, the mesh data and the slurry result boxes, and clears
    ''' their override and mesh checkboxes. Concentration type, amount and units stay enabled.
    ''' </summary>
    Private Sub ArrangeControlStates_Newtonian_NoSolids()

        'per CR 2014.1_#1253
        'Editted to disable the mesh data table, instead of completely hiding it from view
        FRM_CalcMethod.Enabled = False

        CMB_SolidName.Enabled = False
        ' The database-source option is enabled only when the solid-name list has at least one
        ' entry, even though the name combo itself is disabled.
        If CMB_SolidName.Items.Count > 0 Then OPT_SolidSource_Database.Enabled = True Else OPT_SolidSource_Database.Enabled = False

        LBL_SolidProps.Enabled = False

        LBL_SolidDensity.Enabled = False
        EnableTextBox(TXT_SolidDensity, False, True, True)
        CMB_SolidDensityUnits.Enabled = False
        CHK_SolidDensityOverride.Enabled = False
        FRM_MExponent.Enabled = False
        EnableTextBox(TXT_SolidM, False, True, True)

        FRM_TermVelParam.Enabled = False
        EnableTextBox(TXT_SolidTermVelParam, False, True, True)

        ' AutoCheck is restored before the checkbox is disabled and unchecked, so it responds to
        ' clicks again once another state enables it.
        CHK_UseMeshData.AutoCheck = True

        FRM_MeshData.Enabled = False
        CHK_UseMeshData.Enabled = False
        CHK_UseMeshData.Checked = False
        EnableGrid(GRD_MeshData, False, True)

        LBL_SolidD50.Enabled = False
        EnableTextBox(TXT_SolidD50, False, True, True)
        CMB_SolidD50Units.Enabled = False
        CHK_SolidD50Override.Enabled = False
        'per CR2014.1_#1104
        CMB_SizeMeshType.Enabled = False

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
        ' Unlike the solid and slurry boxes, this call passes True as its first argument, so the
        ' solid amount stays enabled even with no solids selected.
        EnableTextBox(TXT_SolidAmount, True, False, False)
        CMB_SolidConcentrationUnits.Enabled = True
        LBL_Mus.Enabled = False
        EnableTextBox(TXT_Mus, False, True, True)
        LBL_BedCb.Enabled = False
        EnableTextBox(TXT_BedCb, False, True, True)
        CMB_BedCbUnits.Enabled = False

        LBL_SlurryHeaderSlurry.Enabled = False
        EnableTextBox(TXT_SlurryDensity, False, True, True)
        EnableTextBox(TXT_SlurryViscosity, False, True, True)
        EnableTextBox(TXT_SlurryVP, False, True, True)
        ' Both viscosity override checks, simple and advanced, are disabled and also unchecked, so
        ' no override setting remains in effect while the value boxes are disabled.
        CHK_SlurryViscosityOverride.Enabled = False
        CHK_SlurryViscosityOverride.Checked = False
        EnableTextBox(TXT_SlurryBulkModulus, False, True, True)

        LBL_SlurryHeaderAdv.Enabled = False
        EnableTextBox(TXT_SlurryDensityAdv, False, True, True)
        EnableTextBox(TXT_SlurryViscosityAdv, False, True, True)
        EnableTextBox(TXT_SlurryVaporPressureAdv, False, True, True)
        EnableTextBox(TXT_SlurryBulkModulusAdv, False, True, True)
        CHK_ViscosityOverrideAdv.Enabled = False
        CHK_ViscosityOverrideAdv.Checked = False

        ' The Vsm frame is disabled and retitled before FillVsmCalcMethodCombo is called to refill
        ' its method list.
        FRM_VsmCalc.Enabled = False
        FRM_VsmCalc.Text = "Deposition Velocity (Vsm)"
        FillVsmCalcMethodCombo()

    End Sub

End Class

' Lays out, enables and labels the controls of a liquid-fluid editing user control according to a
' fluid type index from 0 to 7. It also refreshes temperature-range labels and rescales rheology
' values when their units change. LayoutControls works in several successive Select Case passes
' over the same index: positions and anchors first, then list visibility, remove and
' add-to-database buttons, mixture controls and property accuracy, and last the slurry placement.
' Later steps read positions that earlier steps set. ArrangeControlStates, the range methods and
' SetupIndependentType read the type through GetFluidTypeFromForm and CurrentFluidObj, while the
' unit handlers keep each combo's previous unit in its Tag. Option Compare Text makes the string
' comparisons here, such as the test against "Percent", case-insensitive.
Option Compare Text
Option Strict Off
Option Explicit On

Partial Friend Class AS_Fluid_LiquidUC
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Index is only read, never assigned, despite being ByRef. Each Select Case below sets one
    ''' aspect of the layout, so an index outside 0 to 7 leaves the controls in whatever state an
    ''' earlier call left them.
    ''' </summary>
    Private Sub LayoutControls(ByRef Index As Integer)
        'Purpose: This function positions the GroupFluid controls on the form based on the index
        '           argument.

        Select Case Index
            Case 0
                'No fluid type is currently selected.
                LBL_Alias.Text = "Na&me:"
                ' With no fluid type, the alias row sits at fixed pixel positions and every other
                ' block is stacked under it.
                LBL_Alias.Top = 62
                TXT_Alias.Top = 59
                TXT_Alias.Left = 52
                BTN_ResetAlias.Visible = False
                LBL_Alias.Enabled = True
                TXT_Alias.Enabled = True
                PNL_CurrentFluids.Visible = False

                'Anchoring
                TXT_Alias.Anchor = AnchorStyles.Top Or AnchorStyles.Left
                LBL_Alias.Anchor = AnchorStyles.Top Or AnchorStyles.Left
                BTN_ResetAlias.Anchor = AnchorStyles.Top Or AnchorStyles.Left
                FRM_Constant.Anchor = AnchorStyles.Top Or AnchorStyles.Left
                ' This must follow the LBL_Alias.Top assignment, because the frame is placed 15
                ' pixels below the label's new bottom edge.
                FRM_Constant.Location = New System.Drawing.Point(LBL_Alias.Left, LBL_Alias.Bottom + 15)
                PNL_Buttons.Anchor = AnchorStyles.Top Or AnchorStyles.Left
                ' This must run after FRM_Constant is moved, since the buttons panel hangs 15
                ' pixels below the frame's bottom.
                PNL_Buttons.Top = FRM_Constant.Bottom + 15

            ' Type 5 is excluded here and laid out in its own case below. Types 2, 3, 6 and 7
            ' share an extra block further down, and type 4 then overrides most of this layout.
            Case 1 To 4, 6, 7
                'A fluid is selected; remains to specify the properties.
                LBL_Alias.Text = "Al&ias:"
                BTN_ResetAlias.Visible = True

                'Place PNL_CurrentFluids control and its related controls.
                PNL_CurrentFluids.Top = BTN_Add.Bottom + 5

                'Position the alias controls below the current fluids panel so that the
                'following controls (e.g., FRM_PropertyAccuracy) are placed relative to it.
                TXT_Alias.Top = PNL_CurrentFluids.Bottom + 5
                ' The label sits 3 pixels lower than the textbox. For example, a panel bottom of
                ' 200 puts the textbox top at 205 and the label top at 208.
                LBL_Alias.Top = PNL_CurrentFluids.Bottom + 8

                BTN_ResetAlias.Top = TXT_Alias.Top
                ' The reset button takes the textbox's top and starts 5 pixels past its right
                ' edge.
                BTN_ResetAlias.Left = TXT_Alias.Left + TXT_Alias.Width + 5
                PNL_CurrentFluids.Visible = True

                'Anchoring
                TXT_Alias.Anchor = AnchorStyles.Bottom Or AnchorStyles.Left
                LBL_Alias.Anchor = AnchorStyles.Bottom Or AnchorStyles.Left
                BTN_ResetAlias.Anchor = AnchorStyles.Bottom Or AnchorStyles.Left
                ' Bottom-left anchoring makes these controls keep their distance from the
                ' control's bottom edge when it is resized, instead of staying at a fixed top.
                PNL_CurrentFluids.Anchor = AnchorStyles.Bottom Or AnchorStyles.Left

                '*** An important aspect of updating the user interface here and
                '    in the rest of AS_FluidLiquids is that overlap of the property's
                '    textboxes (value & pegout) and its table is minimized, especially
                '    the TXT_DensityPegOut and its columns.

                If LVW_AvailableFluids.Width <= 462 Then
                    LVW_AvailableFluids.Width = 462
                End If
                ' This runs after the width clamp, so the frame sits 15 pixels right of the list's
                ' final right edge and 5 pixels above its top. BTN_Search is then right-aligned
                ' with the list.
                FRM_Constant.Location = New System.Drawing.Point(LVW_AvailableFluids.Right + 15, LVW_AvailableFluids.Top - 5)
                BTN_Search.Left = LVW_AvailableFluids.Right - BTN_Search.Width
                FRM_Constant.Anchor = AnchorStyles.Top Or AnchorStyles.Right

                PNL_Buttons.Anchor = AnchorStyles.Bottom Or AnchorStyles.Left

                ' These types stack the accuracy and mix-basis frames under the alias textbox. The
                ' buttons panel follows the accuracy frame even though that frame's visibility is
                ' decided later in this method.
                If Index = 2 Or Index = 3 Or Index = 6 Or Index = 7 Then
                    FRM_PropertyAccuracy.Top = TXT_Alias.Bottom + 5
                    FRM_MixFractionBasis.Top = TXT_Alias.Bottom + 5
                    FRM_PropertyAccuracy.Anchor = AnchorStyles.Bottom Or AnchorStyles.Left
                    FRM_MixFractionBasis.Anchor = AnchorStyles.Bottom Or AnchorStyles.Left
                    FRM_ChempakPhase.Anchor = AnchorStyles.Top Or AnchorStyles.Right
                    FRM_ChempakPhase.Left = FRM_Constant.Left

                    'Anchoring
                    PNL_Buttons.Top = FRM_PropertyAccuracy.Bottom + 15

                ElseIf Index = 4 Then
                    'Anchoring
                    FRM_Constant.Anchor = AnchorStyles.Top Or AnchorStyles.Left
                    FRM_ChempakPhase.Anchor = AnchorStyles.Top Or AnchorStyles.Left
                    TXT_Alias.Anchor = AnchorStyles.Top Or AnchorStyles.Left
                    LBL_Alias.Anchor = AnchorStyles.Top Or AnchorStyles.Left
                    BTN_ResetAlias.Anchor = AnchorStyles.Top Or AnchorStyles.Left
                    FRM_Constant.Anchor = AnchorStyles.Top Or AnchorStyles.Left
                    PNL_Buttons.Anchor = AnchorStyles.Top Or AnchorStyles.Left
                    PNL_CurrentFluids.Anchor = AnchorStyles.Top Or AnchorStyles.Left

                    ' PNL_Buttons.Right is read here before the panel's Top is changed below. Only
                    ' its horizontal position matters for placing FRM_Constant.
                    FRM_Constant.Left = PNL_Buttons.Right + 5
                    FRM_ChempakPhase.Left = FRM_Constant.Left

                    PNL_CurrentFluids.Top = OPT_Database_Chempak.Bottom + 5
                    TXT_Alias.Top = PNL_CurrentFluids.Bottom + 5
                    LBL_Alias.Top = PNL_CurrentFluids.Bottom + 8
                    ' The alias row is recomputed from the relocated panel, using the same 5 and 8
                    ' pixel offsets and the same reset-button placement as the shared block above.
                    BTN_ResetAlias.Top = TXT_Alias.Top
                    BTN_ResetAlias.Left = TXT_Alias.Left + TXT_Alias.Width + 5
                    PNL_Buttons.Top = LBL_Alias.Bottom + 15

                Else
                    ' Within cases 1 to 4, 6 and 7, only type 1 reaches this branch, so its
                    ' buttons panel sits 15 pixels below the alias label.
                    PNL_Buttons.Top = LBL_Alias.Bottom + 15
                    'Assumes FRM_PropertyAccuracy is not visible

                End If


            ' For type 5 the alias controls are hidden but still re-anchored. FRM_Constant goes 10
            ' pixels right of the list's right edge, aligned with its top, and the list width is
            ' not clamped here.
            Case 5
                '*** An important aspect of updating the user interface here and
                '    in the rest of AS_FluidLiquids is that overlap of the property's
                '    textboxes (value & pegout) and its table is minimized, especially
                '    the TXT_DensityPegOut and its columns.

                'A fluid is selected; remains to specify the properties.

                BTN_ResetAlias.Visible = False
                LBL_Alias.Visible = False
                TXT_Alias.Visible = False
                LBL_Optional.Visible = False

                'Anchoring
                TXT_Alias.Anchor = AnchorStyles.Bottom Or AnchorStyles.Left
                LBL_Alias.Anchor = AnchorStyles.Bottom Or AnchorStyles.Left
                BTN_ResetAlias.Anchor = AnchorStyles.Bottom Or AnchorStyles.Left
                FRM_ChempakPhase.Anchor = AnchorStyles.Top Or AnchorStyles.Right

                FRM_Constant.Location = New System.Drawing.Point(LVW_AvailableFluids.Left + LVW_AvailableFluids.Width + 10, LVW_AvailableFluids.Top)

                FRM_Constant.Anchor = AnchorStyles.Top Or AnchorStyles.Right

                PNL_Buttons.Anchor = AnchorStyles.Bottom Or AnchorStyles.Left

                ' The And operator evaluates both operands. In the settling slurry-module mode the
                ' buttons panel goes to the fixed point (0, 400); otherwise it sits 5 pixels under
                ' FRM_BayerLiquor.
                If GlobalDeclarations.SSLEnabled And GlobalDeclarations.FORMMDI.SlurryModulesAccess = GlobalDeclarations.slurrymodulesAccessEnum.slurrymodulesSettling Then
                    PNL_Buttons.Left = 0
                    PNL_Buttons.Top = 400
                Else
                    PNL_Buttons.Top = FRM_BayerLiquor.Bottom + 5
                End If
        End Select

        ' This second pass sets visibility only. Type 0 hides the fluid lists and Add button, type
        ' 4 keeps only the project-fluid tree, and every other type shows all of them.
        Select Case Index

            Case 0
                'No fluid type is currently selected.
                LBL_AvailableFluids.Visible = False
                LVW_AvailableFluids.Visible = False
                TVW_ProjectFluids.Visible = False
                LBL_ProjectFluids.Visible = False
                BTN_Add.Visible = False

            Case 1, 2, 3, 5, 6, 7
                LBL_AvailableFluids.Visible = True
                LVW_AvailableFluids.Visible = True
                TVW_ProjectFluids.Visible = True
                LBL_ProjectFluids.Visible = True
                BTN_Add.Visible = True

            Case 4
                'A fluid is selected; remains to specify the properties.
                LBL_AvailableFluids.Visible = False
                LVW_AvailableFluids.Visible = False
                TVW_ProjectFluids.Visible = True
                LBL_ProjectFluids.Visible = True
                BTN_Add.Visible = False
        End Select
        '==============================================================================
        'This section shows or hides the remove and add to database buttons.
        '==============================================================================

        Select Case Index
            ' Neither button applies when no fluid type is chosen or for type 4.
            Case 0, 4
                BTN_Remove.Visible = False
                BTN_AddToDatabase.Visible = False
            ' For types 1 and 5 the add-to-database button is shown only below complexity level
            ' 100. At 100 or above its visibility is left as it was.
            Case 1, 5
                BTN_Remove.Visible = True
                If (GlobalDeclarations.ComplexityLevel < 100) Then
                    BTN_AddToDatabase.Visible = True
                End If
            Case 2, 3, 6, 7
                BTN_Remove.Visible = True
                BTN_AddToDatabase.Visible = False
        End Select


        '=============================================================================
        'Mixture controls
        '=============================================================================
        Select Case Index
            ' Every index from 0 to 7 hides the mixture controls, so none of the layouts above
            ' ever shows them.
            Case 0 To 7
                'All types.
                FRM_MixFractionBasis.Visible = False
                BTN_EditMixture.Visible = False
                BTN_CreateMixture.Visible = False
                FRM_MixFractionBasis.Visible = False
        End Select

        ' Types 2 and 7 match no case here, so their accuracy-frame visibility is left unchanged
        ' by this method.
        Select Case Index
            Case 0, 1, 4, 5, 6
                'These types.
                FRM_PropertyAccuracy.Visible = False
            Case 3
                'This type.
                FRM_PropertyAccuracy.Visible = True
                ' This aligns the accuracy frame with FRM_Constant, using the Left value that the
                ' first pass computed for the current index.
                FRM_PropertyAccuracy.Left = FRM_Constant.Left
        End Select
        '==========================================================================================================
        'Size change if it is a slurry.
        '==========================================================================================================

        If (SlurryMode() > 1) And (Index <> 5) Then
            Call PlaceSlurryControls()
        End If
    End Sub

    ''' <summary>
    ''' The method enables everything in FRM_Constant, then lets DisablePropertyDataFields switch
    ''' the data fields off. Each fluid type then re-enables only its own fields, so this order of
    ''' steps must be kept.
    ''' </summary>
    Private Sub ArrangeControlStates()
        'Purpose: To enable/disable control states depending on the fluid type.
        Dim LightYellow As System.Drawing.Color
        Dim BackColor As System.Drawing.Color
        Dim FluidType As Integer

        'Enable all controls in FRM_Constant.
        CommonControls.EnableControlsInContainer(Nothing, FRM_Constant, True, False, True)

        'If control is not enabled, then there is no value (and maybe no other
        'information to be contained.
        Call DisablePropertyDataFields()

        ' Despite its name, LightYellow takes whatever colour TXT_AmbientPressure currently shows.
        ' BackColor holds the same value, so both locals paint identically.
        LightYellow = TXT_AmbientPressure.BackColor
        BackColor = LightYellow

        ' The type is read once and reused by both Select Case blocks, so they always agree.
        FluidType = GetFluidTypeFromForm()

        Select Case FluidType
            ' Together these cases cover types 1 through 7. Only type 5 with the slurry viscosity
            ' override checked turns the viscosity units off.
            Case 1 To 5, 6, 7
                'Disable the viscosity units when the slurry viscosity override is checked.
                If FluidType = 5 And CHK_SlurryViscosityOverride.CheckState = _
                                     System.Windows.Forms.CheckState.Checked Then
                    CMB_ViscosityUnits.Enabled = False
                Else
                    CMB_ViscosityUnits.Enabled = True
                End If
                CMB_DensityUnits.Enabled = True

                CMB_VaporPressureUnits.Enabled = True
                CMB_BulkModulusUnits.Enabled = True

                BTN_Calculate.Enabled = True

            ' Type 0 enables direct entry of density, viscosity, vapor pressure and bulk modulus
            ' with their units. Calculate stays disabled for this type.
            Case 0
                CommonControls.EnableTextBox(TXT_Density, True, False, False)
                CommonControls.EnableTextBox(TXT_Viscosity, True, False, False)
                CommonControls.EnableTextBox(TXT_VaporPressure, True, False, False)
                TXT_Density.BackColor = BackColor
                TXT_Viscosity.BackColor = BackColor
                TXT_VaporPressure.BackColor = LightYellow

                CMB_DensityUnits.Enabled = True
                CMB_ViscosityUnits.Enabled = True
                CMB_VaporPressureUnits.Enabled = True
                CommonControls.EnableTextBox(TXT_BulkModulus, True, False, False)
                TXT_BulkModulus.BackColor = BackColor

                BTN_Calculate.Enabled = False
        End Select

        ' This pass handles temperature and pressure. Type 0 matches no case, so these controls
        ' keep the state left by the earlier steps.
        Select Case FluidType
            Case 1, 5
                CommonControls.EnableTextBox(TXT_Temperature, True, False, False)
                LBL_Temperature.Enabled = True
                CMB_TemperatureUnits.Enabled = True
                TXT_Temperature.BackColor = BackColor

                LBL_Pressure.Enabled = False
                TXT_Pressure.Enabled = False
                CMB_PressureUnits.Enabled = False
                TXT_Pressure.Text = "" 'Not used.
                ' The unused pressure box is cleared and painted with the user control's own
                ' background colour.
                TXT_Pressure.BackColor = Me.BackColor

                ' In settling slurry mode with the no-solids option chosen, the advanced slurry
                ' property fields and their override box are also disabled.
                If IsSettlingSlurryMode() Then
                    If OPT_SolidSource_NoSolids.Checked Then
                        LBL_SlurryHeaderAdv.Enabled = False
                        CommonControls.EnableTextBox(TXT_SlurryDensityAdv, False, True, False)
                        CommonControls.EnableTextBox(TXT_SlurryViscosityAdv, False, True, False)
                        CommonControls.EnableTextBox(TXT_SlurryVaporPressureAdv, False, True, False)
                        CommonControls.EnableTextBox(TXT_SlurryBulkModulusAdv, False, True, False)
                        CHK_ViscosityOverrideAdv.Enabled = False
                    End If
                End If

            Case 2 To 3, 6, 7
                CommonControls.EnableTextBox(TXT_Temperature, True, False, False)
                LBL_Temperature.Enabled = True
                CMB_TemperatureUnits.Enabled = True
                TXT_Temperature.BackColor = BackColor

                ' IsLDBFluid can be true only for type 2, so types 3, 6 and 7 always get an
                ' enabled pressure field here.
                If Not IsLDBFluid() Then
                    CommonControls.EnableTextBox(TXT_Pressure, True, False, False)
                    LBL_Pressure.Enabled = True
                    CMB_PressureUnits.Enabled = True
                    TXT_Pressure.BackColor = BackColor
                Else
                    TXT_Pressure.Text = "" 'Not used.
                    CommonControls.EnableTextBox(TXT_Pressure, False, False, False)
                    LBL_Pressure.Enabled = False
                    CMB_PressureUnits.Enabled = False
                End If

            ' Type 4 always enables both temperature and pressure, with no further condition.
            Case 4
                CommonControls.EnableTextBox(TXT_Temperature, True, False, False)
                LBL_Temperature.Enabled = True
                CMB_TemperatureUnits.Enabled = True
                TXT_Temperature.BackColor = BackColor

                CommonControls.EnableTextBox(TXT_Pressure, True, False, False)
                LBL_Pressure.Enabled = True
                CMB_PressureUnits.Enabled = True
                TXT_Pressure.BackColor = BackColor
        End Select

    End Sub

    ''' <summary>
    ''' Type 1 takes its range from CurrentFluidObj, while types 2, 3, 4, 6 and 7 use the form-level
    ''' TempMinTemperature and TempMaxTemperature, which are held in the preferred units.
    ''' </summary>
    Private Sub UpdateTemperatureRange()
        'Purpose: This function updates the temperature range label with a consistent
        '         range for all property curve fit defined for the current fluid type
        '         in the the current units.

        Dim MinTemp As Single
        Dim MaxTemp As Single
        Dim Units As String

        Select Case GetFluidTypeFromForm()
            Case 1
                With CurrentFluidObj
                    ' Independent variable types 1 and 2 get a fixed 0 to 100 percent label. Type
                    ' 0 converts the fluid's stored bounds from its own units, and any other value
                    ' leaves the label untouched.
                    Select Case .IndependentVariableType
                        Case 1, 2
                            'Shown in percent.
                            LBL_TempRange.Text = "Range: 0 to 100 percent"
                            LBL_TempRange.Visible = True
                        Case 0
                            'If text of combobox is empty use the preferred units.
                            If CMB_TemperatureUnits.Text <> "" And CMB_TemperatureUnits.Text <> "Percent" Then
                                MinTemp = ConvertTemperature(.MinTemp, .TemperatureUnits, CMB_TemperatureUnits.Text)
                                MaxTemp = ConvertTemperature(.MaxTemp, .TemperatureUnits, CMB_TemperatureUnits.Text)
                                Units = CMB_TemperatureUnits.Text
                            Else
                                MinTemp = ConvertTemperature(.MinTemp, .TemperatureUnits, ComponentData.ParameterData.PreferredUnits(7))
                                MaxTemp = ConvertTemperature(.MaxTemp, .TemperatureUnits, ComponentData.ParameterData.PreferredUnits(7))
                                Units = ComponentData.ParameterData.PreferredUnits(7)
                            End If
                            ' A bound within 0.05 of zero is written as a literal "0.0" rather
                            ' than formatted. For example, min 0.03 and max 98.456 give "Range:
                            ' 0.0 to 98.46" followed by the unit. If both bounds are near zero,
                            ' this first branch wins.
                            If Math.Abs(MinTemp) <= 0.05 Then
                                LBL_TempRange.Text = "Range: 0.0 to " & Format(MaxTemp, "#####.##").Trim & " " & Units
                            ElseIf Math.Abs(MaxTemp) <= 0.05 Then
                                LBL_TempRange.Text = "Range: " & Format(MinTemp, "#####.##").Trim & " to 0.0 " & Units
                            Else
                                LBL_TempRange.Text = "Range: " & Format(MinTemp, "#####.##").Trim & " to " & Format(MaxTemp, "#####.##").Trim & " " & Units
                            End If
                            LBL_TempRange.Visible = True
                    End Select
                End With
            Case 2, 3, 4, 6, 7
                ' The label is refreshed only when ConvertTemperature, given an empty target unit,
                ' returns a positive value for the maximum. Otherwise the label keeps its previous
                ' text and visibility.
                If (ConvertTemperature(TempMaxTemperature, ComponentData.ParameterData.PreferredUnits(7), "") > 0) Then
                    'If text of combobox is empty use the preferred units.
                    If CMB_TemperatureUnits.Text <> "" Then
                        MinTemp = ConvertTemperature(TempMinTemperature, ComponentData.ParameterData.PreferredUnits(7), CMB_TemperatureUnits.Text)
                        MaxTemp = ConvertTemperature(TempMaxTemperature, ComponentData.ParameterData.PreferredUnits(7), CMB_TemperatureUnits.Text)
                        Units = CMB_TemperatureUnits.Text
                    Else
                        MinTemp = TempMinTemperature
                        MaxTemp = TempMaxTemperature
                        Units = ComponentData.ParameterData.PreferredUnits(7)
                    End If

                    If Math.Abs(MinTemp) <= 0.05 Then
                        LBL_TempRange.Text = "Range: 0.0 to " & Format(MaxTemp, "#####.##").Trim & " " & Units
                    ElseIf Math.Abs(MaxTemp) <= 0.05 Then
                        LBL_TempRange.Text = "Range: " & Format(MinTemp, "#####.##").Trim & " to 0.0 " & Units
                    Else
                        LBL_TempRange.Text = "Range: " & Format(MinTemp, "#####.##").Trim & " to " & Format(MaxTemp, "#####.##").Trim & " " & Units
                    End If
                    LBL_TempRange.Visible = True
                End If
            Case 0
                ' Type 0 hides the range label entirely.
                LBL_TempRange.Visible = False
        End Select
    End Sub

    ''' <summary>
    ''' This mirrors the type 1 branch of UpdateTemperatureRange but writes to the simple label and
    ''' reads the simple units combo. It performs no fluid-type check, and CurrentFluidObj must be
    ''' set because it is read without a Nothing test.
    ''' </summary>
    Private Sub UpdateSimpleTemperatureRange()
        'Purpose: This function updates the temperature range label with a consistent
        '         range for all property curve fit defined for the current fluid type
        '         in the the current units.

        Dim MinTemp As Single
        Dim MaxTemp As Single
        Dim Units As String

        With CurrentFluidObj
            Select Case .IndependentVariableType
                Case 1, 2
                    'Shown in percent.
                    LBL_SimpleTempRange.Text = "Range: 0 to 100 percent"
                    LBL_SimpleTempRange.Visible = True
                Case 0
                    'If text of combobox is empty use the preferred units.
                    If CMB_SimpleTemperatureUnits.Text <> "" And CMB_SimpleTemperatureUnits.Text <> "Percent" Then
                        MinTemp = ConvertTemperature(.MinTemp, .TemperatureUnits, CMB_SimpleTemperatureUnits.Text)
                        MaxTemp = ConvertTemperature(.MaxTemp, .TemperatureUnits, CMB_SimpleTemperatureUnits.Text)
                        Units = CMB_SimpleTemperatureUnits.Text
                    Else
                        MinTemp = ConvertTemperature(.MinTemp, .TemperatureUnits, ComponentData.ParameterData.PreferredUnits(7))
                        MaxTemp = ConvertTemperature(.MaxTemp, .TemperatureUnits, ComponentData.ParameterData.PreferredUnits(7))
                        Units = ComponentData.ParameterData.PreferredUnits(7)
                    End If
                    If Math.Abs(MinTemp) <= 0.05 Then
                        LBL_SimpleTempRange.Text = "Range: 0.0 to " & Format(MaxTemp, "#####.##").Trim & " " & Units
                    ElseIf Math.Abs(MaxTemp) <= 0.05 Then
                        LBL_SimpleTempRange.Text = "Range: " & Format(MinTemp, "#####.##").Trim & " to 0.0 " & Units
                    Else
                        LBL_SimpleTempRange.Text = "Range: " & Format(MinTemp, "#####.##").Trim & " to " & Format(MaxTemp, "#####.##").Trim & " " & Units
                    End If
                    LBL_SimpleTempRange.Visible = True
            End Select
        End With
    End Sub

    Private Sub SetupIndependentType()
        'Re/establish the independent variable type and the temperature units
        'based on the property data.
        Dim StrTemp As String

        ' And and Or do not short-circuit, so CurrentFluidObj is read even when the form's type is
        ' not 1 and must not be Nothing at this point.
        If GetFluidTypeFromForm() = 1 And (CurrentFluidObj.IndependentVariableType = 1 Or _
           CurrentFluidObj.IndependentVariableType = 2) Then
            LBL_Temperature.Text = "Solids Concen&tration:"
            LBL_Temperature.Top = 40
            'Create a single entry list for CMB_TemperatureUnits
            ' displaying only "Percent."

            Dim StrDisplayUnit As String = GetCustomDisplayUnit(22, "Percent")
            ' The combo is rebuilt with a single entry, using the custom display text with
            ' "Percent" as its value, and that entry is selected.
            With CMB_TemperatureUnits
                .BindStart()
                .AFTListAdd(StrDisplayUnit, "Percent", -1)
                .BindEnd()
                .SelectedIndex = 0
            End With
        Else
            LBL_Temperature.Text = "&Temperature:"
            If OPT_Database_BayerLiquor.Checked Then
                ' The label's vertical position depends on the Bayer liquor option. The percent
                ' branch above uses 40 instead.
                LBL_Temperature.Top = 21
            Else
                LBL_Temperature.Top = 45
            End If

            ' Save current temperature units
            StrTemp = CMB_TemperatureUnits.Text
            ' Reload temperature units combo
            Load_Temperature_Units(CMB_TemperatureUnits)
            ' Restore temperature units combo
            If Not String.IsNullOrEmpty(StrTemp) Then
                ' The previously shown unit is looked up by text in the reloaded list, so a unit
                ' still offered is reselected after the reload.
                CMB_TemperatureUnits.SelectedIndex = _
                    CommonControls.Find_ComboBox_ListIndex(CMB_TemperatureUnits, StrTemp, False, False)
            End If
        End If
        'Save updated temp units in Tag.
        CMB_TemperatureUnits.Tag = ToSTR(CurrentFluidObj.IndependentVariableType)
    End Sub

    ''' <summary>
    ''' Unless the Unspecified option is checked, any text selected with the mouse is collapsed once
    ''' the button is released. The text itself is not changed.
    ''' </summary>
    Private Sub TXT_VaporPressure_MouseUp(ByVal eventSender As System.Object, _
                                          ByVal eventArgs As System.Windows.Forms.MouseEventArgs) _
                                          Handles TXT_VaporPressure.MouseUp
        If Not OPT_Database_Unspecified.Checked Then
            TXT_VaporPressure.SelectionLength = 0
        End If

    End Sub

    ''' <summary>
    ''' This applies the same mouse-selection rule as the vapor pressure box to the viscosity
    ''' textbox.
    ''' </summary>
    Private Sub TXT_Viscosity_MouseUp(ByVal eventSender As System.Object, _
                                        ByVal eventArgs As System.Windows.Forms.MouseEventArgs) _
                                        Handles TXT_Viscosity.MouseUp
        If Not OPT_Database_Unspecified.Checked Then
            TXT_Viscosity.SelectionLength = 0
        End If

    End Sub

    ''' <summary>
    ''' Three guards must all pass: the form's type is 2, the tree holds exactly one top-level node,
    ''' and SysPropGetIR of the selected node's Tag lies in 600 to 755 inclusive. A value of 600 or
    ''' 755 passes, while 599 or 756 fails.
    ''' </summary>
    Private Function IsLDBFluid() As Boolean
        'Purpose: Test whether the project fluid selected is a single bayer LDB sample fluid.
        'Notes: Determine whether a bayer liquor fluid is selected.  An LDB fluid
        '       is defined as one that is specific to a real liquor sample.  Most
        '       Chempak fluids are general fluids.  In addition if a mixture is
        '       selected, then no LDB sample fluid is selected.

        'True if LDB fluid is selected.

        If GetFluidTypeFromForm() <> 2 Then
            Return False
        End If

        If TVW_ProjectFluids.Nodes.Count <> 1 Then
            Return False
        End If

        'Test the type without an existing FluidObj.
        If Fluid_Mod.SysPropGetIR(CStr(TVW_ProjectFluids.SelectedNode.Tag)) < 600 _
            Or Fluid_Mod.SysPropGetIR(CStr(TVW_ProjectFluids.SelectedNode.Tag)) > 755 Then
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' The result is True only when CurrentFluidObj exists, the form's type is 1 and the
    ''' independent variable type is 2. The other independent variable types checked elsewhere (0
    ''' and 1) return False.
    ''' </summary>
    Private Function FluidIsBingham() As Boolean
        Dim IsBingham As Boolean = False
        If CurrentFluidObj IsNot Nothing Then
            If GetFluidTypeFromForm() = 1 And _
               CurrentFluidObj.IndependentVariableType = 2 _
               Then
                'Enable Bingham Slurry GUI
                IsBingham = True
            End If
        End If
        Return IsBingham
    End Function

    ''' <summary>
    ''' The note is built by assigning to the function name and appending sentences. Constant
    ''' properties return an empty string, and an index matching no case leaves the result
    ''' unassigned, so Nothing is returned.
    ''' </summary>
    Private Function GetVariablePropertyNote(ByRef Index As Integer) As String
        'Purpose: This function provides a warning/note to the user to tell the user what
        '         the properties shown here mean if Variable Properties is selected in the
        '         Edit.Preferences form.


        Select Case Index
            Case VariablePropertyCalculationConstants.CONSTANT_PROPERTIES
                Return ""
            Case VariablePropertyCalculationConstants.VARIABLE_PROPERTIES
                GetVariablePropertyNote = "Note: For Variable Property modeling, the above properties are the defaults."
                GetVariablePropertyNote = GetVariablePropertyNote & " The actual properties used in each pipe depend on user input in each Pipe Properties window."
            Case VariablePropertyCalculationConstants.HEAT_TRANSFER_PROPERTIES
                ' At complexity level 100 or above the general heat-transfer wording is used.
                ' Below it, the single-fluid wording is used, and both end with the same second
                ' sentence.
                If GlobalDeclarations.ComplexityLevel >= 100 Then
                    GetVariablePropertyNote = "Note: For Heat Transfer modeling, the above properties are the defaults."
                    GetVariablePropertyNote = GetVariablePropertyNote & " The actual properties used in each pipe depend on user input and the final hydraulic and thermal solution."
                Else
                    GetVariablePropertyNote = "Note: For Single Fluid Heat Transfer modeling, the above properties are the defaults."
                    GetVariablePropertyNote = GetVariablePropertyNote & " The actual properties used in each pipe depend on user input and the final hydraulic and thermal solution."
                End If

            Case VariablePropertyCalculationConstants.MULTIFLUID_HEAT_TRANSFER_PROPERTIES
                GetVariablePropertyNote = "Note: For Heat Transfer modeling with multiple fluids, the above fluid and its properties are merely defaults."
                GetVariablePropertyNote = GetVariablePropertyNote & " The specific fluid used in each pipe is specified in the Group Manager"
                GetVariablePropertyNote = GetVariablePropertyNote & " and the property values used in each pipe further depend on user input and the final hydraulic and thermal solution."
        End Select
    End Function

    Friend Sub ShowGroupFluid(ByRef FormPipeObj As Pipe_Cls)
    End Sub

    ''' <summary>
    ''' The combo's Tag holds the previously selected unit. The K value is multiplied by the factor
    ''' from that unit to the new one, so a value of 2 with a factor of 10 becomes 20.
    ''' </summary>
    Private Sub CMB_ViscModelUnits_K_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
                                                          Handles CMB_ViscModelUnits_K.SelectedIndexChanged
        Dim OldValue As Single
        Dim NewValue As Single
        Dim OldUnits As String

        If FluidIsBingham() Then
            OldValue = CommonNumbers.CSingle(TXT_ViscModelValue_K.Text, False, False)
            OldUnits = CStr(CMB_ViscModelUnits_K.Tag)
            ' The Bingham path needs a recognised old unit and a non-empty new selection. It does
            ' not require a positive value.
            If CommonStrings.UnitsExist(OldUnits) And CMB_ViscModelUnits_K.Text.Length > 0 Then
                NewValue = OldValue * Units_Mod.GetConversionFactor(19, OldUnits, CMB_ViscModelUnits_K.Text)
                TXT_ViscModelValue_K.Text = CommonStrings.ToSTR(NewValue)
            End If
        ElseIf OPT_NSLConstantCalculation_Rheological.Checked Then
            ' SelectedItem is typed Object, so .Value is resolved late, which Option Strict Off
            ' permits. Both the power-law and Bingham models rescale K here.
            Select Case CMB_ViscModel.SelectedItem.Value
                Case GlobalDeclarations.viscModelConsts.viscPowerLaw, GlobalDeclarations.viscModelConsts.viscBingham
                    OldValue = CommonNumbers.CSingle(TXT_ViscModelValue_K.Text, False, False)
                    OldUnits = CStr(CMB_ViscModelUnits_K.Tag)
                    ' In the rheological path, conversion needs a recognised old unit, a positive
                    ' value and a recognised new unit. A zero or blank value is left as is.
                    If CommonStrings.UnitsExist(OldUnits) And OldValue > 0 And CommonStrings.UnitsExist(CMB_ViscModelUnits_K.Text) Then
                        NewValue = OldValue * Units_Mod.GetConversionFactor(19, OldUnits, CMB_ViscModelUnits_K.Text)
                        TXT_ViscModelValue_K.Text = CommonStrings.ToSTR(NewValue)
                    End If
            End Select
        End If
        ' The Tag is updated even when no conversion happened, so the next change converts from
        ' this unit. On the first selection, when the Tag holds no unit yet, this only records it.
        CMB_ViscModelUnits_K.Tag = CMB_ViscModelUnits_K.Text
    End Sub

    ''' <summary>
    ''' This works like the K handler, but n is converted through ConvertPressure rather than a
    ''' conversion factor, and the Tag again holds the previous unit.
    ''' </summary>
    Private Sub CMB_ViscModelUnits_n_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
                                                          Handles CMB_ViscModelUnits_n.SelectedIndexChanged
        Dim OldValue As Single
        Dim NewValue As Single
        Dim OldUnits As String

        If FluidIsBingham() Then
            OldValue = CommonNumbers.CSingle(TXT_ViscModelValue_n.Text, False, False)
            OldUnits = CStr(CMB_ViscModelUnits_n.Tag)
            If CommonStrings.UnitsExist(OldUnits) And CMB_ViscModelUnits_n.Text.Length > 0 Then
                NewValue = Units_Mod.ConvertPressure(OldValue, OldUnits, CMB_ViscModelUnits_n.Text, -1)
                TXT_ViscModelValue_n.Text = CommonStrings.ToSTR(NewValue)
            End If
        ElseIf OPT_NSLConstantCalculation_Rheological.Checked Then
            Select Case CMB_ViscModel.SelectedItem.Value
                Case GlobalDeclarations.viscModelConsts.viscPowerLaw, GlobalDeclarations.viscModelConsts.viscBingham
                    OldValue = CommonNumbers.CSingle(TXT_ViscModelValue_n.Text, False, False)
                    OldUnits = CStr(CMB_ViscModelUnits_n.Tag)
                    If CommonStrings.UnitsExist(OldUnits) And OldValue > 0 And CommonStrings.UnitsExist(CMB_ViscModelUnits_n.Text) Then
                        ' Under the rheological option only the Bingham model converts n. A
                        ' power-law n passes the checks above but keeps its value, and only the
                        ' Tag moves to the new unit.
                        If CMB_ViscModel.SelectedItem.Value = GlobalDeclarations.viscModelConsts.viscBingham Then
                            NewValue = Units_Mod.ConvertPressure(OldValue, OldUnits, CMB_ViscModelUnits_n.Text, -1)
                            TXT_ViscModelValue_n.Text = CommonStrings.ToSTR(NewValue)
                        End If
                    End If
            End Select
        End If
        ' Recording the unit unconditionally keeps the Tag in step with the combo whichever branch
        ' ran.
        CMB_ViscModelUnits_n.Tag = CMB_ViscModelUnits_n.Text
    End Sub

End Class 'AS_Fluid_LiquidUC

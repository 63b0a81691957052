Option Compare Text

Partial Class AS_ViscosityModelUC
    Inherits System.Windows.Forms.UserControl

    Private Sub ShowSteamCalcTempLimits()

        'PURPOSE: Compute and display minimum and maximum steam tables temperature
        'limits for user's chosen subcritical pressure

        'Specify that the cursor should be the wait (hourglass) shape
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

        Dim Pressure As Single
        Dim PressureSI As Double
        Dim PhaseIndex As Integer

        'Get subcritical pressure, convert it to SI and calculate Min/Max temps
        PhaseIndex = GetOption(Me.FRM_ChempakPhase, -1)
        Pressure = CommonNumbers.CSingle(TXT_Pressure.Text, False, False)
        PressureSI = Units_Mod.ConvertPressure(Pressure, CMB_PressureUnits.Text, "", -1)
        Call ASME97Steam_Mod.CalcSteamCalcTempLimits(PhaseIndex, PressureSI, TempMaxTemperature, TempMinTemperature)

        'Convert limits from SI to user's chosen temp units and display them
        TempMaxTemperature = Units_Mod.ConvertTemperature(TempMaxTemperature, "", ComponentData.ParameterData.PreferredUnits(UnitsDisplayedEnum_Constructor.UnitsDisplayedEnum.TemperaturePreferredUnits))
        ' After this line both form-level limits are in the preferred display units, which
        ' UpdateTemperatureRange relies on when it builds the label text.
        TempMinTemperature = Units_Mod.ConvertTemperature(TempMinTemperature, "", ComponentData.ParameterData.PreferredUnits(UnitsDisplayedEnum_Constructor.UnitsDisplayedEnum.TemperaturePreferredUnits))
        Call UpdateTemperatureRange()

        'Set the cursor back to default shape
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default

    End Sub

    Private Function DataOnCloseOK() As Boolean

        'PURPOSE: OK to continue closing current form with OK button or X corner?

        On Error Resume Next

        ' The result starts as True and only the checks below turn it False. Under On Error Resume
        ' Next, a runtime error inside a check is passed over rather than failing the close.
        DataOnCloseOK = True

        Dim ErrorFlag As Boolean

        CloseFormFlag = True  'display message after fail to force user to notice

        ErrorFlag = False

        'Get bulk modulus from form and check validity
        Call CheckParameterMagnitude(TXT_BulkModulus, "Bulk Modulus of Elasticity", 0, STRICTLY_POSITIVE, 0, 2, ErrorFlag)

        ' ASME and NIST fluids need no solids check. CHEMPAK computed fluids need it only in
        ' settling-slurry mode, while CHEMPAK and LDB database fluids always need it.
        Select Case GetFluidTypeFromForm()

            Case ASME_DATABASE, NIST_REFPROP
                'No checking required

            Case CHEMPAK_COMPUTED
                If IsSettlingSlurryMode() Then
                    If Not IsSolidsInfoOK() Then ErrorFlag = True
                End If

            Case CHEMPAK_DATABASE, LDB_DATABASE
                If Not IsSolidsInfoOK() Then ErrorFlag = True
                
        End Select


        ' A check that resets CloseFormFlag to False also fails the close, even when ErrorFlag
        ' itself stayed False.
        If CloseFormFlag = False Then ErrorFlag = True

        'If everything passed the checks, then OK to close form
        If ErrorFlag = True Then DataOnCloseOK = False

    End Function

    Private Sub SaveStandardFluid()

        'PURPOSE: Save standard fluid to project fluids collection
        '         except its mixture info

        On Error Resume Next

        With CurrentFluidObj

            ' The name is taken from the first project fluid node. With an empty tree this access
            ' raises an error that On Error Resume Next passes over, so the old name stays while
            ' the mixtures are still cleared.
            .FluidName = TVW_ProjectFluids.Nodes.Item(0).Text
            .FluidNameAlias = GetAliasName(.FluidName)

            ' Set mixture composition to empty (pass empty collection object)
            .ClearAllMixtures()

        End With

    End Sub

    Private Sub CalcChempakTempLimits()

        'PURPOSE: Calculate minimum temperature possible for fluid at current pressure
        'NOTE: Both fertilizer slurries and Bayer Bauxite slurries are treated as
        'single phase CHEMPAK library liquids (and since slurry solids are not included,
        'they have no solids, only a source density, deep sea and seawater libraries
        'also have no solids but depend on salinity)

        'Specify cursor as the wait (hourglass) shape in case computations are lengthy
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

        Dim Pressure As Single
        Dim PressureSI As Double '[Pa]
        Dim ChempakError As Integer
        Dim PhaseIndex As Integer
        Dim IntAccuracy As Integer

        'Convert form pressure to SI
        PhaseIndex = 0 'liquid/solid lowest temperature calculations
        Pressure = CommonNumbers.CSingle(TXT_Pressure.Text, False, False)
        PressureSI = Units_Mod.ConvertPressure(Pressure, CMB_PressureUnits.Text, "", -1)

        Call SaveChempakFluid() 'save composition to current cached fluid object

        'Calculate the minimum temperature (precision to select liquid component)
        If ComponentData.SystemData.NumberOfProjectFluids = 0 Then

            ' Reaching here means there are still no project fluids after SaveChempakFluid ran;
            ' the previous limits and label are left unchanged.
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
            Exit Sub

        Else

            'You have already performed the proper full CHEMPAK initialization for
            'property calculations, so let the speedy initialization in
            'Do_ChempakCalc_Init_ForLimits used in UpdateTemperatureLimits suffice
            If ChempakInitializedFlag = False Then Call UpdateChempak()

            IntAccuracy = ComponentData.SystemData.InterpolationAccuracy
            ' The user's property-accuracy choice applies only to the limit calls below. The
            ' project setting is saved first and put back right after those calls, before any
            ' error exit, so an early return does not leave the form's choice in place.
            ComponentData.SystemData.InterpolationAccuracy = GetOption(Me.FRM_PropertyAccuracy, -1)

            If Me.IsLDBFluid() Then     'short-cut! don't let CHEMPAK select slurry constituents due to zero solute concentration!
                TempMaxTemperature = Chempak.AFTGetChempakPropertyPT(1, PressureSI, 0, 1, ChempakError, 0, True, 1)
            Else
                If PhaseIndex = 0 Then
                    TempMaxTemperature = AFTGetChempakPropertyPT(1, PressureSI, 0.0#, ChempakPhaseIndicies.liquidPhase, ChempakError, PhaseIndex, True, 1)
                ElseIf PhaseIndex = 1 Then
                    TempMaxTemperature = AFTGetChempakPropertyPT(1, PressureSI, 0.0#, ChempakPhaseIndicies.gasPhase, ChempakError, PhaseIndex, True, 1)
                End If
            End If
            If PhaseIndex = 0 Then
                ' The maximum uses the liquid-phase query and the minimum the solid-phase query,
                ' with PhaseIndex 0 passed to both.
                TempMinTemperature = AFTGetChempakPropertyPT(1, PressureSI, 0.0#, ChempakPhaseIndicies.solidPhase, ChempakError, PhaseIndex, True, 1)
            ElseIf PhaseIndex = 1 Then
                TempMinTemperature = AFTGetChempakPropertyPT(1, PressureSI, 0.0#, ChempakPhaseIndicies.liquidPhase, ChempakError, PhaseIndex, True, 1)
            End If
            ComponentData.SystemData.InterpolationAccuracy = IntAccuracy

            If ChempakError > 0 Then

                'See what was causing the error and place focus in proper field
                Call Solver3.ChempakError(ChempakError, "", True, "")

                ' The cursor is restored on every exit path, including the early returns, so the
                ' wait cursor never outlasts the method.
                System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default   'Set cursor back to default shape

                ' Errors 1 and 2 move focus to the temperature box, 3 and 4 to the pressure box;
                ' any other code shows the message but moves no focus. Focus is set only on a box
                ' that is both enabled and visible.
                Select Case ChempakError

                    Case 1, 2

                        If TXT_Temperature.Enabled = True And _
                           TXT_Temperature.Visible = True Then
                            TXT_Temperature.Focus()
                        End If

                    Case 3, 4

                        If TXT_Pressure.Enabled = True And _
                                   TXT_Pressure.Visible = True Then
                            TXT_Pressure.Focus()
                        End If

                End Select

                Exit Sub

            End If

        End If

        ComponentData.SystemData.InterpolationAccuracy = IntAccuracy

        'Convert to the user's chosen temperature units for display
        TempMaxTemperature = Units_Mod.ConvertTemperature(TempMaxTemperature, "", ComponentData.ParameterData.PreferredUnits(UnitsDisplayedEnum_Constructor.UnitsDisplayedEnum.TemperaturePreferredUnits))
        TempMinTemperature = Units_Mod.ConvertTemperature(TempMinTemperature, "", ComponentData.ParameterData.PreferredUnits(UnitsDisplayedEnum_Constructor.UnitsDisplayedEnum.TemperaturePreferredUnits))
        Call UpdateTemperatureRange()

        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default   'Set cursor back to default shape

    End Sub

    Private Sub ShowRefPropTempLimits()

        'PURPOSE: Compute and display temperature limits for REFPROP

        Dim Temperature As Single
        Dim TemperatureSI As Double
        Dim Pressure As Single
        Dim PressureSI As Double
        Dim PressureRefPropSI As Double
        Dim PressureMinP As Double
        Dim PressureMaxP As Double
        Dim EquilibriumPhaseIndicator As Integer
        Dim PhaseIndicator As Integer
        Dim ErrorNo As Long
        Dim ErrorMessage() As Double

        'Specify that the cursor should be the wait (hourglass) shape in
        'case your code is slow
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

        'Convert current temperature to SI
        Temperature = CommonNumbers.CSingle(TXT_Temperature.Text, False, False)
        TemperatureSI = Units_Mod.ConvertTemperature(Temperature, _
                                    CMB_TemperatureUnits.Text, "")

        'Convert current pressure to SI
        Pressure = CommonNumbers.CSingle(TXT_Pressure.Text, False, False)
        PressureSI = Units_Mod.ConvertPressure(Pressure, _
                    CMB_PressureUnits.Text, "", -1)
        PressureRefPropSI = Units_Mod.ConvertPressure(Pressure, _
                    CMB_PressureUnits.Text, "psia", -1)

        'If user's mixture composition is not yet saved as a current fluid,
        'then do so now
        Call SaveRefPropFluid()

        'If there is no data, just return to button-press without doing anything
        If ComponentData.SystemData.NumberOfProjectFluids = 0 Then

            'Set cursor back to default shape
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default

            Exit Sub
        End If

        'Initialize mixture composition arrays to user's project fluid
        Call RefProp.ConfigureProjectFluidCompositionArrays(0)

        'Establish if P is the independent variable
        PhaseIndicator = ChempakPhaseIndicies.gasPhase

        'Find maximum RefProp P for current fluid
        PressureMaxP = RefProp.GetEOSMaxP(CurrentFluidObj.RefPropComposition)

        'Find minimum RefProp P for current fluid
        PressureMinP = RefProp.GetEOSMinP(CurrentFluidObj.RefPropComposition)

        ' Only PressureRefPropSI is compared with the REFPROP bounds. The label is cleared so that
        ' a range from an earlier pressure is not left on screen next to the warning.
        If PressureRefPropSI > PressureMaxP Then

            LBL_TempRange.Text = ""
            ' The bound is rounded to six decimal places for the message text.
            Call ShowMessage("Pressure is above the maximum of " & CStr(Math.Round(Units_Mod.ConvertPressure(CSng(PressureMaxP), "psia", ComponentData.ParameterData.PreferredUnits(UnitsDisplayedEnum_Constructor.UnitsDisplayedEnum.PressurePreferredUnits), -1), 6)) & " " & ComponentData.ParameterData.PreferredUnits(UnitsDisplayedEnum_Constructor.UnitsDisplayedEnum.PressurePreferredUnits), MessageBoxButtons.OK, MessageBoxIcon.Warning, Me, -1, MessageBoxDefaultButton.Button1, Nothing, 0)
            LBL_TempRange.Text = ""

        ElseIf PressureRefPropSI < PressureMinP Then

            LBL_TempRange.Text = ""
            Call ShowMessage("Pressure is below the minimum of " & CStr(Math.Round(Units_Mod.ConvertPressure(CSng(PressureMinP), "psia", ComponentData.ParameterData.PreferredUnits(UnitsDisplayedEnum_Constructor.UnitsDisplayedEnum.PressurePreferredUnits), -1), 6)) & " " & ComponentData.ParameterData.PreferredUnits(UnitsDisplayedEnum_Constructor.UnitsDisplayedEnum.PressurePreferredUnits), MessageBoxButtons.OK, MessageBoxIcon.Warning, Me, -1, MessageBoxDefaultButton.Button1, Nothing, 0)

        Else

            'Note, as the value of EquilibriumPhaseIndicator locates the proper REFPROP phase region bounds on the
            'independent variable (here Temperature) for rngingT, the original empty strings will no longer suffice.
            TempMinTemperature = CSng(RefProp.GetMinTemp_FromPandPhase(PressureRefPropSI, CurrentFluidObj.RefPropComposition, EquilibriumPhaseIndicator))
            ' The conversions that follow treat both REFPROP limits as degrees Rankine, not SI as
            ' in the steam and CHEMPAK paths.
            TempMaxTemperature = CSng(RefProp.GetMaxTemp_FromPandPhase(PressureRefPropSI, CurrentFluidObj.RefPropComposition, EquilibriumPhaseIndicator))

            'Convert to the appropriate temperature units for display
            TempMaxTemperature = Units_Mod.ConvertTemperature(TempMaxTemperature, "deg. R", ComponentData.ParameterData.PreferredUnits(UnitsDisplayedEnum_Constructor.UnitsDisplayedEnum.TemperaturePreferredUnits))
            TempMinTemperature = Units_Mod.ConvertTemperature(TempMinTemperature, "deg. R", ComponentData.ParameterData.PreferredUnits(UnitsDisplayedEnum_Constructor.UnitsDisplayedEnum.TemperaturePreferredUnits))
            Call UpdateTemperatureRange()

        End If

        'Set cursor back to default shape
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default

    End Sub

    Private Sub ClearProperties()

        'Clear all the property values from the form
        TXT_Density.Text = ""
        TXT_Viscosity.Text = ""
        TXT_BulkModulus.Text = ""
        TXT_VaporPressure.Text = ""
        TXT_SpecificHeat.Text = ""
        TXT_ThermalConductivity.Text = ""

        TXT_SlurryDensityAdv.Text = ""
        ' The viscosity fields are cleared only when their override box is unchecked, so a value
        ' the user typed survives.
        If CHK_ViscosityOverrideAdv.CheckState = System.Windows.Forms.CheckState.Unchecked Then
            TXT_SlurryViscosityAdv.Text = ""
        End If
        TXT_SlurryVaporPressureAdv.Text = ""
        TXT_SlurryBulkModulusAdv.Text = ""

        TXT_PureFluidDensity.Text = ""
        TXT_PureFluidViscosity.Text = ""
        TXT_PureFluidVP.Text = ""
        TXT_PureFluidBulkModulus.Text = ""

        TXT_SlurryDensity.Text = ""
        If CHK_SlurryViscosityOverride.CheckState = System.Windows.Forms.CheckState.Unchecked Then
            TXT_SlurryViscosity.Text = ""
        End If
        TXT_SlurryVP.Text = ""
        TXT_SlurryBulkModulus.Text = ""

    End Sub

    ''' <summary>
    ''' Index selects one of the fluid-source layouts 0 to 7; each block below sets one group of
    ''' controls for it.
    ''' </summary>
    Private Sub LayoutControls(ByRef Index As Integer)

        Dim i As Integer

        i = Index

        'Set the Alias label caption and location on form and if visible
        If i = 0 Then
            ' The '&' marks the keyboard access key in the label text.
            LBL_Alias.Text = "Na&me:"
            LBL_Alias.Top = 62
            TXT_Alias.Top = 59
            TXT_Alias.Left = 52
            BTN_ResetAlias.Visible = False
            LBL_Alias.Enabled = True
            TXT_Alias.Enabled = True
        ElseIf i = 1 Or i = 2 Or i = 3 Or i = 4 Or i = 6 Or i = 7 Then
            LBL_Alias.Text = "Al&ias:"
            LBL_Alias.Top = 327
            TXT_Alias.Top = 324
            TXT_Alias.Left = 47
            BTN_ResetAlias.Visible = True
        ElseIf i = 5 Then
            ' Index 5 hides the alias row entirely, including the optional label.
            BTN_ResetAlias.Visible = False
            LBL_Alias.Visible = False
            TXT_Alias.Visible = False
            LBL_Optional.Visible = False
        End If

        'Set up visible appearance of Available fluids, Add btn and Project fluids controls
        Select Case Index

            ' Indexes 0 and 4 hide the available-fluids list and the Add button; index 4 still
            ' shows the project fluids tree.
            Case 0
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
                LBL_AvailableFluids.Visible = False
                LVW_AvailableFluids.Visible = False
                TVW_ProjectFluids.Visible = True
                LBL_ProjectFluids.Visible = True
                BTN_Add.Visible = False

        End Select

        'Set up visible appearance of "Remove" and "Add to Database" button
        Select Case Index

            Case 0, 4
                BTN_Remove.Visible = False
                BTN_AddToDatabase.Visible = False

            Case 1, 5
                BTN_Remove.Visible = True
                'If ComponentData not in in BEGINNER mode, then show "Add to Database" btn
                If ComplexityLevel < 100 Then
                    ' The Add to Database button is shown only when ComplexityLevel is below 100.
                    BTN_AddToDatabase.Visible = True
                End If


            Case 2, 3, 6, 7
                BTN_Remove.Visible = True
                BTN_AddToDatabase.Visible = False

        End Select

        'Set the visibility of the chempak phase and composition
        'selection options to visible or invisible; this groupbox
        'is used for composition control data; WARNING:  This groupbox
        'cannot be hidden simply by changing its visible property.
        'Be sure to change the illusion that it is invisible by
        'changing the visible properties of all of its buttons and other
        'controls that lie on top of it

        Select Case Index

            ' The mixture panel is hidden for every index from 0 to 7.
            Case 0, 1, 2, 3, 4, 5, 6, 7
                'hide mixture control panel
                FRM_MixFractionBasis.Visible = False
                BTN_EditMixture.Visible = False
                BTN_CreateMixture.Visible = False
                FRM_MixFractionBasis.Visible = False

        End Select

        'set the visibility of the property accuracy option buttons to visible or invisible
        Select Case Index

            ' The property accuracy options appear only for index 3.
            Case 0, 1, 2, 4, 5, 6, 7
                FRM_PropertyAccuracy.Visible = False

            Case 3
                FRM_PropertyAccuracy.Visible = True

        End Select

    End Sub

    ''' <summary>
    ''' Enables and colors the unit, property and condition fields according to the fluid type
    ''' chosen on the form.
    ''' </summary>
    Private Sub ArrangeControlStates()

        Dim ColorLightGray As Drawing.Color
        Dim ColorDefaultBack As Drawing.Color
        Dim ValueOfFluidType As Integer

        ' Order matters here. All FRM_Constant controls are reset first, then the property fields
        ' are disabled, and the cases below re-enable only what each fluid type needs.
        Call EnableControlsInContainer(Nothing, Me.FRM_Constant, True, False, True)

        Call DisablePropertyDataFields()

        ' Both colors come from TXT_AmbientPressure's current back color, so every field
        ' re-enabled below matches that box.
        ColorLightGray = TXT_AmbientPressure.BackColor

        ColorDefaultBack = ColorLightGray

        ValueOfFluidType = Me.GetFluidTypeFromForm()

        Select Case ValueOfFluidType

            Case 1, 2, 3, 4, 5, 6, 7

                ' For type 5 with the slurry viscosity override checked, the viscosity units combo
                ' is disabled; in every other case it is enabled.
                If ValueOfFluidType = 5 Then
                    If CHK_SlurryViscosityOverride.CheckState = CheckState.Checked Then
                        'User is setting the value, so let him type in units
                        CMB_ViscosityUnits.Enabled = False
                    Else
                        'User is not setting the value, so give him all the options
                        CMB_ViscosityUnits.Enabled = True
                    End If
                Else
                    'These other types of fluid need viscosity units dropdown box pre-populated
                    CMB_ViscosityUnits.Enabled = True
                End If

                CMB_DensityUnits.Enabled = True
                CMB_VaporPressureUnits.Enabled = True
                CMB_BulkModulusUnits.Enabled = True

                BTN_Calculate.Enabled = True

            Case 0
                Call EnableTextBox(TXT_Density, True, False, False)
                Call EnableTextBox(TXT_Viscosity, True, False, False)
                Call EnableTextBox(TXT_VaporPressure, True, False, False)
                TXT_Density.BackColor = ColorDefaultBack
                TXT_Viscosity.BackColor = ColorDefaultBack
                TXT_VaporPressure.BackColor = ColorLightGray

                CMB_DensityUnits.Enabled = True
                CMB_ViscosityUnits.Enabled = True
                CMB_VaporPressureUnits.Enabled = True

                Call EnableTextBox(TXT_BulkModulus, True, False, False)
                TXT_BulkModulus.BackColor = ColorDefaultBack

                ' For type 0, Calculate stays disabled while density, viscosity, vapor pressure
                ' and bulk modulus are enabled for typing.
                BTN_Calculate.Enabled = False

        End Select

        'Set up controls that use absolute temperature based on fluid type
        Select Case ValueOfFluidType

                'Enable temperature controls based on fluid type
            Case 1, 5

                Call EnableTextBox(TXT_Temperature, True, False, False)
                LBL_Temperature.Enabled = True
                CMB_TemperatureUnits.Enabled = True
                TXT_Temperature.BackColor = ColorDefaultBack

                'Needed to ensure the leftover fields are disabled when toggling
                LBL_Pressure.Enabled = False
                ' Types 1 and 5 take no pressure, so the box is cleared as well as disabled when
                ' switching from a type that used it.
                TXT_Pressure.Enabled = False
                CMB_PressureUnits.Enabled = False
                TXT_Pressure.Text = ""
                TXT_Pressure.BackColor = Me.BackColor

                If IsSettlingSlurryMode() = True Then

                    If OPT_SolidSource_NoSolids.Checked Then
                        LBL_SlurryHeaderAdv.Enabled = False

                        Call EnableTextBox(TXT_SlurryDensityAdv, False, True, False)
                        Call EnableTextBox(TXT_SlurryViscosityAdv, False, True, False)
                        Call EnableTextBox(TXT_SlurryVaporPressureAdv, False, True, False)
                        Call EnableTextBox(TXT_SlurryBulkModulusAdv, False, True, False)

                        CHK_ViscosityOverrideAdv.Enabled = False
                    End If

                End If


            Case 2, 3, 6, 7

                Call EnableTextBox(TXT_Temperature, True, False, False)
                LBL_Temperature.Enabled = True
                CMB_TemperatureUnits.Enabled = True
                TXT_Temperature.BackColor = ColorDefaultBack

                ' An LDB fluid takes no pressure input, so the box is cleared and disabled.
                If Me.IsLDBFluid() = False Then
                    Call EnableTextBox(TXT_Pressure, True, False, False)
                    LBL_Pressure.Enabled = True
                    CMB_PressureUnits.Enabled = True
                    TXT_Pressure.BackColor = ColorDefaultBack
                Else
                    TXT_Pressure.Text = ""
                    Call EnableTextBox(TXT_Pressure, False, False, False)
                    LBL_Pressure.Enabled = False
                    CMB_PressureUnits.Enabled = False

                End If


            Case 4

                Call EnableTextBox(TXT_Temperature, True, False, False)
                LBL_Temperature.Enabled = True
                CMB_TemperatureUnits.Enabled = True
                TXT_Temperature.BackColor = ColorDefaultBack

                Call EnableTextBox(TXT_Pressure, True, False, False)
                LBL_Pressure.Enabled = True
                CMB_PressureUnits.Enabled = True
                TXT_Pressure.BackColor = ColorDefaultBack

        End Select

    End Sub

    Private Sub UpdateTemperatureRange()

        'Display the minimum and maximum temperature limits in preferred units
        'based on the fluid type, as appropriate


        Select Case Me.GetFluidTypeFromForm()

                'Data for Standard Fluid
            Case 1

                Dim MinTemp As Single
                Dim MaxTemp As Single

                ' Standard fluids read their limits from the fluid object in its own
                ' TemperatureUnits rather than from TempMinTemperature and TempMaxTemperature.
                ' Independent variable types 1 and 2 use solids concentration, so the range shown
                ' is a fixed percentage.
                With CurrentFluidObj

                    Select Case .IndependentVariableType

                        Case 0
                            'Only if independent variable is Temp and not Solids Concentration

                            'Convert limits to preferred units, and display
                            MinTemp = Units_Mod.ConvertTemperature(.MinTemp, .TemperatureUnits, ComponentData.ParameterData.PreferredUnits(UnitsDisplayedEnum_Constructor.UnitsDisplayedEnum.TemperaturePreferredUnits))
                            MaxTemp = Units_Mod.ConvertTemperature(.MaxTemp, .TemperatureUnits, ComponentData.ParameterData.PreferredUnits(UnitsDisplayedEnum_Constructor.UnitsDisplayedEnum.TemperaturePreferredUnits))

                            If Math.Abs(MinTemp) > 0.05 Then
                                LBL_TempRange.Text = "Range: " & Format(MinTemp, "#####.##").Trim & " to " & Format(MaxTemp, "#####.##").Trim & " " & ComponentData.ParameterData.PreferredUnits(UnitsDisplayedEnum_Constructor.UnitsDisplayedEnum.TemperaturePreferredUnits)
                            Else
                                LBL_TempRange.Text = "Range: 0.0 to " & Format(MaxTemp, "#####.##").Trim & " " & ComponentData.ParameterData.PreferredUnits(UnitsDisplayedEnum_Constructor.UnitsDisplayedEnum.TemperaturePreferredUnits)
                            End If
                            LBL_TempRange.Visible = True

                        Case 1, 2
                            LBL_TempRange.Text = "Range: 0 to 100 percent"
                            LBL_TempRange.Visible = True
                    End Select

                End With


            ' TempMaxTemperature is held in display units and is converted back to SI only for the
            ' test below. When the SI maximum is not positive, the label is left exactly as it
            ' was, neither updated nor hidden.
            Case 2, 3

                'Convert limits to preferred units, and display
                If Units_Mod.ConvertTemperature(TempMaxTemperature, ComponentData.ParameterData.PreferredUnits(UnitsDisplayedEnum_Constructor.UnitsDisplayedEnum.TemperaturePreferredUnits), "") > 0 Then

                    ' A minimum within 0.05 of zero is written as a literal "0.0" because the '#'
                    ' pattern has no required digits; 0.04 would otherwise show as ".04".
                    If Math.Abs(TempMinTemperature) > 0.05 Then
                        LBL_TempRange.Text = "Range: " & Format(TempMinTemperature, "#####.##").Trim & " to " & Format(TempMaxTemperature, "#####.##").Trim & " " & ComponentData.ParameterData.PreferredUnits(UnitsDisplayedEnum_Constructor.UnitsDisplayedEnum.TemperaturePreferredUnits)
                    Else
                        LBL_TempRange.Text = "Range: 0.0 to " & Format(TempMaxTemperature, "#####.##").Trim & " " & ComponentData.ParameterData.PreferredUnits(UnitsDisplayedEnum_Constructor.UnitsDisplayedEnum.TemperaturePreferredUnits)
                    End If

                    LBL_TempRange.Visible = True

                End If


            Case 4

                'Convert limits to preferred units, and display
                If Units_Mod.ConvertTemperature(TempMaxTemperature, ComponentData.ParameterData.PreferredUnits(UnitsDisplayedEnum_Constructor.UnitsDisplayedEnum.TemperaturePreferredUnits), "") > 0 Then

                    ' This case tests the signed value, so any negative minimum is also shown as
                    ' 0.0, unlike cases 2, 3, 6 and 7.
                    If TempMinTemperature > 0.05 Then
                        LBL_TempRange.Text = "Range: " & Format(TempMinTemperature, "#####.##").Trim & " to " & Format(TempMaxTemperature, "#####.##").Trim & " " & ComponentData.ParameterData.PreferredUnits(UnitsDisplayedEnum_Constructor.UnitsDisplayedEnum.TemperaturePreferredUnits)
                    Else
                        LBL_TempRange.Text = "Range: 0.0 to " & Format(TempMaxTemperature, "#####.##").Trim & " " & ComponentData.ParameterData.PreferredUnits(UnitsDisplayedEnum_Constructor.UnitsDisplayedEnum.TemperaturePreferredUnits)
                    End If

                    LBL_TempRange.Visible = True

                End If


            Case 6, 7
                'Convert limits to preferred units, and display
                If Units_Mod.ConvertTemperature(TempMaxTemperature, ComponentData.ParameterData.PreferredUnits(UnitsDisplayedEnum_Constructor.UnitsDisplayedEnum.TemperaturePreferredUnits), "") > 0 Then

                    If Math.Abs(TempMinTemperature) > 0.05 Then
                        LBL_TempRange.Text = "Range: " & Format(TempMinTemperature, "#####.##").Trim & " to " & Format(TempMaxTemperature, "#####.##").Trim & " " & ComponentData.ParameterData.PreferredUnits(UnitsDisplayedEnum_Constructor.UnitsDisplayedEnum.TemperaturePreferredUnits)
                    Else
                        LBL_TempRange.Text = "Range: 0.0 to " & Format(TempMaxTemperature, "#####.##").Trim & " " & ComponentData.ParameterData.PreferredUnits(UnitsDisplayedEnum_Constructor.UnitsDisplayedEnum.TemperaturePreferredUnits)
                    End If

                    LBL_TempRange.Visible = True

                End If


            Case 0

                LBL_TempRange.Visible = False

        End Select

    End Sub

    Private Sub SetupIndependentType()

        Dim aString As String
        Dim aConcString As String

        'Setup Temperature units combobox for temperature or solids concentration.
        If GetFluidTypeFromForm() = 1 And (CurrentFluidObj.IndependentVariableType = 1 Or CurrentFluidObj.IndependentVariableType = 2) Then

            'Either Density or solids concentration independent variable, so
            'set up CMB_Temperature then as a solids concentration units box
            LBL_Temperature.Text = "Solids Concen&tration:"
            LBL_Temperature.Top = 40
            aConcString = GetCustomDisplayUnit(22, "Percent")
            ' The temperature combo is reused as a one-item solids concentration list; the Tag set
            ' at the end of this method records which meaning is current.
            With Me.CMB_TemperatureUnits
                .BindStart()
                .AFTListAdd(aConcString, "Percent", -1)
                .BindEnd()
                .SelectedIndex = 0
            End With

        Else

            'Standard fluid with independent variable of temperature
            LBL_Temperature.Text = "&Temperature:"

            If OPT_Database_BayerLiquor.Checked Then
                LBL_Temperature.Top = 21
            Else
                LBL_Temperature.Top = 45
            End If

            ' The current unit text is captured before the list is reloaded, since reloading
            ' replaces the items, and is then looked up again by name.
            aString = CMB_TemperatureUnits.Text

            Call Load_Temperature_Units(CMB_TemperatureUnits)  'Put full list back on combo

            If Not String.IsNullOrEmpty(aString) Then
                'Reselect the custom unit the user chose
                CMB_TemperatureUnits.SelectedIndex = CommonControls.Find_ComboBox_ListIndex(CMB_TemperatureUnits, aString, False, False)
            End If

        End If

        'Update tag for flag of solid concentration or temperature
        CMB_TemperatureUnits.Tag = CommonStrings.ToSTR(CurrentFluidObj.IndependentVariableType)

    End Sub

    Private Sub TXT_VaporPressure_MouseUp(eventSender As Object, eventArgs As System.Windows.Forms.MouseEventArgs) Handles TXT_VaporPressure.MouseUp

        'if note pre-defined fluid, highlight value as is typical Windows behavior
        If OPT_Database_Unspecified.Checked = False Then
            ' When any database option other than Unspecified is chosen, the selection is
            ' collapsed to zero length after the click, so no text stays highlighted.
            TXT_VaporPressure.SelectionLength = 0
        End If

    End Sub

    Private Sub TXT_Viscosity_MouseUp(eventSender As Object, eventArgs As System.Windows.Forms.MouseEventArgs) Handles TXT_Viscosity.MouseUp

        'if not pre-defined fluid, highlight value as is typical windows behavior
        If OPT_Database_Unspecified.Checked = False Then
            TXT_Viscosity.SelectionLength = 0
        End If

    End Sub

    ''' <summary>
    ''' LDB mode needs fluid type 2, exactly one project fluid node, and a selected node whose index
    ''' lies between 600 and 755 inclusive; for example, 755 passes and 756 does not.
    ''' </summary>
    Private Function IsLDBFluid() As Boolean

        'Are we in LDB database mode?
        If GetFluidTypeFromForm() <> 2 Then
            IsLDBFluid = False
        ElseIf TVW_ProjectFluids.Nodes.Count <> 1 Then
            'LDB mode for slurry requires you must select one and only one slurry fluid
            IsLDBFluid = False
        ElseIf Fluid_Mod.SysPropGetIR(TVW_ProjectFluids.SelectedNode.Tag) < 600 Or _
               Fluid_Mod.SysPropGetIR(TVW_ProjectFluids.SelectedNode.Tag) > 755 Then
            'Invalid LDB slurry fluid index value
            IsLDBFluid = False
        Else
            IsLDBFluid = True
        End If

    End Function

    Private Function FluidIsBingham() As Boolean

        FluidIsBingham = False

        If CurrentFluidObj Is Nothing = False Then
            ' True only for fluid type 1 with independent variable type 2, which is also one of
            ' the two cases that show the 0 to 100 percent range.
            If GetFluidTypeFromForm() = 1 And CurrentFluidObj.IndependentVariableType = 2 Then ' user fluid
                FluidIsBingham = True
            End If
        End If

    End Function

    Private Function GetVariablePropertyNote(ByRef Index As Integer) As String

        ' Indexes outside 0 to 3 fall through and return Nothing. For index 2, the wording depends
        ' on whether ComplexityLevel is 100 or above.
        Select Case Index
            Case 0
                GetVariablePropertyNote = "" 'Not variable propety
            Case 1
                GetVariablePropertyNote = "Note: For Variable Property modeling, the above properties are the defaults."
                GetVariablePropertyNote = GetVariablePropertyNote & " The actual properties used in each pipe depend on user input in each Pipe Properties window."
            Case 2
                If GlobalDeclarations.ComplexityLevel >= 100 Then
                    GetVariablePropertyNote = "Note: For Heat Transfer modeling, the above properties are the defaults."
                    GetVariablePropertyNote = GetVariablePropertyNote & " The actual properties used in each pipe depend on user input and the final hydraulic and thermal solution."
                Else
                    GetVariablePropertyNote = "Note: For Single Fluid Heat Transfer modeling, the above properties are the defaults."
                    GetVariablePropertyNote = GetVariablePropertyNote & " The actual properties used in each pipe depend on user input and the final hydraulic and thermal solution."
                End If
            Case 3
                GetVariablePropertyNote = "Note: For Heat Transfer modeling with multiple fluids, the above fluid and its properties are merely defaults."
                GetVariablePropertyNote = GetVariablePropertyNote & " The specific fluid used in each pipe is specified in the Group Manager"
                GetVariablePropertyNote = GetVariablePropertyNote & " and the property values used in each pipe further depend on user input and the final hydraulic and thermal solution."
        End Select

    End Function

    Friend Sub ShowGroupFluid(ByRef FormPipeObj As Pipe_Cls)

    End Sub

    Private Sub CMB_ViscModelUnits_K_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles CMB_ViscModelUnits_K.SelectedIndexChanged

        'PURPOSE: Convert k value (Consistency Index) when the user changes current units
        'wr/changes to ConvCOMB_K.Text

        Dim K As Single
        Dim newK As Single
        Dim ConvK As String

        ' The Tag holds the units K is currently written in. It is overwritten with the new combo
        ' text only at the end of this handler, after any conversion, because the conversion reads
        ' the Tag as the old units. On the first selection the Tag holds no recognized units, so
        ' nothing is converted and the Tag is simply primed.
        If FluidIsBingham() Then

            'Get current k value [Pa-s^n for Power Law]
            K = CommonNumbers.CSingle(TXT_ViscModelValue_K.Text, False, False)

            'Get units it was in
            ConvK = CMB_ViscModelUnits_K.Tag

            'Convert it if the old units existed and contents of combo changed
            'due to viscosity model being changed to Power Law model
            If CommonStrings.UnitsExist(ConvK) And CMB_ViscModelUnits_K.Text.Length > 0 Then

                ' Scales K from the tagged old units to the newly chosen ones; for example, K = 2
                ' with a factor of 0.5 becomes 1. This branch converts any parsed value, including
                ' zero, and only needs the new combo text to be non-empty.
                newK = K * Units_Mod.GetConversionFactor(19, ConvK, CMB_ViscModelUnits_K.Text)

                TXT_ViscModelValue_K.Text = CommonStrings.ToSTR(newK)

            End If

        Else
            If OPT_NSLConstantCalculation_Rheological.Checked = True Then
                If CMB_ViscModel.SelectedItem.Value = viscModelConsts.viscPowerLaw Or CMB_ViscModel.SelectedItem.Value = viscModelConsts.viscBingham _
                    Or CMB_ViscModel.SelectedItem.Value = viscModelConsts.viscHerschelBulkley Then
                    'Get current k value [Pa-s^n for Power Law]
                    K = CommonNumbers.CSingle(TXT_ViscModelValue_K.Text, False, False)

                    'Get units it was in
                    ConvK = CMB_ViscModelUnits_K.Tag

                    'Convert it if the old units existed and contents of combo changed
                    'due to viscosity model being changed to Power Law model
                    If CommonStrings.UnitsExist(ConvK) And K > 0 And _
                      CommonStrings.UnitsExist(CMB_ViscModelUnits_K.Text) Then

                        ' Unlike the branch above, conversion happens here only when K is positive
                        ' and both the old and new units are recognized, so an empty or zero K
                        ' field is left as typed.
                        newK = K * Units_Mod.GetConversionFactor(19, ConvK, CMB_ViscModelUnits_K.Text)

                        TXT_ViscModelValue_K.Text = CommonStrings.ToSTR(newK)

                    End If
                End If
            End If
        End If

        'Save latest visocisy units [Pa-s / lb/ft-s]
        CMB_ViscModelUnits_K.Tag = CMB_ViscModelUnits_K.Text


    End Sub

End Class

' Handles the fluid-entry part of the control: finding the allowed temperature range at the
' entered pressure from three property sources (the steam routine, Chempak and the RefProp
' composition), validating entered data before the form closes, clearing property boxes, and
' laying out and enabling controls for the chosen fluid type. The three temperature-limit routines
' share one path: read TXT_Pressure, convert it, get the min and max, convert both into
' PreferredUnits(7), store them in the TempMaxTemperature and TempMinTemperature fields, then call
' UpdateTemperatureRange. LayoutControls and ArrangeControlStates both branch on a fluid-type
' index. DataOnCloseOK collects the outcome of many independent checks into one flag.
Imports CodeBase.ComponentData
Imports CodeBase.ComponentData.ParameterData
Imports CodeBase.ComponentData.CavitationData
Imports CodeBase.ComponentData.UnitData
Imports EGIS.ShapeFileLib
Imports CodeBase.ComponentData.UnitVaporData
Imports DevExpress.Utils
Imports DevExpress.Spreadsheet
Imports CodeBase.ComponentData.ProjectTreeData
Imports CodeBase.ComponentForms.frmFluidEditor
Imports CodeBase.DataAccess

Partial Class AS_HeatTransferUC
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Gets the steam temperature range at the entered pressure only; the phase option comes from
    ''' the FRM_ChempakPhase frame. It shows a wait cursor for the duration and resets it at the
    ''' end.
    ''' </summary>
    Private Sub ShowSteamCalcTempLimits()

        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

        Dim PressureInCompUnits As Single
        Dim PressureInSIUnits As Double
        Dim Options As Integer = GetOption(FRM_ChempakPhase)

        ' CSingle throws for non-numeric or empty text, and nothing in this routine catches it, so
        ' an empty pressure box leaves the wait cursor showing.
        PressureInCompUnits = CSingle(TXT_Pressure.Text)
        PressureInSIUnits = ConvertPressure(PressureInCompUnits, CMB_PressureUnits.Text, "")

        ' Get steam temperature range based on pressure only
        CalcSteamCalcTempLimits(Options, PressureInSIUnits, TempMaxTemperature, TempMinTemperature)

        TempMaxTemperature = ConvertTemperature(TempMaxTemperature, "", PreferredUnits(7))
        TempMinTemperature = ConvertTemperature(TempMinTemperature, "", PreferredUnits(7))

        UpdateTemperatureRange()

        Cursor.Current = Cursors.Default

    End Sub

    ''' <summary>
    ''' Returns True only if every applicable field check passes. Each check receives the shared
    ''' ErrorOccurred variable, and the result depends on its value once all checks have run.
    ''' </summary>
    Private Function DataOnCloseOK() As Boolean

        If EXE_Mode Then On Error Resume Next 'If error occurs Err and Erl are updated

        DataOnCloseOK = True
        Dim ErrorOccurred As Boolean = False

        CloseFormFlag = True

        'Check the Properties and Optional Data fields
        If OPT_ConstantAmbientPressure.Checked = True Or OPT_SubZeroDensity.Checked = True Then ChkSpecWinPress(TXT_AmbientPressure, CMB_AmbientPressureUnits, "Ambient Pressure", ErrorOccurred, True)
        If OPT_SubZeroDensity.Checked = True Then CheckParameterMagnitude(TXT_SubZeroDensity, "Sub-Zero Density", 0, MagnitudeValueTypeEnum.GreaterThanOrEqualTo, 0, MagnitudeValueTypeEnum.LessThanOrEqualTo, ErrorOccurred, False)
        If OPT_PAmbientTable.Checked Then
            With mvarLocalPAmbientTable
            End With
        End If

        CheckParameterMagnitude(TXT_Density, "Density", 0, MagnitudeValueTypeEnum.GreaterThanOrEqualTo, 0, MagnitudeValueTypeEnum.LessThanOrEqualTo, ErrorOccurred, False)
        ' The upper limit passed here is read from TXT_Turbulent, so the laminar Reynolds number
        ' is judged against the user's turbulent entry rather than a fixed constant.
        CheckParameterMagnitude(TXT_Laminar, "Laminar Reynolds Number", 0, MagnitudeValueTypeEnum.GreaterThanOrEqualTo, CSingle(TXT_Turbulent.Text), MagnitudeValueTypeEnum.GreaterThanOrEqualTo, ErrorOccurred, False)
        CheckParameterMagnitude(TXT_Turbulent, "Turbulent Reynolds Number", 0, MagnitudeValueTypeEnum.GreaterThanOrEqualTo, 1, MagnitudeValueTypeEnum.LessThanOrEqualTo, ErrorOccurred, False)
        CheckParameterMagnitude(TXT_Viscosity, "Viscosity", 0, MagnitudeValueTypeEnum.GreaterThanOrEqualTo, 0, MagnitudeValueTypeEnum.LessThanOrEqualTo, ErrorOccurred, False)
        ChkSpecWinPress(TXT_VaporPressure, CMB_VaporPressureUnits, "Vapor Pressure", ErrorOccurred, True)
        CheckParameterMagnitude(TXT_BulkModulus, "Bulk Modulus of Elasticity", 0, MagnitudeValueTypeEnum.GreaterThanOrEqualTo, 0, MagnitudeValueTypeEnum.LessThanOrEqualTo, ErrorOccurred, False)

        ' Check the Viscosity Non-Newtonian Model Value Control fields
        Select Case CMB_ViscModel.SelectedIndex
            ' Only viscosity-model indexes 1, 2, 3, 4 and 8 have extra fields to check. Any other
            ' selected index adds no checks here.
            Case 1
                CheckParameterMagnitude(TXT_Correction, "Correction Factor", 0, MagnitudeValueTypeEnum.GreaterThanOrEqualTo, 0, MagnitudeValueTypeEnum.LessThanOrEqualTo, ErrorOccurred, False)
                ' Dryness is checked with 100 as its upper bound and a literal 0 as the second
                ' limit type, where the other checks pass an enum member.
                CheckParameterMagnitude(TXT_Dryness, "Pulp & Dryness", 0, MagnitudeValueTypeEnum.GreaterThanOrEqualTo, 100, 0, ErrorOccurred, False)
            Case 2
                CheckParameterMagnitude(TXT_Dryness, "Pulp & Dryness", 0, MagnitudeValueTypeEnum.GreaterThanOrEqualTo, 100, 0, ErrorOccurred, False)
            Case 3
                CheckParameterMagnitude(TXT_ViscModelValue_K, "K value", 0, MagnitudeValueTypeEnum.GreaterThanOrEqualTo, 0, MagnitudeValueTypeEnum.LessThanOrEqualTo, ErrorOccurred, False)
            Case 4
                CheckParameterMagnitude(TXT_ViscModelValue_K, "Coefficent of Rigidity", 0, MagnitudeValueTypeEnum.GreaterThanOrEqualTo, 0, MagnitudeValueTypeEnum.LessThanOrEqualTo, ErrorOccurred, False)
                CheckParameterMagnitude(TXT_ViscModelValue_n, "Yield Stress", 0, MagnitudeValueTypeEnum.GreaterThanOrEqualTo, 0, MagnitudeValueTypeEnum.LessThanOrEqualTo, ErrorOccurred, False)
            Case 8 'Herschel-Bulkley
                CheckParameterMagnitude(TXT_ViscModelValue_K, "K Value", 0, MagnitudeValueTypeEnum.GreaterThanOrEqualTo, 0, MagnitudeValueTypeEnum.LessThanOrEqualTo, ErrorOccurred, False)
                CheckParameterMagnitude(TXT_ViscModelValue_HB, "Yield Stress", 0, MagnitudeValueTypeEnum.GreaterThanOrEqualTo, 0, MagnitudeValueTypeEnum.LessThanOrEqualTo, ErrorOccurred, False)
        End Select

        ' Check the 1ph, 2ph & settling slurry fracton fields
        Select Case GetFluidTypeFromForm()

            ' For fluid types 1 to 4, solids data matters only when settling-slurry mode is on.
            ' Type 5 always checks it, and other types skip this step.
            Case 1, 2, 3, 4 'Only Need to Check SettlingSlurry - within 1ph, 2ph Fractions
                If IsSettlingSlurryMode() Then
                    If IsSolidsInfoOK() = False Then ErrorOccurred = True
                End If

            Case 5 'Check Slurry Solids Fractions - Always applicable for Slurry Model
                If IsSolidsInfoOK() = False Then ErrorOccurred = True

        End Select

        If CloseFormFlag = False Then ErrorOccurred = True

        ' For example, if every magnitude check passes but IsSolidsInfoOK returns False,
        ' ErrorOccurred is True and the function returns False.
        If ErrorOccurred = True Then DataOnCloseOK = False

        Return DataOnCloseOK

    End Function
    ''' <summary>
    ''' Copies the fluid name from the first root node of TVW_ProjectFluids into CurrentFluidObj and
    ''' derives its alias from that name.
    ''' </summary>
    Private Sub SaveStandardFluid()

        If EXE_Mode Then On Error Resume Next 'If error occurs Err and Erl are updated

        With CurrentFluidObj

            'Save the new data to the Fluid object
            .FluidName = Me.TVW_ProjectFluids.Nodes(0).Text
            .FluidNameAlias = GetAliasName(.FluidName)

            ' Mixtures are cleared so that a standard fluid carries no mixture data left from an
            ' earlier choice.
            .ClearAllMixtures()

        End With

    End Sub
    ''' <summary>
    ''' Finds the Chempak temperature range at the entered pressure. On success it converts the
    ''' range to preferred units and displays it; on failure it reports the error code and moves
    ''' focus to the field involved.
    ''' </summary>
    Private Sub CalcChempakTempLimits()

        Dim ErrorCode As Integer
        Dim MaxErrorCode As Integer
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        Dim PressureInCompUnits As Single
        Dim PressureInSIUnits As Double
        Dim Phase As Integer

        'Get the pressure for Min-Max Temp determination
        Phase = 0
        PressureInCompUnits = CSingle(TXT_Pressure.Text)
        PressureInSIUnits = ConvertPressure(PressureInCompUnits, CMB_PressureUnits.Text, "")

        ' The fluid is saved before the project-fluid count is checked. With no project fluids the
        ' routine resets the cursor and returns without touching the stored limits.
        SaveChempakFluid()

        'Check if there are any fluids defined
        If SystemData.NumberOfProjectFluids = 0 Then
            Cursor.Current = System.Windows.Forms.Cursors.Default
            Exit Sub
        End If

        ' Chempak is initialised only on first use, before any property query.
        If ChempakInitializedFlag = False Then UpdateChempak()

        'Chempak led off - automatically estimate the temperature range
        Dim oldPropertyAccuracy As Integer = SystemData.InterpolationAccuracy
        SystemData.InterpolationAccuracy = GetOption(FRM_PropertyAccuracy)

        ' LDB fluids and other fluids request the maximum with a different fourth argument; both
        ' write into ErrorCode.
        If IsLDBFluid() Then
            ' ErrorCode is shared by the max and min lookups; the max lookup's code is kept
            ' separately and used when the min lookup reports none.
            TempMaxTemperature = AFTGetChempakPropertyPT(1, PressureInSIUnits, 0, 1, ErrorCode, 0)
        Else

            If Phase = 0 Then
                TempMaxTemperature = AFTGetChempakPropertyPT(1, PressureInSIUnits, 0, -1, ErrorCode, Phase)
            ElseIf Phase = 1 Then
                TempMaxTemperature = AFTGetChempakPropertyPT(1, PressureInSIUnits, 0, 1, ErrorCode, Phase)
            End If

        End If

        MaxErrorCode = ErrorCode
        If Phase = 0 Then
            TempMinTemperature = AFTGetChempakPropertyPT(1, PressureInSIUnits, 0, 2, ErrorCode, Phase)
        ElseIf Phase = 1 Then
            TempMinTemperature = AFTGetChempakPropertyPT(1, PressureInSIUnits, 0, -1, ErrorCode, Phase)
        End If
        ' Example: if the max lookup returned code 3 and the min lookup returned 0, ErrorCode
        ' becomes 3, the error is reported and focus moves to TXT_Pressure.
        If ErrorCode = 0 Then ErrorCode = MaxErrorCode

        SystemData.InterpolationAccuracy = oldPropertyAccuracy
        ' On error the raw limits are left unconverted and UpdateTemperatureRange is not called,
        ' so the displayed range is not refreshed.
        If ErrorCode > 0 Then
            ChempakError(ErrorCode)
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
            Select Case ErrorCode
                ' Codes 1 and 2 focus the temperature box, and codes 3 and 4 focus the pressure
                ' box. Any other positive code is only reported. Focus moves only to a control
                ' that is both enabled and visible.
                Case 1, 2
                    With TXT_Temperature
                        If .Enabled = True And .Visible = True Then .Focus()
                    End With
                Case 3, 4
                    With TXT_Pressure
                        If .Enabled = True And .Visible = True Then .Focus()
                    End With
            End Select
        Else
            TempMaxTemperature = ConvertTemperature(TempMaxTemperature, "", PreferredUnits(7))
            TempMinTemperature = ConvertTemperature(TempMinTemperature, "", PreferredUnits(7))
            UpdateTemperatureRange()
            Cursor.Current = System.Windows.Forms.Cursors.Default
        End If

    End Sub

    ''' <summary>
    ''' Finds the temperature range at the entered pressure for the current RefProp composition. It
    ''' first checks the pressure against the equation-of-state pressure bounds and warns instead of
    ''' computing when the pressure lies outside them.
    ''' </summary>
    Private Sub ShowRefPropTempLimits()

        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

        Dim TempInCompUnits, PressureInCompUnits As Single
        Dim TempInSIUnits, PressureInSIUnits As Double
        Dim PressureInUSUnits As Double
        Dim Phase As Integer = 0
        Dim nc, j As Integer
        Dim MaxP_PSI As Double
        Dim MinP_PSI As Double

        TempInCompUnits = CSingle(TXT_Temperature.Text)
        TempInSIUnits = ConvertTemperature(TempInCompUnits, CMB_TemperatureUnits.Text, "")

        PressureInCompUnits = CSingle(TXT_Pressure.Text)
        PressureInSIUnits = ConvertPressure(PressureInCompUnits, CMB_PressureUnits.Text, "")
        PressureInUSUnits = ConvertPressure(PressureInCompUnits, CMB_PressureUnits.Text, "")

        ' The fluid is saved before the project-fluid count check, and the routine returns early
        ' with the cursor reset when there are none.
        SaveRefPropFluid()

        If SystemData.NumberOfProjectFluids = 0 Then
            Cursor.Current = System.Windows.Forms.Cursors.Default
            Return
        End If

        'Get the number of compounds and compound data
        nc = 0
        ConfigureProjectFluidCompositionArrays(nc)

        j = 1

        'Determine if Pressure is within Min/Max Range Before Calculation

        MaxP_PSI = GetEOSMaxP(CurrentFluidObj.RefPropComposition)
        MinP_PSI = GetEOSMinP(CurrentFluidObj.RefPropComposition)

        ' Out-of-range pressure clears the range label and warns the user. TempMaxTemperature and
        ' TempMinTemperature keep their previous values.
        If PressureInUSUnits > MaxP_PSI Then
            LBL_TempRange.Text = ""
            Dim Str As String
            Dim PressureInCompUnits1 As Double
            PressureInCompUnits1 = ConvertPressure(CSng(MaxP_PSI), "psia", PreferredUnits(6))
            ' Example: a maximum of 1000 psia, with psia as the preferred unit, gives "Pressure is
            ' above the maximum of 1000 psia". The value is rounded to at most six decimals.
            Str = "Pressure is above the maximum of " & Math.Round(PressureInCompUnits1, 6) & " " & PreferredUnits(6)
            ShowMessage(Str, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me)
            LBL_TempRange.Text = ""
        ElseIf PressureInUSUnits < MinP_PSI Then
            LBL_TempRange.Text = ""
            Dim Str As String
            Dim PressureInCompUnits2 As Double
            PressureInCompUnits2 = ConvertPressure(CSng(MinP_PSI), "psia", PreferredUnits(6))
            Str = "Pressure is below the minimum of " & Math.Round(PressureInCompUnits2, 6) & " " & PreferredUnits(6)
            Call ShowMessage(Str, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me)
        Else
            'Get the TempRange Boundary at constant Pressure and Phase
            TempMinTemperature = GetMinTemp_FromPandPhase(PressureInUSUnits, CurrentFluidObj.RefPropComposition, Phase)
            ' Both bounds are taken at the same pressure and Phase 0, and both come back in
            ' Rankine.
            TempMaxTemperature = GetMaxTemp_FromPandPhase(PressureInUSUnits, CurrentFluidObj.RefPropComposition, Phase)

            'The returned value is in REFPROP Rankine units
            TempMaxTemperature = ConvertTemperature(TempMaxTemperature, "deg. R", PreferredUnits(7))
            TempMinTemperature = ConvertTemperature(TempMinTemperature, "deg. R", PreferredUnits(7))

            UpdateTemperatureRange()
        End If

        ' Reached by all three branches of the range check, so the cursor is always reset apart
        ' from the early return, which resets it itself.
        Cursor.Current = System.Windows.Forms.Cursors.Default

    End Sub
    ''' <summary>
    ''' Blanks every calculated property box. Viscosity boxes are left alone while their override
    ''' checkbox is ticked, so a user-entered override survives a recalculation.
    ''' </summary>
    Private Sub ClearProperties()

        TXT_Density.Text = ""
        TXT_Viscosity.Text = ""
        TXT_BulkModulus.Text = ""
        TXT_VaporPressure.Text = ""
        TXT_SpecificHeat.Text = ""
        TXT_ThermalConductivity.Text = ""
        TXT_SlurryDensityAdv.Text = ""

        If CHK_ViscosityOverrideAdv.CheckState = CheckState.Unchecked Then
            TXT_SlurryViscosityAdv.Text = ""
        End If

        TXT_SlurryVaporPressureAdv.Text = ""
        TXT_SlurryBulkModulusAdv.Text = ""

        'Pure Fluid Properties
        TXT_PureFluidDensity.Text = ""
        TXT_PureFluidViscosity.Text = ""
        TXT_PureFluidVP.Text = ""
        TXT_PureFluidBulkModulus.Text = ""

        'Slurry Properties
        TXT_SlurryDensity.Text = ""
        If CHK_SlurryViscosityOverride.CheckState = CheckState.Unchecked Then TXT_SlurryViscosity.Text = ""
        TXT_SlurryVP.Text = ""
        TXT_SlurryBulkModulus.Text = ""

    End Sub

    ''' <summary>
    ''' Shows, hides and repositions controls for fluid-type index 0 to 7 in several passes, each
    ''' covering one group of controls. A control that a pass leaves unassigned for an index keeps
    ''' whatever state it already had.
    ''' </summary>
    Private Sub LayoutControls(ByRef Index As Integer)

        Select Case Index

            Case 0  'Simple Fluid

                ' The simple fluid reuses the alias box as its name field, moves it near the top,
                ' and sets M as the access key.
                LBL_Alias.Text = "Na&me:"
                LBL_Alias.Top = 62
                TXT_Alias.Top = 59
                TXT_Alias.Left = 52
                BTN_ResetAlias.Visible = False
                LBL_Alias.Enabled = True
                TXT_Alias.Enabled = True

            ' The other types move the alias label and box lower on the control and give the reset
            ' button to them.
            Case 1, 2, 3, 4, 6, 7  'Standard Fluid, Chempak, REFPROP

                LBL_Alias.Text = "Al&ias:"
                LBL_Alias.Top = 327
                TXT_Alias.Top = 324
                TXT_Alias.Left = 47
                BTN_ResetAlias.Visible = True

            Case 5  '1ph,2ph Fluid

                BTN_ResetAlias.Visible = False
                LBL_Alias.Visible = False
                TXT_Alias.Visible = False
                LBL_Optional.Visible = False

        End Select

        Select Case Index

            Case 0  'Simple Fluid
                LBL_AvailableFluids.Visible = False
                LVW_AvailableFluids.Visible = False
                TVW_ProjectFluids.Visible = False
                LBL_ProjectFluids.Visible = False
                BTN_Add.Visible = False

            Case 1, 2, 3, 5, 6, 7  'Standard Fluid, Chempak, 1ph,2ph Fluids
                LBL_AvailableFluids.Visible = True
                LVW_AvailableFluids.Visible = True
                TVW_ProjectFluids.Visible = True
                LBL_ProjectFluids.Visible = True
                BTN_Add.Visible = True

            ' REFPROP shows only the project fluid tree, since the available-fluid list and Add
            ' button are hidden.
            Case 4 'REFPROP
                LBL_AvailableFluids.Visible = False
                LVW_AvailableFluids.Visible = False
                TVW_ProjectFluids.Visible = True
                LBL_ProjectFluids.Visible = True
                BTN_Add.Visible = False

        End Select

        Select Case Index

            Case 0, 4  'Simple, REFPROP Fluid
                BTN_Remove.Visible = False
                BTN_AddToDatabase.Visible = False

            Case 1, 5  'Standard Fluid, 1ph Fluid
                BTN_Remove.Visible = True
                ' The add-to-database button is shown only below complexity level 100. At higher
                ' levels its visibility is left unchanged.
                If ComplexityLevel < 100 Then
                    BTN_AddToDatabase.Visible = True
                End If

            Case 2, 3, 6, 7  'Chempak, 1ph,2ph Fluid
                BTN_Remove.Visible = True
                BTN_AddToDatabase.Visible = False

        End Select

        Select Case Index
            ' Mixture controls are hidden for every index from 0 to 7.
            Case 0 To 7
                FRM_MixFractionBasis.Visible = False
                BTN_EditMixture.Visible = False
                BTN_CreateMixture.Visible = False
                FRM_MixFractionBasis.Visible = False
        End Select

        Select Case Index
            ' The accuracy frame is shown only for index 3. Indexes 2 and 7 keep its current
            ' visibility.
            Case 0, 1, 4, 5, 6
                FRM_PropertyAccuracy.Visible = False
            Case 3
                FRM_PropertyAccuracy.Visible = True
        End Select

    End Sub

    ''' <summary>
    ''' Rebuilds enabled states and highlight colours from the fluid type returned by
    ''' GetFluidTypeFromForm. It first turns everything in FRM_Constant on and the property fields
    ''' off, then re-enables only what the type needs, so it can be called repeatedly.
    ''' </summary>
    Private Sub ArrangeControlStates()

        'This procedure enables/disables controls as required for the selected option
        Dim LightYellowColor As System.Drawing.Color
        Dim YellowColor As System.Drawing.Color
        Dim AFTPhaseType As Integer

        EnableControlsInContainer(Nothing, FRM_Constant, True)
        DisablePropertyDataFields()
        ' The lighter colour is taken from the ambient-pressure box's current colour rather than a
        ' constant.
        LightYellowColor = Me.TXT_AmbientPressure.BackColor

        ' With highlighting off, both colours are the same, so required fields look like optional
        ' ones.
        If ParameterData.Highlight <> 0 Then
            YellowColor = Junction_Mod.GetHighlightColor()
        Else
            YellowColor = LightYellowColor
        End If

        AFTPhaseType = GetFluidTypeFromForm()

        Select Case AFTPhaseType

            Case 1, 2, 3, 4, 5, 6, 7 'Fathom
                ' For slurry type 5 with the viscosity override ticked, the viscosity unit combo
                ' is locked.
                If AFTPhaseType = 5 And CHK_SlurryViscosityOverride.CheckState = CheckState.Checked Then
                    CMB_ViscosityUnits.Enabled = False
                Else
                    CMB_ViscosityUnits.Enabled = True
                End If

                CMB_DensityUnits.Enabled = True
                CMB_VaporPressureUnits.Enabled = True
                CMB_BulkModulusUnits.Enabled = True
                BTN_Calculate.Enabled = True

            ' Type 0 lets the user type the properties directly, so Calculate is disabled. Vapor
            ' pressure gets the lighter colour, while density, viscosity and bulk modulus get the
            ' highlight colour.
            Case 0 'Impulse

                EnableTextBox(TXT_Density)
                EnableTextBox(TXT_Viscosity, True)
                EnableTextBox(TXT_VaporPressure)
                TXT_Density.BackColor = YellowColor
                TXT_Viscosity.BackColor = YellowColor
                TXT_VaporPressure.BackColor = LightYellowColor

                CMB_DensityUnits.Enabled = True
                CMB_ViscosityUnits.Enabled = True
                CMB_VaporPressureUnits.Enabled = True

                EnableTextBox(TXT_BulkModulus, True)
                TXT_BulkModulus.BackColor = YellowColor

                BTN_Calculate.Enabled = False

        End Select

        'Select the command based on the dislayed properties
        Select Case AFTPhaseType

            ' Types 1 and 5 need only temperature; pressure is blanked, disabled and given the
            ' control's own background colour.
            Case 1, 5 'Thermal or Hydraulic Slurry

                EnableTextBox(TXT_Temperature)
                LBL_Temperature.Enabled = True
                CMB_TemperatureUnits.Enabled = True
                TXT_Temperature.BackColor = YellowColor
                LBL_Pressure.Enabled = False
                TXT_Pressure.Enabled = False
                CMB_PressureUnits.Enabled = False
                TXT_Pressure.Text = ""
                TXT_Pressure.BackColor = BackColor

                ' Only settling-slurry mode with the no-solids option locks the advanced slurry
                ' property boxes and the viscosity override checkbox.
                If IsSettlingSlurryMode() Then

                    If OPT_SolidSource_NoSolids.Checked Then

                        'Liquid Phase - Temperature Data - Disabled for Display ONLY
                        LBL_SlurryHeaderAdv.Enabled = False

                        EnableTextBox(TXT_SlurryDensityAdv, False, True)
                        EnableTextBox(TXT_SlurryViscosityAdv, False, True)
                        EnableTextBox(TXT_SlurryVaporPressureAdv, False, True)
                        EnableTextBox(TXT_SlurryBulkModulusAdv, False, True)
                        CHK_ViscosityOverrideAdv.Enabled = False

                    End If

                End If

            Case 2, 3, 6, 7  'Thermal or Hydraulic

                EnableTextBox(TXT_Temperature, True)
                LBL_Temperature.Enabled = True
                CMB_TemperatureUnits.Enabled = True
                TXT_Temperature.BackColor = YellowColor

                ' Non-LDB fluids need an entered pressure. LDB fluids have their pressure box
                ' cleared and disabled.
                If Not IsLDBFluid() Then '2ph Water, Steam, Unknown or NOT READY

                    EnableTextBox(TXT_Pressure)
                    LBL_Pressure.Enabled = True
                    CMB_PressureUnits.Enabled = True
                    TXT_Pressure.BackColor = YellowColor

                Else 'Gas, Liquid - Fixed Pressure Amount (P=Vapor Pressure)

                    TXT_Pressure.Text = ""
                    EnableTextBox(TXT_Pressure, False)
                    LBL_Pressure.Enabled = False
                    CMB_PressureUnits.Enabled = False

                End If

            ' Type 4 needs both temperature and pressure, and both are highlighted as required.
            Case 4 'Quality

                EnableTextBox(TXT_Temperature)
                LBL_Temperature.Enabled = True
                CMB_TemperatureUnits.Enabled = True
                TXT_Temperature.BackColor = YellowColor

                EnableTextBox(TXT_Pressure, True)
                LBL_Pressure.Enabled = True
                CMB_PressureUnits.Enabled = True
                TXT_Pressure.BackColor = YellowColor

        End Select

    End Sub

End Class

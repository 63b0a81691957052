' Lays out and enables the controls of a fluid-definition user control according to a fluid type
' number from 0 to 7, and keeps unit-bearing text boxes consistent when their unit combos change.
' LayoutControls positions, anchors and shows controls for a given index, then hands off to
' PlaceSlurryControls when a slurry mode is active. ArrangeControlStates reads the type back from
' the form with GetFluidTypeFromForm and decides which property, temperature and pressure inputs
' are editable. UpdateTemperatureRange and SetupIndependentType relabel the temperature row and
' its range text, and they depend on CurrentFluidObj for the Exp type. The rheological unit
' handlers use each combo's Tag to remember the units that the shown value is currently in.
Option Compare Text
Option Strict Off
Option Explicit On

Imports RENVEVIAUnitLibrary

Partial Friend Class AS_SSLSolidsSlurryDefUC
	Inherits System.Windows.Forms.UserControl
	
	''' <summary>
	''' Runs five separate Select Case passes over Index: placement and anchoring, fluid list
	''' visibility, remove and add-to-database buttons, mixture controls, and the property accuracy
	''' frame. Many positions are taken from other controls' current bounds, so the order of
	''' assignments inside a branch matters. An Index outside 0 to 7 changes nothing in these
	''' passes, but the slurry step at the end still runs.
	''' </summary>
	Private Sub LayoutControls(ByRef Index As Integer)

        Select Case Index

            ' With no fluid list, the alias row sits at a fixed height, with the label 3 pixels
            ' below the box (62 against 59). Everything is anchored top-left so that resizing the
            ' control does not move these controls.
            Case 0
                LBL_Alias.Text = "Na&me:"
                LBL_Alias.Top = 62
                TXT_Alias.Top = 59
                TXT_Alias.Left = 52
                BTN_ResetAlias.Visible = False
                LBL_Alias.Enabled = True
                TXT_Alias.Enabled = True
                PNL_CurrentFluids.Visible = False
                TXT_Alias.Anchor = AnchorStyles.Left Or AnchorStyles.Top
                LBL_Alias.Anchor = AnchorStyles.Left Or AnchorStyles.Top
                BTN_ResetAlias.Anchor = AnchorStyles.Left Or AnchorStyles.Top
                FRM_Constant.Anchor = AnchorStyles.Left Or AnchorStyles.Top
                ' The frame goes 15 pixels below the alias label, so the label's Top must already
                ' be set, as it is above. The button panel then goes 15 below the frame.
                FRM_Constant.Location = New Point(LBL_Alias.Left, LBL_Alias.Bottom + 15)
                PNL_Buttons.Anchor = AnchorStyles.Left Or AnchorStyles.Top
                PNL_Buttons.Top = FRM_Constant.Bottom + 15

            ' Builds a vertical chain from BTN_Add downwards: the current-fluids panel 5 pixels
            ' below it, the alias box 5 below the panel, and the label 8 below, which is again 3
            ' lower than the box. The reset button sits 5 pixels right of the box. These are
            ' anchored to the bottom so they follow the bottom edge when the control grows.
            Case 1 To 4, 6, 7
                LBL_Alias.Text = "Al&ias:"
                BTN_ResetAlias.Visible = True

                PNL_CurrentFluids.Top = BTN_Add.Bottom + 5
                TXT_Alias.Top = PNL_CurrentFluids.Bottom + 5
                LBL_Alias.Top = PNL_CurrentFluids.Bottom + 8
                BTN_ResetAlias.Top = TXT_Alias.Top
                BTN_ResetAlias.Left = TXT_Alias.Left + TXT_Alias.Width + 5
                PNL_CurrentFluids.Visible = True
                TXT_Alias.Anchor = AnchorStyles.Left Or AnchorStyles.Bottom
                LBL_Alias.Anchor = AnchorStyles.Left Or AnchorStyles.Bottom
                BTN_ResetAlias.Anchor = AnchorStyles.Left Or AnchorStyles.Bottom
                PNL_CurrentFluids.Anchor = AnchorStyles.Left Or AnchorStyles.Bottom

                ' Forces the available-fluids list to a minimum width of 462 before using its
                ' right edge. For example, a list at Left 10 and Width 400 is widened to Right
                ' 472, so FRM_Constant goes to Left 487, and BTN_Search is right-aligned to 472.
                If LVW_AvailableFluids.Width <= 462 Then LVW_AvailableFluids.Width = 462
                FRM_Constant.Location = New Point(LVW_AvailableFluids.Right + 15, LVW_AvailableFluids.Top - 5)
                BTN_Search.Left = LVW_AvailableFluids.Right - BTN_Search.Width

                FRM_Constant.Anchor = AnchorStyles.Top Or AnchorStyles.Right
                PNL_Buttons.Anchor = AnchorStyles.Left Or AnchorStyles.Bottom
                ' Types 2, 3, 6 and 7 put the accuracy and mix-basis frames on the same row, 5
                ' pixels under the alias box. The button panel then goes 15 under the accuracy
                ' frame, whether or not that frame is shown later.
                If Index = 2 Or Index = 3 Or Index = 6 Or Index = 7 Then
                    FRM_PropertyAccuracy.Top = TXT_Alias.Bottom + 5
                    FRM_MixFractionBasis.Top = TXT_Alias.Bottom + 5

                    FRM_PropertyAccuracy.Anchor = AnchorStyles.Left Or AnchorStyles.Bottom
                    FRM_MixFractionBasis.Anchor = AnchorStyles.Left Or AnchorStyles.Bottom
                    FRM_ChempakPhase.Anchor = AnchorStyles.Top Or AnchorStyles.Right

                    FRM_ChempakPhase.Left = FRM_Constant.Left
                    PNL_Buttons.Top = FRM_PropertyAccuracy.Bottom + 15

                ElseIf Index = 4 Then
                    ' Type 4 re-anchors everything to the top left. It hangs the fluid panel under
                    ' the RENVEVIA Standard option instead of under BTN_Add.
                    FRM_Constant.Anchor = AnchorStyles.Top Or AnchorStyles.Left
                    FRM_ChempakPhase.Anchor = AnchorStyles.Top Or AnchorStyles.Left
                    TXT_Alias.Anchor = AnchorStyles.Left Or AnchorStyles.Top
                    LBL_Alias.Anchor = AnchorStyles.Left Or AnchorStyles.Top
                    BTN_ResetAlias.Anchor = AnchorStyles.Left Or AnchorStyles.Top
                    FRM_Constant.Anchor = AnchorStyles.Left Or AnchorStyles.Top
                    PNL_Buttons.Anchor = AnchorStyles.Left Or AnchorStyles.Top
                    PNL_CurrentFluids.Anchor = AnchorStyles.Left Or AnchorStyles.Top

                    ' PNL_Buttons.Right is read here, before its Top changes at the end of this
                    ' branch; changing Top does not move its right edge. The alias chain below
                    ' repeats the outer one with the same 5, 8 and 5 pixel offsets, but starts
                    ' from a different control.
                    FRM_Constant.Left = PNL_Buttons.Right + 5
                    FRM_ChempakPhase.Left = FRM_Constant.Left
                    PNL_CurrentFluids.Top = OPT_Database_RENVEVIAStandard.Bottom + 5
                    TXT_Alias.Top = PNL_CurrentFluids.Bottom + 5
                    LBL_Alias.Top = PNL_CurrentFluids.Bottom + 8
                    BTN_ResetAlias.Top = TXT_Alias.Top
                    BTN_ResetAlias.Left = TXT_Alias.Left + TXT_Alias.Width + 5
                    ' Placed after the alias label is moved so that the panel lands 15 pixels
                    ' under its new position.
                    PNL_Buttons.Top = LBL_Alias.Bottom + 15
                Else
                    ' Type 1 has no accuracy frame row, so the buttons go directly 15 pixels under
                    ' the alias label.
                    PNL_Buttons.Top = LBL_Alias.Bottom + 15
                End If

            ' Type 5 hides the alias row, but LBL_Alias.Bottom is still used below as the
            ' reference for the button panel, so the panel follows wherever the hidden label was
            ' last placed. Unlike types 1 to 4, 6 and 7, the list gets no minimum width, and the
            ' frame is placed 10 pixels right of it at the same top.
            Case 5
                BTN_ResetAlias.Visible = False
                LBL_Alias.Visible = False
                TXT_Alias.Visible = False
                LBL_Optional.Visible = False

                TXT_Alias.Anchor = AnchorStyles.Left Or AnchorStyles.Bottom
                LBL_Alias.Anchor = AnchorStyles.Left Or AnchorStyles.Bottom
                BTN_ResetAlias.Anchor = AnchorStyles.Left Or AnchorStyles.Bottom
                FRM_ChempakPhase.Anchor = AnchorStyles.Top Or AnchorStyles.Right
                FRM_Constant.Location = New Point(LVW_AvailableFluids.Left + LVW_AvailableFluids.Width + 10, LVW_AvailableFluids.Top)
                FRM_Constant.Anchor = AnchorStyles.Top Or AnchorStyles.Right
                PNL_Buttons.Anchor = AnchorStyles.Left Or AnchorStyles.Bottom
                PNL_Buttons.Top = LBL_Alias.Bottom + 15
        End Select

        ' The list-based types show both the database list and the project tree. Type 4 shows only
        ' the project tree, and type 0 shows neither.
        Select Case Index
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

        ' BTN_AddToDatabase is only made visible for types 1 and 5, and only while ComplexityLevel
        ' is below 100. At 100 or above it is not touched here.
        Select Case Index 'Add to Database
            Case 0, 4
                BTN_Remove.Visible = False
                BTN_AddToDatabase.Visible = False
            Case 1, 5
                BTN_Remove.Visible = True
                If ComplexityLevel < 100 Then BTN_AddToDatabase.Visible = True
            Case 2, 3, 6, 7
                BTN_Remove.Visible = True
                BTN_AddToDatabase.Visible = False
        End Select

        ' Every index from 0 to 7 hides the mixture basis frame and both mixture buttons.
        Select Case Index
            Case 0 To 7
                Me.FRM_MixFractionBasis.Visible = False
                Me.BTN_EditMixture.Visible = False
                Me.BTN_CreateMixture.Visible = False
                Me.FRM_MixFractionBasis.Visible = False
        End Select

        ' Type 3 is the only case that shows the accuracy frame, and it is aligned with
        ' FRM_Constant's left edge as set in the first pass.
        Select Case Index
            Case 0, 1, 4, 5, 6
                FRM_PropertyAccuracy.Visible = False
            Case 3
                FRM_PropertyAccuracy.Visible = True
                FRM_PropertyAccuracy.Left = FRM_Constant.Left
        End Select

        ' Runs last so that the slurry placement can reposition anything that was laid out above.
        If SlurryMode() > SlurryModes.None Then
            Call PlaceSlurryControls()
        End If
    End Sub

    ''' <summary>
    ''' Starts by enabling everything inside FRM_Constant and then disabling the property data
    ''' fields. After that, it re-enables only what the current type needs. The type comes from
    ''' GetFluidTypeFromForm, not from the index passed to LayoutControls.
    ''' </summary>
    Private Sub ArrangeControlStates()

        Dim FluidIndex As Integer

        Call EnableControlsInContainer(Nothing, Me.FRM_Constant, True, False, True)

        DisablePropertyDataFields()

        ' Both colours are taken from TXT_AmbientPressure's current background, so every box
        ' recoloured below matches that box.
        Dim SystemColor As System.Drawing.Color = TXT_AmbientPressure.BackColor
        Dim GrayColor As Color = SystemColor
        FluidIndex = GetFluidTypeFromForm()

        Select Case FluidIndex
            Case 1 To 5, 6, 7
                ' For type 5 with the slurry viscosity override checked, the viscosity units stay
                ' locked. Every other type in this group, and type 5 without the override, gets
                ' them enabled. Since And evaluates both operands, the check box is read for every
                ' type here.
                If FluidIndex = 5 And CHK_SlurryViscosityOverride.CheckState = System.Windows.Forms.CheckState.Checked Then
                    CMB_ViscosityUnits.Enabled = False
                Else
                    CMB_ViscosityUnits.Enabled = True

                End If

                CMB_DensityUnits.Enabled = True
                CMB_VaporPressureUnits.Enabled = True
                CMB_BulkModulusUnits.Enabled = True
                BTN_Calculate.Enabled = True

            ' Type 0 makes the density, viscosity, vapor pressure and bulk modulus boxes editable.
            ' It is the only type that disables BTN_Calculate.
            Case 0
                Call EnableTextBox(TXT_Density, True, False, False)
                Call EnableTextBox(TXT_Viscosity, True, False, False)
                Call EnableTextBox(TXT_VaporPressure, True, False, False)

                TXT_Density.BackColor = GrayColor
                TXT_Viscosity.BackColor = GrayColor
                TXT_VaporPressure.BackColor = SystemColor

                CMB_DensityUnits.Enabled = True
                CMB_ViscosityUnits.Enabled = True
                CMB_VaporPressureUnits.Enabled = True

                Call EnableTextBox(TXT_BulkModulus, True, False, False)
                TXT_BulkModulus.BackColor = GrayColor
                BTN_Calculate.Enabled = False
        End Select

        Select Case FluidIndex
            ' Types 1 and 5 take a temperature but no pressure. The pressure text is cleared and
            ' painted with the control's own background. In settling-slurry mode, when the
            ' no-solids option is checked, the advanced slurry property boxes and the viscosity
            ' override are also disabled.
            Case 1, 5

                Call EnableTextBox(TXT_Temperature, True, False, False)
                LBL_Temperature.Enabled = True
                CMB_TemperatureUnits.Enabled = True

                TXT_Temperature.BackColor = GrayColor

                LBL_Pressure.Enabled = False
                TXT_Pressure.Enabled = False
                CMB_PressureUnits.Enabled = False
                TXT_Pressure.Text = ""
                TXT_Pressure.BackColor = me.BackColor
                If IsSettlingSlurryMode() Then
                    If Me.OPT_SolidSource_NoSolids.Checked Then

                        LBL_SlurryHeaderAdv.Enabled = False
                        Call EnableTextBox(TXT_SlurryDensityAdv, False, True, False)
                        Call EnableTextBox(TXT_SlurryViscosityAdv, False, True, False)
                        Call EnableTextBox(TXT_SlurryVaporPressureAdv, False, True, False)
                        Call EnableTextBox(TXT_SlurryBulkModulusAdv, False, True, False)
                        CHK_ViscosityOverrideAdv.Enabled = False
                    End If
                End If

            Case 2 To 3, 6, 7
                Call EnableTextBox(TXT_Temperature, True, False, False)
                LBL_Temperature.Enabled = True
                CMB_TemperatureUnits.Enabled = True
                TXT_Temperature.BackColor = GrayColor

                ' Pressure is editable unless IsLDBFluid reports true. In that case the pressure
                ' text is cleared before the box is disabled, so no stale value remains.
                If Not IsLDBFluid() Then
                    Call EnableTextBox(TXT_Pressure, True, False, False)
                    LBL_Pressure.Enabled = True
                    CMB_PressureUnits.Enabled = True
                    TXT_Pressure.BackColor = GrayColor
                Else
                    TXT_Pressure.Text = ""
                    Call EnableTextBox(TXT_Pressure, False, False, False)
                    LBL_Pressure.Enabled = False
                    CMB_PressureUnits.Enabled = False

                End If


            ' Type 4 always accepts both temperature and pressure.
            Case 4

                Call EnableTextBox(TXT_Temperature, True, False, False)
                LBL_Temperature.Enabled = True
                CMB_TemperatureUnits.Enabled = True
                TXT_Temperature.BackColor = GrayColor

                Call EnableTextBox(TXT_Pressure, True, False, False)
                LBL_Pressure.Enabled = True
                CMB_PressureUnits.Enabled = True
                TXT_Pressure.BackColor = GrayColor

        End Select

    End Sub

    ''' <summary>
    ''' Writes the range label as "Range: min to max unit", using preferred unit entry 7. A minimum
    ''' whose magnitude is 0.05 or less is written as the literal 0.0, because the # pattern has no
    ''' required digit. For example, min 0.03 and max 98.76 give "Range: 0.0 to 98.76" followed by
    ''' the unit, while min -10.5 prints as -10.5. Types that match no case leave the label as it
    ''' was.
    ''' </summary>
    Private Sub UpdateTemperatureRange()

        Dim Min As Single
        Dim Max As Single

        Select Case GetFluidTypeFromForm()

            Case eFluidType.Exp
                With CurrentFluidObj
                    ' For Exp fluids, the range comes from the fluid object's MinTemp and MaxTemp,
                    ' converted from its own temperature units. Independent variable types 1 and 2
                    ' show a fixed 0 to 100 percent range instead.
                    Select Case .IndependentVariableType
                        Case 0
                            Min = ConvertTemperature(.MinTemp, .TemperatureUnits, ParameterData.PreferredUnits(7))
                            Max = ConvertTemperature(.MaxTemp, .TemperatureUnits, ParameterData.PreferredUnits(7))

                            If Math.Abs(Min) > 0.05 Then
                                LBL_TempRange.Text = "Range: " & Format(Min, "#####.##").Trim & " to " & Format(Max, "#####.##").Trim & _
                                                    " " & ParameterData.PreferredUnits(7)
                            Else
                                LBL_TempRange.Text = "Range: 0.0 to " & Format(Max, "#####.##").Trim & _
                                                    " " & ParameterData.PreferredUnits(7)
                            End If
                            LBL_TempRange.Visible = True

                        Case 1, 2
                            'Percent range
                            LBL_TempRange.Text = "Range: 0 to 100 percent"
                            LBL_TempRange.Visible = True

                    End Select
                End With

            Case 2, 3

                ' The label is only rewritten and shown when the maximum, converted from preferred
                ' unit entry 7 with an empty target unit, comes out positive. Otherwise the
                ' previous text and visibility stay. TempMinTemperature and TempMaxTemperature
                ' themselves are printed without conversion.
                If ConvertTemperature(TempMaxTemperature, ParameterData.PreferredUnits(7), "") > 0 Then
                    If Math.Abs(TempMinTemperature) > 0.05 Then
                        LBL_TempRange.Text = "Range: " & Format(TempMinTemperature, "#####.##").Trim & " to " & Format(TempMaxTemperature, "#####.##").Trim & _
                        " " & ParameterData.PreferredUnits(7)
                    Else
                        LBL_TempRange.Text = "Range: 0.0 to " & Format(TempMaxTemperature, "#####.##").Trim & _
                                               " " & ParameterData.PreferredUnits(7)
                    End If
                    LBL_TempRange.Visible = True
                End If

            Case 4
                If ConvertTemperature(TempMaxTemperature, ParameterData.PreferredUnits(7), "") > 0 Then
                    If Math.Abs(TempMinTemperature) > 0.05 Then
                        LBL_TempRange.Text = "Range: " & Format(TempMinTemperature, "#####.##").Trim & " to " & Format(TempMaxTemperature, "#####.##").Trim & _
                        " " & ParameterData.PreferredUnits(7)
                    Else
                        LBL_TempRange.Text = "Range: 0.0 to " & Format(TempMaxTemperature, "#####.##").Trim & _
                                                 " " & ParameterData.PreferredUnits(7)
                    End If
                    LBL_TempRange.Visible = True
                End If

            Case 6, 7


                If ConvertTemperature(TempMaxTemperature, ParameterData.PreferredUnits(7), "") > 0 Then
                    If Math.Abs(TempMinTemperature) > 0.05 Then
                        LBL_TempRange.Text = "Range: " & Format(TempMinTemperature, "#####.##").Trim & " to " & Format(TempMaxTemperature, "#####.##").Trim & _
                        " " & ParameterData.PreferredUnits(7)
                    Else
                        LBL_TempRange.Text = "Range: 0.0 to " & Format(TempMaxTemperature, "#####.##").Trim & _
                                               " " & ParameterData.PreferredUnits(7)
                    End If
                    LBL_TempRange.Visible = True
                End If

            ' Only NotSet explicitly hides the label.
            Case eFluidType.NotSet
                LBL_TempRange.Visible = False

        End Select

    End Sub

    ''' <summary>
    ''' For Exp fluids whose independent variable is Concentration or Composition, the temperature
    ''' row is reused as a solids concentration input. Its unit list then holds a single Percent
    ''' entry, shown with the text returned by GetCustomDisplayUnit. In every other case the row is
    ''' restored as Temperature, and the label height depends on whether the Bayer liquor option is
    ''' checked.
    ''' </summary>
    Private Sub SetupIndependentType()
        Dim Selection As String
        If GetFluidTypeFromForm() = eFluidType.Exp And (CurrentFluidObj.IndependentVariableType = eExpIndependentVariableType.Concentration Or CurrentFluidObj.IndependentVariableType = eExpIndependentVariableType.Composition) Then

            LBL_Temperature.Text = "Solids Concen&tration:"
            LBL_Temperature.Top = 40

            Dim WorkingString As String
            WorkingString = GetCustomDisplayUnit(22, "Percent")
            With CMB_TemperatureUnits
                .BindStart()
                .AFTListAdd(WorkingString, "Percent", -1)
                .BindEnd()
                .SelectedIndex = 0
            End With
        Else
            LBL_Temperature.Text = "&Temperature:"
            If OPT_Database_BayerLiquor.Checked = True Then
                LBL_Temperature.Top = 21
            Else
                LBL_Temperature.Top = 45
            End If
            ' The current unit text is read before the list is reloaded, so the user's unit can be
            ' selected again by its text afterwards. An empty previous selection leaves the
            ' reloaded list's default selection.
            Selection = Me.CMB_TemperatureUnits.Text
            Call Load_Temperature_Units(Me.CMB_TemperatureUnits)
            If Not String.IsNullOrEmpty(Selection) Then Me.CMB_TemperatureUnits.SelectedIndex = Find_ComboBox_ListIndex(Me.CMB_TemperatureUnits, Selection, False, False)

        End If
        ' The Tag records which independent variable type the unit list was built for, as a
        ' string.
        Me.CMB_TemperatureUnits.Tag = ToSTR(CurrentFluidObj.IndependentVariableType)
    End Sub

	''' <summary>
	''' Unless the Unspecified option is checked, a click leaves the caret in place with no text
	''' selected.
	''' </summary>
	Private Sub TXT_VaporPressure_MouseUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles TXT_VaporPressure.MouseUp
        If Not OPT_Database_Unspecified.Checked Then Me.TXT_VaporPressure.SelectionLength = cZero
    End Sub
	
	Private Sub TXT_Viscosity_MouseUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles TXT_Viscosity.MouseUp
        If Not OPT_Database_Unspecified.Checked Then Me.TXT_Viscosity.SelectionLength = cZero
    End Sub

    ''' <summary>
    ''' Returns true only when the form type is 2, the project tree has exactly one root node, and
    ''' SysPropGetIR of the selected node's Tag is between 600 and 755 inclusive. For example, 600
    ''' and 755 pass, while 599 and 756 fail. The value is looked up twice.
    ''' </summary>
    Private Function IsLDBFluid() As Boolean

        If GetFluidTypeFromForm() <> 2 Then
            IsLDBFluid = False
        Else
            If TVW_ProjectFluids.Nodes.Count <> 1 Then
                IsLDBFluid = False
            Else
                If SysPropGetIR(CStr(TVW_ProjectFluids.SelectedNode.Tag)) < 600 Or SysPropGetIR(CStr(TVW_ProjectFluids.SelectedNode.Tag)) > 755 Then
                    IsLDBFluid = False
                Else
                    IsLDBFluid = True
                End If
            End If
        End If

    End Function

    ''' <summary>
    ''' Returns true only when a current fluid object exists, the form type is Exp, and that fluid's
    ''' independent variable is Composition. The Nothing check comes first, so the property is not
    ''' read without an object.
    ''' </summary>
    Private Function FluidIsBingham() As Boolean

        Dim BinghamFluid As Boolean = False

        If Not CurrentFluidObj Is Nothing Then
            If GetFluidTypeFromForm() = eFluidType.Exp And CurrentFluidObj.IndependentVariableType = eExpIndependentVariableType.Composition Then BinghamFluid = True
        End If

        FluidIsBingham = BinghamFluid

    End Function

    ''' <summary>
    ''' Returns the note shown under the property fields for variable-property modes 0 to 3. For
    ''' index 2, the wording depends on whether ComplexityLevel is at least 100. An index outside 0
    ''' to 3 returns Nothing, because the function is never assigned in that case.
    ''' </summary>
    Private Function GetVariablePropertyNote(ByRef Index As Integer) As String
        Select Case Index
            Case 0
                GetVariablePropertyNote = ""

            Case 1
                GetVariablePropertyNote = "Note: For Variable Property modeling, the above properties are the defaults."
                GetVariablePropertyNote = GetVariablePropertyNote & " The actual properties used in each pipe depend on user input in each Pipe Properties window."

            Case 2
                If ComplexityLevel >= 100 Then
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

    ''' <summary>
    ''' The Tag holds the units that TXT_ViscModelValue_K is currently expressed in, so a change
    ''' rescales the shown number by GetConversionFactor(19, old, new). For example, a value of 2
    ''' with a factor of 10 becomes 20. The Bingham path only needs known old units and non-empty
    ''' new text. The rheological path, for power-law or Bingham models, also needs a positive value
    ''' and known new units.
    ''' </summary>
    Private Sub CMB_ViscModelUnits_K_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CMB_ViscModelUnits_K.SelectedIndexChanged
        If FluidIsBingham() Then
            Dim value As Single = CSingle(Me.TXT_ViscModelValue_K.Text, False, False)
            Dim origunits As String = CMB_ViscModelUnits_K.Tag
            If UnitsExist(origunits) And CMB_ViscModelUnits_K.Text.Length > 0 Then
                Dim conv As Single = value * GetConversionFactor(19, CStr(origunits), CMB_ViscModelUnits_K.Text)
                TXT_ViscModelValue_K.Text = ToSTR(conv)
            End If
        ElseIf OPT_NSLConstantCalculation_Rheological.Checked Then
            ' This reads SelectedItem.Value, so CMB_ViscModel needs a selected item whenever the
            ' rheological option is checked.
            If CMB_ViscModel.SelectedItem.Value = GlobalDeclarations.viscModelConsts.viscPowerLaw OrElse CMB_ViscModel.SelectedItem.Value = GlobalDeclarations.viscModelConsts.viscBingham Then

                Dim value As Single = CSingle(Me.TXT_ViscModelValue_K.Text, False, False)
                Dim origunits As String = CMB_ViscModelUnits_K.Tag
                If UnitsExist(origunits) And value > 0 And UnitsExist(CMB_ViscModelUnits_K.Text) Then
                    Dim conv As Single = value * GetConversionFactor(19, CStr(origunits), CMB_ViscModelUnits_K.Text)
                    TXT_ViscModelValue_K.Text = ToSTR(conv)
                End If
            End If

        End If

        ' The Tag is updated even when no conversion ran, so the next change converts from the
        ' units now shown.
        CMB_ViscModelUnits_K.Tag = CMB_ViscModelUnits_K.Text


    End Sub

    ''' <summary>
    ''' Converts the n value with ConvertPressure instead of a factor. In the rheological path this
    ''' happens only for the Bingham model, so under power-law a unit change only updates the Tag.
    ''' </summary>
    Private Sub CMB_ViscModelUnits_n_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CMB_ViscModelUnits_n.SelectedIndexChanged
        Dim conv As Single
        If FluidIsBingham() Then
            Dim value As Single = CSingle(Me.TXT_ViscModelValue_n.Text, False, False)
            Dim origunits As String = CMB_ViscModelUnits_n.Tag
            If UnitsExist(origunits) And CMB_ViscModelUnits_n.Text.Length > 0 Then
                conv = ConvertPressure(value, origunits, CMB_ViscModelUnits_n.Text, -1)
                TXT_ViscModelValue_n.Text = ToSTR(conv)
            End If
        ElseIf OPT_NSLConstantCalculation_Rheological.Checked Then

            If CMB_ViscModel.SelectedItem.Value = GlobalDeclarations.viscModelConsts.viscPowerLaw OrElse CMB_ViscModel.SelectedItem.Value = GlobalDeclarations.viscModelConsts.viscBingham Then
                Dim value As Single = CSingle(Me.TXT_ViscModelValue_n.Text, False, False)
                Dim origunits As String = CMB_ViscModelUnits_n.Tag
                If UnitsExist(origunits) And value > 0 And UnitsExist(CMB_ViscModelUnits_n.Text) Then
                    If CMB_ViscModel.SelectedItem.Value = GlobalDeclarations.viscModelConsts.viscBingham Then
                        conv = ConvertPressure(value, origunits, CMB_ViscModelUnits_n.Text, -1)
                        TXT_ViscModelValue_n.Text = ToSTR(conv)
                    End If
                End If
            End If

        End If

        CMB_ViscModelUnits_n.Tag = CMB_ViscModelUnits_n.Text

    End Sub

    ''' <summary>
    ''' Automatic correction locks the correction box and clears its text, so no user value is left
    ''' behind.
    ''' </summary>
    Private Sub OPT_CorrectionFactor_Automatic_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OPT_CorrectionFactor_Automatic.CheckedChanged
        Dim SystemColor As System.Drawing.Color = Me.TXT_Dryness.BackColor
        Dim GrayColor As Color = SystemColor

        Call EnableTextBox(TXT_Correction, False, False, False)
        TXT_Correction.Text = ""

    End Sub

    ''' <summary>
    ''' User correction unlocks the box and moves focus to it, but only when it is both enabled and
    ''' visible, since Focus has no effect otherwise.
    ''' </summary>
    Private Sub OPT_CorrectionFactor_User_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OPT_CorrectionFactor_User.CheckedChanged
        Dim SystemColor As System.Drawing.Color = Me.TXT_Dryness.BackColor
        Dim GrayColor As Color = SystemColor

        Call EnableTextBox(TXT_Correction, True, False, False)
        With Me.TXT_Correction
            If .Enabled And .Visible Then .Focus()
        End With

    End Sub
End Class

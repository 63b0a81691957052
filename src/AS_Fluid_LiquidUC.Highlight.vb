' Marks the property inputs the user still has to fill in by painting their backgrounds with the
' highlight colour, on F2 or on a double-click of the control. FORMMDI.MNU_OptionsHighlight(True)
' runs before the colour is read from TXT_AmbientPressure, so every mark gets the highlight
' colour. Fluid property, temperature and pressure boxes are set from two separate reads of
' GetFluidTypeFromForm. Settling slurry solid boxes are then set from the calculation method,
' viscosity model, solid source option and override checkboxes. The double-click handler replays
' the key handler with a new F2 event.
Partial Friend Class AS_Fluid_LiquidUC

    ''' <summary>
    ''' F2 switches input highlighting and marks the fields the chosen fluid and solid still need
    ''' from the user; F1 opens help. ToggleHighlightTwice calls this twice to redraw the marks.
    ''' </summary>
    Private Sub SystemPropertiesForm_Fathom_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If eventArgs.KeyCode = Keys.F2 Then
            FORMMDI.MNU_OptionsHighlight(True)
            ' The ambient pressure box shows the highlight colour once highlighting is on.
            Dim gcol As System.Drawing.Color = TXT_AmbientPressure.BackColor
            ' The fluid property and temperature/pressure marks are set only when a project fluid
            ' exists or the control is in simple slurry mode. The settling slurry part below is
            ' checked either way.
            If TVW_ProjectFluids.Nodes.Count > 0 Or FormDisplayMode = formmodeEnum.formmodeSimpleSlurry Then
                Select Case GetFluidTypeFromForm()
                    Case FluidUsage_Gas To 5
                        ' Database fluids supply their own properties; only overridden slurry
                        ' viscosities stay marked.
                        For Each Box As TextBox In {TXT_Density, TXT_Viscosity, TXT_BulkModulus, TXT_VaporPressure, TXT_SlurryDensityAdv, TXT_SlurryVaporPressureAdv, TXT_SlurryBulkModulusAdv,
                                                    TXT_PureFluidDensity, TXT_PureFluidViscosity, TXT_PureFluidVP, TXT_PureFluidBulkModulus, TXT_SlurryDensity, TXT_SlurryVP, TXT_SlurryBulkModulus}
                            ' BackColor here is the control's own background, so this step removes
                            ' any earlier mark.
                            Box.BackColor = BackColor
                        Next
                        ' An overridden viscosity stays marked. When the override is unchecked,
                        ' the mark is removed.
                        TXT_SlurryViscosityAdv.BackColor = If(CHK_ViscosityOverrideAdv.CheckState = CheckState.Checked, gcol, BackColor)
                        TXT_SlurryViscosity.BackColor = If(CHK_SlurryViscosityOverride.CheckState = CheckState.Checked, gcol, BackColor)
                    Case FluidUsage_None
                        TXT_Density.BackColor = gcol
                        TXT_Viscosity.BackColor = gcol
                        TXT_BulkModulus.BackColor = gcol
                        TXT_VaporPressure.BackColor = gcol
                End Select
                ' Fluid type values not listed in this Select leave the temperature and pressure
                ' boxes as they were.
                Select Case GetFluidTypeFromForm()
                    Case FluidUsage_Gas
                        TXT_Temperature.BackColor = gcol
                        ' Gas marks temperature only, and its pressure box is returned to the
                        ' control's background.
                        TXT_Pressure.BackColor = BackColor
                    Case 2 To 4, 6, 7
                        TXT_Temperature.BackColor = gcol
                        TXT_Pressure.BackColor = gcol
                End Select
            End If
            ' Settling slurry solid inputs: option 1 marks all that the calculation method needs,
            ' option 2 only those whose override box is checked.
            If IsSettlingSlurryMode() Then
                Dim slurryCalcType As slurrycalcEnum = GetOption(FRM_CalcMethod, -1)
                Dim slurryModelType As viscModelConsts = CMB_SlurryModel.SelectedValue
                Dim Source As Integer = GetOption(FRM_SolidProps, -1)
                ' With Source 0, only the temperature is marked. A Source outside 0 to 2 leaves
                ' every solid box untouched.
                If Source >= 0 And Source <= 2 Then TXT_SimpleTemperature.BackColor = gcol
                If Source = 1 Or Source = 2 Then
                    Dim All As Boolean = (Source = 1)
                    If All Or CHK_SolidDensityOverride.CheckState = CheckState.Checked Then TXT_SolidDensity.BackColor = gcol
                    ' M is marked only when the user enters it, not when it is calculated, and
                    ' never under the simplified method.
                    If (All Or CHK_SolidMOverride.CheckState = CheckState.Checked) And OPT_SolidMCalc_User.Checked And slurryCalcType <> slurrycalcEnum.slurrycalcSimplified Then TXT_SolidM.BackColor = gcol
                    If slurryCalcType = slurrycalcEnum.slurrycalcDetailed Then
                        If All Or CHK_SolidTermVelParamOverride.CheckState = CheckState.Checked Then TXT_SolidTermVelParam.BackColor = gcol
                        If All Then
                            ' When M is calculated and mesh data is in use, D85 is actively
                            ' unmarked. D50 below follows the same rule.
                            If OPT_SolidMCalc_Calculated.Checked Then TXT_SolidD85.BackColor = If(CHK_UseMeshData.Checked, BackColor, gcol)
                        ElseIf CHK_SolidD85Override.CheckState = CheckState.Checked Then
                            TXT_SolidD85.BackColor = gcol
                        End If
                    End If
                    ' D50 is marked for the minimal and detailed methods but never for the
                    ' simplified method.
                    If slurryCalcType <> slurrycalcEnum.slurrycalcSimplified Then
                        If All Then
                            TXT_SolidD50.BackColor = If(CHK_UseMeshData.Checked, BackColor, gcol)
                        ElseIf CHK_SolidD50Override.CheckState = CheckState.Checked Then
                            TXT_SolidD50.BackColor = gcol
                        End If
                    End If
                    If All Or CHK_SolidBulkModulusOverride.CheckState = CheckState.Checked Then TXT_SolidBulkModulus.BackColor = gcol
                    ' The solid amount is always marked for Source 1 and 2, with no override
                    ' check.
                    TXT_SolidAmount.BackColor = gcol
                    ' Only the third entry of the VSM method list needs a typed value.
                    If CMB_VSMCalcMethod.SelectedIndex = 2 Then TXT_VsmValue.BackColor = gcol
                    ' Mus is marked under the minimal method for either source. Under Source 2 it
                    ' is also marked for the four-component model; for example, detailed method
                    ' with the four-component model marks it.
                    If slurryCalcType = slurrycalcEnum.slurrycalcMinimal Or (Not All And slurryModelType = viscModelConsts.viscFourComponentModel) Then TXT_Mus.BackColor = gcol
                End If
            End If
        ElseIf eventArgs.KeyCode = Keys.F1 Then
            ' F1 reuses the help button's click handler, passing the button as sender.
            BTN_Help_Click(BTN_Help, New System.EventArgs())
        End If
    End Sub

    Private Sub SystemPropertiesForm_Fathom_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.DoubleClick
        ' A double-click highlights the required inputs the same way as F2.
        SystemPropertiesForm_Fathom_KeyDown(Me, New System.Windows.Forms.KeyEventArgs(Keys.F2))
    End Sub

End Class

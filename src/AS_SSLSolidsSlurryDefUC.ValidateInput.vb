' Flags solids and slurry inputs that are missing or out of range by putting an undefined icon and
' a tooltip beside the field, and clears the icon once the value passes. ValidateInput reads the
' solid source, the calculation method and the slurry model once. It then takes one of two
' near-parallel branches, one for user-entered solids and one for database solids. Each branch
' tests field text with CommonNumbers.ValueOK and sets the icons through Graphics. The icons are
' shared state: the d85 ordering test reads the d50 icon back through Graphics.ControlDefined, so
' the d50 block must stay ahead of it.
Option Compare Text

Imports DevExpress.XtraEditors
Imports DevExpress.Spreadsheet
Imports CDC = ImpMDBInterface.ComponentDataClasses
Imports Support = ImpMDBInterface.Support

Partial Class AS_SSLSolidsSlurryDefUC : Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Shows or hides the undefined icon on each solids and slurry input for the current solid
    ''' source, calculation method and slurry model. Each checked control gets an explicit show or
    ''' hide, so an icon from an earlier pass is cleared. Controls a branch does not touch keep the
    ''' state they already had.
    ''' </summary>
    Private Sub ValidateInput()
        ' In EXE_Mode, any runtime error resumes at the next statement and the remaining checks
        ' still run. An example is CType on non-numeric grid text below. Otherwise the error
        ' leaves this method, and icons further down are not updated.
        If EXE_Mode Then On Error Resume Next

        Dim solidsource As solidsourceEnum
        Dim Calculationsource As slurrycalcEnum
        Dim viscmodel As viscModelConsts
        Dim blnMsgBoxDispatched As Boolean = False
        solidsource = CommonControls.GetOption(FRM_SolidProps, -1)
        ' Calculationsource is compared below with Simplified, Detailed and Minimal. Tests written
        ' as "not Simplified" also admit any other value this call returns.
        Calculationsource = CommonControls.GetOption(FRM_CalcMethod, -1)
        viscmodel = CMB_SlurryModel.SelectedValue

        If Not blnMsgBoxDispatched Then

            ' A solidsource other than None, User or Database matches no Case below, so no field
            ' icon changes and only the viscosity override check after the Select runs.
            Select Case solidsource

                Case solidsourceEnum.solidsourceNone
                    ' The amount icon appears only when all three hold: the model is not
                    ' Newtonian, OPT_Database_Unspecified is unchecked, and SlurryMode() is not
                    ' Alcoa. VB's And does not short-circuit, so SlurryMode() is called every time
                    ' this case runs. Example: Wilson-Addie-Clift in a non-Alcoa mode with that
                    ' option unchecked shows the icon, and switching to Newtonian hides it.
                    If Not (viscmodel = viscModelConsts.viscNewtonian) And Not (OPT_Database_Unspecified.Checked) And Not SlurryMode() = slurrymodeEnum.slurrymodeAlcoa Then
                        ' The message inserts the name that GetViscText returns for the currently
                        ' selected model.
                        Graphics.ShowControlUndefinedIcon(TXT_SolidAmount, ArrowDirection.Right, ToolTip1, "A solid must be defined on the Solids Definition panel to use the " & ComponentData.SystemData.ViscosityData.GetViscText(CMB_SlurryModel.SelectedValue) & ".")
                    Else
                        ' Hiding in every other combination clears an icon left by an earlier
                        ' pass, for instance after the user switches the model to Newtonian.
                        Graphics.HideControlUndefinedIcon(TXT_SolidAmount)
                    End If
                    ' Only the amount field can be flagged without a solid; every other solids
                    ' icon listed here is hidden before leaving.
                    Graphics.HideControlUndefinedIcon(TXT_SolidM)
                    Graphics.HideControlUndefinedIcon(TXT_SolidTermVelParam)
                    Graphics.HideControlUndefinedIcon(TXT_SolidDensity)
                    Graphics.HideControlUndefinedIcon(TXT_SolidD50)
                    Graphics.HideControlUndefinedIcon(TXT_SolidD85)
                    Graphics.HideControlUndefinedIcon(TXT_SolidD100)
                    ' LBL_4CMUndefinedFiller carries the icon for particle size distribution
                    ' problems raised further down under the 4-Component and Wasp-Durand models,
                    ' so it is cleared along with the field icons.
                    Graphics.HideControlUndefinedIcon(LBL_4CMUndefinedFiller)
                    ' Leaving here also skips the viscosity override check after the Select.
                    ' TXT_SolidBulkModulus, TXT_Mus, TXT_VsmValue, TXT_BedCb and the Wasp fields
                    ' keep their current icon state.
                    Exit Sub
                ' User-entered solids: each field is tested on its own text, and the tooltips name
                ' the plain field with no Override wording.
                Case solidsourceEnum.solidsourceUser
                    ' Density is required in this branch under every calculation method and slurry
                    ' model.
                    If CommonNumbers.ValueOK(TXT_SolidDensity.Text, 0, , System.Single.MaxValue, , CommonNumbers.ValidationDataType.Float) = False Then
                        Graphics.ShowControlUndefinedIcon(TXT_SolidDensity, ArrowDirection.Right, ToolTip1, "Solids Density must be greater than 0")
                    Else
                        Graphics.HideControlUndefinedIcon(TXT_SolidDensity)
                    End If

                    ' d50 is required for Wilson-Addie-Clift under any method other than
                    ' Simplified. Example: Simplified with Wilson-Addie-Clift hides the icon
                    ' whatever the text holds, so an empty d50 then raises nothing.
                    If (Not Calculationsource = slurrycalcEnum.slurrycalcSimplified) And (CMB_SlurryModel.SelectedValue = viscModelConsts.viscWilsonAddieClift) Then
                        If CommonNumbers.ValueOK(TXT_SolidD50.Text, 0, , System.Single.MaxValue, , CommonNumbers.ValidationDataType.Float) = False Then
                            Graphics.ShowControlUndefinedIcon(TXT_SolidD50, ArrowDirection.Right, ToolTip1, "d50 Size must be greater than 0")
                        Else
                            Graphics.HideControlUndefinedIcon(TXT_SolidD50)
                        End If
                    Else
                        ' The icon is hidden here rather than left alone, so switching to
                        ' Simplified or to another model clears an earlier d50 icon.
                        Graphics.HideControlUndefinedIcon(TXT_SolidD50)
                    End If

                    ' d85 is needed only when M is calculated rather than user-specified, the
                    ' method is not Simplified, and the model is Wilson-Addie-Clift.
                    If (Not Calculationsource = slurrycalcEnum.slurrycalcSimplified And OPT_SolidMCalc_Calculated.Checked = True) And (CMB_SlurryModel.SelectedValue = viscModelConsts.viscWilsonAddieClift) Then
                        ' The d85 >= d50 comparison runs only after this check passes. A blank or
                        ' non-positive d85 therefore gets the positive-value message, never the
                        ' ordering one.
                        If CommonNumbers.ValueOK(TXT_SolidD85.Text, 0, , System.Single.MaxValue, , CommonNumbers.ValidationDataType.Float) = False Then
                            Graphics.ShowControlUndefinedIcon(TXT_SolidD85, ArrowDirection.Right, ToolTip1, "d85 Size must be greater than 0")
                        Else
                            Graphics.HideControlUndefinedIcon(TXT_SolidD85)

                            ' This depends on the d50 check above having already run, because the
                            ' comparison is made only when d50 carries no undefined icon. Both
                            ' sizes are converted to feet first. For example, d85 = 0.5 mm (about
                            ' 0.00164 ft) against d50 = 0.02 in (about 0.00167 ft) is flagged,
                            ' even though 0.5 > 0.02.
                            If Graphics.ControlDefined(TXT_SolidD50) Then
                                ' The comparison is strict, so equal sizes pass. For example, d85
                                ' = d50 = 0.1 mm leaves the icon hidden.
                                If CommonNumbers.CSingle(TXT_SolidD85.Text) * Units_Mod.Convert_To_Feet(CMB_SolidD85Units.Text) < CommonNumbers.CSingle(TXT_SolidD50.Text) * Units_Mod.Convert_To_Feet(CMB_SolidD50Units.Text) Then
                                    ' This replaces the hide done just above, so a d85 that is
                                    ' positive but smaller than d50 still ends flagged.
                                    Graphics.ShowControlUndefinedIcon(TXT_SolidD85, ArrowDirection.Right, ToolTip1, "The d85 value must be greater than or equal to the d50 value.")

                                End If
                            End If
                        End If
                    Else
                        ' Under Simplified, with M user-specified, or with a model other than
                        ' Wilson-Addie-Clift, d85 is not checked. Its icon is cleared, including
                        ' one raised earlier by the ordering test.
                        Graphics.HideControlUndefinedIcon(TXT_SolidD85)
                    End If

                    ' Bulk modulus is required in this branch regardless of method and model, so a
                    ' Newtonian slurry with user solids still needs a positive value.
                    If CommonNumbers.ValueOK(TXT_SolidBulkModulus.Text, 0, , System.Single.MaxValue, , CommonNumbers.ValidationDataType.Float) = False Then
                        Graphics.ShowControlUndefinedIcon(TXT_SolidBulkModulus, ArrowDirection.Right, ToolTip1, "Solids Bulk Modulus must be greater than 0")
                    Else
                        Graphics.HideControlUndefinedIcon(TXT_SolidBulkModulus)
                    End If


                    ' The terminal velocity parameter is needed only under Detailed with
                    ' Wilson-Addie-Clift. Per the message, 0 is excluded and 1 is allowed.
                    If (Calculationsource = slurrycalcEnum.slurrycalcDetailed) And (CMB_SlurryModel.SelectedValue = viscModelConsts.viscWilsonAddieClift) Then
                        ' ValueOK receives 0 and 1 as its limits. Example: 0.5 passes, while 1.2
                        ' and, by its message, 0 are flagged.
                        If CommonNumbers.ValueOK(TXT_SolidTermVelParam.Text, 0, , 1, , CommonNumbers.ValidationDataType.Float) = False Then
                            Graphics.ShowControlUndefinedIcon(TXT_SolidTermVelParam, ArrowDirection.Right, ToolTip1, "Terminal Velocity must be greater than 0 and less than or equal to 1.")
                        Else
                            Graphics.HideControlUndefinedIcon(TXT_SolidTermVelParam)
                        End If
                    Else
                        ' Under Simplified or Minimal, or with any model other than
                        ' Wilson-Addie-Clift, the parameter is not checked and any earlier icon is
                        ' cleared.
                        Graphics.HideControlUndefinedIcon(TXT_SolidTermVelParam)
                    End If

                    ' Example: Minimal with OPT_SolidMCalc_User checked and Wilson-Addie-Clift
                    ' requires a positive M. Detailed with Calculated checked falls to the Else
                    ' and hides the icon.
                    If (OPT_SolidMCalc_User.Checked And Not Calculationsource = slurrycalcEnum.slurrycalcSimplified) And (CMB_SlurryModel.SelectedValue = viscModelConsts.viscWilsonAddieClift) Then
                        If CommonNumbers.ValueOK(TXT_SolidM.Text, 0, , System.Single.MaxValue, , CommonNumbers.ValidationDataType.Float) = False Then
                            Graphics.ShowControlUndefinedIcon(TXT_SolidM, ArrowDirection.Right, ToolTip1, "User Specified M Value must be greater than 0")
                        Else
                            Graphics.HideControlUndefinedIcon(TXT_SolidM)
                        End If
                    Else
                        ' A calculated M under Simplified is flagged on the M field itself. In the
                        ' user branch this applies only for Wilson-Addie-Clift.
                        If OPT_SolidMCalc_Calculated.Checked And Calculationsource = slurrycalcEnum.slurrycalcSimplified And (CMB_SlurryModel.SelectedValue = viscModelConsts.viscWilsonAddieClift) Then
                            ' This icon reports a conflict between the M option and the method,
                            ' not a bad value. It is shown even when TXT_SolidM holds a valid
                            ' number.
                            Graphics.ShowControlUndefinedIcon(TXT_SolidM, ArrowDirection.Right, ToolTip1, "The Simplified slurry model requires a User Specified M Value.")
                        Else
                            ' This also covers every model other than Wilson-Addie-Clift, where M
                            ' is never flagged.
                            Graphics.HideControlUndefinedIcon(TXT_SolidM)
                        End If

                    End If

                    ' Index 2 is a position in the list, so reordering CMB_VSMCalcMethod's items
                    ' changes which choice requires a value. In this branch the check applies
                    ' under every slurry model.
                    If CMB_VSMCalcMethod.SelectedIndex = 2 Then
                        ' The typed Vsm must be positive. When another calculation choice is
                        ' selected, the field is not checked and its icon is cleared.
                        If CommonNumbers.ValueOK(TXT_VsmValue.Text, 0, , System.Single.MaxValue, , CommonNumbers.ValidationDataType.Float) = False Then
                            Graphics.ShowControlUndefinedIcon(TXT_VsmValue, ArrowDirection.Right, ToolTip1, "Deposition Velocity (Vsm) Value must be greater than 0")
                        Else
                            Graphics.HideControlUndefinedIcon(TXT_VsmValue)

                        End If
                    Else
                        Graphics.HideControlUndefinedIcon(TXT_VsmValue)
                    End If

                    ' And binds tighter than Or, so this reads (Minimal And Wilson-Addie-Clift) Or
                    ' 4-Component. The 4-Component Model therefore checks the sliding friction
                    ' coefficient under every calculation method.
                    If (Calculationsource = slurrycalcEnum.slurrycalcMinimal And viscmodel = viscModelConsts.viscWilsonAddieClift Or viscmodel = viscModelConsts.viscFourComponentModel) Then
                        ' Example: Minimal with Wilson-Addie-Clift, or the 4-Component Model under
                        ' Detailed, each needs a positive coefficient. Detailed with
                        ' Wilson-Addie-Clift hides the icon.
                        If CommonNumbers.ValueOK(TXT_Mus.Text, 0, , System.Single.MaxValue, , CommonNumbers.ValidationDataType.Float) = False Then
                            Graphics.ShowControlUndefinedIcon(TXT_Mus, ArrowDirection.Right, ToolTip1, "Sliding Friction Coefficient must be greater than 0")
                        Else
                            Graphics.HideControlUndefinedIcon(TXT_Mus)
                        End If
                    Else
                        Graphics.HideControlUndefinedIcon(TXT_Mus)
                    End If

                    ' An item must be selected for .value to be read. Concentration types other
                    ' than these four leave the TXT_SolidAmount icon as it was.
                    Select Case CMB_SlurryConcType.SelectedItem.value
                        ' Grams per liter and solids ratio have only a lower bound here. The upper
                        ' limit is Single.MaxValue, so 5000 passes.
                        Case Fluid.conctypeEnum.conctypeGramsPerLiter, Fluid.conctypeEnum.conctypeSolidsRatio
                            If CommonNumbers.ValueOK(TXT_SolidAmount.Text, 0, , System.Single.MaxValue, , CommonNumbers.ValidationDataType.Float) = False Then
                                Graphics.ShowControlUndefinedIcon(TXT_SolidAmount, ArrowDirection.Right, ToolTip1, "Solids concentration added must be greater than 0.")
                            Else
                                Graphics.HideControlUndefinedIcon(TXT_SolidAmount)
                            End If
                        Case Fluid.conctypeEnum.conctypeVolFraction, Fluid.conctypeEnum.conctypeMassFraction
                            ' Option Compare Text makes this match case-insensitive. Percent
                            ' allows values between 0 and 100 and a fraction between 0 and 1, both
                            ' ends excluded. So 25 passes as Percent but is flagged as a fraction.
                            If CMB_SolidConcentrationUnits.Text = "Percent" Then
                                If CommonNumbers.ValueOK(TXT_SolidAmount.Text, 0, , 100, False, CommonNumbers.ValidationDataType.Float) = False Then
                                    Graphics.ShowControlUndefinedIcon(TXT_SolidAmount, ArrowDirection.Right, ToolTip1, "Solids concentration added must be greater than 0 and less than 100.")
                                Else
                                    Graphics.HideControlUndefinedIcon(TXT_SolidAmount)
                                End If
                            Else
                                If CommonNumbers.ValueOK(TXT_SolidAmount.Text, 0, , 1, False, CommonNumbers.ValidationDataType.Float) = False Then
                                    Graphics.ShowControlUndefinedIcon(TXT_SolidAmount, ArrowDirection.Right, ToolTip1, "Solids concentration added must be greater than 0 and less than 1.")
                                Else
                                    Graphics.HideControlUndefinedIcon(TXT_SolidAmount)
                                End If
                            End If

                    End Select

                    ' Unit text "Percent" sets an upper limit of 100, and any other unit text sets
                    ' a limit of 1. Example: 0.5 passes as a fraction, while 50 is flagged.
                    If CMB_BedCbUnits.Text = "Percent" Then
                        ' An empty field is not flagged, because AndAlso skips ValueOK, which
                        ' makes Bed Concentration optional. Per the message, 0 is accepted and the
                        ' upper limit is not. In the user branch this runs under every slurry
                        ' model.
                        If (Not String.IsNullOrEmpty(TXT_BedCb.Text)) AndAlso CommonNumbers.ValueOK(TXT_BedCb.Text, 0, True, 100, False, CommonNumbers.ValidationDataType.Float) = False Then
                            Graphics.ShowControlUndefinedIcon(TXT_BedCb, ArrowDirection.Right, ToolTip1, "Bed Concentration must be greater or equal to 0 and less than 100.")
                        Else
                            Graphics.HideControlUndefinedIcon(TXT_BedCb)
                        End If
                    Else
                        If (Not String.IsNullOrEmpty(TXT_BedCb.Text)) AndAlso CommonNumbers.ValueOK(TXT_BedCb.Text, 0, True, 1, False, CommonNumbers.ValidationDataType.Float) = False Then
                            Graphics.ShowControlUndefinedIcon(TXT_BedCb, ArrowDirection.Right, ToolTip1, "Bed Concentration must be greater or equal to 0 and less than 1.")
                        Else
                            Graphics.HideControlUndefinedIcon(TXT_BedCb)
                        End If

                    End If
                    ' Max particle size is required only for the 4-Component Model. Every other
                    ' model hides its icon, Wilson-Addie-Clift included.
                    If (CMB_SlurryModel.SelectedValue = viscModelConsts.viscFourComponentModel) Then
                        If CommonNumbers.ValueOK(TXT_SolidD100.Text, 0, , System.Single.MaxValue, , CommonNumbers.ValidationDataType.Float) = False Then
                            Graphics.ShowControlUndefinedIcon(TXT_SolidD100, ArrowDirection.Right, ToolTip1, "Max Particle Size must be greater than 0.")
                        Else
                            Graphics.HideControlUndefinedIcon(TXT_SolidD100)
                        End If
                    Else
                        Graphics.HideControlUndefinedIcon(TXT_SolidD100)
                    End If
                    ' The distribution tests in this chain all report through the single
                    ' LBL_4CMUndefinedFiller icon. At most one of their messages remains on it
                    ' after a pass.
                    If (CMB_SlurryModel.SelectedValue = viscModelConsts.viscFourComponentModel) Then
                        ' AFTListGetIndex maps the distribution mode to its list position, so the
                        ' check does not depend on item order. Both mesh and mesh_spaced are
                        ' accepted.
                        If Not CMB_SizeMeshType.SelectedIndex = Me.CMB_SizeMeshType.AFTListGetIndex(Particles.particle_size_dist_mode.mesh) And Not CMB_SizeMeshType.SelectedIndex = Me.CMB_SizeMeshType.AFTListGetIndex(Particles.particle_size_dist_mode.mesh_spaced) Then
                            ' Example: a histogram distribution chosen with the 4-Component Model
                            ' ends here with this message, and the 100 check is not reached.
                            Graphics.ShowControlUndefinedIcon(LBL_4CMUndefinedFiller, ArrowDirection.Right, ToolTip1, "A mesh type Particle Size Distribution is required for the 4-Component Model.")
                        Else
                            Graphics.HideControlUndefinedIcon(LBL_4CMUndefinedFiller)
                            ' Declared without a value, InclusionCheck starts False on each call,
                            ' so a match found on an earlier call does not carry over.
                            Dim InclusionCheck As Boolean
                            Dim introwcount As Int32
                            ' Row 0 is skipped. Column 2 must hold exactly the text "100", so
                            ' "100.0" or " 100" does not satisfy the check.
                            For introwcount = 1 To GRD_MeshData.Rows - 1
                                If GRD_MeshData.TextMatrix(introwcount, 2) = "100" Then
                                    InclusionCheck = True
                                    ' The search stops at the first match, since one row reading
                                    ' 100 is enough.
                                    Exit For
                                End If
                            Next
                            ' The icon hidden above is shown again when no row matched, including
                            ' when the grid has no data rows.
                            If InclusionCheck = False Then
                                Graphics.ShowControlUndefinedIcon(LBL_4CMUndefinedFiller, ArrowDirection.Right, ToolTip1, "The particle size distribution must have a mesh size corresponding to 100% retention.")
                            End If
                        End If
                    ElseIf CMB_SlurryModel.SelectedValue = viscModelConsts.viscWASPMethod Then
                        ' Wasp-Durand needs a histogram distribution. Its column 2 entries are
                        ' summed below and must come to 1.
                        If Not CMB_SizeMeshType.SelectedIndex = Me.CMB_SizeMeshType.AFTListGetIndex(Particles.particle_size_dist_mode.histogram) Then
                            Graphics.ShowControlUndefinedIcon(LBL_4CMUndefinedFiller, ArrowDirection.Right, ToolTip1, "A histogram type Particle Size Distribution is required for the Wasp-Durand Heterogeneous Model.")
                        Else
                            Graphics.HideControlUndefinedIcon(LBL_4CMUndefinedFiller)
                            ' The total is kept as a Single, so the tolerance test below, not
                            ' exact equality, decides the result.
                            Dim sngSizeCheck As Single = 0
                            Dim introwcount As Int32
                            ' Blank cells and values of 0 or less are left out of the sum.
                            ' Non-numeric text makes CType raise an error.
                            For introwcount = 1 To GRD_MeshData.Rows - 1
                                If Not String.IsNullOrEmpty(GRD_MeshData.TextMatrix(introwcount, 2)) Then
                                    ' The sign test converts with CType to Double, while the sum
                                    ' adds CommonNumbers.CSingle of the same text. Negative
                                    ' entries are skipped rather than flagged. Example: rows 0.5,
                                    ' -0.2 and 0.5 sum to 1, the same total as 0.5 and 0.5 alone.
                                    If CType(GRD_MeshData.TextMatrix(introwcount, 2), Double) > 0 Then
                                        sngSizeCheck += CommonNumbers.CSingle(GRD_MeshData.TextMatrix(introwcount, 2))
                                    End If
                                End If
                            Next
                            ' This uses a tolerance rather than =, since Single sums seldom land
                            ' exactly on 1; 0.1 added ten times gives 1.0000001. Example: 0.25 +
                            ' 0.25 + 0.5 passes.
                            If Not CommonNumbers.NearRealNumbers(sngSizeCheck, 1, 0.99999) Then
                                ' When shown, the message carries the total reached, such as 0.75
                                ' for rows 0.25 and 0.5.
                                Graphics.ShowControlUndefinedIcon(LBL_4CMUndefinedFiller, ArrowDirection.Right, ToolTip1, "The sum of all solid fractions must be 1, but is currently " & sngSizeCheck.ToString() & ".")
                            End If
                        End If
                    Else
                        ' Models other than 4-Component and Wasp-Durand need no distribution, so
                        ' the shared label's icon is cleared.
                        Graphics.HideControlUndefinedIcon(LBL_4CMUndefinedFiller)
                    End If
                    ' Output Control Wasp
                    If CMB_SlurryModel.AFTListSelectedValue = viscModelConsts.viscWASPMethod Then
                        ' With the frame unchecked, the icons on the constant viscosity and yield
                        ' stress fields are left as they were.
                        If FRM_WaspApparentSlurry.AFTChecked Then

                            ' Constant apparent viscosity is required only when its user-specified
                            ' option is chosen. Otherwise any earlier icon on the field is
                            ' cleared.
                            If OPT_WaspApparentSlurry_UserSpecifiedVisc.Checked Then
                                If CommonNumbers.ValueOK(TXT_WaspApparentSlurry_ConstantVisc.Text, 0, , Single.MaxValue, , CommonNumbers.ValidationDataType.Float) = False Then
                                    Graphics.ShowControlUndefinedIcon(TXT_WaspApparentSlurry_ConstantVisc, ArrowDirection.Right, ToolTip1, "Constant Apparent Viscosity must be greater than 0.")
                                Else
                                    Graphics.HideControlUndefinedIcon(TXT_WaspApparentSlurry_ConstantVisc)
                                End If
                            Else
                                Graphics.HideControlUndefinedIcon(TXT_WaspApparentSlurry_ConstantVisc)
                            End If

                            ' The yield stress field needs a positive value only while
                            ' CHK_Wasp_UseHanks is ticked.
                            If CHK_Wasp_UseHanks.Checked Then
                                If CommonNumbers.ValueOK(TXT_WaspHanks_YieldStress.Text, 0, , Single.MaxValue, , CommonNumbers.ValidationDataType.Float) = False Then
                                    Graphics.ShowControlUndefinedIcon(TXT_WaspHanks_YieldStress, ArrowDirection.Right, ToolTip1, "Apparent Yield Stress must be greater than 0.")
                                Else
                                    Graphics.HideControlUndefinedIcon(TXT_WaspHanks_YieldStress)
                                End If
                            Else
                                Graphics.HideControlUndefinedIcon(TXT_WaspHanks_YieldStress)
                            End If

                        End If
                    End If


                ' Database solids: the same fields as in the user branch are tested, but each
                ' value tooltip gains " Override" when that field's override box is ticked. d85,
                ' Vsm and bed concentration follow narrower conditions, noted below.
                Case solidsourceEnum.solidsourceDatabase
                    If CommonNumbers.ValueOK(TXT_SolidDensity.Text, 0, , System.Single.MaxValue, , CommonNumbers.ValidationDataType.Float) = False Then
                        ' The tooltip says "Solids Density Override" when the override box is
                        ' checked, and plain "Solids Density" otherwise.
                        Graphics.ShowControlUndefinedIcon(TXT_SolidDensity, ArrowDirection.Right, ToolTip1, "Solids Density" & If(CHK_SolidDensityOverride.Checked, " Override", "") & " must be greater than 0")
                    Else
                        Graphics.HideControlUndefinedIcon(TXT_SolidDensity)
                    End If

                    ' d50 is tested under the same method and model conditions as in the user
                    ' branch.
                    If (Not Calculationsource = slurrycalcEnum.slurrycalcSimplified) And (CMB_SlurryModel.SelectedValue = viscModelConsts.viscWilsonAddieClift) Then
                        If CommonNumbers.ValueOK(TXT_SolidD50.Text, 0, , System.Single.MaxValue, , CommonNumbers.ValidationDataType.Float) = False Then
                            ' Example: with CHK_SolidD50Override ticked, the tooltip reads "d50
                            ' Size Override must be greater than 0".
                            Graphics.ShowControlUndefinedIcon(TXT_SolidD50, ArrowDirection.Right, ToolTip1, "d50 Size" & If(CHK_SolidD50Override.Checked, " Override", "") & " must be greater than 0")
                        Else
                            Graphics.HideControlUndefinedIcon(TXT_SolidD50)
                        End If
                    Else
                        Graphics.HideControlUndefinedIcon(TXT_SolidD50)
                    End If

                    ' In the database branch d85 is needed only under Detailed, not under every
                    ' method other than Simplified.
                    If (Calculationsource = slurrycalcEnum.slurrycalcDetailed And OPT_SolidMCalc_Calculated.Checked = True) And (CMB_SlurryModel.SelectedValue = viscModelConsts.viscWilsonAddieClift) Then
                        ' Example: Minimal with Wilson-Addie-Clift and a calculated M tests d85 in
                        ' the user branch, but hides its icon here.
                        If CommonNumbers.ValueOK(TXT_SolidD85.Text, 0, , System.Single.MaxValue, , CommonNumbers.ValidationDataType.Float) = False Then
                            Graphics.ShowControlUndefinedIcon(TXT_SolidD85, ArrowDirection.Right, ToolTip1, "d85 Size" & If(CHK_SolidD85Override.Checked, " Override", "") & " must be greater than 0")
                        Else
                            Graphics.HideControlUndefinedIcon(TXT_SolidD85)

                            ' As in the user branch, the ordering test runs only when d50 carries
                            ' no icon, so the d50 block above must stay first.
                            If Graphics.ControlDefined(TXT_SolidD50) Then
                                ' The text is multiplied before CSingle is applied. So here VB's
                                ' implicit string-to-number conversion parses the entry, not
                                ' CommonNumbers.CSingle.
                                If CommonNumbers.CSingle(TXT_SolidD85.Text * Units_Mod.Convert_To_Feet(CMB_SolidD85Units.Text)) < CommonNumbers.CSingle(TXT_SolidD50.Text * Units_Mod.Convert_To_Feet(CMB_SolidD50Units.Text)) Then
                                    Graphics.ShowControlUndefinedIcon(TXT_SolidD85, ArrowDirection.Right, ToolTip1, "The d85 value must be greater than or equal to the d50 value.")
                                End If
                            End If
                        End If
                    Else
                        Graphics.HideControlUndefinedIcon(TXT_SolidD85)
                    End If

                    ' Bulk modulus is required here under every method and model, as it is for
                    ' user solids.
                    If CommonNumbers.ValueOK(TXT_SolidBulkModulus.Text, 0, , System.Single.MaxValue, , CommonNumbers.ValidationDataType.Float) = False Then
                        Graphics.ShowControlUndefinedIcon(TXT_SolidBulkModulus, ArrowDirection.Right, ToolTip1, "Solids Bulk Modulus must be greater than 0")
                    Else
                        Graphics.HideControlUndefinedIcon(TXT_SolidBulkModulus)
                    End If

                    ' Terminal velocity follows the user-branch rule: it is checked only under
                    ' Detailed with Wilson-Addie-Clift, and the override wording is added to the
                    ' message when its box is ticked.
                    If (Calculationsource = slurrycalcEnum.slurrycalcDetailed) And (CMB_SlurryModel.SelectedValue = viscModelConsts.viscWilsonAddieClift) Then
                        If CommonNumbers.ValueOK(TXT_SolidTermVelParam.Text, 0, , 1, , CommonNumbers.ValidationDataType.Float) = False Then
                            Graphics.ShowControlUndefinedIcon(TXT_SolidTermVelParam, ArrowDirection.Right, ToolTip1, "Terminal Velocity" & If(CHK_SolidTermVelParamOverride.Checked, " Override", "") & " must be greater than 0 and less than or equal to 1.")
                        Else
                            Graphics.HideControlUndefinedIcon(TXT_SolidTermVelParam)
                        End If
                    Else
                        Graphics.HideControlUndefinedIcon(TXT_SolidTermVelParam)
                    End If

                    ' The M rules match the user branch: a user-specified M is tested for
                    ' Wilson-Addie-Clift outside Simplified.
                    If (OPT_SolidMCalc_User.Checked And Not Calculationsource = slurrycalcEnum.slurrycalcSimplified) And (CMB_SlurryModel.SelectedValue = viscModelConsts.viscWilsonAddieClift) Then
                        If CommonNumbers.ValueOK(TXT_SolidM.Text, 0, , System.Single.MaxValue, , CommonNumbers.ValidationDataType.Float) = False Then
                            Graphics.ShowControlUndefinedIcon(TXT_SolidM, ArrowDirection.Right, ToolTip1, "User Specified M Value must be greater than 0")
                        Else
                            Graphics.HideControlUndefinedIcon(TXT_SolidM)
                        End If
                    Else
                        ' Here a calculated M under Simplified is flagged only for
                        ' Wilson-Addie-Clift.
                        If OPT_SolidMCalc_Calculated.Checked And Calculationsource = slurrycalcEnum.slurrycalcSimplified And (CMB_SlurryModel.SelectedValue = viscModelConsts.viscWilsonAddieClift) Then
                            ' Unlike the value messages in this branch, this text has no Override
                            ' suffix.
                            Graphics.ShowControlUndefinedIcon(TXT_SolidM, ArrowDirection.Right, ToolTip1, "The Simplified slurry model requires a User Specified M Value.")
                        Else
                            Graphics.HideControlUndefinedIcon(TXT_SolidM)
                        End If

                    End If

                    ' In the database branch the deposition velocity is required only for
                    ' Wilson-Addie-Clift.
                    If ((CMB_VSMCalcMethod.SelectedIndex = 2) And (CMB_SlurryModel.SelectedValue = viscModelConsts.viscWilsonAddieClift)) Then
                        ' Example: index 2 with the 4-Component Model checks Vsm for user solids,
                        ' but hides the icon here.
                        If CommonNumbers.ValueOK(TXT_VsmValue.Text, 0, , System.Single.MaxValue, , CommonNumbers.ValidationDataType.Float) = False Then
                            Graphics.ShowControlUndefinedIcon(TXT_VsmValue, ArrowDirection.Right, ToolTip1, "Deposition Velocity (Vsm) Value must be greater than 0")
                        Else
                            Graphics.HideControlUndefinedIcon(TXT_VsmValue)

                        End If
                    Else
                        Graphics.HideControlUndefinedIcon(TXT_VsmValue)
                    End If

                    ' As in the user branch, And binds before Or, so the 4-Component Model needs a
                    ' friction coefficient under every calculation method.
                    If (Calculationsource = slurrycalcEnum.slurrycalcMinimal And viscmodel = viscModelConsts.viscWilsonAddieClift Or viscmodel = viscModelConsts.viscFourComponentModel) Then
                        ' The same friction rule as in the user branch applies, including the
                        ' 4-Component Model under every method.
                        If CommonNumbers.ValueOK(TXT_Mus.Text, 0, , System.Single.MaxValue, , CommonNumbers.ValidationDataType.Float) = False Then
                            Graphics.ShowControlUndefinedIcon(TXT_Mus, ArrowDirection.Right, ToolTip1, "Sliding Friction Coefficient must be greater than 0")
                        Else
                            Graphics.HideControlUndefinedIcon(TXT_Mus)
                        End If
                    Else
                        Graphics.HideControlUndefinedIcon(TXT_Mus)
                    End If

                    ' The concentration limits match the user branch: no upper bound for grams per
                    ' liter and solids ratio, and Percent or fraction bounds for volume and mass
                    ' fraction.
                    Select Case CMB_SlurryConcType.SelectedItem.value
                        Case Fluid.conctypeEnum.conctypeGramsPerLiter, Fluid.conctypeEnum.conctypeSolidsRatio
                            If CommonNumbers.ValueOK(TXT_SolidAmount.Text, 0, , System.Single.MaxValue, , CommonNumbers.ValidationDataType.Float) = False Then
                                Graphics.ShowControlUndefinedIcon(TXT_SolidAmount, ArrowDirection.Right, ToolTip1, "Solids concentration added must be greater than 0.")
                            Else
                                Graphics.HideControlUndefinedIcon(TXT_SolidAmount)
                            End If
                        Case Fluid.conctypeEnum.conctypeVolFraction, Fluid.conctypeEnum.conctypeMassFraction
                            If CMB_SolidConcentrationUnits.Text = "Percent" Then
                                If CommonNumbers.ValueOK(TXT_SolidAmount.Text, 0, , 100, False, CommonNumbers.ValidationDataType.Float) = False Then
                                    Graphics.ShowControlUndefinedIcon(TXT_SolidAmount, ArrowDirection.Right, ToolTip1, "Solids concentration added must be greater than 0 and less than 100.")
                                Else
                                    Graphics.HideControlUndefinedIcon(TXT_SolidAmount)
                                End If
                            Else
                                If CommonNumbers.ValueOK(TXT_SolidAmount.Text, 0, , 1, False, CommonNumbers.ValidationDataType.Float) = False Then
                                    Graphics.ShowControlUndefinedIcon(TXT_SolidAmount, ArrowDirection.Right, ToolTip1, "Solids concentration added must be greater than 0 and less than 1.")
                                Else
                                    Graphics.HideControlUndefinedIcon(TXT_SolidAmount)
                                End If
                            End If

                    End Select
                    ' D100 is required only for the 4-Component Model, as it is for user solids.
                    If CMB_SlurryModel.SelectedValue = viscModelConsts.viscFourComponentModel Then
                        If CommonNumbers.ValueOK(TXT_SolidD100.Text, 0, , System.Single.MaxValue, , CommonNumbers.ValidationDataType.Float) = False Then
                            Graphics.ShowControlUndefinedIcon(TXT_SolidD100, ArrowDirection.Right, ToolTip1, "Max Particle Size must be greater than 0.")
                        Else
                            Graphics.HideControlUndefinedIcon(TXT_SolidD100)
                        End If
                    Else
                        Graphics.HideControlUndefinedIcon(TXT_SolidD100)
                    End If
                    ' The distribution tests repeat the user branch: mesh or mesh_spaced with a
                    ' row reading 100 for the 4-Component Model, and a histogram summing to 1 for
                    ' Wasp-Durand.
                    If CMB_SlurryModel.SelectedValue = viscModelConsts.viscFourComponentModel Then
                        If Not CMB_SizeMeshType.SelectedIndex = Me.CMB_SizeMeshType.AFTListGetIndex(Particles.particle_size_dist_mode.mesh) And Not CMB_SizeMeshType.SelectedIndex = Me.CMB_SizeMeshType.AFTListGetIndex(Particles.particle_size_dist_mode.mesh_spaced) Then
                            Graphics.ShowControlUndefinedIcon(LBL_4CMUndefinedFiller, ArrowDirection.Right, ToolTip1, "A mesh-type Particle Size Distribution is required for the 4-Component Model.")
                        Else
                            Graphics.HideControlUndefinedIcon(LBL_4CMUndefinedFiller)
                            Dim InclusionCheck As Boolean
                            Dim introwcount As Int32
                            ' Rows start at 1 here too, so a grid with one row or fewer leaves
                            ' InclusionCheck False and the label flagged.
                            For introwcount = 1 To GRD_MeshData.Rows - 1
                                If GRD_MeshData.TextMatrix(introwcount, 2) = "100" Then
                                    InclusionCheck = True
                                    Exit For
                                End If
                            Next
                            If InclusionCheck = False Then
                                Graphics.ShowControlUndefinedIcon(LBL_4CMUndefinedFiller, ArrowDirection.Right, ToolTip1, "The particle size distribution must have a mesh size corresponding to 100% retention.")
                            End If
                        End If
                    ElseIf CMB_SlurryModel.SelectedValue = viscModelConsts.viscWASPMethod Then
                        If Not CMB_SizeMeshType.SelectedIndex = Me.CMB_SizeMeshType.AFTListGetIndex(Particles.particle_size_dist_mode.histogram) Then
                            Graphics.ShowControlUndefinedIcon(LBL_4CMUndefinedFiller, ArrowDirection.Right, ToolTip1, "A histogram type Particle Size Distribution is required for the Wasp-Durand Heterogeneous Model.")
                        Else
                            Graphics.HideControlUndefinedIcon(LBL_4CMUndefinedFiller)
                            Dim sngSizeCheck As Single = 0
                            Dim introwcount As Int32
                            ' Blank and non-positive entries are skipped here as well, and
                            ' non-numeric text still raises an error from CType.
                            For introwcount = 1 To GRD_MeshData.Rows - 1
                                If Not String.IsNullOrEmpty(GRD_MeshData.TextMatrix(introwcount, 2)) Then
                                    If CType(GRD_MeshData.TextMatrix(introwcount, 2), Double) > 0 Then
                                        sngSizeCheck += CommonNumbers.CSingle(GRD_MeshData.TextMatrix(introwcount, 2))
                                    End If
                                End If
                            Next
                            ' An all-blank column leaves the sum at 0, and that 0 is the value
                            ' NearRealNumbers compares with 1.
                            If Not CommonNumbers.NearRealNumbers(sngSizeCheck, 1, 0.99999) Then
                                Graphics.ShowControlUndefinedIcon(LBL_4CMUndefinedFiller, ArrowDirection.Right, ToolTip1, "The sum of all solid fractions must be 1, but is currently " & sngSizeCheck.ToString() & ".")
                            End If
                        End If
                    Else
                        Graphics.HideControlUndefinedIcon(LBL_4CMUndefinedFiller)
                    End If

                    ' The Wasp output fields follow the same frame, option and Hanks checkbox
                    ' rules as for user solids.
                    If CMB_SlurryModel.AFTListSelectedValue = viscModelConsts.viscWASPMethod Then
                        If FRM_WaspApparentSlurry.AFTChecked Then
                            If OPT_WaspApparentSlurry_UserSpecifiedVisc.Checked Then
                                If CommonNumbers.ValueOK(TXT_WaspApparentSlurry_ConstantVisc.Text, 0, , Single.MaxValue, , CommonNumbers.ValidationDataType.Float) = False Then
                                    Graphics.ShowControlUndefinedIcon(TXT_WaspApparentSlurry_ConstantVisc, ArrowDirection.Right, ToolTip1, "Constant Apparent Viscosity must be greater than 0.")
                                Else
                                    Graphics.HideControlUndefinedIcon(TXT_WaspApparentSlurry_ConstantVisc)
                                End If
                            Else
                                Graphics.HideControlUndefinedIcon(TXT_WaspApparentSlurry_ConstantVisc)
                            End If

                            If CHK_Wasp_UseHanks.Checked Then
                                If CommonNumbers.ValueOK(TXT_WaspHanks_YieldStress.Text, 0, , Single.MaxValue, , CommonNumbers.ValidationDataType.Float) = False Then
                                    Graphics.ShowControlUndefinedIcon(TXT_WaspHanks_YieldStress, ArrowDirection.Right, ToolTip1, "Apparent Yield Stress must be greater than 0.")
                                Else
                                    Graphics.HideControlUndefinedIcon(TXT_WaspHanks_YieldStress)
                                End If
                            Else
                                Graphics.HideControlUndefinedIcon(TXT_WaspHanks_YieldStress)
                            End If

                        End If
                    End If
                    ' In the database branch Bed Concentration is checked only for
                    ' Wilson-Addie-Clift; other models hide its icon.
                    If viscmodel = viscModelConsts.viscWilsonAddieClift Then
                        ' Example: with a Percent unit, 100 is flagged, while 0 or an empty box
                        ' passes.
                        If CMB_BedCbUnits.Text = "Percent" Then
                            If (Not String.IsNullOrEmpty(TXT_BedCb.Text)) AndAlso CommonNumbers.ValueOK(TXT_BedCb.Text, 0, True, 100, False, CommonNumbers.ValidationDataType.Float) = False Then
                                Graphics.ShowControlUndefinedIcon(TXT_BedCb, ArrowDirection.Right, ToolTip1, "Bed Concentration must be greater or equal to 0 and less than 100.")
                            Else
                                Graphics.HideControlUndefinedIcon(TXT_BedCb)
                            End If
                        Else
                            If (Not String.IsNullOrEmpty(TXT_BedCb.Text)) AndAlso CommonNumbers.ValueOK(TXT_BedCb.Text, 0, True, 1, False, CommonNumbers.ValidationDataType.Float) = False Then
                                Graphics.ShowControlUndefinedIcon(TXT_BedCb, ArrowDirection.Right, ToolTip1, "Bed Concentration must be greater or equal to 0 and less than 1.")
                            Else
                                Graphics.HideControlUndefinedIcon(TXT_BedCb)
                            End If
                        End If
                    Else
                        ' Switching away from Wilson-Addie-Clift clears any bed concentration icon
                        ' left by an earlier pass.
                        Graphics.HideControlUndefinedIcon(TXT_BedCb)
                    End If

            End Select

            ' This runs for user and database sources only, since the None case exits earlier. In
            ' simple slurry mode an unchecked override leaves the viscosity icon as it was; in
            ' other modes the icon is hidden.
            If FormDisplayMode = formmodeEnum.formmodeSimpleSlurry Then
                ' Only CheckState.Checked counts. An Indeterminate box acts like an unchecked one
                ' and leaves the icon as it was.
                If CHK_SlurryViscosityOverride.CheckState = CheckState.Checked Then
                    If CommonNumbers.ValueOK(TXT_SlurryViscosity.Text, 0, , System.Single.MaxValue, , CommonNumbers.ValidationDataType.Float) = False Then
                        Graphics.ShowControlUndefinedIcon(TXT_SlurryViscosity, ArrowDirection.Right, ToolTip1, "Viscosity Override must be greater than 0.")
                    Else
                        Graphics.HideControlUndefinedIcon(TXT_SlurryViscosity)
                    End If
                End If
            Else
                ' Outside simple slurry mode the viscosity field is never flagged, and an icon
                ' from an earlier simple-mode pass is cleared.
                Graphics.HideControlUndefinedIcon(TXT_SlurryViscosity)
            End If

        End If

    End Sub


End Class

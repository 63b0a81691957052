' Event handlers and helpers for the slurry, solid and project-fluid parts of the heat-transfer
' properties control. The override check boxes either make a solid property editable or disable it
' and reload the solid's own value through LoadSolidProperties. The unit combo boxes keep the
' previous unit text in their Tag, convert the shown values from that unit to the newly selected
' one, and then store the new unit in Tag. The alias helpers share NumFluidAlias and the two
' parallel TempCPFluidname arrays, which LoadChempakIntoTree fills while it builds the
' project-fluid tree. Option Compare Text makes every string "=" here case-insensitive, so fluid
' names that differ only in case count as equal.
Option Compare Text

Imports System.Math
Imports EGIS.ShapeFileLib
Imports SysCADModel

Partial Friend Class AS_HeatTransferUC
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Advanced-slurry text boxes whose values the unit handlers below also convert, but only when
    ''' the form is in advanced slurry mode.
    ''' </summary>
    Public WithEvents TXT_SlurryBulkModulusAdv As System.Windows.Forms.TextBox
    Public WithEvents TXT_SlurryThermCondAdv As System.Windows.Forms.TextBox
    Public WithEvents TXT_SlurrySpecificHeatAdv As System.Windows.Forms.TextBox

    ''' <summary>
    ''' Does nothing while LoadFlag is set, and changes controls only when option 2 of the
    ''' solid-properties frame is chosen. Unchecking locks the D85 box and its units and reloads the
    ''' solid's D85. Checking unlocks both and keeps whatever is shown. The highlight toggle runs
    ''' whether or not the option was 2.
    ''' </summary>
    Private Sub CHK_SolidD85Override_CheckStateChanged(eventSender As Object, eventArgs As EventArgs) Handles CHK_SolidD85Override.CheckStateChanged
        If LoadFlag Then Exit Sub


        If CommonControls.GetOption(Me.FRM_SolidProps, -1) = 2 Then
            If CHK_SolidD85Override.CheckState = System.Windows.Forms.CheckState.Unchecked Then
                CommonControls.EnableTextBox(TXT_SolidD85, False, False, False)
                CommonControls.ChangeTextBoxEditing(False, TXT_SolidD85)
                CMB_SolidD85Units.Enabled = False
                LoadSolidProperties(solidsPropertyEnum.solidsPropertyD85)
            Else
                CommonControls.EnableTextBox(TXT_SolidD85, True, False, False)
                CommonControls.ChangeTextBoxEditing(True, TXT_SolidD85)
                CMB_SolidD85Units.Enabled = True
            End If
        End If


        ToggleHighlightTwice()
    End Sub

    ''' <summary>
    ''' Same pattern as the D85 override, applied to solid density and its units combo.
    ''' </summary>
    Private Sub CHK_SolidDensityOverride_CheckStateChanged(eventSender As Object, eventArgs As EventArgs) Handles CHK_SolidDensityOverride.CheckStateChanged
        If LoadFlag Then Exit Sub

        If CommonControls.GetOption(Me.FRM_SolidProps, -1) = 2 Then
            If CHK_SolidDensityOverride.CheckState = System.Windows.Forms.CheckState.Unchecked Then
                CommonControls.EnableTextBox(TXT_SolidDensity, False, False, False)
                CommonControls.ChangeTextBoxEditing(False, TXT_SolidDensity)
                CMB_SolidDensityUnits.Enabled = False
                LoadSolidProperties(solidsPropertyEnum.SolidsPropertyDensity)
            Else
                CommonControls.EnableTextBox(TXT_SolidDensity, True, False, False)
                CommonControls.ChangeTextBoxEditing(True, TXT_SolidDensity)
                CMB_SolidDensityUnits.Enabled = True
            End If
        End If

        ToggleHighlightTwice()
    End Sub
    ''' <summary>
    ''' Unchecking clears and disables both M calculation options, reloads the M exponent and
    ''' disables the calculate button. Checking picks the options by slurry method: simplified
    ''' allows only the user option, otherwise both are enabled and calculated is chosen.
    ''' </summary>
    Private Sub CHK_SolidMOverride_CheckStateChanged(eventSender As Object, eventArgs As EventArgs) Handles CHK_SolidMOverride.CheckStateChanged
        If LoadFlag Then Exit Sub
        If CommonControls.GetOption(Me.FRM_SolidProps, -1) = 2 Then
            If CHK_SolidMOverride.CheckState = System.Windows.Forms.CheckState.Unchecked Then
                CommonControls.EnableTextBox(TXT_SolidM, False, False, False)
                CommonControls.ChangeTextBoxEditing(False, TXT_SolidM)

                OPT_SolidMCalc_User.Checked = False : OPT_SolidMCalc_User.Enabled = False
                OPT_SolidMCalc_Calculated.Checked = False : OPT_SolidMCalc_Calculated.Enabled = False

                LoadSolidProperties(solidsPropertyEnum.solidsPropertyMExponent)

                BTN_SlurryCalcM.Enabled = False

            Else

                ' Each option is first set to False so that the final True assignment is always a
                ' real change and raises that radio button's CheckedChanged.
                If OPT_SlurryCalcMethod_Simplified.Checked Then
                    OPT_SolidMCalc_User.Checked = False : OPT_SolidMCalc_User.Enabled = True
                    OPT_SolidMCalc_Calculated.Checked = False : OPT_SolidMCalc_Calculated.Enabled = False

                    OPT_SolidMCalc_User.Checked = True

                Else
                    OPT_SolidMCalc_User.Checked = False : OPT_SolidMCalc_User.Enabled = True
                    OPT_SolidMCalc_Calculated.Checked = False : OPT_SolidMCalc_Calculated.Enabled = True

                    OPT_SolidMCalc_Calculated.Checked = True
                End If

            End If
        End If

        ToggleHighlightTwice()
    End Sub
    ''' <summary>
    ''' Unchecking disables both K and Xi choices and reloads the solid's VoVs value. Checking
    ''' enables both choices and the text box but selects neither, so the user must pick one.
    ''' </summary>
    Private Sub CHK_SolidTermVelParamOverride_CheckStateChanged(eventSender As Object, eventArgs As EventArgs) Handles CHK_SolidTermVelParamOverride.CheckStateChanged
        If LoadFlag Then Exit Sub


        If CommonControls.GetOption(Me.FRM_SolidProps, -1) = 2 Then
            If CHK_SolidTermVelParamOverride.CheckState = System.Windows.Forms.CheckState.Unchecked Then
                CommonControls.EnableTextBox(TXT_SolidTermVelParam, False, False, False)
                CommonControls.ChangeTextBoxEditing(False, TXT_SolidTermVelParam)

                OPT_TermVelParam_K.Checked = False : OPT_TermVelParam_K.Enabled = False
                OPT_TermVelParam_Xi.Checked = False : OPT_TermVelParam_Xi.Enabled = False

                LoadSolidProperties(solidsPropertyEnum.solidsPropertyVoVs)

            Else

                OPT_TermVelParam_K.Enabled = True
                OPT_TermVelParam_Xi.Enabled = True

                CommonControls.EnableTextBox(TXT_SolidTermVelParam, True, False, False)
                CommonControls.ChangeTextBoxEditing(True, TXT_SolidTermVelParam)

            End If
        End If

        ToggleHighlightTwice()
    End Sub


    ''' <summary>
    ''' Unlike the solid overrides, this handler does not depend on the solid-properties option.
    ''' Unchecking empties the advanced viscosity box as well as locking it.
    ''' </summary>
    Private Sub CHK_ViscosityOverrideAdv_CheckStateChanged(eventSender As Object, eventArgs As EventArgs) Handles CHK_ViscosityOverrideAdv.CheckStateChanged
        If LoadFlag Then Exit Sub

        If CHK_ViscosityOverrideAdv.CheckState = System.Windows.Forms.CheckState.Unchecked Then
            TXT_SlurryViscosityAdv.Text = ""
            CommonControls.EnableTextBox(TXT_SlurryViscosityAdv, False, False, False)
            CommonControls.ChangeTextBoxEditing(False, TXT_SlurryViscosityAdv)

        Else
            CommonControls.EnableTextBox(TXT_SlurryViscosityAdv, True, False, False)
            CommonControls.ChangeTextBoxEditing(True, TXT_SlurryViscosityAdv)
        End If

        ToggleHighlightTwice()
    End Sub
    ''' <summary>
    ''' The combo's Tag holds the unit the values were last shown in. Because VB "And" does not
    ''' short-circuit, every condition is evaluated even when the text is empty. The parentheses
    ''' around cbo.Tag pass it by value.
    ''' </summary>
    Private Sub CMB_BulkModulusUnits_SelectedIndexChanged(eventSender As Object, eventArgs As EventArgs) Handles CMB_BulkModulusUnits.SelectedIndexChanged
        Dim value As Single
        Dim oldunits As String
        Dim cbo As AFTUnitComboBox
        Dim Temp As String

        cbo = CType(CMB_BulkModulusUnits, AFTUnitComboBox)

        ' Conversion is skipped for an empty box, no selection or an unknown old unit. Tag is
        ' still updated at the end, so the unchanged number is then read in the new unit.
        If GetFluidTypeFromForm() > 0 And TXT_BulkModulus.Text <> "" And cbo.SelectedIndex >= 0 And UnitsExist((cbo.Tag)) Then
            oldunits = CMB_BulkModulusUnits.Tag
            value = CSng(CommonNumbers.CSingle(TXT_BulkModulus.Text, False, False))
            value = Units_Mod.ConvertPressure(value, oldunits, cbo.Text, -1.0!)
            TXT_BulkModulus.Text = CommonStrings.ToSTR(value)
        End If

        ' ANALYSIS TYPE
        If FormDisplayMode = formmodeEnum.formmodeAdvancedSlurry Then

            ' Both conversions read the same old unit from Tag, because Tag is only overwritten
            ' after the mode-specific conversion.
            If GetFluidTypeFromForm() > 0 And TXT_SlurryBulkModulusAdv.Text <> "" And cbo.SelectedIndex >= 0 And UnitsExist((cbo.Tag)) Then
                oldunits = cbo.Tag

                Temp = TXT_SlurryBulkModulusAdv.Text
                value = CSng(CommonNumbers.CSingle(Temp, False, False))

                value = Units_Mod.ConvertPressure(value, oldunits, cbo.Text, -1.0!)
                TXT_SlurryBulkModulusAdv.Text = CommonStrings.ToSTR(value)
            End If
        End If

        cbo.Tag = cbo.Text

    End Sub
    ''' <summary>
    ''' In EXE_Mode, runtime errors in this handler are skipped line by line instead of being
    ''' raised.
    ''' </summary>
    Private Sub CMB_SlurryConcType_SelectedIndexChanged(eventSender As Object, eventArgs As EventArgs) Handles CMB_SlurryConcType.SelectedIndexChanged
        If EXE_Mode Then
            On Error Resume Next
        End If

        Dim units As String

        If CMB_SlurryConcType.SelectedIndex >= 0 Then
            Select Case CInt(CMB_SlurryConcType.SelectedItem.Value)
                ' Grams per liter offers a single unit entry and selects it.
                Case Fluid.conctypeEnum.conctypeGramsPerLiter
                    CommonControls.EnableUnitComboBox(CMB_SolidConcentrationUnits, True, False)
                    units = GetCustomDisplayUnit(8, "gram/liter")
                    With CMB_SolidConcentrationUnits
                        .BindStart()
                        .AFTListAdd(units, "gram/liter", 0)
                        .BindEnd()
                        .AFTListSetSelectedItem("gram/liter", True)
                    End With

                Case Fluid.conctypeEnum.conctypeVolFraction, Fluid.conctypeEnum.conctypeMassFraction
                    CommonControls.EnableUnitComboBox(CMB_SolidConcentrationUnits, True, False)
                    Load_Percent_Units(CMB_SolidConcentrationUnits, False)
                ' Solids ratio is unitless, so the list is emptied and the combo is disabled.
                Case Fluid.conctypeEnum.conctypeSolidsRatio
                    CMB_SolidConcentrationUnits.BindStart()
                    CMB_SolidConcentrationUnits.BindEnd()

                    CommonControls.EnableUnitComboBox(CMB_SolidConcentrationUnits, False, True)

            End Select
        End If

        ' Any change of concentration type invalidates the computed slurry properties, including
        ' when nothing is selected.
        ClearProperties()

    End Sub

    ''' <summary>
    ''' Converts only in simple slurry mode, but Tag is updated in every mode. Both densities are
    ''' scaled by the ratio of the two unit factors: with an old factor of 1 and a new factor of
    ''' 0.5, 10 becomes 20.
    ''' </summary>
    Private Sub CMB_SlurryDensityUnits_SelectedIndexChanged(eventSender As Object, eventArgs As EventArgs) Handles CMB_SlurryDensityUnits.SelectedIndexChanged
        Dim value As Single
        Dim oldunits As String
        Dim cbo As AFTUnitComboBox

        cbo = CType(CMB_SlurryDensityUnits, AFTUnitComboBox)

        ' ANALYSIS TYPE
        If FormDisplayMode = formmodeEnum.formmodeSimpleSlurry Then

            ' Only the pure-fluid box is checked for text; the slurry box is converted with the
            ' same old unit whenever this check passes.
            If TXT_PureFluidDensity.Text <> "" And cbo.SelectedIndex >= 0 And UnitsExist((cbo.Tag)) Then
                oldunits = cbo.Tag
                value = CommonNumbers.CSingle(TXT_PureFluidDensity.Text, False, False)

                value = value * Convert_To_lbm_ft3(oldunits) / Convert_To_lbm_ft3(cbo.Text)
                TXT_PureFluidDensity.Text = CommonStrings.ToSTR(value)

                value = CommonNumbers.CSingle(TXT_SlurryDensity.Text, False, False)

                value = value * Convert_To_lbm_ft3(oldunits) / Convert_To_lbm_ft3(cbo.Text)
                TXT_SlurryDensity.Text = CommonStrings.ToSTR(value)
            End If

        End If

        cbo.Tag = cbo.Text

    End Sub
    ''' <summary>
    ''' Same Tag-based conversion as density, applied to pure-fluid and slurry viscosity in simple
    ''' slurry mode.
    ''' </summary>
    Private Sub CMB_SlurryViscosityUnits_SelectedIndexChanged(eventSender As Object, eventArgs As EventArgs) Handles CMB_SlurryViscosityUnits.SelectedIndexChanged
        Dim value As Single
        Dim oldunits As String
        Dim cbo As AFTUnitComboBox

        cbo = CType(CMB_SlurryViscosityUnits, AFTUnitComboBox)

        ' ANALYSIS TYPE
        If FormDisplayMode = formmodeEnum.formmodeSimpleSlurry Then

            If TXT_PureFluidViscosity.Text <> "" And cbo.SelectedIndex >= 0 And UnitsExist((cbo.Tag)) Then
                oldunits = cbo.Tag
                value = CommonNumbers.CSingle(TXT_PureFluidViscosity.Text, False, False)

                value = value * Convert_To_lbm_p_sec_ft(oldunits) / Convert_To_lbm_p_sec_ft(cbo.Text)
                TXT_PureFluidViscosity.Text = CommonStrings.ToSTR(value)

                value = CommonNumbers.CSingle(TXT_SlurryViscosity.Text, False, False)

                value = value * Convert_To_lbm_p_sec_ft(oldunits) / Convert_To_lbm_p_sec_ft(cbo.Text)
                TXT_SlurryViscosity.Text = CommonStrings.ToSTR(value)
            End If
        End If

        cbo.Tag = cbo.Text

    End Sub
    ''' <summary>
    ''' Vapor pressures use ConvertPressure rather than a factor ratio, but the same old-unit and
    ''' Tag rules apply.
    ''' </summary>
    Private Sub CMB_SlurryVPUnits_SelectedIndexChanged(eventSender As Object, eventArgs As EventArgs) Handles CMB_SlurryVPUnits.SelectedIndexChanged
        Dim value As Single
        Dim oldunits As String
        Dim cbo As AFTUnitComboBox

        cbo = CType(CMB_SlurryVPUnits, AFTUnitComboBox)

        ' ANALYSIS TYPE
        If FormDisplayMode = formmodeEnum.formmodeSimpleSlurry Then

            If TXT_PureFluidVP.Text <> "" And cbo.SelectedIndex >= 0 And UnitsExist((cbo.Tag)) Then
                oldunits = cbo.Tag
                value = CommonNumbers.CSingle(TXT_PureFluidVP.Text, False, False)

                value = ConvertPressure(value, oldunits, cbo.Text, -1.0!)
                TXT_PureFluidVP.Text = CommonStrings.ToSTR(value)

                value = CommonNumbers.CSingle(TXT_SlurryVP.Text, False, False)

                value = ConvertPressure(value, oldunits, cbo.Text, -1.0!)
                TXT_SlurryVP.Text = CommonStrings.ToSTR(value)
            End If

        End If
        cbo.Tag = cbo.Text


    End Sub
    ''' <summary>
    ''' A new solid discards computed properties and overrides, resets the D50/D85 unit memory to
    ''' "None", and then reloads the properties. It passes -1 instead of a single property enum.
    ''' </summary>
    Private Sub CMB_SolidName_SelectedIndexChanged(eventSender As Object, eventArgs As EventArgs) Handles CMB_SolidName.SelectedIndexChanged

        Call ClearProperties()

        Call ClearOverrides()
        With Me

            TempD50D85Units = "None"

            Call LoadSolidProperties(CType(-1, solidsPropertyEnum))

        End With

    End Sub
    ''' <summary>
    ''' Calls the form's key-down handler twice with F2. If F2 toggles the highlight, the second
    ''' call restores the prior state while the handler's other work still runs.
    ''' </summary>
    Private Sub ToggleHighlightTwice()
        '' Toggle highlight twice so it can be toggled twice without error.

        SystemPropertiesForm_Fathom_KeyDown(Me, New System.Windows.Forms.KeyEventArgs(Keys.F2))
        SystemPropertiesForm_Fathom_KeyDown(Me, New System.Windows.Forms.KeyEventArgs(Keys.F2))

    End Sub
    ''' <summary>
    ''' Changing concentration units does not convert the concentration; it only clears the computed
    ''' properties.
    ''' </summary>
    Private Sub CMB_SolidConcentrationUnits_SelectedIndexChanged(eventSender As Object, eventArgs As EventArgs) Handles CMB_SolidConcentrationUnits.SelectedIndexChanged

        ClearProperties()
    End Sub
    ''' <summary>
    ''' The base specific heat box is converted in every mode. The advanced slurry box is also
    ''' converted in advanced mode, using the same Tag unit and factor ratio.
    ''' </summary>
    Private Sub CMB_SpecificHeatUnits_SelectedIndexChanged(eventSender As Object, eventArgs As EventArgs) Handles CMB_SpecificHeatUnits.SelectedIndexChanged
        Dim value As Single
        Dim oldunits As String
        Dim cbo As AFTUnitComboBox

        cbo = CType(CMB_SpecificHeatUnits, AFTUnitComboBox)

        If GetFluidTypeFromForm() > 0 And TXT_SpecificHeat.Text <> "" And cbo.SelectedIndex >= 0 And UnitsExist((cbo.Tag)) Then
            oldunits = cbo.Tag
            value = CSng(CommonNumbers.CSingle(TXT_SpecificHeat.Text, False, False))

            value = value * Convert_To_Btu_p_lbm_R(oldunits) / Convert_To_Btu_p_lbm_R(cbo.Text)
            TXT_SpecificHeat.Text = CommonStrings.ToSTR(value)
        End If

        ' ANALYSIS TYPE
        If FormDisplayMode = formmodeEnum.formmodeAdvancedSlurry Then
            '' Specify bulk fluid or slurry properties

            If GetFluidTypeFromForm() > 0 And TXT_SlurrySpecificHeatAdv.Text <> "" And cbo.SelectedIndex >= 0 And UnitsExist((cbo.Tag)) Then
                oldunits = cbo.Tag

                value = CommonNumbers.CSingle(TXT_SlurrySpecificHeatAdv.Text, False, False)

                value = value * Convert_To_Btu_p_lbm_R(oldunits) / Convert_To_Btu_p_lbm_R(cbo.Text)
                TXT_SlurrySpecificHeatAdv.Text = CommonStrings.ToSTR(value)
            End If
        End If

        cbo.Tag = cbo.Text

    End Sub
    ''' <summary>
    ''' Same two-stage conversion as specific heat, applied to thermal conductivity, with Tag
    ''' updated last.
    ''' </summary>
    Private Sub CMB_ThermalConductivityUnits_SelectedIndexChanged(eventSender As Object, eventArgs As EventArgs) Handles CMB_ThermalConductivityUnits.SelectedIndexChanged
        Dim value As Single
        Dim oldunits As String
        Dim cbo As AFTUnitComboBox

        cbo = CType(CMB_ThermalConductivityUnits, AFTUnitComboBox)

        ' Basic Fluid Property
        If GetFluidTypeFromForm() > 0 And TXT_ThermalConductivity.Text <> "" And cbo.SelectedIndex >= 0 And UnitsExist((cbo.Tag)) Then
            oldunits = CMB_ThermalConductivityUnits.Tag
            value = CSng(CommonNumbers.CSingle(TXT_ThermalConductivity.Text, False, False))
            value = value * Convert_To_Btu_p_hr_ft_R(oldunits) / Convert_To_Btu_p_hr_ft_R(cbo.Text)
            TXT_ThermalConductivity.Text = CommonStrings.ToSTR(value)
        End If

        ' ANALYSIS TYPE

        If FormDisplayMode = formmodeEnum.formmodeAdvancedSlurry Then
            '' Specify bulk fluid or slurry properties

            If GetFluidTypeFromForm() > 0 And TXT_SlurryThermCondAdv.Text <> "" And cbo.SelectedIndex >= 0 And UnitsExist((cbo.Tag)) Then
                oldunits = cbo.Tag

                value = CommonNumbers.CSingle(TXT_SlurryThermCondAdv.Text, False, False)

                value = value * Convert_To_Btu_p_hr_ft_R(oldunits) / Convert_To_Btu_p_hr_ft_R(cbo.Text)
                TXT_SlurryThermCondAdv.Text = CommonStrings.ToSTR(value)
            End If
        End If
        cbo.Tag = cbo.Text
    End Sub

    ''' <summary>
    ''' The arrays are used from index 1, and ReDim Preserve keeps earlier entries while adding one
    ''' slot. The new alias starts equal to the name itself until SetAliasName replaces it.
    ''' Duplicates are not checked, so GetAliasName returns the first match.
    ''' </summary>
    Friend Sub AddNewAlias(ByRef FluidName As String)

        NumFluidAlias = NumFluidAlias + 1

        ReDim Preserve TempCPFluidname(NumFluidAlias)
        ReDim Preserve TempCPFluidnameAlias(NumFluidAlias)
        TempCPFluidname(NumFluidAlias) = FluidName
        TempCPFluidnameAlias(NumFluidAlias) = TempCPFluidname(NumFluidAlias)
    End Sub

    ''' <summary>
    ''' Uses one of two sources depending on the heat-transfer model. If the model is unknown or
    ''' lower, it checks the stored project fluids. Otherwise it checks the top-level tree nodes.
    ''' </summary>
    Friend Function FluidAlreadyInProject(ByRef FluidName As String) As Boolean

        FluidAlreadyInProject = False

        If HeatTransferModelChosen() <= heatTransferSystemUnknown Then
            For FluidIndex As Integer = 1 To ComponentData.SystemData.NumberOfProjectFluids
                With ComponentData.SystemData.ProjectFluid(FluidIndex)

                    ' Project fluids with no mixture components are skipped, even when their name
                    ' matches.
                    If .CPNumFluidsInMixture > 0 Then
                        If .FluidName = FluidName Then
                            FluidAlreadyInProject = True
                            Exit For
                        End If
                    End If
                End With
            Next
        Else

            Dim node As TreeNode
            Dim NodeFluidName As String

            For Each node In TVW_ProjectFluids.Nodes
                If node.Parent Is Nothing Then
                    ' For single fluids, a trailing parenthetical is removed from the node text
                    ' before comparing. Mixture nodes are compared with their full text.
                    If SysPropFluidType(node.Tag) = Fluid.CPmixtureTypeEnum.singleFluid Then
                        NodeFluidName = CommonStrings.RemoveEndParentheticalString(node.Text())
                    Else
                        NodeFluidName = node.Text
                    End If

                    If NodeFluidName = FluidName Then
                        FluidAlreadyInProject = True

                        Exit For
                    End If

                End If
            Next
        End If
    End Function

    ''' <summary>
    ''' An empty, null or "None" name counts as available. Any other name is available only if a
    ''' top-level node's text matches it exactly, ignoring case.
    ''' </summary>
    Private Function FluidAvailable(ByRef FluidName As String) As Boolean

        FluidAvailable = False

        If String.IsNullOrEmpty(FluidName) Or (FluidName = "None") Then
            FluidAvailable = True
        Else
            FluidAvailable = False

            If Not EmptyString(FluidName) And TVW_ProjectFluids.Nodes.Count > 0 Then
                For Each Node As TreeNode In TVW_ProjectFluids.Nodes
                    Dim fname As String
                    ' Both branches take the raw node text, so the comparison includes any suffix
                    ' that was added to the node.
                    If GetFluidTypeFromForm() = FluidFormulationBasis.fluidBasisHC Then
                        fname = Node.Text()
                    Else
                        fname = Node.Text()
                    End If
                    If FluidName = fname And Node.Parent Is Nothing Then
                        FluidAvailable = True
                        Exit For
                    End If
                Next
            End If
        End If
    End Function
    ''' <summary>
    ''' Searches entries 1 to NumFluidAlias in order. If there is no match, or NumFluidAlias is 0,
    ''' the name is returned unchanged.
    ''' </summary>
    Private Function GetAliasName(ByRef FullFluidName As String) As String
        ' THIS OCCURS WHEN FLUID HAS BEEN SELECTED. FULL FLUID NAME IS FLUID UP TO THE BRACKET, IF IT EXISTS.
        ' FOR FLUID MIXTURES, THE FULL NAME IS THE NAME UP TO THE LAST "MP" IF IT EXISTS

        Dim Ind As Integer
        Dim found As Boolean

        found = False

        For Ind = 1 To NumFluidAlias
            If TempCPFluidname(Ind) = FullFluidName Then
                found = True
                Exit For
            End If
        Next

        If found Then
            GetAliasName = TempCPFluidnameAlias(Ind)

        Else
            GetAliasName = FullFluidName

        End If

    End Function
    ''' <summary>
    ''' Tries "New Mixture 1", "New Mixture 2" and so on, returning the first name not already in
    ''' the project. For example, if 1 and 2 exist, it returns "New Mixture 3".
    ''' </summary>
    Private Function GetNewMixtureDefaultName() As String
        Dim DefaultName As String
        Dim Index As Integer

        DefaultName = "New Mixture "
        Index = 1
        Do While (FluidAlreadyInProject(DefaultName & CommonStrings.ToSTR(Index)))
            Index = Index + 1
        Loop

        GetNewMixtureDefaultName = DefaultName & CommonStrings.ToSTR(Index)
    End Function


    ''' <summary>
    ''' Builds top-level nodes for project fluids, with component child nodes for mixtures, and
    ''' registers aliases for names found. It then selects the first node and runs its click
    ''' handling.
    ''' </summary>
    Private Sub LoadChempakIntoTree()
        ' ONLY POPULATE NODES THAT ARE AVAILABLE IN HEAT TRANSFER PROPS FORM

        If EXE_Mode Then
            ' In EXE_Mode, errors while loading are skipped so a partial tree can still be shown.
            On Error Resume Next
        End If

        Dim NewNode As TreeNode
        Dim ChildNode As TreeNode
        Dim NodeKey As String
        Dim Index As Integer

        Dim DataText As String
        Dim DataKey As String
        Dim Counter As Integer

        Dim StartProj As Integer
        Dim EndProj As Integer

        ' Usage type 1 loads only fluid 1 when the heat-transfer model is unknown or lower, and
        ' all project fluids otherwise. Any other usage type loads only the fluid at
        ' PipeFluidObjectIndex.
        If mvarFormUsageType = 1 Then
            If HeatTransferModelChosen() <= heatTransferSystemUnknown Then
                StartProj = 1
                EndProj = 1
            Else
                StartProj = 1
                EndProj = ComponentData.SystemData.NumberOfProjectFluids
            End If
        Else
            StartProj = PipeFluidObjectIndex
            EndProj = PipeFluidObjectIndex
        End If

        With ComponentData.SystemData
            For Index = StartProj To EndProj

                ' Fluids with an empty name get no node.
                If Not String.IsNullOrEmpty(.ProjectFluid(Index).FluidName) Then
                    Select Case .ProjectFluid(Index).CPFluid_IR
                        Case Is > 0
                            ' A positive CPFluid_IR marks a single fluid, keyed by MixKey(0, 0)
                            ' plus that number. Its alias is registered and then set from the
                            ' stored alias.
                            NewNode = CommonControls.AddNodeToTreeView(TVW_ProjectFluids, "", MixKey(0, 0) & CStr(.ProjectFluid(Index).CPFluid_IR), .ProjectFluid(Index).FluidName, -1, Nothing)

                            Call AddNewAlias(NewNode.Text())
                            SetAliasName(NewNode.Text(), .ProjectFluid(Index).FluidNameAlias)

                        Case Else
                            ' Otherwise the fluid is a mixture, keyed by its mixture number, and
                            ' shown with " (mixture)" appended to its name.
                            NodeKey = MixKey(1, .ProjectFluid(Index).CPMixtureNumber)
                            NewNode = CommonControls.AddNodeToTreeView(TVW_ProjectFluids, "", NodeKey, .ProjectFluid(Index).FluidName & " (mixture)", -1, Nothing)

                            For Counter = 1 To .ProjectFluid(Index).CPNumFluidsInMixture
                                ' Each component is shown with its fraction as a percentage; for
                                ' example, a fraction of 0.25 is shown as "Name (25%)".
                                DataText = .ProjectFluid(Index).CPMixture(Counter).Fluidname & " (" & CommonStrings.ToSTR(.ProjectFluid(Index).CPMixture(Counter).MixtureFraction * 100.0!) & "%)"
                                DataKey = MixKey(2, .ProjectFluid(Index).CPMixtureNumber) & CommonStrings.ToSTR(.ProjectFluid(Index).CPMixture(Counter).Fluid_IR)
                                ChildNode = CommonControls.AddNodeToTreeView(TVW_ProjectFluids, NewNode.Tag, DataKey, DataText, -1, Nothing)

                                Call AddNewAlias(.ProjectFluid(Index).CPMixture(Counter).Fluidname)
                                SetAliasName(.ProjectFluid(Index).CPMixture(Counter).Fluidname, .ProjectFluid(Index).CPMixture(Counter).FluidNameAlias)
                                ' The child's Tag is replaced with the component's mixture
                                ' fraction, after the node is created under the parent's Tag.
                                ChildNode.Tag = .ProjectFluid(Index).CPMixture(Counter).MixtureFraction

                            Next Counter
                            NewNode.Expand()
                    End Select

                End If
            Next Index

        End With

        ' HIGHLIGHT FIRST PROJECT FLUID


        If TVW_ProjectFluids.Nodes.Count > 0 Then
            ' Setting SelectedNode does not raise a mouse-click event, so the node-click handler
            ' is called directly to load the first fluid's data.
            NewNode = TVW_ProjectFluids.Nodes.Item(0)
            TVW_ProjectFluids.SelectedNode = NewNode
            TVW_ProjectFluids_NodeClick(TVW_ProjectFluids, New System.Windows.Forms.TreeNodeMouseClickEventArgs(NewNode, Windows.Forms.MouseButtons.Left, 1, 0, 0))
            With TXT_Temperature

                ' Focus goes to the temperature box only when it can take input.
                If .Enabled And .Visible Then
                    .Focus()
                End If
            End With
        End If

    End Sub

End Class

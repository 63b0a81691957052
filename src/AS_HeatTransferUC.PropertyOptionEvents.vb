Option Compare Text
Option Strict Off
Option Explicit On

Imports EGIS.ShapeFileLib
Imports C1.Win.C1FlexGrid
Imports System.ComponentModel
Imports CodeBase.GlobalDeclarations
Imports CodeBase.ChartObj_Mod

Partial Class AS_HeatTransferUC
    Inherits System.Windows.Forms.UserControl

    '================================================================================
    ' Events
    '================================================================================

    Private Sub OPT_Database_Chempak_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OPT_Database_Chempak.CheckedChanged

        '------------------------------------------------------------
        'User has switched fluid library to Chempak
        '------------------------------------------------------------

        Try

            ' A radio button raises CheckedChanged both when it loses the check and when it gains
            ' it. Exiting on the unchecked side means the library switch runs only once, for the
            ' newly chosen button.
            If OPT_Database_Chempak.Checked = False Or mblnRestoringLibrary Then Exit Sub

            'If in jalbelia mode, most database choices other than chempak are disabled.
            If SlurryMode() = slurrymodeEnum.slurrymodeJalbelia Then
                EnableControlsInContainer(Nothing, FRM_BayerLiquor, False, False, True)

                'Disable solids data if not in advanced slurry mode
                EnableControlsInContainer(Nothing, FRM_SolidProps, False, False, True)
                OPT_SolidSource_NoSolids.Checked = True
                ' Setting Checked raises CheckedChanged only when the value actually changes. This
                ' explicit call makes the no-solids setup run even if that option was already
                ' checked.
                Call OPT_SolidSource_NoSolids_CheckedChanged(OPT_SolidSource_NoSolids, New System.EventArgs())

            End If

            'Clear out project solids data if changing from user specified to chempak
            ' Also see if any solids data is needed at all
            If FormDisplayMode = formmodeEnum.formmodeAdvancedSlurry Then
                EnableControlsInContainer(Nothing, FRM_SolidProps, True, False, False)
                EnableControlsInContainer(Nothing, FRM_SlurryProps, True, False, False)
                ' This re-runs the handler for whichever solids source is currently selected, so
                ' the frames just re-enabled match that choice. A result other than 0, 1 or 2 runs
                ' none of them.
                Select Case GetOption(FRM_SolidProps, -1)
                    Case 0
                        Call OPT_SolidSource_NoSolids_CheckedChanged(OPT_SolidSource_NoSolids, New System.EventArgs())
                    Case 1
                        Call OPT_SolidSource_User_CheckedChanged(OPT_SolidSource_User, New System.EventArgs())
                    Case 2
                        Call OPT_SolidSource_Database_CheckedChanged(OPT_SolidSource_Database, New System.EventArgs())
                End Select

            End If


            'Check if fluids have already been selected
            If TVW_ProjectFluids.Nodes.Count > 1 And LoadFlag = False Then
                Dim S As String
                'Ask if user wants to switch libraries
                S = "If you switch libraries the mixture information will be lost. Do you still want to change libraries?"
                ' The default button is the second one (No), so pressing Enter keeps the current
                ' library.
                Dim f As DialogResult = ShowMessage(S, MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation, Me, HelpSource.HelpEnum.NoHelp, MessageBoxDefaultButton.Button2, Nothing, 0)
                If f = Windows.Forms.DialogResult.No Then
                    RestoreLastDatabaseOption()
                    Exit Sub
                End If
            End If

            ' The layout code 2 matches the LastDatabaseChoice value stored at the end; keep the
            ' two in step.
            Call LayoutControls(2)
            BTN_EditMixture.Enabled = False
            BTN_EditMixture.Visible = True
            BTN_EditFluids.Enabled = True
            BTN_AddToDatabase.Enabled = False
            BTN_Add.Enabled = True
            BTN_Remove.Enabled = False

            TXT_Alias.Text = ""

            LVW_AvailableFluids.Enabled = True
            LVW_AvailableFluids.Items.Clear()
            TVW_ProjectFluids.Nodes.Clear()

            LBL_TempRange.Visible = False
            BTN_Search.Visible = False

            FRM_MixFractionBasis.Left = 165
            FRM_PropertyAccuracy.Visible = True
            FRM_PropertyAccuracy.Enabled = True
            FRM_MixFractionBasis.Visible = True
            FRM_MixFractionBasis.Enabled = True

            ' This is stored only after every step has succeeded. A declined prompt or an
            ' exception leaves the previous choice recorded.
            LastDatabaseChoice = 2

        Catch ex As Exception

            Call ShowMessage(ex, Me, "")

        End Try

    End Sub

    Private Sub OPT_Database_ChempakMixture_CheckedChanged_DEAD(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub OPT_Database_Unspecified_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OPT_Database_Unspecified.CheckedChanged

        '------------------------------------------------------------
        'User has switched fluid library to no database
        '------------------------------------------------------------

        Try

            If OPT_Database_Unspecified.Checked = False Or mblnRestoringLibrary Then Exit Sub

            'If in jalbelia mode, most database choices other than chempak are disabled.
            If SlurryMode() = slurrymodeEnum.slurrymodeJalbelia Then
                EnableControlsInContainer(Nothing, FRM_BayerLiquor, False, False, True)

                'Disable solids data if not in advanced slurry mode
                EnableControlsInContainer(Nothing, FRM_SolidProps, False, False, True)
                OPT_SolidSource_NoSolids.Checked = True
                Call OPT_SolidSource_NoSolids_CheckedChanged(OPT_SolidSource_NoSolids, New System.EventArgs())
            End If

            'Clear out project solids data if changing from user specified to no database
            ' Also see if any solids data is needed at all
            If FormDisplayMode = formmodeEnum.formmodeAdvancedSlurry Then
                EnableControlsInContainer(Nothing, FRM_SolidProps, True, False, False)
                EnableControlsInContainer(Nothing, FRM_SlurryProps, True, False, False)
                Select Case GetOption(FRM_SolidProps, -1)
                    Case 0
                        Call OPT_SolidSource_NoSolids_CheckedChanged(OPT_SolidSource_NoSolids, New System.EventArgs())
                    Case 1
                        Call OPT_SolidSource_User_CheckedChanged(OPT_SolidSource_User, New System.EventArgs())
                    Case 2
                        Call OPT_SolidSource_Database_CheckedChanged(OPT_SolidSource_Database, New System.EventArgs())
                End Select
            End If

            'Check if fluids have already been selected
            If TVW_ProjectFluids.Nodes.Count > 1 And LoadFlag = False Then
                ' The same confirmation as in the other library handlers; it must stay ahead of
                ' the node clearing below.
                Dim S As String
                'Ask if user wants to switch libraries
                S = "If you switch libraries the mixture information will be lost. Do you still want to change libraries?"
                Dim f As DialogResult = ShowMessage(S, MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation, Me, HelpSource.HelpEnum.NoHelp, MessageBoxDefaultButton.Button2, Nothing, 0)
                If f = Windows.Forms.DialogResult.No Then
                    RestoreLastDatabaseOption()
                    Exit Sub
                End If
            End If

            ' The layout code 0 pairs with LastDatabaseChoice = 0 at the end of this handler.
            Call LayoutControls(0)

            BTN_EditMixture.Enabled = False

            BTN_EditFluids.Enabled = True
            BTN_AddToDatabase.Enabled = False
            BTN_Add.Enabled = True
            BTN_Remove.Enabled = False

            'Clear the alias
            TXT_Alias.Text = ""

            ' Clear the selected and available fluids and the database
            LVW_AvailableFluids.Enabled = True
            LVW_AvailableFluids.Items.Clear()
            TVW_ProjectFluids.Nodes.Clear()

            LBL_TempRange.Visible = False
            BTN_Search.Visible = False

            'Set lines and fields to low priority, so they can be highlighted
            ' if nedeed.
            Dim HighlightColor, NoHighlightColor As System.Drawing.Color
            ' The unhighlighted colour is copied from TXT_AmbientPressure's current BackColor, so
            ' fields without a highlight match that box.
            NoHighlightColor = TXT_AmbientPressure.BackColor
            ' When ParameterData.Highlight is 0, both colours are the same and no field stands
            ' out.
            If ParameterData.Highlight <> 0 Then
                HighlightColor = GetHighlightColor()
            Else
                HighlightColor = NoHighlightColor
            End If

            FRM_MixFractionBasis.Visible = False
            FRM_PropertyAccuracy.Visible = False

            'Disable the constant physical properties inputs and units, and variable temperature
            ' diference if option is deselected.
            EnableControlsInContainer(Nothing, FRM_Constant, True, False, True)

            'Enable constant property data fields
            DisablePropertyDataFields()
            ' Density, viscosity and bulk modulus get the highlight colour below. Vapor pressure
            ' is enabled but keeps its existing colour.
            Call EnableTextBox(TXT_Density, True, False, False)
            Call EnableTextBox(TXT_Viscosity, True, False, False)
            Call EnableTextBox(TXT_VaporPressure, True, False, False)
            TXT_Density.BackColor = HighlightColor
            TXT_Viscosity.BackColor = HighlightColor
            CMB_DensityUnits.Enabled = True
            CMB_ViscosityUnits.Enabled = True
            CMB_VaporPressureUnits.Enabled = True

            Call EnableTextBox(TXT_BulkModulus, True, False, False)
            TXT_BulkModulus.BackColor = HighlightColor
            CMB_BulkModulusUnits.Enabled = True

            'Reload available fluids into list box
            Call LoadFluidsIntoList(0, LVW_AvailableFluids, True)

            'Put a generic name in the treeview box
            'add top level treeview node
            Dim topNode As System.Windows.Forms.TreeNode
            ' With no library there is one top-level node, so Nodes.Count is 1. That is below the
            ' "> 1" test, so leaving this mode later does not ask for confirmation.
            topNode = AddNodeToTreeView((TVW_ProjectFluids), "", "n1", "User Specified", -1, Nothing)

            'Disable the fluid property control frames
            EnableControlsInContainer(Nothing, FRM_PropertyAccuracy, False, False, True)
            EnableControlsInContainer(Nothing, FRM_MixFractionBasis, False, False, True)

            'Set the default view for frames
            Dim defaultDensityUnitsFlag As Boolean
            Dim defaultViscosityUnitsFlag As Boolean
            Dim defaultBulkModulusUnitsFlag As Boolean
            Dim defaultVaporPressureUnitsFlag As Boolean

            'Set the density units
            Dim DensityUnits As String = CMB_DensityUnits.Text
            Call Load_Density_Units(CMB_DensityUnits)
            defaultDensityUnitsFlag = Change_ComboBox_ListIndex(CMB_DensityUnits, DensityUnits.Trim(), False, False, False)

            'Set the viscosity units
            Dim ViscosityUnits As String = CMB_ViscosityUnits.Text
            Call Load_Viscosity_Units(CMB_ViscosityUnits)
            defaultViscosityUnitsFlag = Change_ComboBox_ListIndex(CMB_ViscosityUnits, ViscosityUnits.Trim(), False, False, False)

            'Set the bulk modulus units
            Dim BulkModulusUnits As String = CMB_BulkModulusUnits.Text
            Call Load_PressureAbsolute_Units(CMB_BulkModulusUnits)
            defaultBulkModulusUnitsFlag = Change_ComboBox_ListIndex(CMB_BulkModulusUnits, BulkModulusUnits.Trim(), False, False, False)

            'Set the vapor pressure units
            Dim VaporPressureUnits As String = CMB_VaporPressureUnits.Text
            Call Load_Pressure_Units(CMB_VaporPressureUnits)
            defaultVaporPressureUnitsFlag = Change_ComboBox_ListIndex(CMB_VaporPressureUnits, VaporPressureUnits.Trim(), False, False, False)

            'Make the current fluid the default component
            SystemData.HeatXferAvailable = 0
            OPT_PropertyVariation_Constant.Checked = True

            BTN_CreateMixture.Enabled = False
            ' The tag keeps the registered alias key, while the text shows whatever GetAliasName
            ' returns for it. The two can differ.
            Call AddNewAlias("User Specified")
            TXT_Alias.Tag = "User Specified"
            TXT_Alias.Text = GetAliasName(CStr(TXT_Alias.Tag))

            'Set the fluid setup warning frame and others invisible
            FRM_ChempakPhase.Visible = False

            'Disable solids data if not in advanced slurry mode
            If FormDisplayMode = formmodeEnum.formmodeAdvancedSlurry Then
                'Disable solids data if not in advanced slurry mode
                OPT_SolidSource_NoSolids.Checked = True
                ' The no-solids handler runs before the frames are disabled, so it works while
                ' those controls are still enabled.
                Call OPT_SolidSource_NoSolids_CheckedChanged(OPT_SolidSource_NoSolids, New System.EventArgs())
                EnableControlsInContainer(Nothing, FRM_SolidProps, False, False, False)
                EnableControlsInContainer(Nothing, FRM_SlurryProps, False, False, False)
            End If

            If TXT_Density.Enabled = True And TXT_Density.Visible = True Then TXT_Density.Focus()

            ' This is recorded last, so an early exit or an exception keeps the previous choice.
            LastDatabaseChoice = 0


        Catch ex As Exception

            Call ShowMessage(ex, Me, "")

        End Try

    End Sub

    Private Sub OPT_Database_RefProp_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OPT_Database_RefProp.CheckedChanged

        '------------------------------------------------------------
        'User has switched fluid library to RefProp
        '------------------------------------------------------------

        Try

            If OPT_Database_RefProp.Checked = False Or mblnRestoringLibrary Then Exit Sub

            'If in jalbelia mode, most database choices other than chempak are disabled.
            If SlurryMode() = slurrymodeEnum.slurrymodeJalbelia Then
                EnableControlsInContainer(Nothing, FRM_BayerLiquor, False, False, True)

                'Disable solids data if not in advanced slurry mode
                EnableControlsInContainer(Nothing, FRM_SolidProps, False, False, True)
                OPT_SolidSource_NoSolids.Checked = True
                Call OPT_SolidSource_NoSolids_CheckedChanged(OPT_SolidSource_NoSolids, New System.EventArgs())
            End If

            'Clear out project solids data if changing from user specified to all other
            ' Also see if any solids data is needed at all
            If FormDisplayMode = formmodeEnum.formmodeAdvancedSlurry Then
                EnableControlsInContainer(Nothing, FRM_SolidProps, True, False, False)
                EnableControlsInContainer(Nothing, FRM_SlurryProps, True, False, False)
                Select Case GetOption(FRM_SolidProps, -1)
                    Case 0
                        Call OPT_SolidSource_NoSolids_CheckedChanged(OPT_SolidSource_NoSolids, New System.EventArgs())
                    Case 1
                        Call OPT_SolidSource_User_CheckedChanged(OPT_SolidSource_User, New System.EventArgs())
                    Case 2
                        Call OPT_SolidSource_Database_CheckedChanged(OPT_SolidSource_Database, New System.EventArgs())
                End Select
            End If

            'Check if fluids have already been selected
            If TVW_ProjectFluids.Nodes.Count > 1 And LoadFlag = False Then
                Dim S As String
                'Ask if user wants to switch libraries
                S = "If you switch libraries the mixture information will be lost. Do you still want to change libraries?"
                Dim f As DialogResult = ShowMessage(S, MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation, Me, HelpSource.HelpEnum.NoHelp, MessageBoxDefaultButton.Button2, Nothing, 0)
                If f = Windows.Forms.DialogResult.No Then
                    RestoreLastDatabaseOption()
                    Exit Sub
                End If
            End If

            ' The layout code 6 pairs with LastDatabaseChoice = 6 below.
            Call LayoutControls(6)

            BTN_EditMixture.Enabled = False
            BTN_EditMixture.Visible = True
            BTN_EditFluids.Enabled = True
            BTN_AddToDatabase.Enabled = False
            BTN_Add.Enabled = True
            BTN_Remove.Enabled = False

            'Clear the alias
            TXT_Alias.Text = ""

            ' Clear the selected and available fluids and the database
            LVW_AvailableFluids.Enabled = True
            LVW_AvailableFluids.Items.Clear()
            TVW_ProjectFluids.Nodes.Clear()

            LBL_TempRange.Visible = False
            BTN_Search.Visible = False

            FRM_MixFractionBasis.Visible = True
            FRM_PropertyAccuracy.Visible = True
            ' The basis frame takes over the position of the accuracy frame, which is hidden on
            ' the next line.
            FRM_MixFractionBasis.Left = FRM_PropertyAccuracy.Left
            FRM_PropertyAccuracy.Visible = False
            OPT_MixtureFraction_Mass.Enabled = True
            OPT_MixtureFraction_Mole.Enabled = True


            BTN_CreateMixture.Visible = True
            ' The nodes were just cleared, so the count is 0 here and Create Mixture always ends
            ' up enabled.
            If TVW_ProjectFluids.Nodes.Count = 0 Then
                BTN_CreateMixture.Enabled = True
            Else
                BTN_CreateMixture.Enabled = False
            End If

            LastDatabaseChoice = 6

        Catch ex As Exception

            Call ShowMessage(ex, Me, "")

        End Try

    End Sub

    Private Sub OPT_MixtureFraction_Mass_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OPT_MixtureFraction_Mass.CheckedChanged

        ' When the mixture fraction basis is changed recalculate the Chempak
        ' properties if they have already been calculated.

        ChempakInitializedFlag = False

        ' Properties are recalculated only when both pressure and temperature hold text. Otherwise
        ' the reset flag defers the work to a later calculation.
        If TXT_Pressure.Text <> "" And TXT_Temperature.Text <> "" Then

            'Do the priority 1 properties calc for Chempak
            Call CalculateChempakProps()

        End If

    End Sub

    Private Sub OPT_MixtureFraction_Mole_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OPT_MixtureFraction_Mole.CheckedChanged

        ' When the mixture fraction basis is changed recalculate the Chempak
        ' properties if they have already been calculated.

        ChempakInitializedFlag = False

        ' The same rule as the mass basis: reset first, and recalculate only when both conditions
        ' are filled in.
        If TXT_Pressure.Text <> "" And TXT_Temperature.Text <> "" Then

            'Do the priority 1 properties calc for Chempak
            Call CalculateChempakProps()

        End If

    End Sub

    Private Sub OPT_Phase_Gas_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OPT_Phase_Gas.CheckedChanged


        'Set the Heat Exchanger Option
        If mvarFormUsageType = 1 Then
            Call SetHTOption()
        End If


        'Load the viscosity combobox
        If CMB_ViscModel.AFTList.Count > 1 Then
            Call Load_ViscModel_Text(CMB_ViscModel, True)
        End If

        'Enable the physical property variation options
        TXT_Density.Text = ""
        TXT_Viscosity.Text = ""
        TXT_VaporPressure.Text = ""

        'Find out the vapor pressure
        If TXT_Pressure.Text <> "" Then
            ' Running the pressure Leave handler recomputes the dependent values, such as vapor
            ' pressure, for the new phase.
            TXT_Pressure_Leave(TXT_Pressure, New System.EventArgs())
        End If


    End Sub

    Private Sub OPT_Phase_Liquid_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OPT_Phase_Liquid.CheckedChanged

        ' Changes made while the control is still loading are ignored.
        If Loaded = False Then Exit Sub

        'Set the Heat Exchanger Option
        If mvarFormUsageType = 1 Then
            Call SetHTOption()
        End If

        'Load the viscosity combobox
        If CMB_ViscModel.AFTList.Count <= 1 Then
            Call Load_ViscModel_Text(CMB_ViscModel, False)
        End If

        'Enable the physical property variation options
        TXT_Density.Text = ""
        TXT_Viscosity.Text = ""
        TXT_VaporPressure.Text = ""

        'Find out the vapor pressure
        If TXT_Pressure.Text <> "" Then
            Call TXT_Pressure_Leave(TXT_Pressure, New System.EventArgs())
        End If

    End Sub

    Private Sub OPT_PropertyAccuracy_High_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OPT_PropertyAccuracy_High.CheckedChanged

        ' When the mixture fraction basis is changed recalculate the Chempak
        ' properties if they have already been calculated.

        ChempakInitializedFlag = False

        If TXT_Pressure.Text <> "" And TXT_Temperature.Text <> "" Then

            'Do the priority 1 properties calc for Chempak
            Call CalculateChempakProps()

        End If

    End Sub

    Private Sub OPT_PropertyAccuracy_Standard_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OPT_PropertyAccuracy_Standard.CheckedChanged

        ' When the mixture fraction basis is changed recalculate the Chempak
        ' properties if they have already been calculated.

        ChempakInitializedFlag = False

        ' As with the other accuracy option, recalculation needs both pressure and temperature to
        ' be filled in.
        If TXT_Pressure.Text <> "" And TXT_Temperature.Text <> "" Then

            'Do the priority 1 properties calc for Chempak
            Call CalculateChempakProps()

        End If

    End Sub

    Private Sub OPT_PropertyVariation_Constant_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OPT_PropertyVariation_Constant.CheckedChanged
        Dim CurrentViscModel As viscModelConsts

        If OPT_PropertyVariation_Constant.Checked = False Then Exit Sub

        HeatTransferPropertiesChanged = True

        PNL_FluidGroups.Visible = False
        LBL_PropNote.Visible = False

        ' The flag is raised while the list is reloaded, so selection-change handling does not
        ' treat the reload as a user choice. The earlier model is then reselected.
        DoNotChangeSelection = True

        ' The current model is read before the reload so it can be restored afterwards.
        CurrentViscModel = CMB_ViscModel.AFTListSelectedValue()
        Call Load_ViscModel_Text(CMB_ViscModel, False)
        CMB_ViscModel.AFTListSetSelectedItem(CurrentViscModel, True)

        DoNotChangeSelection = False

        ' With usage type 1, the frame appears only for viscosity models other than Newtonian,
        ' Wilson-Addie-Clift and SRC 2-layer.
        If mvarFormUsageType = 1 And CMB_ViscModel.SelectedItem.Value <> viscModelConsts.viscNewtonian And CMB_ViscModel.SelectedItem.Value <> viscModelConsts.viscWilsonAddieClift And CMB_ViscModel.SelectedItem.Value <> viscModelConsts.viscSRC2Layer Then
            FRM_KNonNewtonian.Visible = True
        Else
            FRM_KNonNewtonian.Visible = False
        End If

        TXT_NewtonianOnlyWarning.Visible = False

        ' When usage type is 1 and complexity is below 100, this shows the frame whatever the
        ' model test above decided.
        If mvarFormUsageType = 1 And ComplexityLevel < 100 Then
            FRM_NSLFittings.Visible = True
            FRM_KNonNewtonian.Visible = True
        End If


    End Sub

    Private Sub OPT_PropertyVariation_HT_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OPT_PropertyVariation_HT.CheckedChanged

        If OPT_PropertyVariation_HT.Checked = False Then Exit Sub

        HeatTransferPropertiesChanged = True

        PNL_FluidGroups.Visible = False
        If mvarFormUsageType = 1 Then
            LBL_PropNote.Visible = True
            LBL_PropNote.Text = GetVariablePropertyNote(2)
        End If

        ' Variable heat-transfer properties use the alternate viscosity model list, and the
        ' warning below marks it.
        Call Load_ViscModel_Text(CMB_ViscModel, True)

        FRM_KNonNewtonian.Visible = False

        TXT_NewtonianOnlyWarning.Visible = True

        ' The frame was just hidden, but usage type 1 with complexity below 100 shows it again.
        If mvarFormUsageType = 1 And ComplexityLevel < 100 Then
            FRM_NSLFittings.Visible = True
            FRM_KNonNewtonian.Visible = True
        End If

    End Sub

    Private Sub OPT_PropertyVariation_HTMultFluid_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OPT_PropertyVariation_HTMultFluid.CheckedChanged

        If OPT_PropertyVariation_HTMultFluid.Checked = False Then Exit Sub

        HeatTransferPropertiesChanged = True

        ' Only the multiple-fluid option shows the fluid group panel. Every other variation option
        ' hides it.
        PNL_FluidGroups.Visible = True
        If mvarFormUsageType = 1 Then
            LBL_PropNote.Visible = True
            LBL_PropNote.Text = GetVariablePropertyNote(3)
        End If

        Call Load_ViscModel_Text(CMB_ViscModel, True)

        FRM_KNonNewtonian.Visible = False

        TXT_NewtonianOnlyWarning.Visible = True

        If mvarFormUsageType = 1 And ComplexityLevel < 100 Then
            FRM_NSLFittings.Visible = True
            FRM_KNonNewtonian.Visible = True
        End If

        'Disable constant density flag
        CHK_ConstantDensity.Enabled = False
        CHK_ConstantDensity.CheckState = System.Windows.Forms.CheckState.Unchecked

    End Sub

    Private Sub OPT_PropertyVariation_Variable_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OPT_PropertyVariation_Variable.CheckedChanged
        Dim CurrentViscModel As viscModelConsts

        ' Disable or enable the frames needed for constant and variable property
        ' entry
        If OPT_PropertyVariation_Variable.Checked = False Then Exit Sub

        HeatTransferPropertiesChanged = True

        PNL_FluidGroups.Visible = False
        If mvarFormUsageType = 1 Then
            LBL_PropNote.Visible = True
            LBL_PropNote.Text = GetVariablePropertyNote(1)
        End If

        'Update the viscosity combobox to indicate this is the inlet temperature
        DoNotChangeSelection = True
        CurrentViscModel = CMB_ViscModel.AFTListSelectedValue()
        Call Load_ViscModel_Text(CMB_ViscModel, False)
        CMB_ViscModel.AFTListSetSelectedItem(CurrentViscModel, True)
        DoNotChangeSelection = False

        'Make the non-Newtonian frame visible if nec. for backward compatibility reasons
        If mvarFormUsageType = 1 And CMB_ViscModel.SelectedItem.Value <> viscModelConsts.viscNewtonian And CMB_ViscModel.SelectedItem.Value <> viscModelConsts.viscWilsonAddieClift And CMB_ViscModel.SelectedItem.Value <> viscModelConsts.viscSRC2Layer Then
            FRM_KNonNewtonian.Visible = True
        Else
            FRM_KNonNewtonian.Visible = False
        End If

        TXT_NewtonianOnlyWarning.Visible = False

        ' Usage type 1 with complexity below 100 shows both frames regardless of the viscosity
        ' model.
        If mvarFormUsageType = 1 And ComplexityLevel < 100 Then

            'Show fitting loss data
            FRM_NSLFittings.Visible = True

            'Show k for non-newtonian calcs
            FRM_KNonNewtonian.Visible = True

        End If

    End Sub

    Private Sub OPT_SlurryCalcMethod_Detailed_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OPT_SlurryCalcMethod_Detailed.CheckedChanged

        ' Each calculation method defers to ArrangeSolidControlStates. The guard keeps it from
        ' running again for the option being unchecked.
        If OPT_SlurryCalcMethod_Detailed.Checked = False Then Exit Sub

        Call ArrangeSolidControlStates()

    End Sub

    Private Sub OPT_SlurryCalcMethod_Minimal_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OPT_SlurryCalcMethod_Minimal.CheckedChanged

        If OPT_SlurryCalcMethod_Minimal.Checked = False Then Exit Sub

        Call ArrangeSolidControlStates()

    End Sub

    Private Sub OPT_SlurryCalcMethod_Simplified_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OPT_SlurryCalcMethod_Simplified.CheckedChanged

        If OPT_SlurryCalcMethod_Simplified.Checked = False Then Exit Sub

        Call ArrangeSolidControlStates()

    End Sub

    Private Sub OPT_SlurryType_Basic_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OPT_SlurryType_Basic.CheckedChanged

        If OPT_SlurryType_Basic.Checked = False Then Exit Sub

        ' The slurry type is stored before the fluid object is set up and the form is rearranged.
        SystemData.SlurryType = GlobalDeclarations.slrSlurryTypeEnum.slurrytypeSimple
        SetupSimpleFluidObj()
        Call ArrangeForm()

    End Sub

End Class

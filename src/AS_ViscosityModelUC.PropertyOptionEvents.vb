' Handles the CheckedChanged events of the fluid property control's option buttons. The groups are
' the data library (user specified or RefProp), mixture fraction basis, phase, property accuracy,
' property variation, slurry type and calc method, solid size calculation and solid source. Most
' handlers return at once when their button is being cleared, so only the newly checked button in
' a group does work. The library handlers first bring the slurry solid frames into line and may
' ask before discarding a mixture. They then rebuild the fluid list, tree, alias and unit combos
' and record LastDatabaseChoice. Several handlers call other handlers directly with a new
' EventArgs to reuse their control-state logic, and Option Compare Text makes = string comparisons
' in this file case-insensitive.
Option Compare Text

Imports C1.Win.C1FlexGrid
Imports C1.C1Excel
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Repository
Imports EGIS.ShapeFileLib

Partial Friend Class AS_ViscosityModelUC
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Switches the control to user-entered properties. The order is: solid frames, an optional
    ''' confirmation, a full reset of the lists and tree, reloaded unit lists, forced constant
    ''' properties, a new alias, and finally the stored library choice.
    ''' </summary>
    Private Sub OPT_Database_Unspecified_CheckedChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles OPT_Database_Unspecified.CheckedChanged
        Dim ReturnValue As DialogResult
        Dim myCBO As AFTComboBox
        Dim myTextBox As TextBox
        Dim l_DensityUnits, l_ViscUnits, l_BulkModulusUnits, l_PressureUnits As String
        Dim l_Temp As Boolean
        Dim MyNode As TreeNode
        Dim lItem As ListViewItem
        Dim OriginalBackColor, DisabledBackColor As Color

        Try
            ' CheckedChanged is raised for the button losing its check as well as the one gaining
            ' it, so this guard makes the reset run once per switch.
            If OPT_Database_Unspecified.Checked = False Then
                Exit Sub
            End If

            'Check if chempak mixture has already been created.  If changing databases, give user a chance to save their mixture info.
            If SlurryMode() = slurrymodeEnum.slurrymodeJalbelia Then
                ' In Jalbelia slurry mode a source change disables the Bayer liquor and solids
                ' frames and forces the No Solids option.
                EnableControlsInContainer(Nothing, FRM_BayerLiquor, Enabled:=False, AlwaysDisabled:=False, AlwaysEnabled:=True)
                EnableControlsInContainer(Nothing, FRM_SolidProps, Enabled:=False, AlwaysDisabled:=False, AlwaysEnabled:=True)
                OPT_SolidSource_NoSolids.Checked = True
                OPT_SolidSource_NoSolids_CheckedChanged(OPT_SolidSource_NoSolids, New System.EventArgs())
            End If

            ' In advanced slurry mode the frames are re-enabled and the handler of whichever solid
            ' source is selected is replayed to reapply its states. For example, if GetOption
            ' returns Slurry_User_Solids, OPT_SolidSource_User_CheckedChanged runs. The block
            ' further down then forces No Solids and disables both frames again.
            If FormDisplayMode = formmodeEnum.formmodeAdvancedSlurry Then
                EnableControlsInContainer(Nothing, FRM_SolidProps, Enabled:=True)
                EnableControlsInContainer(Nothing, FRM_SlurryProps, Enabled:=True)
                Select Case CommonControls.GetOption(FRM_SolidProps)
                    Case slrSolidsEnum.Slurry_No_Solids_Calculated
                        OPT_SolidSource_NoSolids_CheckedChanged(OPT_SolidSource_NoSolids, New EventArgs())
                    Case slrSolidsEnum.Slurry_User_Solids
                        OPT_SolidSource_User_CheckedChanged(OPT_SolidSource_User, New EventArgs())
                    Case slrSolidsEnum.Slurry_Database_Solids
                        OPT_SolidSource_Database_CheckedChanged(OPT_SolidSource_Database, New EventArgs())
                End Select
            End If


            'If component already chosen and listview has more than 1 item (includes the project component that
            'has already been added to the treeview, then confirm they want to leave.
            If TVW_ProjectFluids.Nodes.Count > 1 And LoadFlag = False Then

                'Ask the user if they want to save their mixture information that has already been entered
                ReturnValue = ShowMessage("If you switch libraries the mixture information will be lost. Do you still want to change libraries?", MessageBoxButtons.YesNo, MessageBoxIcon.Warning, Me, defaultbutton:=MessageBoxDefaultButton.Button2)

                ' On No, the previous library is reselected. The handler leaves before any list,
                ' tree, field or alias is cleared, so the entered mixture is kept.
                If ReturnValue = System.Windows.Forms.DialogResult.No Then
                    Call RestorePreviousLibrary()
                    Exit Sub
                End If
            End If


            ' Uses the same list id that is stored in LastDatabaseChoice at the end, so layout and
            ' recorded choice agree.
            LayoutControls(LookupListEnum.LookupList_RENVEVIAStandard)
            BTN_EditMixture.Enabled = False
            BTN_EditFluids.Enabled = True
            BTN_AddToDatabase.Enabled = False
            BTN_Add.Enabled = True
            BTN_Remove.Enabled = False

            TXT_Alias.Text = ""

            LVW_AvailableFluids.Enabled = True
            ' Both lists are emptied only after the confirmation above, so answering Yes is what
            ' discards the mixture.
            LVW_AvailableFluids.Items.Clear()
            TVW_ProjectFluids.Nodes.Clear()

            LBL_TempRange.Visible = False
            BTN_Search.Visible = False

            ' Both colour variables take the ambient pressure box's current back colour, so the
            ' density, viscosity and bulk modulus boxes are painted to match it.
            OriginalBackColor = TXT_AmbientPressure.BackColor
            DisabledBackColor = OriginalBackColor


            FRM_MixFractionBasis.Visible = False
            FRM_PropertyAccuracy.Visible = False

            ' Order matters: DisablePropertyDataFields turns the data fields off, and the
            ' EnableTextBox calls that follow turn back on only the boxes the user types into for
            ' this library.
            EnableControlsInContainer(Nothing, FRM_Constant, True, AlwaysEnabled:=True)
            DisablePropertyDataFields()

            EnableTextBox(TXT_Density, AlwaysEnabled:=True)
            EnableTextBox(TXT_Viscosity, AlwaysEnabled:=True)
            EnableTextBox(TXT_VaporPressure, AlwaysEnabled:=True)

            TXT_Density.BackColor = DisabledBackColor
            TXT_Viscosity.BackColor = DisabledBackColor
            CMB_DensityUnits.Enabled = True
            CMB_ViscosityUnits.Enabled = True
            CMB_VaporPressureUnits.Enabled = True
            EnableTextBox(TXT_BulkModulus, AlwaysEnabled:=True)
            TXT_BulkModulus.BackColor = DisabledBackColor
            CMB_BulkModulusUnits.Enabled = True

            'Get a new limited list of fluids
            LoadFluidsIntoList(0, LVW_AvailableFluids, True)
            ' The tree is rebuilt with one root node keyed n1, so Nodes.Count is 1 afterward and
            ' the Count > 1 test above does not prompt while only this node exists.
            MyNode = AddNodeToTreeView(TVW_ProjectFluids, "", "n1", "User Specified")


            EnableControlsInContainer(Nothing, FRM_PropertyAccuracy, False, AlwaysEnabled:=True)
            EnableControlsInContainer(Nothing, FRM_MixFractionBasis, False, AlwaysEnabled:=True)

            ' Each unit combo keeps its current text, is refilled, and is pointed back at that
            ' trimmed text, so a unit such as "kg/m3 " is searched as "kg/m3". The Boolean result
            ' in l_Temp is not used.
            l_DensityUnits = CMB_DensityUnits.Text
            Load_Density_Units(CMB_DensityUnits)
            l_Temp = Change_ComboBox_ListIndex(CMB_DensityUnits, l_DensityUnits.Trim)

            l_ViscUnits = CMB_ViscosityUnits.Text
            Load_Viscosity_Units(CMB_ViscosityUnits)
            l_Temp = Change_ComboBox_ListIndex(CMB_ViscosityUnits, l_ViscUnits.Trim)

            l_BulkModulusUnits = CMB_BulkModulusUnits.Text
            ' Bulk modulus is filled from the absolute pressure unit list, while vapor pressure
            ' below uses the plain pressure list.
            Load_PressureAbsolute_Units(CMB_BulkModulusUnits)
            l_Temp = Change_ComboBox_ListIndex(CMB_BulkModulusUnits, l_BulkModulusUnits.Trim)

            l_PressureUnits = CMB_VaporPressureUnits.Text
            Load_Pressure_Units(CMB_VaporPressureUnits)
            l_Temp = Change_ComboBox_ListIndex(CMB_VaporPressureUnits, l_PressureUnits.Trim)


            ' Setting Constant raises its CheckedChanged only if it was not already checked. Its
            ' handler then reloads the viscosity model list and keeps the current model selected.
            SystemData.HeatXferAvailable = ComparisonType.ctNone
            OPT_PropertyVariation_Constant.Checked = True

            BTN_CreateMixture.Enabled = False

            ' AddNewAlias registers the key, Tag keeps that key, and the box shows whatever
            ' GetAliasName returns for it.
            AddNewAlias("User Specified")
            TXT_Alias.Tag = "User Specified"
            TXT_Alias.Text = GetAliasName(CStr(TXT_Alias.Tag))

            FRM_ChempakPhase.Visible = False

            ' The NoSolids handler is called directly because setting Checked to a value it
            ' already has raises no event. Calling it guarantees the overrides and properties are
            ' cleared before both frames are disabled.
            If FormDisplayMode = formmodeEnum.formmodeAdvancedSlurry Then
                OPT_SolidSource_NoSolids.Checked = True
                OPT_SolidSource_NoSolids_CheckedChanged(OPT_SolidSource_NoSolids, New EventArgs())
                EnableControlsInContainer(Nothing, FRM_SolidProps, Enabled:=False)
                EnableControlsInContainer(Nothing, FRM_SlurryProps, Enabled:=False)
            End If

            ' Focus is attempted only on a control that is both enabled and visible.
            Dim oControl = TXT_Density
            If oControl.Enabled = True And oControl.Visible = True Then
                oControl.Focus()
            End If
            oControl = Nothing


            ' The Unspecified source is recorded as LookupList_RENVEVIAStandard.
            LastDatabaseChoice = LookupListEnum.LookupList_RENVEVIAStandard

        Catch ex As Exception
            ' Any exception is shown to the user and ends the handler. Changes made before the
            ' failing step remain in place.
            ShowMessage(ex, Me)
        End Try
    End Sub
    ''' <summary>
    ''' Switches the control to the RefProp library with the same slurry and confirmation steps as
    ''' the Unspecified handler. On No it checks the Chempak option rather than restoring the
    ''' previous library, then leaves before anything is cleared.
    ''' </summary>
    Private Sub OPT_Database_RefProp_CheckedChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles OPT_Database_RefProp.CheckedChanged
        Dim ReturnValue As DialogResult

        Try
            If OPT_Database_RefProp.Checked = False Then
                Exit Sub
            End If

            'Check if chempak mixture has already been created.  If changing databases, give user a chance to save their mixture info.
            If SlurryMode() = slurrymodeEnum.slurrymodeJalbelia Then
                EnableControlsInContainer(Nothing, FRM_BayerLiquor, Enabled:=False, AlwaysDisabled:=False, AlwaysEnabled:=True)
                EnableControlsInContainer(Nothing, FRM_SolidProps, Enabled:=False, AlwaysDisabled:=False, AlwaysEnabled:=True)
                OPT_SolidSource_NoSolids.Checked = True
                OPT_SolidSource_NoSolids_CheckedChanged(OPT_SolidSource_NoSolids, New System.EventArgs())
            End If

            If FormDisplayMode = formmodeEnum.formmodeAdvancedSlurry Then
                EnableControlsInContainer(Nothing, FRM_SolidProps, Enabled:=True)
                EnableControlsInContainer(Nothing, FRM_SlurryProps, Enabled:=True)
                Select Case CommonControls.GetOption(FRM_SolidProps)
                    Case slrSolidsEnum.Slurry_No_Solids_Calculated
                        OPT_SolidSource_NoSolids_CheckedChanged(OPT_SolidSource_NoSolids, New EventArgs())
                    Case slrSolidsEnum.Slurry_User_Solids
                        OPT_SolidSource_User_CheckedChanged(OPT_SolidSource_User, New EventArgs())
                    Case slrSolidsEnum.Slurry_Database_Solids
                        OPT_SolidSource_Database_CheckedChanged(OPT_SolidSource_Database, New EventArgs())
                End Select
            End If


            'If component already chosen and listview has more than 1 item (includes the project component that
            'has already been added to the treeview, then confirm they want to leave.
            If TVW_ProjectFluids.Nodes.Count > 1 And LoadFlag = False Then

                'Ask the user if they want to save their mixture information that has already been entered
                ReturnValue = ShowMessage("If you switch libraries the mixture information will be lost. Do you still want to change libraries?", MessageBoxButtons.YesNo, MessageBoxIcon.Warning, Me, defaultbutton:=MessageBoxDefaultButton.Button2)

                If ReturnValue = System.Windows.Forms.DialogResult.No Then
                    ' Checking Chempak unchecks RefProp in the same group and raises Chempak's own
                    ' CheckedChanged. This handler then returns through its Checked guard.
                    OPT_Database_Chempak.Checked = True
                    Dim ocntrol = OPT_Database_Chempak
                    If ocntrol.Enabled = True And ocntrol.Visible = True Then
                        ocntrol.Focus()
                    End If
                    ocntrol = Nothing
                    Exit Sub
                End If
            End If


            ' This call passes the RefProp layout.
            LayoutControls(LookupListEnum.LookupList_RefProp)

            ' The mixture edit button is made visible but stays disabled until a mixture exists.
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

            ' The accuracy frame is shown only long enough to supply its Left position. The mix
            ' fraction frame moves into that slot, and accuracy is then hidden, leaving only the
            ' mass/mole choice on screen.
            FRM_MixFractionBasis.Visible = True
            FRM_PropertyAccuracy.Visible = True
            FRM_MixFractionBasis.Left = FRM_PropertyAccuracy.Left
            FRM_PropertyAccuracy.Visible = False
            OPT_MixtureFraction_Mass.Enabled = True
            OPT_MixtureFraction_Mole.Enabled = True


            ' The create mixture button is made visible here; the node count below decides whether
            ' it is enabled.
            BTN_CreateMixture.Visible = True

            If TVW_ProjectFluids.Nodes.Count = 0 Then
                BTN_CreateMixture.Enabled = True
            Else
                BTN_CreateMixture.Enabled = False
            End If

            ' Stored after all layout steps, so a handler that fails earlier leaves the previous
            ' choice recorded.
            LastDatabaseChoice = LookupListEnum.LookupList_RefProp

        Catch ex As Exception
            ShowMessage(ex, Me)
        End Try
    End Sub

    ''' <summary>
    ''' There is no Checked test, so this runs for the button being cleared as well as the one being
    ''' set in the mass/mole pair.
    ''' </summary>
    Private Sub OPT_MixtureFraction_Mass_CheckedChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles OPT_MixtureFraction_Mass.CheckedChanged

        ' Clearing the flag makes the next calculation start from an uninitialised state. It runs
        ' only when both pressure and temperature hold text; a box holding only spaces counts as
        ' filled because only null or empty is tested.
        ChempakInitializedFlag = False
        If String.IsNullOrEmpty(TXT_Pressure.Text) = False And String.IsNullOrEmpty(TXT_Temperature.Text) = False Then

            CalculateChempakProps()
        End If
    End Sub


    ''' <summary>
    ''' Same rule as the mass basis: the flag is reset and props are recalculated only when pressure
    ''' and temperature are both non-empty.
    ''' </summary>
    Private Sub OPT_MixtureFraction_Mole_CheckedChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles OPT_MixtureFraction_Mole.CheckedChanged
        ChempakInitializedFlag = False
        If String.IsNullOrEmpty(TXT_Pressure.Text) = False And String.IsNullOrEmpty(TXT_Temperature.Text) = False Then

            CalculateChempakProps()
        End If
    End Sub




    ''' <summary>
    ''' Unlike the liquid handler this one has no Loaded or Checked guard, so it also runs while
    ''' loading and when the gas button is being cleared.
    ''' </summary>
    Private Sub OPT_Phase_Gas_CheckedChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles OPT_Phase_Gas.CheckedChanged

        ' The heat transfer option is refreshed only when the control is used for a piping system.
        If mvarFormUsageType = FormUsageTypeEnum.formPipingSystem Then
            SetHTOption()
        End If

        'Limit viscosity models to valid ones
        If CMB_ViscModel.AFTList.Count > 1 Then
            ' Gas reloads the model list with True only when it holds more than one entry. Liquid
            ' reloads it with False only when it holds one or fewer.
            Load_ViscModel_Text(CMB_ViscModel, True)
        End If

        'Clear density values because they will be recalculated if referenced by the viscosity model
        TXT_Density.Text = ""
        ' Density, viscosity and vapor pressure are blanked together so no value from the other
        ' phase remains. They are refilled only through TXT_Pressure_Leave, and with an empty
        ' pressure they stay blank.
        TXT_Viscosity.Text = ""
        TXT_VaporPressure.Text = ""

        'Recalculate viscosity in case some of the viscosity models are changed
        If String.IsNullOrEmpty(TXT_Pressure.Text) = False Then
            TXT_Pressure_Leave(TXT_Pressure, New EventArgs())
        End If

    End Sub


    Private Sub OPT_Phase_Liquid_CheckedChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles OPT_Phase_Liquid.CheckedChanged

        ' Skipped entirely until the control has finished loading.
        If Loaded = False Then Exit Sub

        If mvarFormUsageType = FormUsageTypeEnum.formPipingSystem Then
            SetHTOption()
        End If
        'Limit viscosity models to valid ones
        If CMB_ViscModel.AFTList.Count <= 1 Then
            Load_ViscModel_Text(CMB_ViscModel, False)
        End If

        'Clear density values because they will be recalculated if referenced by the viscosity model
        TXT_Density.Text = ""
        TXT_Viscosity.Text = ""
        TXT_VaporPressure.Text = ""

        'Recalculate viscosity in case some of the viscosity models are changed
        If String.IsNullOrEmpty(TXT_Pressure.Text) = False Then
            TXT_Pressure_Leave(TXT_Pressure, New EventArgs())
        End If

    End Sub
    ''' <summary>
    ''' High and standard accuracy share the rule of the fraction basis handlers: the Chempak flag
    ''' is reset and props are recalculated when both pressure and temperature are filled.
    ''' </summary>
    Private Sub OPT_PropertyAccuracy_High_CheckedChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles OPT_PropertyAccuracy_High.CheckedChanged

        ChempakInitializedFlag = False
        If String.IsNullOrEmpty(TXT_Pressure.Text) = False And String.IsNullOrEmpty(TXT_Temperature.Text) = False Then

            CalculateChempakProps()
        End If
    End Sub

    Private Sub OPT_PropertyAccuracy_Standard_CheckedChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles OPT_PropertyAccuracy_Standard.CheckedChanged
        ' No Checked test here either, so switching accuracy runs both this handler and the high
        ' accuracy one.
        ChempakInitializedFlag = False
        If String.IsNullOrEmpty(TXT_Pressure.Text) = False And String.IsNullOrEmpty(TXT_Temperature.Text) = False Then

            CalculateChempakProps()
        End If
    End Sub

    Private Sub OPT_PropertyVariation_Constant_CheckedChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles OPT_PropertyVariation_Constant.CheckedChanged
        'Process viscosity constant click event.

        Dim lViscModel As viscModelConsts

        If OPT_PropertyVariation_Constant.Checked = False Then Exit Sub
        ' Marks heat transfer properties as changed on every switch into Constant, even when the
        ' selected model stays the same.
        HeatTransferPropertiesChanged = True

        'Although a heat transfer option may be checked there may not be any selection criteria defined. Therefore always
        'enable (i.e. hide) controls for single phase frame because there may not be any selection criteria defined.
        LBL_PropNote.Visible = False

        'Toggle suppression of change event if only display property options changing
        DoNotChangeSelection = True

        'Limit viscosity models to valid ones
        lViscModel = CMB_ViscModel.AFTListSelectedValue
        Load_ViscModel_Text(CMB_ViscModel, False)
        CMB_ViscModel.AFTListSetSelectedItem(lViscModel)

        DoNotChangeSelection = False

        ' For a piping system the K frame is shown unless the model is Newtonian, WilsonAddieClift
        ' or SRC2Layer. VB's And evaluates every operand, so SelectedItem.Value is read even when
        ' the usage type is not piping.
        If mvarFormUsageType = FormUsageTypeEnum.formPipingSystem And CMB_ViscModel.SelectedItem.Value <> viscModelConsts.viscNewtonian And CMB_ViscModel.SelectedItem.Value <> viscModelConsts.viscWilsonAddieClift And CMB_ViscModel.SelectedItem.Value <> viscModelConsts.viscSRC2Layer Then
            FRM_KNonNewtonian.Visible = True
        Else
            FRM_KNonNewtonian.Visible = False
        End If
        TXT_NewtonianOnlyWarning.Visible = False

        ' This overrides the choice above for piping systems with ComplexityLevel below 100. For
        ' example, at level 50 with Newtonian the K frame is hidden and then shown again.
        If mvarFormUsageType = FormUsageTypeEnum.formPipingSystem And ComplexityLevel < 100 Then
            FRM_NSLFittings.Visible = True
            FRM_KNonNewtonian.Visible = True
        End If

    End Sub
    ''' <summary>
    ''' Heat transfer variation passes 2 to GetVariablePropertyNote; the variable handler passes 1
    ''' and the multi-fluid handler passes 3. Unlike Constant and Variable, the model list is
    ''' reloaded with True without reselecting the previous model.
    ''' </summary>
    Private Sub OPT_PropertyVariation_HT_CheckedChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles OPT_PropertyVariation_HT.CheckedChanged

        'Process viscosity variable with heat transfer click event.
        'handle click event only when user clicks on the option since generating the click
        'event from code initiates a timer for automatic update
        If OPT_PropertyVariation_HT.Checked = False Then Exit Sub

        HeatTransferPropertiesChanged = True

        If mvarFormUsageType = FormUsageTypeEnum.formPipingSystem Then
            LBL_PropNote.Visible = True
            LBL_PropNote.Text = GetVariablePropertyNote(2)
        End If
        Load_ViscModel_Text(CMB_ViscModel, True)
        ' The K frame is hidden and the Newtonian-only warning is shown, except in low-complexity
        ' piping systems, where the block below shows the K frame again.
        FRM_KNonNewtonian.Visible = False
        TXT_NewtonianOnlyWarning.Visible = True
        If mvarFormUsageType = FormUsageTypeEnum.formPipingSystem And ComplexityLevel < 100 Then
            FRM_NSLFittings.Visible = True
            FRM_KNonNewtonian.Visible = True
        End If

    End Sub

    ''' <summary>
    ''' Multi-fluid heat transfer does the same as the single-fluid handler with note index 3. It
    ''' also unchecks and disables the constant density check.
    ''' </summary>
    Private Sub OPT_PropertyVariation_HTMultFluid_CheckedChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles OPT_PropertyVariation_HTMultFluid.CheckedChanged
        'Process viscosity variable with heat transfer multi fluid click event.

        'handle click event only when user clicks on the option since generating the click
        'event from code initiates a timer for automatic update
        If OPT_PropertyVariation_HTMultFluid.Checked = False Then Exit Sub

        HeatTransferPropertiesChanged = True

        If mvarFormUsageType = FormUsageTypeEnum.formPipingSystem Then
            LBL_PropNote.Visible = True
            LBL_PropNote.Text = GetVariablePropertyNote(3)
        End If
        Load_ViscModel_Text(CMB_ViscModel, True)
        FRM_KNonNewtonian.Visible = False
        TXT_NewtonianOnlyWarning.Visible = True
        If mvarFormUsageType = FormUsageTypeEnum.formPipingSystem And ComplexityLevel < 100 Then
            FRM_NSLFittings.Visible = True
            FRM_KNonNewtonian.Visible = True
        End If
        ' Disabled first and then unchecked, so the user cannot turn constant density back on
        ' while this option is set.
        CHK_ConstantDensity.Enabled = False
        CHK_ConstantDensity.CheckState = CheckState.Unchecked


    End Sub


    ''' <summary>
    ''' Mirrors the Constant handler, keeping the selected model across the reload, but also shows
    ''' the variable property note (index 1) for piping systems.
    ''' </summary>
    Private Sub OPT_PropertyVariation_Variable_CheckedChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles OPT_PropertyVariation_Variable.CheckedChanged

        'Process viscosity variable click event.

        Dim lViscModel As viscModelConsts
        If OPT_PropertyVariation_Variable.Checked = False Then Exit Sub

        HeatTransferPropertiesChanged = True

        If mvarFormUsageType = FormUsageTypeEnum.formPipingSystem Then
            LBL_PropNote.Visible = True
            LBL_PropNote.Text = GetVariablePropertyNote(1)
        End If

        'Toggle suppression of change event if only display property options changing
        DoNotChangeSelection = True

        'Limit viscosity models to valid ones
        lViscModel = CMB_ViscModel.AFTListSelectedValue
        Load_ViscModel_Text(CMB_ViscModel, False)
        CMB_ViscModel.AFTListSetSelectedItem(lViscModel)

        DoNotChangeSelection = False
        ' Same K frame rule as the Constant handler. The low-complexity piping block below can
        ' show the frame again after it is hidden here.
        If mvarFormUsageType = FormUsageTypeEnum.formPipingSystem And CMB_ViscModel.SelectedItem.Value <> viscModelConsts.viscNewtonian And CMB_ViscModel.SelectedItem.Value <> viscModelConsts.viscWilsonAddieClift And CMB_ViscModel.SelectedItem.Value <> viscModelConsts.viscSRC2Layer Then
            FRM_KNonNewtonian.Visible = True
        Else
            FRM_KNonNewtonian.Visible = False
        End If
        TXT_NewtonianOnlyWarning.Visible = False

        If mvarFormUsageType = FormUsageTypeEnum.formPipingSystem And ComplexityLevel < 100 Then
            FRM_NSLFittings.Visible = True
            FRM_KNonNewtonian.Visible = True
        End If

    End Sub

    ''' <summary>
    ''' All three calc method handlers defer to ArrangeSolidControlStates once their button is
    ''' checked, so control states follow whichever method is now selected.
    ''' </summary>
    Private Sub OPT_SlurryCalcMethod_Detailed_CheckedChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles OPT_SlurryCalcMethod_Detailed.CheckedChanged
        If OPT_SlurryCalcMethod_Detailed.Checked = False Then Exit Sub

        ArrangeSolidControlStates()
    End Sub

    Private Sub OPT_SlurryCalcMethod_Minimal_CheckedChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles OPT_SlurryCalcMethod_Minimal.CheckedChanged
        If OPT_SlurryCalcMethod_Minimal.Checked = False Then Exit Sub

        ArrangeSolidControlStates()
    End Sub

    Private Sub OPT_SlurryCalcMethod_Simplified_CheckedChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles OPT_SlurryCalcMethod_Simplified.CheckedChanged
        If OPT_SlurryCalcMethod_Simplified.Checked = False Then Exit Sub

        ArrangeSolidControlStates()
    End Sub

    ''' <summary>
    ''' SlurryType is stored before SetupSimpleFluidObj and ArrangeForm run, so both work on the new
    ''' type.
    ''' </summary>
    Private Sub OPT_SlurryType_Basic_CheckedChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles OPT_SlurryType_Basic.CheckedChanged
        If OPT_SlurryType_Basic.Checked = False Then Exit Sub

        SystemData.SlurryType = slrSlurryTypeEnum.slurrytypeSimple

        SetupSimpleFluidObj()
        ArrangeForm()

    End Sub

    Private Sub OPT_SlurryType_Advanced_CheckedChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles OPT_SlurryType_Advanced.CheckedChanged
        Dim lItem As Integer

        If OPT_SlurryType_Advanced.Checked = False Then Exit Sub

        'When switching from slurry to advanced, make sure a regular component is selected.

        SystemData.SlurryType = slrSlurryTypeEnum.slurrytypeAdvanved

        ' If GetOption returns -1 for the library tab folder, the standard library option is
        ' checked. This raises its CheckedChanged before the model list is reloaded.
        If GetOption(_FRM_TabFolder_0) = -1 Then
            OPT_Database_RENVEVIAStandard.Checked = True
        End If

        ' The selected model value is kept in an Integer across the reload. It is reapplied by
        ' index only outside loading; while LoadFlag is set, the selection is left as the reload
        ' leaves it.
        lItem = CMB_ViscModel.AFTListSelectedValue
        Load_ViscModel_Text(CMB_ViscModel, False)

        If LoadFlag = False Then
            CMB_ViscModel.SelectedIndex = CMB_ViscModel.AFTListGetIndex(lItem)
        End If

        ArrangeForm()
        If LVW_AvailableFluids.Visible = True Then
            LVW_AvailableFluids.Focus()
        End If

    End Sub

    ''' <summary>
    ''' TXT_SolidM is made always-enabled for user solids, or for database solids with the M
    ''' override checked. Otherwise it gets the default enable call and is then forced Enabled.
    ''' </summary>
    Private Sub OPT_SolidMCalc_User_CheckedChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles OPT_SolidMCalc_User.CheckedChanged
        If OPT_SolidMCalc_User.Checked = False Then Exit Sub

        If OPT_SolidSource_User.Checked = True Or (OPT_SolidSource_Database.Checked = True And CHK_SolidMOverride.CheckState = CheckState.Checked) Then
            EnableTextBox(TXT_SolidM, AlwaysEnabled:=True)
        Else
            EnableTextBox(TXT_SolidM)
            TXT_SolidM.Enabled = True
        End If

        ' With the detailed method, entering M directly switches the D85 inputs off and clears
        ' their override.
        If OPT_SlurryCalcMethod_Detailed.Checked = True Then
            LBL_SolidD85.Enabled = False
            EnableTextBox(TXT_SolidD85, False, AlwaysDisabled:=True)
            CMB_SolidD85Units.Enabled = False
            CHK_SolidD85Override.Enabled = False
            CHK_SolidD85Override.CheckState = CheckState.Unchecked
        End If

        BTN_SlurryCalcM.Enabled = True

        ToggleHighlightTwice()

    End Sub

    ''' <summary>
    ''' Calculated M clears and locks the M box and disables the M calculation button. With the
    ''' detailed method it decides how D85 is entered.
    ''' </summary>
    Private Sub OPT_SolidMCalc_Calculated_CheckedChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles OPT_SolidMCalc_Calculated.CheckedChanged
        If OPT_SolidMCalc_Calculated.Checked = False Then Exit Sub
        TXT_SolidM.Text = ""
        EnableTextBox(TXT_SolidM)
        ChangeTextBoxEditing(False, TXT_SolidM)

        If OPT_SlurryCalcMethod_Detailed.Checked = True Then
            ' User solids make D85 always editable with no override. For database solids the
            ' override check decides: with it unchecked, the D85 box is enabled but its units
            ' combo is not.
            If OPT_SolidSource_User.Checked = True Then
                LBL_SolidD85.Enabled = True
                EnableTextBox(TXT_SolidD85, AlwaysEnabled:=True)
                CMB_SolidD85Units.Enabled = True
                CHK_SolidD85Override.Enabled = False
            Else
                CHK_SolidD85Override.Enabled = True
                If CHK_SolidD85Override.CheckState = CheckState.Checked Then
                    LBL_SolidD85.Enabled = True
                    EnableTextBox(TXT_SolidD85, AlwaysEnabled:=True)
                    CMB_SolidD85Units.Enabled = True
                Else
                    LBL_SolidD85.Enabled = True
                    EnableTextBox(TXT_SolidD85)
                    TXT_SolidD85.Enabled = True
                    CMB_SolidD85Units.Enabled = False
                End If
            End If
        End If

        BTN_SlurryCalcM.Enabled = False
        ToggleHighlightTwice()
    End Sub

    ''' <summary>
    ''' All three solid source handlers clear overrides and properties before rearranging controls.
    ''' Only No Solids also clears the solid properties.
    ''' </summary>
    Private Sub OPT_SolidSource_NoSolids_CheckedChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles OPT_SolidSource_NoSolids.CheckedChanged
        If OPT_SolidSource_NoSolids.Checked = False Then Exit Sub

        ClearOverrides()
        ClearProperties()
        ClearSolidProperties()
        ArrangeSolidControlStates()
        ' Called last, after ArrangeSolidControlStates has set the enabled states, which it may
        ' rely on.
        ToggleHighlightTwice()
    End Sub

    Private Sub OPT_SolidSource_User_CheckedChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles OPT_SolidSource_User.CheckedChanged
        If OPT_SolidSource_User.Checked = False Then Exit Sub

        ClearOverrides()
        ClearProperties()
        ArrangeSolidControlStates()

        ToggleHighlightTwice()
    End Sub

    ''' <summary>
    ''' Database solids go through the same reset as user solids. ArrangeSolidControlStates then
    ''' applies the database-specific states from the options now checked.
    ''' </summary>
    Private Sub OPT_SolidSource_Database_CheckedChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles OPT_SolidSource_Database.CheckedChanged
        If OPT_SolidSource_Database.Checked = False Then Exit Sub

        ClearOverrides()
        ClearProperties()
        ArrangeSolidControlStates()
        ToggleHighlightTwice()
    End Sub

End Class

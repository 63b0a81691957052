Partial Friend Class AS_Fluid_LiquidUC
    Inherits System.Windows.Forms.UserControl

    ' Set while a library option is checked from code, so the library handlers stay idle.
    Private mblnRestoringLibrary As Boolean

#Region "Event Handlers"
    '   Handles the CheckedChanged event of the OPT_CorrectionFactor_Automatic control.
    Private Sub OPT_CorrectionFactor_Automatic_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OPT_CorrectionFactor_Automatic.CheckedChanged
        Dim foreColor As Color = TXT_Dryness.BackColor
        ' Automatic mode disables the correction box and clears it so that no stale user value
        ' remains.
        EnableTextBox(TXT_Correction, False, False, False)
        TXT_Correction.Text = ""
    End Sub
    '   Handles the CheckedChanged event of the OPT_CorrectionFactor_User control.
    Private Sub OPT_CorrectionFactor_User_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OPT_CorrectionFactor_User.CheckedChanged
        Dim foreColor As Color = TXT_Dryness.BackColor
        EnableTextBox(TXT_Correction, True, False, False)
        With TXT_Correction
            ' Focus only a control that can take it; the box may be hidden in this layout.
            If .Enabled And .Visible Then .Focus()
        End With
    End Sub
    '   Handles the CheckedChanged event of the OPT_Database_AFTStandard control.
    Private Sub OPT_Database_AFTStandard_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OPT_Database_AFTStandard.CheckedChanged
        Dim strResponse As String
        Dim ListItem As System.Windows.Forms.ListViewItem
        Dim Response As DialogResult
        Try
            '   If form is being loaded automatically, do not initiate the click event.
            If Not OPT_Database_AFTStandard.Checked Or mblnRestoringLibrary Then Exit Sub


            '   If the form has already been loaded, make necessary changes in the form to accomodate the program.
            If SlurryMode() = slurrymodeEnum.slurrymodeJalbelia And Not LoadFlag Then
                '   Disable the other options frame, because selection of an option in this frame has disabled the other frames.
                EnableControlsInContainer(Nothing, FRM_BayerLiquor, False, False, True)
                '   Enable the solid option frame that gets disabled when liquor option frame is enabled.
                EnableControlsInContainer(Nothing, FRM_SolidProps, False, False, True)
                OPT_SolidSource_NoSolids.Checked = True
                ' Setting Checked raises CheckedChanged only when the value actually changes. This
                ' direct call makes sure the no-solids reset runs even when that option was
                ' already checked. When it was not already checked, the reset runs twice.
                OPT_SolidSource_NoSolids_CheckedChanged(OPT_SolidSource_NoSolids, New System.EventArgs)
            End If
            ' This runs even while LoadFlag is set, so the solid controls match the mode from the
            ' start.
            If FormDisplayMode = formmodeEnum.formmodeAdvancedSlurry Then ArrangeSolidControlStates()

            '   If there are other fluids in the list, then check if fluids from other properties can be used in the current property.
            If TVW_ProjectFluids.Nodes.Count > 1 And Not LoadFlag Then

                '   If user choice is No, then reset the option to the last library.
                strResponse = "If you switch libraries the mixture information will be lost. Do you still want to change libraries?"
                ' The prompt is reached only when the tree holds two or more nodes, so a lone
                ' default fluid is discarded without asking. Button2 makes No the default answer,
                ' so pressing Enter keeps the mixture.
                Response = ShowMessage(strResponse, MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation, Me, CType(-1, HelpSource.HelpEnum), MessageBoxDefaultButton.Button2, Nothing, CType(0, MessageBoxOptions))

                If Response = System.Windows.Forms.DialogResult.No Then
                    ' The last library's option is checked again with its handler idle, so the
                    ' user is not asked again. Exit Sub then stops this handler from clearing the
                    ' mixture the user chose to keep.
                    RestoreLastDatabaseOption()
                    Exit Sub
                End If
            End If
            LayoutControls(1)
            BTN_EditMixture.Enabled = False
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
            FRM_MixFractionBasis.Visible = False
            FRM_PropertyAccuracy.Visible = False

            Call DisablePropertyDataFields()

            EnableControlsInContainer(Nothing, FRM_Constant, False, False, True)

            ' The list was emptied above, so it holds only this library's fluids.
            Call LoadFluidsIntoList(1, LVW_AvailableFluids, True, False)

            EnableControlsInContainer(Nothing, FRM_PropertyAccuracy, False, False, True)
            EnableControlsInContainer(Nothing, FRM_MixFractionBasis, False, False, True)

            BTN_CreateMixture.Enabled = False
            FRM_ChempakPhase.Visible = False

            '   Set the available fluid list.  Default set to Water.
            ListItem = LVW_AvailableFluids.FindItemWithText("Water (liquid)")

            If ListItem IsNot Nothing Then
                ListItem.Selected = True
                ListItem.EnsureVisible()
            End If
            ' The library codes here match the LayoutControls argument: 0 user specified, 1
            ' standard, 2 Chempak, 4 ASME steam, 5 Bayer liquor, 6 REFPROP. On the No path the
            ' previous choice is left unchanged.
            LastDatabaseChoice = 1

            ' Validate last so that it sees the final state of every control set above.
            ValidateControlInputs(Nothing, Nothing)
        Catch ex As Exception
            ShowMessage(ex, Me, "")
        End Try

    End Sub
    '   Handles the CheckedChanged event of the OPT_Database_ASMESteam control.
    Private Sub OPT_Database_ASMESteam_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OPT_Database_ASMESteam.CheckedChanged
        Dim strResponse As String
        Dim node As TreeNode
        Dim ListItem As System.Windows.Forms.ListViewItem
        Dim intIndex As Integer
        Dim Response As DialogResult
        Try
            '   If form is being loaded automatically, do not initiate the click event.
            If Not OPT_Database_ASMESteam.Checked Or mblnRestoringLibrary Then Exit Sub
            '   If the form has already been loaded, make necessary changes in the form to accomodate this property database.
            If SlurryMode() = slurrymodeEnum.slurrymodeJalbelia And Not LoadFlag Then
                '   Disable the other options frame, because selection of an option in this frame has disabled the other frames.
                EnableControlsInContainer(Nothing, FRM_BayerLiquor, False, False, True)
                '   Enable the solid option frame that gets disabled when liquor option frame is enabled.
                EnableControlsInContainer(Nothing, FRM_SolidProps, False, False, True)
                OPT_SolidSource_NoSolids.Checked = True
                OPT_SolidSource_NoSolids_CheckedChanged(OPT_SolidSource_NoSolids, New System.EventArgs)
            End If
            If FormDisplayMode = formmodeEnum.formmodeAdvancedSlurry Then ArrangeSolidControlStates()
            '   If there are other fluids in the list, then check if fluids from other properties can be used in the current property.
            If TVW_ProjectFluids.Nodes.Count > 1 And Not LoadFlag Then

                '    1) ASME '97 Water fluid

                '   If user choice is No, then reset the option to the last library.
                strResponse = "If you switch databases the mixture information will be lost. Do you still want to change libraries?"
                Response = ShowMessage(strResponse, MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation, Me, CType(-1, HelpSource.HelpEnum), MessageBoxDefaultButton.Button2, Nothing, CType(0, MessageBoxOptions))

                If Response = System.Windows.Forms.DialogResult.No Then
                    RestoreLastDatabaseOption()
                    Exit Sub
                End If
            End If

            LayoutControls(4)

            BTN_EditMixture.Enabled = False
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
            FRM_MixFractionBasis.Visible = False
            FRM_PropertyAccuracy.Visible = False

            Call DisablePropertyDataFields()

            EnableControlsInContainer(Nothing, FRM_Constant, False, False, True)

            FRM_ChempakPhase.Visible = False
            TVW_ProjectFluids.Nodes.Clear()

            ' The tree was cleared above, so this is its only node; a single node never triggers
            ' the switch prompt.
            node = AddNodeToTreeView(TVW_ProjectFluids, "", "n1", "ASME '97 Water", -1, Nothing)
            ' The extra parentheses pass the text as an expression, so AddNewAlias cannot change
            ' node.Text even through a ByRef parameter.
            AddNewAlias((node.Text))
            node = Nothing
            Call ArrangeControlStates()
            ' Set the independent type only after the ASME node exists and control states have
            ' been arranged.
            SetupIndependentType()


            With TXT_Pressure
                If .Visible And .Enabled Then .Focus()
            End With

            LastDatabaseChoice = 4
            ValidateControlInputs(Nothing, Nothing)
            ' The steam temperature limits are shown after validation so they reflect the final
            ' input state.
            ShowSteamCalcTempLimits()

        Catch ex As Exception
            ShowMessage(ex, Me, "")
        End Try
    End Sub
    '   Handles the CheckedChanged event of the OPT_Database_BayerLiquor control.
    Private Sub OPT_Database_BayerLiquor_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OPT_Database_BayerLiquor.CheckedChanged
        Dim strResponse As String
        Dim node As TreeNode
        Dim ListItem As System.Windows.Forms.ListViewItem
        Dim Response As DialogResult
        Try
            '   If form is being loaded automatically, do not initiate the click event.
            If Not OPT_Database_BayerLiquor.Checked Or mblnRestoringLibrary Then Exit Sub
            '   If the form has already been loaded, make necessary changes in the form to accomodate this property database.

            '   If there are other fluids in the list, then check if fluids from other properties can be used in the current property.
            If TVW_ProjectFluids.Nodes.Count > 1 And Not LoadFlag Then

                '    1) User Specified fluid
                '    2) AFT fluid
                '    3) REFPROP fluid

                '   If user choice is No, then reset the option to the last library.
                strResponse = "If you switch libraries the mixture information will be lost. Do you still want to change libraries?"
                Response = ShowMessage(strResponse, MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation, Me, CType(-1, HelpSource.HelpEnum), MessageBoxDefaultButton.Button2, Nothing, CType(0, MessageBoxOptions))
                If Response = System.Windows.Forms.DialogResult.No Then
                    RestoreLastDatabaseOption()
                    Exit Sub
                End If
            End If

            ' This path skips the slurry reset, the property field disabling and the fluid list
            ' load that the other libraries perform.
            LayoutControls(5)

            BTN_EditMixture.Enabled = False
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
            FRM_MixFractionBasis.Visible = False
            FRM_PropertyAccuracy.Visible = False
            LastDatabaseChoice = 5
            ValidateControlInputs(Nothing, Nothing)
        Catch ex As Exception
            ShowMessage(ex, Me, "")
        End Try
    End Sub
    '   Handles the CheckedChanged event of the OPT_Database_Chempak control.
    Private Sub OPT_Database_Chempak_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OPT_Database_Chempak.CheckedChanged
        Dim strResponse As String
        Dim node As TreeNode
        Dim ListItem As System.Windows.Forms.ListViewItem
        Dim Response As DialogResult
        Try
            '   If the form is currently being loaded, abort the function.
            If Not OPT_Database_Chempak.Checked Or mblnRestoringLibrary Then Exit Sub
            '   If the form has already been loaded, make necessary changes in the form to accomodate the program.
            If SlurryMode() = slurrymodeEnum.slurrymodeJalbelia And Not LoadFlag Then
                '   Disable the other options frame, because selection of an option in this frame has disabled the other frames.
                EnableControlsInContainer(Nothing, FRM_BayerLiquor, False, False, True)
                '   Enable the solid option frame that gets disabled when liquor option frame is enabled.
                EnableControlsInContainer(Nothing, FRM_SolidProps, False, False, True)
                OPT_SolidSource_NoSolids.Checked = True
                OPT_SolidSource_NoSolids_CheckedChanged(OPT_SolidSource_NoSolids, New System.EventArgs)
            End If
            If FormDisplayMode = formmodeEnum.formmodeAdvancedSlurry Then ArrangeSolidControlStates()
            '   If there are other fluids in the list, then check if fluids from other properties can be used in the current property.
            If TVW_ProjectFluids.Nodes.Count > 1 And Not LoadFlag Then

                '    1) Chempak property uses fluid from Chempak list only
                '    2) Bayer liquor properties use fluid from Bayrliqr list only
                '    3) REFPRP props use fluid from REFPROP list only
                '   Thus, there is no need to check if other Chempak fluids are being replaced. Just prompt the user.
                strResponse = "If you switch libraries the mixture information will be lost. Do you still want to change libraries?"
                Response = ShowMessage(strResponse, MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation, Me, CType(-1, HelpSource.HelpEnum), MessageBoxDefaultButton.Button2, Nothing, CType(0, MessageBoxOptions))


                If Response = System.Windows.Forms.DialogResult.No Then
                    RestoreLastDatabaseOption()
                    Exit Sub
                End If
            End If
            LayoutControls(2)

            '   Disable the buttons:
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

            ' Chempak shows the accuracy frame, so the basis frame sits at its own fixed position
            ' rather than in the accuracy frame's slot.
            FRM_MixFractionBasis.Left = 165
            FRM_PropertyAccuracy.Visible = True
            EnableControlsInContainer(Nothing, FRM_PropertyAccuracy)
            FRM_MixFractionBasis.Visible = True
            EnableControlsInContainer(Nothing, FRM_MixFractionBasis)

            LastDatabaseChoice = 2
            ValidateControlInputs(Nothing, Nothing)

        Catch ex As Exception
            ShowMessage(ex, Me, "")
        End Try
    End Sub

    '   Re-checks the option of the last applied library without running its handler.
    Private Sub RestoreLastDatabaseOption()
        mblnRestoringLibrary = True
        Try
            Select Case LastDatabaseChoice
                Case 0 : OPT_Database_Unspecified.Checked = True
                Case 1 : OPT_Database_AFTStandard.Checked = True
                Case 2 : OPT_Database_Chempak.Checked = True
                Case 4 : OPT_Database_ASMESteam.Checked = True
                Case 5 : OPT_Database_BayerLiquor.Checked = True
                Case 6 : OPT_Database_RefProp.Checked = True
                Case 7 : OPT_Database_UserLib.Checked = True
            End Select
        Finally
            mblnRestoringLibrary = False
        End Try
    End Sub

    '   Handles the CheckedChanged event of the OPT_Database_Unspecified control.
    Private Sub OPT_Database_Unspecified_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OPT_Database_Unspecified.CheckedChanged
        Dim strResponse As String
        Dim node As TreeNode
        Dim ListItem As System.Windows.Forms.ListViewItem
        Dim StrNewMixtureName As String
        Dim StrDensityUnits As String
        Dim StrViscosityUnits As String
        Dim foreColor As Color          'the original system color
        Dim tempForeColor As Color      'the resulting systemtemp system color
        Dim blnBoolean As Boolean
        Dim strBulkModulusUnits As String
        Dim strVaporPressureUnits As String
        Dim Response As DialogResult
        Try
            '   If form is being loaded automatically, do not initiate the click event.
            If Not OPT_Database_Unspecified.Checked Or mblnRestoringLibrary Then Exit Sub
            '   If the form has already been loaded, make necessary changes in the form to accomodate this property database.
            If SlurryMode() = slurrymodeEnum.slurrymodeJalbelia And Not LoadFlag Then
                '   Disable the other options frame, because selection of an option in this frame has disabled the other frames.
                EnableControlsInContainer(Nothing, FRM_BayerLiquor, False, False, True)
                '   Enable the solid option frame that gets disabled when liquor option frame is enabled.
                EnableControlsInContainer(Nothing, FRM_SolidProps, False, False, True)
                OPT_SolidSource_NoSolids.Checked = True
                OPT_SolidSource_NoSolids_CheckedChanged(OPT_SolidSource_NoSolids, New System.EventArgs)
            End If
            If FormDisplayMode = formmodeEnum.formmodeAdvancedSlurry Then ArrangeSolidControlStates()
            '   If there are other fluids in the list, then check if fluids from other properties can be used in the current property.
            If TVW_ProjectFluids.Nodes.Count > 1 And Not LoadFlag Then

                '   If user choice is No, then reset the option to the last library.
                strResponse = "If you switch libraries the mixture information will be lost. Do you still want to change libraries?"
                Response = ShowMessage(strResponse, MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation, Me, CType(-1, HelpSource.HelpEnum), MessageBoxDefaultButton.Button2, Nothing, CType(0, MessageBoxOptions))


                If Response = System.Windows.Forms.DialogResult.No Then
                    RestoreLastDatabaseOption()
                    Exit Sub
                End If
            End If

            LayoutControls(0)


            '   Disable the buttons:
            BTN_EditMixture.Enabled = False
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

            ' The ambient pressure box's background serves as the normal colour, restoring
            ' emphasis on fields that EnableTextBox may leave dimmed.
            foreColor = TXT_AmbientPressure.BackColor
            tempForeColor = foreColor

            FRM_MixFractionBasis.Visible = False
            FRM_PropertyAccuracy.Visible = False

            EnableControlsInContainer(Nothing, FRM_Constant, True, False, True)

            ' Disable every property field first, then re-enable only the ones a user-specified
            ' fluid must be typed into. Reversing the order would leave them all disabled.
            Call DisablePropertyDataFields()

            Call EnableTextBox(TXT_Density, True, False, False)
            Call EnableTextBox(TXT_Viscosity, True, False, False)
            Call EnableTextBox(TXT_VaporPressure, True, False, False)

            ' If data fields show de-emphsis of background then re-emphasize it
            TXT_Density.BackColor = tempForeColor
            TXT_Viscosity.BackColor = tempForeColor

            CMB_DensityUnits.Enabled = True
            CMB_ViscosityUnits.Enabled = True
            CMB_VaporPressureUnits.Enabled = True
            Call EnableTextBox(TXT_BulkModulus, True, False, False)
            TXT_BulkModulus.BackColor = tempForeColor
            CMB_BulkModulusUnits.Enabled = True

            Call LoadFluidsIntoList(0, LVW_AvailableFluids, True, False)

            ' The tree was cleared above, so it now holds exactly this one node, and switching
            ' away from it will not prompt.
            node = AddNodeToTreeView(TVW_ProjectFluids, "", "n1", "User Specified", -1, Nothing)

            EnableControlsInContainer(Nothing, FRM_PropertyAccuracy, False, False, True)
            EnableControlsInContainer(Nothing, FRM_MixFractionBasis, False, False, True)

            ' Remember the selected unit text before the list is reloaded, then reselect it by
            ' trimmed text so the user's unit survives the reload. The result of the reselection
            ' isn't checked.
            StrDensityUnits = CMB_DensityUnits.Text
            Load_Density_Units(CMB_DensityUnits)
            blnBoolean = Change_ComboBox_ListIndex(CMB_DensityUnits, StrDensityUnits.Trim, False, False, False)
            StrViscosityUnits = CMB_ViscosityUnits.Text
            Load_Viscosity_Units(CMB_ViscosityUnits)
            blnBoolean = Change_ComboBox_ListIndex(CMB_ViscosityUnits, StrViscosityUnits.Trim, False, False, False)
            strBulkModulusUnits = CMB_BulkModulusUnits.Text
            Load_PressureAbsolute_Units(CMB_BulkModulusUnits)
            blnBoolean = Change_ComboBox_ListIndex(CMB_BulkModulusUnits, strBulkModulusUnits.Trim, False, False, False)

            strVaporPressureUnits = CMB_VaporPressureUnits.Text
            Load_Pressure_Units(CMB_VaporPressureUnits)
            blnBoolean = Change_ComboBox_ListIndex(CMB_VaporPressureUnits, strVaporPressureUnits.Trim, False, False, False)

            ComponentData.SystemData.HeatXferAvailable = 0
            ' A user-specified fluid is entered as constant properties.
            OPT_PropertyVariation_Constant.Checked = True
            BTN_CreateMixture.Enabled = False
            StrNewMixtureName = "User Specified"
            AddNewAlias(StrNewMixtureName)
            ' Tag keeps the fixed base name, and Text shows the alias registered for it.
            TXT_Alias.Tag = "User Specified"
            TXT_Alias.Text = GetAliasName(CStr(TXT_Alias.Tag))

            FRM_ChempakPhase.Visible = False
            ' In advanced slurry mode a user-specified fluid is forced to no solids, and both the
            ' solid and slurry frames are left disabled.
            If FormDisplayMode = formmodeEnum.formmodeAdvancedSlurry Then
                OPT_SolidSource_NoSolids.Checked = True
                OPT_SolidSource_NoSolids_CheckedChanged(OPT_SolidSource_NoSolids, New System.EventArgs)
                EnableControlsInContainer(Nothing, FRM_SolidProps, False, False, False)
                EnableControlsInContainer(Nothing, FRM_SlurryProps, False, False, False)
            End If
            With TXT_Density
                If .Enabled And .Visible Then .Focus()
            End With
            LastDatabaseChoice = 0
            ValidateControlInputs(Nothing, Nothing)
        Catch ex As Exception
            ShowMessage(ex, Me, "")
        End Try
    End Sub
    '   Handles the CheckedChanged event of the OPT_Database_RefProp control.
    Private Sub OPT_Database_RefProp_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OPT_Database_RefProp.CheckedChanged
        Dim strResponse As String
        Dim node As TreeNode
        Dim ListItem As System.Windows.Forms.ListViewItem
        Dim Response As DialogResult
        Try

            '   If form is being loaded automatically, do not initiate the click event.
            If Not OPT_Database_RefProp.Checked Or mblnRestoringLibrary Then Exit Sub

            '   If the form has already been loaded, make necessary changes in the form to accomodate the program.
            If SlurryMode() = slurrymodeEnum.slurrymodeJalbelia And Not LoadFlag Then
                '   Disable the other options frame, because selection of an option in this frame has disabled the other frames.
                EnableControlsInContainer(Nothing, FRM_BayerLiquor, False, False, True)
                '   Enable the solid option frame that gets disabled when liquor option frame is enabled.
                EnableControlsInContainer(Nothing, FRM_SolidProps, False, False, True)
                OPT_SolidSource_NoSolids.Checked = True
                OPT_SolidSource_NoSolids_CheckedChanged(OPT_SolidSource_NoSolids, New System.EventArgs)
            End If
            If FormDisplayMode = formmodeEnum.formmodeAdvancedSlurry Then ArrangeSolidControlStates()
            '   If there are other fluids in the list, then check if fluids from other properties can be used in the current property.
            If TVW_ProjectFluids.Nodes.Count > 1 And Not LoadFlag Then

                '   If user choice is No, then reset the option to the last library.
                strResponse = "If you switch libraries the mixture information will be lost. Do you still want to change libraries?"
                Response = ShowMessage(strResponse, MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation, Me, CType(-1, HelpSource.HelpEnum), MessageBoxDefaultButton.Button2, Nothing, CType(0, MessageBoxOptions))

                If Response = System.Windows.Forms.DialogResult.No Then
                    RestoreLastDatabaseOption()

                    Exit Sub
                End If
            End If

            LayoutControls(6)


            '   Disable the buttons:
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

            FRM_MixFractionBasis.Visible = True
            FRM_PropertyAccuracy.Visible = True
            ' The mixture-basis frame takes the accuracy frame's position because REFPROP hides
            ' the accuracy choice. Left can be read whether the frame is visible or not.
            FRM_MixFractionBasis.Left = FRM_PropertyAccuracy.Left
            FRM_PropertyAccuracy.Visible = False
            OPT_MixtureFraction_Mass.Enabled = True
            OPT_MixtureFraction_Mole.Enabled = True

            BTN_CreateMixture.Visible = True
            ' The tree was cleared above, so Create Mixture is offered while no fluid has been
            ' chosen yet.
            If TVW_ProjectFluids.Nodes.Count = 0 Then BTN_CreateMixture.Enabled = True Else BTN_CreateMixture.Enabled = False

            LastDatabaseChoice = 6
            ValidateControlInputs(Nothing, Nothing)

        Catch ex As Exception
            ShowMessage(ex, Me, "")
        End Try
    End Sub
    '   Handles the CheckedChanged event of the OPT_MixtureFraction_Mass control.
    Private Sub OPT_MixtureFraction_Mass_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OPT_MixtureFraction_Mass.CheckedChanged
        ' This handler fires on both check and uncheck, so switching the basis runs it and the
        ' Mole handler in turn. Clearing the flag makes the next Chempak calculation start from a
        ' fresh initialisation.
        ChempakInitializedFlag = False
        ' Recalculate only when both pressure and temperature are filled in; otherwise the new
        ' basis waits for the next calculation. VB "And" evaluates both sides, which is harmless
        ' here.
        If Not String.IsNullOrEmpty(TXT_Pressure.Text) And Not String.IsNullOrEmpty(TXT_Temperature.Text) Then Call CalculateChempakProps(True)
    End Sub
    '   Handles the CheckedChanged event of the OPT_MixtureFraction_Mole control.
    Private Sub OPT_MixtureFraction_Mole_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OPT_MixtureFraction_Mole.CheckedChanged
        ' This handler fires on both check and uncheck, so a basis switch also runs the Mass
        ' handler. The flag is cleared so the new basis is picked up on the next initialisation.
        ChempakInitializedFlag = False
        If Not String.IsNullOrEmpty(TXT_Pressure.Text) And Not String.IsNullOrEmpty(TXT_Temperature.Text) Then Call CalculateChempakProps(True)
    End Sub
    '   Handles the CheckedChanged event of the OPT_Phase_Gas control.
    Private Sub OPT_Phase_Gas_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OPT_Phase_Gas.CheckedChanged
        If mvarFormUsageType = FormUsageEnum.FormUsagePipe_Hyd Then
            SetHTOption()
        End If
        ' The reload is skipped when the list already matches this phase. The gas path acts only
        ' on a list with more than one entry, and the liquid path only on one with one or fewer.
        If CMB_ViscModel.AFTList.Count > 1 Then Load_ViscModel_Text(CMB_ViscModel, True)
        ' Any displayed properties belong to the previous phase, so they are cleared before
        ' recalculation.
        TXT_Density.Text = ""
        TXT_Viscosity.Text = ""
        TXT_VaporPressure.Text = ""
        ' Rerun the pressure leave logic to recompute for the new phase, but only when a pressure
        ' has been entered.
        If Not String.IsNullOrEmpty(TXT_Pressure.Text) Then TXT_Pressure_Leave(TXT_Pressure, New System.EventArgs)
    End Sub
    '   Handles the CheckedChanged event of the OPT_Phase_Liquid control.
    Private Sub OPT_Phase_Liquid_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OPT_Phase_Liquid.CheckedChanged
        ' Ignore the check this option receives while the control is still initialising.
        If Not Loaded Then Exit Sub
        If mvarFormUsageType = FormUsageEnum.FormUsagePipe_Hyd Then
            SetHTOption()
        End If
        ' This condition mirrors the gas handler, so each phase change reloads the viscosity model
        ' list at most once.
        If CMB_ViscModel.AFTList.Count <= 1 Then Load_ViscModel_Text(CMB_ViscModel, False)
        TXT_Density.Text = ""
        TXT_Viscosity.Text = ""
        TXT_VaporPressure.Text = ""
        If Not String.IsNullOrEmpty(TXT_Pressure.Text) Then TXT_Pressure_Leave(TXT_Pressure, New System.EventArgs)
    End Sub
    '   Handles the CheckedChanged event of the OPT_PropertyAccuracy_High control.
    Private Sub OPT_PropertyAccuracy_High_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OPT_PropertyAccuracy_High.CheckedChanged
        ChempakInitializedFlag = False
        If Not String.IsNullOrEmpty(TXT_Pressure.Text) And Not String.IsNullOrEmpty(TXT_Temperature.Text) Then Call CalculateChempakProps(True)
    End Sub
#End Region


End Class

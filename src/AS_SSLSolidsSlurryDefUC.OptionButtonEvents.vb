' Event handlers for the option buttons, combo boxes and a context menu on the slurry and fluid
' definition control. Each handler changes which related controls are enabled, visible or filled,
' resets dependent fields, and may recalculate properties or rebuild the viscosity model list.
' They share form state: LoadFlag and Loaded for loading, DoNotChangeSelection around list
' rebuilds, ChempakInitializedFlag before recalculation, HeatTransferPropertiesChanged,
' LastDatabaseChoice and mvarFormUsageType. Most radio handlers exit unless their button is
' checked, because CheckedChanged fires both for the button being cleared and for the one being
' set. Some handlers call other handlers directly with fresh EventArgs to reuse their logic.
Option Compare Text
Option Strict Off
Option Explicit On


Imports EGIS.ShapeFileLib
Imports System.Windows.Forms
Imports System.Math
Imports DevExpress.XtraTreeList.Nodes
Imports DevExpress.XtraGrid.Views
Imports DevExpress.XtraGrid
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.ViewInfo
Imports DevExpress.Utils
Imports System.Runtime.InteropServices


Partial Friend Class AS_SSLSolidsSlurryDefUC
    Inherits System.Windows.Forms.UserControl


    ''' <summary>
    ''' Switches the fluid library to the one numbered 6. It returns at once when the button is
    ''' being cleared or while mblnRestoringLibrary is set. Otherwise it tidies the solid controls,
    ''' asks before discarding a mixture, then resets the fluid lists, buttons and frames for this
    ''' library and records the choice.
    ''' </summary>
    Private Sub OPT_Database_RefProp_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OPT_Database_RefProp.CheckedChanged
        Try
            If OPT_Database_RefProp.Checked = False Or mblnRestoringLibrary Then Exit Sub
            Dim msg As String

            ' In Jalbelia slurry mode this library clears out the solids. The step is skipped
            ' while LoadFlag is set, so loading saved settings does not overwrite the stored
            ' solids choice.
            If (SlurryMode() = slurrymodeEnum.slurrymodeJalbelia) And Not LoadFlag Then
                EnableControlsInContainer(Nothing, Me.FRM_BayerLiquor, False, False, True)
                EnableControlsInContainer(Nothing, Me.FRM_SolidProps, False, False, True)
                OPT_SolidSource_NoSolids.Checked = True
                ' The handler is called directly because setting Checked to a value it already
                ' holds raises no CheckedChanged event, and the solid controls must be arranged
                ' either way.
                OPT_SolidSource_NoSolids_CheckedChanged(OPT_SolidSource_NoSolids, New System.EventArgs())
            End If

            ' In advanced slurry mode both frames are enabled again, and the handler for whichever
            ' solid-source option is checked is run again so the enabled controls match it. Any
            ' result other than 0, 1 or 2 matches no case and runs nothing.
            If Me.FormDisplayMode = formmodeEnum.formmodeAdvancedSlurry Then
                EnableControlsInContainer(Nothing, Me.FRM_SolidProps, True, False, False)
                EnableControlsInContainer(Nothing, Me.FRM_SlurryProps, True, False, False)
                Select Case GetOption(FRM_SolidProps, -1)
                    Case 0
                        OPT_SolidSource_NoSolids_CheckedChanged(OPT_SolidSource_NoSolids, New System.EventArgs())
                    Case 1
                        OPT_SolidSource_User_CheckedChanged(OPT_SolidSource_User, New System.EventArgs())
                    Case 2
                        OPT_SolidSource_Database_CheckedChanged(OPT_SolidSource_Database, New System.EventArgs())
                End Select
            End If

            Dim MsgAnswer As Windows.Forms.DialogResult

            ' The prompt appears only when the mixture tree holds more than one node and no load
            ' is in progress. With zero or one node the switch goes ahead without asking.
            If TVW_ProjectFluids.Nodes.Count > 1 And Not LoadFlag Then
                msg = "If you switch libraries the mixture information will be lost. Do you still want to change libraries?"
                ' Button2 makes No the default answer, so pressing Enter keeps the current
                ' library.
                MsgAnswer = ShowMessage(msg, MessageBoxButtons.YesNo, MessageBoxIcon.Warning, Me, -1,
                                        Windows.Forms.MessageBoxDefaultButton.Button2, Nothing, 0)
                ' On No the selection goes back to the previous library and the rest of the
                ' switch is skipped, so the mixture tree keeps its nodes.
                If MsgAnswer = vbNo Then
                    RestoreLastDatabaseOption()
                    Exit Sub
                End If
            End If


            ' The 6 passed here matches the value stored in LastDatabaseChoice below. Both must
            ' change together if this library's number changes.
            LayoutControls(6)

            BTN_EditMixture.Enabled = False
            BTN_EditMixture.Visible = True
            BTN_EditFluids.Enabled = True
            BTN_AddToDatabase.Enabled = False
            BTN_Add.Enabled = True
            BTN_Remove.Enabled = False
            TXT_Alias.Text = ""
            LVW_AvailableFluids.Enabled = True
            LVW_AvailableFluids.Items.Clear()
            ' Clearing the tree discards the mixture the user was just warned about, and the
            ' available list is emptied so the new library can fill it.
            TVW_ProjectFluids.Nodes.Clear()
            LBL_TempRange.Visible = False
            BTN_Search.Visible = False
            FRM_MixFractionBasis.Visible = True
            FRM_PropertyAccuracy.Visible = True
            ' The mix fraction frame takes the accuracy frame's position, and the accuracy frame
            ' is then hidden, so one frame appears in place of the other.
            FRM_MixFractionBasis.Left = FRM_PropertyAccuracy.Left
            FRM_PropertyAccuracy.Visible = False
            OPT_MixtureFraction_Mass.Enabled = True
            OPT_MixtureFraction_Mole.Enabled = True
            BTN_CreateMixture.Visible = True
            If TVW_ProjectFluids.Nodes.Count = 0 Then
                BTN_CreateMixture.Enabled = True
            Else
                BTN_CreateMixture.Enabled = False
            End If
            ' The choice is recorded only after the switch has gone through. A No answer exits
            ' earlier, so this still names the previous library.
            LastDatabaseChoice = 6
            ' The inputs are validated again against the reset controls so that an invalid
            ' combination is flagged at once.
            ValidateControlInputs()
        Catch ex As Exception
            ' Any exception is shown to the user instead of escaping the event handler.
            ShowMessage(ex, Me, "")
        End Try

    End Sub


    ''' <summary>
    ''' Clearing ChempakInitializedFlag makes the next calculation start again from the new fraction
    ''' basis. Properties are recalculated only when both pressure and temperature have text. This
    ''' handler has no Checked guard, so it also runs when Mass is cleared.
    ''' </summary>
    Private Sub OPT_MixtureFraction_Mass_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OPT_MixtureFraction_Mass.CheckedChanged
        ChempakInitializedFlag = False
        If (Not String.IsNullOrEmpty(TXT_Pressure.Text) And Not String.IsNullOrEmpty(TXT_Temperature.Text)) Then CalculateChempakProps()
    End Sub


    ''' <summary>
    ''' Same as the mass handler: the flag is cleared and a recalculation runs if pressure and
    ''' temperature are both filled in.
    ''' </summary>
    Private Sub OPT_MixtureFraction_Mole_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OPT_MixtureFraction_Mole.CheckedChanged
        ChempakInitializedFlag = False
        If (Not String.IsNullOrEmpty(TXT_Pressure.Text) And Not String.IsNullOrEmpty(TXT_Temperature.Text)) Then CalculateChempakProps()
    End Sub

    ''' <summary>
    ''' The viscosity list is rebuilt with True only when it holds more than one entry. The liquid
    ''' handler rebuilds with False only when it holds one or fewer, so each phase sets the list it
    ''' needs.
    ''' </summary>
    Private Sub OPT_Phase_Gas_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OPT_Phase_Gas.CheckedChanged
        If mvarFormUsageType = 1 Then SetHTOption()

        If CMB_ViscModel.AFTList.Count > 1 Then Load_ViscModel_Text(CMB_ViscModel, True)
        ' Property values for the old phase are cleared, and the pressure leave logic runs again
        ' so values are worked out for the new phase.
        TXT_Density.Text = ""
        TXT_Viscosity.Text = ""
        TXT_VaporPressure.Text = ""
        If Not String.IsNullOrEmpty(TXT_Pressure.Text) Then TXT_Pressure_Leave(TXT_Pressure, New System.EventArgs())

    End Sub


    ''' <summary>
    ''' Mirrors the gas handler for the liquid phase, but only once the control has loaded.
    ''' </summary>
    Private Sub OPT_Phase_Liquid_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OPT_Phase_Liquid.CheckedChanged
        If Not Loaded Then Exit Sub 'OPT_Phase_Liquid value changes because of SelectedItem = Nothing in InitializeComponent ==> Load_ViscModel_Text(CMB_ViscModel, True). All other controls' values do not change

        If mvarFormUsageType = 1 Then SetHTOption()

        If CMB_ViscModel.AFTList.Count <= 1 Then Load_ViscModel_Text(CMB_ViscModel, False)
        TXT_Density.Text = ""
        TXT_Viscosity.Text = ""
        TXT_VaporPressure.Text = ""
        If Not String.IsNullOrEmpty(TXT_Pressure.Text) Then TXT_Pressure_Leave(TXT_Pressure, New System.EventArgs())

    End Sub

    ''' <summary>
    ''' Changing accuracy clears ChempakInitializedFlag and, when pressure and temperature are both
    ''' filled in, recalculates properties.
    ''' </summary>
    Private Sub OPT_PropertyAccuracy_High_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OPT_PropertyAccuracy_High.CheckedChanged
        ChempakInitializedFlag = False
        If (Not String.IsNullOrEmpty(TXT_Pressure.Text) And Not String.IsNullOrEmpty(TXT_Temperature.Text)) Then CalculateChempakProps()
    End Sub


    ''' <summary>
    ''' Same as the high accuracy handler.
    ''' </summary>
    Private Sub OPT_PropertyAccuracy_Standard_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OPT_PropertyAccuracy_Standard.CheckedChanged
        ChempakInitializedFlag = False
        If (Not String.IsNullOrEmpty(TXT_Pressure.Text) And Not String.IsNullOrEmpty(TXT_Temperature.Text)) Then CalculateChempakProps()
    End Sub

    Private Sub OPT_PropertyVariation_Constant_CheckedChanged(eventSender As Object, eventArgs As EventArgs) Handles OPT_PropertyVariation_Constant.CheckedChanged
        'This is the one thing that can be manipulated in both advanced and basic 2014/04/14
        If OPT_PropertyVariation_Constant.Checked = False Then Exit Sub
        ' Records that heat transfer settings changed. Constant properties need no variable
        ' property note, so the note is hidden.
        HeatTransferPropertiesChanged = True
        LBL_PropNote.Visible = False

        Dim vm As viscModelConsts

        'Capture the selected viscosity model so it doesn't get changed on reload.
        DoNotChangeSelection = True
        vm = CMB_ViscModel.AFTListSelectedValue
        Load_ViscModel_Text(CMB_ViscModel, False)
        CMB_ViscModel.AFTListSetSelectedItem(vm, True)
        DoNotChangeSelection = False

        'Code copied from self.change
        If (mvarFormUsageType = 1) And (CMB_ViscModel.SelectedItem.Value <> GlobalDeclarations.viscModelConsts.viscNewtonian) And (CMB_ViscModel.SelectedItem.Value <> GlobalDeclarations.viscModelConsts.viscWilsonAddieClift) And (CMB_ViscModel.SelectedItem.Value <> GlobalDeclarations.viscModelConsts.viscSRC2Layer) Then FRM_KNonNewtonian.Visible = True Else FRM_KNonNewtonian.Visible = False
        TXT_NewtonianOnlyWarning.Visible = False

        ' At a complexity level below 100 with usage type 1, both frames are forced visible,
        ' overriding the line above. For example, with complexity 50 and a Newtonian model, the
        ' frame is hidden there and shown again here.
        If (mvarFormUsageType = 1) And (GlobalDeclarations.ComplexityLevel < 100) Then
            FRM_NSLFittings.Visible = True
            FRM_KNonNewtonian.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' Heat transfer variation: records the change, shows note 2 for a settling slurry under usage
    ''' type 1, and rebuilds the viscosity list with True, without restoring the earlier selection.
    ''' </summary>
    Private Sub OPT_PropertyVariation_HT_CheckedChanged(eventSender As Object, eventArgs As EventArgs) Handles OPT_PropertyVariation_HT.CheckedChanged
        'This is the one thing that can be manipulated in both advanced and basic
        If OPT_PropertyVariation_HT.Checked = False Then Exit Sub
        HeatTransferPropertiesChanged = True
        'Code copied from self.change
        If mvarFormUsageType = 1 And IsSettlingSlurryMode() Then
            LBL_PropNote.Visible = True
            LBL_PropNote.Text = GetVariablePropertyNote(2)
        End If
        '2014/04/09 Calling loadviscmodel text removes non newtonian correlations leading to crash; it is still not clear why it is necessary.
        Load_ViscModel_Text(CMB_ViscModel, True)

        'Code copied from self.change
        FRM_KNonNewtonian.Visible = False
        ' The K frame is hidden and the Newtonian-only warning shown, unless the complexity rule
        ' below shows the frame again.
        TXT_NewtonianOnlyWarning.Visible = True

        If (mvarFormUsageType = 1) And (GlobalDeclarations.ComplexityLevel < 100) Then
            FRM_NSLFittings.Visible = True
            FRM_KNonNewtonian.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' Like the heat transfer handler but with note 3, and it also clears and locks the constant
    ''' density check box.
    ''' </summary>
    Private Sub OPT_PropertyVariation_HTMultFluid_CheckedChanged(eventSender As Object, eventArgs As EventArgs) Handles OPT_PropertyVariation_HTMultFluid.CheckedChanged
        'This is the one thing that can be manipulated in both advanced and basic
        If OPT_PropertyVariation_HTMultFluid.Checked = False Then Exit Sub
        HeatTransferPropertiesChanged = True

        'Code copied from self.change
        If mvarFormUsageType = 1 And IsSettlingSlurryMode() Then
            LBL_PropNote.Visible = True
            LBL_PropNote.Text = GetVariablePropertyNote(3)
        End If
        '2014/04/09 Calling loadviscmodel text removes non newtonian correlations leading to crash; it is still not clear why it is necessary.
        Load_ViscModel_Text(CMB_ViscModel, True)

        'Code copied from self.change
        FRM_KNonNewtonian.Visible = False
        TXT_NewtonianOnlyWarning.Visible = True

        If (mvarFormUsageType = 1) And (GlobalDeclarations.ComplexityLevel < 100) Then
            FRM_NSLFittings.Visible = True
            FRM_KNonNewtonian.Visible = True
        End If
        ' Constant density is switched off and cannot be chosen while this option is selected.
        CHK_ConstantDensity.Enabled = False
        CHK_ConstantDensity.CheckState = CheckState.Unchecked
    End Sub

    ''' <summary>
    ''' Variable properties: shows note 1 for a settling slurry under usage type 1, then rebuilds
    ''' and restores the viscosity model the same way as the constant handler.
    ''' </summary>
    Private Sub OPT_PropertyVariation_Variable_CheckedChanged(eventSender As Object, eventArgs As EventArgs) Handles OPT_PropertyVariation_Variable.CheckedChanged
        'This is the one thing that can be manipulated in both advanced and basic
        If OPT_PropertyVariation_Variable.Checked = False Then Exit Sub
        HeatTransferPropertiesChanged = True

        Dim vm As viscModelConsts  'Capture the selected viscosity model so it doesn't get changed on reload.

        'Code copied from self.change
        If (mvarFormUsageType = 1) And IsSettlingSlurryMode() Then
            LBL_PropNote.Visible = True
            LBL_PropNote.Text = GetVariablePropertyNote(1)
        End If

        'Capture the selected viscosity model so it doesn't get changed on reload.
        DoNotChangeSelection = True
        vm = CMB_ViscModel.AFTListSelectedValue
        Load_ViscModel_Text(CMB_ViscModel, False)
        CMB_ViscModel.AFTListSetSelectedItem(vm, True)
        DoNotChangeSelection = False

        'Code copied from self.change
        If (mvarFormUsageType = 1) And (CMB_ViscModel.SelectedItem.Value <> GlobalDeclarations.viscModelConsts.viscNewtonian) And (CMB_ViscModel.SelectedItem.Value <> GlobalDeclarations.viscModelConsts.viscWilsonAddieClift) And (CMB_ViscModel.SelectedItem.Value <> GlobalDeclarations.viscModelConsts.viscSRC2Layer) Then FRM_KNonNewtonian.Visible = True Else FRM_KNonNewtonian.Visible = False
        TXT_NewtonianOnlyWarning.Visible = False

        If (mvarFormUsageType = 1) And (GlobalDeclarations.ComplexityLevel < 100) Then
            FRM_NSLFittings.Visible = True
            FRM_KNonNewtonian.Visible = True
        End If
    End Sub
    Private Sub CMB_SlurryModel_SelectedIndexChanged(eventSender As Object, eventArgs As EventArgs) Handles CMB_SlurryModel.SelectedIndexChanged
        ' Changes made while settings load are ignored, and the loading code arranges the controls
        ' itself.
        If LoadFlag Then Exit Sub
        ArrangeSolidControlStates()
    End Sub


    ''' <summary>
    ''' Each calculation method handler only rearranges the solid controls, and only for the button
    ''' that became checked.
    ''' </summary>
    Private Sub OPT_SlurryCalcMethod_Detailed_CheckedChanged(eventSender As Object, eventArgs As EventArgs) Handles OPT_SlurryCalcMethod_Detailed.CheckedChanged
        If OPT_SlurryCalcMethod_Detailed.Checked = False Then Exit Sub
        ArrangeSolidControlStates()
    End Sub


    Private Sub OPT_SlurryCalcMethod_Minimal_CheckedChanged(eventSender As Object, eventArgs As EventArgs) Handles OPT_SlurryCalcMethod_Minimal.CheckedChanged
        If OPT_SlurryCalcMethod_Minimal.Checked = False Then Exit Sub
        ArrangeSolidControlStates()
    End Sub


    Private Sub OPT_SlurryCalcMethod_Simplified_CheckedChanged(eventSender As Object, eventArgs As EventArgs) Handles OPT_SlurryCalcMethod_Simplified.CheckedChanged
        If OPT_SlurryCalcMethod_Simplified.Checked = False Then Exit Sub
        ArrangeSolidControlStates()
    End Sub


    ''' <summary>
    ''' Sets the slurry type to simple and rebuilds the form. When SSLEnabled is false the handler
    ''' does nothing and the slurry type stays unchanged.
    ''' </summary>
    Private Sub OPT_SlurryType_Basic_CheckedChanged(eventSender As Object, eventArgs As EventArgs) Handles OPT_SlurryType_Basic.CheckedChanged
        If OPT_SlurryType_Basic.Checked = False Then Exit Sub
        If Not SSLEnabled Then Exit Sub 'have not yet heard what to do in this situation. 2014/08/20
        SystemData.SlurryType = slrSlurryTypeEnum.slurrytypeSimple

        ' The simple fluid object is set up before the form is arranged and the slurry controls
        ' placed, so both steps work from the new fluid.
        SetupSimpleFluidObj()
        ArrangeForm()
        PlaceSlurryControls()
    End Sub

    Private Sub OPT_SlurryType_Advanced_CheckedChanged(eventSender As Object, eventArgs As EventArgs) Handles OPT_SlurryType_Advanced.CheckedChanged
        If OPT_SlurryType_Advanced.Checked = False Then Exit Sub
        If Not SSLEnabled Then Exit Sub 'have not yet heard what to do in this situation. 2014/08/20
        ' When no option in the tab folder is checked, the standard library is chosen so the
        ' advanced form has a library.
        SystemData.SlurryType = slrSlurryTypeEnum.slurrytypeAdvanved

        'Mode may have changed from simple to advanced.  Make sure database properties are set to Aft Standard.
        If GetOption(_FRM_TabFolder_0, -1) = -1 Then OPT_Database_AFTStandard.Checked = True

        Dim va As Integer
        ' The selected model value is saved before the list is rebuilt with False. Outside
        ' loading, its index in the new list is selected again. While loading, the selection is
        ' left to the loading code.
        va = CMB_ViscModel.AFTListSelectedValue
        Load_ViscModel_Text(CMB_ViscModel, False)
        If (Not LoadFlag) Then CMB_ViscModel.SelectedIndex = CMB_ViscModel.AFTListGetIndex(va)

        ArrangeForm()
        PlaceSlurryControls()
        ' Focus moves to the available fluids list only if it is visible.
        If LVW_AvailableFluids.Visible Then LVW_AvailableFluids.Focus()
    End Sub

    ''' <summary>
    ''' The solid mass calculation and solid source handlers each rearrange the solid controls and
    ''' call ToggleHighlightTwice, and only when their button became checked.
    ''' </summary>
    Private Sub OPT_SolidMCalc_User_CheckedChanged(eventSender As Object, eventArgs As EventArgs) Handles OPT_SolidMCalc_User.CheckedChanged
        If OPT_SolidMCalc_User.Checked = False Then Exit Sub
        ArrangeSolidControlStates()
        ToggleHighlightTwice()
    End Sub


    Private Sub OPT_SolidMCalc_Calculated_CheckedChanged(eventSender As Object, eventArgs As EventArgs) Handles OPT_SolidMCalc_Calculated.CheckedChanged
        If OPT_SolidMCalc_Calculated.Checked = False Then Exit Sub
        ArrangeSolidControlStates()
        ToggleHighlightTwice()
    End Sub


    Private Sub OPT_SolidSource_NoSolids_CheckedChanged(eventSender As Object, eventArgs As EventArgs) Handles OPT_SolidSource_NoSolids.CheckedChanged
        If OPT_SolidSource_NoSolids.Checked = False Then Exit Sub
        ArrangeSolidControlStates()
        ToggleHighlightTwice()
        ' Choosing no solids also validates the inputs, because not every check runs on save.
        ValidateControlInputs()     'Not all control validation occurs on save.  Handle here to make sure we don't let an invalid control setup slip through.  Added 2014/04/15
    End Sub


    Private Sub OPT_SolidSource_User_CheckedChanged(eventSender As Object, eventArgs As EventArgs) Handles OPT_SolidSource_User.CheckedChanged
        If OPT_SolidSource_User.Checked = False Then Exit Sub
        ArrangeSolidControlStates()
        ToggleHighlightTwice()
    End Sub


    Private Sub OPT_SolidSource_Database_CheckedChanged(eventSender As Object, eventArgs As EventArgs) Handles OPT_SolidSource_Database.CheckedChanged
        If OPT_SolidSource_Database.Checked = False Then Exit Sub
        ArrangeSolidControlStates()
        ToggleHighlightTwice()
    End Sub


    ''' <summary>
    ''' Each menu item resets one section of the current scenario's system properties to the
    ''' parent's settings. Fluid, slurry and all also reset CurrentFluidObj to project fluid 1.
    ''' Whatever item is clicked, the tree is cleared and the system data loaded again.
    ''' </summary>
    Private Sub cmData_ItemClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles cmData.ItemClicked

        Me.Cursor = Cursors.WaitCursor

        Select Case e.ClickedItem.Name
            Case mFluidData.Name
                ' CurrentFluidObj is set to Nothing before being assigned again, so the new
                ' assignment counts as a change even if the same fluid comes back.
                ScenarioMgr.Scenario(ScenarioMgr.CurrentNumber).SetSysPropsSameAsParent_Fathom(Scenario.SysPropSameAsParentSection.Fluid)
                'Re-setup the control we just set to the system setting.
                CurrentFluidObj = Nothing
                CurrentFluidObj = SystemData.ProjectFluid(1)  'This will force a reload of the fluid control from the system fluid/mixture data upon return.

            Case mViscosityModelData.Name
                ScenarioMgr.Scenario(ScenarioMgr.CurrentNumber).SetSysPropsSameAsParent_Fathom(Scenario.SysPropSameAsParentSection.Viscosity)
            Case mSystemData.Name
                ScenarioMgr.Scenario(ScenarioMgr.CurrentNumber).SetSysPropsSameAsParent_Fathom(Scenario.SysPropSameAsParentSection.LaminarNonNewtonianCorrections)
            Case mSlurryData.Name
                ScenarioMgr.Scenario(ScenarioMgr.CurrentNumber).SetSysPropsSameAsParent_Fathom(Scenario.SysPropSameAsParentSection.ALL) 'Slurry data is not pooled to fathom
                'Re-setup the control we just set to the system setting.
                CurrentFluidObj = Nothing
                CurrentFluidObj = SystemData.ProjectFluid(1)
            Case mAllData.Name
                ScenarioMgr.Scenario(ScenarioMgr.CurrentNumber).SetSysPropsSameAsParent_Fathom(Scenario.SysPropSameAsParentSection.ALL)
                'Re-setup the control we just set to the system setting.
                CurrentFluidObj = Nothing
                CurrentFluidObj = SystemData.ProjectFluid(1)  'This will force a reload of the fluid control from the system fluid/mixture data upon return.
        End Select

        ' The tree is emptied so the reload starts from no nodes, then the cursor is restored.
        TVW_ProjectFluids.Nodes.Clear()
        Me.Load_SystemData()
        Me.Cursor = Cursors.Default
        With BTN_OK
            ' OK gets focus only when it is both visible and enabled, since a hidden or disabled
            ' control cannot take focus.
            If .Visible = True And .Enabled = True Then .Focus()
        End With
    End Sub


    ''' <summary>
    ''' User entry: the K and n boxes become editable and the calculate button is disabled. The
    ''' rheological handler below does the reverse.
    ''' </summary>
    Private Sub OPT_NSLConstantCalculation_User_CheckedChanged(eventSender As Object, eventArgs As EventArgs) Handles OPT_NSLConstantCalculation_User.CheckedChanged
        If OPT_NSLConstantCalculation_User.Checked = False Then Exit Sub
        EnableTextBox(TXT_ViscModelValue_K, True, False, True)
        EnableTextBox(TXT_ViscModelValue_n, True, False, True)
        BTN_NSLConstantCalculation.Enabled = False
    End Sub


    Private Sub OPT_NSLConstantCalculation_Rheological_CheckedChanged(eventSender As Object, eventArgs As EventArgs) Handles OPT_NSLConstantCalculation_Rheological.CheckedChanged
        If OPT_NSLConstantCalculation_Rheological.Checked = False Then Exit Sub
        EnableTextBox(TXT_ViscModelValue_K, False, False, True)
        EnableTextBox(TXT_ViscModelValue_n, False, False, True)
        BTN_NSLConstantCalculation.Enabled = True
    End Sub


    ''' <summary>
    ''' The first click on a column sorts it ascending. Further clicks on the same column swap the
    ''' direction.
    ''' </summary>
    Private Sub LVW_AvailableFluids_ColumnClick(eventSender As Object, eventArgs As ColumnClickEventArgs) Handles LVW_AvailableFluids.ColumnClick

        ' Determine whether the clicked column is already the column that is 
        ' being sorted.
        If eventArgs.Column = lvwColumnSorter.SortColumn Then ' Reverse the current sort direction for this column.
            If lvwColumnSorter.Order = Windows.Forms.SortOrder.Ascending Then
                lvwColumnSorter.Order = Windows.Forms.SortOrder.Descending
            Else
                lvwColumnSorter.Order = Windows.Forms.SortOrder.Ascending
            End If
        Else 'Set the column number that is to be sorted; default to ascending.
            lvwColumnSorter.SortColumn = eventArgs.Column
            lvwColumnSorter.Order = Windows.Forms.SortOrder.Ascending
        End If

        ' Perform the sort with these new sort options.
        LVW_AvailableFluids.Sort()

    End Sub

    ''' <summary>
    ''' Fills the VSM method list according to the slurry model value. A value of 10 or 9 gives one
    ''' fixed entry, and any other value gives three. Every entry is added with -1, so later code
    ''' tells the entries apart by index. The first entry is always selected.
    ''' </summary>
    Private Sub FillVsmCalcMethodCombo()
        With CMB_VSMCalcMethod
            ' BindStart and BindEnd bracket the additions so the list is filled as one batch.
            .BindStart()
            If (CMB_SlurryModel.AFTListSelectedValue = 10) Then
                .AFTListAdd("Match Heterogeneous Calculation", -1)
            ElseIf (CMB_SlurryModel.AFTListSelectedValue = 9) Then
                .AFTListAdd("Nomograph Only", -1)
            Else '2013/04/18 Mods
                .AFTListAdd("Nomograph - Equation Limited", -1)
                .AFTListAdd("Equation Only", -1)
                .AFTListAdd("User Specified", -1)
            End If
            .BindEnd()
            .SelectedIndex = 0
        End With

    End Sub

    ''' <summary>
    ''' Index 2 exists only in the three-entry list, where it is User Specified. Only then are the
    ''' VSM value box and its units editable. This repeats the selection handler so a click applies
    ''' the state again even when the index has not changed.
    ''' </summary>
    Private Sub CMB_VSMCalcMethod_Click(sender As Object, e As EventArgs) Handles CMB_VSMCalcMethod.Click
        If CMB_VSMCalcMethod.SelectedIndex = 2 Then
            EnableTextBox(TXT_VsmValue, True, False, False)
            ChangeTextBoxEditing(True, TXT_VsmValue)
            CMB_VsmUnits.Enabled = True
        Else
            EnableTextBox(TXT_VsmValue, False, False, True)
            ChangeTextBoxEditing(False, TXT_VsmValue)
            CMB_VsmUnits.Enabled = False
        End If
        ToggleHighlightTwice()
    End Sub

    ''' <summary>
    ''' Same logic as the click handler, run whenever the selected index changes, including the
    ''' reset to 0 when the list is filled.
    ''' </summary>
    Private Sub CMB_VSMCalcMethod_SelectedIndexChanged(eventSender As Object, eventArgs As EventArgs) Handles CMB_VSMCalcMethod.SelectedIndexChanged
        If CMB_VSMCalcMethod.SelectedIndex = 2 Then
            EnableTextBox(TXT_VsmValue, True, False, False)
            ChangeTextBoxEditing(True, TXT_VsmValue)
            CMB_VsmUnits.Enabled = True
        Else
            EnableTextBox(TXT_VsmValue, False, False, True)
            ChangeTextBoxEditing(False, TXT_VsmValue)
            CMB_VsmUnits.Enabled = False
        End If
        ToggleHighlightTwice()
    End Sub

    Private Sub TXT_ViscModelValue_K_VisibleChanged(eventSender As Object, eventArgs As EventArgs) Handles TXT_ViscModelValue_K.VisibleChanged
        Dim x As Integer = 0
    End Sub


    ''' <summary>
    ''' Constant ambient pressure: only the pressure entry is enabled, and the density entry and
    ''' table button are disabled.
    ''' </summary>
    Private Sub OPT_ConstantAtmPressure_CheckedChanged(eventSender As Object, eventArgs As EventArgs) Handles OPT_ConstantAmbientPressure.CheckedChanged
        LBL_AmbientPressure.Enabled = True
        TXT_AmbientPressure.Enabled = True
        CMB_AmbientPressureUnits.Enabled = True
        LBL_SubZeroDensity.Enabled = False
        TXT_SubZeroDensity.Enabled = False
        CMB_SubZeroDensityUnits.Enabled = False
        BTN_PAmbientTable.Enabled = False
    End Sub

    ''' <summary>
    ''' Sub-zero density needs both the ambient pressure and the density entries, so both are
    ''' enabled. The table button stays disabled.
    ''' </summary>
    Private Sub OPT_SubZeroDensity_CheckedChanged(eventSender As Object, eventArgs As EventArgs) Handles OPT_SubZeroDensity.CheckedChanged
        LBL_AmbientPressure.Enabled = True
        TXT_AmbientPressure.Enabled = True
        CMB_AmbientPressureUnits.Enabled = True
        LBL_SubZeroDensity.Enabled = True
        TXT_SubZeroDensity.Enabled = True
        CMB_SubZeroDensityUnits.Enabled = True
        BTN_PAmbientTable.Enabled = False
    End Sub

    ''' <summary>
    ''' Table mode: both value entries are disabled and only the table button is enabled.
    ''' </summary>
    Private Sub OPT_PAmbientTable_CheckedChanged(eventSender As Object, eventArgs As EventArgs) Handles OPT_PAmbientTable.CheckedChanged
        LBL_AmbientPressure.Enabled = False
        TXT_AmbientPressure.Enabled = False
        CMB_AmbientPressureUnits.Enabled = False
        LBL_SubZeroDensity.Enabled = False
        TXT_SubZeroDensity.Enabled = False
        CMB_SubZeroDensityUnits.Enabled = False
        BTN_PAmbientTable.Enabled = True
    End Sub

    ''' <summary>
    ''' Equivalent length: the ATKF options are enabled with the improved one checked, the warning
    ''' is hidden, and every non-Newtonian correction is checked.
    ''' </summary>
    Private Sub OPT_Fittings_EqLen_CheckedChanged(eventSender As Object, eventArgs As EventArgs) Handles OPT_Fittings_EqLen.CheckedChanged
        If OPT_Fittings_EqLen.Checked = False Then Exit Sub
        CHK_ATKFInTurbulent.Enabled = True
        CHK_ATKFImproved.Enabled = True
        CHK_ATKFImproved.Checked = True
        TXT_ATKFWarning.Visible = False
        FRM_KNonNewtonian.Enabled = True
        FRM_NonNewtonianJctsApply.Enabled = True
        CHK_NonNewtonianCorrectionToLosses_PipeLosses.Checked = True
        CHK_NonNewtonianCorrectionToLosses_JctK.Checked = True
        CHK_NonNewtonianCorrectionToLosses_JctSpecial.Checked = True
        CHK_NonNewtonianCorrectionToLosses_JctPolynomial.Checked = True
    End Sub

    ''' <summary>
    ''' No fittings: the ATKF options and both correction frames are disabled and cleared, and the
    ''' warning is shown.
    ''' </summary>
    Private Sub OPT_Fittings_None_CheckedChanged(eventSender As Object, eventArgs As EventArgs) Handles OPT_Fittings_None.CheckedChanged
        If OPT_Fittings_None.Checked = False Then Exit Sub
        CHK_ATKFInTurbulent.Enabled = False
        CHK_ATKFImproved.Enabled = False
        TXT_ATKFWarning.Visible = True
        CHK_ATKFInTurbulent.Checked = False
        CHK_ATKFImproved.Checked = False
        FRM_KNonNewtonian.Enabled = False
        FRM_NonNewtonianJctsApply.Enabled = False
        CHK_NonNewtonianCorrectionToLosses_PipeLosses.Checked = False
        CHK_NonNewtonianCorrectionToLosses_JctK.Checked = False
        CHK_NonNewtonianCorrectionToLosses_JctSpecial.Checked = False
        CHK_NonNewtonianCorrectionToLosses_JctPolynomial.Checked = False
    End Sub

    ''' <summary>
    ''' Friction ratio: ATKF is disabled as with no fittings, but the correction frames stay enabled
    ''' with every box cleared, so the user picks the corrections to apply.
    ''' </summary>
    Private Sub OPT_Fittings_FrictionRatio_CheckedChanged(eventSender As Object, eventArgs As EventArgs) Handles OPT_Fittings_FrictionRatio.CheckedChanged
        If OPT_Fittings_FrictionRatio.Checked = False Then Exit Sub
        CHK_ATKFInTurbulent.Enabled = False
        CHK_ATKFImproved.Enabled = False
        TXT_ATKFWarning.Visible = True
        CHK_ATKFInTurbulent.Checked = False
        CHK_ATKFImproved.Checked = False
        FRM_KNonNewtonian.Enabled = True
        FRM_NonNewtonianJctsApply.Enabled = True
        CHK_NonNewtonianCorrectionToLosses_PipeLosses.Checked = False 'Changed 2014/09/04
        CHK_NonNewtonianCorrectionToLosses_JctK.Checked = False
        CHK_NonNewtonianCorrectionToLosses_JctSpecial.Checked = False
        CHK_NonNewtonianCorrectionToLosses_JctPolynomial.Checked = False
    End Sub

    ''' <summary>
    ''' The table editor works on mvarLocalPAmbientTable. Grid data is copied back only when OK is
    ''' pressed, so Cancel leaves the table as it was. The form is disposed explicitly, because a
    ''' form closed after ShowDialog is hidden rather than disposed.
    ''' </summary>
    Private Sub BTN_PAmbientTable_Click(eventSender As Object, eventArgs As EventArgs) Handles BTN_PAmbientTable.Click
        Dim CallerForm As New General_Table_Form
        Call CallerForm.ShowPAmbientTable(mvarLocalPAmbientTable)
        Dim MsgAnswer As System.Windows.Forms.DialogResult
        MsgAnswer = CallerForm.ShowDialog
        If MsgAnswer = System.Windows.Forms.DialogResult.OK Then
            Call CallerForm.XferGridRawData(mvarLocalPAmbientTable, 1, -1)
        End If
        CallerForm.Dispose()
    End Sub

    Private Sub BTN_ATKFInfo_Click(eventSender As Object, eventArgs As EventArgs) Handles BTN_ATKFInfo.Click
        ' Opens the help topic for ATKF information.
        Call AFTHelp(HelpEnum.System_Properties_ATKF_Info).OpenHelpFile()
    End Sub
End Class

' Event handlers for a fluid and slurry properties user control keep its radio buttons,
' checkboxes, combos and frames consistent with each other as the user changes options. Most
' radio-button CheckedChanged handlers return at once unless their own button became checked,
' because the event fires for the button losing the check as well as the one gaining it. The
' handlers share form state such as HeatTransferPropertiesChanged, DoNotChangeSelection,
' ChempakInitializedFlag and CurrentFluidObj, and funnel layout work into shared helpers like
' ArrangeSolidControlStates, Load_ViscModel_Text and ToggleHighlightTwice. Non-Newtonian junction
' choices travel between a checked list and one Integer, with GetBit unpacking it and PutBit
' packing it. Option Compare Text makes string comparisons such as the menu-name Select Case
' case-insensitive.
Option Compare Text
Imports EGIS.ShapeFileLib
Imports System.Drawing.Drawing2D
Imports System.ServiceModel
Imports System.Windows.Forms.VisualStyles.VisualStyleElement.Rebar
Imports DevExpress.Utils
Imports DevExpress.Utils.Behaviors
Imports DevExpress.XtraBars
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.TextEdit
Imports DevExpress.Utils.Win
Imports DevExpress.XtraEditors.Repository

Partial Friend Class AS_Fluid_LiquidUC
    Inherits System.Windows.Forms.UserControl
    ''' <summary>
    ''' Unlike most handlers here, this one has no Checked test, so it runs both when Standard is
    ''' checked and when it is unchecked. Either way ChempakInitializedFlag is cleared. The
    ''' properties are recalculated only when both the pressure and temperature boxes hold text.
    ''' </summary>
    Private Sub OPT_PropertyAccuracy_Standard_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles OPT_PropertyAccuracy_Standard.CheckedChanged
        ChempakInitializedFlag = False
        If Not (String.IsNullOrEmpty(TXT_Pressure.Text)) And Not (String.IsNullOrEmpty(TXT_Temperature.Text)) Then
            CalculateChempakProps(True)
        End If
    End Sub
    ''' <summary>
    ''' Constant-property option: marks heat transfer properties as changed and hides the property
    ''' note. It then rebuilds the viscosity model list with the previous model kept selected.
    ''' Finally it sets the non-Newtonian frames from the chosen model, usage type and complexity.
    ''' </summary>
    Private Sub OPT_PropertyVariation_Constant_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles OPT_PropertyVariation_Constant.CheckedChanged
        If Not OPT_PropertyVariation_Constant.Checked Then Exit Sub

        HeatTransferPropertiesChanged = True

        LBL_PropNote.Visible = False

        'Need to remember what selection was
        'Sequence of stuff being done here is very critical.  Do not change it unless you have a VERY good reason.
        DoNotChangeSelection = True
        ' The current model is read as an enum value before the list is rebuilt. It is restored by
        ' value, not by index, so the same model is reselected even if its position in the rebuilt
        ' list moves.
        Dim SelectionValue = CType(CMB_ViscModel.AFTListSelectedValue, viscModelConsts)
        Load_ViscModel_Text(CMB_ViscModel, False)
        CMB_ViscModel.AFTListSetSelectedItem(CInt(SelectionValue), True)
        ' DoNotChangeSelection stays True across both the reload and the restore, and is cleared
        ' only after both have finished.
        DoNotChangeSelection = False

        ' The K frame shows only in system usage with a model other than Newtonian,
        ' Wilson-Addie-Clift or SRC two-layer. For example, choosing Newtonian in system usage
        ' hides it.
        If mvarFormUsageType = FormEnum.formSystem And
                CMB_ViscModel.SelectedItem.Value <> viscModelConsts.viscNewtonian And
                CMB_ViscModel.SelectedItem.Value <> viscModelConsts.viscWilsonAddieClift And
                CMB_ViscModel.SelectedItem.Value <> viscModelConsts.viscSRC2Layer Then


            Me.FRM_KNonNewtonian.Visible = True
        Else
            Me.FRM_KNonNewtonian.Visible = False
        End If
        Me.TXT_NewtonianOnlyWarning.Visible = False

        ' In system usage with ComplexityLevel below 100, this block runs after the model test
        ' above. It forces both frames visible, overriding the result of that test.
        If mvarFormUsageType = FormEnum.formSystem And ComplexityLevel < 100 Then
            Me.FRM_NSLFittings.Visible = True
            Me.FRM_KNonNewtonian.Visible = True
        End If

    End Sub
    ''' <summary>
    ''' Heat transfer option: shows the variable-property note only for system usage in settling
    ''' slurry mode. It reloads the model list with True and does not restore the prior selection.
    ''' It hides the K frame and shows the Newtonian-only warning.
    ''' </summary>
    Private Sub OPT_PropertyVariation_HT_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles OPT_PropertyVariation_HT.CheckedChanged
        If Not OPT_PropertyVariation_HT.Checked Then Exit Sub

        HeatTransferPropertiesChanged = True

        If mvarFormUsageType = FormEnum.formSystem And IsSettlingSlurryMode() Then
            LBL_PropNote.Visible = True
            LBL_PropNote.Text = GetVariablePropertyNote(VariablePropertiesEnum.formUsageHT)
        End If

        Load_ViscModel_Text(CMB_ViscModel, True)

        Me.FRM_KNonNewtonian.Visible = False
        Me.TXT_NewtonianOnlyWarning.Visible = True

        ' Here too, system usage below complexity 100 reshows both frames, even though the K frame
        ' was just hidden.
        If mvarFormUsageType = FormEnum.formSystem And ComplexityLevel < 100 Then
            Me.FRM_NSLFittings.Visible = True
            Me.FRM_KNonNewtonian.Visible = True
        End If

    End Sub
    ''' <summary>
    ''' Behaves like the heat transfer handler, with a note for multiple fluids. It also disables
    ''' constant density and unchecks it, so that setting cannot remain on while this option is
    ''' selected.
    ''' </summary>
    Private Sub OPT_PropertyVariation_HTMultFluid_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles OPT_PropertyVariation_HTMultFluid.CheckedChanged
        If Not OPT_PropertyVariation_HTMultFluid.Checked Then Exit Sub

        HeatTransferPropertiesChanged = True

        If mvarFormUsageType = FormEnum.formSystem And IsSettlingSlurryMode() Then
            LBL_PropNote.Visible = True
            LBL_PropNote.Text = GetVariablePropertyNote(VariablePropertiesEnum.formUsageHTMultFluids)
        End If

        Load_ViscModel_Text(CMB_ViscModel, True)

        Me.FRM_KNonNewtonian.Visible = False
        Me.TXT_NewtonianOnlyWarning.Visible = True

        If mvarFormUsageType = FormEnum.formSystem And ComplexityLevel < 100 Then
            Me.FRM_NSLFittings.Visible = True
            Me.FRM_KNonNewtonian.Visible = True
        End If
        CHK_ConstantDensity.Enabled = False
        CHK_ConstantDensity.CheckState = CheckState.Unchecked

    End Sub
    ''' <summary>
    ''' Variable-property option: mirrors the constant-property handler, including the ordered
    ''' reload that preserves the selection. It also shows the note for GetVariablePropertyNote(1)
    ''' in system usage with settling slurry mode.
    ''' </summary>
    Private Sub OPT_PropertyVariation_Variable_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles OPT_PropertyVariation_Variable.CheckedChanged
        If Not OPT_PropertyVariation_Variable.Checked Then Exit Sub

        HeatTransferPropertiesChanged = True

        If mvarFormUsageType = FormEnum.formSystem And IsSettlingSlurryMode() Then
            LBL_PropNote.Visible = True
            LBL_PropNote.Text = GetVariablePropertyNote(1)
        End If

        'Need to remember what selection was
        'Sequence of stuff being done here is very critical.  Do not change it unless you have a VERY good reason.
        DoNotChangeSelection = True
        Dim SelectionValue = CType(CMB_ViscModel.AFTListSelectedValue, viscModelConsts)
        Load_ViscModel_Text(CMB_ViscModel, False)
        CMB_ViscModel.AFTListSetSelectedItem(CInt(SelectionValue), True)
        DoNotChangeSelection = False

        If mvarFormUsageType = FormEnum.formSystem And CMB_ViscModel.SelectedItem.Value <> viscModelConsts.viscNewtonian And
                CMB_ViscModel.SelectedItem.Value <> viscModelConsts.viscWilsonAddieClift And
                CMB_ViscModel.SelectedItem.Value <> viscModelConsts.viscSRC2Layer Then


            Me.FRM_KNonNewtonian.Visible = True
        Else
            Me.FRM_KNonNewtonian.Visible = False
        End If
        Me.TXT_NewtonianOnlyWarning.Visible = False

        If mvarFormUsageType = FormEnum.formSystem And ComplexityLevel < 100 Then
            Me.FRM_NSLFittings.Visible = True
            Me.FRM_KNonNewtonian.Visible = True
        End If

    End Sub
    ''' <summary>
    ''' Each of the three calculation-method options only re-runs ArrangeSolidControlStates, and
    ''' does so only for the button that became checked.
    ''' </summary>
    Private Sub OPT_SlurryCalcMethod_Detailed_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles OPT_SlurryCalcMethod_Detailed.CheckedChanged
        If Not OPT_SlurryCalcMethod_Detailed.Checked Then Exit Sub
        ArrangeSolidControlStates()
    End Sub
    Private Sub OPT_SlurryCalcMethod_Minimal_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles OPT_SlurryCalcMethod_Minimal.CheckedChanged
        If Not OPT_SlurryCalcMethod_Minimal.Checked Then Exit Sub
        ArrangeSolidControlStates()
    End Sub
    Private Sub OPT_SlurryCalcMethod_Simplified_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles OPT_SlurryCalcMethod_Simplified.CheckedChanged
        If Not OPT_SlurryCalcMethod_Simplified.Checked Then Exit Sub
        ArrangeSolidControlStates()
    End Sub
    ''' <summary>
    ''' The colour swap runs on both check and uncheck. The selected slurry type always gets the
    ''' Info colour and the other gets ButtonFace.
    ''' </summary>
    Private Sub OPT_SlurryType_Basic_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles OPT_SlurryType_Basic.CheckedChanged

        If OPT_SlurryType_Basic.Checked Then
            Me.OPT_SlurryType_Advanced.BackColor = System.Drawing.SystemColors.ButtonFace
            Me.OPT_SlurryType_Basic.BackColor = System.Drawing.SystemColors.Info
        Else
            Me.OPT_SlurryType_Advanced.BackColor = System.Drawing.SystemColors.Info
            Me.OPT_SlurryType_Basic.BackColor = System.Drawing.SystemColors.ButtonFace
        End If

        ' When SSL is disabled, only the colours change. Otherwise the simple slurry type and form
        ' mode are set and the standard database is selected. Then the simple fluid object is set
        ' up before ArrangeForm and PlaceSlurryControls lay out the form.
        If OPT_SlurryType_Basic.Checked Then
            If SSLEnabled = False Then Exit Sub

            ComponentData.SystemData.SlurryType = slrSlurryTypeEnum.slurrytypeSimple
            FormDisplayMode = formmodeEnum.formmodeSimpleSlurry
            OPT_Database_AFTStandard.Checked = True
            SetupSimpleFluidObj()
            Me.ArrangeForm()
            Me.PlaceSlurryControls()

            LBL_SSLNoUserSpecifiedReason.Visible = False

        End If
    End Sub
    Private Sub OPT_SlurryType_Advanced_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles OPT_SlurryType_Advanced.CheckedChanged


        ' The colour test is keyed on the Basic button, exactly as in the Basic handler, so both
        ' handlers paint the same result whichever one fires last.
        If OPT_SlurryType_Basic.Checked Then
            Me.OPT_SlurryType_Advanced.BackColor = System.Drawing.SystemColors.ButtonFace
            Me.OPT_SlurryType_Basic.BackColor = System.Drawing.SystemColors.Info
        Else
            Me.OPT_SlurryType_Advanced.BackColor = System.Drawing.SystemColors.Info
            Me.OPT_SlurryType_Basic.BackColor = System.Drawing.SystemColors.ButtonFace
        End If

        If OPT_SlurryType_Advanced.Checked Then
            If SSLEnabled = False Then Exit Sub
            ComponentData.SystemData.SlurryType = slrSlurryTypeEnum.slurrytypeAdvanved

            ' When GetOption returns -1 for the first tab folder, the standard database option is
            ' checked. CBool(1) evaluates to True.
            If GetOption(Me._FRM_TabFolder_0, -1) = -1 Then
                OPT_Database_AFTStandard.Checked = CBool(1)
            End If

            ' The selected model value is captured before the list reloads. It is restored through
            ' AFTListGetIndex only when LoadFlag is False; during loading, whatever selection the
            ' reload leaves is kept.
            Dim idx As Integer = CMB_ViscModel.AFTListSelectedValue()
            Load_ViscModel_Text(CMB_ViscModel, False)
            If LoadFlag = False Then CMB_ViscModel.SelectedIndex = CMB_ViscModel.AFTListGetIndex(idx)
            Me.ArrangeForm()
            Me.PlaceSlurryControls()

            ' Focus moves to the fluid list only when it is visible.
            If LVW_AvailableFluids.Visible = True Then
                LVW_AvailableFluids.Focus()
            End If
        End If
    End Sub
    ''' <summary>
    ''' User-entered solid M: the M box is made editable when solids come from the user, or from the
    ''' database with the M override checked.
    ''' </summary>
    Private Sub OPT_SolidMCalc_User_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles OPT_SolidMCalc_User.CheckedChanged
        If Not OPT_SolidMCalc_User.Checked Then Exit Sub

        If OPT_SolidSource_User.Checked Or (OPT_SolidSource_Database.Checked And CHK_SolidMOverride.CheckState = CheckState.Checked) Then
            EnableTextBox(TXT_SolidM, True, False, False)

        Else
            ' In the other case EnableTextBox is called with False and Enabled is then set back to
            ' True. Reversing these two lines would leave whatever Enabled state EnableTextBox
            ' sets.
            EnableTextBox(TXT_SolidM, False, False, False)
            TXT_SolidM.Enabled = True
        End If
        ' In the detailed method, D85 input is turned off and its override is unchecked while M is
        ' user-entered.
        If OPT_SlurryCalcMethod_Detailed.Checked Then
            LBL_SolidD85.Enabled = False
            EnableTextBox(TXT_SolidD85, False, True, False)
            Me.CMB_SolidD85Units.Enabled = False
            Me.CHK_SolidD85Override.Enabled = False
            Me.CHK_SolidD85Override.CheckState = System.Windows.Forms.CheckState.Unchecked
        End If

        ' The M calculation button is enabled here and disabled in the calculated-M handler, so it
        ' tracks which of the two options is checked.
        Me.BTN_SlurryCalcM.Enabled = True
        ToggleHighlightTwice()
    End Sub
    Private Sub OPT_SolidMCalc_Calculated_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles OPT_SolidMCalc_Calculated.CheckedChanged
        If Not OPT_SolidMCalc_Calculated.Checked Then Exit Sub

        ' Calculated M: the box is emptied and made non-editable, since the value will come from a
        ' calculation.
        TXT_SolidM.Text = ""
        EnableTextBox(TXT_SolidM, False, False, False)
        ChangeTextBoxEditing(False, TXT_SolidM)

        ' Detailed method only. User solids make D85 editable with no override. Database solids
        ' enable the override, and D85 becomes editable with units only while that override is
        ' checked.
        If OPT_SlurryCalcMethod_Detailed.Checked Then
            If OPT_SolidSource_User.Checked Then
                LBL_SolidD85.Enabled = True
                EnableTextBox(TXT_SolidD85, True, False, False)
                Me.CMB_SolidD85Units.Enabled = True
                Me.CHK_SolidD85Override.Enabled = False
            Else
                Me.CHK_SolidD85Override.Enabled = True
                If Me.CHK_SolidD85Override.CheckState = System.Windows.Forms.CheckState.Checked Then
                    LBL_SolidD85.Enabled = True
                    EnableTextBox(TXT_SolidD85, True, True, False)
                    Me.CMB_SolidD85Units.Enabled = True
                Else
                    LBL_SolidD85.Enabled = True
                    EnableTextBox(TXT_SolidD85, False, False, False)
                    Me.TXT_SolidD85.Enabled = True
                    Me.CMB_SolidD85Units.Enabled = False
                End If
            End If
        End If

        Me.BTN_SlurryCalcM.Enabled = False
        ToggleHighlightTwice()
    End Sub
    ''' <summary>
    ''' The three solid-source handlers clear overrides and properties before
    ''' ArrangeSolidControlStates runs, so the layout is built on emptied fields. Only the no-solids
    ''' option also clears the solid properties.
    ''' </summary>
    Private Sub OPT_SolidSource_NoSolids_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles OPT_SolidSource_NoSolids.CheckedChanged
        If Not OPT_SolidSource_NoSolids.Checked Then Exit Sub
        ClearOverrides()
        ClearProperties()
        ClearSolidProperties()
        ArrangeSolidControlStates()
        ToggleHighlightTwice()
    End Sub
    Private Sub OPT_SolidSource_User_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles OPT_SolidSource_User.CheckedChanged
        If Not OPT_SolidSource_User.Checked Then Exit Sub
        ClearOverrides()
        ClearProperties()
        ArrangeSolidControlStates()
        ToggleHighlightTwice()
    End Sub
    Private Sub OPT_SolidSource_Database_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles OPT_SolidSource_Database.CheckedChanged

        If Not OPT_SolidSource_Database.Checked Then Exit Sub
        ClearOverrides()
        ClearProperties()
        ArrangeSolidControlStates()
        ToggleHighlightTwice()
    End Sub
    Private Sub cmData_ItemClicked(sender As Object, e As ToolStripItemClickedEventArgs) Handles cmData.ItemClicked
        ' Each context-menu item resets its section of the current scenario to the parent. Then
        ' the form is rebuilt, with a wait cursor shown during the work.
        Cursor = Cursors.WaitCursor

        Select Case e.ClickedItem.Name
            Case mFluidData.Name()
                ' Each menu item restores one section of the current scenario from its parent. The
                ' fluid, slurry and all-data items also replace CurrentFluidObj with the project fluid so
                ' the form reloads that fluid.
                ScenarioMgr.Scenario(ScenarioMgr.CurrentNumber).SetSysPropsSameAsParent_Fathom(Scenario.SysPropSameAsParentSection.Fluid)
                Me.CurrentFluidObj = Nothing
                Me.CurrentFluidObj = ComponentData.SystemData.ProjectFluid(Fluids.prjProjectFluid)
            Case mViscosityModelData.Name()
                ScenarioMgr.Scenario(ScenarioMgr.CurrentNumber).SetSysPropsSameAsParent_Fathom(Scenario.SysPropSameAsParentSection.Viscosity)
            Case mSystemData.Name()
                ScenarioMgr.Scenario(ScenarioMgr.CurrentNumber).SetSysPropsSameAsParent_Fathom(Scenario.SysPropSameAsParentSection.LaminarNonNewtonianCorrections)
            Case mSlurryData.Name()
                ' The slurry item restores the ALL section, and resets CurrentFluidObj the same
                ' way the all-data item does.
                ScenarioMgr.Scenario(ScenarioMgr.CurrentNumber).SetSysPropsSameAsParent_Fathom(Scenario.SysPropSameAsParentSection.ALL)
                Me.CurrentFluidObj = Nothing
                Me.CurrentFluidObj = ComponentData.SystemData.ProjectFluid(Fluids.prjProjectFluid)
            Case mAllData.Name()
                ScenarioMgr.Scenario(ScenarioMgr.CurrentNumber).SetSysPropsSameAsParent_Fathom(Scenario.SysPropSameAsParentSection.ALL)
                Me.CurrentFluidObj = Nothing
                Me.CurrentFluidObj = ComponentData.SystemData.ProjectFluid(Fluids.prjProjectFluid)
        End Select

        ' The project fluid tree is emptied before Load_SystemData for every menu item. That
        ' includes the viscosity and system items, which leave CurrentFluidObj unchanged.
        TVW_ProjectFluids.Nodes.Clear()

        Load_SystemData()

        Cursor = Cursors.Default

        ' Focus goes to OK only when the button is both visible and enabled.
        With BTN_OK
            If .Visible = True And .Enabled = True Then
                .Focus()
            End If
        End With

    End Sub
    ''' <summary>
    ''' User-entered K and n: both boxes become editable and the rheological calculation button is
    ''' disabled. The rheological option does the reverse.
    ''' </summary>
    Private Sub OPT_NSLConstantCalculation_User_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles OPT_NSLConstantCalculation_User.CheckedChanged
        If Not OPT_NSLConstantCalculation_User.Checked Then Exit Sub

        EnableTextBox(Me.TXT_ViscModelValue_K, True, False, True)
        EnableTextBox(Me.TXT_ViscModelValue_n, True, False, True)
        Me.BTN_NSLConstantCalculation.Enabled = False

    End Sub
    Private Sub OPT_NSLConstantCalculation_Rheological_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles OPT_NSLConstantCalculation_Rheological.CheckedChanged
        If Not OPT_NSLConstantCalculation_Rheological.Checked Then Exit Sub

        EnableTextBox(Me.TXT_ViscModelValue_K, False, False, True)
        EnableTextBox(Me.TXT_ViscModelValue_n, False, False, True)
        Me.BTN_NSLConstantCalculation.Enabled = True

    End Sub
    Private Sub LVW_AvailableFluids_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles LVW_AvailableFluids.ColumnClick
        ' Clicking the column already sorted flips its order. Clicking a new column sorts it
        ' ascending. For example, clicking column 2 twice gives ascending, then descending. Sort
        ' then applies the sorter's new settings.
        If e.Column = lvwColumnSorter.SortColumn Then
            If lvwColumnSorter.Order = Windows.Forms.SortOrder.Ascending Then
                lvwColumnSorter.Order = Windows.Forms.SortOrder.Descending
            Else
                lvwColumnSorter.Order = Windows.Forms.SortOrder.Ascending
            End If
        Else
            lvwColumnSorter.SortColumn = e.Column
            lvwColumnSorter.Order = Windows.Forms.SortOrder.Ascending
        End If
        LVW_AvailableFluids.Sort()
    End Sub
    ''' <summary>
    ''' Fills the mesh-type combo with three entries keyed by meshTypeEnum. In EXE_Mode, On Error
    ''' Resume Next skips any failing statement; otherwise errors propagate to the caller.
    ''' </summary>
    Private Sub FillPSDTypeCombo()
        If EXE_Mode Then
            On Error Resume Next
        End If
        With Me.CMB_SizeMeshType
            .BindStart()
            .AFTListAdd("User Specified Mesh", meshTypeEnum.meshUserSpecified)
            .AFTListAdd("Pre-defined Tyler Mesh", meshTypeEnum.meshTylerPredefined)
            .AFTListAdd("Granulometric Spread Distribution", meshTypeEnum.meshGranulometric)
            .BindEnd()
        End With
    End Sub

    ''' <summary>
    ''' All three entries carry -1 as their value, so they are told apart only by position. The VSM
    ''' handlers below treat index 2, User Specified, as the editable case. Index 0 is selected
    ''' after filling.
    ''' </summary>
    Private Sub FillVsmCalcMethodCombo()
        With Me.CMB_VSMCalcMethod
            .BindStart()
            .AFTListAdd("Nomograph - Equation Limited", -1)     'nomograph
            .AFTListAdd("Equation Only", -1)    'equation
            .AFTListAdd("User Specified", -1)        'user spec
            .BindEnd()
            .SelectedIndex = 0
        End With
    End Sub
    ''' <summary>
    ''' Four-component variant: it lists only the nomograph entry, so index 2 cannot be chosen and
    ''' the VSM value stays non-editable.
    ''' </summary>
    Private Sub FillVsmCalcMethodCombo_FourComponentModel()
        With Me.CMB_VSMCalcMethod
            .BindStart()
            .AFTListAdd("Nomograph - Equation Limited", -1)     'nomograph
            .BindEnd()
            .SelectedIndex = 0
        End With
    End Sub

    Private Sub CMB_VSMCalcMethod_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CMB_VSMCalcMethod.Click
        ' Index 2, the User Specified entry, makes the VSM value and its units editable. Any other
        ' index locks them. The same logic runs again on SelectedIndexChanged, so selection by
        ' keyboard or code gives the same state.
        If Me.CMB_VSMCalcMethod.SelectedIndex = 2 Then

            EnableTextBox(Me.TXT_VsmValue, True, False, False)
            ChangeTextBoxEditing(True, TXT_VsmValue)
            Me.CMB_VsmUnits.Enabled = True

        Else
            EnableTextBox(Me.TXT_VsmValue, False, False, True)
            ChangeTextBoxEditing(False, TXT_VsmValue)
            Me.CMB_VsmUnits.Enabled = False
        End If
        ToggleHighlightTwice()
    End Sub
    Private Sub CMB_VSMCalcMethod_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CMB_VSMCalcMethod.SelectedIndexChanged
        If Me.CMB_VSMCalcMethod.SelectedIndex = 2 Then

            EnableTextBox(Me.TXT_VsmValue, True, False, False)
            ChangeTextBoxEditing(True, TXT_VsmValue)
            Me.CMB_VsmUnits.Enabled = True

        Else
            EnableTextBox(Me.TXT_VsmValue, False, False, True)
            ChangeTextBoxEditing(False, TXT_VsmValue)
            Me.CMB_VsmUnits.Enabled = False
        End If

        ToggleHighlightTwice()
    End Sub
    Private Sub TXT_ViscModelValue_K_VisibleChanged(sender As Object, e As EventArgs) Handles TXT_ViscModelValue_K.VisibleChanged
        Dim temp As Integer = 0
    End Sub
    ''' <summary>
    ''' None of the three ambient-pressure handlers test Checked, so each runs for the button losing
    ''' the check too. The state left is that of whichever handler runs last. Constant pressure
    ''' enables the pressure inputs only.
    ''' </summary>
    Private Sub OPT_ConstantAtmPressure_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles OPT_ConstantAmbientPressure.CheckedChanged
        LBL_AmbientPressure.Enabled = True
        TXT_AmbientPressure.Enabled = True
        CMB_AmbientPressureUnits.Enabled = True

        LBL_SubZeroDensity.Enabled = False
        TXT_SubZeroDensity.Enabled = False
        CMB_SubZeroDensityUnits.Enabled = False
        BTN_PAmbientTable.Enabled = False
    End Sub
    ''' <summary>
    ''' Sub-zero density keeps the ambient pressure inputs enabled and also enables the density
    ''' inputs.
    ''' </summary>
    Private Sub OPT_SubZeroDensity_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles OPT_SubZeroDensity.CheckedChanged
        LBL_AmbientPressure.Enabled = True
        TXT_AmbientPressure.Enabled = True
        CMB_AmbientPressureUnits.Enabled = True

        LBL_SubZeroDensity.Enabled = True
        TXT_SubZeroDensity.Enabled = True
        CMB_SubZeroDensityUnits.Enabled = True
        BTN_PAmbientTable.Enabled = False
    End Sub
    ''' <summary>
    ''' Table mode disables both sets of inputs and enables only the table button.
    ''' </summary>
    Private Sub OPT_PAmbientTable_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles OPT_PAmbientTable.CheckedChanged
        LBL_AmbientPressure.Enabled = False
        TXT_AmbientPressure.Enabled = False
        CMB_AmbientPressureUnits.Enabled = False

        LBL_SubZeroDensity.Enabled = False
        TXT_SubZeroDensity.Enabled = False
        CMB_SubZeroDensityUnits.Enabled = False
        BTN_PAmbientTable.Enabled = True
    End Sub
    ''' <summary>
    ''' Equivalent length enables the ATKF checkboxes and checks the improved one. It enables the
    ''' non-Newtonian frames and checks all four loss corrections.
    ''' </summary>
    Private Sub OPT_Fittings_EqLen_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles OPT_Fittings_EqLen.CheckedChanged
        If Not OPT_Fittings_EqLen.Checked Then Exit Sub
        CHK_ATKFInTurbulent.Enabled = True
        CHK_ATKFImproved.Enabled = True
        CHK_ATKFImproved.Checked = True
        TXT_ATKFWarning.Visible = False
        FRM_KNonNewtonian.Enabled = True
        FRM_NonNewtonianJctsApply.Enabled = True
        Me.CHK_NonNewtonianCorrectionToLosses_PipeLosses.Checked = True
        Me.CHK_NonNewtonianCorrectionToLosses_JctK.Checked = True
        Me.CHK_NonNewtonianCorrectionToLosses_JctSpecial.Checked = True
        Me.CHK_NonNewtonianCorrectionToLosses_JctPolynomial.Checked = True
    End Sub
    ''' <summary>
    ''' No fittings correction disables and unchecks the ATKF options and disables the non-Newtonian
    ''' frames. It unchecks all four loss corrections.
    ''' </summary>
    Private Sub OPT_Fittings_None_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles OPT_Fittings_None.CheckedChanged
        If Not OPT_Fittings_None.Checked Then Exit Sub
        CHK_ATKFInTurbulent.Enabled = False
        CHK_ATKFImproved.Enabled = False
        TXT_ATKFWarning.Visible = True
        CHK_ATKFInTurbulent.Checked = False
        CHK_ATKFImproved.Checked = False
        FRM_KNonNewtonian.Enabled = False
        FRM_NonNewtonianJctsApply.Enabled = False
        Me.CHK_NonNewtonianCorrectionToLosses_PipeLosses.Checked = False
        Me.CHK_NonNewtonianCorrectionToLosses_JctK.Checked = False
        Me.CHK_NonNewtonianCorrectionToLosses_JctSpecial.Checked = False
        Me.CHK_NonNewtonianCorrectionToLosses_JctPolynomial.Checked = False
    End Sub
    ''' <summary>
    ''' Friction ratio turns ATKF off like the none option. It keeps the non-Newtonian frames
    ''' enabled but unchecks the four corrections, so the user must opt in.
    ''' </summary>
    Private Sub OPT_Fittings_FrictionRatio_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles OPT_Fittings_FrictionRatio.CheckedChanged
        If Not OPT_Fittings_FrictionRatio.Checked Then Exit Sub

        CHK_ATKFInTurbulent.Enabled = False
        CHK_ATKFImproved.Enabled = False
        TXT_ATKFWarning.Visible = True
        CHK_ATKFInTurbulent.Checked = False
        CHK_ATKFImproved.Checked = False
        FRM_KNonNewtonian.Enabled = True
        FRM_NonNewtonianJctsApply.Enabled = True
        Me.CHK_NonNewtonianCorrectionToLosses_PipeLosses.Checked = False
        Me.CHK_NonNewtonianCorrectionToLosses_JctK.Checked = False
        Me.CHK_NonNewtonianCorrectionToLosses_JctSpecial.Checked = False
        Me.CHK_NonNewtonianCorrectionToLosses_JctPolynomial.Checked = False
    End Sub
    Private Sub BTN_PAmbientTable_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BTN_PAmbientTable.Click

        ' The local ambient pressure table is loaded into a modal grid form. Data is copied back
        ' only when the dialog returns OK, and the form is disposed on either outcome.
        Dim NewGridTable As New General_Table_Form
        Dim Result As DialogResult


        NewGridTable.ShowPAmbientTable(mvarLocalPAmbientTable)
        Result = NewGridTable.ShowDialog()

        If Result = DialogResult.OK Then
            NewGridTable.XferGridRawData(mvarLocalPAmbientTable, 1, -1)
        End If
        NewGridTable.Dispose()
    End Sub
    Private Sub BTN_ATKFInfo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BTN_ATKFInfo.Click
        AFTHelp(HelpEnum.System_Properties_ATKF_Info).OpenHelpFile()
    End Sub
    ''' <summary>
    ''' Rebuilds the junction list from type 1 up to numJctTypes, skipping types that
    ''' IsJctTypeValidForApp rejects. Each item's value is its junction type number, which the bit
    ''' packing below relies on.
    ''' </summary>
    Private Sub LoadNonNewtonianJctsIntoList()

        With Me.LST_NonNewtonianJctApply

            .BindStart()
            For JctType = 1 To jcttypeEnum.numJctTypes

                If IsJctTypeValidForApp(JctType) Then

                    Select Case JctType

                        ' These five types are never added to the list, so the list cannot change
                        ' their setting.
                        Case jcttypeEnum.jctTypeSimple, jcttypeEnum.jctTypeVolCompensatingChokeOrifice,
                              jcttypeEnum.jctTypePolynomial, jcttypeEnum.jctTypeCheckValve, jcttypeEnum.jctTypeHeatExchangerPTM

                            'do nothing, leave default setting of enabled - on

                        Case jcttypeEnum.jctTypeInfiniteRadiusBendAdjust      'this one is a special case with text says non-controlling, not defaulted to on or off
                            .AFTListAdd(JunctionTypeText(JctType) + " (non-controlling)", JctType)

                        Case Else

                            .AFTListAdd(JunctionTypeText(JctType), JctType)

                    End Select

                End If
            Next JctType
            .BindEnd()
        End With

    End Sub
    ''' <summary>
    ''' Every item is rewritten: checked when GetBit, given the item's junction type and
    ''' JctListValue, returns 1, and unchecked otherwise. An empty list is left unchanged.
    ''' </summary>
    Private Sub SelectNonNewtonianJcts(JctListValue As Integer)
        ' selected jct types are stored as an Integer (32 bits = check box settings)       
        ' JctListValue is an element number (junction type), not a bit

        Dim i, ChkBoxJctValue As Integer

        With Me.LST_NonNewtonianJctApply
            For i = 0 To .Items.Count - 1

                ChkBoxJctValue = CInt(.Items(i).Value)

                If GetBit(ChkBoxJctValue, JctListValue) = 1 Then
                    .SetItemChecked(i, True)
                Else
                    .SetItemChecked(i, False)
                End If

            Next i
        End With

    End Sub
    ''' <summary>
    ''' Starts from 0 and calls PutBit once for each checked item, using that item's junction type.
    ''' Unchecked items add nothing, so a list with nothing checked returns 0.
    ''' </summary>
    Private Function ReturnSelectedNonNewtonianJcts() As Integer
        ' selected jct types are stored as an Integer (32 bits = check box settings)       
        ' TotalJctApplyValue is the integer result

        Dim i, JctApplyValue, TotalJctApplyValue As Integer

        TotalJctApplyValue = 0
        With Me.LST_NonNewtonianJctApply
            For i = 0 To .Items.Count - 1
                If .GetItemChecked(i) Then
                    JctApplyValue = CInt(.Items(i).Value)
                    PutBit(1, JctApplyValue, TotalJctApplyValue)
                    .Items(i).Value = JctApplyValue
                End If
            Next i
        End With

        Return TotalJctApplyValue

    End Function
    ''' <summary>
    ''' Checks every item in the junction list, and the None button below unchecks every item. Only
    ''' junction types the list actually holds are affected.
    ''' </summary>
    Private Sub BTN_NonNewtonianJctsAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BTN_NonNewtonianJctsAll.Click

        Dim i As Integer

        With Me.LST_NonNewtonianJctApply
            For i = 0 To .Items.Count - 1
                .SetItemChecked(i, True)
            Next i
        End With
    End Sub
    Private Sub BTN_NonNewtonianJctsNone_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BTN_NonNewtonianJctsNone.Click

        Dim i As Integer

        With Me.LST_NonNewtonianJctApply
            For i = 0 To .Items.Count - 1
                .SetItemChecked(i, False)
            Next i
        End With
    End Sub

End Class

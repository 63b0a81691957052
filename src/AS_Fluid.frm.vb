' Holds the event handlers and layout routines of a user control that edits liquid, slurry and
' non-Newtonian settings against the shared ComponentData.SystemData record. Loss-correction
' preferences move between the form and SystemData in two directions: LoadATKFInfo copies data to
' the controls, and TransferATKFInfo copies the controls back to data. The two default buttons
' pass SystemData through the preferences file and then restore its five correction fields, so
' saving or reading defaults changes only the file or the controls. PlaceSlurryControls arranges
' the panels for basic or advanced slurry mode and, in advanced mode, for the library that
' GetFluidTypeFromForm reports. Unit combo boxes keep the previous unit text in Tag, so a unit
' change can convert values already typed.
Partial Friend Class AS_Fluid_LiquidUC
    Inherits System.Windows.Forms.UserControl


    ''' <summary>
    ''' Restores the non-Newtonian correction controls to fixed defaults: the equivalent-length
    ''' fitting method, no ATKF in turbulent flow, all four loss categories corrected, and the
    ''' junction selection supplied by ComponentData. Only the controls change here; SystemData is
    ''' written later by TransferATKFInfo.
    ''' </summary>
    Private Sub BTN_NonNewtonianJctsAppDefault_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BTN_NonNewtonianAppDefault.Click


        OPT_Fittings_EqLen.Checked = True
        CHK_ATKFInTurbulent.Checked = False
        CHK_NonNewtonianCorrectionToLosses_PipeLosses.Checked = True
        CHK_NonNewtonianCorrectionToLosses_JctK.Checked = True
        CHK_NonNewtonianCorrectionToLosses_JctSpecial.Checked = True
        CHK_NonNewtonianCorrectionToLosses_JctPolynomial.Checked = True

        Dim iWhichJcts As Integer
        iWhichJcts = ComponentData.GetNonNewtonianJctApplyDefault()
        SelectNonNewtonianJcts(iWhichJcts)

    End Sub

    Private Sub SystemPropertiesForm_Fathom_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        SetFonts(Me)

        If OPT_SlurryType_Basic.Checked Then
            BTN_EditFluids.Enabled = False
        End If

        ' Both the edit-fluids and same-as-parent buttons start disabled whatever slurry option is
        ' set; choosing the user library enables BTN_EditFluids later.
        BTN_EditFluids.Enabled = False

        BTN_SameAsParent.Enabled = False
    End Sub

    ''' <summary>
    ''' Toggles whether the solid bulk modulus is user-entered. Unchecking locks the text box and
    ''' its unit list and reloads the value through LoadSolidProperties, so a typed override is
    ''' discarded; checking unlocks both for entry. This happens only after form loading and only
    ''' when the FRM_SolidProps option reads 2, but ToggleHighlightTwice runs after any user change.
    ''' </summary>
    Private Sub CHK_SolidBulkModulusOverride_CheckedChanged(ByVal sender As Object, ByVal eventArgs As System.EventArgs) Handles CHK_SolidBulkModulusOverride.CheckedChanged

        'Are we loading?
        If LoadFlag = True Then Exit Sub

        'Are we in the Solid Props Section?
        If GetOption(FRM_SolidProps, -1) = 2 Then

            If CHK_SolidBulkModulusOverride.CheckState = System.Windows.Forms.CheckState.Unchecked Then
                EnableTextBox(TXT_SolidBulkModulus, False, False, False)
                ChangeTextBoxEditing(False, TXT_SolidBulkModulus)
                CMB_SolidBulkModulusUnits.Enabled = False
                LoadSolidProperties(solidsPropertyEnum.solidsPropertyBulkModulus)
            Else
                EnableTextBox(TXT_SolidBulkModulus, True, False, False)
                ChangeTextBoxEditing(True, TXT_SolidBulkModulus)
                CMB_SolidBulkModulusUnits.Enabled = True
            End If

        End If

        ToggleHighlightTwice()

    End Sub

    ''' <summary>
    ''' Converts the pure-fluid and slurry bulk modulus values when their shared unit list changes.
    ''' Tag holds the unit selected before this change, so both boxes are converted from Tag to the
    ''' new Text; a value of 100 becomes ConvertPressure(100, old unit, new unit). Tag is then set
    ''' to the new text on every call, so the next change converts from this unit.
    ''' </summary>
    Private Sub CMB_SlurryBulkModulusUnits_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CMB_SlurryBulkModulusUnits.SelectedIndexChanged

        Dim Sing_Renamed As Single
        Dim CMB_PreviousUnits As System.String
        Dim CMB_A As AFTUnitComboBox

        CMB_A = CMB_SlurryBulkModulusUnits

        If FormDisplayMode = formmodeEnum.formmodeSimpleSlurry Then
            ' Conversion needs simple slurry mode, text in the pure-fluid box, a selected item and
            ' a known previous unit; And (not AndAlso) evaluates all three tests every time,
            ' including UnitsExist on the Tag.
            If Not String.IsNullOrEmpty(TXT_PureFluidBulkModulus.Text) And CMB_A.SelectedIndex >= 0 And UnitsExist(CMB_A.Tag) Then
                'Convert the other textbox to its new units
                CMB_PreviousUnits = CMB_A.Tag
                Sing_Renamed = CSingle(TXT_PureFluidBulkModulus.Text, False, False)
                Sing_Renamed = (ConvertPressure(Sing_Renamed, CMB_PreviousUnits, CMB_A.Text, -1))
                TXT_PureFluidBulkModulus.Text = ToSTR((Sing_Renamed))

                Sing_Renamed = CSingle(TXT_SlurryBulkModulus.Text, False, False)
                Sing_Renamed = (ConvertPressure(Sing_Renamed, CMB_PreviousUnits, CMB_A.Text, -1))
                TXT_SlurryBulkModulus.Text = ToSTR((Sing_Renamed))
            End If
        End If

        'Do not have a tag yet when this event ran while modifying the control
        CMB_A.Tag = CMB_A.Text

        CMB_A = Nothing

    End Sub

    ''' <summary>
    ''' Saves the correction settings now on the form as the user defaults after a Yes answer, with
    ''' No as the default button. The five SystemData correction fields are copied aside, and
    ''' TransferATKFInfo overwrites them from the controls so Write_INI_SystemDataPreferences can
    ''' write them. The Finally block then puts the copies back, so the open model keeps its values
    ''' even if the transfer or the write throws. After that, the outer Catch reports the error.
    ''' </summary>
    Private Sub BTN_SetAsDefault_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BTN_SetAsDefault.Click

        Dim lKCorrectNNDefault As Integer

        Dim lKCorrectJctDefault As Integer

        Dim bATKFInTurbulent As Boolean

        Dim iNonNewtonianKMethod As Integer
        Dim iATKFMethod As Integer
        Dim Msg As String

        Try

            Msg = "Setting current window system data for laminar and non-newtonian correction preferences as the default will erase all previous user default settings. Are you sure you want to change the user defaults?"
            If ShowMessage(Msg, MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation, Me, , MessageBoxDefaultButton.Button2, Nothing, 0) = System.Windows.Forms.DialogResult.Yes Then
                System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
                lKCorrectNNDefault = ComponentData.SystemData.KCorrectForNonnewtonian
                iNonNewtonianKMethod = ComponentData.SystemData.KCorrectForNonnewtonianMethod
                lKCorrectJctDefault = ComponentData.SystemData.KCorrectForNonnewtonianJctsUsed
                bATKFInTurbulent = ComponentData.SystemData.UseATKFInTurbulent
                iATKFMethod = ComponentData.SystemData.ATKFMethod

                Try
                ' TransferATKFInfo changes SystemData only at system level; in other usages the
                ' fields are left as they were before the write.
                TransferATKFInfo()
                Write_INI_SystemDataPreferences()
                Finally

                ComponentData.SystemData.KCorrectForNonnewtonian = lKCorrectNNDefault
                ComponentData.SystemData.KCorrectForNonnewtonianMethod = iNonNewtonianKMethod
                ComponentData.SystemData.KCorrectForNonnewtonianJctsUsed = lKCorrectJctDefault
                ComponentData.SystemData.UseATKFInTurbulent = bATKFInTurbulent
                ComponentData.SystemData.ATKFMethod = iATKFMethod

                ' The cursor is reset inside Finally so a failed write does not leave the wait
                ' cursor showing.
                System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
                End Try
                If (BTN_OK.Visible = True And BTN_OK.Enabled = True) Then BTN_OK.Focus()

            End If

        Catch exc As Exception
            ShowMessage(exc, Me, "")
        End Try

    End Sub

    ''' <summary>
    ''' Loads the user default correction settings into the controls without changing the model's
    ''' own values. The five SystemData fields are copied aside, Read_INI_SystemDataPreferences
    ''' fills SystemData from the file, LoadATKFInfo shows those values, and the copies are written
    ''' back. LoadATKFInfo must run before the restore, or the form would show the old values again.
    ''' </summary>
    Private Sub BTN_UserDefault_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BTN_UserDefault.Click

        Dim iKCorrectNNDefault As Integer
        Dim iKCorrectJctDefault As Integer
        Dim bATKFInTurbulent As Boolean
        Dim iATKFImproved As Integer
        Dim iNonNewtonianKMethod As Integer
        Dim iATKFMethod As Integer

        If EXE_Mode Then
            ' In EXE_Mode, any runtime error in the rest of the method is skipped and execution
            ' continues with the next statement.
            On Error Resume Next
        End If
        Dim iUserDefDataIssue As Integer
        ' CheckINIFile fills iUserDefDataIssue; a value of -1 stops the load before the cursor
        ' changes or any field is copied.
        CheckINIFile(iUserDefDataIssue)
        If iUserDefDataIssue = -1 Then
            Exit Sub
        End If

        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        iKCorrectNNDefault = ComponentData.SystemData.KCorrectForNonnewtonian
        iNonNewtonianKMethod = ComponentData.SystemData.KCorrectForNonnewtonianMethod
        iKCorrectJctDefault = ComponentData.SystemData.KCorrectForNonnewtonianJctsUsed
        bATKFInTurbulent = ComponentData.SystemData.UseATKFInTurbulent
        iATKFMethod = ComponentData.SystemData.ATKFMethod
        iATKFImproved = ComponentData.SystemData.ATKFMethod

        Read_INI_SystemDataPreferences(ComponentData.SystemData)
        LoadATKFInfo()

        ComponentData.SystemData.KCorrectForNonnewtonian = iKCorrectNNDefault
        ComponentData.SystemData.KCorrectForNonnewtonianMethod = iNonNewtonianKMethod
        ComponentData.SystemData.KCorrectForNonnewtonianJctsUsed = iKCorrectJctDefault
        ComponentData.SystemData.UseATKFInTurbulent = bATKFInTurbulent
        ComponentData.SystemData.ATKFMethod = iATKFMethod

        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        If (BTN_OK.Visible = True And BTN_OK.Enabled = True) Then BTN_OK.Focus()

    End Sub

    ''' <summary>
    ''' Copies the SystemData correction settings onto the controls. The fitting option follows the
    ''' method, and any value other than pipe friction or ATKF selects None. Bits 1 to 4 of
    ''' KCorrectForNonnewtonian drive the pipe-loss, K, special and polynomial checkboxes, the same
    ''' positions TransferATKFInfo writes. Any ATKFMethod other than atkfOriginal checks the
    ''' improved box.
    ''' </summary>
    Private Sub LoadATKFInfo()

        With ComponentData.SystemData
            If .KCorrectForNonnewtonianMethod = kcorrectTypeEnum.kcorrectPipeFriction Then
                OPT_Fittings_FrictionRatio.Checked = True
            ElseIf .KCorrectForNonnewtonianMethod = kcorrectTypeEnum.kcorrectATKF Then
                OPT_Fittings_EqLen.Checked = True
            Else
                OPT_Fittings_None.Checked = True
            End If

            CHK_NonNewtonianCorrectionToLosses_PipeLosses.CheckState = GetBit(1, .KCorrectForNonnewtonian)
            CHK_NonNewtonianCorrectionToLosses_JctK.CheckState = GetBit(2, .KCorrectForNonnewtonian)
            CHK_NonNewtonianCorrectionToLosses_JctSpecial.CheckState = GetBit(3, .KCorrectForNonnewtonian)
            CHK_NonNewtonianCorrectionToLosses_JctPolynomial.CheckState = GetBit(4, .KCorrectForNonnewtonian)

            SelectNonNewtonianJcts(.KCorrectForNonnewtonianJctsUsed)

            If .UseATKFInTurbulent = True Then
                CHK_ATKFInTurbulent.Checked = True
            Else
                CHK_ATKFInTurbulent.Checked = False
            End If

            If .ATKFMethod = ATKFMethodEnum.atkfOriginal Then
                CHK_ATKFImproved.Checked = False
            Else
                CHK_ATKFImproved.Checked = True
            End If

        End With

    End Sub

    ''' <summary>
    ''' Writes the correction controls back into SystemData, but only when the form is used at
    ''' system level; otherwise nothing is changed.
    ''' </summary>
    Private Sub TransferATKFInfo()

        ' This procedure retrieves the project information from the form and updates the global info
        With ComponentData.SystemData
            If mvarFormUsageType = FormUsageTypeEnum.FormUsageTypeSystem Then
                ' The bit field is cleared first so PutBit below rebuilds it only from the four
                ' checkboxes, with no bits left over from the earlier value.
                .KCorrectForNonnewtonian = 0


                If OPT_Fittings_FrictionRatio.Checked Then
                    .KCorrectForNonnewtonianMethod = kcorrectTypeEnum.kcorrectPipeFriction
                ElseIf OPT_Fittings_EqLen.Checked Then
                    .KCorrectForNonnewtonianMethod = kcorrectTypeEnum.kcorrectATKF
                Else
                    SystemData.KCorrectForNonnewtonianApplied = False
                End If

                If Not (ComplexityLevel < ComplexityEnum.Complexity_Intermediate) Then
                    SystemData.KCorrectForNonnewtonianApplied = False
                End If

                ' Positions 1 to 4 must match the GetBit calls in LoadATKFInfo, or saved settings
                ' would reappear on the wrong checkboxes.
                PutBit(CInteger(CHK_NonNewtonianCorrectionToLosses_PipeLosses.CheckState, False), 1, .KCorrectForNonnewtonian)
                PutBit(CInteger(CHK_NonNewtonianCorrectionToLosses_JctK.CheckState, False), 2, .KCorrectForNonnewtonian)
                PutBit(CInteger(CHK_NonNewtonianCorrectionToLosses_JctSpecial.CheckState, False), 3, .KCorrectForNonnewtonian)
                PutBit(CInteger(CHK_NonNewtonianCorrectionToLosses_JctPolynomial.CheckState, False), 4, .KCorrectForNonnewtonian)

                .KCorrectForNonnewtonianJctsUsed = ReturnSelectedNonNewtonianJcts()

                ' UseATKFInTurbulent is reset and then set only when the method is ATKF and the
                ' box is checked; with pipe friction selected, for example, the box's state is
                ' ignored and False is stored.
                .UseATKFInTurbulent = False
                If .KCorrectForNonnewtonianMethod = kcorrectTypeEnum.kcorrectATKF Then
                    If CHK_ATKFInTurbulent.Checked = True Then
                        .UseATKFInTurbulent = True
                    End If
                End If

                If CHK_ATKFImproved.Checked = True Then
                    .ATKFMethod = ATKFMethodEnum.atkfImproved
                Else
                    .ATKFMethod = ATKFMethodEnum.atkfOriginal
                End If

            End If
        End With
    End Sub

    ''' <summary>
    ''' Tests the library options in order and returns the first match. The standard and user
    ''' library options both return fluidlibrarytypeuserdefined, so the final Else (fluidLibraryAFT)
    ''' is reached only when none of the listed options is checked. For Chempak and RefProp, the
    ''' tree decides between pure and mixture: one root node with children counts as a mixture,
    ''' while an empty tree or several roots count as pure.
    ''' </summary>
    Private Function GetFluidTypeFromForm() As Integer

        'Returns the DB type as the index, a value between 0 and 7
        'Used as an index in arrays
        '01/11/05 Adding Chempak Project Option

        If (OPT_Database_AFTStandard.Checked = True Or OPT_Database_UserLib.Checked = True) Then
            GetFluidTypeFromForm = fluidlibrarytypeuserdefined
        ElseIf OPT_Database_Chempak.Checked = True Then
            'if the first tree nodes are the mixture info, then it is a mixture.
            If TVW_ProjectFluids.Nodes.Count = 1 AndAlso TVW_ProjectFluids.Nodes.Item(0).Nodes.Count > 0 Then
                GetFluidTypeFromForm = fluidLibraryTypeEnum.fluidLibraryChempakMixture
            Else
                GetFluidTypeFromForm = fluidLibraryTypeEnum.fluidLibraryChempak
            End If
        ElseIf OPT_Database_ASMESteam.Checked = True Then
            GetFluidTypeFromForm = fluidLibraryTypeEnum.fluidLibraryASMESteam
            'steam primarily has a DLL to Fathom
        ElseIf OPT_Database_RefProp.Checked = True Then
            If TVW_ProjectFluids.Nodes.Count = 1 AndAlso TVW_ProjectFluids.Nodes.Item(0).Nodes.Count > 0 Then
                GetFluidTypeFromForm = fluidLibraryTypeEnum.fluidLibraryRefPropMixture
            Else
                GetFluidTypeFromForm = fluidLibraryTypeEnum.fluidLibraryRefProp
            End If
        ElseIf OPT_Database_BayerLiquor.Checked = True Then '03/14/2013
            GetFluidTypeFromForm = fluidLibraryTypeEnum.fluidLibraryBayer
        Else
            'AFT Standard
            GetFluidTypeFromForm = fluidLibraryTypeEnum.fluidLibraryAFT
        End If

    End Function

    Private Sub LVW_AvailableFluids_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles LVW_AvailableFluids.SelectedIndexChanged

        'In the interest of making the selction process for fluids more intuitive, this function
        'while not used currently, needs to be here from VB6 translation because of a lot of
        'dime layer code such as ValidateControlInput() that still assumes that a user is selecting
        'fluids, and Adding to the TreeView with info to the right of the available fluid list, instead
        'of using the treeview just for a user-defined slurry mixture.

        Exit Sub

    End Sub

    ''' <summary>
    ''' Any attempt to show the mixture button is undone at once, because every visibility change
    ''' sets it hidden again; hiding an already hidden button raises no further change.
    ''' </summary>
    Private Sub BTN_CreateMixture_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles BTN_CreateMixture.VisibleChanged
        BTN_CreateMixture.Visible = False
    End Sub


    ''' <summary>
    ''' Narrows the control to the fluid data tab for the analysis setup form, hiding the other tabs
    ''' and the OK and Cancel buttons.
    ''' </summary>
    Friend Sub SetupFluidForAnalysisSetupForm()

        SSTab.SelectedTab = SSTab_FluidData
        SSTab_FluidData.TabVisible = True
        SSTab_SystemData.TabVisible = False
        SSTab_ViscosityModel.TabVisible = False
        BTN_OK.Visible = False
        BTN_Cancel.Visible = False

    End Sub

    ''' <summary>
    ''' Narrows the control to the system data tab and moves the remaining buttons into one row
    ''' under the tab strip. OK is hidden but still positioned, because Help is placed from its
    ''' edges: with OK at left 245 and width 75, Help starts at 330. BTN_SameAsParent takes the
    ''' hidden edit button's left and OK's top.
    ''' </summary>
    Friend Sub SetupEnvironmentalPropertiesForAnalysisSetupForm()

        SSTab.SelectedTab = SSTab_SystemData
        SSTab_FluidData.TabVisible = False
        SSTab_SystemData.TabVisible = True
        SSTab_ViscosityModel.TabVisible = False
        BTN_EditFluids.Visible = False
        BTN_SameAsParent.Left = BTN_EditFluids.Left
        BTN_Cancel.Visible = False

        BTN_OK.Visible = False
        BTN_OK.Top = SSTab.Bottom + 10
        BTN_OK.Left = 245

        BTN_Help.Top = BTN_OK.Top
        BTN_Help.Left = BTN_OK.Left + BTN_OK.Width + 10

        BTN_SameAsParent.Top = BTN_OK.Top

    End Sub

    ''' <summary>
    ''' Lays out the panels for the chosen slurry mode. Basic mode moves FRM_FluidProps onto the
    ''' control and builds a 4 by 4 grid of labels, pure-fluid boxes, slurry boxes and unit lists
    ''' under the calculate button. Advanced mode shows PNL_Fluid and then positions the
    ''' constant-property frame, phase frame, note and button panel for the library from
    ''' GetFluidTypeFromForm, so the library option must be set before this runs.
    ''' </summary>
    Private Sub PlaceSlurryControls()
        'reuirement 1781 allow user to select analysis based on mixutre properties or pure fluid properties


        Dim i, j As Integer
        Dim TabSpacing As Integer
        Dim ControlArray(,) As System.Windows.Forms.Control
        Dim LeftSpacing() As Integer
        Dim TopSpacing As Integer

        ' The basic option's image is recolored through GetSlurryImage, while the advanced image
        ' is used as stored.
        OPT_SlurryType_Basic.Image = GetSlurryImage(False)
        OPT_SlurryType_Advanced.Image = My.Resources.SlurryModeAdv

        PNL_SlurryModes.Location = New System.Drawing.Point(10, 10)

        If OPT_SlurryType_Basic.Checked Then

            PNL_Fluid.Visible = False

            Me.Controls.Add(FRM_FluidProps)
            FRM_FluidProps.Location = New System.Drawing.Point(10, PNL_SlurryModes.Bottom + 15)
            FRM_FluidProps.Visible = True
            FRM_FluidProps.BringToFront()

            ' Rows are header, density, viscosity and vapor pressure; columns are label,
            ' pure-fluid value, slurry value and units. Nothing marks an empty cell, which the
            ' loop skips.
            ControlArray = New Control(,) {{Nothing, LBL_SlurryHeaderFluid, LBL_SlurryHeaderSlurry, Nothing},
                                            {LBL_SlurryDensity, TXT_PureFluidDensity, TXT_SlurryDensity, CMB_SlurryDensityUnits},
                                            {LBL_SlurryViscosity, TXT_PureFluidViscosity, TXT_SlurryViscosity, CMB_SlurryViscosityUnits},
                                            {LBL_SlurryVaporPressure, TXT_PureFluidVP, TXT_SlurryVP, CMB_SlurryVPUnits}}

            LeftSpacing = New Integer() {10, 80, 152, 223}

            FRM_FluidProps.Controls.Add(BTN_CalcSlurryProps)
            BTN_CalcSlurryProps.Location = New System.Drawing.Point(80, TXT_SimpleTemperature.Bottom + 20)

            TopSpacing = BTN_CalcSlurryProps.Bottom + 5
            TabSpacing = 23

            For i = 0 To 3
                For j = 0 To 3
                    If ControlArray(i, j) IsNot Nothing Then
                        FRM_FluidProps.Controls.Add(ControlArray(i, j))
                        ' Each cell goes to LeftSpacing(column), 23 pixels per row below
                        ' TopSpacing; the slurry viscosity box at row 2, column 2 lands at (152,
                        ' TopSpacing + 46).
                        ControlArray(i, j).Location = New System.Drawing.Point(LeftSpacing(j), TopSpacing + i * TabSpacing)
                    End If
                Next
            Next

            FRM_FluidProps.Controls.Add(CHK_SlurryViscosityOverride)
            ' The override checkbox is placed after the grid so it can sit just right of the
            ' viscosity units list.
            CHK_SlurryViscosityOverride.Location = New System.Drawing.Point(CMB_SlurryViscosityUnits.Right + 5, CMB_SlurryViscosityUnits.Top + 2)
            ' The frame ends 15 pixels under the vapor-pressure row, and the button panel follows
            ' 5 pixels below it.
            FRM_FluidProps.Height = TXT_SlurryVP.Bottom + 15


            BTN_SameAsParent.Visible = False
            BTN_EditFluids.Visible = False
            BTN_EditSolidDB.Visible = False

            PNL_Buttons.Location = New System.Drawing.Point(FRM_FluidProps.Left, FRM_FluidProps.Bottom + 5)

        ElseIf OPT_SlurryType_Advanced.Checked Then

            ' At system level the fluid panel sits below the mode selector; otherwise it moves to
            ' the top corner.
            If mvarFormUsageType = FormUsageTypeEnum.FormUsageTypeSystem Then
                PNL_Fluid.Location = New System.Drawing.Point(10, PNL_SlurryModes.Bottom + 5)
            Else
                PNL_Fluid.Location = New System.Drawing.Point(10, 10)
            End If
            PNL_Fluid.Visible = True
            FRM_FluidProps.Visible = False

            BTN_SameAsParent.Visible = True
            BTN_EditFluids.Visible = True
            BTN_EditSolidDB.Visible = True

            OPT_PropertyVariation_Constant.Top = LBL_VaporPressure.Bottom + 20
            OPT_PropertyVariation_Variable.Top = OPT_PropertyVariation_Constant.Bottom + 5
            If mvarFormUsageType = FormUsageTypeEnum.FormUsageTypeSystem Then
                ' At system level the frame takes in both property-variation options; otherwise
                ' its height stops just above the constant option, so both fall outside it.
                FRM_Constant.Height = OPT_PropertyVariation_Variable.Bottom + 10
            Else
                FRM_Constant.Height = OPT_PropertyVariation_Constant.Top - 5
            End If


            LBL_PropNote.BringToFront()

            Select Case GetFluidTypeFromForm()

                Case fluidLibraryTypeEnum.fluidLibraryAFT 'AFT Standard
                    PNL_Buttons.Location = New System.Drawing.Point(FRM_Constant.Left, 430)
                    LBL_PropNote.Location = New System.Drawing.Point(FRM_Constant.Right + 10, 290)
                    LBL_PropNote.Anchor = AnchorStyles.Left + AnchorStyles.Top

                Case fluidLibraryTypeEnum.fluidLibraryASMESteam '03/14/2013 ASME Steam

                    FRM_ChempakPhase.Left = OPT_Database_ASMESteam.Right + 10
                    FRM_Constant.Location = New System.Drawing.Point(OPT_Database_ASMESteam.Right + 10, FRM_ChempakPhase.Bottom + 10)

                    PNL_Buttons.Location = New System.Drawing.Point(LBL_Alias.Left, Me.Bottom - PNL_Buttons.Height - 10)
                    PNL_Buttons.Anchor = AnchorStyles.Left + AnchorStyles.Bottom

                    LBL_PropNote.Location = New System.Drawing.Point(FRM_Constant.Left, FRM_Constant.Bottom + 10)
                    LBL_PropNote.Anchor = AnchorStyles.Left + AnchorStyles.Top

                    If mvarFormUsageType <> FormUsageTypeEnum.FormUsageTypeSystem Then
                        ' Outside system level, the constant frame and the phase frame are stacked
                        ' under the Chempak option, starting at the note's left edge.
                        FRM_Constant.Location = New System.Drawing.Point(LBL_PropNote.Left, OPT_Database_Chempak.Bottom + 15)
                        FRM_ChempakPhase.Location = New System.Drawing.Point(FRM_Constant.Left, FRM_Constant.Bottom + 5)
                    End If

                Case Else

                    LVW_AvailableFluids.Width = 422
                    FRM_Constant.Left = 438

                    Dim extraWidth As Integer
                    ' The list and frame are first reset to fixed positions, then both shift by
                    ' the spare width so the frame ends 25 pixels from the right edge. With a
                    ' control width of 900 and a frame width of 200, extraWidth is 900 - 638 - 25
                    ' = 237, the list grows to 659, and the frame moves to 675, ending at 875.
                    extraWidth = Me.Width - FRM_Constant.Right - 25

                    LVW_AvailableFluids.Width += extraWidth
                    FRM_Constant.Left += extraWidth
                    PNL_Buttons.Location = New System.Drawing.Point(FRM_Constant.Left - 10, Me.Bottom - PNL_Buttons.Height - 10)
                    ' Right and bottom anchors keep the buttons with the frame when the control is
                    ' resized.
                    PNL_Buttons.Anchor = AnchorStyles.Right + AnchorStyles.Bottom
                    BTN_Search.Left = LVW_AvailableFluids.Right - BTN_Search.Width - 10
                    FRM_ChempakPhase.Left = FRM_Constant.Left

                    LBL_PropNote.Location = New System.Drawing.Point(FRM_Constant.Left, FRM_Constant.Bottom + 10)
                    LBL_PropNote.Anchor = AnchorStyles.Right + AnchorStyles.Top

                    If mvarFormUsageType <> FormUsageTypeEnum.FormUsageTypeSystem Then
                        FRM_ChempakPhase.Location = New System.Drawing.Point(FRM_Constant.Left, FRM_Constant.Bottom + 5)
                    End If

            End Select

        End If
    End Sub

    ''' <summary>
    ''' Returns the slurry mode bitmap with some pixels recolored. LockBits exposes the pixel
    ''' buffer, Marshal.Copy moves it into a byte array and back, and UnlockBits commits the
    ''' changes. The loop treats every four bytes as one pixel. When any of the four equals 173, it
    ''' overwrites all four with one of two fixed colors chosen by Advanced, always with 255 in the
    ''' last byte.
    ''' </summary>
    Private Function GetSlurryImage(ByVal Advanced As Boolean) As Bitmap
        'reuirement 1781 allow user to select analysis based on mixutre properties or pure fluid properties

        Dim deserializedFileName As Bitmap
        deserializedFileName = My.Resources.SlurryMode

        Dim srcData As System.Drawing.Imaging.BitmapData = deserializedFileName.LockBits(New Rectangle(0, 0, deserializedFileName.Width, deserializedFileName.Height), Imaging.ImageLockMode.ReadWrite, deserializedFileName.PixelFormat)
        Dim scan0 As System.IntPtr = srcData.Scan0
        ' The absolute value is taken because stride is negative for bottom-up bitmaps.
        Dim stride As Integer = Math.Abs(srcData.Stride)

        ' Stride includes any row padding, so the byte count covers whole rows; a stride of 400
        ' and a height of 50 give 20000 bytes and loop indices 0, 4, up to 19996.
        Dim bytes As Integer = stride * deserializedFileName.Height
        Dim rgbaData(bytes - 1) As Byte
        'copy 
        Runtime.InteropServices.Marshal.Copy(scan0, rgbaData, 0, bytes)

        For byt As Integer = 0 To rgbaData.Length - 1 Step 4

            ' The list serves only for its Contains test across the four bytes of the pixel.
            Dim iArray As List(Of Integer) = New List(Of Integer)({rgbaData(byt), rgbaData(byt + 1), rgbaData(byt + 2), rgbaData(byt + 3)})

            If iArray.Contains(173) Then
                'Highlights
                If Advanced Then
                    rgbaData(byt) = 0
                    rgbaData(byt + 1) = 255
                    rgbaData(byt + 2) = 178
                    rgbaData(byt + 3) = 255
                Else
                    rgbaData(byt) = 255
                    rgbaData(byt + 1) = 255
                    rgbaData(byt + 2) = 0          'Highlights
                    rgbaData(byt + 3) = 255         'Highlights
                End If
            End If
        Next

        'copy
        Runtime.InteropServices.Marshal.Copy(rgbaData, 0, scan0, bytes)
        deserializedFileName.UnlockBits(srcData)

        Return deserializedFileName

    End Function

    ''' <summary>
    ''' Stores the chosen unit in Tag, the same previous-unit convention the bulk modulus unit list
    ''' relies on.
    ''' </summary>
    Private Sub CMB_ViscModelUnits_HB_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CMB_ViscModelUnits_HB.SelectedIndexChanged
        CMB_ViscModelUnits_HB.Tag = CMB_ViscModelUnits_HB.Text
    End Sub

    ''' <summary>
    ''' Switches the fluid source to the user library. CheckedChanged also fires when the option is
    ''' cleared, so the handler exits unless the option is now checked, and it also exits while a
    ''' previous library is being restored. After any confirmation, it lays out the user library
    ''' controls, clears the alias, list and tree, reloads the available fluids, and preselects
    ''' water if the list has it.
    ''' </summary>
    Private Sub OPT_Database_UserLib_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles OPT_Database_UserLib.CheckedChanged
        Dim Msg As String

        Dim ItemToFind As System.Windows.Forms.ListViewItem
        Dim Response As DialogResult

        Try

            If Not OPT_Database_UserLib.Checked Or mblnRestoringLibrary Then Exit Sub

            If SlurryMode = slurrymodeEnum.slurrymodeJalbelia And LoadFlag = False Then

                ' With the Jalbelia slurry model and outside loading, the Bayer liquor and solid
                ' frames are disabled and the solid source is forced to none.
                EnableControlsInContainer(Nothing, FRM_BayerLiquor, False, False, True)
                EnableControlsInContainer(Nothing, FRM_SolidProps, False, False, True)

                OPT_SolidSource_NoSolids.Checked = True
                ' The handler is called directly because setting Checked raises CheckedChanged
                ' only when the value changes, so the no-solids logic runs even if that option was
                ' already set.
                OPT_SolidSource_NoSolids_CheckedChanged(OPT_SolidSource_NoSolids, New System.EventArgs)

            End If

            If FormDisplayMode = formmodeEnum.formmodeAdvancedSlurry Then
                ArrangeSolidControlStates()
            End If

            ' Confirmation comes only after the Jalbelia changes above, so answering No does not
            ' undo them.
            If TVW_ProjectFluids.Nodes.Count > 1 And LoadFlag = False Then
                Msg = "If you switch libraries the mixture information will be lost. Do you still want to change libraries?"
                Response = ShowMessage(Msg, MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation, Me, , MessageBoxDefaultButton.Button2, Nothing, 0)

                ' Rechecking the last library returns the library choice, and the early exit
                ' leaves LastDatabaseChoice unchanged.
                If Response = System.Windows.Forms.DialogResult.No Then
                    'We will revert back and not convert the fluids, the user gets what they asked for!
                    RestoreLastDatabaseOption()
                    Exit Sub
                End If
            End If

            LayoutControls(fluidlibrarytypeuserdefined)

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

            DisablePropertyDataFields()

            EnableControlsInContainer(Nothing, FRM_Constant, False, False, True)
            LoadFluidsIntoList(fluidlibrarytypeuserdefined, LVW_AvailableFluids, True, True)
            EnableControlsInContainer(Nothing, FRM_PropertyAccuracy, False, False, True)
            EnableControlsInContainer(Nothing, FRM_MixFractionBasis, False, False, True)
            BTN_CreateMixture.Enabled = False
            FRM_ChempakPhase.Visible = False

            ' FindItemWithText matches the first item whose text begins with the given string.
            ItemToFind = LVW_AvailableFluids.FindItemWithText("Water (liquid)")

            If ItemToFind IsNot Nothing Then
                ItemToFind.Selected = True
                ItemToFind.EnsureVisible()
            End If

            ' Set only once the switch has gone through. 7 keeps the user library apart from the
            ' standard one (1), so a declined switch restores this option.
            LastDatabaseChoice = 7

            ' Validation runs last so it sees the cleared tree and the reloaded list.
            ValidateControlInputs(Nothing, Nothing)
        Catch exc As Exception
            ShowMessage(exc, Me, "")
        End Try
    End Sub

    ''' <summary>
    ''' Fills the D100 box from the mesh grid when both mesh data and the database solid source are
    ''' selected. Each row from 1 onward that has both cells adds a point, with mesh size (column 2)
    ''' as X and percent finer (column 1) as Y. The interpolated value at 0 is then scaled from
    ''' millimeters into the unit shown in CMB_SolidD100Units.
    ''' </summary>
    Private Sub UpdateD100FromGrid()

        Dim i As Integer
        Dim data As RawDataSet
        Dim sngXVal, sngYVal As Single
        Dim Pts As Integer

        If CHK_UseMeshData.Checked = True And OPT_SolidSource_Database.Checked = True Then

            data = New RawDataSet
            With GRD_MeshData

                For i = 1 To .Rows - 1
                    If .Item(i, 2) IsNot Nothing And .Item(i, 1) IsNot Nothing Then
                        sngXVal = CSingle(.Item(i, 2)) 'MeshSize
                        sngYVal = CSingle(.Item(i, 1)) 'Percent finer
                        Pts = data.AddXYData(sngXVal, sngYVal, dataDirectionY)
                    End If
                Next i
            End With

            If data.NumDataPoints > 0 Then

                ' A checked D100 override keeps the user's value; the box changes only when the
                ' override is off.
                If CHK_SolidD100Override.Checked = False Then
                    sngYVal = data.GetInterpolatedValue(0, dataDirectionY, True)
                    ' A zero or negative interpolated size clears the box instead of showing that
                    ' number.
                    If sngYVal <= 0 Then
                        TXT_SolidD100.Text = ""
                    Else
                        'Convert from mm (database) to feet and then to the user display units
                        sngYVal = sngYVal * Units_Mod.Convert_To_Feet("mm") / 1000.0 * Units_Mod.Convert_From_Feet(CMB_SolidD100Units.Text)
                        TXT_SolidD100.Text = FormattedNumber(sngYVal, sngYVal, sngYVal, 3)
                    End If
                End If
            Else
                ' With no usable rows, the box is cleared even when the override is checked.
                TXT_SolidD100.Text = ""
            End If

        End If

    End Sub

End Class

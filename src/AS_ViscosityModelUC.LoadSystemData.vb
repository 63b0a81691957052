' Fills the viscosity and fluid user control from the saved system data held in
' ComponentData.SystemData and CurrentFluidObj. First it loads units and non-Newtonian junctions,
' and it decides from the slurry mode whether the simple slurry loader takes over. Then it selects
' the fluid-source option, rebuilds the project fluid tree for the chosen source, and restores
' unit combo boxes, text fields and calculated properties. After that it restores property
' variation, mixture fraction, accuracy and viscosity or slurry model settings. LoadFlag stays
' True during this work and is cleared just before a final input validation pass.
Option Compare Text

Partial Class AS_ViscosityModelUC
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Each per-source branch below uses the same pattern: select the saved unit in a combo box,
    ''' and write the saved value into its text box only when Change_ComboBox_ListIndex reports a
    ''' match. A saved value whose unit is not in the list therefore leaves its text box unchanged.
    ''' </summary>
    Private Sub Load_SystemData()

        ' Marks the control as loading. It stays True through every control change made below and
        ' is set back to False near the end, before ValidateControlInputs runs.
        LoadFlag = True

        Dim ErrString As String

        Dim ChangedFlag As Boolean
        Dim NewNode As TreeNode
        Dim ListItem As ListViewItem

        ' Becomes True only in the block below, when density units are empty, the control is not
        ' in database usage and the fluid has a name. The AFTStandard branch then adds the fluid
        ' through BTN_Add_Click instead of creating a tree node directly.
        Dim UseAliasNameFlag As Boolean = False

        ' LoadUnits runs before any Change_ComboBox_ListIndex call in this method.
        LoadUnits()

        'Set the non-Newtonian Junctions into LocalNonNewtonianJcts list class
        LoadNonNewtonianJctsIntoList()

        'Determine types of controls to show
        Dim SolidsTemp As Single
        ' In settling mode, only the simple slurry type is handled here. Jalbelia mode keeps the
        ' saved slurry type unchanged.
        If SlurryMode() = slurrymodeEnum.slurrymodeSettling Then
            ' In settling mode with a simple slurry, Load_SimpleSlurry takes over and the method
            ' returns at once. None of the fluid, viscosity model, environment or validation steps
            ' below run for that case.
            With ComponentData.SystemData
                Select Case .SlurryType
                    Case slrSlurryTypeEnum.slurrytypeSimple
                        Load_SimpleSlurry()
                        Exit Sub
                End Select
            End With
        ElseIf SlurryMode() = slurrymodeEnum.slurrymodeJalbelia Then
        Else
            ' Slurry modes other than settling and Jalbelia clear the slurry type here. As a
            ' result, the advanced slurry check further down fails and the regular viscosity model
            ' branch runs.
            ComponentData.SystemData.SlurryType = slrSlurryTypeEnum.slurrytypeNotSet
            ' Resets the solids object information after the slurry type has been cleared, so no
            ' solids settings from an earlier slurry type remain.
            ResetSolidsObjInfo()
        End If

        With ComponentData.SystemData
            ' An empty density-unit string is taken as a sign that no fluid properties were saved.
            ' Outside database usage, any non-AFTStandard fluid name is cleared, and an empty name
            ' is set explicitly to an empty string.
            If CommonStrings.EmptyString(.DensityUnits) And Not mvarFormUsageType = FormUsageTypes.iDatabase Then
                Dim CheckString As String = ""
                If Not CommonStrings.EmptyString(CurrentFluidObj.FluidName) Then
                    CheckString = CurrentFluidObj.FluidName.Trim()
                    ' Records that a named fluid was present, which later sends AFTStandard fluids
                    ' through the Add button path.
                    UseAliasNameFlag = True
                    ' Only AFTStandard fluids keep their name here. The name clearing means the
                    ' per-fluid setup below, which needs a non-empty name, is skipped for every
                    ' other source.
                    If Not CurrentFluidObj.FluidType = FluidTypeEnum.AFTStandard Then
                        CurrentFluidObj.FluidName = ""
                    End If
                Else
                    CurrentFluidObj.FluidName = ""
                End If
            End If
            With CurrentFluidObj
                'Select the fluid type
                If IsSettlingSlurryMode() Then
                    Select Case ComponentData.SystemData.SlurryCalcMethod
                        Case slurrycalcEnum.slurrycalcMinimal
                            OPT_SlurryCalcMethod_Minimal.Checked = True
                        Case slurrycalcEnum.slurrycalcSimplified
                            OPT_SlurryCalcMethod_Simplified.Checked = True
                        Case slurrycalcEnum.slurrycalcDetailed
                            OPT_SlurryCalcMethod_Detailed.Checked = True
                    End Select
                    ' When data is only being viewed, the buttons for the two methods that were
                    ' not stored are disabled. For example, a stored Simplified method disables
                    ' Minimal and Detailed and leaves only Simplified enabled.
                    If mvarFormUsageType = FormUsageTypes.iDataViewing Then
                        If Not ComponentData.SystemData.SlurryCalcMethod = slurrycalcEnum.slurrycalcMinimal Then
                            OPT_SlurryCalcMethod_Minimal.Enabled = False
                        End If
                        If Not ComponentData.SystemData.SlurryCalcMethod = slurrycalcEnum.slurrycalcSimplified Then
                            OPT_SlurryCalcMethod_Simplified.Enabled = False
                        End If
                        If Not ComponentData.SystemData.SlurryCalcMethod = slurrycalcEnum.slurrycalcDetailed Then
                            OPT_SlurryCalcMethod_Detailed.Enabled = False
                        End If
                    End If
                End If
                ' ChemPak and ChemPakVLE share one option button, and so do RefPropCycle and
                ' RefPropMix. The fluid type itself still tells them apart in the per-fluid branch
                ' further down.
                Select Case .FluidType
                    Case FluidTypeEnum.Unspecified
                        OPT_Database_Unspecified.Checked = True
                    Case FluidTypeEnum.AFTStandard
                        OPT_Database_AFTStandard.Checked = True
                    Case FluidTypeEnum.ChemPak, FluidTypeEnum.ChemPakVLE
                        OPT_Database_Chempak.Checked = True
                    Case FluidTypeEnum.Steam
                        OPT_Database_ASMESteam.Checked = True
                    Case FluidTypeEnum.BayerLiquor
                        OPT_Database_BayerLiquor.Checked = True
                    Case FluidTypeEnum.RefPropCycle, FluidTypeEnum.RefPropMix
                        OPT_Database_RefProp.Checked = True
                End Select

                'Set up the viscosity, density, vapor pressure, and bulk modulus units comboboxes and labels for a fluid
                ChangedFlag = Change_ComboBox_ListIndex(CMB_DensityUnits, ComponentData.SystemData.DensityUnits.Trim, False, False, False)
                ' The results of these four unit selections are not tested. ChangedFlag is
                ' overwritten by each call, and the property text boxes are filled later, only for
                ' unspecified or unnamed fluids.
                ChangedFlag = Change_ComboBox_ListIndex(CMB_ViscosityUnits, ComponentData.SystemData.ViscosityUnits.Trim, False, False, False)
                ChangedFlag = Change_ComboBox_ListIndex(CMB_VaporPressureUnits, ComponentData.SystemData.VaporPressureUnits.Trim, False, False, False)
                ChangedFlag = Change_ComboBox_ListIndex(CMB_BulkModulusUnits, ComponentData.SystemData.BulkModulusUnits.Trim, False, False, False)

                'Set up combo boxes, properties, etc. for a specific fluid
                If Not String.IsNullOrEmpty(.FluidName) Then
                    Select Case .FluidType

                        Case FluidTypeEnum.AFTStandard
                            'Make sure that a custom fluid is in the user library
                            ListItem = LVW_AvailableFluids.FindItemWithText(.FluidName)
                            If ListItem Is Nothing Then
                                ' The message shows only the name when name and alias match,
                                ' giving "Could not find custom fluid 'X' in user library.".
                                ' Otherwise it shows the alias followed by the name in
                                ' parentheses.
                                If .FluidName = .FluidNameAlias Then
                                    ErrString = "Could not find custom fluid '" + .FluidName + "' in user library."
                                Else
                                    ErrString = "Could not find custom fluid '" + .FluidNameAlias + "' (" + .FluidName + ") in user library."
                                End If
                                ErrString = ErrString + " You cannot use this fluid unless it is added to a fluid library."
                                ' Restores the default cursor so the user can interact with the
                                ' message box.
                                Cursor.Current = Cursors.Default
                                ShowMessage(ErrString, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me, CType(-1, HelpSource.HelpEnum), MessageBoxDefaultButton.Button1, Nothing, 0)
                                ' Runs the Add to Database handler directly, so the user can add
                                ' the missing fluid. The list view is then searched again. If the
                                ' fluid is still missing, ListItem stays Nothing and the tree step
                                ' below is skipped.
                                BTN_AddToDatabase_Click(BTN_AddToDatabase, New EventArgs())
                                ListItem = LVW_AvailableFluids.FindItemWithText(.FluidName)
                            End If

                            'Add the custom fluid to the tree
                            If Not (ListItem Is Nothing) Then
                                ListItem.Selected = True
                                ' A tree node is created only when the saved system data reports
                                ' at least one project fluid.
                                If ComponentData.SystemData.NumberOfProjectFluids > 0 Then
                                    If UseAliasNameFlag = True Then
                                        ' With UseAliasNameFlag set, the Add button handler adds
                                        ' the selected list item, and the first node of the
                                        ' project tree is then taken as the new node. Otherwise a
                                        ' node keyed "n1" and labelled with the fluid name is
                                        ' added directly.
                                        Call BTN_Add_Click(BTN_Add, New EventArgs())
                                        NewNode = TVW_ProjectFluids.Nodes(0)

                                    Else
                                        NewNode = AddNodeToTreeView(TVW_ProjectFluids, "", "n1", .FluidName, -1, Nothing)
                                    End If

                                    ' Selects the node before the click handler is invoked, so the
                                    ' handler finds the same node both as the selection and in its
                                    ' event arguments.
                                    NewNode.TreeView.SelectedNode = NewNode
                                    'This is to correctly assign the "e.node" and "e.button" properties of TreeNodeMouseClickEventArgs
                                    TVW_ProjectFluids_NodeClick(TVW_ProjectFluids, New TreeNodeMouseClickEventArgs(NewNode, Windows.Forms.MouseButtons.Left, 1, 0, 0))
                                End If
                            End If

                            'Setup Database info and show the custom fluid
                            If .FluidType = FluidTypeEnum.AFTStandard And TVW_ProjectFluids.Nodes.Count > 0 Then
                                ' Control states and the independent variable type are set up
                                ' before ProjectFluid(1) is read below. ProjectFluid is indexed
                                ' from 1 here.
                                Call ArrangeControlStates()
                                Call SetupIndependentType()
                                If IsSettlingSlurryMode() Then
                                    ' Solids information is loaded only for independent variable
                                    ' type 0. The saved temperature is converted to "deg. C" when
                                    ' its units are known, and 0 is used otherwise.
                                    If ComponentData.SystemData.ProjectFluid(1).IndependentVariableType = 0 Then
                                        If UnitsExist(ComponentData.SystemData.TemperatureUnits) Then
                                            SolidsTemp = ConvertTemperature(ComponentData.SystemData.Temperature, ComponentData.SystemData.TemperatureUnits, "deg. C")
                                        Else
                                            SolidsTemp = 0.0F
                                        End If
                                        LoadSolidInfo(SolidsTemp)
                                    End If
                                End If
                                ' Types 0, 1 and 2 run identical steps: they refresh the
                                ' temperature range, select the saved temperature unit and, on a
                                ' match, fill the temperature and transfer the custom property
                                ' data using CloseFormFlag. Any other type skips all of these
                                ' steps.
                                Select Case ComponentData.SystemData.ProjectFluid(1).IndependentVariableType
                                    Case 0
                                        'FluidTypeConsts.ftKnownOther
                                        UpdateTemperatureRange()
                                        ChangedFlag = Change_ComboBox_ListIndex(CMB_TemperatureUnits, ComponentData.SystemData.TemperatureUnits, False, False, False)
                                        If ChangedFlag Then
                                            TXT_Temperature.Text = ToSTR(ComponentData.SystemData.Temperature)
                                            TransferCustomPropertyData(CloseFormFlag)
                                        End If
                                    Case 1
                                        'FluidTypeConsts.ftKnownPress
                                        UpdateTemperatureRange()
                                        ChangedFlag = Change_ComboBox_ListIndex(CMB_TemperatureUnits, ComponentData.SystemData.TemperatureUnits, False, False, False)
                                        If ChangedFlag Then
                                            TXT_Temperature.Text = ToSTR(ComponentData.SystemData.Temperature)
                                            TransferCustomPropertyData(CloseFormFlag)
                                        End If
                                    Case 2
                                        'FluidTypeConsts.ftKnownTempPres
                                        UpdateTemperatureRange()
                                        ChangedFlag = Change_ComboBox_ListIndex(CMB_TemperatureUnits, ComponentData.SystemData.TemperatureUnits, False, False, False)
                                        If ChangedFlag Then
                                            TXT_Temperature.Text = ToSTR(ComponentData.SystemData.Temperature)
                                            TransferCustomPropertyData(CloseFormFlag)
                                        End If
                                End Select
                                ' Registers the fluid name as an alias entry and links it to the
                                ' saved alias. The Calculate button is then enabled for the loaded
                                ' custom fluid.
                                Call AddNewAlias(.FluidName)
                                Call SetAliasName(.FluidName, .FluidNameAlias)
                                BTN_Calculate.Enabled = True
                            End If

                        Case FluidTypeEnum.ChemPak, FluidTypeEnum.ChemPakVLE
                            'Set up the combo boxes for the Chempak fluid
                            Call LoadChempakIntoTree()
                            If TVW_ProjectFluids.Nodes.Count > 0 Then
                                Call ArrangeControlStates()
                                ' Pressure is restored only for non-LDB fluids. The fluid's
                                ' minimum and maximum temperatures are stored before
                                ' UpdateTemperatureRange, and only when the saved pressure unit
                                ' matched.
                                If Not IsLDBFluid() Then
                                    ChangedFlag = Change_ComboBox_ListIndex(CMB_PressureUnits, ComponentData.SystemData.PressureUnits, False, False, False)
                                    If ChangedFlag Then
                                        TXT_Pressure.Text = ToSTR(ComponentData.SystemData.Pressure)
                                        TempMaxTemperature = .MaxTemp
                                        TempMinTemperature = .MinTemp
                                        Call UpdateTemperatureRange()
                                    End If
                                End If
                                ChangedFlag = Change_ComboBox_ListIndex(CMB_TemperatureUnits, ComponentData.SystemData.TemperatureUnits, False, False, False)
                                If ChangedFlag Then
                                    TXT_Temperature.Text = ToSTR(ComponentData.SystemData.Temperature)
                                End If
                                ' Solids information gets the saved temperature in degrees
                                ' Celsius, or 0 when the temperature units are not known. This
                                ' runs in settling slurry mode only.
                                If IsSettlingSlurryMode() Then
                                    If UnitsExist(ComponentData.SystemData.TemperatureUnits) Then
                                        SolidsTemp = ConvertTemperature(ComponentData.SystemData.Temperature, ComponentData.SystemData.TemperatureUnits, "deg. C")
                                    Else
                                        SolidsTemp = 0.0F
                                    End If
                                    LoadSolidInfo(SolidsTemp)
                                End If
                                BTN_Calculate.Enabled = True

                                ' Properties are calculated only when there is a temperature,
                                ' together with either a pressure or an LDB fluid. LDB fluids
                                ' skipped pressure loading above, so their pressure box may be
                                ' empty. Both operands of And and Or are evaluated in either case.
                                If Not String.IsNullOrEmpty(TXT_Temperature.Text) And
                                    (Not String.IsNullOrEmpty(TXT_Pressure.Text) Or IsLDBFluid()) Then
                                    CalculateChempakProps()
                                End If

                                ' Mixture creation is disabled for ChemPak fluids, while the
                                ' RefProp branch below enables it.
                                BTN_CreateMixture.Enabled = False
                            End If

                        Case FluidTypeEnum.Steam
                            ' An empty tree is filled by running the ASME steam option handler
                            ' directly. This also covers the case where the option button was
                            ' already checked, because CheckedChanged is raised only when the
                            ' value changes.
                            If TVW_ProjectFluids.Nodes.Count = 0 Then
                                OPT_Database_ASMESteam_CheckedChanged(OPT_Database_ASMESteam, New EventArgs())
                            End If
                            ' The saved phase selects Liquid or Gas. Any other phase value leaves
                            ' both buttons as they are.
                            Select Case ComponentData.SystemData.ChempakPhase
                                Case FluidPhaseType.fltLiquidType
                                    OPT_Phase_Liquid.Checked = True
                                Case FluidPhaseType.fltGasType
                                    OPT_Phase_Gas.Checked = True
                            End Select
                            Call AddNewAlias(.FluidName)
                            Call SetAliasName(.FluidName, .FluidNameAlias)

                            Call ArrangeControlStates()

                            ' The steam temperature limits are shown only after a matching
                            ' pressure unit has put the saved pressure into the text box.
                            ChangedFlag = Change_ComboBox_ListIndex(CMB_PressureUnits, ComponentData.SystemData.PressureUnits, False, False, False)
                            If ChangedFlag Then
                                TXT_Pressure.Text = ToSTR(ComponentData.SystemData.Pressure)
                                Call ShowSteamCalcTempLimits()
                            End If
                            ChangedFlag = Change_ComboBox_ListIndex(CMB_TemperatureUnits, ComponentData.SystemData.TemperatureUnits, False, False, False)
                            If ChangedFlag Then
                                TXT_Temperature.Text = ToSTR(ComponentData.SystemData.Temperature)
                            End If
                            If IsSettlingSlurryMode() Then
                                If UnitsExist(ComponentData.SystemData.TemperatureUnits) Then
                                    SolidsTemp = ConvertTemperature(ComponentData.SystemData.Temperature, ComponentData.SystemData.TemperatureUnits, "deg. C")
                                Else
                                    SolidsTemp = 0.0F
                                End If
                                LoadSolidInfo(SolidsTemp)
                            End If

                            BTN_Calculate.Enabled = True

                            ' Steam properties are calculated only when both temperature and
                            ' pressure text are present. Unlike ChemPak, there is no exception
                            ' here for LDB fluids.
                            If Not String.IsNullOrEmpty(TXT_Temperature.Text) And Not String.IsNullOrEmpty(TXT_Pressure.Text) Then
                                SteamCalcPropsForForm()
                            End If

                        Case FluidTypeEnum.RefPropCycle, FluidTypeEnum.RefPropMix
                            'Set up the combo boxes for the RefProp fluid
                            Call LoadRefPropIntoTree()
                            If TVW_ProjectFluids.Nodes.Count > 0 Then
                                Call ArrangeControlStates()
                                ChangedFlag = Change_ComboBox_ListIndex(CMB_PressureUnits, ComponentData.SystemData.PressureUnits, False, False, False)
                                If ChangedFlag Then
                                    TXT_Pressure.Text = ToSTR(ComponentData.SystemData.Pressure)
                                    TempMaxTemperature = .MaxTemp
                                    TempMinTemperature = .MinTemp
                                    Call UpdateTemperatureRange()
                                End If

                                ChangedFlag = Change_ComboBox_ListIndex(CMB_TemperatureUnits, ComponentData.SystemData.TemperatureUnits, False, False, False)
                                If ChangedFlag Then
                                    TXT_Temperature.Text = ToSTR(ComponentData.SystemData.Temperature)
                                End If

                                If IsSettlingSlurryMode Then
                                    If UnitsExist(ComponentData.SystemData.TemperatureUnits) Then
                                        SolidsTemp = ConvertTemperature(ComponentData.SystemData.Temperature, ComponentData.SystemData.TemperatureUnits, "deg. C")
                                    Else
                                        SolidsTemp = 0.0#
                                    End If
                                    LoadSolidInfo(SolidsTemp)
                                End If

                                BTN_Calculate.Enabled = True

                                ' The same temperature and pressure-or-LDB condition used for
                                ' ChemPak decides whether RefProp properties are calculated.
                                If Not String.IsNullOrEmpty(TXT_Temperature.Text) And _
                                   (Not String.IsNullOrEmpty(TXT_Pressure.Text) Or IsLDBFluid()) Then CalculateRefPropPropsForForm()

                                BTN_CreateMixture.Enabled = True
                            End If
                    End Select
                End If

                ' Manual property entry applies when the fluid is unspecified, has no name, or is
                ' named "None". Each property text box gets its saved value only if its unit is
                ' found in the list, and is cleared otherwise.
                If .FluidType = FluidTypeEnum.Unspecified Or
                    String.IsNullOrEmpty(.FluidName) = True Or
                    (.FluidName = "None") Then
                    ChangedFlag = Change_ComboBox_ListIndex(CMB_DensityUnits, ComponentData.SystemData.DensityUnits.Trim, False, False, False)
                    If ChangedFlag Then
                        TXT_Density.Text = ToSTR(ComponentData.SystemData.Density)
                        ' Sets the selection length to the full text length after the saved
                        ' density is written.
                        TXT_Density.SelectionLength = TXT_Density.Text.Length
                    Else
                        TXT_Density.Text = ""
                    End If
                    ChangedFlag = Change_ComboBox_ListIndex(CMB_ViscosityUnits, ComponentData.SystemData.ViscosityUnits.Trim, False, False, False)
                    If ChangedFlag Then
                        TXT_Viscosity.Text = ToSTR(ComponentData.SystemData.Viscosity)
                    Else
                        TXT_Viscosity.Text = ""
                    End If
                    ChangedFlag = Change_ComboBox_ListIndex(CMB_BulkModulusUnits, ComponentData.SystemData.BulkModulusUnits.Trim, False, False, False)
                    If ChangedFlag Then
                        TXT_BulkModulus.Text = ToSTR(ComponentData.SystemData.BulkModulus)
                    Else
                        TXT_BulkModulus.Text = ""
                    End If
                    ChangedFlag = Change_ComboBox_ListIndex(CMB_VaporPressureUnits, ComponentData.SystemData.VaporPressureUnits.Trim, False, False, False)
                    If ChangedFlag Then
                        TXT_VaporPressure.Text = ToSTR(ComponentData.SystemData.VaporPressure)
                    Else
                        TXT_VaporPressure.Text = ""
                    End If

                    ' Called with whatever name the fluid has, which may be empty or "None" at
                    ' this point. Any replacement with "User Specified" happens only in the block
                    ' below.
                    Call AddNewAlias(.FluidName)

                End If

                ' For AFTStandard fluids with a tree node, the alias text is looked up by the
                ' alias. In the unspecified branch it is looked up by the fluid name instead.
                If TVW_ProjectFluids.Nodes.Count > 0 And .FluidType = FluidTypeEnum.AFTStandard Then
                    Call SetAliasName(.FluidName, .FluidNameAlias)
                    TXT_Alias.Text = GetAliasName(.FluidNameAlias)
                    'retain Alias Name when user exits w/o saving and enters back using FAD manager
                ElseIf .FluidType = FluidTypeEnum.Unspecified Then
                    ' An empty name, or a name of "None", gives the name "User Specified". An
                    ' empty alias, or one of "None", becomes "User Specified" too.
                    If String.IsNullOrEmpty(.FluidName) Or .FluidName = "None" Then .FluidName = "User Specified"
                    If String.IsNullOrEmpty(.FluidNameAlias) Or .FluidNameAlias = "None" Then .FluidNameAlias = "User Specified"
                    Call SetAliasName(.FluidName, .FluidNameAlias)
                    TXT_Alias.Text = GetAliasName(.FluidName)
                End If

            End With

            ' Environment information is loaded after all fluid-specific setup and before the
            ' property variation and viscosity model options are restored.
            Call LoadEnvironmentInfo()

            With ComponentData.SystemData
                ' Any stored value above 1 is replaced with Constant before the option buttons are
                ' set. The value is written back into the system data.
                If .VariableProperties > 1 Then
                    .VariableProperties = ViscositVar.Constant
                End If
                Select Case .VariableProperties
                    Case ViscositVar.Constant
                        OPT_PropertyVariation_Constant.Checked = True
                    Case ViscositVar.VariableProperties
                        OPT_PropertyVariation_Variable.Checked = True
                End Select
                ' Mixture fraction and interpolation accuracy buttons are set only for the listed
                ' enum values. Other stored values leave the buttons untouched.
                Select Case .FractionUnitsType
                    Case MaterialFractionTypeEnum.MassFraction
                        OPT_MixtureFraction_Mass.Checked = True
                    Case MaterialFractionTypeEnum.MoleFraction
                        OPT_MixtureFraction_Mole.Checked = True
                End Select
                Select Case .InterpolationAccuracy
                    Case InterpolationAccuracyEnum.High
                        OPT_PropertyAccuracy_High.Checked = True
                    Case InterpolationAccuracyEnum.Standard
                        OPT_PropertyAccuracy_Standard.Checked = True
                End Select

                ' Only the advanced slurry type reaches this branch. Modes other than settling and
                ' Jalbelia cleared the type earlier and so always take the regular branch.
                If .SlurryType = slrSlurryTypeEnum.slurrytypeAdvanved Then
                    'advanced
                    CMB_SlurryModel.SelectedIndex = CMB_SlurryModel.AFTListGetIndex(.ViscosityData.ModelType) 'temp to allow old data to work
                    ' AFTListGetIndex returns -1 for a model type that is not in the list. In that
                    ' case the stored model type is reset to 0 and the first slurry model is
                    ' selected.
                    If CMB_SlurryModel.SelectedIndex = -1 Then
                        .ViscosityData.ModelType = 0
                        CMB_SlurryModel.SelectedIndex = 0
                    End If

                    ' In Jalbelia mode the viscosity model combo box is also set from the same
                    ' model type. An unknown type falls back to the first list entry.
                    If (SlurryMode() = slurrymodeEnum.slurrymodeJalbelia) Then
                        Dim index As Integer = CMB_ViscModel.AFTListGetIndex(ComponentData.SystemData.ViscosityData.ModelType) 'temp to allow old data to work
                        If index < 0 Then
                            CMB_ViscModel.SelectedItem = CMB_ViscModel.AFTList(0)
                        Else
                            CMB_ViscModel.SelectedItem = CMB_ViscModel.AFTList(index)
                        End If
                    End If

                Else
                    'regular
                    With .ViscosityData
                        ' An unknown model type selects the first list entry, but .ModelType
                        ' itself is left unchanged. The Select Case below still acts on the stored
                        ' value.
                        Dim index As Integer = CMB_ViscModel.AFTListGetIndex(.ModelType) 'temp to allow old data to work
                        If index < 0 Then
                            CMB_ViscModel.SelectedItem = CMB_ViscModel.AFTList(0)
                        Else
                            CMB_ViscModel.SelectedItem = CMB_ViscModel.AFTList(index)
                        End If

                        ' The NSL constant calculation controls are made visible here. Individual
                        ' model cases below then set which option is checked.
                        OPT_NSLConstantCalculation_User.Visible = True
                        OPT_NSLConstantCalculation_Rheological.Visible = True
                        BTN_NSLConstantCalculation.Visible = True

                        Select Case .ModelType
                            ' Model types 0, 5, 7 and 6 need no extra controls restored. Any type
                            ' not listed in this Select also falls through without action.
                            Case 0, 5, 7 ' 5 Not Used; 7 No Longer Used
                            Case 1 ' Duffy
                                ' The pulp combo box is loaded before PulpType is used as its
                                ' index, so the index refers to the Duffy stock list.
                                Call LoadDuffyStockText(CMB_PulpModel)
                                CMB_PulpModel.SelectedIndex = .PulpType
                                TXT_Dryness.Text = ToSTR(.ViscosityConstant(1))
                                ' A negative second constant marks an automatic correction factor.
                                ' Each handler is called directly before its button is checked, so
                                ' its setup runs even if that button was already checked.
                                If .ViscosityConstant(2) < 0 Then
                                    Call OPT_CorrectionFactor_Automatic_CheckedChanged(OPT_CorrectionFactor_Automatic, New EventArgs())
                                    OPT_CorrectionFactor_Automatic.Checked = True
                                Else
                                    OPT_CorrectionFactor_User_CheckedChanged(OPT_CorrectionFactor_User, New EventArgs())
                                    OPT_CorrectionFactor_User.Checked = True
                                    TXT_Correction.Text = ToSTR(.ViscosityConstant(2))
                                End If
                            ' Browne-Heywood restores the pulp type and dryness only. It has no
                            ' correction factor handling.
                            Case 2 ' Browne-Heywood
                                Call LoadBHStockTextIntoCombo(CMB_PulpModel)
                                CMB_PulpModel.SelectedIndex = .PulpType
                                TXT_Dryness.Text = ToSTR(.ViscosityConstant(1))

                            Case 3 'ViscModelPowerLawNewt
                                ' For power law, Bingham and Herschel-Bulkley, NSLDataUsed chooses
                                ' between rheological data and user-entered constants. Any
                                ' non-zero value selects rheological data.
                                Call ClearOptions(FRM_NSLConstantCalculation)
                                If .NSLDataUsed <> 0 Then
                                    OPT_NSLConstantCalculation_Rheological.Checked = True
                                Else
                                    OPT_NSLConstantCalculation_User.Checked = True
                                End If

                                LocalNSLCurveType = viscModelConsts.viscPowerLaw
                                ' The K value is written only when its units exist and were
                                ' selected. The n value has no unit of its own and depends on the
                                ' ChangedFlag left by that step.
                                If UnitsExist(.ViscosityConstantUnits(1)) Then
                                    ChangedFlag = Change_ComboBox_ListIndex(CMB_ViscModelUnits_K, .ViscosityConstantUnits(1), False, False, False)
                                    If ChangedFlag Then
                                        TXT_ViscModelValue_K.Text = ToSTR(.ViscosityConstant(1))
                                    End If
                                End If
                                ' A non-positive n is not shown. For example, a stored n of 0
                                ' leaves the n text box empty.
                                If .ViscosityConstant(2) > 0.0! Then
                                    If ChangedFlag Then
                                        TXT_ViscModelValue_n.Text = ToSTR(.ViscosityConstant(2))
                                    End If
                                End If

                                ' The local rheological data, NSL constants, slope and raw data
                                ' type are loaded from the saved viscosity data before the curve
                                ' graph is drawn. UpdateViscModelCurveGraph takes 0 for power law,
                                ' 1 for Bingham and 2 for Herschel-Bulkley.
                                mvarLocalRheologicalData.CopyMeFrom(.NSLData)
                                LocalNSLConstant0 = .NSLConstant0
                                LocalNSLConstant1 = .NSLConstant1
                                LocalNSLSlope = .NSLSlopeConstant
                                LocalNSLRawDataType = .NSLRawDataType
                                Call UpdateViscModelCurveGraph(0)

                            Case 4 'ViscModelBinghamPlasticNewt
                                Call ClearOptions(FRM_NSLConstantCalculation)
                                If .NSLDataUsed <> 0 Then
                                    OPT_NSLConstantCalculation_Rheological.Checked = True
                                Else
                                    OPT_NSLConstantCalculation_User.Checked = True
                                End If

                                LocalNSLCurveType = viscModelConsts.viscBingham
                                If UnitsExist(.ViscosityConstantUnits(1)) Then
                                    ChangedFlag = Change_ComboBox_ListIndex(CMB_ViscModelUnits_K, .ViscosityConstantUnits(1), False, False, False)
                                    If ChangedFlag Then
                                        TXT_ViscModelValue_K.Text = ToSTR(.ViscosityConstant(1))
                                    End If
                                End If
                                ' Bingham has separate units for its second constant, so the n
                                ' field uses its own unit match rather than a positive-value
                                ' check.
                                If UnitsExist(.ViscosityConstantUnits(2)) Then
                                    ChangedFlag = Change_ComboBox_ListIndex(CMB_ViscModelUnits_n, .ViscosityConstantUnits(2), False, False, False)
                                    If ChangedFlag Then
                                        TXT_ViscModelValue_n.Text = ToSTR(.ViscosityConstant(2))
                                    End If
                                End If

                                mvarLocalRheologicalData.CopyMeFrom(.NSLData)
                                LocalNSLConstant0 = .NSLConstant0
                                LocalNSLConstant1 = .NSLConstant1
                                LocalNSLSlope = .NSLSlopeConstant
                                LocalNSLRawDataType = .NSLRawDataType
                                Call UpdateViscModelCurveGraph(1)

                            Case 6 ' GelLibrary

                            Case 8  'ViscModelHerschelBulkleyNewt
                                Call ClearOptions(FRM_NSLConstantCalculation)
                                If .NSLDataUsed <> 0 Then
                                    OPT_NSLConstantCalculation_Rheological.Checked = True
                                Else
                                    OPT_NSLConstantCalculation_User.Checked = True
                                End If

                                LocalNSLCurveType = viscModelConsts.viscHerschelBulkley
                                If UnitsExist(.ViscosityConstantUnits(1)) Then
                                    ChangedFlag = Change_ComboBox_ListIndex(CMB_ViscModelUnits_K, .ViscosityConstantUnits(1), False, False, False)
                                    If ChangedFlag Then
                                        TXT_ViscModelValue_K.Text = ToSTR(.ViscosityConstant(1))
                                    End If
                                End If
                                If .ViscosityConstant(2) > 0.0! Then
                                    If ChangedFlag Then
                                        TXT_ViscModelValue_n.Text = ToSTR(.ViscosityConstant(2))
                                    End If
                                End If
                                ' The third constant uses its own HB unit combo box and is written
                                ' only when those units exist and match.
                                If UnitsExist(.ViscosityConstantUnits(3)) Then
                                    ChangedFlag = Change_ComboBox_ListIndex(CMB_ViscModelUnits_HB, .ViscosityConstantUnits(3), False, False, False)
                                    If ChangedFlag Then
                                        TXT_ViscModelValue_HB.Text = ToSTR(.ViscosityConstant(3))
                                    End If
                                End If

                                mvarLocalRheologicalData.CopyMeFrom(.NSLData)
                                LocalNSLConstant0 = .NSLConstant0
                                LocalNSLConstant1 = .NSLConstant1
                                ' Herschel-Bulkley also restores a third NSL constant. Its raw
                                ' data type is fixed at 1 instead of being read from the saved
                                ' data.
                                LocalNSLConstant2 = .NSLConstant2
                                LocalNSLSlope = .NSLSlopeConstant
                                LocalNSLRawDataType = 1 'ViscosityDataType_Defined
                                Call UpdateViscModelCurveGraph(2)

                        End Select
                    End With
                End If
            End With

            ' ATKF information is loaded last, inside the outer SystemData block, after all
            ' viscosity model settings are in place.
            Call LoadATKFInfo()

        End With
        ' The loading flag is cleared before validation, so ValidateControlInputs runs under
        ' normal, non-loading conditions.
        LoadFlag = False

        ' Validation is called with no sender or event arguments, to check all the values just
        ' loaded into the controls.
        Call ValidateControlInputs(Nothing, Nothing)

    End Sub

End Class

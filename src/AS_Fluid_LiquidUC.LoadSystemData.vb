' Fills this liquid-properties control from the shared SystemData and CurrentFluidObj state, and
' writes some normalised values back into them. Load_SystemData raises LoadFlag first. It then
' loads units and the non-Newtonian list, settles the slurry path, and restores the fluid source
' option and unit combos. Next it loads type-specific fluid data into the tree and text boxes, and
' for some fluid types runs a property calculation. After that it restores the property-variation,
' fraction, accuracy and viscosity-model settings and loads environment and other info. LoadFlag
' is cleared before the closing solid-control arrangement and input validation. Option Compare
' Text makes string tests here, such as .FluidName = "None", ignore case.
Option Compare Text

#Region " Compiler Options "

Option Explicit On

#End Region

#Region " Imports "

Imports NationalInstruments.Analysis.Math

#End Region

Partial Friend Class AS_Fluid_LiquidUC
    Inherits System.Windows.Forms.UserControl

#Region " Controls "

#End Region

#Region " Global Form Declarations "

    'Allow closing of form when defaults are loaded
    '=============================================================================

    'Reference to fluid object to access variables
    '========================================================

    'Flag to determine if the Form_Load procedure is complete
    '=========================================================

    'Form usage type - used to determine how to initialize the form.
    '===============================================================

    'Temperatures used for load test
    '===============================

    'Rheological data for current fluid.
    '===============================

#End Region

#Region " Local Dimensions for non-Newtonian calculations "

    'Reference to the non-Newtonian constant calculation tooles
    '==========================================================

#End Region

#Region " Load System Data "

    ''' <summary>
    ''' Takes no arguments and works only through form fields and the shared SystemData and
    ''' CurrentFluidObj objects. Beyond loading controls, it can change stored data: SlurryType and
    ''' solids info, CurrentFluidObj.FluidName and FluidNameAlias, VariableProperties, and
    ''' ViscosityData.aes. The simple settling-slurry path returns early, so none of the steps after
    ''' the slurry check run on it.
    ''' </summary>
    Private Sub Load_SystemData()
        ' Holds the result of the most recent Change_ComboBox_ListIndex call. A stored value is
        ' written into its text box only when that call reports True, meaning the stored unit text
        ' was matched in the combo.
        Dim ComboCurrentlyLoaded As Boolean
        Dim ErrorMessage As String
        Dim DefaultFluidName As String
        Dim TreeViewNode As TreeNode
        Dim LVNode As ListViewItem
        Dim UserSpecifiedFluid As Boolean = False

        'Set flag to block control changed events
        LoadFlag = True

        'Load units
        LoadUnits()

        'Load non-Newtonian fluid type.
        LoadNonNewtonianJctsIntoList()


        ' Settling slurry of the simple type is handled entirely by Load_SimpleSlurry, and nothing
        ' below runs. Jalbelia mode keeps its slurry type. Every other mode is reset to no slurry
        ' and loses its solids information.
        If (SlurryMode() = slurrymodeEnum.slurrymodeSettling) Then
            'Check for simple slurry type.
            If (SystemData.SlurryType = slrSlurryTypeEnum.slurrytypeSimple) Then
                ' Returning here skips the rest of this method, including LoadEnvironmentInfo, the
                ' LoadFlag reset and ValidateControlInputs.
                Load_SimpleSlurry()
                Return
            End If
        ElseIf (SlurryMode() = slurrymodeEnum.slurrymodeJalbelia) Then
        Else
            'If slurry type is anything other than simple slurry, set type to "NOTSET" and reset solids object filename.
            SystemData.SlurryType = slrSlurryTypeEnum.slurrytypeNotSet
            ' Runs before any fluid data is loaded, so everything below reads SystemData with the
            ' slurry type already set to not-set.
            ResetSolidsObjInfo()
        End If

        ' Holds the system temperature converted to DEGREES_CELSIUS for LoadSolidInfo. When the
        ' stored temperature units don't exist, it is 0, so LoadSolidInfo(0) is called.
        Dim TemperatureVariable As Single

        'Load simple fluid or slurry data.
        With SystemData

            'This block of code checks if the System project has already been added to the database.  If it is, don't let the user use the system name
            '=========================================================================================================================================
            If (EmptyString(.DensityUnits) And (mvarFormUsageType <> FORM_FUNCTION_DISPATCHING)) Then
                ' This block runs only when no density units are stored and the form is not in
                ' FORM_FUNCTION_DISPATCHING use.
                DefaultFluidName = ""
                'Checks if project fluid index is set, if so compare project fluid name and system fluid name
                If Not EmptyString(CurrentFluidObj.FluidName) Then
                    DefaultFluidName = CurrentFluidObj.FluidName.Trim
                    UserSpecifiedFluid = True
                    'if Fluid Name is sytem fluid name, set fluid name to blank so that the form asks for a new name.
                    If CurrentFluidObj.FluidType <> fldtypeCustom Then
                        ' Clearing the name of a non-custom fluid sends it down the no-fluid path.
                        ' The String.IsNullOrEmpty test below then skips the type-specific load,
                        ' and the default property block runs instead.
                        CurrentFluidObj.FluidName = ""
                    End If
                Else
                    ' An empty name is also normalised to "", so the String.IsNullOrEmpty tests
                    ' below treat it as no fluid chosen.
                    CurrentFluidObj.FluidName = ""
                End If
            End If

            ' The option matching SlurryCalcMethod is checked. A value outside the three listed
            ' methods leaves all three options as they were.
            If IsSettlingSlurryMode() Then
                Select Case .SlurryCalcMethod
                    Case slurrycalcEnum.slurrycalcMinimal
                        Me.OPT_SlurryCalcMethod_Minimal.Checked = True
                    Case slurrycalcEnum.slurrycalcSimplified
                        Me.OPT_SlurryCalcMethod_Simplified.Checked = True
                    Case slurrycalcEnum.slurrycalcDetailed
                        Me.OPT_SlurryCalcMethod_Detailed.Checked = True
                End Select

                ' AFTListGetIndex can give -1 when the model is not in the list. For advanced
                ' slurries, a -1 selection is replaced with VISC_LIQUID further down.
                Me.CMB_SlurryModel.SelectedIndex = CMB_SlurryModel.AFTListGetIndex(.ViscosityData.aes)

                ' In edit usage only the stored method's option stays enabled. For example,
                ' slurrycalcSimplified disables the Minimal and Detailed options, so the method
                ' cannot be switched while editing.
                If (mvarFormUsageType = FORM_FUNCTION_EDIT) Then

                    If .SlurryCalcMethod <> slurrycalcEnum.slurrycalcMinimal Then
                        Me.OPT_SlurryCalcMethod_Minimal.Enabled = False
                    End If

                    If (.SlurryCalcMethod <> slurrycalcEnum.slurrycalcSimplified) Then
                        Me.OPT_SlurryCalcMethod_Simplified.Enabled = False
                    End If

                    If (.SlurryCalcMethod <> slurrycalcEnum.slurrycalcDetailed) Then
                        Me.OPT_SlurryCalcMethod_Detailed.Enabled = False
                    End If

                End If
            End If

            'Update the form source test for the currently used fluid.
            With CurrentFluidObj
                ' Picks the source option from FluidType. DWSIM shares the Chempak option, and
                ' REFPROP and REFPROPLDB share the RefProp option. Any other type leaves every
                ' source option unchanged.
                Select Case .FluidType
                    Case fldtypeUnspecified
                        OPT_Database_Unspecified.Checked = True
                    Case fldtypeCustom
                        ' AndAlso keeps DBSourceNum from being read on a missing entry. A custom
                        ' fluid from DB_FLUID_DIR_AFT_STANDARD selects the standard option; any
                        ' other custom fluid, including one not found by name, selects the user
                        ' library.
                        If (Not (CustomFluidObj(GetCustomFluidIndex(.FluidName)) Is Nothing)) AndAlso
                            (CustomFluidObj(GetCustomFluidIndex(.FluidName)).DBSourceNum = DB_FLUID_DIR_AFT_STANDARD) Then
                            OPT_Database_AFTStandard.Checked = True
                        Else
                            Me.OPT_Database_UserLib.Checked = True
                        End If
                    Case fldtypeChempak
                        OPT_Database_Chempak.Checked = True
                    Case fldtypeDWSIM
                        Me.OPT_Database_Chempak.Checked = True
                    Case fldtypeSteam
                        OPT_Database_ASMESteam.Checked = True
                    Case fldtypeBeltetecRMD
                        OPT_Database_BayerLiquor.Checked = True
                    Case fldtypeREFPROP
                        OPT_Database_RefProp.Checked = True
                    Case fldtypeREFPROPLDB
                        OPT_Database_RefProp.Checked = True
                End Select


                'Load combo and check box settings.
                ComboCurrentlyLoaded = Change_ComboBox_ListIndex(CMB_DensityUnits, SystemData.DensityUnits.Trim,
                    False, False, False)
                ' These unit selections overwrite ComboCurrentlyLoaded without reading it. The
                ' property values themselves are written only in the default-property block
                ' further down, which sets these combos again and checks each result.
                ComboCurrentlyLoaded = Change_ComboBox_ListIndex(CMB_ViscosityUnits, SystemData.ViscosityUnits.Trim,
                    False, False, False)
                ComboCurrentlyLoaded = Change_ComboBox_ListIndex(CMB_VaporPressureUnits, SystemData.VaporPressureUnits.Trim,
                    False, False, False)
                ComboCurrentlyLoaded = Change_ComboBox_ListIndex(CMB_BulkModulusUnits, SystemData.BulkModulusUnits.Trim,
                    False, False, False)

                'If a specific fluid has been chosen or the system is feeding from another system.
                '======================================================================================
                If (Not (String.IsNullOrEmpty(.FluidName))) Then

                    'Load fluid data -- use different methods depending on fluid type.
                    Select Case .FluidType
                        Case fldtypeCustom

                            ' The project fluid node is added only when NumberOfProjectFluids is
                            ' positive. It gets key "n1" and the fluid name. Selecting it and
                            ' calling TVW_ProjectFluids_NodeClick directly with a built left-click
                            ' event runs the same handler a user's click on that node would.
                            If SystemData.NumberOfProjectFluids > 0 Then
                                'Add fluid data to the control and perform click event.
                                TreeViewNode = AddNodeToTreeView(Me.TVW_ProjectFluids, "", "n1", .FluidName, -1, Nothing)
                                TreeViewNode.TreeView.SelectedNode = TreeViewNode
                                Call TVW_ProjectFluids_NodeClick(TVW_ProjectFluids, New TreeNodeMouseClickEventArgs(TreeViewNode, System.Windows.Forms.MouseButtons.Left, 1, 0, 0))
                            End If

                            ' Inside this case the type test always holds, so this block depends
                            ' only on the tree holding at least one node, such as the one added
                            ' just above.
                            If ((.FluidType = fldtypeCustom) And Not (TVW_ProjectFluids.Nodes.Count <= 0)) Then

                                Call ArrangeControlStates()

                                SetupIndependentType()

                                ' Solids are loaded here only in settling-slurry mode, and only
                                ' when the first project fluid uses constant pressure. The
                                ' temperature passed is converted to Celsius, or 0 when no
                                ' temperature units exist.
                                If (IsSettlingSlurryMode()) Then
                                    If (SystemData.ProjectFluid(1).IndependentVariableType = invartypeConstantPress) Then
                                        If UnitsExist(SystemData.TemperatureUnits) Then
                                            TemperatureVariable = ConvertTemperature(SystemData.Temperature, SystemData.TemperatureUnits, DEGREES_CELSIUS)
                                        Else
                                            TemperatureVariable = 0.0!
                                        End If
                                        LoadSolidInfo(TemperatureVariable)
                                    End If
                                End If

                                ' All three independent-variable cases do the same steps: select
                                ' the stored temperature units, update the temperature range and,
                                ' if the units matched, write the temperature and call
                                ' TransferCustomPropertyData. Any other type skips all of it.
                                Select Case SystemData.ProjectFluid(1).IndependentVariableType

                                    Case invartypeConstantPress

                                        'Set the temperature using the last used temperature unit.
                                        ComboCurrentlyLoaded = Change_ComboBox_ListIndex(CMB_TemperatureUnits,
                                                                                        SystemData.TemperatureUnits, False, False, False)
                                        ' The range update runs even when the unit lookup fails.
                                        ' Only the temperature text and the property transfer
                                        ' depend on a successful match.
                                        Call UpdateTemperatureRange()

                                        If (ComboCurrentlyLoaded) Then
                                            TXT_Temperature.Text = ToSTR(SystemData.Temperature)
                                            Call TransferCustomPropertyData(CloseFormFlag)
                                        End If

                                    ' Like the other two cases, this one selects temperature
                                    ' units, not pressure units.
                                    Case invartypeConstantTemp

                                        ' Set the pressure units field.
                                        '===============================

                                        ComboCurrentlyLoaded = Change_ComboBox_ListIndex(CMB_TemperatureUnits,
                                                                                                SystemData.TemperatureUnits,
                                                                                                    False, False, False)

                                        Call UpdateTemperatureRange()

                                        If (ComboCurrentlyLoaded) Then
                                            TXT_Temperature.Text = ToSTR(SystemData.Temperature)
                                            Call TransferCustomPropertyData(CloseFormFlag)
                                        End If

                                    Case invartypeConstantPressandTemp

                                        'Set the temperature using the last used temperature unit.
                                        '==========================================================
                                        ComboCurrentlyLoaded = Change_ComboBox_ListIndex(CMB_TemperatureUnits,
                                                                                            SystemData.TemperatureUnits, False, False, False)

                                        Call UpdateTemperatureRange()

                                        If (ComboCurrentlyLoaded) Then
                                            TXT_Temperature.Text = ToSTR(SystemData.Temperature)
                                            Call TransferCustomPropertyData(CloseFormFlag)
                                        End If
                                End Select

                                ' The alias is registered and applied only when the custom fluid
                                ' was loaded into the tree.
                                Call AddNewAlias(.FluidName)
                                Call SetAliasName(.FluidName, .FluidNameAlias)

                                'Enable the calculate button.
                                '============================
                                BTN_Calculate.Enabled = True
                            End If

                        ' Chempak and DWSIM fluids share this path. If LoadChempakIntoTree leaves
                        ' the tree empty, none of the controls, calculation or button states below
                        ' are touched.
                        Case fldtypeChempak, fldtypeDWSIM
                            LoadChempakIntoTree()

                            'Select the first fluid listed
                            If Not (Me.TVW_ProjectFluids.Nodes.Count <= 0) Then

                                Call ArrangeControlStates()

                                ' LDB fluids skip pressure entirely. For the others, the fluid's
                                ' MaxTemp and MinTemp are copied into the temporary limits before
                                ' UpdateTemperatureRange. Both steps happen only when the pressure
                                ' units matched.
                                If Not IsLDBFluid() Then
                                    ' Set the pressure units field.
                                    '===============================
                                    ComboCurrentlyLoaded = Change_ComboBox_ListIndex(CMB_PressureUnits,
                                                                                    SystemData.PressureUnits, False, False, False)
                                    If (ComboCurrentlyLoaded) Then
                                        TXT_Pressure.Text = ToSTR(SystemData.Pressure)
                                        TempMaxTemperature = .MaxTemp
                                        TempMinTemperature = .MinTemp
                                        Call UpdateTemperatureRange()
                                    End If
                                End If


                                ' Set the temperture  units
                                '==========================
                                ComboCurrentlyLoaded = Change_ComboBox_ListIndex(CMB_TemperatureUnits,
                                    SystemData.TemperatureUnits, False, False, False)
                                If (ComboCurrentlyLoaded) Then
                                    TXT_Temperature.Text = ToSTR(SystemData.Temperature)
                                End If

                                ' The same Celsius conversion and solids load as in the custom
                                ' branch, here tied to settling mode alone.
                                If (IsSettlingSlurryMode()) Then
                                    If UnitsExist(SystemData.TemperatureUnits) Then
                                        TemperatureVariable = ConvertTemperature(SystemData.Temperature, SystemData.TemperatureUnits, DEGREES_CELSIUS)
                                    Else
                                        TemperatureVariable = 0.0!
                                    End If
                                    LoadSolidInfo(TemperatureVariable)
                                End If


                                ' Enable the calculate button.
                                '============================
                                BTN_Calculate.Enabled = True

                                ' Calculate the properties.
                                '==========================
                                If (Not TXT_Temperature.Text = vbNullString) And (Not TXT_Pressure.Text = vbNullString Or IsLDBFluid()) Then
                                    ' In VB, Not applies after the = comparison, so each test
                                    ' means "the text is not empty". An LDB fluid with a blank
                                    ' pressure box still calculates, while a non-LDB fluid with a
                                    ' blank pressure box does not. Because And and Or don't
                                    ' short-circuit, IsLDBFluid is always evaluated.
                                    Call CalculateChempakProps(True)
                                End If

                                ' Can't create this type of fluid
                                '=================================
                                BTN_CreateMixture.Enabled = False

                            End If

                        Case fldtypeSteam

                            'If there are no nodes then reset option button, Added because the clicked event was being triggered outside of the user setting it
                            If Me.TVW_ProjectFluids.Nodes.Count = 0 Then
                                ' Calling the checked-changed handler directly, with new
                                ' EventArgs, is how the steam entries are loaded when the tree is
                                ' still empty.
                                OPT_Database_ASMESteam_CheckedChanged(OPT_Database_ASMESteam, New System.EventArgs)
                            End If

                            ' Select the phase.
                            '==================
                            Select Case SystemData.ChempakPhase
                                ' Only LIQUID_PHASE and GAS_PHASE select a phase option. Any other
                                ' ChempakPhase value leaves both options unchanged.
                                Case LIQUID_PHASE
                                    OPT_Phase_Liquid.Checked = True
                                Case GAS_PHASE
                                    OPT_Phase_Gas.Checked = True
                            End Select

                            Call AddNewAlias(.FluidName)
                            Call SetAliasName(.FluidName, .FluidNameAlias)

                            'Arrange controls for Steam File
                            Call ArrangeControlStates()

                            ComboCurrentlyLoaded = Change_ComboBox_ListIndex(CMB_PressureUnits,
                                SystemData.PressureUnits, False, False, False)
                            ' The steam temperature limits are shown only after pressure units and
                            ' pressure were restored, so they are skipped when the stored pressure
                            ' units are not in the combo.
                            If (ComboCurrentlyLoaded) Then
                                TXT_Pressure.Text = ToSTR(SystemData.Pressure)

                                ShowSteamCalcTempLimits()
                            End If

                            ComboCurrentlyLoaded = Change_ComboBox_ListIndex(CMB_TemperatureUnits,
                                SystemData.TemperatureUnits, False, False, False)
                            If (ComboCurrentlyLoaded) Then
                                TXT_Temperature.Text = ToSTR(SystemData.Temperature)
                            End If

                            If IsSettlingSlurryMode() Then
                                If UnitsExist(SystemData.TemperatureUnits) Then
                                    TemperatureVariable = ConvertTemperature(SystemData.Temperature, SystemData.TemperatureUnits, DEGREES_CELSIUS)
                                Else
                                    TemperatureVariable = 0.0!
                                End If
                                LoadSolidInfo(TemperatureVariable)
                            End If


                            ' Enable the calculate button.
                            '============================
                            BTN_Calculate.Enabled = True

                            ' Calculate the properties.
                            '==========================
                            If (Not TXT_Temperature.Text = vbNullString) And (Not TXT_Pressure.Text = vbNullString) Then
                                ' Unlike the Chempak and REFPROP paths, steam has no LDB
                                ' exception: both temperature and pressure text must be present
                                ' before SteamCalcPropsForForm runs.
                                Call SteamCalcPropsForForm()
                            End If


                        ' This path mirrors the Chempak one, with three differences: pressure is
                        ' restored for every fluid, the calculation goes through
                        ' CalculateRefPropPropsForForm(False, ""), and BTN_CreateMixture is
                        ' enabled instead of disabled.
                        Case fldtypeREFPROP, fldtypeREFPROPLDB
                            LoadRefPropIntoTree()

                            'Select the first fluid listed
                            If Not (Me.TVW_ProjectFluids.Nodes.Count <= 0) Then

                                Call ArrangeControlStates()

                                ' Set the pressure units field.
                                '===============================
                                ComboCurrentlyLoaded = Change_ComboBox_ListIndex(CMB_PressureUnits,
                                    SystemData.PressureUnits, False, False, False)
                                If (ComboCurrentlyLoaded) Then
                                    TXT_Pressure.Text = ToSTR(SystemData.Pressure)
                                    TempMaxTemperature = .MaxTemp
                                    TempMinTemperature = .MinTemp
                                    Call UpdateTemperatureRange()
                                End If

                                ' Set the temperture  units
                                '==========================
                                ComboCurrentlyLoaded = Change_ComboBox_ListIndex(CMB_TemperatureUnits,
                                                                                    SystemData.TemperatureUnits, False, False, False)
                                If (ComboCurrentlyLoaded) Then
                                    TXT_Temperature.Text = ToSTR(SystemData.Temperature)
                                End If

                                If IsSettlingSlurryMode() Then
                                    If UnitsExist(SystemData.TemperatureUnits) Then
                                        TemperatureVariable = ConvertTemperature(SystemData.Temperature, SystemData.TemperatureUnits, DEGREES_CELSIUS)
                                    Else
                                        TemperatureVariable = 0.0!
                                    End If
                                    LoadSolidInfo(TemperatureVariable)
                                End If


                                ' Enable the calculate button.
                                '============================
                                BTN_Calculate.Enabled = True

                                ' Calculate the properties.
                                '==========================
                                If (Not TXT_Temperature.Text = vbNullString) And
                                    (Not TXT_Pressure.Text = vbNullString Or IsLDBFluid()) Then
                                    Call CalculateRefPropPropsForForm(False, "")
                                End If

                                ' Can create this type of fluid
                                '=================================
                                BTN_CreateMixture.Enabled = True

                            End If

                    End Select
                End If

                'Since the fluid is of type unspecified or user input alias name and units will always be null. Set values to default values.
                '============================================================================================================================
                If .FluidType = 0 Or String.IsNullOrEmpty(.FluidName) Or
                    .FluidName = "None" Then
                    ' Reached for type 0, an empty name, or "None". This includes non-custom
                    ' fluids whose name was cleared above. Each stored property is shown only when
                    ' its units are matched in the combo; otherwise its box is blanked.
                    ComboCurrentlyLoaded = Change_ComboBox_ListIndex(CMB_DensityUnits,
                        SystemData.DensityUnits.Trim, False, False, False)
                    If (ComboCurrentlyLoaded) Then
                        TXT_Density.Text = ToSTR(SystemData.Density)
                        ' Sets the selection length to the full length of the density text just
                        ' written.
                        TXT_Density.SelectionLength = TXT_Density.Text.Length
                    Else
                        TXT_Density.Text = ""
                    End If

                    ComboCurrentlyLoaded = Change_ComboBox_ListIndex(CMB_ViscosityUnits,
                        SystemData.ViscosityUnits.Trim, False, False, False)
                    If (ComboCurrentlyLoaded) Then
                        TXT_Viscosity.Text = ToSTR(SystemData.Viscosity)
                    Else
                        TXT_Viscosity.Text = ""
                    End If


                    ComboCurrentlyLoaded = Change_ComboBox_ListIndex(CMB_BulkModulusUnits,
                        SystemData.BulkModulusUnits.Trim, False, False, False)
                    If (ComboCurrentlyLoaded) Then
                        TXT_BulkModulus.Text = ToSTR(SystemData.BulkModulus)
                    Else
                        TXT_BulkModulus.Text = ""
                    End If

                    ComboCurrentlyLoaded = Change_ComboBox_ListIndex(CMB_VaporPressureUnits,
                       SystemData.VaporPressureUnits.Trim, False, False, False)
                    If (ComboCurrentlyLoaded) Then
                        TXT_VaporPressure.Text = ToSTR(SystemData.VaporPressure)
                    Else
                        TXT_VaporPressure.Text = ""
                    End If


                    ' The alias is registered under the current name even when that name is empty.
                    Call AddNewAlias(.FluidName)
                End If

                'Since system is multiple fluid set alias and property name in textboxes
                If ((TVW_ProjectFluids.Nodes.Count > 0) And (.FluidType = fldtypeCustom)) Then
                    ' This branch gets the displayed alias with GetAliasName(.FluidNameAlias),
                    ' while the type 0 branch below uses GetAliasName(.FluidName).
                    Call SetAliasName(.FluidName, .FluidNameAlias)
                    TXT_Alias.Text = GetAliasName(.FluidNameAlias)

                ' A type 0 fluid gets "User Specified" as its name when the name is empty or the
                ' name is "None". It also gets "User Specified" as its alias when the alias is
                ' empty or "None".
                ElseIf .FluidType = 0 Then

                    If String.IsNullOrEmpty(.FluidName) Or .FluidName = "None" Then
                        ' For example, a type 0 fluid named "none" matches here, because
                        ' comparison ignores case, and is renamed "User Specified".
                        .FluidName = "User Specified"
                    End If

                    If String.IsNullOrEmpty(.FluidNameAlias) Or .FluidNameAlias = "None" Then
                        .FluidNameAlias = "User Specified"
                    End If
                    Call SetAliasName(.FluidName, .FluidNameAlias)
                    TXT_Alias.Text = GetAliasName(.FluidName)
                End If
            End With
        End With

        'Load environment information
        Call LoadEnvironmentInfo()

        'Get system properties information
        With SystemData
            ' Values above the two heat-transfer choices are reset to constant, so one of the four
            ' variation options is checked.
            If (.VariableProperties > VariablePropertyCalculationConstants.MULTIFLUID_HEAT_TRANSFER_PROPERTIES) Then .VariableProperties = PROPVAR_CONSTANT

            ' A value that passes the clamp above but matches none of these four cases leaves all
            ' variation options as they were.
            Select Case .VariableProperties
                Case PROPVAR_CONSTANT
                    OPT_PropertyVariation_Constant.Checked = True
                Case PROPVAR_VARIABLE
                    OPT_PropertyVariation_Variable.Checked = True
                Case VariablePropertyCalculationConstants.HEAT_TRANSFER_PROPERTIES
                    OPT_PropertyVariation_HT.Checked = True
                Case VariablePropertyCalculationConstants.MULTIFLUID_HEAT_TRANSFER_PROPERTIES
                    OPT_PropertyVariation_HTMultFluid.Checked = True
            End Select

            ' Only mass and mole fractions select an option. Any other FractionUnitsType leaves
            ' both options unchanged.
            Select Case .FractionUnitsType
                Case GlobalDeclarations.FRACTYPE_MASS
                    OPT_MixtureFraction_Mass.Checked = True
                Case GlobalDeclarations.FRACTYPE_MOLE
                    OPT_MixtureFraction_Mole.Checked = True
            End Select

            ' Only INTERP_HIGH and INTERP_STANDARD select an option. Any other accuracy value
            ' leaves both options unchanged.
            Select Case .InterpolationAccuracy
                Case INTERP_HIGH
                    OPT_PropertyAccuracy_High.Checked = True
                Case INTERP_STANDARD
                    OPT_PropertyAccuracy_Standard.Checked = True
            End Select


            ' The enum member is spelled slurrytypeAdvanved and is used here as it stands.
            If (.SlurryType = slrSlurryTypeEnum.slurrytypeAdvanved) Then

                ' With no model selected, both the stored model and the combo fall back to
                ' VISC_LIQUID. The constant is used directly as a combo index, so the combo's item
                ' order must line up with that value.
                If Me.CMB_SlurryModel.SelectedIndex = -1 Then
                    .ViscosityData.aes = VISC_LIQUID
                    Me.CMB_SlurryModel.SelectedIndex = VISC_LIQUID
                End If

                If SlurryMode() = slurrymodeEnum.slurrymodeJalbelia Then
                    Dim ViscModelIndex As Integer
                    ' A model not found in the list gives a negative index, and the first list
                    ' entry is selected instead.
                    ViscModelIndex = CMB_ViscModel.AFTListGetIndex(.ViscosityData.aes)

                    If ViscModelIndex < 0 Then
                        CMB_ViscModel.SelectedItem = (CMB_ViscModel.AFTList(0))
                    Else
                        CMB_ViscModel.SelectedItem = CMB_ViscModel.AFTList(ViscModelIndex)
                    End If

                End If

                ' Advanced slurries never keep the unspecified source. That option is switched to
                ' the standard database option.
                If OPT_Database_Unspecified.Checked Then
                    OPT_Database_AFTStandard.Checked = True
                End If

            Else

                Dim k As Integer

                With .ViscosityData
                    ' The same fallback as the Jalbelia branch: an unknown model selects the first
                    ' list entry.
                    k = CMB_ViscModel.AFTListGetIndex(.aes)
                    If k < 0 Then
                        CMB_ViscModel.SelectedItem = CMB_ViscModel.AFTList(0)
                    Else
                        CMB_ViscModel.SelectedItem = CMB_ViscModel.AFTList(k)
                    End If

                    ' The NSL constant-calculation controls are made visible for every
                    ' non-advanced model. The power-law, Bingham and Herschel-Bulkley cases below
                    ' then choose which option is checked.
                    OPT_NSLConstantCalculation_User.Visible = True
                    OPT_NSLConstantCalculation_Rheological.Visible = True
                    BTN_NSLConstantCalculation.Visible = True

                    Select Case .aes

                        ' VISC_LIQUID, VISC_BAYER_LIQUOR, VISC_SC_THIXO_CORK and VISC_BAYER_SLURRY
                        ' need no extra controls here.
                        Case VISC_LIQUID

                        Case VISC_PULP_SLURRY_DUFFY
                            ' The stock list is loaded before PulpType is used as an index,
                            ' because the index refers to that list. ViscosityConstant(1) fills
                            ' the dryness box.
                            Call LoadDuffyStockText(CMB_PulpModel)
                            CMB_PulpModel.SelectedIndex = .PulpType
                            TXT_Dryness.Text = ToSTR(.ViscosityConstant(1))

                            ' A negative second constant means automatic correction; any other
                            ' value is a user correction. For example, -1 selects automatic, while
                            ' 1.2 selects user and writes 1.2 to TXT_Correction. Each option's
                            ' handler is called explicitly before its Checked is set.
                            If .ViscosityConstant(2) < 0 Then
                                OPT_CorrectionFactor_Automatic_CheckedChanged(OPT_CorrectionFactor_Automatic, New EventArgs)
                                OPT_CorrectionFactor_Automatic.Checked = True
                            Else
                                OPT_CorrectionFactor_User_CheckedChanged(OPT_CorrectionFactor_User, New EventArgs)
                                OPT_CorrectionFactor_User.Checked = True
                                TXT_Correction.Text = ToSTR(.ViscosityConstant(2))
                            End If

                        Case VISC_PULP_SLURRY_BECKER
                            ' Same list-then-index order as the Duffy case, with no correction
                            ' factor.
                            Call LoadBHStockTextIntoCombo(CMB_PulpModel)
                            CMB_PulpModel.SelectedIndex = .PulpType
                            TXT_Dryness.Text = ToSTR(.ViscosityConstant(1))

                        Case VISC_NS_SURFACE_POWERLAW
                            ' NSLDataUsed chooses between the rheological-data option and the
                            ' user-entered option.
                            Call ClearOptions(FRM_NSLConstantCalculation)

                            'Unhide the appropriate output form
                            If .NSLDataUsed Then
                                Me.OPT_NSLConstantCalculation_Rheological.Checked = True
                            Else
                                Me.OPT_NSLConstantCalculation_User.Checked = True
                            End If

                            LocalNSLCurveType = viscPowerLaw

                            ' K gets its units from ViscosityConstantUnits(1) and its value from
                            ' ViscosityConstant(1). The value is written only when those units
                            ' exist and are matched in the combo.
                            If UnitsExist(.ViscosityConstantUnits(1)) Then

                                ComboCurrentlyLoaded = Change_ComboBox_ListIndex(CMB_ViscModelUnits_K,
                                .ViscosityConstantUnits(1),
                                False, False, False)
                                If ComboCurrentlyLoaded Then
                                    TXT_ViscModelValue_K.Text = ToSTR(.ViscosityConstant(1))
                                End If

                            End If

                            ' n has no units combo. It is written only when positive and the last
                            ' unit lookup succeeded. For example, n = 0 leaves the box as it was.
                            If .ViscosityConstant(2) > 0 Then
                                If ComboCurrentlyLoaded Then
                                    TXT_ViscModelValue_n.Text = ToSTR(.ViscosityConstant(2))
                                End If
                            End If


                            'Load relevant information into local displays.
                            mvarLocalRheologicalData.CopyMeFrom(.NSLData)
                            LocalNSLConstant0 = .NSLConstant0
                            LocalNSLConstant1 = .NSLConstant1
                            LocalNSLSlope = .NSLSlopeConstant
                            LocalNSLRawDataType = .NSLRawDataType

                        Case VISC_NS_SURFACE_BINGHAM
                            ' Same option handling as power law, but here each of the two
                            ' constants has its own units combo.
                            Call ClearOptions(FRM_NSLConstantCalculation)

                            'Unhide the appropriate output form
                            If .NSLDataUsed Then
                                Me.OPT_NSLConstantCalculation_Rheological.Checked = True
                            Else
                                Me.OPT_NSLConstantCalculation_User.Checked = True
                            End If

                            LocalNSLCurveType = viscBingham

                            If UnitsExist(.ViscosityConstantUnits(1)) Then

                                ComboCurrentlyLoaded = Change_ComboBox_ListIndex(CMB_ViscModelUnits_K,
                                   .ViscosityConstantUnits(1), False, False, False)
                                If ComboCurrentlyLoaded Then
                                    TXT_ViscModelValue_K.Text = ToSTR(.ViscosityConstant(1))
                                End If

                            End If

                            ' The second constant is written only when its own units exist and are
                            ' matched in CMB_ViscModelUnits_n.
                            If UnitsExist(.ViscosityConstantUnits(2)) Then

                                ComboCurrentlyLoaded = Change_ComboBox_ListIndex(CMB_ViscModelUnits_n,
                                    .ViscosityConstantUnits(2), False, False, False)
                                If ComboCurrentlyLoaded Then
                                    TXT_ViscModelValue_n.Text = ToSTR(.ViscosityConstant(2))
                                End If

                            End If

                            'Load relevant information into local displays.
                            mvarLocalRheologicalData.CopyMeFrom(.NSLData)
                            LocalNSLConstant0 = .NSLConstant0
                            LocalNSLConstant1 = .NSLConstant1
                            LocalNSLSlope = .NSLSlopeConstant
                            LocalNSLRawDataType = .NSLRawDataType

                        Case VISC_BAYER_LIQUOR

                        Case VISC_SC_THIXO_CORK

                        Case VISC_BAYER_SLURRY

                        Case VISC_NS_SURFACE_HERSCHEL_BULKLEY
                            ' Same option handling as power law. Herschel-Bulkley adds a third
                            ' constant, so LocalNSLConstant2 is loaded below as well.
                            Call ClearOptions(FRM_NSLConstantCalculation)

                            'Unhide the appropriate output form
                            If .NSLDataUsed Then
                                Me.OPT_NSLConstantCalculation_Rheological.Checked = True
                            Else
                                Me.OPT_NSLConstantCalculation_User.Checked = True
                            End If

                            LocalNSLCurveType = viscHerschelBulkley

                            If UnitsExist(.ViscosityConstantUnits(1)) Then

                                ComboCurrentlyLoaded = Change_ComboBox_ListIndex(CMB_ViscModelUnits_K,
                                    .ViscosityConstantUnits(1),
                                    False, False, False)
                                If ComboCurrentlyLoaded Then
                                    TXT_ViscModelValue_K.Text = ToSTR(.ViscosityConstant(1))
                                End If

                            End If

                            ' As with power law, n is written only when positive and the last unit
                            ' lookup matched.
                            If .ViscosityConstant(2) > 0 Then
                                If ComboCurrentlyLoaded Then
                                    TXT_ViscModelValue_n.Text = ToSTR(.ViscosityConstant(2))
                                End If
                            End If

                            If UnitsExist(.ViscosityConstantUnits(2)) Then


                                ' The third constant is shown using the units stored in
                                ' ViscosityConstantUnits(2), selected in CMB_ViscModelUnits_HB.
                                ComboCurrentlyLoaded = Change_ComboBox_ListIndex(CMB_ViscModelUnits_HB,
                                    .ViscosityConstantUnits(2), False, False, False)
                                If ComboCurrentlyLoaded Then
                                    TXT_ViscModelValue_HB.Text = ToSTR(.ViscosityConstant(3))
                                End If

                            End If

                            'Load relevant information into local displays.
                            mvarLocalRheologicalData.CopyMeFrom(.NSLData)
                            LocalNSLConstant0 = .NSLConstant0
                            LocalNSLConstant1 = .NSLConstant1
                            LocalNSLConstant2 = .NSLConstant2
                            LocalNSLSlope = .NSLSlopeConstant
                            ' Unlike the power-law and Bingham cases, the raw data type is set to
                            ' NSL_RAW_FLOW_RATE rather than read from SystemData.
                            LocalNSLRawDataType = NSL_RAW_FLOW_RATE

                    End Select


                End With

            End If
        End With


        'Load system info into  existing form
        Call LoadATKFInfo()

        'Reset access to form fields
        LoadFlag = False

        ' Runs after LoadFlag is cleared, so any change events it raises are no longer marked as
        ' part of the load.
        Call ArrangeSolidControlStates()

        ' Validation is the last step, after every control holds its loaded value. Nothing is
        ' passed for sender and event arguments because no control event triggered it.
        Call ValidateControlInputs(Nothing, Nothing)

    End Sub

#End Region

End Class

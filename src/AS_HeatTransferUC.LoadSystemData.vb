' Load_SystemData copies the saved SystemData and CurrentFluidObj into the fluid panel of this
' heat-transfer control. It first fills unit lists and sets the slurry state. It then checks the
' option button for the fluid's property database and, per database, rebuilds the project-fluid
' tree, restores temperature and pressure text and runs a property calculation. An unknown or
' unnamed fluid instead gets its saved density, viscosity, bulk modulus and vapor pressure shown
' directly, after which property variation, fraction, accuracy and viscosity-model choices are
' restored and environment and ATKF info are loaded. Option Compare Text makes every string
' equality test here, such as the "None" check, ignore case.
Option Compare Text
Imports System.Security.Cryptography
Imports System.Math
Imports AFTExcel.AFTExcel
Imports AFTApplicationFileIO
Imports DevExpress.XtraSpreadsheet.Commands
Imports DevExpress.Utils.Menu
Imports DevExpress.Spreadsheet
Imports DevExpress.XtraCharts
Partial Friend Class AS_HeatTransferUC
    Inherits System.Windows.Forms.UserControl

    Private Sub Load_SystemData()
        ' LoadFlag is raised before any control is touched and is cleared only at the last line of
        ' the normal path; the simple-slurry branch leaves through Exit Sub before that line.
        LoadFlag = True

        Dim Msg As String

        Dim WasEmpty As Boolean = False

        ' Runs before any units combo below is set from SystemData with Change_ComboBox_ListIndex.
        LoadUnits()

        LoadNonNewtonianJctsIntoList()

        ' ST receives the system temperature converted to deg. C for LoadSolidInfo, or 0 when the
        ' saved temperature units do not exist.
        Dim ST As Single


        ' A simple settling slurry is loaded entirely by Load_SimpleSlurry and returns at once, so
        ' nothing below runs for it, including LoadEnvironmentInfo and LoadATKFInfo. Jalbelia
        ' keeps its saved slurry type. Every other mode has its slurry type and solids info
        ' cleared before the fluid is loaded.
        Select Case SlurryMode()
            Case GlobalDeclarations.slurrymodeEnum.slurrymodeSettling
                With SystemData
                    Select Case .SlurryType
                        Case GlobalDeclarations.slrSlurryTypeEnum.slurrytypeSimple
                            Load_SimpleSlurry()
                            Exit Sub
                    End Select
                End With
            Case GlobalDeclarations.slurrymodeEnum.slurrymodeJalbelia
                ' do nothing
            Case Else
                SystemData.SlurryType = GlobalDeclarations.slrSlurryTypeEnum.slurrytypeNotSet
                ResetSolidsObjInfo()
        End Select

        With SystemData
            ' Applies only when no density units were saved and the form usage type is not 3. A
            ' non-empty fluid name sets WasEmpty and is blanked unless the fluid is user-defined;
            ' an empty name is set to "". For example, a CHEMPAK fluid named "Water" becomes "",
            ' which skips the per-database restore below and sends the load into the fallback
            ' block that shows raw saved properties.
            If EmptyString(.DensityUnits) And (mvarFormUsageType <> 3) Then
                Dim WorkingName As String = ""
                If EmptyString(CurrentFluidObj.FluidName) = False Then
                    WorkingName = CurrentFluidObj.FluidName.Trim
                    WasEmpty = True
                    If CurrentFluidObj.FluidType <> GlobalDeclarations.fltPropertyDatabaseEnum.fltUserDefinedDatabase Then
                        CurrentFluidObj.FluidName = ""
                    End If
                Else
                    CurrentFluidObj.FluidName = ""
                End If
            End If
        End With




        ' The option matching the saved calculation method is checked. With usage type 2 the other
        ' two options are disabled, so only the saved method stays selectable; any other usage
        ' type leaves all three enabled.
        If IsSettlingSlurryMode() = True Then
            With SystemData
                Select Case .SlurryCalcMethod
                    Case GlobalDeclarations.slurrycalcEnum.slurrycalcMinimal
                        OPT_SlurryCalcMethod_Minimal.Checked = True
                    Case GlobalDeclarations.slurrycalcEnum.slurrycalcSimplified
                        OPT_SlurryCalcMethod_Simplified.Checked = True
                    Case GlobalDeclarations.slurrycalcEnum.slurrycalcDetailed
                        OPT_SlurryCalcMethod_Detailed.Checked = True
                End Select
                If mvarFormUsageType = 2 Then
                    If .SlurryCalcMethod <> GlobalDeclarations.slurrycalcEnum.slurrycalcMinimal Then
                        OPT_SlurryCalcMethod_Minimal.Enabled = False
                    End If
                    If .SlurryCalcMethod <> GlobalDeclarations.slurrycalcEnum.slurrycalcSimplified Then
                        OPT_SlurryCalcMethod_Simplified.Enabled = False
                    End If
                    If .SlurryCalcMethod <> GlobalDeclarations.slurrycalcEnum.slurrycalcDetailed Then
                        OPT_SlurryCalcMethod_Detailed.Enabled = False
                    End If
                End If
            End With
        End If
        ' User-defined fluids map to the AFTStandard option, both CHEMPAK types share one option
        ' and both REFPROP types share another; a FluidType outside these cases leaves every
        ' database option as it was.
        With CurrentFluidObj
            Select Case .FluidType
                Case GlobalDeclarations.fltPropertyDatabaseEnum.fltUnknownDatabase
                    OPT_Database_Unspecified.Checked = True
                Case GlobalDeclarations.fltPropertyDatabaseEnum.fltUserDefinedDatabase
                    OPT_Database_AFTStandard.Checked = True
                Case GlobalDeclarations.fltPropertyDatabaseEnum.fltChempakDatabase
                    OPT_Database_Chempak.Checked = True
                Case GlobalDeclarations.fltPropertyDatabaseEnum.fltOldCHEMPAKDatabase
                    OPT_Database_Chempak.Checked = True
                Case GlobalDeclarations.fltPropertyDatabaseEnum.fltSteamDatabase
                    OPT_Database_ASMESteam.Checked = True
                Case GlobalDeclarations.fltPropertyDatabaseEnum.fltBayerLiquor
                    OPT_Database_BayerLiquor.Checked = True
                Case GlobalDeclarations.fltPropertyDatabaseEnum.fltREFPROPDatabase, GlobalDeclarations.fltPropertyDatabaseEnum.fltREFPROPMixtureDatabase
                    OPT_Database_RefProp.Checked = True
            End Select
            ' The return values are ignored here; the fallback block for unknown fluids repeats
            ' these calls and uses the results to decide whether each property value is shown.
            CMB_DensityUnits.Change_ComboBox_ListIndex(SystemData.DensityUnits.Trim)
            CMB_ViscosityUnits.Change_ComboBox_ListIndex(SystemData.ViscosityUnits.Trim)
            CMB_VaporPressureUnits.Change_ComboBox_ListIndex(SystemData.VaporPressureUnits.Trim)
            CMB_BulkModulusUnits.Change_ComboBox_ListIndex(SystemData.BulkModulusUnits.Trim)

            ' The per-database restore runs only for a named fluid, so a name blanked above
            ' bypasses it entirely.
            If String.IsNullOrEmpty(.FluidName) = False Then
                Dim LVItm As ListViewItem
                Dim FluidAddNode As TreeNode

                Select Case .FluidType
                    Case GlobalDeclarations.fltPropertyDatabaseEnum.fltUserDefinedDatabase

                        ' The fluid is looked up by name in the available-fluids list. When it is
                        ' absent, the user is warned, showing the alias first when it differs from
                        ' the name. For example, alias "MyOil" with name "Oil-7" gives "'MyOil'
                        ' (Oil-7)". The cursor is reset so the message is not shown under a wait
                        ' cursor, the add-to-database handler is run, and the lookup is repeated.
                        LVItm = LVW_AvailableFluids.FindItemWithText(.FluidName)
                        If LVItm Is Nothing Then
                            If .FluidName = .FluidNameAlias Then
                                Msg = "Could not find custom fluid '" & .FluidName & "' in user library."
                            Else
                                Msg = "Could not find custom fluid '" & .FluidNameAlias & "' (" & .FluidName & ") in user library."
                            End If
                            Msg = Msg & " You cannot use this fluid unless it is added to a fluid library."
                            Cursor.Current = System.Windows.Forms.Cursors.Default
                            ShowMessage(Msg, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me)
                            BTN_AddToDatabase_Click(BTN_AddToDatabase, New System.EventArgs())
                            LVItm = LVW_AvailableFluids.FindItemWithText(.FluidName)
                        End If

                        ' The list item is selected and, when the project has at least one project
                        ' fluid, a tree node is produced. With WasEmpty set, it comes from the Add
                        ' handler and is the first tree node; otherwise a node with key "n1" is
                        ' added directly. The node-click handler is then called with a synthetic
                        ' left click, so the same code runs as for a user click. With zero project
                        ' fluids no node is added, and the next block is skipped.
                        If LVItm Is Nothing = False Then
                            LVItm.Selected = True
                            If ComponentData.SystemData.NumberOfProjectFluids > 0 Then
                                If WasEmpty = True Then
                                    BTN_Add_Click(BTN_Add, New System.EventArgs())
                                    FluidAddNode = TVW_ProjectFluids.Nodes.Item(0)
                                Else
                                    FluidAddNode = AddNodeToTreeView(TVW_ProjectFluids, "", "n1", .FluidName)
                                End If
                                FluidAddNode.TreeView.SelectedNode = FluidAddNode
                                TVW_ProjectFluids_NodeClick(TVW_ProjectFluids, New System.Windows.Forms.TreeNodeMouseClickEventArgs(FluidAddNode, MouseButtons.Left, 1, 0, 0))
                            End If
                        End If

                        ' Restoration requires a project-fluid node. ArrangeControlStates and
                        ' SetupIndependentType run first, before
                        ' ProjectFluid(1).IndependentVariableType is read. For a settling slurry
                        ' whose independent type is 0, solids info is loaded at the system
                        ' temperature in deg. C.
                        If .FluidType = GlobalDeclarations.fltPropertyDatabaseEnum.fltUserDefinedDatabase And TVW_ProjectFluids.Nodes.Count > 0 Then
                            ArrangeControlStates()
                            SetupIndependentType()

                            '16 sep 2011 fix for BR 309
                            If SlurryMode() = slurrymodeEnum.slurrymodeSettling Then
                                With SystemData
                                    If .ProjectFluid(1).IndependentVariableType = 0 Then
                                        If UnitsExist(.TemperatureUnits) Then
                                            ST = ConvertTemperature(.Temperature, .TemperatureUnits, "deg. C")
                                        Else
                                            ST = 0.0!
                                        End If
                                        LoadSolidInfo(ST)
                                    End If
                                End With
                            End If

                            ' Process temperature, process pressure and saturation temperature are
                            ' handled alike. The range is refreshed, and only if the saved
                            ' temperature units exist in the combo is the temperature text filled
                            ' and the custom property data transferred. Any other independent type
                            ' restores no temperature.
                            Select Case SystemData.ProjectFluid(1).IndependentVariableType
                                Case GlobalDeclarations.propPhaseConditionEnum.propProcessTemperature
                                    UpdateTemperatureRange()
                                    If CMB_TemperatureUnits.Change_ComboBox_ListIndex(SystemData.TemperatureUnits) Then
                                        TXT_Temperature.Text = ToSTR(SystemData.Temperature)
                                        TransferCustomPropertyData(CloseFormFlag)
                                    End If
                                Case GlobalDeclarations.propPhaseConditionEnum.propProcessPressure
                                    UpdateTemperatureRange()
                                    If CMB_TemperatureUnits.Change_ComboBox_ListIndex(SystemData.TemperatureUnits) Then
                                        TXT_Temperature.Text = ToSTR(SystemData.Temperature)
                                        TransferCustomPropertyData(CloseFormFlag)
                                    End If

                                Case GlobalDeclarations.propPhaseConditionEnum.propSaturationTemperature
                                    UpdateTemperatureRange()
                                    If CMB_TemperatureUnits.Change_ComboBox_ListIndex(SystemData.TemperatureUnits) Then
                                        TXT_Temperature.Text = ToSTR(SystemData.Temperature)
                                        TransferCustomPropertyData(CloseFormFlag)
                                    End If
                            End Select


                            ' The alias is registered and applied to the fluid name before
                            ' Calculate is enabled.
                            AddNewAlias(.FluidName)
                            SetAliasName(.FluidName, .FluidNameAlias)
                            BTN_Calculate.Enabled = True
                        End If


                    ' CHEMPAK work proceeds only when LoadChempakIntoTree leaves at least one
                    ' node. Pressure and the fluid's MaxTemp and MinTemp are restored only for a
                    ' non-LDB fluid; the limits are copied before UpdateTemperatureRange so the
                    ' range reflects them.
                    Case GlobalDeclarations.fltPropertyDatabaseEnum.fltChempakDatabase, GlobalDeclarations.fltPropertyDatabaseEnum.fltOldCHEMPAKDatabase
                        LoadChempakIntoTree()
                        If TVW_ProjectFluids.Nodes.Count > 0 Then

                            ArrangeControlStates()
                            If IsLDBFluid() = False Then
                                If CMB_PressureUnits.Change_ComboBox_ListIndex(SystemData.PressureUnits) Then
                                    TXT_Pressure.Text = ToSTR(SystemData.Pressure)
                                    TempMaxTemperature = .MaxTemp
                                    TempMinTemperature = .MinTemp
                                    UpdateTemperatureRange()
                                End If
                            End If
                            If CMB_TemperatureUnits.Change_ComboBox_ListIndex(SystemData.TemperatureUnits) Then
                                TXT_Temperature.Text = ToSTR(SystemData.Temperature)
                            End If
                            If SlurryMode() = slurrymodeEnum.slurrymodeSettling Then
                                If UnitsExist(SystemData.TemperatureUnits) Then
                                    ST = ConvertTemperature(SystemData.Temperature, SystemData.TemperatureUnits, "deg. C")
                                Else
                                    ST = 0.0!
                                End If
                                LoadSolidInfo(ST)
                            End If

                            BTN_Calculate.Enabled = True
                            ' Properties are calculated only when temperature text exists and
                            ' either pressure text exists or the fluid is LDB, which takes no
                            ' pressure here. Mixture creation is then disabled for CHEMPAK, while
                            ' the REFPROP branch enables it.
                            If String.IsNullOrEmpty(TXT_Temperature.Text) = False And (String.IsNullOrEmpty(TXT_Pressure.Text) = False Or IsLDBFluid()) Then
                                CalculateChempakProps()
                            End If

                            BTN_CreateMixture.Enabled = False

                        End If


                    Case GlobalDeclarations.fltPropertyDatabaseEnum.fltSteamDatabase
                        ' An empty tree is filled by running the steam option's changed handler
                        ' directly. Unlike the CHEMPAK and REFPROP branches, the rest of this
                        ' branch has no node-count check.
                        If TVW_ProjectFluids.Nodes.Count = 0 Then
                            OPT_Database_ASMESteam_CheckedChanged(OPT_Database_ASMESteam, New System.EventArgs())
                        End If

                        ' Only liquid and gas phases are restored; any other ChempakPhase leaves
                        ' both phase options as they were.
                        Select Case SystemData.ChempakPhase
                            Case GlobalDeclarations.FluidPhaseType.fltLiquidType
                                OPT_Phase_Liquid.Checked = True
                            Case GlobalDeclarations.FluidPhaseType.fltGasType
                                OPT_Phase_Gas.Checked = True
                        End Select

                        AddNewAlias(.FluidName)

                        SetAliasName(.FluidName, .FluidNameAlias)

                        ArrangeControlStates()
                        ' Steam temperature limits are shown only after the saved pressure units
                        ' are accepted and the pressure text is filled.
                        If CMB_PressureUnits.Change_ComboBox_ListIndex(SystemData.PressureUnits) Then
                            TXT_Pressure.Text = ToSTR(SystemData.Pressure)
                            ShowSteamCalcTempLimits()
                        End If
                        If CMB_TemperatureUnits.Change_ComboBox_ListIndex(SystemData.TemperatureUnits) Then
                            TXT_Temperature.Text = ToSTR(SystemData.Temperature)
                        End If
                        If SlurryMode() = slurrymodeEnum.slurrymodeSettling Then
                            If UnitsExist(SystemData.TemperatureUnits) Then
                                ST = ConvertTemperature(SystemData.Temperature, SystemData.TemperatureUnits, "deg. C")
                            Else
                                ST = 0.0!
                            End If
                            LoadSolidInfo(ST)
                        End If

                        BTN_Calculate.Enabled = True
                        ' Steam properties need both temperature and pressure text; there is no
                        ' LDB exception here.
                        If String.IsNullOrEmpty(TXT_Temperature.Text) = False And String.IsNullOrEmpty(TXT_Pressure.Text) = False Then
                            SteamCalcPropsForForm()
                        End If

                    Case GlobalDeclarations.fltPropertyDatabaseEnum.fltREFPROPDatabase, GlobalDeclarations.fltPropertyDatabaseEnum.fltREFPROPMixtureDatabase
                        ' REFPROP follows the CHEMPAK steps, except that pressure and the
                        ' temperature limits are restored for every fluid and mixture creation is
                        ' enabled.
                        LoadRefPropIntoTree()
                        If TVW_ProjectFluids.Nodes.Count > 0 Then

                            ArrangeControlStates()
                            If CMB_PressureUnits.Change_ComboBox_ListIndex(SystemData.PressureUnits) Then
                                TXT_Pressure.Text = ToSTR(SystemData.Pressure)
                                TempMaxTemperature = .MaxTemp
                                TempMinTemperature = .MinTemp
                                UpdateTemperatureRange()
                            End If
                            If CMB_TemperatureUnits.Change_ComboBox_ListIndex(SystemData.TemperatureUnits) Then
                                TXT_Temperature.Text = ToSTR(SystemData.Temperature)
                            End If

                            If SlurryMode() = slurrymodeEnum.slurrymodeSettling Then
                                If UnitsExist(SystemData.TemperatureUnits) Then
                                    ST = ConvertTemperature(SystemData.Temperature, SystemData.TemperatureUnits, "deg. C")
                                Else
                                    ST = 0.0!
                                End If
                                LoadSolidInfo(ST)
                            End If

                            BTN_Calculate.Enabled = True
                            If String.IsNullOrEmpty(TXT_Temperature.Text) = False And (String.IsNullOrEmpty(TXT_Pressure.Text) = False Or IsLDBFluid()) Then
                                CalculateRefPropPropsForForm()
                            End If

                            BTN_CreateMixture.Enabled = True
                        End If

                End Select

            End If

            ' The fallback covers an unknown database, an empty name, or "None" in any letter
            ' case. Each property value is shown only when its saved units are found in the combo;
            ' otherwise its text box is cleared. The density text is fully selected.
            If CurrentFluidObj.FluidType = GlobalDeclarations.fltPropertyDatabaseEnum.fltUnknownDatabase Or _
                String.IsNullOrEmpty(CurrentFluidObj.FluidName) = True Or _
                CurrentFluidObj.FluidName = "None" Then
                If CMB_DensityUnits.Change_ComboBox_ListIndex(SystemData.DensityUnits.Trim) Then
                    TXT_Density.Text = ToSTR(SystemData.Density)
                    TXT_Density.SelectionLength = TXT_Density.Text.Length
                Else
                    TXT_Density.Text = ""
                End If
                If CMB_ViscosityUnits.Change_ComboBox_ListIndex(SystemData.ViscosityUnits.Trim) Then
                    TXT_Viscosity.Text = ToSTR(SystemData.Viscosity)
                Else
                    TXT_Viscosity.Text = ""
                End If
                If CMB_BulkModulusUnits.Change_ComboBox_ListIndex(SystemData.BulkModulusUnits.Trim) Then
                    TXT_BulkModulus.Text = ToSTR(SystemData.BulkModulus)
                Else
                    TXT_BulkModulus.Text = ""
                End If
                If CMB_VaporPressureUnits.Change_ComboBox_ListIndex(SystemData.VaporPressureUnits.Trim) Then
                    TXT_VaporPressure.Text = ToSTR(SystemData.VaporPressure)
                Else
                    TXT_VaporPressure.Text = ""
                End If
                AddNewAlias(CurrentFluidObj.FluidName)
            End If

            ' For a user-defined fluid with a tree node, the alias text comes from FluidNameAlias.
            ' For an unknown database, an empty or "None" name or alias becomes "User Specified";
            ' for example, name "" and alias "none" both become "User Specified" before the alias
            ' text is read by fluid name. Other databases leave TXT_Alias unchanged here.
            If TVW_ProjectFluids.Nodes.Count > 0 And CurrentFluidObj.FluidType = GlobalDeclarations.fltPropertyDatabaseEnum.fltUserDefinedDatabase Then
                SetAliasName(CurrentFluidObj.FluidName, CurrentFluidObj.FluidNameAlias)
                TXT_Alias.Text = GetAliasName(CurrentFluidObj.FluidNameAlias)
            ElseIf CurrentFluidObj.FluidType = GlobalDeclarations.fltPropertyDatabaseEnum.fltUnknownDatabase Then
                If String.IsNullOrEmpty(CurrentFluidObj.FluidName) = True Or CurrentFluidObj.FluidName = "None" Then CurrentFluidObj.FluidName = "User Specified"
                If String.IsNullOrEmpty(CurrentFluidObj.FluidNameAlias) = True Or CurrentFluidObj.FluidNameAlias = "None" Then CurrentFluidObj.FluidNameAlias = "User Specified"
                SetAliasName(CurrentFluidObj.FluidName, CurrentFluidObj.FluidNameAlias)
                TXT_Alias.Text = GetAliasName(CurrentFluidObj.FluidName)
            End If
        End With

        ' Environment info is loaded only after the fluid selection is complete.
        LoadEnvironmentInfo()
        With SystemData
            ' Constant, variable and the two heat-transfer choices each have an option button. A
            ' saved value above these is reset to constant so that one of them is checked, and
            ' this changes the saved data.
            If .VariableProperties > fluidVariablePropertiesEnum.fluidVariablePropertiesHeatTransferMultiFluid Then .VariableProperties = HTPropertyVariationEnum.propertyVariationConstant

            Select Case .VariableProperties
                Case HTPropertyVariationEnum.propertyVariationConstant
                    OPT_PropertyVariation_Constant.Checked = True

                Case HTPropertyVariationEnum.propertyVariationVariable
                    OPT_PropertyVariation_Variable.Checked = True

                Case fluidVariablePropertiesEnum.fluidVariablePropertiesHeatTransfer
                    OPT_PropertyVariation_HT.Checked = True

                Case fluidVariablePropertiesEnum.fluidVariablePropertiesHeatTransferMultiFluid
                    OPT_PropertyVariation_HTMultFluid.Checked = True
            End Select

            ' Only mass and mole fractions are mapped; any other value leaves both options
            ' unchecked.
            Select Case .FractionUnitsType
                Case GlobalDeclarations.FracType.pFracMass
                    OPT_MixtureFraction_Mass.Checked = True
                Case GlobalDeclarations.FracType.pFracMole
                    OPT_MixtureFraction_Mole.Checked = True
            End Select

            ' Only high and standard accuracy are mapped; any other value leaves both options
            ' unchecked.
            Select Case .InterpolationAccuracy
                Case InterpolationAccuracyEnum.fltheatTransferInterpHighAccuracy
                    OPT_PropertyAccuracy_High.Checked = True
                Case InterpolationAccuracyEnum.fltheatTransferInterpStandardAccuracy
                    OPT_PropertyAccuracy_Standard.Checked = True
            End Select


            ' For an advanced slurry, an aes value missing from the slurry model list is reset to
            ' 0 in the saved data, and the first model is selected. In Jalbelia mode the viscosity
            ' model follows aes, with a negative aes selecting the first entry.
            If .SlurryType = GlobalDeclarations.slrSlurryTypeEnum.slurrytypeAdvanved Then
                CMB_SlurryModel.SelectedIndex = CMB_SlurryModel.AFTListGetIndex(.ViscosityData.aes)
                If Me.CMB_SlurryModel.SelectedIndex = -1 Then
                    .ViscosityData.aes = 0
                    CMB_SlurryModel.SelectedIndex = 0
                End If
                If SlurryMode() = slurrymodeEnum.slurrymodeJalbelia Then
                    With SystemData.ViscosityData
                        If .aes < 0 Then
                            CMB_ViscModel.SelectedItem = CMB_ViscModel.AFTList(0)
                        Else
                            CMB_ViscModel.SelectedItem = CMB_ViscModel.AFTList(CMB_ViscModel.AFTListGetIndex(.aes))
                        End If

                    End With

                End If

            Else
                ' For a non-advanced slurry, the viscosity model follows aes, and a value missing
                ' from the list selects the first entry. The NSL constant-calculation controls are
                ' made visible for every model before the model-specific values are restored.
                With ComponentData.SystemData.ViscosityData
                    'Added nonNewtonian solid rheology.
                    Dim i As Integer = CMB_ViscModel.AFTListGetIndex(.aes)
                    If i < 0 Then
                        CMB_ViscModel.SelectedItem = CMB_ViscModel.AFTList(0)
                    Else
                        CMB_ViscModel.SelectedItem = CMB_ViscModel.AFTList(i)
                    End If
                    OPT_NSLConstantCalculation_User.Visible = True
                    OPT_NSLConstantCalculation_Rheological.Visible = True
                    BTN_NSLConstantCalculation.Visible = True
                    Select Case .aes
                        Case viscModelConsts.viscConstant
                            ' do nothing
                        Case viscModelConsts.viscDuffy
                            ' The pulp list is loaded before PulpType is used as its index. A
                            ' negative correction factor means automatic. Each correction-factor
                            ' handler is called explicitly before its option is checked, because
                            ' CheckedChanged does not fire when the option is already checked.
                            LoadDuffyStockText(CMB_PulpModel)
                            CMB_PulpModel.SelectedIndex = .PulpType
                            TXT_Dryness.Text = ToSTR(.ViscModelValue(viscModelConsts.viscDuffyDryness))
                            If .ViscModelValue(viscModelConsts.viscDuffyCorrectionFactor) < 0 Then
                                OPT_CorrectionFactor_Automatic_CheckedChanged(OPT_CorrectionFactor_Automatic, New System.EventArgs())
                                OPT_CorrectionFactor_Automatic.Checked = True
                            Else
                                OPT_CorrectionFactor_User_CheckedChanged(OPT_CorrectionFactor_User, New System.EventArgs())
                                OPT_CorrectionFactor_User.Checked = True
                                TXT_Correction.Text = ToSTR(.ViscModelValue(viscModelConsts.viscDuffyCorrectionFactor))
                            End If
                        Case viscModelConsts.viscBlackhurst
                            ' Blackhurst restores only the pulp type and dryness; the
                            ' correction-factor controls are left untouched.
                            LoadBHStockTextIntoCombo(CMB_PulpModel)
                            CMB_PulpModel.SelectedIndex = .PulpType

                            TXT_Dryness.Text = ToSTR(.ViscModelValue(viscModelConsts.viscBlackDryness))
                        Case viscModelConsts.viscNSL_rheological
                            ' The frame's options are cleared before one is checked, so that
                            ' exactly the option chosen by NSLDataUsed ends up selected.
                            CommonControls.ClearOptions(FRM_NSLConstantCalculation)
                            If .NSLDataUsed Then

                                OPT_NSLConstantCalculation_Rheological.Checked = True
                            Else
                                OPT_NSLConstantCalculation_User.Checked = True
                            End If

                            ' The curve type stored here is viscPowerLaw. K is shown only when its
                            ' units exist and the combo accepts them, and n only when its value is
                            ' positive.
                            LocalNSLCurveType = viscModelConsts.viscPowerLaw
                            If UnitsExist(.ViscosityConstantUnits(1)) Then
                                If CMB_ViscModelUnits_K.Change_ComboBox_ListIndex(.ViscosityConstantUnits(1)) Then
                                    TXT_ViscModelValue_K.Text = ToSTR(.ViscModelValue(viscModelConsts.viscPowerLaw_K))
                                End If
                            End If
                            If .ViscModelValue(viscModelConsts.viscPowerLaw_n) > 0.0! Then
                                If CMB_ViscModelUnits_n.Change_ComboBox_ListIndex(.ViscosityConstantUnits(2)) Then
                                    TXT_ViscModelValue_n.Text = ToSTR(.ViscModelValue(viscModelConsts.viscPowerLaw_n))
                                End If
                            End If

                            ' The saved NSL data, constants, slope and raw data type are loaded
                            ' into the local working fields.
                            mvarLocalRheologicalData.CopyMeFrom(.NSLData)
                            LocalNSLConstant0 = .NSLConstant0
                            LocalNSLConstant1 = .NSLConstant1
                            LocalNSLSlope = .NSLSlopeConstant
                            LocalNSLRawDataType = .NSLRawDataType

                        Case viscModelConsts.viscNSL_PowerLaw
                            CommonControls.ClearOptions(FRM_NSLConstantCalculation)
                            If .NSLDataUsed Then
                                OPT_NSLConstantCalculation_Rheological.Checked = True
                            Else
                                OPT_NSLConstantCalculation_User.Checked = True
                            End If

                            ' The curve type stored here is viscBingham, and the K and n boxes
                            ' take the Bingham constants. Each is shown only when its units exist.
                            LocalNSLCurveType = viscModelConsts.viscBingham
                            If UnitsExist(.ViscosityConstantUnits(1)) Then
                                If CMB_ViscModelUnits_K.Change_ComboBox_ListIndex(.ViscosityConstantUnits(1)) Then
                                    TXT_ViscModelValue_K.Text = ToSTR(.ViscModelValue(viscModelConsts.viscBingham_K))
                                End If
                            End If
                            If UnitsExist(.ViscosityConstantUnits(2)) Then
                                If CMB_ViscModelUnits_n.Change_ComboBox_ListIndex(.ViscosityConstantUnits(2)) Then
                                    TXT_ViscModelValue_n.Text = ToSTR(.ViscModelValue(viscModelConsts.viscBingham_n))
                                End If
                            End If
                            mvarLocalRheologicalData.CopyMeFrom(.NSLData)
                            LocalNSLConstant0 = .NSLConstant0
                            LocalNSLConstant1 = .NSLConstant1
                            LocalNSLSlope = .NSLSlopeConstant
                            LocalNSLRawDataType = .NSLRawDataType

                        ' These models restore nothing beyond the model selection already made.
                        Case viscModelConsts.viscNSL_Schmidt
                            ' do nothing
                        Case viscModelConsts.viscToms
                            ' do nothing
                        Case viscModelConsts.viscNSL_Broomley
                            ' do nothing
                        Case viscModelConsts.viscNSL_Casson
                            ' do nothing
                        Case viscModelConsts.viscNSL_Friedman
                            ' do nothing
                        Case viscModelConsts.viscNSL_Papanastasiou
                            ' do nothing
                        Case viscModelConsts.viscNSL_Wilson
                            ' do nothing
                        Case viscModelConsts.viscNSL_HerschelBulkley
                            CommonControls.ClearOptions(FRM_NSLConstantCalculation)
                            If .NSLDataUsed Then
                                OPT_NSLConstantCalculation_Rheological.Checked = True
                            Else
                                OPT_NSLConstantCalculation_User.Checked = True
                            End If

                            ' Herschel-Bulkley is the only model that fills a third constant and
                            ' LocalNSLConstant2. Its raw data type is always set to viscosityData
                            ' rather than taken from the saved value.
                            LocalNSLCurveType = viscModelConsts.viscHerschelBulkley

                            If UnitsExist(.ViscosityConstantUnits(1)) Then
                                If CMB_ViscModelUnits_K.Change_ComboBox_ListIndex(.ViscosityConstantUnits(1)) Then
                                    TXT_ViscModelValue_K.Text = ToSTR(.ViscModelValue(viscModelConsts.viscHerschelBulkley_K))
                                End If
                            End If
                            If .ViscModelValue(viscModelConsts.viscHerschelBulkley_N) > 0.0! Then
                                If CMB_ViscModelUnits_n.Change_ComboBox_ListIndex(.ViscosityConstantUnits(2)) Then
                                    TXT_ViscModelValue_n.Text = ToSTR(.ViscModelValue(viscModelConsts.viscHerschelBulkley_N))
                                End If
                            End If
                            ' The HB value is looked up with the third constant's units.
                            If UnitsExist(.ViscosityConstantUnits(3)) Then
                                If CMB_ViscModelUnits_HB.Change_ComboBox_ListIndex(.ViscosityConstantUnits(3)) Then
                                    TXT_ViscModelValue_HB.Text = ToSTR(.ViscModelValue(viscModelConsts.viscHerschelBulkley_HB))
                                End If
                            End If
                            mvarLocalRheologicalData.CopyMeFrom(.NSLData)
                            LocalNSLConstant0 = .NSLConstant0
                            LocalNSLConstant1 = .NSLConstant1
                            LocalNSLConstant2 = .NSLConstant2
                            LocalNSLSlope = .NSLSlopeConstant
                            LocalNSLRawDataType = NSLRawDataTypeEnum.viscosityData

                    End Select
                End With
            End If

            ' The two heat-transfer variation options are disabled when any viscosity model other
            ' than 0 is set, or when the CHEMPAK phase frame reports option 1. Msg is cleared
            ' before GetAppNumber is called, and the info label is shown only when that call
            ' returns 1.
            If .ViscosityData.aes <> 0 Or GetOption(FRM_ChempakPhase, -1) = 1 Then
                OPT_PropertyVariation_HT.Enabled = False
                OPT_PropertyVariation_HTMultFluid.Enabled = False
                Msg = ""

                If GetAppNumber(Msg) = 1 Then LBL_DisableInfo.Visible = True
            End If
        End With

        ' ATKF info is loaded last, and LoadFlag is then cleared.
        LoadATKFInfo()
        LoadFlag = False
    End Sub

End Class

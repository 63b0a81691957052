' Fills the fluid and slurry definition control from the saved ComponentData.SystemData and
' CurrentFluidObj. A simple settling slurry is handed to Load_SimpleSlurry and the routine returns
' at once. Otherwise it restores the slurry options and the unit combos. It then branches on the
' fluid class to rebuild the project fluid tree, the property text boxes and the solids data, and
' fills user-specified values when no library fluid applies. Environment, property variation,
' slurry viscosity model and ATKF data come next. LoadFlag is cleared before the final
' control-state and validation calls.
Option Compare Text
Option Strict Off
Option Explicit On
Partial Friend Class AS_SSLSolidsSlurryDefUC
	Inherits System.Windows.Forms.UserControl

	Private Sub Load_SystemData()
		' LoadFlag stays True through every control change below and is cleared only near the end,
		' just before ArrangeSolidControlStates and ValidateControlInputs run.
		LoadFlag = True
		Const ProcName As String = "Load_SystemData"
		Dim NodeName As String
		Dim FluidNameString As String
		Dim KeepFluidFlag As Boolean
		Dim FoundFlag As Boolean
		Dim NodeInfo As System.Windows.Forms.TreeNode
		Dim LVItem As System.Windows.Forms.ListViewItem
		Dim SolidsTemperature As Single
		' FoundFlag becomes True only when density units were empty and the fluid had a name;
		' later it decides whether the tree node comes from BTN_Add_Click or is added directly as
		' key "n1".
		FoundFlag = False
		' Called before any combo below is set from saved unit text.
		LoadUnits()
		LoadNonNewtonianJctsIntoList()
		With ComponentData.SystemData
			' A simple settling slurry is loaded entirely by Load_SimpleSlurry; none of the rest
			' of this routine runs for it.
			If SlurryMode() = slurrymodeEnum.slurrymodeSettling Then
				If .SlurryType = slrSlurryTypeEnum.slurrytypeSimple Then
					Load_SimpleSlurry()
					Exit Sub
				End If
			ElseIf SlurryMode() <> slurrymodeEnum.slurrymodeJalbelia Then
				' Modes other than settling and Jalbelia carry no slurry type or solids data.
				' Jalbelia keeps its slurry type.
				.SlurryType = slrSlurryTypeEnum.slurrytypeNotSet
				' Only reached for modes other than settling and Jalbelia, so their solids data is
				' cleared before the fluid is loaded.
				Call ResetSolidsObjInfo()
			End If
			' Empty density units with form usage type other than 3 clear the name of any fluid
			' that is not AFT standard. For example, a Chempak fluid saved without density units
			' skips the class branches below and drops into the user-specified block further down.
			If EmptyString(.DensityUnits) And mvarFormUsageType <> 3 Then
				FluidNameString = ""
				If Not EmptyString(CurrentFluidObj.FluidName) Then
					FluidNameString = CurrentFluidObj.FluidName.Trim()
					FoundFlag = True
					'third line of defense against library forms never exiting
					If CurrentFluidObj.FluidType <> eFluidClass.AFTStandard Then CurrentFluidObj.FluidName = ""
				Else
					CurrentFluidObj.FluidName = ""
				End If
			End If
			' Only settling slurries restore the calculation method radio and the slurry model
			' combo here.
			If IsSettlingSlurryMode Then
				'slurry options...
				Select Case .SlurryCalcMethod
					Case slurrycalcEnum.slurrycalcMinimal
						OPT_SlurryCalcMethod_Minimal.Checked = True
					Case slurrycalcEnum.slurrycalcSimplified
						OPT_SlurryCalcMethod_Simplified.Checked = True
					Case slurrycalcEnum.slurrycalcDetailed
						OPT_SlurryCalcMethod_Detailed.Checked = True
				End Select
				CMB_SlurryModel.SelectedIndex = CMB_SlurryModel.AFTListGetIndex(.ViscosityData.aes)
				' With form usage type 2, only the saved method stays enabled. For example,
				' Simplified leaves Minimal and Detailed disabled.
				If mvarFormUsageType = 2 Then
					If .SlurryCalcMethod <> slurrycalcEnum.slurrycalcMinimal Then OPT_SlurryCalcMethod_Minimal.Enabled = False
					If .SlurryCalcMethod <> slurrycalcEnum.slurrycalcSimplified Then OPT_SlurryCalcMethod_Simplified.Enabled = False
					If .SlurryCalcMethod <> slurrycalcEnum.slurrycalcDetailed Then OPT_SlurryCalcMethod_Detailed.Enabled = False
				End If
			End If
		End With
		With CurrentFluidObj
			
			'populate the option choice to reflect where thermo properties came from...
			Select Case .FluidType
				Case 0 'or NULL array
					OPT_Database_Unspecified.Checked = True
				Case 1
					OPT_Database_AFTStandard.Checked = True
				Case 2
					OPT_Database_Chempak.Checked = True
				Case 3
					OPT_Database_Chempak.Checked = True
				Case 4
					OPT_Database_ASMESteam.Checked = True
				Case 5
					OPT_Database_BayerLiquor.Checked = True
				Case 6, 7
					OPT_Database_RefProp.Checked = True
			End Select
			' The four return values are overwritten at once; only the combo selection matters
			' here, and each flag is recomputed where it is needed later.
			KeepFluidFlag = Change_ComboBox_ListIndex(CMB_DensityUnits, ComponentData.SystemData.DensityUnits.Trim(), False, False, False)
			KeepFluidFlag = Change_ComboBox_ListIndex(CMB_ViscosityUnits, ComponentData.SystemData.ViscosityUnits.Trim(), False, False, False)
			KeepFluidFlag = Change_ComboBox_ListIndex(CMB_VaporPressureUnits, ComponentData.SystemData.VaporPressureUnits.Trim(), False, False, False)
			KeepFluidFlag = Change_ComboBox_ListIndex(CMB_BulkModulusUnits, ComponentData.SystemData.BulkModulusUnits.Trim(), False, False, False)
			' An empty name skips every class branch, so no tree is built and the user-specified
			' block below handles the fluid.
			If Not String.IsNullOrEmpty(.FluidName) Then
				Select Case .FluidType
					Case 1 'For AFT fluids, search the fluid library for the info
						' ListView.FindItemWithText returns the first item whose text begins with
						' the fluid name, or Nothing.
						LVItem = LVW_AvailableFluids.FindItemWithText(.FluidName)
						If LVItem Is Nothing Then
							' If alias and name are equal, the message shows the name once;
							' otherwise it shows the alias followed by the name in parentheses.
							If .FluidName = .FluidNameAlias Then
								NodeName = "Could not find custom fluid '" & .FluidName & "' in user library."
							Else
								NodeName = "Could not find custom fluid '" & .FluidNameAlias & "' (" & .FluidName & ") in user library."
							End If
							NodeName = NodeName & " You cannot use this fluid unless it is added to a fluid library."
							' The default cursor is restored before the message box. The
							' add-to-database handler then runs and the list is searched again.
							System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
							ShowMessage(NodeName, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Exclamation, Me, CType(-1, HelpSource.HelpEnum), System.Windows.Forms.MessageBoxDefaultButton.Button1, Nothing, 0)
							BTN_AddToDatabase_Click(BTN_AddToDatabase, New System.EventArgs())
							LVItem = LVW_AvailableFluids.FindItemWithText(.FluidName)
						End If
						' If the fluid is still missing after the add attempt, nothing is selected
						' and the tree is not touched.
						If Not LVItem Is Nothing Then
							LVItem.Selected = True
							'need this check in case it's not a turbulent load
							If ComponentData.SystemData.NumberOfProjectFluids > 0 Then
								' FoundFlag lets the Add button handler create the node, which is
								' then read as the first tree node; otherwise a node keyed "n1" is
								' added by hand.
								If FoundFlag Then
									Call BTN_Add_Click(BTN_Add, New System.EventArgs())
									NodeInfo = TVW_ProjectFluids.Nodes.Item(0)
								Else
									NodeInfo = AddNodeToTreeView(TVW_ProjectFluids, "", "n1", .FluidName, -1, Nothing)
								End If
								NodeInfo.TreeView.SelectedNode = NodeInfo
								' A simulated left click runs the tree's node-click handler so the
								' selected fluid's data loads as if the user had clicked it.
								Call TVW_ProjectFluids_NodeClick(TVW_ProjectFluids, New System.Windows.Forms.TreeNodeMouseClickEventArgs(NodeInfo, System.Windows.Forms.MouseButtons.Left, 1, 0, 0))
							End If
						End If
						
						' Runs only when a tree node exists, because ProjectFluid(1) is read
						' below. SetupIndependentType runs before that read.
						If .FluidType = eFluidClass.AFTStandard And TVW_ProjectFluids.Nodes.Count > 0 Then
							Call ArrangeControlStates()
							Call SetupIndependentType()
							
							If IsSettlingSlurryMode Then
								'Jalbelia slurry - load slurry-specific information
								If ComponentData.SystemData.ProjectFluid(1).IndependentVariableType = slurrytaskIndependentVariable.slurrytaskTemperature Then
									If UnitsExist(ComponentData.SystemData.TemperatureUnits) Then
										SolidsTemperature = ConvertTemperature(ComponentData.SystemData.Temperature, ComponentData.SystemData.TemperatureUnits, "deg. C")
									Else
										SolidsTemperature = 0
									End If
									Call LoadSolidInfo(SolidsTemperature)
								End If
							End If
							
							'displayed units may not match actual fluid units
							Select Case ComponentData.SystemData.ProjectFluid(1).IndependentVariableType
								Case slurrytaskIndependentVariable.slurrytaskTemperature
									Call UpdateTemperatureRange()
									KeepFluidFlag = Change_ComboBox_ListIndex(CMB_TemperatureUnits, ComponentData.SystemData.TemperatureUnits, False, False, False)
									If KeepFluidFlag Then
										TXT_Temperature.Text = ToSTR(ComponentData.SystemData.Temperature)
										' Temperature text and units are in place before the
										' custom property data is transferred and the solids
										' reloaded.
										Call TransferCustomPropertyData(CloseFormFlag)
										Call LoadSolidInfo(SolidsTemperature)
									End If
								Case slurrytaskIndependentVariable.slurrytaskPressure
									Call UpdateTemperatureRange()
									KeepFluidFlag = Change_ComboBox_ListIndex(CMB_TemperatureUnits, ComponentData.SystemData.TemperatureUnits, False, False, False)
									If KeepFluidFlag Then
										TXT_Temperature.Text = ToSTR(ComponentData.SystemData.Temperature)
										Call TransferCustomPropertyData(CloseFormFlag)
										Call LoadSolidInfo(SolidsTemperature)
									End If
								Case slurrytaskIndependentVariable.slurrytaskConcentration
									Call UpdateTemperatureRange()
									KeepFluidFlag = Change_ComboBox_ListIndex(CMB_TemperatureUnits, ComponentData.SystemData.TemperatureUnits, False, False, False)
									If KeepFluidFlag Then
										TXT_Temperature.Text = ToSTR(ComponentData.SystemData.Temperature)
										Call TransferCustomPropertyData(CloseFormFlag)
										Call LoadSolidInfo(SolidsTemperature)
									End If
							End Select
							
							' Registers the alias and then applies the saved alias to the fluid
							' name.
							Call AddNewAlias(.FluidName)
							Call SetAliasName(.FluidName, .FluidNameAlias)
							BTN_Calculate.Enabled = True
						End If
					' Chempak fluids are rebuilt from the Chempak tree. Pressure is restored only
					' for non-LDB fluids, and the fluid's temperature limits are copied before
					' UpdateTemperatureRange.
					Case eFluidClass.ChempakPure, eFluidClass.ChempakMixture
						'Chempak Pure and Chempak mixtures
						Call LoadChempakIntoTree()
						If TVW_ProjectFluids.Nodes.Count > 0 Then
							Call ArrangeControlStates()
							If Not IsLDBFluid Then
								KeepFluidFlag = Change_ComboBox_ListIndex(CMB_PressureUnits, ComponentData.SystemData.PressureUnits, False, False, False)
								If KeepFluidFlag Then
									TXT_Pressure.Text = ToSTR(ComponentData.SystemData.Pressure)
									TempMaxTemperature = CurrentFluidObj.MaxTemp
									TempMinTemperature = CurrentFluidObj.MinTemp
									Call UpdateTemperatureRange()
								End If
							End If
							
							KeepFluidFlag = Change_ComboBox_ListIndex(CMB_TemperatureUnits, ComponentData.SystemData.TemperatureUnits, False, False, False)
							If KeepFluidFlag Then TXT_Temperature.Text = ToSTR(ComponentData.SystemData.Temperature)
							If IsSettlingSlurryMode Then
								If UnitsExist(ComponentData.SystemData.TemperatureUnits) Then
									SolidsTemperature = ConvertTemperature(ComponentData.SystemData.Temperature, ComponentData.SystemData.TemperatureUnits, "deg. C")
								Else
									SolidsTemperature = 0
								End If
								Call LoadSolidInfo(SolidsTemperature)
							End If
							BTN_Calculate.Enabled = True
							' Properties are calculated only with a temperature present and either
							' a pressure present or an LDB fluid, which needs no pressure.
							If (Not String.IsNullOrEmpty(TXT_Temperature.Text) And (Not String.IsNullOrEmpty(TXT_Pressure.Text) Or IsLDBFluid)) Then Call CalculateChempakProps()
							'Can't save changes to a library
							BTN_CreateMixture.Enabled = False
						End If
					' The steam handler is invoked only when no fluid is loaded yet. A
					' ChempakPhase other than liquid or gas leaves both phase radios as they were.
					Case eFluidClass.ASMESteam 'ASME Steam
						'check to make sure it isn't already loaded.
						If TVW_ProjectFluids.Nodes.Count = 0 Then OPT_Database_ASMESteam_CheckedChanged(OPT_Database_ASMESteam, New System.EventArgs())
						Select Case ComponentData.SystemData.ChempakPhase
							Case Chempak_Phase.ChempakPhaseLiquid
								OPT_Phase_Liquid.Checked = True
							Case Chempak_Phase.ChempakPhaseGas
								OPT_Phase_Gas.Checked = True
						End Select
						Call AddNewAlias(.FluidName)
						Call SetAliasName(.FluidName, .FluidNameAlias)
						Call ArrangeControlStates()
						KeepFluidFlag = Change_ComboBox_ListIndex(CMB_PressureUnits, ComponentData.SystemData.PressureUnits, False, False, False)
						If KeepFluidFlag Then
							TXT_Pressure.Text = ToSTR(ComponentData.SystemData.Pressure)
							' The steam temperature limits are shown only after the pressure was
							' restored with matching units.
							Call ShowSteamCalcTempLimits()
						End If
						KeepFluidFlag = Change_ComboBox_ListIndex(CMB_TemperatureUnits, ComponentData.SystemData.TemperatureUnits, False, False, False)
						If KeepFluidFlag Then TXT_Temperature.Text = ToSTR(ComponentData.SystemData.Temperature)
						If IsSettlingSlurryMode Then
							If UnitsExist(ComponentData.SystemData.TemperatureUnits) Then
								SolidsTemperature = ConvertTemperature(ComponentData.SystemData.Temperature, ComponentData.SystemData.TemperatureUnits, "deg. C")
							Else
								SolidsTemperature = 0
							End If
							Call LoadSolidInfo(SolidsTemperature)
						End If
						BTN_Calculate.Enabled = True
						' Steam properties need both temperature and pressure text.
						If Not String.IsNullOrEmpty(TXT_Temperature.Text) And Not String.IsNullOrEmpty(TXT_Pressure.Text) Then Call SteamCalcPropsForForm()
					' Follows the Chempak steps, but pressure is always restored and mixture
					' creation stays enabled.
					Case eFluidClass.RefProp, eFluidClass.RefPropMixture
						'RefProp Pure and RefProp mixtures
						Call LoadRefPropIntoTree()
						If TVW_ProjectFluids.Nodes.Count > 0 Then
							Call ArrangeControlStates()
							KeepFluidFlag = Change_ComboBox_ListIndex(CMB_PressureUnits, ComponentData.SystemData.PressureUnits, False, False, False)
							If KeepFluidFlag Then
								TXT_Pressure.Text = ToSTR(ComponentData.SystemData.Pressure)
								TempMaxTemperature = CurrentFluidObj.MaxTemp
								TempMinTemperature = CurrentFluidObj.MinTemp
								Call UpdateTemperatureRange()
							End If
							
							KeepFluidFlag = Change_ComboBox_ListIndex(CMB_TemperatureUnits, ComponentData.SystemData.TemperatureUnits, False, False, False)
							If KeepFluidFlag Then TXT_Temperature.Text = ToSTR(ComponentData.SystemData.Temperature)
							If IsSettlingSlurryMode Then
								If UnitsExist(ComponentData.SystemData.TemperatureUnits) Then
									SolidsTemperature = ConvertTemperature(ComponentData.SystemData.Temperature, ComponentData.SystemData.TemperatureUnits, "deg. C")
								Else
									SolidsTemperature = 0
								End If
								Call LoadSolidInfo(SolidsTemperature)
							End If
							BTN_Calculate.Enabled = True
							If (Not String.IsNullOrEmpty(TXT_Temperature.Text) And (Not String.IsNullOrEmpty(TXT_Pressure.Text) Or IsLDBFluid)) Then Call CalculateRefPropPropsForForm()
							BTN_CreateMixture.Enabled = True
						End If
				End Select
			End If
			
			' Handles user-specified fluids and also any fluid left without a usable name. Under
			' Option Compare Text, "None" matches in any letter case.
			If .FluidType = 0 Or String.IsNullOrEmpty(.FluidName) Or .FluidName = "None" Then
				'handle user specified and also error trap
				KeepFluidFlag = Change_ComboBox_ListIndex(CMB_DensityUnits, ComponentData.SystemData.DensityUnits.Trim(), False, False, False)
				' Each property box is filled only when its saved units matched a combo entry;
				' otherwise it is cleared, so no value is shown in the wrong units.
				If KeepFluidFlag Then
					TXT_Density.Text = ToSTR(ComponentData.SystemData.Density)
					' Selects the whole density text.
					TXT_Density.SelectionLength = Len(TXT_Density.Text)
				Else
					TXT_Density.Text = ""
				End If
				KeepFluidFlag = Change_ComboBox_ListIndex(CMB_ViscosityUnits, ComponentData.SystemData.ViscosityUnits.Trim(), False, False, False)
				If KeepFluidFlag Then
					TXT_Viscosity.Text = ToSTR(ComponentData.SystemData.Viscosity)
				Else
					TXT_Viscosity.Text = ""
				End If
				KeepFluidFlag = Change_ComboBox_ListIndex(CMB_BulkModulusUnits, ComponentData.SystemData.BulkModulusUnits.Trim(), False, False, False)
				If KeepFluidFlag Then
					TXT_BulkModulus.Text = ToSTR(ComponentData.SystemData.BulkModulus)
				Else
					TXT_BulkModulus.Text = ""
				End If
				KeepFluidFlag = Change_ComboBox_ListIndex(CMB_VaporPressureUnits, ComponentData.SystemData.VaporPressureUnits.Trim(), False, False, False)
				If KeepFluidFlag Then
					TXT_VaporPressure.Text = ToSTR(ComponentData.SystemData.VaporPressure)
				Else
					TXT_VaporPressure.Text = ""
				End If
				Call AddNewAlias(.FluidName)
			End If
			' AFT standard fluids with a tree node show their saved alias.
			If TVW_ProjectFluids.Nodes.Count > 0 And .FluidType = 1 Then
				'show the alias
				Call SetAliasName(.FluidName, .FluidNameAlias)
				TXT_Alias.Text = GetAliasName(.FluidNameAlias)
			ElseIf .FluidType = 0 Then 
				'specified fluids...
				If String.IsNullOrEmpty(.FluidName) Or .FluidName = "None" Then .FluidName = "User Specified"
				If String.IsNullOrEmpty(.FluidNameAlias) Or .FluidNameAlias = "None" Then .FluidNameAlias = "User Specified"
				Call SetAliasName(.FluidName, .FluidNameAlias)
				TXT_Alias.Text = GetAliasName(.FluidName)
			End If
		End With
		Call LoadEnvironmentInfo()
		With ComponentData.SystemData
			' Values above 1 reset to 0, so 2 loads as Constant. Negative values check neither
			' radio.
			If .VariableProperties > 1 Then .VariableProperties = 0
			Select Case .VariableProperties
				Case 0
					OPT_PropertyVariation_Constant.Checked = True
				Case 1
					OPT_PropertyVariation_Variable.Checked = True
			End Select
			
			' Values other than 1 or 2 leave both mixture fraction radios unchanged.
			Select Case .FractionUnitsType
				Case 1
					OPT_MixtureFraction_Mass.Checked = True
				Case 2
					OPT_MixtureFraction_Mole.Checked = True
			End Select
			' Values other than 1 or 2 leave both accuracy radios unchanged.
			Select Case .InterpolationAccuracy
				Case 1
					OPT_PropertyAccuracy_High.Checked = True
				Case 2
					OPT_PropertyAccuracy_Standard.Checked = True
			End Select
			' An advanced slurry model missing from the combo resets the saved model to 0 and
			' selects the first entry.
			If .SlurryType = slrSlurryTypeEnum.slurrytypeAdvanved Then
				CMB_SlurryModel.SelectedIndex = CMB_SlurryModel.AFTListGetIndex(.ViscosityData.aes)
				If CMB_SlurryModel.SelectedIndex = -1 Then
					.ViscosityData.aes = 0
					CMB_SlurryModel.SelectedIndex = 0
				End If
				' Jalbelia also sets the viscosity model combo from the same saved model.
				If SlurryMode() = slurrymodeEnum.slurrymodeJalbelia Then
					' In Jalbelia mode the viscosity model combo follows the same saved model,
					' falling back to the first entry if it is not listed.
					Dim ListIndex As Integer = CMB_ViscModel.AFTListGetIndex(.ViscosityData.aes)
					If ListIndex < 0 Then
						CMB_ViscModel.SelectedItem = CMB_ViscModel.AFTList(0)
					Else
						CMB_ViscModel.SelectedItem = CMB_ViscModel.AFTList(ListIndex)
					End If
				End If
			Else 'Standard settling slurry
				With .ViscosityData
					
					' An unlisted model falls back to the first list entry rather than leaving the
					' combo empty.
					Dim ListIndex As Integer = CMB_ViscModel.AFTListGetIndex(.aes)
					If ListIndex < 0 Then
						CMB_ViscModel.SelectedItem = CMB_ViscModel.AFTList(0)
					Else
						CMB_ViscModel.SelectedItem = CMB_ViscModel.AFTList(ListIndex)
					End If
					
					' The NSL constant options are shown for every model in this branch, whichever
					' model is loaded.
					OPT_NSLConstantCalculation_User.Visible = True
					OPT_NSLConstantCalculation_Rheological.Visible = True
					BTN_NSLConstantCalculation.Visible = True
					Select Case .aes
						Case viscModelConsts.viscNSLaboratory
							
						Case viscModelConsts.viscNSLDuffy
							Call LoadDuffyStockText(CMB_PulpModel)
							CMB_PulpModel.SelectedIndex = .PulpType
							TXT_Dryness.Text = ToSTR(.ViscosityConstant(1))
							
							' A negative second constant marks an automatic correction factor. The
							' matching handler runs before its radio is checked, and a user factor
							' is also written to the text box.
							If .ViscosityConstant(2) < 0 Then
								OPT_CorrectionFactor_Automatic_CheckedChanged(OPT_CorrectionFactor_Automatic, New System.EventArgs())
								OPT_CorrectionFactor_Automatic.Checked = True
							Else
								OPT_CorrectionFactor_User_CheckedChanged(OPT_CorrectionFactor_User, New System.EventArgs())
								OPT_CorrectionFactor_User.Checked = True
								TXT_Correction.Text = ToSTR(.ViscosityConstant(2))
							End If
						Case viscModelConsts.viscNSLBHFixed
							Call LoadBHStockTextIntoCombo(CMB_PulpModel)
							CMB_PulpModel.SelectedIndex = .PulpType
							TXT_Dryness.Text = ToSTR(.ViscosityConstant(1))
						' NSLDataUsed chooses between rheological data and user constants. K is
						' shown only when its units exist and match the combo.
						Case viscModelConsts.viscPowerLaw
							Call ClearOptions(FRM_NSLConstantCalculation)
							If .NSLDataUsed Then
								OPT_NSLConstantCalculation_Rheological.Checked = True
							Else
								OPT_NSLConstantCalculation_User.Checked = True
							End If
							LocalNSLCurveType = viscModelConsts.viscPowerLaw
							If UnitsExist(.ViscosityConstantUnits(1)) Then
								KeepFluidFlag = Change_ComboBox_ListIndex(CMB_ViscModelUnits_K, .ViscosityConstantUnits(1), False, False, False)
								If KeepFluidFlag Then TXT_ViscModelValue_K.Text = ToSTR(.ViscosityConstant(1))
							End If
							' n has no unit combo here; it is shown only when positive and when
							' KeepFluidFlag is True. That flag comes from the K combo when K units
							' exist, otherwise from an earlier combo.
							If .ViscosityConstant(2) > 0 Then
								If KeepFluidFlag Then TXT_ViscModelValue_n.Text = ToSTR(.ViscosityConstant(2))
							End If
							' The saved rheological data and NSL constants are copied into the
							' control's local fields.
							Call mvarLocalRheologicalData.CopyMeFrom(.NSLData)
							LocalNSLConstant0 = .NSLConstant0
							LocalNSLConstant1 = .NSLConstant1
							LocalNSLSlope = .NSLSlopeConstant
							LocalNSLRawDataType = .NSLRawDataType
						' Bingham restores both constants through their own unit combos, each
						' shown only when its units exist and match.
						Case viscModelConsts.viscBingham
							Call ClearOptions(FRM_NSLConstantCalculation)
							If .NSLDataUsed Then
								OPT_NSLConstantCalculation_Rheological.Checked = True
							Else
								OPT_NSLConstantCalculation_User.Checked = True
							End If
							LocalNSLCurveType = viscModelConsts.viscBingham
							If UnitsExist(.ViscosityConstantUnits(1)) Then
								KeepFluidFlag = Change_ComboBox_ListIndex(CMB_ViscModelUnits_K, .ViscosityConstantUnits(1), False, False, False)
								If KeepFluidFlag Then TXT_ViscModelValue_K.Text = ToSTR(.ViscosityConstant(1))
							End If
							If UnitsExist(.ViscosityConstantUnits(2)) Then
								KeepFluidFlag = Change_ComboBox_ListIndex(CMB_ViscModelUnits_n, .ViscosityConstantUnits(2), False, False, False)
								If KeepFluidFlag Then TXT_ViscModelValue_n.Text = ToSTR(.ViscosityConstant(2))
							End If
							Call mvarLocalRheologicalData.CopyMeFrom(.NSLData)
							LocalNSLConstant0 = .NSLConstant0
							LocalNSLConstant1 = .NSLConstant1
							LocalNSLSlope = .NSLSlopeConstant
							LocalNSLRawDataType = .NSLRawDataType
						' The user-set, Parsons and BH part 1 models load nothing extra here.
						Case viscModelConsts.usersets
						Case viscModelConsts.viscParsons
						Case viscModelConsts.viscBHPart1
							'do nothing
					End Select
				End With
			End If 'Slurry most section
		End With
		' ATKF data is loaded while LoadFlag is still True.
		Call LoadATKFInfo()
		LoadFlag = False
		' Control states and input validation run after LoadFlag is cleared, on the fully loaded
		' values.
		Call ArrangeSolidControlStates()
		Call ValidateControlInputs()
	End Sub


End Class

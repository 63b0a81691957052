Option Strict Off
Option Explicit On

Partial Friend Class AS_SSLSolidsSlurryDefUC
	Inherits System.Windows.Forms.UserControl
	
	
	'---------------------------------------------------------------------
	'   This part contains procedures for arranging control states
	'---------------------------------------------------------------------
	
	
	Private Sub ArrangeControlStates_Jalbelia_NonWAC_DatabaseSolid()
		
		'Enable the calculation method
		FRM_CalcMethod.Enabled = True
		
		'Enable Solid Name Combo if it is populated
		If CMB_SolidName.Items.Count > 0 Then
			' FillSolidsCombo adds no items when no solid passes IsJalbeliaCompatibleSolid, so the
			' combo stays disabled in that case.
			CMB_SolidName.Enabled = True
		Else
			CMB_SolidName.Enabled = False
		End If
		
		'Disable the Solid Props Frame
		LBL_SolidProps.Enabled = False
		
		'Load density properly based upon what is selected (and if it exists in the composed slurry)
		If CHK_SolidDensityOverride.Checked Then
			' When the override is unchecked, density is loaded from the selected solid and the
			' box is read-only.
			LBL_SolidDensity.Enabled = True
			CommonControls.EnableTextBox(TXT_SolidDensity, True, False, False)
			CMB_SolidDensityUnits.Enabled = True
		Else
			LBL_SolidDensity.Enabled = True
			CommonControls.EnableTextBox(TXT_SolidDensity, True, False, False)
			CommonControls.EnableTextBox(TXT_SolidDensity, False, False, False)
			CommonControls.ChangeTextBoxEditing(False, TXT_SolidDensity)
			CMB_SolidDensityUnits.Enabled = False
			LoadSolidProperties(GlobalDeclarations.solidsPropertyEnum.SolidsPropertyDensity)
		End If
		CHK_SolidDensityOverride.Enabled = True
		
		'Load Terminal Velocity Parameter or ignore if not needed
		
		CHK_SolidTermVelParamOverride.Enabled = False
		
		FRM_TermVelParam.Enabled = False
		CommonControls.EnableTextBox(TXT_SolidTermVelParam, False, False, False)
		OPT_TermVelParam_Xi.Enabled = False
		
		'Disable d50
		CommonControls.EnableTextBox(TXT_SolidD50, False, True, True)
		CHK_SolidD50Override.Enabled = False
		LBL_SolidD50.Enabled = False
		CMB_SolidD50Units.Enabled = False
		
		'Disable d85
		LBL_SolidD85.Enabled = False
		CommonControls.EnableTextBox(TXT_SolidD85, False, True, True)
		CMB_SolidD85Units.Enabled = False
		CHK_SolidD85Override.Enabled = False
		
		'Disable Bulk Modulus
		LBL_SolidBulkModulus.Enabled = False
		CommonControls.EnableTextBox(TXT_SolidBulkModulus, False, False, False)
		CMB_SolidBulkModulusUnits.Enabled = False
		CHK_SolidBulkModulusOverride.Enabled = False
		
		'Enable the concentration basis combobox
		LBL_ConcType.Enabled = True
		CMB_SlurryConcType.Enabled = True
		
		'Enable solids concentration amount
		LBL_SolidAmount.Enabled = True
		CommonControls.EnableTextBox(TXT_SolidAmount, True, False, False)
		CMB_SolidConcentrationUnits.Enabled = True
		
	End Sub
	
	''' <summary>
	''' Changes only the solids properties and particle size controls. Each solid source has its own
	''' layout routine.
	''' </summary>
	Private Sub ArrangeSolidControlStates_FourComponentModel(ByVal SolidSpec As GlobalDeclarations.solidsourceEnum)
		
		'All of these modify the visilibility and enabled states of the "Solids Properties" and "Particle Size Distribution" group boxes.
		'Ignore the rest of user control states.
		
		CHK_UseMeshData.Visible = False
		
		If SlurryFormUsage = SlurryFormUsageEnum.SlurryDef Then
			' The note is shown only outside slurry definition usage.
			LBL_BlueTextFiller.Visible = False
		Else
			LBL_BlueTextFiller.Visible = True
			LBL_BlueTextFiller.Text = "Note: The 4-Component slurry model requires a mesh-type particle size distribution to run."
		End If
		
		Select Case SolidSpec
			Case GlobalDeclarations.solidsourceEnum.solidsourceNone
				ArrangeControlStates_4CM_NoSolids()
			Case GlobalDeclarations.solidsourceEnum.solidsourceUser
				ArrangeControlStates_4CM_UserDefinedSolid()
			Case GlobalDeclarations.solidsourceEnum.solidsourceDatabase
				ArrangeControlStates_4CM_DatabaseSolid()
		End Select
		
	End Sub
	
	''' <summary>
	''' The Newtonian model hides the mesh checkbox and the note in every usage, then lays out
	''' controls by solid source.
	''' </summary>
	Private Sub ArrangeSolidControlStates_Newtonian(ByVal SolidSpec As GlobalDeclarations.solidsourceEnum)
		
		
		CHK_UseMeshData.Visible = False
		LBL_BlueTextFiller.Visible = False
		
		Select Case SolidSpec
			Case GlobalDeclarations.solidsourceEnum.solidsourceNone
				ArrangeControlStates_Newtonian_NoSolids()
			Case GlobalDeclarations.solidsourceEnum.solidsourceUser
				ArrangeControlStates_Newtonian_UserDefinedSolid()
			Case GlobalDeclarations.solidsourceEnum.solidsourceDatabase
				ArrangeControlStates_Newtonian_DatabaseSolid()
		End Select
		
	End Sub
	
	Private Sub ArrangeSolidControlStates_WilsonAddieCliftModel(ByVal CalcMethod As GlobalDeclarations.slurrycalcEnum, ByVal SolidSpec As GlobalDeclarations.solidsourceEnum)
		
		'Check visibility of mesh control
		If SlurryFormUsage = SlurryFormUsageEnum.SlurryDef Then
			' The mesh checkbox is offered only outside slurry definition usage.
			CHK_UseMeshData.Visible = False
		Else
			CHK_UseMeshData.Visible = True
		End If
		
		'Call appropriate control state procedure
		If Workspace_Mod.SlurryMode = GlobalDeclarations.slurrymodeEnum.slurrymodeJalbelia Then
			LBL_BlueTextFiller.Visible = True
			LBL_BlueTextFiller.Text = "Note: Jalbelia implementation of Wilson, Addie, Clift method" & vbCrLf & "requires a compatible Library Solid to run." & vbCrLf & vbCrLf & "Compatible solid includes:" & vbCrLf & "  - Terminal Velocity Parameter set to Vt / Vts (Xi)" & vbCrLf & "  - M (Stratification Ratio Exponent) set to Calculated" & vbCrLf & "  - Valid d50 and d85 values"
			' In Jalbelia mode only the None and Database sources are arranged. With a
			' user-defined source, this branch changes only the mesh checkbox and the note.
			Select Case SolidSpec
				Case GlobalDeclarations.solidsourceEnum.solidsourceNone
					ArrangeControlStates_WAC_NoSolids_Jalbelia()
				Case GlobalDeclarations.solidsourceEnum.solidsourceDatabase
					ArrangeControlStates_WAC_DatabaseSolid_Jalbelia()
			End Select
		Else
			LBL_BlueTextFiller.Visible = False
			Select Case SolidSpec
				Case GlobalDeclarations.solidsourceEnum.solidsourceNone
					ArrangeControlStates_WAC_NoSolids(CalcMethod)
				Case GlobalDeclarations.solidsourceEnum.solidsourceUser
					ArrangeControlStates_WAC_UserDefinedSolid(CalcMethod)
				Case GlobalDeclarations.solidsourceEnum.solidsourceDatabase
					ArrangeControlStates_WAC_DatabaseSolid(CalcMethod)
			End Select
		End If
	End Sub
	
	Private Sub ArrangeSolidControlStates_WaspMethod(ByVal SolidSpec As GlobalDeclarations.solidsourceEnum)
		
		CHK_UseMeshData.Visible = False
		If SlurryFormUsage = SlurryFormUsageEnum.SlurryDef Then
			LBL_BlueTextFiller.Visible = False
		Else
			LBL_BlueTextFiller.Visible = True
			LBL_BlueTextFiller.Text = "Note: The Wasp-Durand slurry model requires a histogram-type particle size distribution to run."
		End If
		
		If SlurryFormUsage = SlurryFormUsageEnum.SlurryDef Then
			' ArrangeSolidControlStates hides FRM_WaspSettings before branching, so outside slurry
			' definition usage the frame stays hidden.
			FRM_WaspSettings.Visible = True
		End If
		
		Select Case SolidSpec
			Case GlobalDeclarations.solidsourceEnum.solidsourceNone
				ArrangeControlStates_Wasp_NoSolids()
			Case GlobalDeclarations.solidsourceEnum.solidsourceUser
				ArrangeControlStates_Wasp_UserDefinedSolid()
			Case GlobalDeclarations.solidsourceEnum.solidsourceDatabase
				ArrangeControlStates_Wasp_DatabaseSolid()
		End Select
		
	End Sub
	
	Private Sub ArrangeSolidControlStates_Jalbelia_NonWAC(ByVal SolidSpec As GlobalDeclarations.solidsourceEnum)
		
		' Only Jalbelia mode is handled here. In other modes, a model not matched in
		' ArrangeSolidControlStates leaves the solid controls as they were.
		If Workspace_Mod.SlurryMode <> GlobalDeclarations.slurrymodeEnum.slurrymodeJalbelia Then
			Exit Sub
		End If
		
		CHK_UseMeshData.Visible = False
		LBL_BlueTextFiller.Visible = False
		
		Select Case SolidSpec
			' In this mode a user-defined source gets the same layout as no solids.
			Case GlobalDeclarations.solidsourceEnum.solidsourceNone, GlobalDeclarations.solidsourceEnum.solidsourceUser
				ArrangeControlStates_Jalbelia_NonWAC_NoSolids()
			Case GlobalDeclarations.solidsourceEnum.solidsourceDatabase
				ArrangeControlStates_Jalbelia_NonWAC_DatabaseSolid()
		End Select
		
	End Sub
	
	Private Sub ArrangeSolidControlStates()
		
		'This subroutine rearranges the control states of this user control
		'based upon which solid data is used.  Control states are rearranged,
		'depending upon what is selected (and what is not).
		
		
		Dim SolidSpec As GlobalDeclarations.solidsourceEnum
		Dim ViscModelVal As GlobalDeclarations.viscModelConsts
		Dim CalcMethod As GlobalDeclarations.slurrycalcEnum
		
		
		'Do not execute while loading
		If LoadFlag Then
			Exit Sub
		End If
		
		'Get the calculation method
		CalcMethod = CommonControls.GetOption(FRM_CalcMethod, -1)
		
		'Get the solids database / override setting
		SolidSpec = CommonControls.GetOption(FRM_SolidProps, -1)
		
		'Gather the current setting for the model type
		'Below will take different actions depending on model type
		ViscModelVal = CInt(CMB_SlurryModel.SelectedValue) 'viscModelConsts
		
		'Hide the viscosity model override checkbox
		CHK_SlurryViscosityOverride.Visible = False
		
		'Initially hide the Wasp Method settings. These may become visible later, depending
		'on the user's selection.
		FRM_WaspSettings.Visible = False
		
		'Branch on the slurry model
		Select Case ViscModelVal
			Case GlobalDeclarations.viscModelConsts.viscNewtonian
				'Set solids to all zero and disable them
				Call ArrangeSolidControlStates_Newtonian(SolidSpec)
				
			Case GlobalDeclarations.viscModelConsts.viscWilsonAddieClift
				'Reconfigure based upon solids source and viscosity model
				Call ArrangeSolidControlStates_WilsonAddieCliftModel(CalcMethod, SolidSpec)
				
			Case GlobalDeclarations.viscModelConsts.viscFourComponentModel
				'Reconfigure based upon solids source and viscosity model
				Call ArrangeSolidControlStates_FourComponentModel(SolidSpec)
				
			Case GlobalDeclarations.viscModelConsts.viscWASPMethod
				'Reconfigure based upon solids source and viscosity model
				Call ArrangeSolidControlStates_WaspMethod(SolidSpec)
				
			Case Else
				Call ArrangeSolidControlStates_Jalbelia_NonWAC(SolidSpec)
				
		End Select
		
		'Highlight as appropriate
		ToggleHighlightTwice()
		
	End Sub
	
	
	
	'---------------------------------------------------------------------
	'   This part contains procedures for clearing the user interface
	'---------------------------------------------------------------------
	
	
	Private Sub ClearOverrides()
		
		CHK_SolidDensityOverride.CheckState = System.Windows.Forms.CheckState.Unchecked
		' Setting CheckState raises CheckStateChanged only when the state actually changes. The
		' direct call makes the handler run even when the box was already unchecked.
		CHK_SolidDensityOverride_CheckStateChanged(CHK_SolidDensityOverride, New System.EventArgs())
		CHK_SolidD50Override.CheckState = System.Windows.Forms.CheckState.Unchecked
		CHK_SolidD50Override_CheckStateChanged(CHK_SolidD50Override, New System.EventArgs())
		CHK_SolidD85Override.CheckState = System.Windows.Forms.CheckState.Unchecked
		CHK_SolidD85Override_CheckStateChanged(CHK_SolidD85Override, New System.EventArgs())
		CHK_SolidBulkModulusOverride.CheckState = System.Windows.Forms.CheckState.Unchecked
		
		CHK_SolidTermVelParamOverride.CheckState = System.Windows.Forms.CheckState.Unchecked
		CHK_SolidTermVelParamOverride_CheckStateChanged(CHK_SolidTermVelParamOverride, New System.EventArgs())
		
		CHK_SolidMOverride.CheckState = System.Windows.Forms.CheckState.Unchecked
		CHK_SolidMOverride_CheckStateChanged(CHK_SolidMOverride, New System.EventArgs())
		
	End Sub
	
	Private Sub ClearSolidProperties()
		
		'Clears solid properties to a default state
		
		TXT_SolidDensity.Text = ""
		TXT_SolidD50.Text = ""
		TXT_SolidD85.Text = ""
		TXT_SolidBulkModulus.Text = ""
		TXT_SolidTermVelParam.Text = ""
		TXT_SolidM.Text = ""
		' After clearing, M returns to Calculated.
		OPT_SolidMCalc_Calculated.Checked = True
		
	End Sub
	
	'---------------------------------------------------------------------
	'   This part contains procedures for saving data
	'---------------------------------------------------------------------
	
	Private Function DataOnCloseOKSimple() As Boolean
		
		Dim SolidSpec As GlobalDeclarations.solidsourceEnum
		Dim Errs As Boolean
		
		DataOnCloseOKSimple = True
		
		Errs = False
		
		' CloseFormFlag is set True before the checks, so a False seen below can only come from
		' this round of validation.
		CloseFormFlag = True
		'Validate
		
		SolidSpec = CommonControls.GetOption(FRM_SolidProps, -1)
		' Solid properties are validated only when a solid source is selected.
		If SolidSpec <> GlobalDeclarations.solidsourceEnum.solidsourceNone Then
			If Not IsSolidsInfoOK() Then Errs = True
		End If
		
		' Both the constant and the sub-zero density options store the ambient pressure, so both
		' must pass the pressure check.
		If OPT_ConstantAmbientPressure.Checked Or OPT_SubZeroDensity.Checked Then
			Junction_Mod.ChkSpecWinPress(TXT_AmbientPressure, CMB_AmbientPressureUnits, "Ambient Pressure", Errs, True)
		End If
		
		If OPT_SubZeroDensity.Checked Then
			CommonControls.CheckParameterMagnitude(TXT_SubZeroDensity, "Sub-Zero Density", 0, 1, 0, 2, Errs, False)
		End If
		
		Dim TheTable As RawDataSet
		If OPT_PAmbientTable.Checked Then
			TheTable = mvarLocalPAmbientTable
			
			TheTable = Nothing
		End If
		
		' The current turbulent text is passed as a limit, so the laminar check depends on what is
		' typed for the turbulent number.
		CommonControls.CheckParameterMagnitude(TXT_Laminar, "Laminar Reynolds Number", 0, 1, CommonNumbers.CSingle(TXT_Turbulent.Text, False, False), 1, Errs, False)
		CommonControls.CheckParameterMagnitude(TXT_Turbulent, "Turbulent Reynolds Number", 0, 1, 1, 2, Errs, False)
		
		' A cleared CloseFormFlag fails the save even when no check has set Errs.
		If Not CloseFormFlag Then
			Errs = True
		End If
		
		If Errs Then DataOnCloseOKSimple = False
		
	End Function
	
	'---------------------------------------------------------------------
	'   This part comprises combo boxes
	'---------------------------------------------------------------------
	
	
	Private Sub FillConcTypeCombo()
		
		' Errors are skipped only in EXE_Mode. Otherwise a failure while filling the list is
		' raised.
		If EXE_Mode Then On Error Resume Next
		With CMB_SlurryConcType
			.BindStart()
			.AFTListAdd("Grams per Liter of Mixture", 0)
			.AFTListAdd("Volume Fraction", 1)
			.AFTListAdd("Mass Fraction", 2)
			.AFTListAdd("Solids Ratio (M-solids/M-liquid)", 3)
			.BindEnd()
			' SelectedIndex is the list position. It equals the stored value here because the
			' items are added in value order. Jalbelia mode starts on grams per liter; other modes
			' start on volume fraction.
			If Workspace_Mod.SlurryMode = GlobalDeclarations.slurrymodeEnum.slurrymodeJalbelia Then
				.SelectedIndex = 0
			Else
				.SelectedIndex = 1
			End If
		End With
	End Sub
	
	Private Sub FillSolidsCombo()
		
		Dim Index As Integer
		
		If EXE_Mode Then On Error Resume Next
		
		With CMB_SolidName
			.BindStart()
			' SolidsObj is indexed from 1 to NumSolidsObjs. Each item's value is the SolidsObj
			' index, not its list position, because incompatible solids are skipped. For example,
			' if solid 2 fails, solid 3 is the second item but keeps value 3. The list can end up
			' empty.
			For Index = 1 To NumSolidsObjs
				If IsJalbeliaCompatibleSolid(Index) Then .AFTListAdd(SolidsObj(Index).SolidName, Index)
			Next 
			.BindEnd()
		End With
		
	End Sub
	
	Private Sub FillPSDTypeCombo()
		
		If EXE_Mode Then On Error Resume Next
		With CMB_SizeMeshType
			.BindStart()
			.AFTListAdd("User Specified Mesh", 0)
			.AFTListAdd("Pre-defined Tyler Mesh", 1)
			.AFTListAdd("Granulometric Spread Distribution", 2)
			.BindEnd()
		End With
	End Sub
	
	Private Function IsSolidsInfoOK() As Boolean
		
		'Returns True if the solids information is appropriate
		
		IsSolidsInfoOK = True
		
	End Function
	
	
	
	''' <summary>
	''' Tells whether a solid may be listed in Jalbelia mode. It needs a positive VoVs, an MExponent
	''' at or below -0.5, and positive d50 and d85.
	''' </summary>
	Private Function IsJalbeliaCompatibleSolid(ByVal SolidIndex As Integer) As Boolean
		
		'Defines whether or not a solid is compatible with
		'JALBELIA settings.
		
		IsJalbeliaCompatibleSolid = True 'Default
		
		'Make sure it is an Jalbelia solids model
		If Workspace_Mod.SlurryMode <> GlobalDeclarations.slurrymodeEnum.slurrymodeJalbelia Then
			'This test isn't applicable
			
			'Jalbelia Library Solid must pass all of the following tests in order to be selectable
		Else
			'Terminal Velocity Parameter must be defined as Vt/Vts
			If SolidsObj(SolidIndex).VoVs <= 0 Then
				' Outside Jalbelia mode every solid is accepted, so FillSolidsCombo lists all of
				' them.
				IsJalbeliaCompatibleSolid = False
			End If
			
			'M Stratification Ratio must be calculated
			If SolidsObj(SolidIndex).MExponent > -0.5 Then
				' Only an MExponent of -0.5 or lower passes. For example, -1 is accepted, while 0
				' or 2.5 rejects the solid.
				IsJalbeliaCompatibleSolid = False
			End If
			
			'A Valid d50 and d85 must be specified
			If SolidsObj(SolidIndex).d50 <= 0 Or SolidsObj(SolidIndex).d85 <= 0 Then
				IsJalbeliaCompatibleSolid = False
			End If
			
		End If
		
	End Function
	
	'---------------------------------------------------------------------
	'   This part defines form level properties
	'---------------------------------------------------------------------
	
	Friend ReadOnly Property LocalSlurryMRawData() As RawDataSet
		Get
			
			'Gives the most current version of the PSD table (if active),
			'or a nullpointer.
			
			LocalSlurryMRawData = mvarLocalSlurryMRawData
			
		End Get
	End Property
	
	
	'---------------------------------------------------------------------
	'    This page defines data loading/unloading procedures
	'---------------------------------------------------------------------
	
	
	Private Sub Load_SimpleSlurry()
		
		'Loads the simple slurry data
		
		Dim ControlSetTemperature As Single
		Dim Loaded As Boolean
		
		' LoadFlag stays True through all the loading below, so handlers fired by setting options
		' and combo boxes do not rearrange controls against half-loaded data.
		LoadFlag = True
		
		With ComponentData.SystemData
			Select Case .SlurryCalcMethod
				Case GlobalDeclarations.slurrycalcEnum.slurrycalcMinimal
					OPT_SlurryCalcMethod_Minimal.Checked = True
				Case GlobalDeclarations.slurrycalcEnum.slurrycalcSimplified
					OPT_SlurryCalcMethod_Simplified.Checked = True
				Case GlobalDeclarations.slurrycalcEnum.slurrycalcDetailed
					OPT_SlurryCalcMethod_Detailed.Checked = True
			End Select
			
			OPT_Database_AFTStandard.Checked = True
			
			OPT_PropertyVariation_Constant.Checked = True
			
			'Because the default temperature was initially compiled using Centigrade,
			'and because Centigrade is much less likely to be changed from that point
			'in the user's simulation, use the projects internal Centigrade value for
			'display purposes to prevent rounding error build-up.
			Loaded = CommonControls.Change_ComboBox_ListIndex(CMB_SimpleTemperatureUnits, .TemperatureUnits, False, False, False)
			' If the stored temperature units are not in the list, the text is cleared and 0 deg.
			' C is passed on to LoadSolidInfo.
			If Loaded Then
				TXT_SimpleTemperature.Text = CommonStrings.ToSTR(.Temperature)
				ControlSetTemperature = ConvertTemperature(.Temperature, .TemperatureUnits, "deg. C")
			Else
				TXT_SimpleTemperature.Text = ""
				ControlSetTemperature = 0
			End If
			
			Loaded = CommonControls.Change_ComboBox_ListIndex(CMB_SlurryDensityUnits, .DensityUnits, False, False, False)
			Loaded = CommonControls.Change_ComboBox_ListIndex(CMB_SlurryViscosityUnits, .ViscosityUnits, False, False, False)
			Loaded = CommonControls.Change_ComboBox_ListIndex(CMB_SlurryVPUnits, .VaporPressureUnits, False, False, False)
			Loaded = CommonControls.Change_ComboBox_ListIndex(CMB_SlurryBulkModulusUnits, .BulkModulusUnits, False, False, False)
			
			CMB_SlurryModel.SelectedIndex = CMB_SlurryModel.AFTListGetIndex(.ViscosityData.aes)
			
		End With
		
		Call LoadEnvironmentInfo()
		
		With CurrentFluidObj
			'Because we start with the water composition, avoid slurry jackets.  Must use slurry name to start with.
			If EmptyString(ComponentData.SystemData.DensityUnits) And mvarFormUsageType <> FormUsageEnum.FlowsheetSlurryUsage Then
				.FluidType = GlobalDeclarations.fluidtypeEnum.fluidtypeLiquid
				.FluidName = "Water (liquid)"
				.FluidNameAlias = "Water slurry"
			End If
			TXT_SlurryAlias.Text = .FluidNameAlias
		End With
		
		Call LoadSolidInfo(ControlSetTemperature)
		
		' Slurry properties are recalculated on load only when earlier slurry data exists,
		' matching the empty DensityUnits test above.
		If Not EmptyString(ComponentData.SystemData.DensityUnits) Then
			Call BTN_CalcSlurryProps_Click(BTN_CalcSlurryProps, New System.EventArgs())
		End If
		
		Call PlaceSlurryControls()
		
		' LoadFlag must be cleared before this call. ArrangeSolidControlStates exits at once while
		' LoadFlag is True, so the controls would otherwise keep their designer states.
		LoadFlag = False
		
		'Rearrange control states procedure
		Call ArrangeSolidControlStates()
		
		Call ValidateControlInputs()
		
	End Sub
	
	Private Sub LoadEnvironmentInfo()
		
		Dim Loaded As Boolean
		
		With ComponentData.SystemData
			
			Select Case .AmbientPressureVariation
				Case GlobalDeclarations.AmbientPressureVariationEnum.ConstantPressure
					OPT_ConstantAmbientPressure.Checked = True
					' Units are trimmed before the lookup. The pressure value is shown only if the
					' units were found in the list.
					Loaded = CommonControls.Change_ComboBox_ListIndex(CMB_AmbientPressureUnits, CStr(.AmbientPressureUnits).Trim, False, False, False)
					If Loaded Then TXT_AmbientPressure.Text = CommonStrings.ToSTR(.AmbientPressure)
				Case GlobalDeclarations.AmbientPressureVariationEnum.SubZeroDensity
					OPT_SubZeroDensity.Checked = True
					Loaded = CommonControls.Change_ComboBox_ListIndex(CMB_AmbientPressureUnits, CStr(.AmbientPressureUnits).Trim, False, False, False)
					If Loaded Then TXT_AmbientPressure.Text = CommonStrings.ToSTR(.AmbientPressure)
					Loaded = CommonControls.Change_ComboBox_ListIndex(CMB_SubZeroDensityUnits, CStr(.AmbientPressSubZeroDensityUnits).Trim, False, False, False)
					If Loaded Then TXT_SubZeroDensity.Text = CommonStrings.ToSTR(.AmbientPressSubZeroDensity)
				Case GlobalDeclarations.AmbientPressureVariationEnum.UseTable
					OPT_PAmbientTable.Checked = True
					' The table is edited in mvarLocalPAmbientTable, and TransferEnvironmentalData
					' writes it back to AmbientPressureTable.
					mvarLocalPAmbientTable.CopyMeFrom(.AmbientPressureTable)
			End Select
			
			TXT_Gravity.Text = CommonStrings.ToSTR(.Gravity)
			TXT_Laminar.Text = CommonStrings.ToSTR(.ReTransLam)
			TXT_Turbulent.Text = CommonStrings.ToSTR(.ReTransTurb)
			
		End With
		
	End Sub
	
	Private Sub TransferEnvironmentalData()
		
		'the TextChanged events allow the TXT_*** object to have a text property of "" (empty string).
		'This may or may not give an analytical result (depends on the value returned when the calculation
		'attempts to utilize this variable) and the program will revert back to the last valid value for
		'.DataForm.xxxx.  It may be necessary to take additional code precautions to prevent Runtime errors
		'when something other than a numeric value is returned.
		
		With ComponentData.SystemData
			
			If OPT_ConstantAmbientPressure.Checked Then
				.AmbientPressureVariation = GlobalDeclarations.AmbientPressureVariationEnum.ConstantPressure
				If Not String.IsNullOrEmpty(TXT_AmbientPressure.Text) Then
					.AmbientPressure = CommonNumbers.CSingle(TXT_AmbientPressure.Text, False, False)
					.AmbientPressureUnits = CMB_AmbientPressureUnits.Text
					.PAmbientPSIA = ConvertPressure(.AmbientPressure, .AmbientPressureUnits, "psia", -1)
				Else
					.AmbientPressureUnits = "None"
					' An empty entry falls back to 14.69598 psia, one standard atmosphere, with
					' units "None".
					.PAmbientPSIA = 14.69598F
				End If
				.AmbientPressSubZeroDensityUnits = "None"
				' 62.4 lbm/ft3, about the density of water, is stored when no sub-zero density
				' applies.
				.AmbientPressSubZeroDenity_Lbm_p_ft3 = 62.4F
			ElseIf OPT_SubZeroDensity.Checked Then
				.AmbientPressureVariation = GlobalDeclarations.AmbientPressureVariationEnum.SubZeroDensity
				If Not String.IsNullOrEmpty(TXT_AmbientPressure.Text) Then
					.AmbientPressure = CommonNumbers.CSingle(TXT_AmbientPressure.Text, False, False)
					.AmbientPressureUnits = CMB_AmbientPressureUnits.Text
					.PAmbientPSIA = ConvertPressure(.AmbientPressure, .AmbientPressureUnits, "psia", -1)
				Else
					.AmbientPressureUnits = "None"
					.PAmbientPSIA = 14.69598F
				End If
				If Not String.IsNullOrEmpty(TXT_SubZeroDensity.Text) Then
					.AmbientPressSubZeroDensity = CommonNumbers.CSingle(TXT_SubZeroDensity.Text, False, False)
					.AmbientPressSubZeroDensityUnits = CMB_SubZeroDensityUnits.Text
					' The entered value is scaled by a units factor. For example, 1000 kg/m3 times
					' about 0.06243 gives about 62.43 lbm/ft3.
					.AmbientPressSubZeroDenity_Lbm_p_ft3 = .AmbientPressSubZeroDensity * Convert_To_lbm_ft3(.AmbientPressSubZeroDensityUnits)
				Else
					.AmbientPressSubZeroDensityUnits = "None"
					.AmbientPressSubZeroDenity_Lbm_p_ft3 = 62.4F
				End If
			ElseIf OPT_PAmbientTable.Checked Then
				.AmbientPressureVariation = GlobalDeclarations.AmbientPressureVariationEnum.UseTable
				.AmbientPressureUnits = "None"
				.PAmbientPSIA = 14.69598F
				.AmbientPressSubZeroDensityUnits = "None"
				.AmbientPressSubZeroDenity_Lbm_p_ft3 = 62.4F
				.AmbientPressureTable.CopyMeFrom(mvarLocalPAmbientTable)
				' The arrays are set up after the copy so they reflect the copied data rather than
				' the previous table.
				.AmbientPressureTable.SetupArraysInSolverUnits(-1, -1, -1, False, -1)
			End If
			
			If GlobalDeclarations.VariableGUsed Then
				' VariableGExists is True only when variable gravity is in use and its table holds
				' at least one point.
				If .VariableGTable.NumDataPoints >= 1 Then
					.VariableGExists = True
				Else
					.VariableGExists = False
				End If
			Else
				.VariableGExists = False
			End If
			If Not String.IsNullOrEmpty(TXT_Gravity.Text) Then
				.Gravity = CommonNumbers.CSingle(TXT_Gravity.Text, False, False)
			Else
				' An empty gravity entry is stored as 0.
				.Gravity = 0
			End If
			.ReTransLam = CommonNumbers.CSingle(TXT_Laminar.Text, False, False)
			.ReTransTurb = CommonNumbers.CSingle(TXT_Turbulent.Text, False, False)
			
		End With
		
	End Sub
	
	Private Sub LoadBayerFluidInfo()
		
		Dim TF_AllowEditing As Boolean
		Dim ControlSetTemperature As Single
		
		If EXE_Mode Then On Error Resume Next
		
		'Enable all the controls in the frame as appropriate
		CommonControls.EnableControlsInContainer(Nothing, FRM_BayerLiquor, True, False, True)
		
		With CurrentFluidObj
			TXT_BayerTA.Text = CommonStrings.ToSTR(.BayerTA)
			TXT_BayerTC.Text = CommonStrings.ToSTR(.BayerTC)
			TXT_BayerA.Text = CommonStrings.ToSTR(.BayerA)
			TXT_BayerCl.Text = CommonStrings.ToSTR(.BayerCl)
			TXT_BayerSO4.Text = CommonStrings.ToSTR(.BayerSO4)
			TXT_BayerTOC.Text = CommonStrings.ToSTR(.BayerTOC)
			' The fields are read-only for a read-only fluid or for one sourced from the database
			' (DBSourceNum above 0).
			If .FluidReadOnly Or .DBSourceNum > 0 Then
				TF_AllowEditing = False
			Else
				TF_AllowEditing = True
			End If
			CommonControls.EnableTextBox(TXT_BayerTA, TF_AllowEditing, False, False)
			CommonControls.EnableTextBox(TXT_BayerTC, TF_AllowEditing, False, False)
			CommonControls.EnableTextBox(TXT_BayerA, TF_AllowEditing, False, False)
			CommonControls.EnableTextBox(TXT_BayerCl, TF_AllowEditing, False, False)
			CommonControls.EnableTextBox(TXT_BayerSO4, TF_AllowEditing, False, False)
			CommonControls.EnableTextBox(TXT_BayerTOC, TF_AllowEditing, False, False)
			' The stored temperature is converted to deg. C for LoadSolidInfo. Without units, 0
			' deg. C is used.
			If UnitsExist(ComponentData.SystemData.TemperatureUnits) Then
				ControlSetTemperature = ConvertTemperature(ComponentData.SystemData.Temperature, ComponentData.SystemData.TemperatureUnits, "deg. C")
			Else
				ControlSetTemperature = 0
			End If
			LoadSolidInfo(ControlSetTemperature)
		End With
		
	End Sub
	
End Class

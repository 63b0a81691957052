Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic

Partial Friend Class AS_SSLSolidsSlurryDefUC
    Inherits System.Windows.Forms.UserControl
	
    Private Sub TXT_SimpleTemperature_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TXT_SimpleTemperature.Leave
		Dim OutsideRange As Boolean
        Junction_Mod.CheckSpecWinTemperature(TXT_SimpleTemperature, CMB_SimpleTemperatureUnits, OutsideRange)
		If OutsideRange = True Then
			' An out-of-range temperature clears CloseFormFlag.
			CloseFormFlag = False
		End If
		
		' The database solid properties depend on this temperature and are reloaded only when it
		' is in range.
		If OPT_SolidSource_Database.Checked And OutsideRange = False Then
            LoadSolidProperties()
		End If
	End Sub
	
    Private Sub TXT_Temperature_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TXT_Temperature.Leave
        Dim intVarIndex As Integer
        Dim OutsideRange As Boolean
        ' The unit box tag selects the kind of temperature: 0 absolute, 1 delta, 2 ratio. Any
        ' other tag skips the range check.
        intVarIndex = CommonNumbers.CInteger(CMB_TemperatureUnits.Tag, False)
        Select Case intVarIndex
            Case 0 'absolute temperature
                Junction_Mod.CheckSpecWinTemperature(TXT_Temperature, CMB_TemperatureUnits, OutsideRange)
                If OutsideRange = True Then
                    CloseFormFlag = False
                End If
            Case 1 'delta temperature
                CheckParameterMagnitude(TXT_Temperature, FluidIndVarText(intVarIndex, True, 0), 0, 0, 100, 0, OutsideRange, False)
                If OutsideRange = True Then
                    CloseFormFlag = False
                End If
            Case 2 'temperature ratio
                CheckParameterMagnitude(TXT_Temperature, FluidIndVarText(intVarIndex, True, 0), 0, 0, 100, 0, OutsideRange, False)
                If OutsideRange = True Then
                    CloseFormFlag = False
                End If
        End Select
        ' Solid properties are reloaded from the database only in settling slurry mode and only
        ' for an in-range temperature.
        If IsSettlingSlurryMode() Then
            If OPT_SolidSource_Database.Checked And OutsideRange = False Then
                LoadSolidProperties()
            End If
        End If
    End Sub
	
	Private Sub LoadUnits()
		Load_Temperature_Units(CMB_TemperatureUnits)
		Load_Pressure_Units(CMB_PressureUnits)
		Load_Density_Units(CMB_DensityUnits)
		Load_Viscosity_Units(CMB_ViscosityUnits)
		Load_PressureAbsolute_Units(CMB_BulkModulusUnits)
		Load_Pressure_Units(CMB_VaporPressureUnits)
		Load_PressureAbsolute_Units(CMB_AmbientPressureUnits)
		
		Load_Density_Units(CMB_SubZeroDensityUnits)
		
		Load_ViscModel_Text(CMB_ViscModel, False)
		
		Load_Temperature_Units(CMB_SimpleTemperatureUnits)
		
		Load_Density_Units(CMB_SolidDensityUnits)
		
		Load_Diameter_Units(CMB_SolidD50Units)
		Load_Diameter_Units(CMB_SolidD85Units)
        Load_Diameter_Units(CMB_SolidD100Units)
		
		Load_PressureAbsolute_Units(CMB_SolidBulkModulusUnits)
		
		Load_Density_Units(CMB_SlurryDensityUnits)
		Load_Viscosity_Units(CMB_SlurryViscosityUnits)
		Load_Pressure_Units(CMB_SlurryVPUnits)
		Load_PressureAbsolute_Units(CMB_SlurryBulkModulusUnits)
		Load_ViscModel_Text(CMB_SlurryModel, False)
		Load_Velocity_Units(CMB_VsmUnits)
        Load_Percent_Units(CMB_BedCbUnits, False)

        'Wasp Units
        Load_WaspSedimentationType_Text(CMB_WaspSedimentationModel)
        Load_WaspGradientCalcType_Text(CMB_WaspGradientMethod)
        Load_WaspViscosityType_Text(CMB_WaspApparentSlurry_Model)
        Load_Viscosity_Units(CMB_WaspApparentSlurry_ConstantViscUnits)
        Load_PressureAbsolute_Units(CMB_WaspHanks_YieldStress_Units)

        ' The Bayer override units are loaded only in Jalbelia slurry mode.
        If SlurryMode() = slurrymodeEnum.slurrymodeJalbelia Then
            LoadBayerOverrideUnits()
        End If

	End Sub
	
	Private Sub CalculateChempakProps()
		Dim density As Single
		Dim Viscosity As Single
		Dim BulkModulus As Single
		Dim VaporPressure As Single
		Dim Temperature As Single
		Dim P As Single
		Dim T1 As Double
		Dim P1 As Double
		Dim ierror As Integer
		Dim message As String
		Dim iflash As Integer
		Dim iofr, Accuracy As Integer

		'Set form state to motion
		ChangingProperties = True

		'Set mouse pointer to hourglass
		System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

		' Only in EXE_Mode are runtime errors skipped; otherwise they propagate to the caller.
		If EXE_Mode Then
			On Error Resume Next
		End If

		iflash = 0

		Temperature = CommonNumbers.CSingle(TXT_Temperature.Text)

		If IsLDBFluid = False Then
			P = CommonNumbers.CSingle(TXT_Pressure.Text)
		Else
			P = 500 'arbitrary, but use a high pressure just in case
		End If
		'Temperatures and pressures are shifted to cause OS density, visc
		'to be returned at the entered T,P
		T1 = ConvertTemperature(Temperature, CMB_TemperatureUnits.Text)

		If IsLDBFluid = False Then
			P1 = ConvertPressure(P, CMB_PressureUnits.Text)
		Else
			P1 = P
		End If

		' Call Chempak procedures
		Call SaveChempakFluid()

		' With no project fluids, exit before the accuracy override. The text boxes keep their old
		' values.
		If ComponentData.SystemData.NumberOfProjectFluids = 0 Then
			GoTo ExitSub
		End If

		' Keep the global fraction basis, switch to the form's basis only while the fluid library
		' is initialized, then put it back. Initializing after the restore would use the wrong
		' basis.
		iofr = ComponentData.SystemData.FractionUnitsType
		ComponentData.SystemData.FractionUnitsType = CommonControls.GetOption(FRM_MixFractionBasis) 'set the fraction basis
		'** Call setpipefractions here in the case where the user changed the
		'   mixture basis in units and conc
		'** The only instance is when you are at AS_System units and new Chempak
		'   Fluid is calculated on parent pipe (No OK click)
		If ChempakInitializedFlag = False Then Call UpdateChempak()
		ComponentData.SystemData.FractionUnitsType = iofr


		' The form's accuracy replaces the global interpolation accuracy for the property calls
		' below. It is restored once the text boxes are filled.
		Accuracy = ComponentData.SystemData.InterpolationAccuracy
		ComponentData.SystemData.InterpolationAccuracy = CommonControls.GetOption(FRM_PropertyAccuracy) 'override the global setting

		'density in air is set to zero to obtain the fluid value
		density = Chempak.AFTGetChempakPropertyPT(2, P1, T1, 0, ierror, iflash, False, 1)
		' Error Check
		If ierror > 0 Then
			message = ""
			Call ChempakError(ierror, message, True)
			ChangingProperties = False
			ComponentData.SystemData.InterpolationAccuracy = Accuracy
			' Restore Cursor to standard pointer
			GoTo ExitSub
		End If

		'visocity in air is set to zero to obtain the fluid value
		Viscosity = Chempak.AFTGetChempakPropertyPT(6, P1, T1, 0, ierror, iflash, False, 1)
		'bulk modulus in air is set to zero to obtain the fluid value
		BulkModulus = Chempak.AFTGetChempakPropertyPT(12, P1, T1, 0, ierror, iflash, False, 1)

		If IsLDBFluid = True Then
			VaporPressure = 0
		Else
			' Vapor pressure is requested only while iflash is still 0; otherwise it is reported
			' as 0 and its box is left empty.
			If iflash = 0 Then
				VaporPressure = Chempak.AFTGetChempakPropertyPT(0, 0, T1, -1, ierror, iflash, False, 1)
			Else
				VaporPressure = 0
			End If
		End If

		' Error Check to supress vapor pressure error if applicable
		If ierror > 0 Then
			' Only error code 2 produces a message here. Any other nonzero code from the
			' viscosity, bulk modulus or vapor pressure calls leaves the values that were
			' returned.
			If ierror = 2 Then
				Call ChempakError(ierror, message, False)
				message = message & vbNewLine & vbNewLine & "Above critical point. Cannot calculate vapor pressure."
				' Restore cursor to standard pointer
				System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
				ShowMessage(message, MessageBoxButtons.OK, MessageBoxIcon.Error, Me)
				VaporPressure = 0
			End If
		End If

		' Set textboxes equal to the Chempak values
		TXT_Density.Text = ToSTR(density * Convert_From_lbm_ft3(CMB_DensityUnits.Text))
		TXT_Viscosity.Text = ToSTR(Viscosity * Convert_From_lbm_p_sec_ft(CMB_ViscosityUnits.Text))
		' Set text To null And disable unless the Chempak bulk modulus Is non-zero
		If BulkModulus > 0 Then
			TXT_BulkModulus.Text = ConvertPressure(BulkModulus, "", CMB_BulkModulusUnits.Text)
		Else
			TXT_BulkModulus.Text = ""
		End If

		' if an option requesting the vapor pressure was not used (PT) do not display it
		If iflash = 0 Then
			TXT_VaporPressure.Text = ToSTR(ConvertPressure(VaporPressure, "", CMB_VaporPressureUnits.Text))
		Else
			TXT_VaporPressure.Text = ""
		End If

		' Normal mode rebuilds the solids info array. Advanced slurry mode applies the solid
		' effects to the fluid values, which are still in lbm/ft3, lbm/s-ft and psia at this
		' point.
		If FormDisplayMode = formmodeEnum.formmodeNormal Then
			'set up the solidsobjinfo sub object array
			Call ResetSolidsObjInfo()
		ElseIf FormDisplayMode = formmodeEnum.formmodeAdvancedSlurry Then
			Call TransferSolidsInfo(CSng(P1), CSng(T1))
			density = CurrentFluidObj.GetSolidEffect(fluidPropertyTypeEnum.fluidPropertyDensity, density, "lbm/ft3", T1)
			Viscosity = CurrentFluidObj.GetSolidEffect(fluidPropertyTypeEnum.fluidPropertyViscosity, Viscosity, "lbm/s-ft", T1)
			BulkModulus = CurrentFluidObj.GetSolidEffect(fluidPropertyTypeEnum.fluidPropertyBulkModulus, BulkModulus, "psia", T1)
			' The slurry results are shown in the units chosen for the fluid density and viscosity
			' fields, not in the slurry unit boxes.
			TXT_SlurryDensityAdv.Text = ToSTR(density * Convert_From_lbm_ft3(CMB_DensityUnits.Text))
			TXT_SlurryViscosityAdv.Text = ToSTR(Viscosity * Convert_From_lbm_p_sec_ft(CMB_ViscosityUnits.Text))
			' The vapor pressure is copied as already displayed; no solid effect is applied to it.
			TXT_SlurryVaporPressureAdv.Text = TXT_VaporPressure.Text
			TXT_SlurryBulkModulusAdv.Text = ToSTR(ConvertPressure(BulkModulus, "psia", CMB_BulkModulusUnits.Text))
		End If

		' Restore form to standard state
		ChangingProperties = False

		' Restore solver accuracy
		ComponentData.SystemData.InterpolationAccuracy = Accuracy

		' Restore cursor to standard pointer
ExitSub:
		System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
	End Sub
	
	Private Sub DisablePropertyDataFields()
		Call EnableTextBox(TXT_Temperature, False, False, False)
		Call EnableTextBox(TXT_Pressure, False, False, False)
		Call EnableTextBox(TXT_Density, False, False, False)
		Call EnableTextBox(TXT_Viscosity, False, False, False)
		Call EnableTextBox(TXT_BulkModulus, False, False, False)
		Call EnableTextBox(TXT_VaporPressure, False, False, False)
		Call EnableTextBox(TXT_SlurryDensityAdv, False, False, False)
		Call EnableTextBox(TXT_SlurryViscosityAdv, False, False, False)
		Call EnableTextBox(TXT_SlurryVaporPressureAdv, False, False, False)
		Call EnableTextBox(TXT_SlurryBulkModulusAdv, False, False, False)
		LBL_Temperature.Enabled = False
		CMB_TemperatureUnits.Enabled = False
		' Values are cleared as well as disabled, so no stale properties stay on screen.
		TXT_Temperature.Text = ""
		LBL_Pressure.Enabled = False
		CMB_PressureUnits.Enabled = False
		TXT_Pressure.Text = ""
		CMB_DensityUnits.Enabled = False
		TXT_Density.Text = ""
		CMB_ViscosityUnits.Enabled = False
		TXT_Viscosity.Text = ""
		CMB_BulkModulusUnits.Enabled = False
		TXT_BulkModulus.Text = ""
		CMB_VaporPressureUnits.Enabled = False
		TXT_VaporPressure.Text = ""
		TXT_SlurryDensityAdv.Text = ""
		TXT_SlurryViscosityAdv.Text = ""
		TXT_SlurryVaporPressureAdv.Text = ""
		TXT_SlurryBulkModulusAdv.Text = ""
		BTN_Calculate.Enabled = False
	End Sub
	
	Private Sub UpdateChempak()
		Dim iffls, ipfo As Integer
		Dim fractions(,) As Double

        ' The system form always uses fluid object 1; the pipe form uses the pipe's fluid object
        ' index.
        If (mvarFormUsageType) = 1 Then
			'System UI
			iffls = 1
			ipfo = 1
		Else
			'Pipe UI
			iffls = PipeFluidObjectIndex
			ipfo = PipeFluidObjectIndex
		End If

		Call ChempakInitialize(iffls, ipfo)

		Dim totfr, k As Integer

		ReDim fractions(1, 1)

		' When the fluid library option is not selected, the fractions array stays 1 by 1 and
		' zero-filled with a count of 0. A fluid with no mixture count is passed as one component
		' of fraction 1.
		If OPT_Database_Chempak.Checked Then
			If ComponentData.SystemData.ProjectFluid(ipfo).CPNumFluidsInMixture = 0 Then
				fractions(1, 1) = 1
				totfr = 1
			Else
				totfr = ComponentData.SystemData.ProjectFluid(ipfo).CPNumFluidsInMixture
				' Fractions use indexes 1 through totfr; index 0 is not filled.
				ReDim fractions(1, totfr)
				For k = 1 To totfr
					fractions(1, k) = ComponentData.SystemData.ProjectFluid(ipfo).CPMixture(k).MixtureFraction
				Next k
			End If
		End If

		Call Chempak.AFTSetPipeConcentrations(fractions, totfr)

		ChempakInitializedFlag = True

	End Sub
	
	
	Private Function UpdatePipeWaveSpeeds(ByRef TempSystemData As ComponentData.SystemProperties) As Object
		Dim dens1 As Single
		Dim bulk1 As Single
		Dim dens2 As Single
		Dim bulk2 As Single
		Dim toUpdate As Boolean
		
		' The return value is always False; the effect is in the pipe updates.
		UpdatePipeWaveSpeeds = CObj(False)
		toUpdate = False
		
		'if density or bulk modulus changes or if
		If Not UnitsExist(TempSystemData.DensityUnits) And UnitsExist(SystemData.DensityUnits) Then
			toUpdate = True
		ElseIf Not UnitsExist(TempSystemData.BulkModulusUnits) And UnitsExist(SystemData.BulkModulusUnits) Then 
			toUpdate = True
		Else
			If UnitsExist(TempSystemData.DensityUnits) Then dens1 = TempSystemData.Density * Convert_To_lbm_ft3(TempSystemData.DensityUnits)
			If UnitsExist(TempSystemData.BulkModulusUnits) Then bulk1 = ConvertPressure(TempSystemData.BulkModulus, TempSystemData.BulkModulusUnits)
			
			With SystemData
				If UnitsExist(.DensityUnits) Then dens2 = .Density * Convert_To_lbm_ft3(.DensityUnits)
				If UnitsExist(.BulkModulusUnits) Then bulk2 = ConvertPressure(.BulkModulus, .BulkModulusUnits)
			End With 
			
			' Both sides are compared in lbm/ft3 and in converted pressure, so a change of units
			' alone does not trigger an update. When a side has no units its value stays 0.
			If Not NearRealNumbers(dens1, dens2, 0.99999) Then
				toUpdate = True
			Else
				If Not NearRealNumbers(bulk1, bulk2, 0.99999) Then
					toUpdate = True
				End If
			End If
			
			If TempSystemData.VariableProperties <> SystemData.VariableProperties Then toUpdate = True
		End If
		
		' A wave speed change voids the results summaries and the transient data, so their menus
		' and checklist flags are cleared as well.
		If toUpdate Then
			Call SetAllPipesWaveSpeed(FORMMDI.AnalysisType)
			FORMMDI(menuResultsSummaries) = False
            ScenarioMgr.ClearChecklistFlagForAllChildren(ChecklistEnum.checkListSectionPipes, True)
            FORMMDI(menuTransientAll) = False
            ScenarioMgr.ClearChecklistFlagForAllChildren(ChecklistEnum.checkListTransientControl, True)
		End If

	End Function
	
	Friend Sub ShowSystemData()
		mvarFormUsageType = 1
		
		'Load current system data
		SaveSystemData.CopyMeFrom(SystemData, AnalysisSetup.Section.ALL_SECTIONS_IN_GROUP, True)
		
		'   Initialize form values
		Call InitializeSysPropsForm()
		
		'initialize current fluid object
		CurrentFluidObj = New Fluid
		CurrentFluidObj = SystemData.ProjectFluid(1)
		
		'if settling slurry simple then load research lab properties
		Dim FirstTime As Integer
		' An empty fluid, meaning one with no temperature units, in simple settling mode is given
		' liquid water data before the form loads.
		If SlurryMode() = slurrymodeEnum.slurrymodeSettling And SystemData.SlurryType = slrSlurryTypeEnum.slurrytypeSimple Then
			If UnitsExist(CurrentFluidObj.TemperatureUnits) = False Then 'empty fluid
				Call SetUpCustomFluidData("Water (liquid)", CurrentFluidObj, 0, FirstTime)
			End If
		End If
		
		'Determine if slurry mode because these objects are used in slurry mode only.
		If SlurryMode() >= 1 Then
			PNL_SlurryModes.Location = New System.Drawing.Point(655, 5)
			PNL_SlurryModes.Visible = True
			
			Call PlaceSlurryControls()
		End If
		
		'make sure NFPs is set to minimum of 1
		If SystemData.NumberOfProjectFluids = 0 Then SystemData.NumberOfProjectFluids = 1
		
		Call Load_SystemData()
		
		'display V,G box
		If VariableGUsed = True Then
			BTN_VariableG.Visible = True
		End If

        HelpContextID = 44
	End Sub
	
	Friend Sub ShowPipeFluid(ByRef FormPipeObj As Pipe_Cls)
		mvarFormUsageType = 2
		
		'Load current system data
		SaveSystemData.CopyMeFrom(SystemData, AnalysisSetup.Section.ALL_SECTIONS_IN_GROUP, True)
		   
		'initialize current fluid object
		CurrentFluidObj = Nothing
		CurrentFluidObj = New Fluid
		
		'set pipe object refer
		LocalPipeObj = FormPipeObj
		
		'   Initialize form values
		Call InitializeSysPropsForm()

        With SystemData
			
			'set index for current pipe object
			If IsSettlingSlurryMode() = True Then
				' In settling slurry mode or viscosity model 6, the stored pipe fluid index is
				' reused. It is looked up by name and type only when it is 0.
				PipeFluidObjectIndex = LocalPipeObj.FluidIndex
				If PipeFluidObjectIndex = 0 Then 
					PipeFluidObjectIndex = FindProjectFluidIndex(SaveSystemData, LocalPipeObj.FluidName, LocalPipeObj.FluidType, 0, Nothing)
					LocalPipeObj.FluidIndex = PipeFluidObjectIndex
				End If
			ElseIf LocalPipeObj.ViscosityData.aes = 6 Then 
				PipeFluidObjectIndex = LocalPipeObj.FluidIndex
				If PipeFluidObjectIndex = 0 Then 
					PipeFluidObjectIndex = FindProjectFluidIndex(SaveSystemData, LocalPipeObj.FluidName, LocalPipeObj.FluidType, 0, Nothing)
					LocalPipeObj.FluidIndex = PipeFluidObjectIndex
				End If
			Else
				' In all other cases the index is looked up again from the snapshot and written
				' back to the pipe.
				PipeFluidObjectIndex = FindProjectFluidIndex(SaveSystemData, LocalPipeObj.FluidName, LocalPipeObj.FluidType, 0, Nothing)
				LocalPipeObj.FluidIndex = PipeFluidObjectIndex
			End If
		
			'copy current project data to current fluid object if available
			If PipeFluidObjectIndex > 1 Then
				CurrentFluidObj = SystemData.ProjectFluid(PipeFluidObjectIndex)
			Else
				'special case of data not yet set in temp array or master array
				PipeFluidObjectIndex = 1
				CurrentFluidObj.CopyMeFromFluidData(SystemData.ProjectFluid(PipeFluidObjectIndex), False, False, False)
			End If
		
			'load old fluid props in if old pipe is selected
			'Must do this or incorrect data prevails
			.Temperature = LocalPipeObj.FluidTemperature
			.TemperatureUnits = LocalPipeObj.FluidTemperatureUnits
			.Pressure = LocalPipeObj.FluidPressure
			.PressureUnits = LocalPipeObj.FluidPressureUnits
			.Density = LocalPipeObj.FluidDensity
			.DensityUnits = LocalPipeObj.FluidDensityUnits
			.Viscosity = LocalPipeObj.FluidViscosity
			.ViscosityUnits = LocalPipeObj.FluidViscosityUnits
			.BulkModulus = LocalPipeObj.FluidBulkModulus
			.BulkModulusUnits = LocalPipeObj.FluidBulkModulusUnits
			.VaporPressure = LocalPipeObj.FluidVaporPressure
			.VaporPressureUnits = LocalPipeObj.FluidVaporPressureUnits
			.ViscosityData.CopyMeFrom(LocalPipeObj.ViscosityData)
		End With
		
		'   Remove unwanted control groupings
		BTN_SameAsParent.Visible = False
		BTN_EditSolidDB.Visible = False
		SSTab_SystemData.TabVisible = False
		Me.Text = "Pipe Fluid Properties"
		LBL_ProjectFluids.Text = "Fluid in &Current Pipe"
		' Shrink the frame to end 5 pixels below LBL_Optional once the system-only controls are
		' hidden.
		FRM_Constant.Height = LBL_Optional.Top + LBL_Optional.Height + 5
		
		'disable ability to change pipe or project fluids if settling slurry mode (an observation)
		If SlurryMode() = slurrymodeEnum.slurrymodeSettling Then
			' In settling slurry mode the slurry type cannot be changed from a pipe.
			OPT_SlurryType_Basic.Enabled = False
			OPT_SlurryType_Advanced.Enabled = False
		End If
		
		'   call Load System Data to finish loading units, etc (also need to prohibit change to setting)
		Call Load_SystemData()
	End Sub
End Class

' Validates the slurry and fluid definition inputs and works out the temperature range allowed for
' the selected property source. ValidateControlInputs marks bad text boxes with an icon and, once
' the inputs for the chosen database pass, triggers the matching calculate button. DataOnCloseOK
' runs the stricter range checks when the form is closed. The steam, Chempak and RefProp limit
' routines each convert the entered pressure and write minimum and maximum temperatures into the
' shared TempMinTemperature and TempMaxTemperature fields. They then convert those to preferred
' units and call UpdateTemperatureRange. The ChangingProperties flag, set while calculated boxes
' are blanked, makes ValidateControlInputs return at once.
Imports EGIS.ShapeFileLib
Imports NationalInstruments.Analysis.Dsp
Imports NationalInstruments.Analysis.Dsp.Filters
Imports NationalInstruments.Analysis.Math
Imports System.Math
Imports System.Runtime.InteropServices
Imports System.Runtime.InteropServices.Marshal

Partial Class AS_SSLSolidsSlurryDefUC
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Radio button for the standard fluid database; when it is checked, ValidateControlInputs
    ''' calculates only if the project fluid tree has a node and the temperature is numeric and
    ''' within range.
    ''' </summary>
    Public WithEvents OPT_Database_RENVEVIAStandard As System.Windows.Forms.RadioButton

Private Sub ShowSteamCalcTempLimits()
		Dim PMPa As Single
		Dim PMPa_dbl As Double

		Cursor.Current = Cursors.WaitCursor

		Dim ForPhase As Integer = GetOption(FRM_ChempakPhase, -1)
		' CSingle raises an error if the pressure box is not numeric, so the pressure must already
		' be a valid number when this runs.
		PMPa = CSingle(TXT_Pressure.Text)
		PMPa_dbl = ConvertPressure(PMPa, CMB_PressureUnits.Text, "", -1)
		' Both limits are written to the shared fields in the internal unit, then converted in
		' place to the preferred temperature unit before UpdateTemperatureRange runs.
		CalcSteamCalcTempLimits(ForPhase, PMPa_dbl, TempMaxTemperature, TempMinTemperature)
		TempMaxTemperature = ConvertTemperature(TempMaxTemperature, "", PARAMETERDATA.PreferredUnits(eParameterId.Temperature))
		TempMinTemperature = ConvertTemperature(TempMinTemperature, "", PARAMETERDATA.PreferredUnits(eParameterId.Temperature))

		UpdateTemperatureRange()
		Cursor.Current = Cursors.Default

	End Sub

	''' <summary>
	''' The result is decided only at the end, from ErrorFlag and CloseFormFlag, so every check
	''' below runs and reports instead of stopping at the first failure.
	''' </summary>
	Private Function DataOnCloseOK() As Boolean
		' In EXE_Mode any runtime error, such as a non-numeric turbulent value read for the
		' laminar bound, is skipped and execution continues with the next statement.
		If EXE_Mode Then On Error Resume Next
		DataOnCloseOK = True
		' CloseFormFlag is set True before the checks and read again at the end; if it is False by
		' then, the close is refused.
		CloseFormFlag = True

		Dim ErrorFlag As Boolean = False

		'Check Inputs
		If OPT_ConstantAmbientPressure.Checked Or OPT_SubZeroDensity.Checked Then
			' Ambient pressure is required both for constant ambient pressure and for the sub-zero
			' density option.
			ChkSpecWinPress(TXT_AmbientPressure, CMB_AmbientPressureUnits, "Ambient Pressure", ErrorFlag)
		End If

		If OPT_SubZeroDensity.Checked Then
			CheckParameterMagnitude(TXT_SubZeroDensity, "Sub-Zero Density", 0, GlobalDeclarations.magnitudeValueTypeEnum.Exclusive, 0, GlobalDeclarations.magnitudeValueTypeEnum.NoBound, ErrorFlag)
		End If

    CheckParameterMagnitude(TXT_Density, "Density", 0, GlobalDeclarations.magnitudeValueTypeEnum.Exclusive, 0, GlobalDeclarations.magnitudeValueTypeEnum.NoBound, ErrorFlag)
		' The laminar Reynolds number must lie strictly between zero and the turbulent value; with
		' turbulent 4000, laminar 2000 passes while 0 or 4000 fail.
		CheckParameterMagnitude(TXT_Laminar, "Laminar Reynolds Number", 0, GlobalDeclarations.magnitudeValueTypeEnum.Exclusive, CSingle(TXT_Turbulent.Text), GlobalDeclarations.magnitudeValueTypeEnum.Exclusive, ErrorFlag)
		' The upper bound of 1 is marked NoBound, so turbulent only has to be above zero.
		CheckParameterMagnitude(TXT_Turbulent, "Turbulent Reynolds Number", 0, GlobalDeclarations.magnitudeValueTypeEnum.Exclusive, 1, GlobalDeclarations.magnitudeValueTypeEnum.NoBound, ErrorFlag)
		CheckParameterMagnitude(TXT_Viscosity, "Viscosity", 0, GlobalDeclarations.magnitudeValueTypeEnum.Exclusive, 0, GlobalDeclarations.magnitudeValueTypeEnum.NoBound, ErrorFlag)

		ChkSpecWinPress(TXT_VaporPressure, CMB_VaporPressureUnits, "Vapor Pressure", ErrorFlag)
		CheckParameterMagnitude(TXT_BulkModulus, "Bulk Modulus of Elasticity", 0, GlobalDeclarations.magnitudeValueTypeEnum.Exclusive, 0, GlobalDeclarations.magnitudeValueTypeEnum.NoBound, ErrorFlag)

		'Solids and Slurry input screen only
		Select Case CMB_ViscModel.SelectedIndex

			' Extra checks depend on the selected slurry viscosity model, compared by list index
			' against the model enumeration; any other model adds no checks.
			Case eSlurryViscosityModel.RENVEVIA
				CheckParameterMagnitude(TXT_Correction, "Correction Factor", 0, GlobalDeclarations.magnitudeValueTypeEnum.Exclusive, 0, GlobalDeclarations.magnitudeValueTypeEnum.NoBound, ErrorFlag)
				' Dryness must be above 0 and at most 100, so 100 passes and 0 fails.
				CheckParameterMagnitude(TXT_Dryness, "Pulp & Dryness", 0, GlobalDeclarations.magnitudeValueTypeEnum.Exclusive, 100, GlobalDeclarations.magnitudeValueTypeEnum.Inclusive, ErrorFlag)

			Case eSlurryViscosityModel.Modified_RENVEVIA
				CheckParameterMagnitude(TXT_Dryness, "Pulp & Dryness", 0, GlobalDeclarations.magnitudeValueTypeEnum.Exclusive, 100, GlobalDeclarations.magnitudeValueTypeEnum.Inclusive, ErrorFlag)

			Case eSlurryViscosityModel.Ostwald_de_Waele_Power_Law
				CheckParameterMagnitude(TXT_ViscModelValue_K, "K value", 0, GlobalDeclarations.magnitudeValueTypeEnum.Exclusive, 0, GlobalDeclarations.magnitudeValueTypeEnum.NoBound, ErrorFlag)

			Case eSlurryViscosityModel.Bingham_Plastic
				' The Bingham model reuses the K and n text boxes for rigidity and yield stress,
				' and both must be above zero.
				CheckParameterMagnitude(TXT_ViscModelValue_K, "Coefficent of Rigidity", 0, GlobalDeclarations.magnitudeValueTypeEnum.Exclusive, 0, GlobalDeclarations.magnitudeValueTypeEnum.NoBound, ErrorFlag)
				CheckParameterMagnitude(TXT_ViscModelValue_n, "Yield Stress", 0, GlobalDeclarations.magnitudeValueTypeEnum.Exclusive, 0, GlobalDeclarations.magnitudeValueTypeEnum.NoBound, ErrorFlag)

		End Select

		' Solids information is always checked for solids entry with liquid exit, and for the four
		' listed types only in settling slurry mode; other fluid types skip it.
		Select Case GetFluidTypeFromForm()
			Case GlobalDeclarations.ePipeFluidType.Pure_Fluid, _
					 GlobalDeclarations.ePipeFluidType.Incompressible_Basic, _
					 GlobalDeclarations.ePipeFluidType.Slurries, _
					 GlobalDeclarations.ePipeFluidType.CompressibleGas

				If IsSettlingSlurryMode() Then
					If Not IsSolidsInfoOK() Then ErrorFlag = True
				End If

			Case GlobalDeclarations.ePipeFluidType.Solids_Entry_Liquid_Exit

				If Not IsSolidsInfoOK() Then ErrorFlag = True

			Case Else
				'else do nothing for everything else
		End Select

    If Not CloseFormFlag Then ErrorFlag = True

    If ErrorFlag = True Then
			DataOnCloseOK = False
		Else
			DataOnCloseOK = True
		End If

	End Function

	''' <summary>
	''' Re-validates the inputs after a change: it exits while loading or while properties are being
	''' cleared, blanks calculated values and hides old error icons. Then, for the selected source,
	''' it shows icons on bad boxes or runs the calculation when every needed input is valid.
	''' </summary>
	Private Sub ValidateControlInputs()
		Select Case True
			Case LoadFlag Or ChangingProperties
				Exit Sub
		End Select

		' Calculated values are cleared first so that stale results are not left beside inputs
		' that fail validation.
		ClearCalculatedProperties()

		HideControlUndefinedIcon(TXT_Density)
		HideControlUndefinedIcon(TXT_Viscosity)
		HideControlUndefinedIcon(TXT_Pressure)
		HideControlUndefinedIcon(TXT_Temperature)
		HideControlUndefinedIcon(TXT_VaporPressure)

		' Basic slurry entry in a mode above bubble mode depends only on the simple temperature;
		' every other case goes through the database options below.
		If SlurryMode() > ePipingSystemComponentDisplayMode.BubbleMode And OPT_SlurryType_Basic.Checked = True Then

			If ValueOK(TXT_SimpleTemperature.Text, CStr(Single.MinValue), True, CStr(Single.MaxValue), True, ValidationDataType.Float) = False Then
				ShowControlUndefinedIcon(TXT_SimpleTemperature, ArrowDirection.Right)
			Else
				HideControlUndefinedIcon(TXT_SimpleTemperature)

				Dim TempVal As Single
				' The entered temperature is converted into the fluid object's own units to
				' compare with its MinTemp and MaxTemp; a value outside that inclusive range shows
				' no icon and simply skips the calculation.
				TempVal = ConvertTemperature(CSingle(TXT_SimpleTemperature.Text), CMB_SimpleTemperatureUnits.Text, CurrentFluidObj.TemperatureUnits)

				If TempVal >= CurrentFluidObj.MinTemp And TempVal <= CurrentFluidObj.MaxTemp Then
					BTN_CalcSlurryProps_Click(Nothing, Nothing)
				End If

			End If

		Else


			If OPT_Database_Unspecified.Checked = True Then

				'check the data in the text boxes and calculate
				Dim DensVal As Boolean
				' Density and viscosity must be strictly above zero because the lower bound is
				' exclusive, so 0 shows the icon while 0.001 passes.
				DensVal = ValueOK(TXT_Density.Text, "0", False, CStr(Single.MaxValue), True, ValidationDataType.Float)
				If DensVal = False Then
					ShowControlUndefinedIcon(TXT_Density, ArrowDirection.Right)
				End If

				Dim ViscVal As Boolean
				ViscVal = ValueOK(TXT_Viscosity.Text, "0", False, CStr(Single.MaxValue), True, ValidationDataType.Float)
				If ViscVal = False Then
					ShowControlUndefinedIcon(TXT_Viscosity, ArrowDirection.Right)
				End If

				Dim VaporVal As Boolean = True

        ' Vapor pressure is optional: an empty box leaves VaporVal True, and a filled box may be
        ' zero because its lower bound is inclusive.
        If TXT_VaporPressure.Text <> "" Then
          VaporVal = ValueOK(TXT_VaporPressure.Text, "0", True, CStr(Single.MaxValue), True, ValidationDataType.Float)
          If VaporVal = False Then
            ShowControlUndefinedIcon(TXT_VaporPressure, ArrowDirection.Right)
          End If
        End If

        ' The calculation runs only when all three values passed; the icons above are still shown
        ' for each box that failed.
        If DensVal = True And ViscVal = True And VaporVal = True Then BTN_Calculate_Click(Nothing, Nothing)

			End If

			If OPT_Database_RENVEVIAStandard.Checked = True Then
				' Without a project fluid node there is nothing to calculate, so neither an icon
				' nor a calculation follows.
				If TVW_ProjectFluids.Nodes.Count > 0 Then
					If ValueOK(TXT_Temperature.Text, CStr(Single.MinValue), True, CStr(Single.MaxValue), True, ValidationDataType.Float) = False Then
						ShowControlUndefinedIcon(TXT_Temperature, ArrowDirection.Right)
					ElseIf OutOfTemperatureRange() = False Then
						BTN_Calculate_Click(Nothing, Nothing)
					End If

				End If
			End If
			' Steam needs both pressure and temperature to be numeric; both are tested before
			' deciding, so both icons can appear together.
			If OPT_Database_ASMESteam.Checked = True Then
				Dim PressVal As Boolean
				PressVal = ValueOK(TXT_Pressure.Text, CStr(Single.MinValue), True, CStr(Single.MaxValue), True, ValidationDataType.Float)
				If PressVal = False Then
					ShowControlUndefinedIcon(TXT_Pressure, ArrowDirection.Right)
				End If

				Dim TempVal As Boolean
				TempVal = ValueOK(TXT_Temperature.Text, CStr(Single.MinValue), True, CStr(Single.MaxValue), True, ValidationDataType.Float)
				If TempVal = False Then
					ShowControlUndefinedIcon(TXT_Temperature, ArrowDirection.Right)
				End If

				If PressVal = True And TempVal = True Then
					If OutOfTemperatureRange() = False Then
						BTN_Calculate_Click(Nothing, Nothing)
					End If
				End If
			End If
			' Chempak and RefProp share the same pressure and temperature checks, applied only
			' once a project fluid is present.
			If OPT_Database_Chempak.Checked = True Or OPT_Database_RefProp.Checked = True Then
				If TVW_ProjectFluids.Nodes.Count > 0 Then
					Dim PressVal As Boolean
					PressVal = ValueOK(TXT_Pressure.Text, CStr(Single.MinValue), True, CStr(Single.MaxValue), True, ValidationDataType.Float)
					If PressVal = False Then
						ShowControlUndefinedIcon(TXT_Pressure, ArrowDirection.Right)
					End If

					Dim TempVal As Boolean
					TempVal = ValueOK(TXT_Temperature.Text, CStr(Single.MinValue), True, CStr(Single.MaxValue), True, ValidationDataType.Float)
					If TempVal = False Then
						ShowControlUndefinedIcon(TXT_Temperature, ArrowDirection.Right)
					End If

					If PressVal = True And TempVal = True Then
						If OutOfTemperatureRange() = False Then
							BTN_Calculate_Click(Nothing, Nothing)
						End If
					End If

				End If
			End If
		End If

	End Sub


	''' <summary>
	''' Makes the current fluid object a single fluid named after the first node of the project
	''' fluid tree, with its alias looked up from that name; the tree must hold a node because
	''' Nodes(0) is read without a count check.
	''' </summary>
	Private Sub SaveStandardFluid()
		If EXE_Mode Then On Error Resume Next


		With CurrentFluidObj
			.FluidName = TVW_ProjectFluids.Nodes(0).Text
			.FluidNameAlias = GetAliasName(.FluidName)
			' Existing mixture components are removed so that the stored fluid is only the named
			' one.
			.ClearAllMixtures()
		End With

	End Sub


	''' <summary>
	''' Works out the Chempak temperature limits for the entered pressure after saving the selected
	''' fluid, temporarily replacing the system interpolation accuracy with the one chosen on the
	''' form.
	''' </summary>
	Private Sub CalcChempakTempLimits()
		Dim PMPa As Single
		Dim PMPa_dbl As Double

		Dim ObjError As Integer
		Dim ForPhase As Integer

		Dim TmpInterpAcc As Integer

		Cursor.Current = Cursors.WaitCursor

		ForPhase = eForceNoOption

		PMPa = CSingle(TXT_Pressure.Text)
		PMPa_dbl = ConvertPressure(PMPa, CMB_PressureUnits.Text, "", -1)

		' The fluid is saved before the count check, so limits are computed only when saving
		' leaves at least one project fluid.
		SaveChempakFluid()

		If SYSTEMDATA.NumberOfProjectFluids = 0 Then
			Cursor.Current = Cursors.Default
			Exit Sub
		End If

		' Chempak is initialized on the first call that needs it.
		If ChempakInitializedFlag = False Then UpdateChempak()

		' The system accuracy is kept here and restored on both the error and success paths below,
		' so the form's choice affects only these lookups.
		TmpInterpAcc = SYSTEMDATA.InterpolationAccuracy
		SYSTEMDATA.InterpolationAccuracy = GetOption(FRM_PropertyAccuracy, -1)

		If IsLDBFluid() Then
			TempMaxTemperature = RENVEVIAGetChempakPropertyPT(1, PMPa_dbl, 0, 1, ObjError, eForceNoOption, True, 1)
		Else
			If ForPhase = eForceNoOption Then
				TempMaxTemperature = RENVEVIAGetChempakPropertyPT(1, PMPa_dbl, 0, -1, ObjError, ForPhase, True, 1)
			ElseIf ForPhase = eForceBoilingLiquid Then
				TempMaxTemperature = RENVEVIAGetChempakPropertyPT(1, PMPa_dbl, 0, 1, ObjError, ForPhase, True, 1)
			End If
		End If

		If ForPhase = eForceNoOption Then
			TempMinTemperature = RENVEVIAGetChempakPropertyPT(1, PMPa_dbl, 0, 2, ObjError, ForPhase, True, 1)
		ElseIf ForPhase = eForceBoilingLiquid Then
			TempMinTemperature = RENVEVIAGetChempakPropertyPT(1, PMPa_dbl, 0, -1, ObjError, ForPhase, True, 1)
		End If

		' A positive ObjError reports the error and skips the conversion and
		' UpdateTemperatureRange; focus moves to the box matching the error code, if that box is
		' enabled and visible.
		If ObjError > 0 Then
			SYSTEMDATA.InterpolationAccuracy = TmpInterpAcc
			ChempakError(ObjError)
			Cursor.Current = Cursors.Default

			Select Case ObjError
				Case ePropertyParameterID.Temperature, ePropertyReturn.SpecificVolume
					If TXT_Temperature.Enabled = True And TXT_Temperature.Visible = True Then
						TXT_Temperature.Focus()
					End If
				Case ePropertyParameterID.Pressure, ePropertyReturn.Density
					If TXT_Pressure.Enabled = True And TXT_Pressure.Visible = True Then
						TXT_Pressure.Focus()
					End If
				Case Else
			End Select

		Else
			SYSTEMDATA.InterpolationAccuracy = TmpInterpAcc

			TempMaxTemperature = ConvertTemperature(TempMaxTemperature, "", PARAMETERDATA.PreferredUnits(eParameterId.Temperature))
			TempMinTemperature = ConvertTemperature(TempMinTemperature, "", PARAMETERDATA.PreferredUnits(eParameterId.Temperature))

			UpdateTemperatureRange()
			Cursor.Current = Cursors.Default
		End If

	End Sub


	''' <summary>
	''' Works out the RefProp temperature limits at the entered pressure after checking that
	''' pressure against the equation of state minimum and maximum for the current composition.
	''' </summary>
	Private Sub ShowRefPropTempLimits()
		Dim TempVal As Single
		Dim TempVal_dbl As Double
		Dim PressVal As Single
		Dim PressVal_dblMin, PressVal_dblMax As Double
    Dim ForPhase As Integer

    ForPhase = eForceNoOption

		Cursor.Current = Cursors.WaitCursor
		TempVal = CSingle(TXT_Temperature.Text)
		TempVal_dbl = ConvertTemperature(TempVal, CMB_TemperatureUnits.Text, "")
		PressVal = CSingle(TXT_Pressure.Text)
		PressVal_dblMin = ConvertPressure(PressVal, CMB_PressureUnits.Text, "", -1)
		PressVal_dblMax = ConvertPressure(PressVal, CMB_PressureUnits.Text, "", -1)

		SaveRefPropFluid()

		If SYSTEMDATA.NumberOfProjectFluids = 0 Then
			Cursor.Current = Cursors.Default
			Exit Sub
		End If

		' The composition arrays are configured before the equation of state queries, which all
		' read CurrentFluidObj.RefPropComposition.
		Call RefProp.ConfigureProjectFluidCompositionArrays()

		Dim Phase As Integer

		Dim MaxP, MinP As Double
		Phase = 1
		MaxP = RefProp.GetEOSMaxP(CurrentFluidObj.RefPropComposition)
		MinP = RefProp.GetEOSMinP(CurrentFluidObj.RefPropComposition)

		' A pressure outside the limits clears the range label and shows the limit, converted from
		' psia to preferred units and rounded to six decimals; the temperature fields keep their
		' earlier values and UpdateTemperatureRange is not called.
		If PressVal_dblMax > MaxP Then
			LBL_TempRange.Text = ""
			Dim TempStr1 As String
			Dim TempStr1_dbl As Double
			TempStr1_dbl = ConvertPressure(MaxP, "psia", PARAMETERDATA.PreferredUnits(eParameterId.Pressure))
			TempStr1 = "Pressure is above the maximum of " & Round(TempStr1_dbl, 6) & " " & PARAMETERDATA.PreferredUnits(eParameterId.Pressure)
			ShowMessage(TempStr1, vbOKOnly, vbExclamation, Me)
			LBL_TempRange.Text = ""
		ElseIf PressVal_dblMax < MinP Then
			LBL_TempRange.Text = ""
			Dim TempStr2 As String
			Dim TempStr2_dbl As Double
			TempStr2_dbl = ConvertPressure(MinP, "psia", PARAMETERDATA.PreferredUnits(eParameterId.Pressure))
			TempStr2 = "Pressure is below the minimum of " & Round(TempStr2_dbl, 6) & " " & PARAMETERDATA.PreferredUnits(eParameterId.Pressure)
			ShowMessage(TempStr2, vbOKOnly, vbExclamation, Me)
		Else
			TempMinTemperature = RefProp.GetMinTemp_FromPandPhase(PressVal_dblMax, CurrentFluidObj.RefPropComposition, ForPhase)
			TempMaxTemperature = RefProp.GetMaxTemp_FromPandPhase(PressVal_dblMax, CurrentFluidObj.RefPropComposition, ForPhase)

			' RefProp limits are converted from degrees Rankine, unlike the Chempak and steam
			' paths, which convert from the internal empty unit.
			TempMaxTemperature = ConvertTemperature(TempMaxTemperature, "deg. R", PARAMETERDATA.PreferredUnits(eParameterId.Temperature))
			TempMinTemperature = ConvertTemperature(TempMinTemperature, "deg. R", PARAMETERDATA.PreferredUnits(eParameterId.Temperature))

			UpdateTemperatureRange()
		End If

		Cursor.Current = Cursors.Default
	End Sub


	''' <summary>
	''' Blanks every property result box unconditionally, keeping the slurry viscosity boxes whose
	''' override checkbox is checked so that a user-entered viscosity survives.
	''' </summary>
	Private Sub ClearProperties()
		' While this flag is True, ValidateControlInputs returns at once, so any validation
		' reached while the boxes are being blanked does nothing.
		ChangingProperties = True

		'Clear the Text Boxes
		TXT_Density.Text = ""
		TXT_Viscosity.Text = ""
		TXT_BulkModulus.Text = ""
		TXT_VaporPressure.Text = ""
		TXT_SpecificHeat.Text = ""
		TXT_ThermalConductivity.Text = ""
		TXT_SlurryDensityAdv.Text = ""

		If CHK_ViscosityOverrideAdv.CheckState = CheckState.Unchecked Then
			TXT_SlurryViscosityAdv.Text = ""
		End If

		TXT_SlurryVaporPressureAdv.Text = ""
		TXT_SlurryBulkModulusAdv.Text = ""

		TXT_PureFluidDensity.Text = ""
		TXT_PureFluidViscosity.Text = ""
		TXT_PureFluidVP.Text = ""
		TXT_PureFluidBulkModulus.Text = ""
		TXT_SlurryDensity.Text = ""

		If CHK_SlurryViscosityOverride.CheckState = CheckState.Unchecked Then
			TXT_SlurryViscosity.Text = ""
		End If

		TXT_SlurryVP.Text = ""
		TXT_SlurryBulkModulus.Text = ""

		ChangingProperties = False


	End Sub


	''' <summary>
	''' Performs the same clearing as ClearProperties, but only when GetFluidTypeFromForm returns a
	''' non-zero fluid type; for zero nothing is cleared, though the flag is still set and reset.
	''' </summary>
	Private Sub ClearCalculatedProperties()
		'This clears all calculated properties so the user will have to calculate again

		ChangingProperties = True

		Select Case GetFluidTypeFromForm()

			Case Is <> 0


				TXT_Density.Text = ""
				TXT_Viscosity.Text = ""
				TXT_BulkModulus.Text = ""
				TXT_VaporPressure.Text = ""
				TXT_SpecificHeat.Text = ""
				TXT_ThermalConductivity.Text = ""
				TXT_SlurryDensityAdv.Text = ""

				If CHK_ViscosityOverrideAdv.CheckState = CheckState.Unchecked Then
					TXT_SlurryViscosityAdv.Text = ""
				End If

				TXT_SlurryVaporPressureAdv.Text = ""
				TXT_SlurryBulkModulusAdv.Text = ""

				TXT_PureFluidDensity.Text = ""
				TXT_PureFluidViscosity.Text = ""
				TXT_PureFluidVP.Text = ""
				TXT_PureFluidBulkModulus.Text = ""
				TXT_SlurryDensity.Text = ""

				If CHK_SlurryViscosityOverride.CheckState = CheckState.Unchecked Then
					TXT_SlurryViscosity.Text = ""
				End If

				TXT_SlurryVP.Text = ""
				TXT_SlurryBulkModulus.Text = ""

		End Select

		ChangingProperties = False


	End Sub


End Class

' Keeps the pump-configuration status label and Accept button in step with the configuration
' state. It also turns combo-box text and column data types into enums and unit families for the
' data grid's dropdowns, and checks pump efficiency and pressure-ratio columns. The shared grid
' GRD_Data carries the values, and row 2 of each column holds the unit text. The validators read
' that unit text to scale values, and the efficiency check can rewrite it. TransferOtherSolidData
' writes solid-property controls, curve-fit constants and the mesh grid into a Solid taken from
' mvarSolidObj. ButtonFlash starts and stops a timer that flashes the Create button.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1FlexGrid.Classic

Partial Friend Class CurveFit_Form
	Inherits System.Windows.Forms.Form

	''' <summary>
	''' The setter always stores the new status first, so the getter reports it even when the early
	''' exits below skip the display refresh. Only pump usages with a non-simple configuration type
	''' get a label and button update.
	''' </summary>
	Private Property PumpConfigDataStatus() As ConfigStatus
		Get
			PumpConfigDataStatus = mvarPumpConfigDataStatus
		End Get
		Set(ByVal Value As ConfigStatus)
			mvarPumpConfigDataStatus = Value
			Select Case mvarFormUsageType
				Case formusageEnum.formusageNonPumpJct
					Exit Property
				Case formusageEnum.formusageReliefValve
					Exit Property
				Case formusageEnum.formusageSpecialValve
					Exit Property
			End Select
			' Simple configurations leave the label and Accept button as they are.
			If mvarConfigType = pumpconfigtype.configSimple Then Exit Property
			Select Case mvarPumpConfigDataStatus
				Case ConfigStatus.statusNONE
					' The prompt depends on whether any configuration exists yet; in both cases
					' there is nothing to accept.
					If mvarNumPumpConfigs = 0 Then
						With LBL_ConfigurationStatus
							.Text = "Click the Create button to define the first configuration."
							.BackColor = System.Drawing.Color.Lime
							.ForeColor = System.Drawing.Color.Black
						End With
						With BTN_Accept
							.Enabled = False
						End With
					Else
						With LBL_ConfigurationStatus
							.Text = "No configuration selected. Select an existing configuration or click the Create button to create a new one."
							.BackColor = System.Drawing.Color.Lime
							.ForeColor = System.Drawing.Color.Black
						End With
						With BTN_Accept
							.Enabled = False
						End With
					End If
				Case ConfigStatus.statusView
					With LBL_ConfigurationStatus
						.Text = "Configuration selected but no changes made. If desired, you can now modify the data for this configuration."
						.BackColor = System.Drawing.Color.Black
						.ForeColor = System.Drawing.Color.White
					End With
					With BTN_Accept
						.Enabled = False
					End With
				Case ConfigStatus.statusEditing
					With LBL_ConfigurationStatus
						.Text = "Editing configuration. Curve fit not completed yet."
						.BackColor = System.Drawing.Color.Red
						.ForeColor = System.Drawing.Color.White
					End With
					With BTN_Accept
						.Enabled = False
					End With
				' These two statuses are the only ones that enable Accept; every other listed
				' status disables it. A status not named in this Select leaves the label and
				' button unchanged.
				Case ConfigStatus.statusCurveDone, ConfigStatus.statusOtherData
					With LBL_ConfigurationStatus
						.Text = "Configuration completed but not yet updated. Click the 'Update Configuration Now' button to keep this data."
						.BackColor = System.Drawing.Color.Yellow
						.ForeColor = System.Drawing.Color.Black
					End With
					With BTN_Accept
						.Enabled = True
					End With
			End Select
		End Set
	End Property

	''' <summary>
	''' Maps the parameter's column data type to a row of LST_CurveFitComponents through
	''' GetCurveFitIndexForType. When reading, any negative index counts as unchecked.
	''' </summary>
	Private Property ItemSelectedToFitCurve(ByVal ParameterIndex As Integer) As Boolean
		Get
			Dim Indx As Integer

			With LST_CurveFitComponents
				Indx = GetCurveFitIndexForType(CType(ParameterIndex, colDataTypeEnum))
				If Indx >= 0 Then
					ItemSelectedToFitCurve = .GetItemChecked(Indx)
				Else
					ItemSelectedToFitCurve = False
				End If
			End With
		End Get
		Set(ByVal Value As Boolean)
			' When writing, a result of -3 is redirected to list item 1. Any other result is used
			' directly as the item index.
			If GetCurveFitIndexForType(CType(ParameterIndex, colDataTypeEnum)) = -3 Then
				LST_CurveFitComponents.SetItemChecked(1, Value)
			Else
				LST_CurveFitComponents.SetItemChecked(GetCurveFitIndexForType(CType(ParameterIndex, colDataTypeEnum)), Value)
			End If
		End Set
	End Property

	''' <summary>
	''' Returns True unless a pump efficiency column fails the range check. It takes the largest
	''' value in the column, scales it by the conversion factor for the unit text in grid row 2, and
	''' multiplies by 100 to get a percentage. For example, a maximum of 1.2 with a factor of 1
	''' gives 120, which triggers the over-100 prompt. A maximum of 0.005 with a factor of 1 gives
	''' 0.5, which triggers the under-1 prompt.
	''' </summary>
	Private Function EfficiencyDataOK(Optional ByRef DisplayMessage As Boolean = True) As Boolean

		Dim RP As Boolean
		Dim PValue, NewPValue As Single
		Dim ReturnCount As Integer
		Dim MsgString As String
		Dim RV As System.Windows.Forms.DialogResult
		Dim DPValue() As Single
		Dim YPVar() As Single
		Dim Col As Integer

		Dim svCursor As System.Windows.Forms.Cursor
		' The current cursor is saved so it can be restored after any message box switches to the
		' default cursor.
		svCursor = System.Windows.Forms.Cursor.Current
		RP = True

		' The empty Then branch means every non-pump usage passes without any check.
		If mvarFormUsageType <> formusageEnum.formusagePump Then
		Else

			' The check runs only when PowerType is 0 and the efficiency column is ticked for
			' curve fitting, and an empty column passes.
			If PowerType = 0 Then
				If ItemSelectedToFitCurve(colDataTypeEnum.colDataTypeEffPower) Then
					Col = GetGridColForDataType(colDataTypeEnum.colDataTypeEffPower)
					LoadDataFromGrid(1, Col, ReturnCount, DPValue, YPVar, False)
					If ReturnCount <> 0 Then
						PValue = MaxMinSet(YPVar, MaxMinEnum.MaxFlag)
						NewPValue = 100 * PValue * Convert_To_Decimal(GetRENVEVIAInternalUnit(22, GRD_Data.Cell(CellPropertySettings.flexcpText, 2, Col)))
						' Above 100 percent, the user is asked whether to continue: Yes keeps True
						' and No gives False. With DisplayMessage off, the result is False without
						' a prompt.
						If NewPValue > 100.0# Then
							If DisplayMessage Then
								System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
								' The format is chosen so the shown value never rounds down to
								' 100. At 101 or more it is a whole number of at least three
								' digits, from 100.01 it has two decimals, and below that up to
								' five decimals, so 100.004 shows as 100.004.
								If NewPValue >= 101.0# Then
									MsgString = Format(NewPValue, "##########000")
								Else
									If NewPValue >= 100.01 Then
										MsgString = Format(NewPValue, "000.00")
									Else
										MsgString = Format(NewPValue, "000.00###")
									End If
								End If
								MsgString = "The maximum pump efficiency entered is " & MsgString & "%."
								MsgString &= " The largest possible value is 100%. Do you want to continue?"
								RV = ShowMessage(MsgString, MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation, Me, , MessageBoxDefaultButton.Button2, Nothing, 0)
								Select Case RV
									Case System.Windows.Forms.DialogResult.Yes
										RP = True
									Case System.Windows.Forms.DialogResult.No
										RP = False
								End Select
							Else
								RP = False
							End If
							System.Windows.Forms.Cursor.Current = svCursor
						ElseIf NewPValue <= 1.0# Then
							If DisplayMessage Then
								System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
								MsgString = "The maximum pump efficiency entered of " & FormatStandard(NewPValue, True) & "% is less than 1%."
								MsgString &= " Do you want to change the unit type from percent to decimal?"
								RV = ShowMessage(MsgString, MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation, Me, , MessageBoxDefaultButton.Button2, Nothing, 0)
								Select Case RV
									Case System.Windows.Forms.DialogResult.Yes
										RP = False
										GRD_Data.Cell(CellPropertySettings.flexcpText, 2, Col, 2, Col) = "Decimal"
									Case Else
										RP = True
								End Select
							Else
								RP = False
							End If
							System.Windows.Forms.Cursor.Current = svCursor
						Else
							System.Windows.Forms.Cursor.Current = svCursor
						End If
					End If
				End If
			End If
		End If

		EfficiencyDataOK = RP

	End Function

	'Checks to make sure that pressure ratio  values are not dropping below 1

	Private Function PressureRatioDataOK(Optional ByVal DisplayMessage As Boolean = True) As Boolean

		' Only pumps whose pressure type is a compression ratio or stagnation ratio are checked,
		' and an empty column passes. The smallest value is scaled by the row 2 unit factor. For
		' example, a minimum of 0.95 with a factor of 1 is below 1 and raises the prompt. Yes
		' keeps True and No gives False, and with DisplayMessage off the result is False silently.
		Dim RP As Boolean
		Dim PValue As Single
		Dim ReturnCount As Integer
		Dim MsgString As String
		Dim RV As System.Windows.Forms.DialogResult
		Dim DPValue() As Single
		Dim XPVar() As Single
		Dim Col As Integer

		Dim svCursor As System.Windows.Forms.Cursor
		svCursor = System.Windows.Forms.Cursor.Current
		RP = True

		If mvarFormUsageType <> formusageEnum.formusagePump Then
		Else

			If PressureType = PressureTypeEnum.SinglePhaseCompressionRatio Or PressureType = PressureTypeEnum.SinglePhaseStagnationRatio Then
				Col = GetGridColForDataType(colDataTypeEnum.colDataTypeHeadPressure)
				LoadDataFromGrid(1, Col, ReturnCount, DPValue, XPVar, False)
				If ReturnCount <> 0 Then
					PValue = MaxMinSet(XPVar, MaxMinEnum.MinFlag) * Convert_To_Decimal(GetRENVEVIAInternalUnit(22, GRD_Data.Cell(CellPropertySettings.flexcpText, 2, Col)))
					If PValue < 1 Then
						If DisplayMessage Then
							System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
							' The message text is set only for the two ratio types, which are the
							' only ones that reach this point.
							Select Case PressureType
								Case PressureTypeEnum.SinglePhaseCompressionRatio
									MsgString = "Compression ratio is dropping below 1, representing a discharge pressure that is less than the suction pressure."
								Case PressureTypeEnum.SinglePhaseStagnationRatio
									MsgString = "Pressure ratio is dropping below 1, representing a discharge pressure that is less than the suction pressure."
							End Select
							MsgString &= " Do you want to continue?"
							RV = ShowMessage(MsgString, MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation, Me, , MessageBoxDefaultButton.Button2, Nothing, 0)
							Select Case RV
								Case System.Windows.Forms.DialogResult.Yes
									RP = True
								Case System.Windows.Forms.DialogResult.No
									RP = False
							End Select
						Else
							RP = False
						End If
						System.Windows.Forms.Cursor.Current = svCursor
					Else
						System.Windows.Forms.Cursor.Current = svCursor
					End If
				End If
			End If
		End If

		PressureRatioDataOK = RP

	End Function

	''' <summary>
	''' Has no declared return type, so it returns an Object. Reynolds gives -1 to mark a quantity
	''' with no unit family. A flow type not listed returns Nothing, which becomes 0 when stored in
	''' an Integer.
	''' </summary>
	Private Function FlowParameterUnitType(ByRef FlowType As Integer)
		Select Case FlowType
			Case flowtypeEnum.Volumetric
				FlowParameterUnitType = RENVEVIAUnitsEnum.Flow_VolumetricUnit
			Case flowtypeEnum.Mass, flowtypeEnum.MassCorrected, flowtypeEnum.MassNonDimensional
				FlowParameterUnitType = RENVEVIAUnitsEnum.Flow_MassUnit
			Case flowtypeEnum.Velocity
				FlowParameterUnitType = RENVEVIAUnitsEnum.Velocity
			Case flowtypeEnum.Reynolds
				FlowParameterUnitType = -1
		End Select
	End Function

	''' <summary>
	''' The text must equal one of the listed captions exactly. Any other text leaves the Integer
	''' result at its default of 0.
	''' </summary>
	Private Function GetFlowTypeFromComboText(ByRef FlowTypeText As String) As Integer
		If FlowTypeText = "Volumetric" Then
			GetFlowTypeFromComboText = flowtypeEnum.Volumetric
		ElseIf FlowTypeText = "Mass" Then
			GetFlowTypeFromComboText = flowtypeEnum.Mass
		ElseIf FlowTypeText = "Velocity" Then
			GetFlowTypeFromComboText = flowtypeEnum.Velocity
		ElseIf FlowTypeText = "Reynolds" Then
			GetFlowTypeFromComboText = flowtypeEnum.Reynolds
		ElseIf FlowTypeText = "Mass - Corrected" Then
			GetFlowTypeFromComboText = flowtypeEnum.MassCorrected
		ElseIf FlowTypeText = "Mass - Non-dimensional" Then
			GetFlowTypeFromComboText = flowtypeEnum.MassNonDimensional
		End If

	End Function

	''' <summary>
	''' Follows the same exact-match rule as the flow lookup, and unmatched text returns 0.
	''' </summary>
	Private Function GetPressureTypeFromComboText(ByRef PressureTypeText As String) As Integer
		If PressureTypeText = "Pressure" Then
			GetPressureTypeFromComboText = PressureTypeEnum.SinglePhasePressure
		ElseIf PressureTypeText = "Head" Then
			GetPressureTypeFromComboText = PressureTypeEnum.Head
		ElseIf PressureTypeText = "Compression Ratio" Then
			GetPressureTypeFromComboText = PressureTypeEnum.SinglePhaseCompressionRatio
		ElseIf PressureTypeText = "Stagnation PR" Then
			GetPressureTypeFromComboText = PressureTypeEnum.SinglePhaseStagnationRatio
		End If

	End Function

	''' <summary>
	''' Only Efficiency and Power are recognised, and other text returns 0.
	''' </summary>
	Private Function GetPowerTypeFromComboText(ByRef PowerTypeText As String) As Integer
		If PowerTypeText = "Efficiency" Then
			GetPowerTypeFromComboText = PowerTypeEnum.Efficiency
		ElseIf PowerTypeText = "Power" Then
			GetPowerTypeFromComboText = PowerTypeEnum.Power
		End If
	End Function

	''' <summary>
	''' The parameter shadows the form's PressureType member, so the Select tests the value passed
	''' in. Both ratio types are unitless fractions.
	''' </summary>
	Private Function PressureParameterUnitType(ByRef PressureType As Integer)
		Select Case PressureType
			Case PressureTypeEnum.Head
				PressureParameterUnitType = RENVEVIAUnitsEnum.Length
			Case PressureTypeEnum.SinglePhasePressure
				' Relief valves set to use absolute pressure get the Pressure family. Every other
				' usage treats this value as a pressure drop.
				If mvarFormUsageType = formusageEnum.formusageReliefValve And UsePressureNotDeltaP Then
					PressureParameterUnitType = RENVEVIAUnitsEnum.Pressure
				Else
					PressureParameterUnitType = RENVEVIAUnitsEnum.HeadLossPressure
				End If
			Case PressureTypeEnum.SinglePhaseCompressionRatio
				PressureParameterUnitType = RENVEVIAUnitsEnum.Fraction
			Case PressureTypeEnum.SinglePhaseStagnationRatio
				PressureParameterUnitType = RENVEVIAUnitsEnum.Fraction
		End Select
	End Function

	''' <summary>
	''' Efficiency is a fraction and Power uses the power family. Any other value returns Nothing.
	''' </summary>
	Private Function EfficiencyParameterUnitType(ByRef EfficiencyType As Integer)
		Select Case EfficiencyType
			Case PowerTypeEnum.Efficiency
				EfficiencyParameterUnitType = RENVEVIAUnitsEnum.Fraction
			Case PowerTypeEnum.Power
				EfficiencyParameterUnitType = RENVEVIAUnitsEnum.Power
		End Select
	End Function

	''' <summary>
	''' Chooses the unit family for the column's data type and loads its units into the grid's
	''' dropdown. This routine only ever sets Cancel to True, so otherwise the caller's value
	''' stands. Flow, pressure and efficiency columns depend on the form's current FlowType,
	''' PressureType and PowerType, so these must already match the variable-type combo.
	''' </summary>
	Private Sub SetGridParameterUnitsComboBoxLists(ByRef Col As Integer, ByRef Cancel As Boolean)

		Dim UnitFamily As Integer
		Select Case ColDataType(Col)
			Case colDataTypeEnum.colDataTypeTemperature
				UnitFamily = RENVEVIAUnitsEnum.Temperature
			Case colDataTypeEnum.colDataTypeVolMassFlow
				UnitFamily = FlowParameterUnitType(FlowType)
			Case colDataTypeEnum.colDataTypeHeadPressure
				UnitFamily = PressureParameterUnitType(PressureType)
			Case colDataTypeEnum.colDataTypeNPSH
				'NPSH Variable is Always Pressure
				Cancel = True
			Case colDataTypeEnum.colDataTypeEffPower
				UnitFamily = EfficiencyParameterUnitType(PowerType)
			Case colDataTypeEnum.colDataTypeKVariable
				' The K loss factor and Poisson's ratio have no units, so -1 makes the code below
				' cancel the dropdown.
				UnitFamily = -1
			Case colDataTypeEnum.colDataTypeCvVariable 'Used by JCTs and Reliefs and Special Valves
				UnitFamily = RENVEVIAUnitsEnum.Cv_LossCoeff
			Case colDataTypeEnum.colDataTypeKvVariable 'Only Used by Special Valves
				UnitFamily = RENVEVIAUnitsEnum.Kv
			Case colDataTypeEnum.colDataTypeHeatRate
				UnitFamily = RENVEVIAUnitsEnum.HeatRate
			Case colDataTypeEnum.colDataTypeDensity, colDataTypeEnum.colDataTypeDensityTable
				UnitFamily = RENVEVIAUnitsEnum.MassDensity
			Case colDataTypeEnum.colDataTypeEnthalpyTable
				UnitFamily = RENVEVIAUnitsEnum.SpecificEnthalpy
			Case colDataTypeEnum.colDataTypeRidityCoeff
				UnitFamily = RENVEVIAUnitsEnum.AbsoluteViscosity
			Case colDataTypeEnum.colDataTypeSpecificHeat
				UnitFamily = RENVEVIAUnitsEnum.SpecificHeat
			Case colDataTypeEnum.colDataTypeThermalConductivity
				UnitFamily = RENVEVIAUnitsEnum.ThermalConductivity
			Case colDataTypeEnum.colDataTypeVaporPressure
				UnitFamily = RENVEVIAUnitsEnum.Pressure
			Case colDataTypeEnum.colDataTypeViscosity
				UnitFamily = RENVEVIAUnitsEnum.AbsoluteViscosity
			Case colDataTypeEnum.colDataTypeYieldStress
				UnitFamily = RENVEVIAUnitsEnum.Stress
			Case colDataTypeEnum.colDataTypeShearRate
				UnitFamily = RENVEVIAUnitsEnum.SpecificVelocity
			Case colDataTypeEnum.colDataTypeShearStress
				UnitFamily = RENVEVIAUnitsEnum.Stress
			Case colDataTypeEnum.colDataTypeBulkModulus
				UnitFamily = RENVEVIAUnitsEnum.Stress
			Case colDataTypeEnum.colDataTypePoissonRatio
				UnitFamily = -1
			Case colDataTypeEnum.colDataTypeAcceleration
				UnitFamily = RENVEVIAUnitsEnum.Acceleration
			Case colDataTypeEnum.colDataTypeVelocity
				UnitFamily = RENVEVIAUnitsEnum.Velocity
		End Select

		With GRD_Data
			Select Case mvarFormUsageType
				Case Else
					' Any negative family cancels the edit, including Reynolds flow. Families of 0
					' or more fill the list from GetGridComboUnitString.
					If UnitFamily < 0 Then
						Cancel = True
					Else
						GRD_Data.ComboList = GetGridComboUnitString(UnitFamily, True)
					End If
			End Select
		End With

	End Sub

	''' <summary>
	''' Fills the dropdown that switches a column's variable type, such as flow as volumetric or
	''' mass. The choices depend on the form usage and the pump or junction subtype. Only the pump
	''' NPSH column cancels the edit; every other unmatched case leaves ComboList untouched.
	''' </summary>
	Private Sub SetGridParameterComboBoxLists(ByRef Col As Integer, ByRef Cancel As Boolean)
		With GRD_Data
			Select Case mvarFormUsageType
				Case formusageEnum.formusagePump
					Select Case ColDataType(Col)
						Case colDataTypeEnum.colDataTypeVolMassFlow
							' Compressor maps offer only the corrected and non-dimensional mass
							' forms. These captions are the ones GetFlowTypeFromComboText
							' recognises.
							If PumpCompType = pumpcomptypeEnum.pumpcomptypeCompressorMap Then
								GRD_Data.ComboList = "Mass - Corrected|Mass - Non-dimensional"
							Else
								GRD_Data.ComboList = "Volumetric|Mass"
							End If
						Case colDataTypeEnum.colDataTypeHeadPressure
							.ComboList = "Head|Pressure"
						Case colDataTypeEnum.colDataTypeNPSH
							Cancel = True
						Case colDataTypeEnum.colDataTypeEffPower
							' Pump-as-turbine offers only Power, and compressor maps offer only
							' Efficiency.
							If PumpCompType = pumpcomptypeEnum.pumpcomptypePAT Then
								'can only be Power
								GRD_Data.ComboList = "Power"
							ElseIf PumpCompType = pumpcomptypeEnum.pumpcomptypeCompressorMap Then
								GRD_Data.ComboList = "Efficiency"
							Else
								.ComboList = "Efficiency|Power"
							End If
					End Select
				Case formusageEnum.formusageNonPumpJct, formusageEnum.formusageReliefValve
					Select Case ColDataType(Col)
						Case colDataTypeEnum.colDataTypeVolMassFlow
							' Spray junctions drop Velocity and Reynolds from the flow choices.
							If JctIsSpray Then
								GRD_Data.ComboList = "Volumetric|Mass"
							Else
								.ComboList = "Volumetric|Mass|Velocity|Reynolds"
							End If
						Case colDataTypeEnum.colDataTypeHeadPressure
							.ComboList = "Head|Pressure"
						Case colDataTypeEnum.colDataTypeKVariable, colDataTypeEnum.colDataTypeCvVariable, colDataTypeEnum.colDataTypeKvVariable
							.ComboList = "Loss Factor"
						Case colDataTypeEnum.colDataTypeNPSH
							'NOT USED
						Case colDataTypeEnum.colDataTypeEffPower
							'NOT USED
					End Select
				Case formusageEnum.formusageSpecialValve
				Case formusageEnum.formusageFluidProperties, formusageEnum.formusagePipeProperties, formusageEnum.formusageInsulationProperties, formusageEnum.formusageSolidProperties, formusageEnum.formusageCheckValveDecelData
					'No need for Variable Change ComboBox
				Case formusageEnum.formusageHexHeatRate
					Select Case ColDataType(Col)
						Case colDataTypeEnum.colDataTypeVolMassFlow
							.ComboList = "Volumetric|Mass"
						Case colDataTypeEnum.colDataTypeHeatRate
							.ComboList = "Heat Rate"
					End Select
			End Select
		End With

	End Sub


	''' <summary>
	''' Copies the form's solid-property inputs into the Solid referenced by Tmp. These include the
	''' name, temperature units, property values or curve fits, raw data, terminal-velocity
	''' parameter, M exponent, particle sizes and mesh table.
	''' </summary>
	Private Sub TransferOtherSolidData()

		' In EXE_Mode, any failing statement below is skipped and the transfer carries on with the
		' next one.
		If EXE_Mode Then
			On Error Resume Next
		End If

		Dim PropNum, GridCol, K As Integer
		Dim TV As String
		Dim TV2 As Single

		Dim Tmp As Solid = mvarSolidObj

		TV = TXT_SolidName.Text.Trim
		Tmp.SolidName = Clean_String(TV, Nothing)

		Tmp.CurveFitTemperatureUnits = GetRENVEVIAInternalUnit(RENVEVIAUnitsEnum.Temperature, GRD_Data.Cell(CellPropertySettings.flexcpText, 2, 1))

		' In constant mode, density is always stored as one constant. An empty specific heat,
		' conductivity or bulk modulus box stores zero constants with units None.
		If CHK_ConstantSolidProps.CheckState = System.Windows.Forms.CheckState.Checked Then
			'DENSITY
			Tmp.CurveFitType(SolidPropEnum.SolidDensity) = PhysicalPropertyTypeEnum.Constant
			Tmp.NumCurveFitConsts(SolidPropEnum.SolidDensity) = 1
			Tmp.CurveFitConstant(SolidPropEnum.SolidDensity, 0) = CSingle(TXT_SolidDensity.Text, False, False)
			Tmp.Units(SolidPropEnum.SolidDensity) = CMB_SolidDensityUnits.Text
			'SPECIFIC HEAT
			Tmp.CurveFitType(SolidPropEnum.SpecificHeat) = PhysicalPropertyTypeEnum.Constant
			' In VB, comparing a String with Nothing treats Nothing as an empty string, so a blank
			' box takes the Else branch.
			If TXT_SolidSpecificHeat.Text <> Nothing Then
				Tmp.NumCurveFitConsts(SolidPropEnum.SpecificHeat) = 1
				Tmp.CurveFitConstant(SolidPropEnum.SpecificHeat, 0) = CSingle(TXT_SolidSpecificHeat.Text, False, False)
				Tmp.Units(SolidPropEnum.SpecificHeat) = CMB_SolidSpecificHeatUnits.Text
			Else
				Tmp.NumCurveFitConsts(SolidPropEnum.SpecificHeat) = 0
				Tmp.CurveFitConstant(SolidPropEnum.SpecificHeat, 0) = 0
				Tmp.Units(SolidPropEnum.SpecificHeat) = "None"
			End If
			'THERMAL CONDUCTIVITY
			Tmp.CurveFitType(SolidPropEnum.SolidConductivity) = PhysicalPropertyTypeEnum.Constant
			If TXT_SolidConductivity.Text <> Nothing Then
				Tmp.NumCurveFitConsts(SolidPropEnum.SolidConductivity) = 1
				Tmp.CurveFitConstant(SolidPropEnum.SolidConductivity, 0) = CSingle(TXT_SolidConductivity.Text, False, False)
				Tmp.Units(SolidPropEnum.SolidConductivity) = CMB_SolidConductivityUnits.Text
			Else
				Tmp.NumCurveFitConsts(SolidPropEnum.SolidConductivity) = 0
				Tmp.CurveFitConstant(SolidPropEnum.SolidConductivity, 0) = 0
				Tmp.Units(SolidPropEnum.SolidConductivity) = "None"
			End If

			'BULK MODULUS
			Tmp.CurveFitType(SolidPropEnum.SolidBulkMod) = PhysicalPropertyTypeEnum.Constant
			If TXT_SolidBulkMod.Text <> Nothing Then
				Tmp.NumCurveFitConsts(SolidPropEnum.SolidBulkMod) = 1
				Tmp.CurveFitConstant(SolidPropEnum.SolidBulkMod, 0) = CSingle(TXT_SolidBulkMod.Text, False, False)
				Tmp.Units(SolidPropEnum.SolidBulkMod) = CMB_SolidBulkModUnits.Text
			Else
				Tmp.NumCurveFitConsts(SolidPropEnum.SolidBulkMod) = 0
				Tmp.CurveFitConstant(SolidPropEnum.SolidBulkMod, 0) = 0
				Tmp.Units(SolidPropEnum.SolidBulkMod) = "None"
			End If
		Else
			' Otherwise, each of property indexes 0 to 9 that is polynomial is read from its grid
			' column. Units come from row 2 only when the column has data, and otherwise they are
			' None. A curve type and constants are stored only when the units exist.
			For PropNum = 0 To 9
				If Tmp.PhysicalPropertyIsPolynomial(PropNum) Then
					GridCol = GetGridColForPropertyIndex(PropNum)
					If DataExistsForColumn(GridCol, 0) Then
						Tmp.Units(PropNum) = GetRENVEVIAInternalUnit(ColUnitFamily(GridCol), GRD_Data.Cell(CellPropertySettings.flexcpText, 2, GridCol))
					Else
						Tmp.Units(PropNum) = "None"
					End If
					If UnitsExist(Tmp.Units(PropNum)) Then
						' Every property takes the curve type currently selected in
						' LST_CurveFitType, not a type per column.
						Tmp.CurveFitType(PropNum) = LST_CurveFitType.AFTList(LST_CurveFitType.SelectedIndex).Value
						Select Case Tmp.CurveFitType(PropNum)
							Case curvefittypeEnum.Polynomial
								' Polynomial fits copy the column's fitted constants in order, and
								' interpolation stores no constants.
								Tmp.NumCurveFitConsts(PropNum) = ColCurveFitConstants(GridCol).NumConstants
								For K = 0 To ColCurveFitConstants(GridCol).NumConstants - 1
									Tmp.CurveFitConstant(PropNum, K) = ColCurveFitConstants(GridCol).ConstVal(K)
								Next
							Case curvefittypeEnum.INTERPOLATION
								Tmp.NumCurveFitConsts(PropNum) = 0
						End Select
					End If
				Else
					If Tmp.PhysicalPropertyIsUsed(PropNum) Then
					End If
				End If
			Next PropNum
		End If

		If RawDataObj IsNot Nothing Then
			Tmp.CreateRawDataSet(RawDataObj)
		Else
			Tmp.DestroyRawDataSet()
		End If

		' The sign of VoVs records which option is chosen: positive for the Vt/Vts option and
		' negated otherwise. For example, 0.5 is stored as -0.5.
		TV2 = CSingle(TXT_SolidTermVelParam.Text.Trim, False, False)
		If OPT_TermVelParam_VtVts.Checked = True Then
			Tmp.VoVs = TV2
		Else
			Tmp.VoVs = -TV2
		End If

		' -1 stands for a calculated exponent. A user value of zero or less is stored the same
		' way.
		If OPT_MCalc_User.Checked = True Then
			If CSingle(TXT_MValue.Text, False, False) > 0 Then
				Tmp.MExponent = CSingle(TXT_MValue.Text, False, False)
			Else
				Tmp.MExponent = -1
			End If
		ElseIf OPT_MCalc_Calculated.Checked Then
			Tmp.MExponent = -1
		End If

		' M raw data is kept only for a raw-data table with a positive exponent, so it is cleared
		' whenever the exponent is calculated.
		If LocalSlurryMRawDataUsed = ConstsUsedEnum.RawDataTable And Tmp.MExponent > 0 Then
			Tmp.MRawDataUsed = LocalSlurryMRawDataUsed
			Tmp.MRawData.CopyMeFrom(mvarLocalSlurryMRawData)
		Else
			Tmp.ClearMRawData()
		End If

		Tmp.d50d85Units = CMB_D50_Units.Text

		Tmp.d50 = CSingle(TXT_D50.Text.Trim, False, False)
		Tmp.d85 = CSingle(TXT_D85.Text.Trim, False, False)
		Tmp.d100 = CSingle(TXT_D100.Text.Trim, False, False)
		If CHK_UseMeshData.CheckState = System.Windows.Forms.CheckState.Unchecked Then
			Tmp.MeshType = MeshTypeEnum.NoMeshData
			Tmp.SetupMeshData(0)
		Else
			' For mass and sieve data, the point count is the last grid row with a size in column
			' 1, so gaps inside still count. For example, sizes in rows 1, 2 and 4 give 4 points.
			' User-defined data uses every row except the header.
			If CMB_MeshDataType.SelectedIndex = CMB_MeshDataType.AFTListGetIndex(DiameterReference.Mass) Then
				Tmp.MeshType = MeshTypeEnum.MassBased
				Dim MeshPoints As Integer = 0
				For K = 1 To GRD_MeshData.Rows - 1
					If Not String.IsNullOrEmpty(GRD_MeshData.TextMatrix(K, 1)) Then
						MeshPoints = K
					End If
				Next
				Tmp.SetupMeshData(MeshPoints)
			ElseIf CMB_MeshDataType.SelectedIndex = CMB_MeshDataType.AFTListGetIndex(DiameterReference.Sieve) Then
				Tmp.MeshType = MeshTypeEnum.MeshBased
				Dim MeshPoints As Integer = 0
				For K = 1 To GRD_MeshData.Rows - 1
					If Not String.IsNullOrEmpty(GRD_MeshData.TextMatrix(K, 1)) Then
						MeshPoints = K
					End If
				Next
				Tmp.SetupMeshData(MeshPoints)
			Else
				Tmp.MeshType = MeshTypeEnum.UserDefined
				Tmp.SetupMeshData(GRD_MeshData.Rows - 1)
			End If

			With Tmp
				' A point is stored only when its percentage lies from 0 to 100. A blank or
				' out-of-range row is marked with -99 percent and size -1.
				For K = 1 To .NumMeshPoints
					If Not String.IsNullOrEmpty(GRD_MeshData.TextMatrix(K, 2)) Then
						TV2 = CSingle(GRD_MeshData.TextMatrix(K, 2), False, False)
						If TV2 >= 0 And TV2 <= 100.0# Then
							.MeshPct(K) = TV2
							.MeshSize(K) = CSingle(GRD_MeshData.TextMatrix(K, 1), False, False)
						Else
							.MeshPct(K) = -99
							.MeshSize(K) = -1
						End If
					Else
						.MeshPct(K) = -99
						.MeshSize(K) = -1
					End If
				Next
			End With
		End If

	End Sub

	''' <summary>
	''' When mesh data is in use, changing the units recalculates D50 and D85 from the mesh grid.
	''' </summary>
	Private Sub CMB_D50_Units_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)

		If CHK_UseMeshData.Checked Then
			UpdateD50D85FromGrid()
		End If

	End Sub

	''' <summary>
	''' When the preference's flash count is 0, the routine does nothing at all, not even stopping a
	''' running timer. Otherwise it resets the flash counter. It starts a 250 ms timer only when
	''' State is True and the timer is off. Any other call, including True while already flashing,
	''' stops the timer and restores the button's normal colour.
	''' </summary>
	Private Sub ButtonFlash(ByRef State As Boolean)

		With ComponentData.GeneralPref
			If .NumFlashes = 0 Then
				'leave
			Else
				ButtonFlashCount = 0
				With TIM_ButtonFlash
					If State And Not .Enabled Then
						.Interval = 250
						.Enabled = True
					Else
						.Enabled = False
						BTN_Create.BackColor = System.Drawing.SystemColors.Control

					End If
				End With
			End If
		End With

	End Sub

	''' <summary>
	''' Leaving the button by any route stops the flashing.
	''' </summary>
	Private Sub BTN_Create_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BTN_Create.Leave
		'if we leave this button by any means, make sure the timer is reset!
		ButtonFlash(False)
	End Sub
End Class

' Drives the tank junction form's transient and pipe-connection controls. When the update-density
' box is checked, it recalculates the displayed liquid density from the entered temperature and
' surface pressure. Unit and model choices rebuild the transient and volume grid headers, and the
' selected transient model decides which frames are enabled. UpdateTransGraph copies a transient
' grid into the junction for a quick graph, reading back the header text that
' LoadTransientGridHeaders wrote. The form-level flags CloseFormFlag, LoadFlag, isShown and
' ChempakInitializedFlag are shared across these handlers, and Chempak is initialized lazily
' before gas density lookups.
Option Compare Text
Option Strict Off
Option Explicit On

Imports System.ServiceModel
Imports ImpMdlFEA
Imports ImpMdlFEA10
Imports ImpRdb10V4Net_access
Imports AFT = Aft.AFT
Imports LogisticPlusLibrary

Partial Friend Class Tank_Form
	Inherits System.Windows.Forms.Form
	Implements iCommonJunctionForm
	Implements iCommonJunctionTransientform
#Region "Transient Data"
	Private Sub TXT_LiquidTemperature_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TXT_LiquidTemperature.Leave

		' CInt(True) is -1 and CInt(False) is 0, so Index records whether CloseFormFlag was
		' already True on entry; the last line of the method sets it True again in that case,
		' after any cancelled temperature check.
		Dim Index As Integer = CInt(CloseFormFlag)
		CloseFormFlag = True
		Dim CancelFlag As Boolean = False

		' A set CancelFlag turns CloseFormFlag off, which skips the density update below and
		' leaves the density box unchanged.
		CheckSpecWinTemperature(TXT_LiquidTemperature, CMB_LiquidTemperatureUnits, CancelFlag)
		If CancelFlag Then CloseFormFlag = False

		If (CloseFormFlag) = True And (CHK_UpdateDensity.CheckState = CheckState.Checked) Then
			' An empty temperature clears the density box rather than computing a density at zero
			' degrees.
			If String.IsNullOrEmpty(TXT_LiquidTemperature.Text) Then
				TXT_LiquidDensity.Text = ""
			Else
				Dim LocalUnits As String = CMB_LiquidDensityUnits.Text
				' Project fluid 1 is the default. With constant properties the fluid of the
				' junction's first pipe is tried instead, and it falls back to fluid 1 if that
				' lookup throws or returns Nothing.
				Dim LocalFluid As Fluid = ComponentData.SystemData.ProjectFluid(1)
				Dim SimTemperature As Single
				Dim LocalDensity As Single

				If ComponentData.SystemData.VariableProperties = FluidVariableEnum.Constant Then
					Try
						LocalFluid = ComponentData.SystemData.ProjectFluid(PipeObj(FormJctObj.PipeIndex(1)).FluidIndex)
					Catch ex As Exception
						LocalFluid = ComponentData.SystemData.ProjectFluid(1)
					End Try
					If LocalFluid Is Nothing Then LocalFluid = ComponentData.SystemData.ProjectFluid(1)
				End If
				With LocalFluid
					' Val reads the leading numeric part of the text and yields 0 for non-numeric
					' text, so a bad entry gives a density at zero in the chosen units instead of
					' an error.
					SimTemperature = ConvertTemperature(CSng(Val(TXT_LiquidTemperature.Text)), CMB_LiquidTemperatureUnits.Text, .TemperatureUnits)
					Select Case .FluidType
						Case FluidTypeEnum.ftIdealLiquid, FluidTypeEnum.ftCavitatingLiquid
							' The density comes back in the fluid's own units and is scaled
							' through lbm/ft3 into the units shown in the density combo.
							LocalDensity = .GetDensityValue(SimTemperature, True) * Convert_To_lbm_ft3(.DensityUnits) * Convert_From_lbm_ft3(LocalUnits)
						Case FluidTypeEnum.ftGasSinglePhase, FluidTypeEnum.ftGasMultiphase
							Dim Pressure As Double
							Dim Temperature As Double
							' Chempak is initialized only once per form; the flag is set again
							' after the lookup.
							If Not ChempakInitializedFlag Then UpdateChempak()

							Temperature = ConvertTemperature(CSng(Val(TXT_LiquidTemperature.Text)), CMB_LiquidTemperatureUnits.Text)
							If Not String.IsNullOrEmpty(TXT_SurfacePressure.Text) Then
								Pressure = ConvertPressure(CSng(Val(TXT_SurfacePressure.Text)), CMB_SurfacePressureUnits.Text)
							Else
								' A fixed default pressure is used when the surface pressure box
								' is empty; the same fallback appears in the steam and Refprop
								' branches.
								Pressure = 14.696
							End If
							Dim tempint1, tempint2 As Integer
							' tempint1 and tempint2 only receive output arguments and are not read
							' afterwards.
							LocalDensity = Chempak.AFTGetChempakPropertyPT(ChempakPropertyConstants.AFT_CP_DENSITY, Pressure, Temperature, 0, tempint1, tempint2)
							LocalDensity = LocalDensity * Convert_From_lbm_ft3(LocalUnits)
							ChempakInitializedFlag = True
						Case FluidTypeEnum.ftSteamLiquidVapor
							Dim Pressure As Double
							Dim Temperature As Double

							Temperature = ConvertTemperature(CSng(Val(TXT_LiquidTemperature.Text)), CMB_LiquidTemperatureUnits.Text)
							If Not String.IsNullOrEmpty(TXT_SurfacePressure.Text) Then
								Pressure = ConvertPressure(CSng(Val(TXT_SurfacePressure.Text)), CMB_SurfacePressureUnits.Text)
							Else
								Pressure = 14.696
							End If
							LocalDensity = SteamCalcProp(stmcalcPropEnum.stmcalcPressure, stmcalcPropEnum.stmcalcTemperature, stmcalcPropEnum.stmcalcDensity, Pressure, Temperature, stmphaseEnum.stmphaseUndefined, True, 1)
							LocalDensity = LocalDensity * Convert_From_lbm_ft3(LocalUnits)
						Case FluidTypeEnum.ftRefprop, FluidTypeEnum.ftRefpropMix
							Dim Pressure As Double
							Dim Temperature As Double

							' Unlike the other branches, this one converts with CSingle, which
							' throws on non-numeric text instead of reading it as 0.
							Temperature = ConvertTemperature(CSingle(TXT_LiquidTemperature.Text), CMB_LiquidTemperatureUnits.Text)
							If Not String.IsNullOrEmpty(TXT_SurfacePressure.Text) Then
								Pressure = ConvertPressure(CSng(Val(TXT_SurfacePressure.Text)), CMB_SurfacePressureUnits.Text)
							Else
								Pressure = 14.696
							End If

							' The phase passed in is the project-wide ChempakPhase setting, not
							' anything chosen on this form.
							LocalDensity = GetProperty_FromPT(DynamicPropertyEnum.Density, Pressure, Temperature, .RefPropComposition, ComponentData.SystemData.ChempakPhase)
							LocalDensity = LocalDensity * Convert_From_lbm_ft3(LocalUnits)
					End Select
				End With
				' Very small or large values use exponent format. For example, 0.0005 shows as
				' "5.0000e-04" and 12345 as "1.2345e+04", while 62.4 shows as "62.4" and 1000 as
				' "1000.0".
				If LocalDensity < 0.001 Or LocalDensity >= 10000 Then
					TXT_LiquidDensity.Text = LocalDensity.ToString("0.0000e+00")
				Else
					TXT_LiquidDensity.Text = LocalDensity.ToString("###0.0####")
				End If

			End If
		End If

		If Index = -1 Then CloseFormFlag = True
	End Sub

	Private Sub CHK_MaxPressure_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CHK_MaxPressure.CheckStateChanged
		' Check changes during form setup, before the form is shown, leave the controls as they
		' are.
		If isShown = False Then Exit Sub
		' CheckState converts as Unchecked 0 to False, and Checked 1 or Indeterminate 2 to True.
		Dim EnableFlag As Boolean = CBool(CHK_MaxPressure.CheckState)
		EnableTextBox(TXT_MaxPressure, EnableFlag, False, True)
		CMB_MaxPressureUnits.Enabled = EnableFlag
		If EnableFlag Then
			With TXT_MaxPressure
				If .Visible And .Enabled Then .Focus()
			End With
		End If
		' The highlight is toggled only after loading has finished, so user clicks refresh it but
		' load-time changes do not.
		If LoadFlag = False Then ToggleHighlightTwice()
	End Sub

	Private Sub CHK_MinPressure_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CHK_MinPressure.CheckStateChanged
		If isShown = False Then Exit Sub
		Dim EnableFlag As Boolean = CBool(CHK_MinPressure.CheckState)
		EnableTextBox(TXT_MinPressure, EnableFlag, False, True)
		CMB_MinPressureUnits.Enabled = EnableFlag
		If EnableFlag Then
			With TXT_MinPressure
				If .Visible And .Enabled Then .Focus()
			End With
		End If
		If LoadFlag = False Then ToggleHighlightTwice()
	End Sub

	Private Sub CHK_UpdateDensity_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CHK_UpdateDensity.CheckStateChanged
		If EXE_Mode Then
			' Errors are suppressed only in EXE_Mode; otherwise they propagate from the density
			' calculation.
			On Error Resume Next
		End If
		If CHK_UpdateDensity.CheckState = CheckState.Checked Then
			' Checking the box reruns the temperature leave handler, so the density refreshes at
			' once without the user revisiting the temperature box.
			TXT_LiquidTemperature_Leave(TXT_LiquidTemperature, New System.EventArgs())
		End If
	End Sub

	''' <summary>
	''' Changing elevation, pressure or relief-pressure units rebuilds the transient headers so
	''' column 2 shows the current unit text.
	''' </summary>
	Private Sub CMB_LiquidElevationUnits_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CMB_LiquidElevationUnits.SelectedIndexChanged
		LoadTransientGridHeaders()
	End Sub

	Private Sub CMB_MaxPressureUnits_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CMB_MaxPressureUnits.SelectedIndexChanged
		LoadTransientGridHeaders()
	End Sub

	Private Sub CMB_SurfacePressureUnits_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CMB_SurfacePressureUnits.SelectedIndexChanged
		LoadTransientGridHeaders()
	End Sub

	Private Sub CMB_TankVolumeUnits_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
		LoadVolumeGridHeaders()
	End Sub

	Private Sub CMB_TransientModel_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CMB_TransientModel.SelectedIndexChanged

		With CMB_TransientModel
			If .SelectedItem Is Nothing Then Exit Sub
			' A negative selected value means no usable model, so control enabling is left
			' unchanged.
			If .AFTListSelectedValue < 0 Then Exit Sub

			Select Case CMB_TransientModel.AFTListSelectedValue
				' Value 0 is the "None" entry added in SetupTransientModel; values 1 to 3 are
				' elevation, surface pressure and relief pressure.
				Case 0
					EnableControlsInContainer(Me, FRM_ApplyTransient, False, False, True)
					EnableControlsInContainer(Me, FRM_Event, False, False, True)
					EnableControlsInContainer(Me, FRM_TransientData, False, False, True)
					EnableControlsInContainer(Me, FRM_TransientTab_FirstTransient, False, False, True)
				Case 1, 2, 3
					EnableControlsInContainer(Me, FRM_ApplyTransient, True, True, True)
					EnableControlsInContainer(Me, FRM_Event, True, True, True)
					EnableControlsInContainer(Me, FRM_TransientData, True, True, True)
					EnableControlsInContainer(Me, FRM_TransientTab_FirstTransient, True, True, True)
					EnableControlsInContainer(Me, TAB_TransientData_SecondTransient, True, True, True)
					LoadTransientGridHeaders()
			End Select

		End With
	End Sub

#End Region
#Region "Transient Graphing"

	''' <summary>
	''' Index 0 uses the first-transient grid and 1 the second; any other value does nothing. The
	''' junction's transient slot is cleared before the grid rows are transferred, so rows deleted
	''' from the grid do not survive.
	''' </summary>
	Private Sub UpdateTransGraph(ByRef Index As Integer)
		Select Case Index
			Case 0
				With FormJctObj.JTank
					.ClearAllTransientData(Index, False, 1)
					.TransientData(Index).TransferDataFromGrid(GRD_TransientData_FirstTransient, 1, 1, 1)
					With .TransientData(Index)
						If .NumDataPoints > 0 Then
							' The row 0 header cells, including the label and line break written
							' by LoadTransientGridHeaders, become the units strings, and the graph
							' appears only when at least one data point was transferred.
							.XUnits = GRD_TransientData_FirstTransient.get_TextMatrix(0, 1)
							.YUnits(1) = GRD_TransientData_FirstTransient.get_TextMatrix(0, 2)
							DisplayQuickGraphData(Me, FormJctObj.JTank.TransientData(Index), "", "", "Junction J" & ToSTR(FormJctObj.Number) & " Transient Data", 0)
						End If
					End With
				End With
			Case 1
				With FormJctObj.JTank
					.ClearAllTransientData(Index, False, 1)
					.TransientData(Index).TransferDataFromGrid(GRD_TransientData_SecondTransient, 1, 1, 1)
					With .TransientData(Index)
						If .NumDataPoints > 0 Then
							.XUnits = GRD_TransientData_SecondTransient.get_TextMatrix(0, 1)
							.YUnits(1) = GRD_TransientData_SecondTransient.get_TextMatrix(0, 2)
							DisplayQuickGraphData(Me, FormJctObj.JTank.TransientData(Index), "", "", "Junction J" & ToSTR(FormJctObj.Number) & " Transient Data", 0)
						End If
					End With
				End With

		End Select

	End Sub


	''' <summary>
	''' Column 2's label follows the selected model. It defaults to surface elevation in the
	''' elevation units; model 2 uses surface pressure units and model 3 relief pressure with the
	''' max-pressure units. Model 1 and an empty selection keep the default.
	''' </summary>
	Private Sub LoadTransientGridHeaders()

		Dim iRow, TransNum As Integer
		Dim TransientGrid As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic
		Dim ValueName As String = "Surface Elev."
		Dim ValueUnits As String = CMB_LiquidElevationUnits.AFTListSelectedNameDisplayText()

		If CMB_TransientModel.SelectedItem IsNot Nothing Then
			Select Case CMB_TransientModel.AFTListSelectedValue
				Case 2
					ValueName = "Surface Pressure"
					ValueUnits = CMB_SurfacePressureUnits.AFTListSelectedNameDisplayText()
				Case 3
					ValueName = "Relief Pressure"
					ValueUnits = CMB_MaxPressureUnits.AFTListSelectedNameDisplayText()
			End Select
		End If

		' Both grids get identical headers, so switching tabs never shows stale units.
		For TransNum = 0 To 1
			Select Case TransNum
				Case 0
					TransientGrid = GRD_TransientData_FirstTransient
				Case 1
					TransientGrid = GRD_TransientData_SecondTransient
			End Select
			SetGridMaxRows(TransientGrid, 1)
			With TransientGrid
				.Cols = 3
				.set_TextMatrix(0, 0, "Data" & vbCrLf & "Point")
				.set_TextMatrix(0, 1, "Time" & vbCrLf & "(" & GetCustomDisplayUnit(UnitsEnum.ut_Time, ParameterData.PreferredUnits(UnitsEnum.ut_Time)) & ")")
				' Column 2 holds an absolute value of the transient model's quantity in the chosen
				' units or a percentage of steady state, depending on the option.
				If OPT_AbsoluteTransient_Absolute.Checked = True Then
					.set_TextMatrix(0, 2, ValueName & vbCrLf & "(" & ValueUnits & ")")
				Else
					.set_TextMatrix(0, 2, "% " & ValueName & vbCrLf & "of Steady State")
				End If
				' Column 0 numbers the data rows from 1, leaving row 0 for the header.
				For iRow = 1 To .Rows - 1
					.set_TextMatrix(iRow, 0, ToSTR(iRow))
				Next iRow

				.set_FixedAlignment(0, C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignCenterCenter)
				.set_FixedAlignment(1, C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignCenterCenter)
				.set_FixedAlignment(2, C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignCenterCenter)

				.set_ColAlignment(0, C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignCenterCenter)
				.set_ColAlignment(1, C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignRightCenter)
				.set_ColAlignment(2, C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignRightCenter)
			End With
		Next
		SizeGridGenericTopBottomRowsOnly(GRD_TransientData_FirstTransient, 10, 0)
		SizeGridGenericTopBottomRowsOnly(GRD_TransientData_SecondTransient, 10, 0)

	End Sub

	''' <summary>
	''' Chempak is always set up for pipe index 1 and project fluid 1, whatever fluid the density
	''' lookup selected.
	''' </summary>
	Private Sub UpdateChempak()
		Dim PipeIndex As Integer = 1
		Dim ConcArray(,) As Double
		Dim PhaseLocation As Integer = 1

		ChempakInitialize(PipeIndex, PhaseLocation, Nothing)

		' ReDim (1, 1) gives indexes 0 to 1 in each dimension, and only element (1, 1) is filled.
		' A single-phase gas gets 1, a multiphase gas gets its first mixture fraction, and other
		' fluid types leave 0.
		ReDim ConcArray(1, 1)
		With ComponentData.SystemData.ProjectFluid(PipeIndex)
			Select Case .FluidType
				Case FluidTypeEnum.ftGasSinglePhase
					ConcArray(1, 1) = 1
				Case FluidTypeEnum.ftGasMultiphase
					ConcArray(1, 1) = .CPMixture(1).MixtureFraction
			End Select
		End With

		Chempak.AFTSetPipeConcentrations(ConcArray, 1, 1, False, 1)
		ChempakInitializedFlag = True
	End Sub


#End Region

	''' <summary>
	''' Column 6 holds pipe depth or elevation. The zero-depth label is shown only when the junction
	''' has pipes and every row parses to 0. For example, rows "0" and "0" show it, while "0" and
	''' "2.5" hide it by stopping at the second row.
	''' </summary>
	Private Sub CheckForPipeDepths()
		Dim BoolFlag As Boolean
		Dim ColNum, i As Integer

		With GRD_PipeData
			If FormJctObj.NumberOfPipes = 0 Then
				BoolFlag = False
			Else
				' After loading, with one pipe or shared pipe elevation and an empty depth box,
				' every row is set to "0" first, so the label then appears.
				If LoadFlag = False And ((FormJctObj.NumberOfPipes = 1) Or (CHK_SamePipeElev.Checked = True)) Then
					If String.IsNullOrEmpty(TXT_PipeDepth.Text) Then
						For i = 1 To .Rows - 1
							.set_TextMatrix(i, 6, "0")
						Next i
					End If
				End If
				BoolFlag = True
				ColNum = 6
				For i = 1 To .Rows - 1
					' CSingle throws on a blank or non-numeric cell, so column 6 must hold numbers
					' before this runs.
					If CSingle(.get_TextMatrix(i, ColNum)) <> 0 Then
						BoolFlag = False
						Exit For
					End If
				Next i
			End If
		End With

		LBL_ZeroDepthMessage.Visible = BoolFlag
	End Sub

	Private Sub SetGridDepthHeader()
		Const ONE_PIPE As Boolean = True

		' The inner test compares with the constant True, so the depth header is written whenever
		' the depth option is checked and the elevation header whenever it is not.
		If OPT_DepthType_Depth.Checked = False Then
			GRD_PipeData.set_TextMatrix(0, 6, "Pipe Elev." & vbCrLf & "(" & CMB_DepthUnits.SelectedItem.Name & ")")
		Else
			If OPT_DepthType_Depth.Checked = ONE_PIPE Then
				GRD_PipeData.set_TextMatrix(0, 6, "Pipe Depth" & vbCrLf & "(" & CMB_DepthUnits.SelectedItem.Name & ")")
			End If
		End If
		GRD_PipeData.AutoSizeCol(6)
	End Sub

	''' <summary>
	''' The current value and name are saved before the list is rebuilt for the application and
	''' reservoir model, and the saved name is restored at the end. If nothing was selected,
	''' SaveName stays Nothing and SaveValue stays 0.
	''' </summary>
	Private Sub SetupTransientModel()
		Dim SaveValue As Integer
		Dim SaveName As String

		With CMB_TransientModel
			If .SelectedItem IsNot Nothing Then
				SaveValue = CMB_TransientModel.AFTListSelectedValue
				If CMB_TransientModel.AFTListSelectedValue >= 0 Then
					SaveName = CMB_TransientModel.SelectedItem.Name
				End If
			End If
		End With

		Select Case GetAppNumber()
			Case AppIDEnum.aid_2K_MPS

				With CMB_TransientModel
					.BindStart()
					.AFTListAdd("None", 0)
					.AFTListAdd("Liquid Surface Elevation", 1)
					.AFTListAdd("Surface Pressure", 2)
					.BindEnd()
					' In this application an infinite reservoir defaults to liquid surface
					' elevation and other reservoir models to None.
					If OPT_ReservoirModel_InfiniteReservoir.Checked Then
						.SelectedItem = .AFTList(1)
					Else
						.SelectedItem = .AFTList(0)
					End If
				End With
			Case Else
				' An infinite reservoir without XTSEnabled leaves the list as it was. A finite
				' open tank offers surface pressure only when the initially-known combo value is
				' 1, and a finite closed tank offers relief pressure, value 3.
				If OPT_ReservoirModel_InfiniteReservoir.Checked Then
					If XTSEnabled Then

						With CMB_TransientModel
							If Not .SelectedItem Is Nothing Then _
								SaveValue = .AFTListSelectedValue

							.BindStart()
							.AFTListAdd("None", 0)
							.AFTListAdd("Liquid Surface Elevation", 1)
							.AFTListAdd("Surface Pressure", 2)
							.BindEnd()
							If SaveValue >= 0 Then
								.SelectedItem = .AFTList.Item(CMB_TransientModel.AFTListGetIndex(SaveValue))
							Else
								.SelectedItem = .AFTList(0)
							End If
						End With
					End If
				ElseIf OPT_ReservoirModel_FiniteOpen.Checked Then
					With CMB_TransientModel
						.BindStart()
						.AFTListAdd("None", 0)
						If CMB_Known_Initially.AFTListSelectedValue = 1 Then
							.AFTListAdd("Surface Pressure", 2)
						End If
						.BindEnd()
						.SelectedItem = .AFTList(0)
					End With
				ElseIf OPT_ReservoirModel_FiniteClosed.Checked Then
					With CMB_TransientModel
						.BindStart()
						.AFTListAdd("None", 0)
						.AFTListAdd("Relief Pressure", 3)
						.BindEnd()
						.SelectedItem = .AFTList(0)
					End With

				End If

		End Select

		Change_ComboBox_ListIndex(CMB_TransientModel, SaveName)

	End Sub

	''' <summary>
	''' Grid columns are 2 for type, 3 for r/D, 4 for K in and 5 for K out. Row 0 is the header and
	''' is ignored. A NewTypeIndex of -1 reads the type from the row's text.
	''' </summary>
	Private Sub FillGridValuesBasedOnType(ByRef LocalRow As Integer, Optional ByRef NewTypeIndex As Integer = -1)
		Dim ValueInt As Integer
		Dim Temp As Single

		If EXE_Mode Then
			On Error Resume Next
		End If
		With GRD_PipeData
			If LocalRow > 0 Then
				'Entered -1 to get current type
				If NewTypeIndex = -1 Then
					ValueInt = GetLossTypeForRow(LocalRow)
				Else
					ValueInt = NewTypeIndex
				End If
				Select Case ValueInt
					Case 0
						' Custom rows reload the junction's stored coefficients; sharp and round
						' rows use 0.5 for K in, and reentrant rows 0.78.
						.set_TextMatrix(LocalRow, 4, ToSTR(FormJctObj.JTank.K_In(LocalRow)))
					Case 1, 2
						.set_TextMatrix(LocalRow, 4, CDecimalRead("0.5"))
					Case 3
						.set_TextMatrix(LocalRow, 4, CDecimalRead("0.78"))
				End Select
				If ValueInt = 0 Then
					.set_TextMatrix(LocalRow, 5, ToSTR(FormJctObj.JTank.K_Out(LocalRow)))
				Else
					.set_TextMatrix(LocalRow, 5, CDecimalRead("1.0"))
				End If
				' Round rows load r/D and replace the fixed K in with RoundLoss of it, shown with
				' up to four decimals; other types show "N/A". Round also moves the grid's current
				' column to r/D and focuses the grid.
				If ValueInt = 2 Then
					.set_TextMatrix(LocalRow, 3, ToSTR(FormJctObj.JTank.R_D(LocalRow)))
					Temp = CSingle(.get_TextMatrix(LocalRow, 3))
					.set_TextMatrix(LocalRow, 4, RoundLoss(Temp).ToString("0.####"))
				Else
					.set_TextMatrix(LocalRow, 3, "N/A")
				End If
				If ValueInt = 2 Then .Col = 3
				If ValueInt = 2 And .Enabled = True And .Visible = True Then .Focus()
			End If
		End With

	End Sub

	Private Sub CMB_LiquidTemperatureUnits_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CMB_LiquidTemperatureUnits.Leave
		TXT_LiquidTemperature_Leave(TXT_LiquidTemperature, New System.EventArgs())
	End Sub

	Private Sub LoadVolumeGridHeaders()

		Dim iRow As Integer
		SetGridMaxRows(GRD_TankVolume, 1)
		With GRD_TankVolume
			.set_TextMatrix(0, 0, "Data" & vbCrLf & "Point")
			.set_TextMatrix(0, 1, "Liquid" & vbCrLf & "Height")
			.set_TextMatrix(0, 2, "Liquid" & vbCrLf & "Volume")

			For iRow = 1 To .Rows - 1
				.set_TextMatrix(iRow, 0, ToSTR(iRow))
			Next iRow
			.set_FixedAlignment(0, C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignCenterCenter)
			.set_FixedAlignment(1, C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignCenterCenter)
			.set_FixedAlignment(2, C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignCenterCenter)

			.set_ColAlignment(0, C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignCenterCenter)
			.set_ColAlignment(1, C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignRightCenter)
			.set_ColAlignment(2, C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignRightCenter)

		End With
	End Sub

	Private Sub CMB_TankHeightUnits_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CMB_TankHeightUnits.SelectedIndexChanged
		LoadVolumeGridHeaders()
	End Sub

	'Returns the loss coefficient type of the row passed in.
	Private Function GetLossTypeForRow(ByRef LocalRow As Integer) As Integer

		' Option Compare Text makes these matches case-insensitive, and any unmatched text leaves
		' the default result 0, which is treated as Custom.
		Select Case GRD_PipeData.get_TextMatrix(LocalRow, 2)
			Case "Sharp"
				GetLossTypeForRow = 1
			Case "Round"
				GetLossTypeForRow = 2
			Case "Reentrant"
				GetLossTypeForRow = 3
			Case "Custom"
				GetLossTypeForRow = 0
		End Select

	End Function

	Private Sub GRD_PipeData_ComboCloseUp(ByVal eventSender As System.Object, ByVal eventArgs As C1.Win.C1FlexGrid.RowColEventArgs) Handles GRD_PipeData.ComboCloseUp
		Dim Index As Integer
		If eventArgs.Col = 2 Then
			' EditText holds the choice just picked, before it is committed to the cell, so the
			' coefficients match the new type immediately.
			Select Case GRD_PipeData.EditText
				Case "Sharp"
					Index = 1
				Case "Round"
					Index = 2
				Case "Reentrant"
					Index = 3
				Case "Custom"
					Index = 0
			End Select
			FillGridValuesBasedOnType(CInt(eventArgs.Row), Index)
		End If

	End Sub


	Private Sub GRD_TankVolume_AfterEdit(ByVal eventSender As System.Object, ByVal eventArgs As C1.Win.C1FlexGrid.RowColEventArgs)

		RowOnFocus = 0
		ColOnFocus = 0
	End Sub

	Private Sub GRD_TankVolume_ValidateEdit(ByVal eventSender As System.Object, ByVal eventArgs As C1.Win.C1FlexGrid.ValidateEditEventArgs)
		Dim Message As String
		Dim TempVariant As Double

		With GRD_TankVolume

			' Line breaks are stripped first, so text pasted across lines parses as one number.
			.EditText = StripCharacter(.EditText, vbLf)
			.EditText = StripCharacter(.EditText, vbCr)

			' An empty entry is accepted, since Nothing equals an empty string in VB string
			' comparison; only non-empty text that Double.TryParse rejects cancels the edit and
			' keeps the editor open.
			If .EditText = Nothing Then
			ElseIf Double.TryParse(.EditText, TempVariant) = False Then
				Message = "Only real numbers are allowed. Please enter a new value."
				ShowMessage(Message, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me)
				eventArgs.Cancel = True
				Exit Sub
			End If
			eventArgs.Cancel = False
		End With

	End Sub

	Private Sub BTN_EditAreaGrid_Click(ByVal Sender As Object, ByVal eventArgs As System.EventArgs) Handles BTN_EditAreaGrid.Click, BTN_EditAreaGrid.DropdownRectangleClicked
		mAddTime.Visible = False
		ToolStripSeparator1.Visible = False
		' The sender must be a Button for the cast to work, and the menu opens just below it,
		' without the add-time item and its separator.
		mEditGrid.Show(CType(Sender, Control), 0, CType(Sender, Button).Height)
	End Sub

End Class

' Loads a new or existing fluid into the curve-fit form for editing. ShowFluidPropertyData is the
' entry point: it resets form state, copies the source fluid, fills GRD_Data from the fluid's raw
' data set and loads each column's curve-fit constants. It sets LoadFlag to True for the whole
' load so that the independent-variable combo handler skips clearing and rearranging the grid when
' the selection is set in code. ColYRawDataIndex, ColUnits and ColCurveFitConstants are per-column
' arrays shared by these routines, and they must be set before the grid is filled or displayed.
Option Strict Off
Option Explicit On

Imports C1.Win.C1FlexGrid.Classic

Partial Friend Class CurveFit_Form

	Inherits System.Windows.Forms.Form
	'******************************************************************************************************************************
	'                                                          FORM SUMMARY
	' This program fits curves to data for the purposes of simulating pumps, fluid properties and other curves. As of the
	' year 1999, it was a stand-alone curve fitter calling a fluid properties module that stored fluid properties directly
	' in the fluid database files. This capability has largely been superceded since Impulse data is now stored in the
	' Impulse file type. This program remains in use as the final part of the fluid properties wizard in the main Impulse
	' program.


	Public WithEvents CMB_RefEnthalpyUnits As AFTUnitComboBox

	''' <summary>
	''' Scans the data rows and returns True at the first row where both column 1 and the enthalpy
	''' column for EnthCurve hold text. It returns False when no such row exists, or when an error
	''' in EXE_Mode jumps out before a match is found.
	''' </summary>
	Private Function IsEnthalpyTableDataValid(ByRef EnthCurve As Integer) As Boolean
		If EXE_Mode Then On Error GoTo ErrorHandler
		Dim CheckOnlyFirstColumn As Boolean
		Dim DataCol As Integer
		Dim FirstEnthalpyCheckCol As Integer
		Dim R As Integer
		' EnthCurve is added to the first enthalpy-table column, so EnthCurve 2 checks the column
		' two to the right of it.
		FirstEnthalpyCheckCol = GetGridColForDataType(colDataTypeEnum.colDataTypeEnthalpyTable) + EnthCurve
		CheckOnlyFirstColumn = False
		With GRD_Data
			' Starts below the frozen header rows, so the title and units rows are never tested.
			For R = FirstDataRowOffset + 1 To .Rows - 1
				If Not String.IsNullOrEmpty(.TextMatrix(R, 1)) Then
					If Not String.IsNullOrEmpty(.TextMatrix(R, FirstEnthalpyCheckCol)) Then
						CheckOnlyFirstColumn = True
						Exit For
					End If
				End If
			Next R
		End With
' Reached both after the loop and on error, so the result is whatever had been found up to that
' point.
ErrorHandler:
		IsEnthalpyTableDataValid = CheckOnlyFirstColumn
	End Function

	''' <summary>
	''' Parameter is a list value key, not a position; it is mapped to a list index before the
	''' checked state is read.
	''' </summary>
	Private Function ItemIsChecked(ByRef Parameter As Integer) As Boolean
		Dim j As Integer
		With LST_CurveFitComponents
			j = .AFTListGetIndex(Parameter)
			ItemIsChecked = .GetItemChecked(j)
		End With
	End Function

	Friend Sub ShowFluidPropertyData( _
				Optional ByRef SourceForm As Form = Nothing, _
				Optional ByRef SourceFluidObj As Fluid = Nothing, _
				Optional ByRef LocalEditMode As Boolean = False)
		' In EXE_Mode an error jumps to ErrorHandler, which still resets LoadFlag and the cursor;
		' otherwise errors propagate to the caller.
		If EXE_Mode Then On Error GoTo ErrorHandler

		Const OptionalCompIndexes As Boolean = True
		Const IsEditted As Boolean = False
		Const CloseForms As Boolean = True
		Const UseTableIfAvailable As Boolean = False

		Dim EnthalpySource As Integer
		Dim ConstNum As Integer
		Dim CurveFitType As Integer
		Dim CheckOnlyFirstColumn As Boolean
		Dim Col As Integer
		Dim DataCol As Integer
		Dim FirstEnthalpyCheckCol As Integer
		Dim RawCol As Integer
		Dim Row As Integer
		Dim YVal As Double

		Dim TempRawDataSet As RawDataSet

		Dim Flags As Integer
		Dim UseCustomUnits As Boolean

		Dim FluidSourceCol As RawDataCol
		Dim FluidSourceSet As RawDataSet
		System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
		HelpContextID = HelpSource.HelpEnum.Adding_Custom_Fluid_Properties_to_the_Fluid_Database

		'Perform Form Initializations
		LoadFormControls()
		ClearGraphs()
		' While True, the SelectedIndexChanged handler below neither clears GRD_Data nor
		' rearranges the form.
		LoadFlag = True
		mvarFluidObj = Nothing
		' A fresh Fluid ensures no data from an earlier use of the form carries over.
		mvarFluidObj = New Fluid

		PumpConfigDataStatus = ConfigStatus.statusNONE

		OPT_ConfigurationMethod_Simple.Checked = True
		mvarFormUsageType = formusageEnum.formusageFluidProperties
		mvarConfigType = pumpconfigtype.configOther
		mvarCurrentConfig = 0

		Width = NonPumpJctWidth
		Height = 550
		MinimumSize = New Size(485, 450)

		' Row 1 holds column titles and row 2 holds units, as written by LoadFluidPropertyUnits,
		' so raw point 1 lands in grid row 3.
		GRD_Data.FrozenRows = 2
		FirstDataRowOffset = GRD_Data.FrozenRows

		'Setup Form Appearance
		If LocalEditMode = False Then
			Me.Text = "Add New Fluid"
		Else
			Me.Text = "Change Fluid Data"
		End If
		OriginalCustomIndex = 0

		'If we're starting with an existing fluid, copy its data
		If LocalEditMode = True Then
			' Edit mode dereferences SourceFluidObj without a check, so callers must pass it. The
			' name is copied separately and is then used to find the original custom index.
			mvarFluidObj.CopyMeFromFluidData(SourceFluidObj, False, False, False)
			mvarFluidObj.FluidName = SourceFluidObj.FluidName
			OriginalCustomIndex = GetCustomFluidIndex(mvarFluidObj.FluidName)
		Else
		End If

		' Must run before any AFTListGetIndex lookup on the combo, or those lookups find no items.
		LoadFluidPropertyIndependentTypes()

		'Set the independent variable type (may or may not be temp)
		If LocalEditMode = True Then
			mvarFluidObj.IndependentVariableType = SourceFluidObj.IndependentVariableType
			' Type 0 keeps the default selection; setting the index here fires the change handler,
			' which only rebuilds the grid because LoadFlag is True.
			If mvarFluidObj.IndependentVariableType <> 0 Then
				CMB_FluidPropertyIndependentVariable.SelectedIndex = CMB_FluidPropertyIndependentVariable.AFTListGetIndex(mvarFluidObj.IndependentVariableType)
			End If
			' For this format the vapor pressure and bulk modulus columns read Y sets 3 and 4;
			' this must happen before the grid fill below reads ColYRawDataIndex.
			If mvarFluidObj.IsI4FluidFormat = True Then
				FluidIsInI4Format = True
				DataCol = GetGridColForDataType(colDataTypeEnum.colDataTypeVaporPressure)
				ColYRawDataIndex(DataCol) = 3
				DataCol = GetGridColForDataType(colDataTypeEnum.colDataTypeBulkModulus)
				ColYRawDataIndex(DataCol) = 4
			End If
		End If

		ArrangeForm()
		LoadFluidPropertyUnits()


		'Initialze the data table....
		RawDataObj = Nothing
		RawDataObj = New RawDataSet

		' A new fluid, or one without raw data sets, leaves the grid empty and RawDataObj blank.
		If Not SourceFluidObj Is Nothing AndAlso Not SourceFluidObj.RawDataSet Is Nothing AndAlso SourceFluidObj.NumRawDataSets > 0 Then
			With SourceFluidObj.RawDataSet
				'Fill the top of the raw data table with data
				For Row = 1 To .NumDataPoints
					GRD_Data.TextMatrix(Row + FirstDataRowOffset, 1) = CStr(.XValue(Row))

					For Col = 1 To GRD_Data.Cols - 1
						' Columns with index 0 have no raw Y data and are left untouched.
						If ColYRawDataIndex(Col) > 0 Then
							YVal = .YValue(Row, ColYRawDataIndex(Col))
							Flags = 0
							UseCustomUnits = True
							' Values not greater than the GetSpecialOutputFlags result are shown
							' as blank cells. Flags and UseCustomUnits are reset before every
							' call.
							If YVal > GetSpecialOutputFlags(Flags, UseCustomUnits) Then
								GRD_Data.TextMatrix(Row + FirstDataRowOffset, Col) = CStr(.YValue(Row, ColYRawDataIndex(Col)))
							Else
								GRD_Data.TextMatrix(Row + FirstDataRowOffset, Col) = ""
							End If
						End If
					Next Col
				Next Row
			End With

			'Fill the raw data object
			RawDataObj.CopyMeFrom(SourceFluidObj.RawDataSet)
		End If


		'Need to change data currently entered in the form
		If LocalEditMode = True Then

			' Reselected after the grid fill; LoadEditFluidData then loads the remaining edit
			' data.
			CMB_FluidPropertyIndependentVariable.SelectedIndex = CMB_FluidPropertyIndependentVariable.AFTListGetIndex(mvarFluidObj.IndependentVariableType)

			LoadEditFluidData()

		Else
			CMB_FluidPropertyIndependentVariable.SelectedIndex = CMB_FluidPropertyIndependentVariable.AFTListGetIndex(0)
		End If

		With mvarFluidObj
			' Every column from 2 to NumDataCols gets the density's fit type, not a type of its
			' own.
			CurveFitType = mvarFluidObj.DensityCurveFitType
			For Col = 2 To NumDataCols
				ColCurveFitConstants(Col).CurveFitType = CType(CurveFitType, curvefittypeEnums)

				Select Case Col
					Case 2
						' Only column 2 drives LST_CurveFitType; polynomial-fluid maps to list
						' value 1, and any other type maps to its own integer value.
						Select Case ColCurveFitConstants(Col).CurveFitType
							Case curvefittypeEnums.curvefittypePolynomialFluid
								LST_CurveFitType.SelectedIndex = LST_CurveFitType.AFTListGetIndex(1)
							Case Else
								LST_CurveFitType.SelectedIndex = LST_CurveFitType.AFTListGetIndex(CInt(ColCurveFitConstants(Col).CurveFitType))
						End Select
					Case Else
						'Do nothing
				End Select

				' All five slots are zeroed first, so a property with fewer constants leaves no
				' stale values behind.
				For ConstNum = 0 To 4
					ColCurveFitConstants(Col).ConstVal(ConstNum) = 0
				Next ConstNum

				ColCurveFitConstants(Col).NumConstants = .NumCurveFitConsts(CType(ColPropertyObjIndex(Col), fluidPropertyTypeEnum), -1)

				' The last argument of CurveFitConstant picks the curve. For density it is Col -
				' FirstDensityCol, so FirstDensityCol + 2 reads curve 2; enthalpy columns offset
				' from FirstEnthalpyCol, and all other properties read curve 1.
				Select Case ColPropertyObjIndex(Col)
					Case fluidPropertyTypeEnum.fluidHeatOfVaporization
						For ConstNum = 0 To .NumCurveFitConsts(CType(ColPropertyObjIndex(Col), fluidPropertyTypeEnum), -1) - 1
							ColCurveFitConstants(Col).ConstVal(ConstNum) = .CurveFitConstant( _
										CType(ColPropertyObjIndex(Col), fluidPropertyTypeEnum), ConstNum, _
										Col - FirstEnthalpyCol)
						Next ConstNum
					Case fluidPropertyTypeEnum.fluidDensity
						For ConstNum = 0 To .NumCurveFitConsts(CType(ColPropertyObjIndex(Col), fluidPropertyTypeEnum), -1) - 1
							ColCurveFitConstants(Col).ConstVal(ConstNum) = .CurveFitConstant( _
										CType(ColPropertyObjIndex(Col), fluidPropertyTypeEnum), ConstNum, _
										Col - FirstDensityCol)
						Next ConstNum
					Case Else
						For ConstNum = 0 To .NumCurveFitConsts(CType(ColPropertyObjIndex(Col), fluidPropertyTypeEnum), -1) - 1
							ColCurveFitConstants(Col).ConstVal(ConstNum) = .CurveFitConstant( _
									CType(ColPropertyObjIndex(Col), fluidPropertyTypeEnum), ConstNum, 1)
						Next ConstNum
				End Select
			Next Col
		End With
		' Constants are shown and the graph redrawn only after every column's constants are
		' loaded.
		DisplayConstants()
		UpdateGraph(-1)

		'Setup the checked list box
		LoadCurveFitComponents()


		' Items 10 and 18 are always marked for fitting; items 13 and 19 are added only for
		' independent variable type 2.
		ItemSelectedToFitCurve(10) = True
		ItemSelectedToFitCurve(18) = True
		If mvarFluidObj.IndependentVariableType = 2 Then
			ItemSelectedToFitCurve(13) = True
			ItemSelectedToFitCurve(19) = True
		End If

		' Cleared before UpdateEqn so that later user changes trigger the normal handler
		' behaviour.
		LoadFlag = False

		System.Windows.Forms.Cursor.Current = Cursors.Default
		UpdateEqn()
' Reached on both normal exit and error, so LoadFlag and the cursor are always restored.
ErrorHandler:
		LoadFlag = False
		System.Windows.Forms.Cursor.Current = Cursors.Default
	End Sub

	''' <summary>
	''' Builds a 10-point pressure entry grid: header row 0, rows 1–10 labelled P1 to P10, and the
	''' pressure column shaded with OptionalColor. Clear runs after sizing, so it wipes the newly
	''' sized grid before the labels are written.
	''' </summary>
	Private Sub SetupPressDensityGrid()
		If EXE_Mode Then On Error GoTo ErrorHandler
		Dim Row As Integer
		With GRD_PressDensity
			.Cols = 2
			.Rows = 11
			.Clear()

			.TextMatrix(0, 0) = "Point"
			.TextMatrix(0, 1) = "Pressure"

			.FixedAlignment(0) = AlignmentSettings.flexAlignCenterBottom
			.FixedAlignment(1) = AlignmentSettings.flexAlignCenterBottom

			.ColWidth(0) = 50
			.ColWidth(1) = 65

			.ColAlignment(0) = AlignmentSettings.flexAlignCenterBottom
			.ColAlignment(1) = AlignmentSettings.flexAlignRightBottom

			For Row = 1 To 10
				.TextMatrix(Row, 0) = "P" & CStr(Row)
			Next Row

			.Cell(CellPropertySettings.flexcpBackColor, 1, 1, .Rows - 1, 1) = OptionalColor
		End With

ErrorHandler:
	End Sub

	''' <summary>
	''' Same layout as SetupPressDensityGrid but on GRD_PressEnthalpy; a change to one grid's layout
	''' should be mirrored in the other.
	''' </summary>
	Private Sub SetupPressEnthGrid()
		If EXE_Mode Then On Error GoTo ErrorHandler
		Dim Row As Integer
		With GRD_PressEnthalpy
			.Cols = 2
			.Rows = 11
			.Clear()

			.TextMatrix(0, 0) = "Point"
			.TextMatrix(0, 1) = "Pressure"

			.FixedAlignment(0) = AlignmentSettings.flexAlignCenterBottom
			.FixedAlignment(1) = AlignmentSettings.flexAlignCenterBottom

			.ColWidth(0) = 50
			.ColWidth(1) = 65

			.ColAlignment(0) = AlignmentSettings.flexAlignCenterBottom
			.ColAlignment(1) = AlignmentSettings.flexAlignRightBottom

			For Row = 1 To 10
				.TextMatrix(Row, 0) = "P" & CStr(Row)
			Next Row

			.Cell(CellPropertySettings.flexcpBackColor, 1, 1, .Rows - 1, 1) = OptionalColor
		End With

ErrorHandler:
	End Sub

	''' <summary>
	''' Writes titles to row 1 and display units to row 2 of GRD_Data, and records each column's
	''' internal unit string in ColUnits. Stored fluid units are used only when they exist (and, for
	''' columns 2 onward, belong to the column's family); otherwise the family's preferred units are
	''' used.
	''' </summary>
	Private Sub LoadFluidPropertyUnits()
		If EXE_Mode Then On Error GoTo ErrorHandler
		Dim DefaultUnituUnits As String
		Dim TempUnits As String

		Dim Col As Integer
		With mvarFluidObj
			Col = 1
			' Type 0 means column 1 is temperature in the fluid's units; other types put column 1
			' in Percent.
			If .IndependentVariableType = 0 Then
				'Set the units of the first column
				GRD_Data.Cell(CellPropertySettings.flexcpText, 1, Col) = GetColDataTypeStringForCol(Col, False)

				'Set the column units
				TempUnits = .TemperatureUnits
				If CommonStrings.UnitsExist(TempUnits) Then
					GRD_Data.Cell(CellPropertySettings.flexcpText, 2, Col) = GetCustomDisplayUnit(ColUnitFamily(Col), TempUnits)
					ColUnits(Col) = TempUnits
				Else
					TempUnits = ComponentData.ParameterData.PreferredUnits(ColUnitFamily(Col))
					GRD_Data.Cell(CellPropertySettings.flexcpText, 2, Col) = GetCustomDisplayUnit(ColUnitFamily(Col), TempUnits)
					ColUnits(Col) = TempUnits
				End If
			Else
				GRD_Data.Cell(CellPropertySettings.flexcpText, 1, Col) = GetColDataTypeStringForCol(Col, False)

				'Set the column units
				TempUnits = "Percent"
				GRD_Data.Cell(CellPropertySettings.flexcpText, 2, Col) = GetCustomDisplayUnit(22, TempUnits)
				ColUnits(Col) = TempUnits
			End If

			For Col = 2 To NumDataCols
				GRD_Data.Cell(CellPropertySettings.flexcpText, 1, Col) = GetColDataTypeStringForCol(Col, False)
				' Columns whose family is -1 get a title but no units and no ColUnits entry.
				If Not ColUnitFamily(Col) = -1 Then
					'Set the column units
					TempUnits = .PropertyUnits(CType(ColPropertyObjIndex(Col), fluidPropertyTypeEnum))
					If CommonStrings.UnitsExist(TempUnits) = True And IsUnitsInFamily(ColUnitFamily(Col), TempUnits) = True Then
						GRD_Data.Cell(CellPropertySettings.flexcpText, 2, Col) = GetCustomDisplayUnit(ColUnitFamily(Col), TempUnits)
						ColUnits(Col) = TempUnits
					Else
						TempUnits = ComponentData.ParameterData.PreferredUnits(ColUnitFamily(Col))
						GRD_Data.Cell(CellPropertySettings.flexcpText, 2, Col) = GetCustomDisplayUnit(ColUnitFamily(Col), TempUnits)
						ColUnits(Col) = TempUnits
					End If
				End If
			Next Col
		End With


		'Set up units comboboxes
		Load_Density_Units(CMB_MaterialDensityUnits)
		Load_Enthalpy_Units(CMB_RefEnthalpyUnits)


ErrorHandler:
	End Sub

	''' <summary>
	''' Stores the newly chosen independent variable type and rebuilds the grid for it. During a
	''' load, the grid contents, layout, units and component list are left as they are.
	''' </summary>
	Private Sub CMB_FluidPropertyIndependentVariable_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CMB_FluidPropertyIndependentVariable.SelectedIndexChanged
		' Reads the item's value key (0, 1 or 2), which is the value the Select Case below tests.
		mvarFluidObj.IndependentVariableType = CMB_FluidPropertyIndependentVariable.AFTListSelectedValue()
		If LoadFlag = False Then
			GRD_Data.Clear()
		End If

		SetupFluidGrid()

		Select Case mvarFluidObj.IndependentVariableType
			Case 0
				TAB_ConfigData.TabVisible = True
				CommonControls.EnableTextBox(TXT_MaxTemp, True, False, False)
				CommonControls.EnableTextBox(TXT_MinTemp, True, False, False)
				TAB_Graph_2.Text = "  " & GetFluidPropertyText(2, False) & "  "
				TAB_Graph_3.Text = "  " & GetFluidPropertyText(3, False) & "  "
			' Types 1 and 2 lock the range text boxes at 0 and 100, hide the configuration tab and
			' label the graph tabs with properties 6 and 7.
			Case 1, 2
				CommonControls.EnableTextBox(TXT_MaxTemp, False, False, False)
				CommonControls.EnableTextBox(TXT_MinTemp, False, False, False)
				TXT_MaxTemp.Text = "100"
				TXT_MinTemp.Text = "0"
				TAB_ConfigData.TabVisible = False
				TAB_Graph_2.Text = "  " & GetFluidPropertyText(6, False) & "  "
				TAB_Graph_3.Text = "  " & GetFluidPropertyText(7, False) & "  "
		End Select


		If LoadFlag = False Then

			ArrangeForm()

			LoadFluidPropertyUnits()

			LoadCurveFitComponents()

			ColorDataGridOptionalColumns() 'Moved up to have green cells there when time comes

		End If


		DisplayConstants()
		' Always returns to the first data tab after a change.
		TAB_Data.SelectedIndex = 0

	End Sub

	''' <summary>
	''' Adds the three independent-variable choices with value keys 0, 1 and 2. On Error Resume Next
	''' skips any failing step; if nothing ends up selected, index 0 is chosen, which fires the
	''' change handler.
	''' </summary>
	Private Sub LoadFluidPropertyIndependentTypes()
		'Load the combo box that allows the user to switch independent variable type
		On Error Resume Next
		With CMB_FluidPropertyIndependentVariable
			.BindStart()
			.AFTListAdd(FluidIndVarText(0, True, 0), 0)
			.AFTListAdd(FluidIndVarText(1, True, 0), 1)
			.AFTListAdd(FluidIndVarText(2, True, 0), 2)
			.BindEnd()
			If .SelectedIndex < 0 Then
				.SelectedIndex = 0
			End If
		End With

	End Sub

End Class

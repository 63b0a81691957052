#Region "Imports"
Imports DevExpress.XtraCharts
Imports NationalInstruments.Analysis.Math
Imports System.Windows.Forms
Imports System.Threading.Thread
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1FlexGrid.Classic
Imports System.Math
#End Region

Partial Friend Class CurveFit_Form
	Inherits System.Windows.Forms.Form
	
	''' <summary>
	''' Fills the form for relief valve loss data: column 0 counts rows, column 1 holds pressure as
	''' X, column 2 holds the Cv or Kv loss factor as Y.
	''' </summary>
	Friend Sub ShowReliefValveData(ByRef SourceForm As ReliefValve_Form)
	' In EXE_Mode a failing statement is skipped and setup continues, so the form can open only
	' partly filled.
	If EXE_Mode Then On Error Resume Next
		Dim ValveRawData2 As String
		Dim ValueReliefDataSetIndex As Integer
		Dim LCtr2 As Integer
		Dim LCtr As Integer
		System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
		
		HelpContextID = HelpSource.HelpEnum.Relief_Valve_Specifications_Window
		
		Call LoadFormControls()
		Call ClearGraphs()
		' LoadFlag stays True until constants, graph and curve selection are loaded below.
		LoadFlag = True
		PumpConfigDataStatus = ConfigStatus.statusNONE
		OPT_ConfigurationMethod_Simple.Checked = True
		mvarFormUsageType = formusageEnum.formusageReliefValve
		mvarConfigType = pumpconfigtype.configOther
		
		mvarCurrentConfig = 0 ' no config done yet
		
		'Dimension arrays for number of data columns
		NumDataCols = 2 ' x and one curve fit column
		' ReDim to NumDataCols gives indexes 0 to 2, one per grid column including the count
		' column.
		ReDim ColDataType(NumDataCols)
		ReDim ColEditType(NumDataCols)
		ReDim ColUnitFamily(NumDataCols)
		ReDim ColUnits(NumDataCols)
		ReDim ColCurveFitConstants(NumDataCols)
		ReDim ColDependantType(NumDataCols)
		ReDim ColPropertyObjIndex(NumDataCols)
		ReDim ColYRawDataIndex(NumDataCols)
		
		For LCtr2 = 1 To NumDataCols
			ColCurveFitConstants(LCtr2).NumConstants = 0
			ColCurveFitConstants(LCtr2).CurveFitType = curvefittypeEnums.curvefittypeXYInterpolation
			' Five slots, 0 to 4, which the clearing and copy loops below rely on.
			ReDim ColCurveFitConstants(LCtr2).ConstVal(4)
		Next LCtr2
		
		'Set up first column for pointer and independant X
		LCtr2 = 0
		ColDataType(LCtr2) = colDataTypeEnum.colDataTypeCount
		ColEditType(LCtr2) = colEditTypeEnum.colEditFixed
		ColDependantType(LCtr2) = colDependantTypeEnum.colNotCurveFit
		' -1 makes the data copy loop skip this column, since it only fills columns whose index is
		' above 0.
		ColYRawDataIndex(LCtr2) = -1 ' signal that not used
		
		LCtr2 = LCtr2 + 1
		ColDataType(LCtr2) = colDataTypeEnum.colDataTypeHeadPressure
		If SourceForm.CHK_ConstantBackpressure.Checked Then
			UsePressureNotDeltaP = True
		Else
			UsePressureNotDeltaP = False
		End If
		ColEditType(LCtr2) = colEditTypeEnum.colEditYes
		ColDependantType(LCtr2) = colDependantTypeEnum.colIndependantX
		' Index 0 also fails that test, so X values are written by their own line in the copy
		' loop.
		ColYRawDataIndex(LCtr2) = 0 ' All get their x from the first raw data series
		
		LCtr2 = LCtr2 + 1
		If SourceForm.OPT_Loss_CvVariable.Checked Then
			ColDataType(LCtr2) = colDataTypeEnum.colDataTypeCvVariable
			ColUnitFamily(LCtr2) = ParameterUnitEnums.unitsCvNoDimensions
		Else
			ColDataType(LCtr2) = colDataTypeEnum.colDataTypeKvVariable
			ColUnitFamily(LCtr2) = ParameterUnitEnums.unitsDimensionlessKCoefficient
		End If
		ColEditType(LCtr2) = colEditTypeEnum.colEditYes
		ColDependantType(LCtr2) = colDependantTypeEnum.colDependantY
		ColYRawDataIndex(LCtr2) = 1
		
		'Define charts
		NumDataCharts = 1
		ReDim DataChartDefinition(NumDataCharts - 1)
		With DataChartDefinition(0)
			.ChartOrder = 0
			.NumYCols = 1
			' ReDim to NumYCols gives slots 0 and 1; only slot 1 is filled.
			ReDim .YCol(.NumYCols)
			ReDim .YOnRight(.NumYCols)
			ReDim .YDataOnly(.NumYCols)
			ReDim .ShowYAxisText(.NumYCols)
			.XCol = 1
			.YCol(1) = 2
			.YOnRight(1) = False
			.YDataOnly(1) = False
			.ShowYAxisText(1) = True
			.TabCaption = "Junction Graph"
			.Title = ""
		End With
		
		Me.Width = NonPumpJctWidth
		Me.Height = 525
		Me.MinimumSize = New Size(New Point(485, 400))
		' Rows 1 and 2 hold the column name and units, so data point 1 lands in grid row 3.
		GRD_Data.FrozenRows = 2 'changed from 1 to two because we've removed one column from grid
		FirstDataRowOffset = GRD_Data.FrozenRows
		
		Call SizeGrid(True, True)
		Call ArrangeForm()
		PumpConfigDataStatus = ConfigStatus.statusNONE
		
		Me.Text = SourceForm.cFormJCTObj.SpecificJunctionType.JctTypeName & " Loss Curve Fit"
		
		With SourceForm
			' A temp raw data object is built only when the source form has none, so a later
			' reopen reuses its existing object.
			If .cTempRawDataObj Is Nothing Then
				.cTempRawDataObj = New RawDataSet
				'Create stand-alone (not tied to jct object data in component list Raw Data file)
				'Data file (no scenario)
				If UnitsExist(.cFormJCTObj.RawDataFileName) Then
					ValueReliefDataSetIndex = RawDataManager.GetDataSetIndex(.cFormJCTObj.RawDataFileName)
					' Parsing runs only when the data set index is above 0, so an unknown file
					' name leaves the temp object empty.
					If ValueReliefDataSetIndex > 0 Then
						ValveRawData2 = RawDataManager.Item(ValueReliefDataSetIndex).BuildDataSetData(True)
						With .cTempRawDataObj
							LCtr2 = 1
							.ParseDataSetData(ValveRawData2, LCtr2, True)
							.TempObjIndex = ValueReliefDataSetIndex
							' connects to scenario, so even though listed as scenario specific (RawDatafilename, st-xx is scenario key)
							.AddRefObj(SourceForm.cFormJCTObj.Number, ScenarioMgr.CurrentNumber, 1)
						End With
					End If
				End If
			End If
			
			RawDataObj = Nothing
			' RawDataObj is always a new object, never the same reference as the source form's
			' temp object.
			RawDataObj = New RawDataSet
			RawDataObj.ResetNumYGroups(1)
			RawDataObj.CopyMeFrom(.cTempRawDataObj)
		End With
		
		With SourceForm.cFormJCTObj.SpecificJunctionType
			' With no points, the pressure type comes from the source form's option (absolute for
			' head control, else gage) instead of the stored junction value.
			If RawDataObj.NumDataPoints = 0 Then
				If SourceForm.OPT_PressureControlType_Head.Checked Then
					PressureType = PressTypeEnum.pressTypeAbs
				Else
					PressureType = PressTypeEnum.pressTypeGage
				End If
				ValveRawData2 = "None"
			Else
				PressureType = .PressureType
				ValveRawData2 = .PressureUnits
			End If
			
			LCtr2 = 1
			ColUnitFamily(LCtr2) = PressureParameterUnitType(PressureType)
			GRD_Data.Cell(CellPropertySettings.flexcpText, 1, LCtr2) = PressureParameterText(PressureType, 1, 2, False)
			If UnitsExist(ValveRawData2) Then
				'Only can display preferred units (or unconverted original imported units)
				'set in units form because only internally converts to preferred units
				'But other than that can handle raw data read in with nonpreferred units
				'by insisting on just plain reading in HP as original units (just making sure they are in allowed set)
				'then look up original string in defined conversions and use NonPref units if has them defined
				'otherwise use preferred units)
				GRD_Data.Cell(CellPropertySettings.flexcpText, 2, LCtr2) = GetCustomDisplayUnit(PressureParameterUnitType(PressureType), ValveRawData2)
				ColUnits(LCtr2) = ValveRawData2
			Else
				ValveRawData2 = ParameterData.PreferredUnits(PressureParameterUnitType(PressureType))
				GRD_Data.Cell(CellPropertySettings.flexcpText, 2, LCtr2) = GetCustomDisplayUnit(PressureParameterUnitType(PressureType), ValveRawData2)
				ColUnits(LCtr2) = ValveRawData2
			End If
			
			LCtr2 = 2
			' This matches the family set from the Cv/Kv option above, so column 2 takes its
			' units from the Cv or Kv family here.
			ColUnitFamily(LCtr2) = If(SourceForm.OPT_Loss_CvVariable.Checked, ParameterUnitEnums.unitsCvNoDimensions, ParameterUnitEnums.unitsDimensionlessKCoefficient)
			GRD_Data.Cell(CellPropertySettings.flexcpText, 1, LCtr2) = "Loss Factor"
			ValveRawData2 = RawDataObj.YUnits(1)
			If UnitsExist(ValveRawData2) Then
				GRD_Data.Cell(CellPropertySettings.flexcpText, 2, LCtr2) = GetCustomDisplayUnit(ColUnitFamily(LCtr2), ValveRawData2)
				ColUnits(LCtr2) = ValveRawData2
			Else
				ValveRawData2 = ParameterData.PreferredUnits(ColUnitFamily(LCtr2))
				GRD_Data.Cell(CellPropertySettings.flexcpText, 2, LCtr2) = GetCustomDisplayUnit(ColUnitFamily(LCtr2), ValveRawData2)
				ColUnits(LCtr2) = ValveRawData2
			End If
		End With
		
		'Now, following RawDataObj units for all Xs and Ys (independant variables)
		With GRD_Data
			For LCtr = 1 To RawDataObj.NumDataPoints
				.TextMatrix(LCtr + FirstDataRowOffset, 1) = RawDataObj.XValue(LCtr)
				
				For LCtr2 = 1 To GRD_Data.Cols - 1
					If ColYRawDataIndex(LCtr2) > 0 Then
						' Values at or below the special output flag are shown as empty cells, not
						' numbers.
						If RawDataObj.YValue(LCtr, ColYRawDataIndex(LCtr2)) > GetSpecialOutputFlags(False, True) Then
							GRD_Data.TextMatrix(LCtr + FirstDataRowOffset, LCtr2) = CStr(RawDataObj.YValue(LCtr, ColYRawDataIndex(LCtr2)))
						Else
							GRD_Data.TextMatrix(LCtr + FirstDataRowOffset, LCtr2) = ""
						End If
					End If
				Next LCtr2
			Next LCtr
		End With
		
		With SourceForm.cFormJCTObj.SpecificJunctionType
			LCtr2 = 2
			ColCurveFitConstants(LCtr2).CurveFitType = .CurveFitType
			If .CurveFitType = curvefittypeEnums.curvefittypeXYInterpolation Then
				Call LoadCurveFitTypes(LST_CurveFitType, 2, True)
			End If
			LST_CurveFitType.SelectedIndex = LST_CurveFitType.AFTListGetIndex(.CurveFitType)
			' All five slots are cleared first so slots past NumCurveFitConsts hold 0, not older
			' constants.
			For LCtr = 0 To 4
				ColCurveFitConstants(LCtr2).ConstVal(LCtr) = 0
			Next LCtr
			ColCurveFitConstants(LCtr2).NumConstants = .NumCurveFitConsts
			For LCtr = 0 To .NumCurveFitConsts - 1
				ColCurveFitConstants(LCtr2).ConstVal(LCtr) = .CurveFitConstant(LCtr)
			Next LCtr
			'graph control lines
			mvarMaxGraphX = .MaxGraphX
		End With
		
		'Now activate numeric format of user grid
		Call DisplayConstants()
		
		' A limit of 0 or less leaves the box empty.
		If mvarMaxGraphX > 0 Then
			TXT_MaxX_0.Text = CStr(mvarMaxGraphX)
		Else
			TXT_MaxX_0.Text = ""
		End If
		Call UpdateGraph(-1)
		
		LoadCurveFitComponents()
		
		' Which fit item is selected depends only on whether a Cv column exists.
		If GetGridColForDataType(colDataTypeEnum.colDataTypeCvVariable) > 0 Then
			ItemSelectedToFitCurve(7) = True
		Else
			ItemSelectedToFitCurve(26) = True
		End If
		
		LoadFlag = False
		
		' The wait cursor stays until the equation and grid formatting finish below.
		System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
		
		Call UpdateEqn()
		
		For LCtr = 0 To 4
		Next LCtr
		
		Call SetConstantGridHeaders()
		Call ColorDataGridOptionalColumns()
		SizeGridGeneric(GRD_Data, 20, 0, False, False)
		System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
	End Sub
	
End Class

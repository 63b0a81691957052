' Prepares the curve-fit form to derive power-law, Bingham plastic or Herschel-Bulkley constants
' from the rheological data held by a viscosity model control. ShowNSLData defines five grid
' columns: a row counter, shear rate, shear stress and two hidden derived columns. It also defines
' one chart that plots the two hidden columns against each other. The grid and a fresh raw data
' set are filled from the source data, and units come from the source or from preferred units.
' Stored constants are seeded only when the source's curve type matches the chosen model, and the
' derived columns are built from the grid or from the stored slope. LoadFlag is set True before
' this setup and cleared only after it.
Imports NationalInstruments.Analysis.Conversion
Imports NationalInstruments.Analysis.Math
Imports System.Text
Imports System.Math
Imports VB = Microsoft.VisualBasic
Imports VBMath = Microsoft.VisualBasic.VBMath
Imports System.Runtime.InteropServices
Imports ImpMapInterfaces

Imports DevExpress.XtraCharts
Imports DevExpress.XtraCharts.Wizard
Imports AFT.RSL.CommonDialogUI

Partial Friend Class CurveFit_Form
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' NSLType 0, 1 or 2 picks the model; any other value leaves mvarFormUsageType and the caption
    ''' as they were. SourceForm is only read here, for its data, unit texts and stored constants.
    ''' </summary>
    Friend Sub ShowNSLData(ByRef SourceForm As AS_ViscosityModelUC, ByVal NSLType As Integer)
        Cursor.Current = Cursors.WaitCursor
        Select Case NSLType
            Case 0
                mvarFormUsageType = formusageEnum.formusageNSLPowerLaw
                Text = "Calculate Power Law Constants"
            Case 1
                mvarFormUsageType = formusageEnum.formusageNSLBinghamPlastic
                Text = "Calculate Bingham Plastic Constants"
            Case 2
                mvarFormUsageType = formusageEnum.formusageNSLHerschelBulkley
                Text = "Calculate Herschel-Bulkley Constants"
        End Select
        HelpContextID = HelpSource.HelpEnum.System_Properties_with_NSL

        LoadFormControls()
        Call LoadCurveFitTypes(LST_CurveFitType, 1, True)
		ClearGraphs()

		LoadFlag = True
        PumpConfigDataStatus = ConfigStatus.statusNONE
        OPT_ConfigurationMethod_Simple.Checked = True
		mvarConfigType = pumpconfigtype.configOther
		mvarCurrentConfig = 0
		' ReDim with NumDataCols = 4 gives indexes 0 to 4, five columns. The loop below sets
		' curve-fit constants for columns 1 to 4 only, so column 0's entry keeps its defaults.
		NumDataCols = 4
        ReDim ColDataType(NumDataCols)
        ReDim ColEditType(NumDataCols)
        ReDim ColUnitFamily(NumDataCols)
        ReDim ColUnits(NumDataCols)
        ReDim ColCurveFitConstants(NumDataCols)
        ReDim ColDependantType(NumDataCols)
        ReDim ColYRawDataIndex(NumDataCols)
        ReDim ColPropertyObjIndex(NumDataCols)
		For i As Integer = 1 To NumDataCols
			ColCurveFitConstants(i).NumConstants = 0
			ColCurveFitConstants(i).CurveFitType = curvefittypeEnums.curvefittypePolynomial
			' ConstVal(4) gives slots 0 to 4, the same range cleared again when the stored
			' constants are loaded further down.
			ReDim ColCurveFitConstants(i).ConstVal(4)
		Next

		Dim Col As Integer = 0
		ColDataType(Col) = colDataTypeEnum.colDataTypeCount
		ColEditType(Col) = colEditTypeEnum.colEditFixed
		ColUnitFamily(Col) = 7
		ColDependantType(Col) = colDependantTypeEnum.colNotCurveFit
		' A raw Y index of -1 marks a column not fed from YValue. The fill loop copies only
		' indexes above 0, so column 2 (index 1) is the only Y column filled; column 1 takes
		' XValue instead.
		ColYRawDataIndex(Col) = -1
		Col += 1

		ColDataType(Col) = colDataTypeEnum.colDataTypeShearRate
		ColEditType(Col) = colEditTypeEnum.colEditYes
		ColUnitFamily(Col) = 39
		ColDependantType(Col) = colDependantTypeEnum.colIndependantX
		ColYRawDataIndex(Col) = 0
		Col += 1

		ColDataType(Col) = colDataTypeEnum.colDataTypeShearStress
		ColEditType(Col) = colEditTypeEnum.colEditYes
		ColUnitFamily(Col) = 12
		ColDependantType(Col) = colDependantTypeEnum.colDependantY
		ColYRawDataIndex(Col) = 1
		Col += 1

        ColDataType(Col) = colDataTypeEnum.colDataTypeLogShearRate
        ColEditType(Col) = colEditTypeEnum.colEditHidden
        ' Hidden column 3 uses the shear-rate family (39) for Bingham and Herschel-Bulkley, and -1
        ' for power law, where it holds log shear rate.
        If (mvarFormUsageType = formusageEnum.formusageNSLBinghamPlastic) Or (mvarFormUsageType = formusageEnum.formusageNSLHerschelBulkley) Then
            ColUnitFamily(Col) = 39
        Else
            ColUnitFamily(Col) = -1
        End If
        ColDependantType(Col) = colDependantTypeEnum.colNotCurveFit
        ColYRawDataIndex(Col) = -1
        Col += 1

        ' For power law, column 4 holds log shear stress, so the chart plots log stress against
        ' log rate. The other two models plot plain stress against shear rate.
        If mvarFormUsageType = formusageEnum.formusageNSLPowerLaw Then
            ColDataType(Col) = colDataTypeEnum.colDataTypeLogShearStress
        Else
            ColDataType(Col) = colDataTypeEnum.colDataTypeShearStress
        End If
        ColEditType(Col) = colEditTypeEnum.colEditHidden
        If (mvarFormUsageType = formusageEnum.formusageNSLBinghamPlastic) Or (mvarFormUsageType = formusageEnum.formusageNSLHerschelBulkley) Then
            ColUnitFamily(Col) = 12
        Else
            ColUnitFamily(Col) = -1
        End If
        ColDependantType(Col) = colDependantTypeEnum.colNotCurveFit
        ColYRawDataIndex(Col) = -1

		NumDataCharts = 1
		' NumYCols = 1 sizes the Y arrays to indexes 0 and 1, and only index 1 is set. The chart's
		' X is hidden column 3 and its Y is hidden column 4.
		ReDim DataChartDefinition(NumDataCharts - 1)
		With DataChartDefinition(0)
			.ChartOrder = 0
			.NumYCols = 1
			ReDim .YCol(.NumYCols)
			ReDim .YOnRight(.NumYCols)
			ReDim .YDataOnly(.NumYCols)
            ReDim .ShowYAxisText(.NumYCols)
			.XCol = 3
            .YCol(1) = 4
            .YOnRight(1) = False
            .YDataOnly(1) = False
            .ShowYAxisText(1) = True
            Select Case NSLType
                Case 0
                    .TabCaption = "Calculate Power Law Constants"
                Case 1
                    .TabCaption = "Calculate Bingham Plastic Constants"
                Case 2
                    .TabCaption = "Calculate Herschel-Bulkley Constants"
            End Select
			.Title = ""
		End With
		Width = NonPumpJctWidth
        Height = 525
		MyBase.MinimumSize = New System.Drawing.Size(New System.Drawing.Point(485, 400))
        ' The two frozen rows are the header rows: row 1 holds the column name and row 2 the unit.
        ' Data point i goes to row i + 2, so 10 points need rows up to 12, and the grid is grown
        ' to 10 + 2 + 1 = 13 rows.
        GRD_Data.FrozenRows = 2
		FirstDataRowOffset = GRD_Data.FrozenRows
		If SourceForm.LocalRheologicalData IsNot Nothing Then
			If SourceForm.LocalRheologicalData.NumDataPoints + FirstDataRowOffset + 1 > GRD_Data.Rows Then
				GRD_Data.Rows = SourceForm.LocalRheologicalData.NumDataPoints + FirstDataRowOffset + 1
			End If
		End If
		SizeGrid(True, True)
        ArrangeForm()
        PumpConfigDataStatus = ConfigStatus.statusNONE

        NSL_ViscUnits_k = SourceForm.CMB_ViscModelUnits_K.Text
        NSL_ViscUnits_n = SourceForm.CMB_ViscModelUnits_n.Text
        NSL_ViscUnits_HB = SourceForm.CMB_ViscModelUnits_HB.Text
        Dim XUnits As String
        Dim ParamWasFound, YParamWasFound As Boolean

		' A new raw data set replaces any earlier one on every call. If the source has no
		' rheological data, it stays empty with one Y group.
		RawDataObj = Nothing
		RawDataObj = New CodeBase.RawDataSet
		RawDataObj.ResetNumYGroups(1)
		With SourceForm
			If .LocalRheologicalData IsNot Nothing Then
				With .LocalRheologicalData
					For i As Integer = 1 To .NumDataPoints
						GRD_Data.TextMatrix(i + FirstDataRowOffset, 1) = CStr(.XValue(i))
						For j As Integer = 1 To GRD_Data.Cols - 1
							If ColYRawDataIndex(j) > 0 Then
								' Values at or below GetSpecialOutputFlags(0, True) are shown as
								' blank cells rather than as numbers.
								If .YValue(i, ColYRawDataIndex(j)) > GetSpecialOutputFlags(0, True) Then
									GRD_Data.TextMatrix(i + FirstDataRowOffset, j) = CStr(.YValue(i, ColYRawDataIndex(j)))
								Else
									GRD_Data.TextMatrix(i + FirstDataRowOffset, j) = ""
								End If
							End If
						Next
					Next
				End With
				With RawDataObj
                    .CopyMeFrom(SourceForm.LocalRheologicalData)
				End With
			End If
		End With

		'shear rate
        With SourceForm.LocalRheologicalData
            Col = 1
            GRD_Data.Cell(CType(0, C1.Win.C1FlexGrid.Classic.CellPropertySettings), 1, Col) = GetColDataTypeStringForCol(Col, False)
            ' The source's X units are used when they exist. Otherwise the family's preferred
            ' units are used, and ParamWasFound records which case applied. That flag later
            ' decides whether the derived columns get built.
            XUnits = If(SourceForm.LocalRheologicalData IsNot Nothing, .XUnits, "")
            If SourceForm.LocalRheologicalData IsNot Nothing AndAlso UnitsExist(XUnits) Then
                GRD_Data.Cell(CType(0, C1.Win.C1FlexGrid.Classic.CellPropertySettings), 2, Col) = GetCustomDisplayUnit(ColUnitFamily(Col), XUnits)
                ColUnits(Col) = XUnits
                ParamWasFound = True
            Else
                XUnits = ComponentData.ParameterData.PreferredUnits(ColUnitFamily(Col))
                GRD_Data.Cell(CType(0, C1.Win.C1FlexGrid.Classic.CellPropertySettings), 2, Col) = GetCustomDisplayUnit(ColUnitFamily(Col), XUnits)
                ColUnits(Col) = XUnits
                ParamWasFound = False
            End If
            If (mvarFormUsageType = formusageEnum.formusageNSLBinghamPlastic) Or (mvarFormUsageType = formusageEnum.formusageNSLHerschelBulkley) Then
                ' Col + 2 is hidden column 3, which shares the shear-rate units for Bingham and
                ' Herschel-Bulkley.
                ColUnits(Col + 2) = XUnits
            End If

            'shear stress
            Col = 2
            GRD_Data.Cell(CType(0, C1.Win.C1FlexGrid.Classic.CellPropertySettings), 1, Col) = GetColDataTypeStringForCol(Col, False)
            ' XUnits is reused here to hold the shear-stress units, and YParamWasFound records
            ' whether they came from the source.
            XUnits = If(SourceForm.LocalRheologicalData IsNot Nothing, .YUnits(1), "")
            If SourceForm.LocalRheologicalData IsNot Nothing AndAlso UnitsExist(XUnits) Then
                GRD_Data.Cell(CType(0, C1.Win.C1FlexGrid.Classic.CellPropertySettings), 2, Col) = GetCustomDisplayUnit(ColUnitFamily(Col), XUnits)
                ColUnits(Col) = XUnits
                YParamWasFound = True
            Else
                XUnits = ComponentData.ParameterData.PreferredUnits(ColUnitFamily(Col))
                GRD_Data.Cell(CType(0, C1.Win.C1FlexGrid.Classic.CellPropertySettings), 2, Col) = GetCustomDisplayUnit(ColUnitFamily(Col), XUnits)
                ColUnits(Col) = XUnits
                YParamWasFound = False
            End If
            If (mvarFormUsageType = formusageEnum.formusageNSLBinghamPlastic) Or (mvarFormUsageType = formusageEnum.formusageNSLHerschelBulkley) Then
                ' Col + 2 is hidden column 4, which takes the shear-stress units for Bingham and
                ' Herschel-Bulkley.
                ColUnits(Col + 2) = XUnits
            End If
        End With

		'Load standard power law constants
		With SourceForm
			Col = 2
			ColCurveFitConstants(Col).CurveFitType = curvefittypeEnums.curvefittypePolynomial
			' The curve-fit list is pointed at the polynomial entry before the constants of column
			' 2 are cleared and reloaded.
			LST_CurveFitType.SelectedIndex = LST_CurveFitType.AFTListGetIndex(ColCurveFitConstants(Col).CurveFitType)
            For i As Integer = 0 To 4
                ColCurveFitConstants(Col).ConstVal(i) = 0
            Next
            ' And binds tighter than Or, so this reads as (power-law form and power-law curve) or
            ' (Bingham form and Bingham curve). On a mismatch the constants stay zero,
            ' NumConstants stays 0 and mvarNSLRawDataType keeps its earlier value.
            If mvarFormUsageType = formusageEnum.formusageNSLPowerLaw And .LocalNSLCurveType = viscModelConsts.viscPowerLaw _
            Or mvarFormUsageType = formusageEnum.formusageNSLBinghamPlastic And .LocalNSLCurveType = viscModelConsts.viscBingham Then
                ColCurveFitConstants(Col).NumConstants = 2
                ColCurveFitConstants(Col).ConstVal(0) = .LocalNSLConstant0
                ColCurveFitConstants(Col).ConstVal(1) = .LocalNSLConstant1
                ' An empty K text counts as 0. Otherwise the text is parsed and divided by the
                ' factor for the chosen units, so text 3 with a factor of 1.5 stores 2 in lbm/(sec
                ' ft).
                KPowerLaw_lbm_p_sec_ft = CSng(System.Convert.ToDouble(If(String.IsNullOrEmpty(.TXT_ViscModelValue_K.Text), 0, .TXT_ViscModelValue_K.Text)) / Convert_From_lbm_p_sec_ft(.CMB_ViscModelUnits_K.Text))
                nPowerLaw = .LocalNSLSlope
                ' The Bingham value is taken from the same LocalNSLSlope as nPowerLaw.
                RcBingham_lbm_p_sec_ft = .LocalNSLSlope
                mvarNSLRawDataType = .LocalNSLRawDataType
            ElseIf mvarFormUsageType = formusageEnum.formusageNSLHerschelBulkley And .LocalNSLCurveType = viscModelConsts.viscHerschelBulkley Then
                ' Herschel-Bulkley carries a third constant, so NumConstants is 3 and ConstVal(2)
                ' is filled. There is no Bingham value in this case.
                ColCurveFitConstants(Col).NumConstants = 3
                ColCurveFitConstants(Col).ConstVal(0) = .LocalNSLConstant0
                ColCurveFitConstants(Col).ConstVal(1) = .LocalNSLConstant1
                ColCurveFitConstants(Col).ConstVal(2) = .LocalNSLConstant2
                KPowerLaw_lbm_p_sec_ft = CSng(System.Convert.ToDouble(If(String.IsNullOrEmpty(.TXT_ViscModelValue_K.Text), 0, .TXT_ViscModelValue_K.Text)) / Convert_From_lbm_p_sec_ft(.CMB_ViscModelUnits_K.Text))
                nPowerLaw = .LocalNSLSlope
                mvarNSLRawDataType = .LocalNSLRawDataType
            End If
        End With

        ' A raw data type of 1 selects rheometer data and any other value selects tube flow.
        ' Herschel-Bulkley then forces rheometer data and disables the tube-flow choice.
        If mvarNSLRawDataType = 1 Then
            OPT_ShearRate_ShearRheometerData.Checked = True
        Else
            OPT_ShearRate_TubeFlow.Checked = True
        End If
        If mvarFormUsageType = formusageEnum.formusageNSLHerschelBulkley Then
            OPT_ShearRate_ShearRheometerData.Checked = True
            OPT_ShearRate_TubeFlow.Enabled = False
        End If

        ' These calls run only after the constants, units and option buttons are set, so they see
        ' the loaded values.
        DisplayConstants()
		UpdateGraph(-1)
        LoadCurveFitComponents()
        ItemSelectedToFitCurve(23) = True

        Dim NSLDataArrayCount As Integer
        Dim NSLShearRateAData() As Single
        Dim NSLShearStressYData() As Single

        'Enter data not concerned about metric conversions here
        If ParamWasFound And YParamWasFound Then
            Select Case NSLType
                Case 0
                    ' Rheometer data is read back from the grid, from column 1 to the shear-stress
                    ' column; only the power-law case passes True as the last argument. Tube-flow
                    ' data instead fills the columns from the stored nPowerLaw slope.
                    If mvarNSLRawDataType = 1 Then
                        Call LoadDataFromGrid(1, GetGridColForDataType(colDataTypeEnum.colDataTypeShearStress), NSLDataArrayCount, NSLShearRateAData, NSLShearStressYData, True)
                    Else
                        FillNSLPowerLawColumns(nPowerLaw, NSLDataArrayCount, NSLShearRateAData, NSLShearStressYData)
                    End If
                Case 1
                    If mvarNSLRawDataType = 1 Then
                        Call LoadDataFromGrid(1, GetGridColForDataType(colDataTypeEnum.colDataTypeShearStress), NSLDataArrayCount, NSLShearRateAData, NSLShearStressYData, False)
                    Else
                        FillNSLBinghamPlasticColumns(nPowerLaw, NSLDataArrayCount, NSLShearRateAData, NSLShearStressYData)
                    End If
                Case 2
                    ' Herschel-Bulkley always reads from the grid, because tube flow is disabled
                    ' for it above.
                    Call LoadDataFromGrid(1, GetGridColForDataType(colDataTypeEnum.colDataTypeShearStress), NSLDataArrayCount, NSLShearRateAData, NSLShearStressYData, False)
            End Select
        End If

		' LoadFlag is cleared before the headers, colouring and column hiding are applied. Those
		' steps therefore run with the load finished.
		LoadFlag = False
        Cursor.Current = Cursors.WaitCursor
        SetConstantGridHeaders()
        ColorDataGridOptionalColumns()
        HideHiddenColumns()

    End Sub

End Class

' Lays out the fluid-property data grid, copies the edited grid back into a Fluid object, and runs
' the grid's reference-density, help, menu, keyboard and print handlers. SetupFluidGrid reads the
' fluid's independent-variable type and polynomial flags to fill the parallel per-column arrays
' (type, edit mode, unit family, raw-data index, property index, chart flag), then builds one
' chart per flagged column plus one ten-series chart each for the enthalpy and density tables.
' XferFluidDataFromForm goes the other way: it maps each flagged property index to its grid column
' and writes units, curve-fit type and constants into the Fluid. The form-level arrays and
' counters that SetupFluidGrid sizes and fills are what XferFluidDataFromForm later reads, so the
' grid must be set up first.
Option Strict Off
Option Explicit On

Imports C1.Win.C1FlexGrid.Classic
Partial Friend Class CurveFit_Form
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds the column layout in two passes over the same flags: first it counts columns so the
    ''' arrays can be sized, then it fills each column in a fixed order. For example, type 0 with
    ''' flags 0, 1 and 8 set gives NumDataCols = 1+1+1+10 = 13: column 1 is temperature, 2 density,
    ''' 3 viscosity and 4 to 13 enthalpy, so FirstEnthalpyCol = 4.
    ''' </summary>
    Private Sub SetupFluidGrid()

        Dim RowLoop As Integer
        Dim colLoop As Integer
        Dim FastChartLoop As Integer

        ' This count must match the columns added in the second Select Case below, or the filling
        ' loop would index past the arrays. The leading 1 is the independent-variable column, and
        ' each table property adds 10 columns.
        Select Case mvarFluidObj.IndependentVariableType
            Case 0, 1
                NumDataCols = 1
                If mvarFluidObj.PhysicalPropertyIsPolynomial(0) = True Then NumDataCols = NumDataCols + 1
                If mvarFluidObj.PhysicalPropertyIsPolynomial(1) = True Then NumDataCols = NumDataCols + 1
                If mvarFluidObj.PhysicalPropertyIsPolynomial(2) = True Then NumDataCols = NumDataCols + 1
                If mvarFluidObj.PhysicalPropertyIsPolynomial(3) = True Then NumDataCols = NumDataCols + 1
                If mvarFluidObj.PhysicalPropertyIsPolynomial(4) = True Then NumDataCols = NumDataCols + 1
                If mvarFluidObj.PhysicalPropertyIsPolynomial(5) = True Then NumDataCols = NumDataCols + 1
                If mvarFluidObj.PhysicalPropertyIsPolynomial(8) = True Then NumDataCols = NumDataCols + 10
                If mvarFluidObj.PhysicalPropertyIsPolynomial(9) = True Then NumDataCols = NumDataCols + 10

            Case 2
                NumDataCols = 1
                If mvarFluidObj.PhysicalPropertyIsPolynomial(0) = True Then NumDataCols = NumDataCols + 1
                If mvarFluidObj.PhysicalPropertyIsPolynomial(1) = True Then NumDataCols = NumDataCols + 1
                If mvarFluidObj.PhysicalPropertyIsPolynomial(6) = True Then NumDataCols = NumDataCols + 1
                If mvarFluidObj.PhysicalPropertyIsPolynomial(7) = True Then NumDataCols = NumDataCols + 1
                If mvarFluidObj.PhysicalPropertyIsPolynomial(4) = True Then NumDataCols = NumDataCols + 1 'vapor pressure is crap for this stuff
                'effing bulk modulus
                If mvarFluidObj.PhysicalPropertyIsPolynomial(5) = True Then NumDataCols = NumDataCols + 1

        End Select
        ' The bound is NumDataCols, so each array runs 0..NumDataCols: slot 0 is the fixed count
        ' column and slots 1..NumDataCols are the data columns.
        ReDim ColDataType(NumDataCols)
        ReDim ColEditType(NumDataCols)
        ReDim ColUnitFamily(NumDataCols)
        ReDim ColUnits(NumDataCols)
        ReDim ColCurveFitConstants(NumDataCols)
        ReDim ColDependantType(NumDataCols)
        ReDim ColYRawDataIndex(NumDataCols)
        ReDim ColPropertyObjIndex(NumDataCols)
        ReDim ColFastChart(NumDataCols)

        ' Only the data columns get curve-fit records. Each starts with no constants, a polynomial
        ' type and five constant slots (0 to 4), which XferFluidDataFromForm later copies out.
        For colLoop = 1 To NumDataCols
            ColCurveFitConstants(colLoop).NumConstants = 0
            ColCurveFitConstants(colLoop).CurveFitType = curvefittypeEnums.curvefittypePolynomial
            ReDim ColCurveFitConstants(colLoop).ConstVal(4)
        Next colLoop
        colLoop = 0 'start with col 1 cause Chickenbutt usery has the independent variable
        '0 guy
        ColDataType(colLoop) = colDataTypeEnum.colDataTypeCount
        ColEditType(colLoop) = colEditTypeEnum.colEditFixed
        ColDependantType(colLoop) = colDependantTypeEnum.colNotCurveFit
        ColYRawDataIndex(colLoop) = -1 'whatever this is
        ColPropertyObjIndex(colLoop) = -1


        Select Case mvarFluidObj.IndependentVariableType
            Case 0, 1
                'Start with a temperature guy
                If mvarFluidObj.IndependentVariableType = 0 Then 'temperature
                    colLoop = colLoop + 1
                    ColDataType(colLoop) = colDataTypeEnum.colDataTypeTemperature
                    ColEditType(colLoop) = colEditTypeEnum.colEditYes
                    ColUnitFamily(colLoop) = UnitsFamilyEnum.UnitsFamily_Temperature
                    ColDependantType(colLoop) = colDependantTypeEnum.colIndependantX
                    ' Raw-data index 0 is the independent variable, while the dependent columns
                    ' below take indices 1 upward. ColPropertyObjIndex holds the fluid property
                    ' slot, and -1 marks a column with no property.
                    ColYRawDataIndex(colLoop) = 0
                    ColPropertyObjIndex(colLoop) = -1
                    ColFastChart(colLoop) = False

                ElseIf mvarFluidObj.IndependentVariableType = 1 Then 'watercut
                    colLoop = colLoop + 1
                    ColDataType(colLoop) = colDataTypeEnum.colDataTypeSolidRatio
                    ColEditType(colLoop) = colEditTypeEnum.colEditYes
                    ColUnitFamily(colLoop) = UnitsFamilyEnum.UnitsFamily_SolidConcentration
                    ColDependantType(colLoop) = colDependantTypeEnum.colIndependantX
                    ColYRawDataIndex(colLoop) = 0
                    ColPropertyObjIndex(colLoop) = -1
                    ColFastChart(colLoop) = False
                End If

                'next guy is density
                If mvarFluidObj.PhysicalPropertyIsPolynomial(0) = True Then
                    colLoop = colLoop + 1
                    ColDataType(colLoop) = colDataTypeEnum.colDataTypeDensity
                    ColEditType(colLoop) = colEditTypeEnum.colEditYes
                    ColUnitFamily(colLoop) = UnitsFamilyEnum.UnitsFamily_Density
                    ColDependantType(colLoop) = colDependantTypeEnum.colDependantY
                    ColYRawDataIndex(colLoop) = 1
                    ColPropertyObjIndex(colLoop) = 0
                    ColFastChart(colLoop) = True
                End If

                'viscosity guy
                If mvarFluidObj.PhysicalPropertyIsPolynomial(1) = True Then
                    colLoop = colLoop + 1
                    ColDataType(colLoop) = colDataTypeEnum.colDataTypeViscosity
                    ColEditType(colLoop) = colEditTypeEnum.colEditYes
                    ColUnitFamily(colLoop) = UnitsFamilyEnum.UnitsFamily_Viscosity
                    ColDependantType(colLoop) = colDependantTypeEnum.colDependantY
                    ColYRawDataIndex(colLoop) = 2
                    ColPropertyObjIndex(colLoop) = 1
                    ColFastChart(colLoop) = True
                End If
                '4 maybe some guy
                If mvarFluidObj.PhysicalPropertyIsPolynomial(2) = True Then
                    colLoop = colLoop + 1
                    ColDataType(colLoop) = colDataTypeEnum.colDataTypeSpecificHeat
                    ColEditType(colLoop) = colEditTypeEnum.colEditOptional
                    ColUnitFamily(colLoop) = UnitsFamilyEnum.UnitsFamily_SpecificHeat
                    ColDependantType(colLoop) = colDependantTypeEnum.colDependantY
                    ColYRawDataIndex(colLoop) = 3
                    ColPropertyObjIndex(colLoop) = 2
                    ColFastChart(colLoop) = True
                End If
                '5 maybe some guy
                If mvarFluidObj.PhysicalPropertyIsPolynomial(3) = True Then
                    colLoop = colLoop + 1
                    ColDataType(colLoop) = colDataTypeEnum.colDataTypeThermalConductivity
                    ColEditType(colLoop) = colEditTypeEnum.colEditOptional
                    ColUnitFamily(colLoop) = UnitsFamilyEnum.UnitsFamily_ThermalConductivity
                    ColDependantType(colLoop) = colDependantTypeEnum.colDependantY
                    ColYRawDataIndex(colLoop) = 4
                    ColPropertyObjIndex(colLoop) = 3
                    ColFastChart(colLoop) = True
                End If
                'vapor presure
                If mvarFluidObj.PhysicalPropertyIsPolynomial(4) = True Then
                    colLoop = colLoop + 1
                    ColDataType(colLoop) = colDataTypeEnum.colDataTypeVaporPressure
                    ColEditType(colLoop) = colEditTypeEnum.colEditOptional
                    ColUnitFamily(colLoop) = UnitsFamilyEnum.UnitsFamily_VaporPressure
                    ColDependantType(colLoop) = colDependantTypeEnum.colDependantY
                    ColYRawDataIndex(colLoop) = 5
                    ColPropertyObjIndex(colLoop) = 4
                    ColFastChart(colLoop) = True
                End If
                'effing bulk modulus
                If mvarFluidObj.PhysicalPropertyIsPolynomial(5) = True Then
                    colLoop = colLoop + 1
                    ColDataType(colLoop) = colDataTypeEnum.colDataTypeBulkModulus
                    ' Bulk modulus is always editable here, unlike specific heat, conductivity and
                    ' vapor pressure, which are optional.
                    ColEditType(colLoop) = colEditTypeEnum.colEditYes
                    ColUnitFamily(colLoop) = UnitsFamilyEnum.UnitsFamily_ViscosityKin
                    ColDependantType(colLoop) = colDependantTypeEnum.colDependantY
                    ColYRawDataIndex(colLoop) = 6
                    ColPropertyObjIndex(colLoop) = 5
                    ColFastChart(colLoop) = True
                End If

                '10 columns of enthalpy
                FirstEnthalpyCol = 0
                If mvarFluidObj.PhysicalPropertyIsPolynomial(8) = True Then
                    ' RowLoop only counts the 10 table columns here. They take consecutive grid
                    ' columns and consecutive raw-data indices starting at the fluid's first
                    ' enthalpy-table column.
                    For RowLoop = 1 To 10
                        colLoop = colLoop + 1
                        If RowLoop = 1 Then FirstEnthalpyCol = colLoop

                        ColDataType(colLoop) = colDataTypeEnum.colDataTypeEnthalpyTable
                        ColEditType(colLoop) = colEditTypeEnum.colEditOptional
                        ColUnitFamily(colLoop) = UnitsFamilyEnum.UnitsFamily_Energy
                        ColDependantType(colLoop) = colDependantTypeEnum.colDependantY
                        ColYRawDataIndex(colLoop) = mvarFluidObj.GetEnthalpyTableRawDataFirstCol + RowLoop - 1
                        ColPropertyObjIndex(colLoop) = 8
                        ' Table columns get no single-property chart; they are all plotted
                        ' together in one chart added after the loop below.
                        ColFastChart(colLoop) = False
                    Next RowLoop
                End If
                '10 columns of density
                FirstDensityCol = 0
                If mvarFluidObj.PhysicalPropertyIsPolynomial(9) = True Then
                    For RowLoop = 1 To 10
                        colLoop = colLoop + 1
                        If RowLoop = 1 Then FirstDensityCol = colLoop

                        ColDataType(colLoop) = colDataTypeEnum.colDataTypeDensityTable
                        ColEditType(colLoop) = colEditTypeEnum.colEditOptional
                        ColUnitFamily(colLoop) = UnitsFamilyEnum.UnitsFamily_Density
                        ColDependantType(colLoop) = colDependantTypeEnum.colDependantY
                        ColYRawDataIndex(colLoop) = mvarFluidObj.GetDensityTableRawDataFirstCol + RowLoop - 1
                        ColPropertyObjIndex(colLoop) = 9
                        ColFastChart(colLoop) = False
                    Next RowLoop
                End If

            Case 2
                ' The third independent-variable type has no table columns, so both first-column
                ' markers stay 0 and no table charts are added.
                FirstEnthalpyCol = 0
                FirstDensityCol = 0
                'watercut
                colLoop = colLoop + 1
                ColDataType(colLoop) = colDataTypeEnum.colDataTypeSolidRatio
                ColEditType(colLoop) = colEditTypeEnum.colEditYes
                ColUnitFamily(colLoop) = UnitsFamilyEnum.UnitsFamily_SolidConcentration
                ColDependantType(colLoop) = colDependantTypeEnum.colIndependantX
                ColYRawDataIndex(colLoop) = 0
                ColPropertyObjIndex(colLoop) = -1
                ColFastChart(colLoop) = False

                'next guy is density
                If mvarFluidObj.PhysicalPropertyIsPolynomial(0) = True Then
                    colLoop = colLoop + 1
                    ColDataType(colLoop) = colDataTypeEnum.colDataTypeDensity
                    ColEditType(colLoop) = colEditTypeEnum.colEditYes
                    ColUnitFamily(colLoop) = UnitsFamilyEnum.UnitsFamily_Density
                    ColDependantType(colLoop) = colDependantTypeEnum.colDependantY
                    ColYRawDataIndex(colLoop) = 1
                    ColPropertyObjIndex(colLoop) = 0
                    ColFastChart(colLoop) = True
                End If

                'crapy shit for these guys
                If mvarFluidObj.PhysicalPropertyIsPolynomial(1) = True Then
                    colLoop = colLoop + 1
                    ColDataType(colLoop) = colDataTypeEnum.colDataTypeViscosity
                    ColEditType(colLoop) = colEditTypeEnum.colEditYes
                    ColUnitFamily(colLoop) = UnitsFamilyEnum.UnitsFamily_Viscosity
                    ColDependantType(colLoop) = colDependantTypeEnum.colDependantY
                    ColYRawDataIndex(colLoop) = 2
                    ColPropertyObjIndex(colLoop) = 1
                    ColFastChart(colLoop) = True
                End If
                If mvarFluidObj.PhysicalPropertyIsPolynomial(6) = True Then
                    colLoop = colLoop + 1
                    ' Properties 6 and 7 only appear under this independent-variable type. Their
                    ' raw-data indices 3 and 4 reuse the slots that specific heat and conductivity
                    ' take in the other branch.
                    ColDataType(colLoop) = colDataTypeEnum.colDataTypeRidityCoeff
                    ColEditType(colLoop) = colEditTypeEnum.colEditYes
                    ColUnitFamily(colLoop) = UnitsFamilyEnum.UnitsFamily_Viscosity
                    ColDependantType(colLoop) = colDependantTypeEnum.colDependantY
                    ColYRawDataIndex(colLoop) = 3
                    ColPropertyObjIndex(colLoop) = 6
                    ColFastChart(colLoop) = True
                End If
                If mvarFluidObj.PhysicalPropertyIsPolynomial(7) = True Then
                    colLoop = colLoop + 1
                    ColDataType(colLoop) = colDataTypeEnum.colDataTypeYieldStress
                    ColEditType(colLoop) = colEditTypeEnum.colEditYes
                    ColUnitFamily(colLoop) = UnitsFamilyEnum.UnitsFamily_ViscosityKin
                    ColDependantType(colLoop) = colDependantTypeEnum.colDependantY
                    ColYRawDataIndex(colLoop) = 4
                    ColPropertyObjIndex(colLoop) = 7
                    ColFastChart(colLoop) = True
                End If
                'vapor presure
                If mvarFluidObj.PhysicalPropertyIsPolynomial(4) = True Then
                    colLoop = colLoop + 1
                    ColDataType(colLoop) = colDataTypeEnum.colDataTypeVaporPressure
                    ColEditType(colLoop) = colEditTypeEnum.colEditOptional
                    ColUnitFamily(colLoop) = UnitsFamilyEnum.UnitsFamily_VaporPressure
                    ColDependantType(colLoop) = colDependantTypeEnum.colDependantY
                    ColYRawDataIndex(colLoop) = 5
                    ColPropertyObjIndex(colLoop) = 4
                    ColFastChart(colLoop) = True
                End If
                'effing bulk modulus
                If mvarFluidObj.PhysicalPropertyIsPolynomial(5) = True Then
                    colLoop = colLoop + 1
                    ColDataType(colLoop) = colDataTypeEnum.colDataTypeBulkModulus
                    ColEditType(colLoop) = colEditTypeEnum.colEditYes
                    ColUnitFamily(colLoop) = UnitsFamilyEnum.UnitsFamily_ViscosityKin
                    ColDependantType(colLoop) = colDependantTypeEnum.colDependantY
                    ColYRawDataIndex(colLoop) = 6
                    ColPropertyObjIndex(colLoop) = 5
                    ColFastChart(colLoop) = True
                End If
        End Select

        '''''''''''''''''''''''create the chart definitions''''''''''''''''''''''''''''''''''''''''''''''''''''''
        NumDataCharts = 0
        For colLoop = 1 To NumDataCols
            If ColFastChart(colLoop) Then NumDataCharts = NumDataCharts + 1
        Next colLoop
        ReDim DataChartDefinition(NumDataCharts - 1)
        FastChartLoop = 0
        ' FastChartLoop counts charts made so far, so the charts follow left-to-right column
        ' order. In the 13-column example, density becomes chart 0 and viscosity chart 1.
        For colLoop = 1 To NumDataCols
            If ColFastChart(colLoop) Then
                FastChartLoop = FastChartLoop + 1
                With DataChartDefinition(FastChartLoop - 1)
                    .ChartOrder = FastChartLoop - 1
                    .NumYCols = 1
                    ' The Y arrays are sized to NumYCols and used from index 1, so index 0 stays
                    ' unused. XCol 1 is always the independent-variable column.
                    ReDim .YCol(.NumYCols)
                    ReDim .YOnRight(.NumYCols)
                    ReDim .YDataOnly(.NumYCols)
                    ReDim .ShowYAxisText(.NumYCols)
                    .XCol = 1
                    .YCol(1) = colLoop
                    .YOnRight(1) = False
                    .YDataOnly(1) = False
                    .ShowYAxisText(1) = True
                    .TabCaption = GetColDataTypeStringForCol(.YCol(1), False)
                    .Title = ""
                End With
            End If
        Next colLoop
        ' A nonzero FirstEnthalpyCol means the enthalpy table columns exist. ReDim Preserve
        ' appends one chart after the single-property charts without losing them.
        If FirstEnthalpyCol > 0 Then
            NumDataCharts = NumDataCharts + 1
            ReDim Preserve DataChartDefinition(NumDataCharts - 1)
            With DataChartDefinition(NumDataCharts - 1)
                .ChartOrder = NumDataCharts - 1
                .NumYCols = 10
                ReDim .YCol(.NumYCols)
                ReDim .YOnRight(.NumYCols)
                ReDim .YDataOnly(.NumYCols)
                ReDim .ShowYAxisText(.NumYCols)
                .XCol = 1
                For FastChartLoop = 1 To .NumYCols
                    ' The ten series are the consecutive table columns. With FirstEnthalpyCol = 4
                    ' they are columns 4 through 13.
                    .YCol(FastChartLoop) = FastChartLoop + FirstEnthalpyCol - 1
                    .YOnRight(FastChartLoop) = False
                    .YDataOnly(FastChartLoop) = False
                    .ShowYAxisText(FastChartLoop) = True
                Next FastChartLoop
                .TabCaption = "Enthalpy Graph"
                .Title = "Enthalpy"
            End With
        End If
        If FirstDensityCol > 0 Then
            NumDataCharts = NumDataCharts + 1
            ReDim Preserve DataChartDefinition(NumDataCharts - 1)
            With DataChartDefinition(NumDataCharts - 1)
                .ChartOrder = NumDataCharts - 1
                .NumYCols = 10
                ReDim .YCol(.NumYCols)
                ReDim .YOnRight(.NumYCols)
                ReDim .YDataOnly(.NumYCols)
                ReDim .ShowYAxisText(.NumYCols)
                .XCol = 1
                For FastChartLoop = 1 To .NumYCols
                    .YCol(FastChartLoop) = FastChartLoop + FirstDensityCol - 1
                    .YOnRight(FastChartLoop) = False
                    .YDataOnly(FastChartLoop) = False
                    .ShowYAxisText(FastChartLoop) = True
                Next FastChartLoop
                .TabCaption = "Density Graph"
                .Title = "Density"
            End With
        End If

        ' These runs only start after every column array and chart definition above has been
        ' filled.
        SizeGrid(True, True)
        LoadFluidPropertyUnits()
        SetConstantGridHeaders()
        ColorDataGridOptionalColumns()

        SizeGridGeneric(GRD_Data, 20, 0, False, False)

    End Sub
    ''' <summary>
    ''' Writes the form's state into CurrentFluidObj. Units go to the raw-data object first, because
    ''' that object is later attached to the fluid. In EXE_Mode, On Error Resume Next skips any
    ''' failing statement, so the fluid can be left partly updated instead of raising an error.
    ''' </summary>
    Friend Sub XferFluidDataFromForm(ByRef CurrentFluidObj As Fluid)

        If EXE_Mode Then
            On Error Resume Next
        End If
        Cursor.Current = Cursors.WaitCursor

        TransferUnitsToRawDataObj()

        Dim PropertyObjPolyColLoop As Integer
        Dim PropertyObjCoeffLoop As Integer
        Dim ColIndex As Integer
        Dim TableColLoop As Integer

        With CurrentFluidObj
            .FluidName = TXT_Name.Text.Trim
            .FluidName = Clean_String(.FluidName, Nothing)
            ' The type must be set before the Select Case below, which branches on it to pick the
            ' temperature range.
            .IndependentVariableType = CMB_FluidPropertyIndependentVariable.SelectedItem.Value

            Select Case .IndependentVariableType
                Case 0
                    .MaxTemp = TXT_MaxTemp.Text
                    .MinTemp = TXT_MinTemp.Text
                    ' Row 2 of the grid holds each column's unit text. Column 1 is the
                    ' independent-variable column, so for type 0 this is the temperature unit.
                    .TemperatureUnits = GetAFTInternalUnit(UnitsFamilyEnum.UnitsFamily_Temperature, GRD_Data.Cell(CellPropertySettings.flexcpText, 2, 1))
                Case 1, 2
                    ' For the other independent-variable types the axis is a percentage, so the
                    ' range is fixed at 0 to 100.
                    .MaxTemp = 100
                    .MinTemp = 0
                    .TemperatureUnits = "Percent"
            End Select


            ' Walks all ten property slots, 0 through 9, and maps each polynomial property back to
            ' its grid column. A column with no data gets units "None", and then no curve fit is
            ' stored because the units check fails.
            For PropertyObjPolyColLoop = 0 To 9

                If .PhysicalPropertyIsPolynomial(PropertyObjPolyColLoop) Then
                    ColIndex = GetGridColForPropertyIndex(PropertyObjPolyColLoop)
                    If DataExistsForColumn(ColIndex, 0) Then
                        .PropertyUnits(PropertyObjPolyColLoop) = GetAFTInternalUnit(ColUnitFamily(ColIndex), GRD_Data.Cell(CellPropertySettings.flexcpText, 2, ColIndex))
                    Else
                        .PropertyUnits(PropertyObjPolyColLoop) = "None"
                    End If

                    If UnitsExist(.PropertyUnits(PropertyObjPolyColLoop)) Then
                        .CurveFitType(PropertyObjPolyColLoop) = getCurveType()
                        Select Case .CurveFitType(PropertyObjPolyColLoop)
                            Case curvefittypeEnums.curvefittypePolynomial, curvefittypeEnums.curvefittypeSpline
                                .NumCurveFitConsts(PropertyObjPolyColLoop, -1) = ColCurveFitConstants(ColIndex).NumConstants
                                ' Table properties span ten consecutive grid columns starting at
                                ' ColIndex. Each is copied into its own third-index slot, and
                                ' copying stops at the first column without data, so later table
                                ' slots are left unchanged.
                                If (PropertyObjPolyColLoop = FluidPropertyTypeEnum.fluidproperty_EnthalpyTable) Or (PropertyObjPolyColLoop = FluidPropertyTypeEnum.fluidproperty_DensityTable) Then
                                    For TableColLoop = 0 To 9
                                        If DataExistsForColumn(ColIndex + TableColLoop, 0) Then
                                            For PropertyObjCoeffLoop = 0 To 4
                                                ' All five coefficients are cleared before copying,
                                                ' so a fit with fewer constants leaves trailing
                                                ' zeros. For example, with NumConstants = 3, slots 0
                                                ' to 2 get the fitted values and slots 3 and 4 stay
                                                ' 0.
                                                .CurveFitConstant(PropertyObjPolyColLoop, PropertyObjCoeffLoop, TableColLoop) = 0
                                            Next PropertyObjCoeffLoop
                                            For PropertyObjCoeffLoop = 0 To ColCurveFitConstants(ColIndex + TableColLoop).NumConstants - 1
                                                .CurveFitConstant(PropertyObjPolyColLoop, PropertyObjCoeffLoop, TableColLoop) _
                                                = ColCurveFitConstants(ColIndex + TableColLoop).ConstVal(PropertyObjCoeffLoop)
                                            Next PropertyObjCoeffLoop
                                        Else
                                            Exit For
                                        End If
                                    Next TableColLoop
                                Else
                                    For PropertyObjCoeffLoop = 0 To 4
                                        ' Non-table properties always store their constants under
                                        ' third index 1.
                                        .CurveFitConstant(PropertyObjPolyColLoop, PropertyObjCoeffLoop, 1) = 0
                                    Next PropertyObjCoeffLoop
                                    For PropertyObjCoeffLoop = 0 To ColCurveFitConstants(ColIndex).NumConstants - 1
                                        .CurveFitConstant(PropertyObjPolyColLoop, PropertyObjCoeffLoop, 1) _
                                        = ColCurveFitConstants(ColIndex).ConstVal(PropertyObjCoeffLoop)
                                    Next PropertyObjCoeffLoop
                                End If
                            ' A neural fit stores no polynomial constants, so only the count is
                            ' set to 0.
                            Case curvefittypeEnums.curvefittypeNeural
                                .NumCurveFitConsts(PropertyObjPolyColLoop, -1) = 0
                        End Select
                    End If
                Else
                    ' Slots 0 and 9 both concern density. When one is a fit and the other is not,
                    ' the units of the one that is not a fit are left as they were. Any other
                    ' property that is not a fit gets "None".
                    If PropertyObjPolyColLoop = 0 And .PhysicalPropertyIsPolynomial(9) = True Then
                    ElseIf PropertyObjPolyColLoop = 9 And .PhysicalPropertyIsPolynomial(0) = True Then
                    Else
                        .PropertyUnits(PropertyObjPolyColLoop) = "None"
                    End If
                End If
            Next PropertyObjPolyColLoop

            ' When no raw-data object exists, the fluid's raw data set is removed rather than left
            ' as it was.
            If Not RawDataObj Is Nothing Then
                .CreateRawDataSet(RawDataObj)
            Else
                .DestroyRawDataSet()
            End If

            .FileName = "None"

            ' The reference values are only stored when all three inputs are filled. Otherwise the
            ' sentinels -99999, 0 and "None" are written.
            If Not String.IsNullOrEmpty(TXT_RefTemp.Text) And Not String.IsNullOrEmpty(TXT_RefEnthalpy.Text) And Not String.IsNullOrEmpty(CMB_RefEnthalpyUnits.Text) Then
                .RefTemp = CSingle(TXT_RefTemp.Text, False, False)
                .RefEnthalpy = CSingle(TXT_RefEnthalpy.Text, False, False)
                .RefEnthalpyUnits = CMB_RefEnthalpyUnits.Text
            Else
                .RefTemp = -99999
                .RefEnthalpy = 0
                .RefEnthalpyUnits = "None"
            End If

        End With

        Cursor.Current = Cursors.Default

    End Sub
    ''' <summary>
    ''' Does nothing while LoadFlag is set. Otherwise it enables the reference-density panel when
    ''' any curve-fit-based flow, pressure or power mode needs a reference state. Pump usage also
    ''' accepts expression-evaluator and advanced-compressor pressure modes, while non-pump
    ''' junctions accept only curve-fit flow or pressure. Any other usage leaves the panel disabled.
    ''' </summary>
    Private Sub SetRefDensityFrame()
        If LoadFlag Then Exit Sub
        Dim SetEnabled As Boolean
        SetEnabled = False

        Select Case mvarFormUsageType
            Case formusageEnum.formusagePump
                If FlowType = FlowTypeEnum.flowtypeCurveFit Then SetEnabled = True
                Select Case PressureType
                    Case PressureTypeEnum.pressuretypeCurveFit
                        SetEnabled = True
                    Case PressureTypeEnum.pressuretypeExpressionEvaluator
                        SetEnabled = True
                    Case PressureTypeEnum.pressuretypeAdvanceCompressor
                        SetEnabled = True
                End Select
                If PowerType = powertypeCurveFit Then SetEnabled = True
            Case formusageEnum.formusageNonPumpJct
                If FlowType = FlowTypeEnum.flowtypeCurveFit Then SetEnabled = True
                Select Case PressureType
                    Case PressureTypeEnum.pressuretypeCurveFit
                        SetEnabled = True
                End Select
        End Select

        PNL_RefDensity.Enabled = SetEnabled
        SizeRefDensityPanel()

    End Sub
    ''' <summary>
    ''' Each option handler only acts when its own option becomes checked, so the change events from
    ''' the options being unchecked make no changes.
    ''' </summary>
    Private Sub OPT_WaterSTP_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If OPT_WaterSTP.Checked Then
            TXT_UserRefDensity.Enabled = False
            CMB_UserRefDensityUnits.Enabled = False
        End If

    End Sub

    Private Sub OPT_NoDensityCorrection_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If OPT_NoDensityCorrection.Checked Then
            TXT_UserRefDensity.Enabled = False
            CMB_UserRefDensityUnits.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Only the user-specified option enables the density entry, and it moves focus there so the
    ''' value can be typed at once.
    ''' </summary>
    Private Sub OPT_UserSpecified_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If OPT_UserSpecified.Checked Then
            TXT_UserRefDensity.Enabled = True
            CMB_UserRefDensityUnits.Enabled = True
            TXT_UserRefDensity.Focus()
        End If

    End Sub

    Private Sub SizeRefDensityPanel()
        ' Makes the panel end 15 units below the bottom of the units combo, its lowest control,
        ' which is the last control sized into view.
        PNL_RefDensity.Height = CMB_UserRefDensityUnits.Top + CMB_UserRefDensityUnits.Height + 15
    End Sub

    Private Sub BTN_RefDesnityInfo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        ' The help topic depends on the grid header in row 1, column 2, then on the compressor-map
        ' type, and falls back to the general reference-density topic.
        If GRD_Data.TextMatrix(1, 2) = "Compression Ratio" Then
            HelpSource.AFTHelp(HelpSource.HelpEnum.Reference_Inlet_Conditions).OpenHelpFile()
        ElseIf PumpCompType = pumpcomptypeEnum.pumpcomptypeCompressorMap Then
            HelpSource.AFTHelp(HelpSource.HelpEnum.Compressor_Map_Reference_Inlet_Conditions).OpenHelpFile()
        Else
            HelpSource.AFTHelp(HelpSource.HelpEnum.Reference_Density).OpenHelpFile()
        End If

    End Sub

    ''' <summary>
    ''' On a right click, the shared edit menu is shown at the click point, with CurrentEditGrid
    ''' marking which grid it acts on. Setting Cancel stops the grid from running its own mouse-down
    ''' handling.
    ''' </summary>
    Private Sub GRD_Data_BeforeMouseDown(ByVal sender As System.Object, ByVal e As C1.Win.C1FlexGrid.BeforeMouseDownEventArgs) Handles GRD_Data.BeforeMouseDown
        If e.Button = Windows.Forms.MouseButtons.Right Then
            CurrentEditGrid = EditGridEnum.editgridData
            mEditGrid.Show(sender, e.X, e.Y)
            e.Cancel = True
        Else
        End If
    End Sub
    ''' <summary>
    ''' SetupEditor fires each time a cell editor starts. The handler is removed before it is added
    ''' so that repeated edits do not attach it more than once, which would move the cursor several
    ''' cells per key.
    ''' </summary>
    Private Sub GRD_Data_SetupEditor(ByVal sender As System.Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles GRD_Data.SetupEditor


        GRD_Data.Editor.ContextMenuStrip = mEditGrid


        Try
            RemoveHandler GRD_Data.Editor.KeyDown, AddressOf GRD_Data_KeyDown
        Catch ex As Exception

        End Try

        AddHandler GRD_Data.Editor.KeyDown, AddressOf GRD_Data_KeyDown

    End Sub
    ''' <summary>
    ''' Arrow and Enter keys wrap through the data cells and skip column 0 and the frozen rows. For
    ''' example, with 14 columns, Right at column 13 in row 5 moves to column 1 of row 6, and at the
    ''' last row it jumps back to the first data row and scrolls it into view. Any exception is
    ''' swallowed, so navigation can never interrupt editing.
    ''' </summary>
    Private Sub GRD_Data_KeyDown(sender As System.Object, eventArgs As KeyEventArgs)
        Try
            If eventArgs.KeyCode = Keys.Right Then
                If GRD_Data.Col < GRD_Data.Cols - 1 Then
                    GRD_Data.Col = GRD_Data.Col + 1
                ElseIf GRD_Data.Row < GRD_Data.Rows - 1 Then
                    GRD_Data.Col = 1
                    GRD_Data.Row = GRD_Data.Row + 1
                Else
                    GRD_Data.Col = 1
                    GRD_Data.Row = GRD_Data.FrozenRows + 1
                    GRD_Data.TopRow = GRD_Data.Row
                End If
            ElseIf eventArgs.KeyCode = Keys.Left Then
                If GRD_Data.Col > 1 Then
                    GRD_Data.Col = GRD_Data.Col - 1
                ElseIf GRD_Data.Row > GRD_Data.FrozenRows + 1 Then
                    GRD_Data.Col = GRD_Data.Cols - 1
                    GRD_Data.Row = GRD_Data.Row - 1
                Else
                    GRD_Data.Col = GRD_Data.Cols - 1
                    GRD_Data.Row = GRD_Data.Rows - 1
                End If
            ElseIf eventArgs.KeyCode = Keys.Enter Then
                If GRD_Data.Row < GRD_Data.Rows - 1 Then
                    GRD_Data.Row = GRD_Data.Row + 1
                Else
                    GRD_Data.Row = GRD_Data.FrozenRows + 1
                End If
            End If
        Catch expect As Exception

        End Try


    End Sub
    ''' <summary>
    ''' Each print button passes its own chart control to the shared print routine, so the four
    ''' handlers differ only in which chart they pass.
    ''' </summary>
    Private Sub BTN_PrintGraph_0_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        BTN_PrintGraph_Click(GRA_Curve_0)
    End Sub

    Private Sub BTN_PrintGraph_1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        BTN_PrintGraph_Click(GRA_Curve_1)
    End Sub

    Private Sub BTN_PrintGraph_2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        BTN_PrintGraph_Click(GRA_Curve_2)
    End Sub

    Private Sub BTN_PrintGraph_3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        BTN_PrintGraph_Click(GRA_Curve_3)
    End Sub


End Class

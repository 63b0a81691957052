' Sets up the curve-fit form to edit a pipe material's physical properties, and holds helper
' routines shared with the form's other usage modes. ShowPipeMaterialData first defines the column
' and chart arrays (three data columns and two charts), then builds a new working PipeMaterial. It
' fills the grid with the source's raw data and units, loads each property's curve-fit constants,
' and finally refreshes the constants, graphs and equation. The helpers read the same shared
' state: mvarFormUsageType, GRD_Data, FirstDataRowOffset and the per-column arrays. The column
' arrays must be sized and filled before any grid sizing, filling or graphing that indexes them.
Imports System.Drawing.Drawing2D
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1FlexGrid.Classic
Imports System.Drawing.Drawing2D.LinearGradientBrush

Imports DevExpress.XtraBars
Imports DevExpress.XtraCharts
Imports ImpulseDevExComponents
Imports DevExpress.XtraCharts.Printing

Partial Friend Class CurveFit_Form
    Inherits System.Windows.Forms.Form


#Region "Data Arrays and objects"

#End Region

    ''' <summary>
    ''' Five chart controls; ClearGraphs maps chart indices 0 to 4 onto them in this order.
    ''' </summary>
    Public WithEvents GRA_Curve_0 As AFTGraph
    Public WithEvents GRA_Curve_1 As AFTGraph
    Public WithEvents GRA_Curve_2 As AFTGraph
    Public WithEvents GRA_Curve_3 As AFTGraph
    Public WithEvents GRA_Curve_4 As AFTGraph
    ''' <summary>
    ''' The text of these unit labels is passed to ConvertTemperature in CheckFluidPropsComplete
    ''' when the minimum and maximum temperatures are checked against absolute zero.
    ''' </summary>
    Public WithEvents LBL_MinTempUnits As System.Windows.Forms.Label
    Public WithEvents LBL_MaxTempUnits As System.Windows.Forms.Label



    ''' <summary>
    ''' SourceMaterialObj may be Nothing. In that case the form opens with an unnamed new material
    ''' and no raw data, and every unit falls back to the preferred unit for its family.
    ''' </summary>
    Friend Sub ShowPipeMaterialData(ByRef SourceForm As System.Windows.Forms.Form, Optional ByRef SourceMaterialObj As PipeMaterial = Nothing)

        ' Errors are suppressed only when EXE_Mode is set; otherwise they propagate to the caller.
        If EXE_Mode Then On Error Resume Next
        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
        Me.HelpContextID = HelpSource.HelpEnum.Adding_Custom_Pipe_Materials_to_the_Material_Database
        LoadFormControls()
        ClearGraphs()
        ' LoadFlag stays True for the whole load and is cleared just before UpdateEqn and the
        ' final grid formatting.
        LoadFlag = True

        Dim Unit As String
        Dim i As Integer
        Dim DimNum As Integer
        Dim DataNum As Integer
        Dim NumDataPoints As Integer
        Dim j As Integer

        ' A fresh PipeMaterial is created on every call, so edits go into this form's own object.
        ' The source's values enter it only through CopyMeFromPhysicalProperties below.
        mvarMaterialObj = Nothing
        mvarMaterialObj = New PipeMaterial

        Me.PumpConfigDataStatus = ConfigStatus.statusNONE

        Me.OPT_ConfigurationMethod_Simple.Checked = True

        '--- set the usage type immediately
        mvarFormUsageType = formusageEnum.formusagePipeProperties
        ' The usage type is set before anything else runs because GetMinXAxisValue,
        ' GetNumTableCurves and the fill routines all branch on mvarFormUsageType.
        mvarConfigType = pumpconfigtype.configOther
        mvarCurrentConfig = 0


        '------------------------------------------------------------------------------------
        '   SET UP THE DATA AND CHART ARRAYS THAT DEFINE HOW THIS
        '   FORM EXPECTS DATA TO BE ENTERED AND COMPUTED
        '------------------------------------------------------------------------------------
        NumDataCols = 3
        ' Each array is sized 0 to NumDataCols. Index 0 describes the fixed row-count column and
        ' indices 1 to 3 describe the data columns.
        ReDim ColDataType(NumDataCols)
        ReDim ColEditType(NumDataCols)
        ReDim ColUnitFamily(NumDataCols)
        ReDim ColUnits(NumDataCols)
        ReDim ColCurveFitConstants(NumDataCols)
        ReDim ColDependantType(NumDataCols)
        ReDim ColYRawDataIndex(NumDataCols)
        ReDim ColPropertyObjIndex(NumDataCols)

        With ColDataType
            ' Each data column starts as a polynomial with no constants and five constant slots (0
            ' to 4), matching the 0 To 4 clearing loop used later.
            For j = 1 To NumDataCols
                ColCurveFitConstants(j).NumConstants = 0
                ColCurveFitConstants(j).CurveFitType = curvefittypeEnums.curvefittypePolynomial
                ReDim ColCurveFitConstants(j).ConstVal(4)
            Next

            '--- Define start condition
            DimNum = 0
            ' Column 0 is fixed and never curve fit. Its indices of -1 mean it is linked to no
            ' raw-data group and no material property.
            ColDataType(DimNum) = colDataTypeEnum.colDataTypeCount        '--- any code other than enthalpy or density table
            ColEditType(DimNum) = colEditTypeEnum.colEditFixed
            ColDependantType(DimNum) = colDependantTypeEnum.colNotCurveFit
            ColYRawDataIndex(DimNum) = -1
            ColPropertyObjIndex(DimNum) = -1
            DimNum = 1
            ' Temperature is the independent X column. Its raw-data index of 0 makes the
            ' grid-loading loop skip it as a Y column, since its values come from XValue instead.
            ColDataType(DimNum) = colDataTypeEnum.colDataTypeTemperature
            ColEditType(DimNum) = colEditTypeEnum.colEditYes
            ColUnitFamily(DimNum) = UnitFamilyEnum.uftemp
            ColDependantType(DimNum) = colDependantTypeEnum.colIndependantX
            ColYRawDataIndex(DimNum) = 0
            ColPropertyObjIndex(DimNum) = -1
            DimNum = 2
            ' Thermal conductivity is optional to enter. It reads raw-data Y group 1 and material
            ' property index 1.
            ColDataType(DimNum) = colDataTypeEnum.colDataTypeThermalConductivity
            ColEditType(DimNum) = colEditTypeEnum.colEditOptional
            ColUnitFamily(DimNum) = UnitFamilyEnum.ufthermCond
            ColDependantType(DimNum) = colDependantTypeEnum.colDependantY
            ColYRawDataIndex(DimNum) = 1
            ColPropertyObjIndex(DimNum) = 1
            DimNum = 3
            ' Bulk modulus reads raw-data Y group 2 and material property index 3. Property
            ' indices select the entries of PropertyUnits, CurveFitType and NumCurveFitConsts on
            ' the material.
            ColDataType(DimNum) = colDataTypeEnum.colDataTypeBulkModulus
            ColEditType(DimNum) = colEditTypeEnum.colEditYes
            ColUnitFamily(DimNum) = UnitFamilyEnum.ufbulkModulus
            ColDependantType(DimNum) = colDependantTypeEnum.colDependantY
            ColYRawDataIndex(DimNum) = 2
            ColPropertyObjIndex(DimNum) = 3

            NumDataCharts = 2
            ' The chart array is sized 0 to NumDataCharts-1, while each chart's per-Y arrays are
            ' sized NumYCols+1 and used only from index 1.
            ReDim DataChartDefinition(NumDataCharts - 1)

            DimNum = 0
            ' Chart 0 plots column 2 (conductivity) against column 1 (temperature); its tab
            ' caption comes from column 2's type string.
            With DataChartDefinition(DimNum)
                .ChartOrder = DimNum
                .NumYCols = 1
                ReDim .YCol(.NumYCols)
                ReDim .YOnRight(.NumYCols)
                ReDim .YDataOnly(.NumYCols)
                ReDim .ShowYAxisText(.NumYCols)
                .XCol = 1        'assume temp in col 1
                .YCol(1) = 2        'assume k in col 2
                .YOnRight(1) = False
                .YDataOnly(1) = False
                .ShowYAxisText(1) = True
                '---- Assume that all columns needed for the graph 
                '   need to be filled with data to show the curve fits
                .TabCaption = GetColDataTypeStringForCol(.YCol(1), False)
                .Title = ""
            End With

            DimNum = 1
            ' Chart 1 plots column 3 (bulk modulus) against the same temperature column.
            With DataChartDefinition(DimNum)
                .ChartOrder = DimNum
                .NumYCols = 1
                ReDim .YCol(.NumYCols)
                ReDim .YOnRight(.NumYCols)
                ReDim .YDataOnly(.NumYCols)
                ReDim .ShowYAxisText(.NumYCols)
                .XCol = 1        'assume temp in col 1
                .YCol(1) = 3        'assume bulk modulus in col 3
                .YOnRight(1) = False
                .YDataOnly(1) = False
                .ShowYAxisText(1) = True
                '---- Assume that all columns needed for the graph 
                '   need to be filled with data to show the curve fits
                .TabCaption = GetColDataTypeStringForCol(.YCol(1), False)
                .Title = ""
            End With

        End With

        Me.Width = NonPumpJctWidth
        Me.Height = 550

        Me.MinimumSize = New Size(New Point(485, 450))

        ' The two frozen rows are headers: row 1 gets the column type name and row 2 its display
        ' unit. Data therefore starts at row FirstDataRowOffset + 1, which is row 3.
        GRD_Data.FrozenRows = 2
        Me.FirstDataRowOffset = GRD_Data.FrozenRows

        ' SizeGrid runs only after the column arrays exist, because the grid layout depends on
        ' NumDataCols and the per-column settings.
        SizeGrid(True, True)

        ArrangeForm()

        '------------------------------------------------------------------------------------
        '   Fill test data background with false values
        '------------------------------------------------------------------------------------
        Me.PumpConfigDataStatus = ConfigStatus.statusNONE
        Me.Text = "Pipe Physical Properties"
        ' Any non-zero Geometry on the source disables the density conversion button.
        If SourceMaterialObj IsNot Nothing AndAlso SourceMaterialObj.Geometry <> 0 Then
            Me.BTN_DensityConversion.Enabled = False
        End If

        '--- Special treatment for material
        Load_Density_Units(Me.CMB_MaterialDensityUnits)
        ' OriginalCustomIndex is the index that the duplicate-name check in
        ' CheckFluidPropsComplete tolerates. With 0, any existing custom entry with a positive
        ' index counts as a duplicate.
        OriginalCustomIndex = 0

        ' The source's properties and LoadEditPipeData are used only when the source has
        ' temperature units. Otherwise only its name is carried over into the name box.
        If SourceMaterialObj IsNot Nothing AndAlso CommonStrings.UnitsExist(SourceMaterialObj.TemperatureUnits) Then
            mvarMaterialObj.CopyMeFromPhysicalProperties(SourceMaterialObj)
            mvarMaterialObj.Name = SourceMaterialObj.Name
            LoadEditPipeData()
        Else
            If SourceMaterialObj IsNot Nothing Then mvarMaterialObj.Name = SourceMaterialObj.Name
            Me.TXT_Name.Text = mvarMaterialObj.Name
            EnableTextBox(TXT_Name, False, False, False)
        End If

        Me.RawDataObj = Nothing
        ' A new RawDataSet is created on each load, so no raw data from an earlier call survives
        ' when the source has none.
        Me.RawDataObj = New RawDataSet

        '--- load up the data entry grid with raw data
        '   This applies for fluid properties, pipe properties, insulation 
        With SourceMaterialObj
            ' Raw data is loaded only when the source has a RawDataSet and reports at least one
            ' raw data set.
            If SourceMaterialObj IsNot Nothing AndAlso (Not SourceMaterialObj.RawDataSet Is Nothing And SourceMaterialObj.NumRawDataSets > 0) Then
                With SourceMaterialObj.RawDataSet
                    NumDataPoints = .NumDataPoints
                    ' Data point i goes to grid row i + FirstDataRowOffset, so point 1 lands in
                    ' row 3, with its X value in column 1.
                    For i = 1 To NumDataPoints
                        Me.GRD_Data.TextMatrix(i + Me.FirstDataRowOffset, 1) = .XValue(i)
                        For j = 1 To Me.GRD_Data.Cols - 1
                            ' Columns with a raw-data index from 1 to NumYGroups receive Y values.
                            ' Those whose index exceeds NumYGroups are blanked. For example, with
                            ' NumYGroups = 1, column 2 is filled and column 3 is cleared. Columns
                            ' 0 and 1 (index 0 or less) are left untouched.
                            If Me.ColYRawDataIndex(j) > 0 And Me.ColYRawDataIndex(j) <= .NumYGroups Then
                                ' Y values at or below the special output flag threshold are
                                ' treated as missing and shown as blank cells.
                                If .YValue(i, ColYRawDataIndex(j)) > GetSpecialOutputFlags(0, True) Then
                                    Me.GRD_Data.TextMatrix(i + Me.FirstDataRowOffset, j) = .YValue(i, ColYRawDataIndex(j))
                                Else
                                    Me.GRD_Data.TextMatrix(i + Me.FirstDataRowOffset, j) = ""
                                End If
                            Else
                                If Me.ColYRawDataIndex(j) > 0 Then
                                    Me.GRD_Data.TextMatrix(i + Me.FirstDataRowOffset, j) = ""
                                End If
                            End If
                        Next
                    Next
                End With
                '--- load the raw data object with the data you just entered on the grid here
                Me.RawDataObj.CopyMeFrom(SourceMaterialObj.RawDataSet)
            End If
        End With

        ' Each column writes its type name into row 1 and its display unit into row 2, and records
        ' the internal unit in ColUnits. When the material carries no unit, the preferred unit for
        ' the column's family is used.
        With mvarMaterialObj
            DimNum = 1
            Me.GRD_Data.Cell(CellPropertySettings.flexcpText, 1, DimNum) = GetColDataTypeStringForCol(DimNum, False)
            Unit = .TemperatureUnits
            If UnitsExist(Unit) Then
                Me.GRD_Data.Cell(CellPropertySettings.flexcpText, 2, DimNum) = GetCustomDisplayUnit(Me.ColUnitFamily(DimNum), Unit)
                ColUnits(DimNum) = Unit
            Else
                Unit = ComponentData.ParameterData.PreferredUnits(Me.ColUnitFamily(DimNum))
                Me.GRD_Data.Cell(CellPropertySettings.flexcpText, 2, DimNum) = GetCustomDisplayUnit(Me.ColUnitFamily(DimNum), Unit)
                ColUnits(DimNum) = Unit
            End If

            DimNum = 2
            Me.GRD_Data.Cell(CellPropertySettings.flexcpText, 1, DimNum) = GetColDataTypeStringForCol(DimNum, False)
            ' PropertyUnits is indexed through ColPropertyObjIndex, so column 2 reads property 1
            ' and column 3 reads property 3.
            Unit = .PropertyUnits(ColPropertyObjIndex(DimNum))
            If UnitsExist(Unit) Then
                Me.GRD_Data.Cell(CellPropertySettings.flexcpText, 2, DimNum) = GetCustomDisplayUnit(Me.ColUnitFamily(DimNum), Unit)
                ColUnits(DimNum) = Unit
            Else
                Unit = ComponentData.ParameterData.PreferredUnits(Me.ColUnitFamily(DimNum))
                Me.GRD_Data.Cell(CellPropertySettings.flexcpText, 2, DimNum) = GetCustomDisplayUnit(Me.ColUnitFamily(DimNum), Unit)
                ColUnits(DimNum) = Unit
            End If

            DimNum = 3
            Me.GRD_Data.Cell(CellPropertySettings.flexcpText, 1, DimNum) = GetColDataTypeStringForCol(DimNum, False)
            Unit = .PropertyUnits(ColPropertyObjIndex(DimNum))
            If UnitsExist(Unit) Then
                Me.GRD_Data.Cell(CellPropertySettings.flexcpText, 2, DimNum) = GetCustomDisplayUnit(Me.ColUnitFamily(DimNum), Unit)
                ColUnits(DimNum) = Unit
            Else
                Unit = ComponentData.ParameterData.PreferredUnits(Me.ColUnitFamily(DimNum))
                Me.GRD_Data.Cell(CellPropertySettings.flexcpText, 2, DimNum) = GetCustomDisplayUnit(Me.ColUnitFamily(DimNum), Unit)
                ColUnits(DimNum) = Unit
            End If

        End With

        '--- Load up the data structures with curve fit constants
        '---- Loading the array with values will set the data type
        With mvarMaterialObj
            ' Only dependent columns 2 and 3 carry curve fits; temperature in column 1 is the
            ' independent variable.
            For DataNum = 2 To Me.NumDataCols    'down with col two
                ColCurveFitConstants(DataNum).CurveFitType = CType(mvarMaterialObj.CurveFitType(ColPropertyObjIndex(DataNum)), curvefittypeEnums)
                With LST_CurveFitType
                    ' The list selection is reset on every pass, so after the loop it shows the
                    ' curve-fit type of column 3.
                    .SelectedIndex = .AFTListGetIndex(CType(ColCurveFitConstants(DataNum).CurveFitType, System.Int32))
                End With

                ' All five slots are zeroed first, so slots beyond the material's constant count
                ' read 0 rather than keeping older values.
                For i = 0 To 4
                    ColCurveFitConstants(DataNum).ConstVal(i) = 0.0#
                Next i
                ColCurveFitConstants(DataNum).NumConstants = mvarMaterialObj.NumCurveFitConsts(ColPropertyObjIndex(DataNum))
                For i = 0 To mvarMaterialObj.NumCurveFitConsts(ColPropertyObjIndex(DataNum)) - 1
                    ' The material's default indexed property takes the property index and the
                    ' constant position. For example, (3, 0) is the first bulk modulus constant.
                    ColCurveFitConstants(DataNum).ConstVal(i) = mvarMaterialObj(ColPropertyObjIndex(DataNum), i)
                Next i
            Next DataNum
        End With

        ' Constants are displayed only after ColCurveFitConstants is fully populated for both
        ' dependent columns.
        Me.DisplayConstants()

        '--- Complete the graphing setup
        UpdateGraph(-1)
        '--- Load up the curve fit drop down list information
        LoadCurveFitComponents()

        ' The flag is set for column 3's type (bulk modulus).
        Me.ItemSelectedToFitCurve(Me.ColDataType(3)) = True

        LoadFlag = False
        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor


        ' The equation and the constant grid headers are refreshed after LoadFlag is cleared and
        ' the curve-fit list has been loaded.
        UpdateEqn()
        SetConstantGridHeaders()
        ColorDataGridOptionalColumns()

        SizeGridGeneric(GRD_Data, 20, 0, False, False)

    End Sub


    ''' <summary>
    ''' Starts from mvarMinGraphX. Flow-style usages force the axis minimum to 0. Property usages
    ''' with a non-negative start take the smallest raw X value and pull it outward: a minimum of
    ''' 100 becomes 95, and -40 becomes -44. A negative mvarMinGraphX is kept as is, and the result
    ''' is then passed through RoundNumber.
    ''' </summary>
    Private Function GetMinXAxisValue(ByRef LocalConstants() As Single, Optional ByRef NumConstants As Integer = 0) As Single
        GetMinXAxisValue = mvarMinGraphX
        Select Case mvarFormUsageType
            Case formusageEnum.formusagePump, formusageEnum.formusageNonPumpJct, formusageEnum.formusageSpecialValve,
                formusageEnum.formusageHexHeatRate, formusageEnum.formusageReliefValve, formusageEnum.formusageCheckValveDecelData

                GetMinXAxisValue = 0.0#
            Case formusageEnum.formusageFluidProperties, formusageEnum.formusagePipeProperties, formusageEnum.formusageInsulationProperties, formusageEnum.formusageSolidProperties
                ' When the raw minimum is 0, or the grid is disabled so MinRawDataIndependentVar
                ' returns 0, the result stays 0.
                If (GetMinXAxisValue >= 0.0#) Then
                    GetMinXAxisValue = MinRawDataIndependentVar()
                    If (GetMinXAxisValue > 0) Then
                        GetMinXAxisValue = 0.95 * GetMinXAxisValue
                    Else
                        GetMinXAxisValue = 1.1 * GetMinXAxisValue
                    End If
                End If
            Case Else
                '--- do nothing 
        End Select
        GetMinXAxisValue = CommonNumbers.RoundNumber(GetMinXAxisValue, -1, 1)
    End Function

    ''' <summary>
    ''' Counts how many consecutive tables, starting at table 0, hold data, up to ten. The count
    ''' stops at the first gap: with tables 0 and 1 valid, 2 empty and 3 valid, the result is 2.
    ''' Usages other than fluid properties, and data types other than enthalpy or density tables,
    ''' return 0.
    ''' </summary>
    Private Function GetNumTableCurves(ByRef DataType As colDataTypeEnum) As Integer
        'the number of table curaves to find constants for is the number of columns
        '   filled with data in a matrix

        Dim i As Integer, ColNum As Integer

        GetNumTableCurves = 0
        If mvarFormUsageType = formusageEnum.formusageFluidProperties Then
            Select Case DataType
                Case colDataTypeEnum.colDataTypeEnthalpyTable
                    ' Interpolated curves are counted by table validity. Fitted curves are counted
                    ' by whether the grid column FirstEnthalpyCol + i holds data.
                    If getCurveType() = curvefittypeEnums.curvefittypeXYInterpolation Then
                        For i = 0 To 9
                            If IsEnthalpyTableDataValid(i) Then
                                GetNumTableCurves = GetNumTableCurves + 1
                            Else
                                Exit For
                            End If
                        Next
                    Else
                        For i = 0 To 9
                            ColNum = FirstEnthalpyCol + i
                            If DataExistsForColumn(ColNum, 0) Then
                                GetNumTableCurves = GetNumTableCurves + 1
                            Else
                                Exit For
                            End If
                        Next
                    End If
                Case colDataTypeEnum.colDataTypeDensityTable
                    ' Same counting rule as for enthalpy, using the density validity check or the
                    ' columns starting at FirstDensityCol.
                    If getCurveType() = curvefittypeEnums.curvefittypeXYInterpolation Then
                        For i = 0 To 9
                            If IsDensityTableDataValid(i) Then
                                GetNumTableCurves = GetNumTableCurves + 1
                            Else
                                Exit For
                            End If
                        Next
                    Else
                        For i = 0 To 9
                            ColNum = FirstDensityCol + i
                            If DataExistsForColumn(ColNum, 0) Then
                                GetNumTableCurves = GetNumTableCurves + 1
                            Else
                                Exit For
                            End If
                        Next
                    End If
            End Select
        End If
    End Function
    ''' <summary>
    ''' Scans column 1 of every data row below the frozen headers and skips blank cells. The running
    ''' minimum starts at 1.0E+30, so the first filled value always replaces it.
    ''' </summary>
    Private Function MinRawDataIndependentVar() As Single
        'returns smallest independent value entered on the raw data interface
        Dim i As Integer
        Dim String1 As String
        Dim RawValue As Single

        If GRD_Data.Enabled Then
            MinRawDataIndependentVar = 1.0E+30
            With GRD_Data
                For i = Me.FirstDataRowOffset + 1 To .Rows - 1
                    String1 = .TextMatrix(i, 1)
                    If Not String.IsNullOrEmpty(String1) Then
                        RawValue = CommonNumbers.CSingle(String1, False, False)
                        MinRawDataIndependentVar = CommonNumbers.Minimum(MinRawDataIndependentVar, RawValue)
                    End If
                Next
            End With
        Else
            ' A disabled grid contributes no data, so 0 is returned.
            MinRawDataIndependentVar = 0.0#
        End If
    End Function

    ''' <summary>
    ''' Clears the series of the first NumDataCharts charts. Any chart index above 4 falls back to
    ''' GRA_Curve_0.
    ''' </summary>
    Private Sub ClearGraphs()
        Dim GraphObj As AFTGraph
        Dim i As Integer
        For i = 0 To NumDataCharts - 1
            Select Case i
                Case 0
                    GraphObj = GRA_Curve_0
                Case 1
                    GraphObj = GRA_Curve_1
                Case 2
                    GraphObj = GRA_Curve_2
                Case 3
                    GraphObj = GRA_Curve_3
                Case 4
                    GraphObj = GRA_Curve_4
                Case Else
                    GraphObj = GRA_Curve_0
            End Select
            GraphObj.Series.Clear()
        Next i
    End Sub


    ''' <summary>
    ''' Validates the fluid entries in a fixed order and stops at the first failure. It focuses the
    ''' offending text box only if that box is enabled and visible, shows one warning, and returns
    ''' False; it returns True only when every check passes.
    ''' </summary>
    Private Function CheckFluidPropsComplete() As Boolean

        If EXE_Mode Then On Error Resume Next
        Dim ErrString As String

        'check for no entry at all
        'check that min temp is not >= max temp
        'check for no viscosity constant data
        'check for no data for bulk modulus constants
        'check for no density constant data

        'check for no name entered
        If String.IsNullOrEmpty(TXT_Name.Text) Then
            With TXT_Name
                If .Enabled And .Visible Then .Focus()
            End With
            ErrString = "No fluid name has been assigned yet."
            'check to make sure name is different than other fluid names
        ElseIf (DBCustom_Mod.GetCustomFluidIndex(Me.TXT_Name.Text) > 0) And (DBCustom_Mod.GetCustomFluidIndex(Me.TXT_Name.Text) <> Me.OriginalCustomIndex) Then
            With TXT_Name
                If .Enabled And .Visible Then .Focus()
            End With
            ErrString = "That fluid name has already been assigned. Cannot accept duplicates."
        End If

        '---- now perform checks--only if those above were ok
        If Not String.IsNullOrEmpty(ErrString) Then
            'check for no max temp entry
        ElseIf String.IsNullOrEmpty(TXT_MaxTemp.Text) And CMB_FluidPropertyIndependentVariable.AFTListSelectedValue =
          GlobalDeclarations.IndependentPropertyVariableEnum.IndepVarTemperature Then
            With TXT_MaxTemp
                If .Enabled And .Visible Then .Focus()
            End With
            ErrString = "A maximum temperature has not been specified."
            'check for no min temp entry
        ElseIf String.IsNullOrEmpty(TXT_MinTemp.Text) And CMB_FluidPropertyIndependentVariable.AFTListSelectedValue =
          GlobalDeclarations.IndependentPropertyVariableEnum.IndepVarTemperature Then
            With TXT_MinTemp
                If .Enabled And .Visible Then .Focus()
            End With
            ErrString = "A minimum temperature has not been specified."
            'check that min temp is not >= max temp
        ElseIf (CommonNumbers.CSingle(TXT_MinTemp.Text, False, False) >= CommonNumbers.CSingle(TXT_MaxTemp.Text, False, False)) And (CMB_FluidPropertyIndependentVariable.AFTListSelectedValue = GlobalDeclarations.IndependentPropertyVariableEnum.IndepVarTemperature) Then
            With TXT_MinTemp
                If .Enabled And .Visible Then .Focus()
            End With
            ErrString = "Minimum temperature is greater than or equal to the maximum."
            'check for no min temp less than absolute 0
        ElseIf (Units_Mod.ConvertTemperature(CSng(TXT_MinTemp.Text), LBL_MinTempUnits.Text, "") <= 0.0#) And (CMB_FluidPropertyIndependentVariable.AFTListSelectedValue = IndependentPropertyVariableEnum.IndepVarTemperature) Then
            With TXT_MinTemp
                If .Enabled And .Visible Then .Focus()
            End With

            ErrString = "Minimum temperature cannot be at or below absolute zero."
            'check for no max temp less than absolute 0
        ElseIf (Units_Mod.ConvertTemperature(CSng(TXT_MaxTemp.Text), LBL_MaxTempUnits.Text, "") <= 0.0#) And (CMB_FluidPropertyIndependentVariable.AFTListSelectedValue = IndependentPropertyVariableEnum.IndepVarTemperature) Then
            With TXT_MaxTemp
                If .Enabled And .Visible Then .Focus()
            End With
            ErrString = "Minimum temperature cannot be at or below absolute zero."
        ElseIf Not DataExistsForColumn(GetGridColForDataType(colDataTypeEnum.colDataTypeViscosity), 0) Then
            ErrString = "All viscosity constants are zero."
        ElseIf Not DataExistsForColumn(GetGridColForDataType(colDataTypeEnum.colDataTypeDensity), 0) Then
            ErrString = "All density constants are zero."
        ElseIf Not DataExistsForColumn(GetGridColForDataType(colDataTypeEnum.colDataTypeBulkModulus), 0) Then
            ErrString = "Not enough non-zero data exists for bulk modulus."
        End If

        '--- finished with all checks
        If Not String.IsNullOrEmpty(ErrString) Then
            Common_Mod.ShowMessage(ErrString, MessageBoxButtons.OK, MessageBoxIcon.Warning, Me, -1, MessageBoxDefaultButton.Button1, Nothing, 0)
            Return False
        Else
            Return True
        End If


    End Function


    ''' <summary>
    ''' Loads the fluid object's name, independent variable, temperature limits, constants and
    ''' reference state into the form's controls.
    ''' </summary>
    Private Sub LoadEditFluidData()
        Dim ComboChanged As Boolean

        Me.TXT_Name.Text = mvarFluidObj.FluidName
        EnableTextBox(Me.TXT_Name, False, False, False)

        Me.CMB_FluidPropertyIndependentVariable.SelectedIndex = CMB_FluidPropertyIndependentVariable.AFTListGetIndex(mvarFluidObj.IndependentVariableType)
        ' Only a temperature independent variable fills the min and max temperature boxes; the
        ' other variable types leave them as they were.
        Select Case mvarFluidObj.IndependentVariableType
            Case GlobalDeclarations.IndependentPropertyVariableEnum.IndepVarPressure
            Case GlobalDeclarations.IndependentPropertyVariableEnum.IndepVarSpecificVolume, GlobalDeclarations.IndependentPropertyVariableEnum.IndepVarVapPressure

            Case GlobalDeclarations.IndependentPropertyVariableEnum.IndepVarTemperature
                Me.TXT_MaxTemp.Text = mvarFluidObj.MaxTemp
                Me.TXT_MinTemp.Text = mvarFluidObj.MinTemp

        End Select

        Call DisplayConstants()

        ' A reference temperature above -99999 counts as set and fills the reference boxes and
        ' enthalpy unit. Otherwise both boxes are blanked.
        If mvarFluidObj.RefTemp > -99999.0# Then
            Me.TXT_RefTemp.Text = mvarFluidObj.RefTemp
            Me.TXT_RefEnthalpy.Text = mvarFluidObj.RefEnthalpy
            ComboChanged = Change_ComboBox_ListIndex(Me.CMB_RefEnthalpyUnits, mvarFluidObj.RefEnthalpyUnits, False, False, False)
        Else
            Me.TXT_RefTemp.Text = ""
            Me.TXT_RefEnthalpy.Text = ""
        End If

    End Sub

    ''' <summary>
    ''' Runs only for the power-law usage, and exits when Slope is 0 (which would divide by zero) or
    ''' there are no points. The ByRef arrays are redimensioned to 0..NumberOfDataPoints, with
    ''' points at indices 1 and up. Results are returned through the arrays and also written to the
    ''' grid two columns to the right of each source column.
    ''' </summary>
    Private Sub FillNSLPowerLawColumns(ByRef Slope As Single, ByRef NumberOfDataPoints As Integer, ByRef X1() As Single, ByRef Y1() As Single)
        'method of filling can alter from one mixed data type to another
        'resets the X1Data() and Y1Data() arrays 

        Dim RowNum As Long, GridRowNum As Long
        Dim ShearRateColNum As Integer, ShearStressColNum As Integer

        If mvarFormUsageType <> formusageEnum.formusageNSLPowerLaw Then Exit Sub
        If Slope = 0.0# Or NumberOfDataPoints = 0 Then Exit Sub

        ReDim X1(NumberOfDataPoints)
        ReDim Y1(NumberOfDataPoints)

        ShearRateColNum = GetGridColForDataType(colDataTypeEnum.colDataTypeShearRate)
        ShearStressColNum = GetGridColForDataType(colDataTypeEnum.colDataTypeShearStress)

        With Me.GRD_Data
            For RowNum = 1 To NumberOfDataPoints
                GridRowNum = RowNum + Me.FirstDataRowOffset
                'ignor the garbage in the flow and reynolds number columns
                '--- use garbage values to control data entry rows 
                X1(RowNum) = CommonNumbers.CSingle(.TextMatrix(GridRowNum, ShearRateColNum), False, False)
                ' The shear rate is scaled by (1+3n)/(4n), where n is Slope, and then log10 is
                ' taken. For example, with n = 0.5 and a rate of 100: 100 × 2.5 / 2 = 125, and
                ' log10 gives about 2.097.
                X1(RowNum) = (X1(RowNum) * (1.0! + (3 * Slope))) / (4.0! * Slope)
                X1(RowNum) = CommonNumbers.log10(X1(RowNum))
                .TextMatrix(GridRowNum, ShearRateColNum + 2) = X1(RowNum).ToString()
                Y1(RowNum) = CommonNumbers.CSingle(.TextMatrix(GridRowNum, ShearStressColNum), False, False)
                ' The shear stress is converted to log10 without scaling, so both axes are
                ' logarithmic for the power-law fit.
                Y1(RowNum) = CommonNumbers.log10(Y1(RowNum))
                .TextMatrix(GridRowNum, ShearStressColNum + 2) = Y1(RowNum).ToString()

            Next
        End With

    End Sub

    ''' <summary>
    ''' Runs only for the Bingham plastic usage and has the same guards, array sizing and output
    ''' columns as the power-law routine, but takes no logarithms.
    ''' </summary>
    Friend Sub FillNSLBinghamPlasticColumns(ByRef Slope As Single, ByRef NumberOfDataPoints As Integer, ByRef X1() As Single, ByRef Y1() As Single)
        'method of filling can alter from one mixed data type to another
        'resets the X1Data() and Y1Data() arrays 

        Dim RowNum As Long, GridRowNum As Long
        Dim ShearRateColNum As Integer, ShearStressColNum As Integer

        If mvarFormUsageType <> formusageEnum.formusageNSLBinghamPlastic Then Exit Sub
        If Slope = 0.0# Or NumberOfDataPoints = 0 Then Exit Sub

        ReDim X1(NumberOfDataPoints)
        ReDim Y1(NumberOfDataPoints)

        ShearRateColNum = GetGridColForDataType(colDataTypeEnum.colDataTypeShearRate)
        ShearStressColNum = GetGridColForDataType(colDataTypeEnum.colDataTypeShearStress)

        With Me.GRD_Data
            For RowNum = 1 To NumberOfDataPoints
                GridRowNum = RowNum + Me.FirstDataRowOffset
                'ignor the garbage in the flow and reynolds number columns
                '--- use garbage values to control data entry rows 
                X1(RowNum) = CommonNumbers.CSingle(.TextMatrix(GridRowNum, ShearRateColNum), False, False)
                ' The shear rate uses the same (1+3n)/(4n) factor. With n = 1 the factor is 4/4,
                ' so the rate is unchanged; with n = 0.5, a rate of 100 becomes 125.
                X1(RowNum) = (X1(RowNum) * (1.0! + (3 * Slope))) / (4.0! * Slope)
                .TextMatrix(GridRowNum, ShearRateColNum + 2) = X1(RowNum).ToString()
                Y1(RowNum) = CommonNumbers.CSingle(.TextMatrix(GridRowNum, ShearStressColNum), False, False)
                ' The shear stress is copied through unchanged, so only the rate column is
                ' transformed for this model.
                .TextMatrix(GridRowNum, ShearStressColNum + 2) = Y1(RowNum).ToString()

            Next
        End With

    End Sub

End Class

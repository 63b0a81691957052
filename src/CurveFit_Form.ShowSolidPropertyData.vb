' Loads solid physical-property data into the curve-fit form's grid, charts and curve-fit state,
' and copies fitted results back out to solids, pipe materials and deceleration data sets.
' ShowSolidPropertyData sets up six grid columns (a count column, temperature as X, then density,
' specific heat, thermal conductivity and bulk modulus as Y). It also sets up four charts, unit
' headers and per-column curve-fit constants from a working Solid. The transfer methods read
' shared form state, mainly RawDataObj, ColCurveFitConstants, ColUnits and the grid's unit header
' row. Two of them call TransferUnitsToRawDataObj before reading RawDataObj, so that whatever it
' sets on RawDataObj is already applied when the data is copied out.
Option Strict Off
Option Explicit On

Imports System.Windows.Forms
Imports System.ComponentModel.Design

Imports AFT.FormatChartData_Mod
Imports AFT.Units_Mod
Imports AFT.Core
Imports AFT.Common_Mod
Imports AFT.Conversion_Mod
Imports AFT.Visc.ViscCorr_Mod
Imports AFT.CommonXLNumbers
Imports AFT.ComputePipelineResults_Mod

Partial Friend Class CurveFit_Form
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Returns through its ByRef arguments the form's raw data, the curve-fit type and constants of
    ''' grid column 2, and the graph's maximum X. LocalCurveFitConstant must have room for indices 0
    ''' to 4, and for every index below the column's NumConstants.
    ''' </summary>
    Friend Sub XferheckValveDecelDataFromForm(ByRef SourceDecelData As RawDataSet, ByRef LocalCurveFitType As curvefittypeEnums, ByRef LocalNumCurveFitConsts As Integer, ByRef LocalCurveFitConstant() As Single, ByRef LocalMaxGraphX As Single)

        ' Only in EXE_Mode does On Error Resume Next apply; a failing statement is then skipped
        ' and the caller still gets whatever was assigned before it.
        If EXE_Mode Then On Error Resume Next
        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
        ' Runs before the copy so that whatever TransferUnitsToRawDataObj sets on RawDataObj is
        ' already in place when it is copied into SourceDecelData.
        TransferUnitsToRawDataObj()

        SourceDecelData.CopyMeFrom(RawDataObj)

        ' Column 2 is the only dependent column read; the fit of any other column is not returned.
        Dim ICol As Integer = 2
        LocalCurveFitType = ColCurveFitConstants(ICol).CurveFitType
        Select Case LocalCurveFitType
            Case curvefittypeEnums.curvefittypePolynomial
                LocalNumCurveFitConsts = ColCurveFitConstants(ICol).NumConstants
                ' All five slots are zeroed first so slots past NumConstants never keep stale
                ' values; with NumConstants = 3, slots 3 and 4 end up 0.
                For I = 0 To 4
                    LocalCurveFitConstant(I) = 0
                Next
                For I = 0 To ColCurveFitConstants(ICol).NumConstants - 1
                    LocalCurveFitConstant(I) = ColCurveFitConstants(ICol).ConstVal(I)
                Next
            ' Interpolation works from the raw points, so the count is 0 and the constants array
            ' is left as the caller passed it.
            Case curvefittypeEnums.curvefittypeXYInterpolation
                LocalNumCurveFitConsts = 0
        End Select
        LocalMaxGraphX = mvarMaxGraphX

        System.Windows.Forms.Cursor.Current = Cursors.Default

    End Sub

    ''' <summary>
    ''' Prepares the form to show or edit one solid's temperature-dependent properties. The solid
    ''' comes either from SolidsObj at SourceSolidObjIndex or from the caller's own SolidObj.
    ''' LocalEditMode only loads existing fit data when the temperature units are also set.
    ''' </summary>
    Friend Sub ShowSolidPropertyData(ByRef SourceSolidObjIndex As Integer, Optional ByRef LocalEditMode As Boolean = False, Optional ByRef SolidObj As Solid = Nothing)

        If EXE_Mode Then On Error Resume Next
        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor

        ' The help topic is set before any controls are loaded.
        HelpContextID = HelpSource.HelpEnum.Resistance_Curves_As_General_Polynomials

        LoadFormControls()

        ClearGraphs()

        ' LoadFlag stays True through the whole setup and is cleared only before the final
        ' UpdateEqn and header calls.
        LoadFlag = True

        ' With no Solid passed, a new working copy is built, and it stays a default Solid when the
        ' index is 0 or less or the slot is empty. A passed Solid is used by reference, so edits
        ' on the form change the caller's object.
        If SolidObj Is Nothing Then
            mvarSolidObj = Nothing
            mvarSolidObj = New Solid

            CurrentSolidObjIndex = SourceSolidObjIndex
            ' The starting index is kept separately from CurrentSolidObjIndex.
            OriginalCustomIndex = CurrentSolidObjIndex
            If CurrentSolidObjIndex > 0 Then
                If SolidsObj(CurrentSolidObjIndex) IsNot Nothing Then
                    mvarSolidObj.CopyMeFrom(SolidsObj(CurrentSolidObjIndex))
                    mvarSolidObj.DBSourceNum = SolidsObj(CurrentSolidObjIndex).DBSourceNum
                    mvarSolidObj.SolidName = SolidsObj(CurrentSolidObjIndex).SolidName
                End If
            End If
        Else
            mvarSolidObj = SolidObj
        End If

        ' The local slurry raw data is reset on every call, so nothing carries over from an
        ' earlier use of the form.
        LocalSlurryMRawDataUsed = 0
        mvarLocalSlurryMRawData = New RawDataSet


        PumpConfigDataStatus = ConfigStatus.statusNONE
        OPT_ConfigurationMethod_Simple.Checked = True

        mvarFormUsageType = formusageEnum.formusageSolidProperties
        mvarConfigType = pumpconfigtype.configOther
        mvarCurrentConfig = 0

        SetupMeshSizeGrid()
        ' The handler is called directly to apply the current check state; it is called again
        ' after the grid is sized and arranged.
        CHK_UseMeshData_CheckedChanged(CHK_UseMeshData, New System.EventArgs())

        ' Arrays are sized 0 to NumDataCols, giving six slots, where index 0 is the row-count
        ' column and 1 to 5 are data columns.
        NumDataCols = 5
        ReDim ColDataType(NumDataCols), ColEditType(NumDataCols), ColUnitFamily(NumDataCols), ColUnits(NumDataCols), ColCurveFitConstants(NumDataCols), ColDependantType(NumDataCols), ColYRawDataIndex(NumDataCols), ColPropertyObjIndex(NumDataCols)

        Dim CurrentPropertyUnit As String
        Dim IRow, ICol, II As Integer

        ' Every data column starts as a polynomial with zero constants and five constant slots (0
        ' to 4); loaded values overwrite columns 2 to 5 later.
        For ICol = 1 To NumDataCols
            ColCurveFitConstants(ICol).NumConstants = 0
            ColCurveFitConstants(ICol).CurveFitType = curvefittypeEnums.curvefittypePolynomial
            ReDim ColCurveFitConstants(ICol).ConstVal(4)
        Next ICol

        ' A ColYRawDataIndex or ColPropertyObjIndex of -1 marks a column with no raw Y series and
        ' no Solid property.
        ICol = 0
        ColDataType(ICol) = colDataTypeEnum.colDataTypeCount
        ColEditType(ICol) = colEditTypeEnum.colEditFixed
        ColDependantType(ICol) = colDependantTypeEnum.colNotCurveFit
        ColYRawDataIndex(ICol) = -1
        ColPropertyObjIndex(ICol) = -1

        ' Temperature is the independent X column; its raw index 0 refers to the X values, not a Y
        ' series.
        ICol = ICol + 1
        ColDataType(ICol) = colDataTypeEnum.colDataTypeTemperature
        ColEditType(ICol) = colEditTypeEnum.colEditYes
        ColUnitFamily(ICol) = 7
        ColDependantType(ICol) = colDependantTypeEnum.colIndependantX
        ColYRawDataIndex(ICol) = 0
        ColPropertyObjIndex(ICol) = -1

        ' ColPropertyObjIndex maps a grid column to the Solid's property index: density 0,
        ' specific heat 1, thermal conductivity 2 and bulk modulus 7. The ColUnitFamily numbers
        ' select the unit family passed to the unit routines.
        ICol = ICol + 1
        ColDataType(ICol) = colDataTypeEnum.colDataTypeDensity
        ColEditType(ICol) = colEditTypeEnum.colEditYes
        ColUnitFamily(ICol) = 8
        ColDependantType(ICol) = colDependantTypeEnum.colDependantY
        ColYRawDataIndex(ICol) = 1
        ColPropertyObjIndex(ICol) = 0

        ICol = ICol + 1
        ColDataType(ICol) = colDataTypeEnum.colDataTypeSpecificHeat
        ' Specific heat and thermal conductivity are optional columns, unlike density and bulk
        ' modulus.
        ColEditType(ICol) = colEditTypeEnum.colEditOptional
        ColUnitFamily(ICol) = 16
        ColDependantType(ICol) = colDependantTypeEnum.colDependantY
        ColYRawDataIndex(ICol) = 2
        ColPropertyObjIndex(ICol) = 1

        ICol = ICol + 1
        ColDataType(ICol) = colDataTypeEnum.colDataTypeThermalConductivity
        ColEditType(ICol) = colEditTypeEnum.colEditOptional
        ColUnitFamily(ICol) = 15
        ColDependantType(ICol) = colDependantTypeEnum.colDependantY
        ColYRawDataIndex(ICol) = 3
        ColPropertyObjIndex(ICol) = 2

        ICol = ICol + 1
        ColDataType(ICol) = colDataTypeEnum.colDataTypeBulkModulus
        ColEditType(ICol) = colEditTypeEnum.colEditYes
        ColUnitFamily(ICol) = 12
        ColDependantType(ICol) = colDependantTypeEnum.colDependantY
        ColYRawDataIndex(ICol) = 4
        ColPropertyObjIndex(ICol) = 7

        ' Four charts are defined, one per dependent column, and each plots a single Y column
        ' against temperature column 1. The Y arrays are sized NumYCols + 1 so that index 1 holds
        ' the only series.
        NumDataCharts = 4

        ReDim DataChartDefinition(NumDataCharts - 1)

        With DataChartDefinition(0)
            .ChartOrder = 0
            .NumYCols = 1
            ReDim .YCol(.NumYCols), .YOnRight(.NumYCols), .YDataOnly(.NumYCols), .ShowYAxisText(.NumYCols)
            .XCol = 1
            .YCol(1) = 2
            .YOnRight(1) = False
            .YDataOnly(1) = False
            .ShowYAxisText(1) = True
            ' The tab caption is the name of the plotted Y column, for example density for chart
            ' 0.
            .TabCaption = GetColDataTypeStringForCol(.YCol(1), False)
            .Title = ""
        End With

        With DataChartDefinition(1)
            .ChartOrder = 1
            .NumYCols = 1
            ReDim .YCol(.NumYCols), .YOnRight(.NumYCols), .YDataOnly(.NumYCols), .ShowYAxisText(.NumYCols)
            .XCol = 1
            .YCol(1) = 3
            .YOnRight(1) = False
            .YDataOnly(1) = False
            .ShowYAxisText(1) = True
            .TabCaption = GetColDataTypeStringForCol(.YCol(1), False)
            .Title = ""
        End With

        With DataChartDefinition(2)
            .ChartOrder = 2
            .NumYCols = 1
            ReDim .YCol(.NumYCols), .YOnRight(.NumYCols), .YDataOnly(.NumYCols), .ShowYAxisText(.NumYCols)
            .XCol = 1
            .YCol(1) = 4
            .YOnRight(1) = False
            .YDataOnly(1) = False
            .ShowYAxisText(1) = True
            .TabCaption = GetColDataTypeStringForCol(.YCol(1), False)
            .Title = ""
        End With

        With DataChartDefinition(3)
            .ChartOrder = 3
            .NumYCols = 1
            ReDim .YCol(.NumYCols), .YOnRight(.NumYCols), .YDataOnly(.NumYCols), .ShowYAxisText(.NumYCols)
            .XCol = 1
            .YCol(1) = 5
            .YOnRight(1) = False
            .YDataOnly(1) = False
            .ShowYAxisText(1) = True
            .TabCaption = GetColDataTypeStringForCol(.YCol(1), False)
            .Title = ""
        End With

        ' The height is fixed while the width comes from SolidWidth; the minimum size keeps the
        ' grid and charts usable.
        Width = SolidWidth
        Height = 550

        Me.MinimumSize = New System.Drawing.Size(New System.Drawing.Point(485, 450))

        ' Row 1 holds column names and row 2 holds units, so raw point N goes to grid row N + 2.
        GRD_Data.FrozenRows = 2
        FirstDataRowOffset = GRD_Data.FrozenRows

        SizeGrid(True, True)

        ArrangeForm()

        CHK_ConstantSolidProps_CheckedChanged(CHK_ConstantSolidProps, New System.EventArgs())
        CHK_UseMeshData_CheckedChanged(CHK_UseMeshData, New System.EventArgs())

        PumpConfigDataStatus = ConfigStatus.statusNONE

        ' Only the caption depends on edit mode here; which data is loaded is decided below.
        If Not LocalEditMode Then
            Text = "Solids Physical Properties"
        Else
            Text = "Change Solids Physical Properties"
        End If

        LoadSolidPropertyUnits()

        ' Saved fit data is loaded only when editing and the temperature units exist; otherwise
        ' the form starts with constant properties checked.
        If UnitsExist(mvarSolidObj.CurveFitTemperatureUnits) And LocalEditMode Then
            LoadEditSolidData()
        Else
            CHK_ConstantSolidProps.CheckState = CheckState.Checked
            With mvarSolidObj
                ' The sign of VoVs picks the option: a positive value selects Vt/Vts as is. Zero
                ' or a negative value selects the shape factor with the absolute value shown, so
                ' -0.5 shows 0.5.
                If .VoVs > 0 Then
                    OPT_TermVelParam_VtVts.Checked = True
                    TXT_SolidTermVelParam.Text = CStr(.VoVs)
                Else
                    OPT_TermVelParam_ShapeFactorK.Checked = True
                    TXT_SolidTermVelParam.Text = CStr(System.Math.Abs(.VoVs))
                End If
                ' Alcoa slurry mode forces MExponent to -1 on the working solid.
                If SlurryMode() = slurrymodeEnum.slurrymodeAlcoa Then
                    .MExponent = -1
                End If
                OPT_MCalc_Calculated.Checked = True
            End With
        End If

        ' RawDataObj is replaced, not cleared, and the count of 4 matches the four dependent
        ' columns whose raw indices run 1 to 4.
        RawDataObj = Nothing
        RawDataObj = New RawDataSet

        With RawDataObj
            .ResetNumYGroups(4)
        End With

        ' Stored raw points fill the grid: the X values go to column 1 and the Y values to the
        ' dependent columns.
        If mvarSolidObj.RawDataSet IsNot Nothing And mvarSolidObj.NumRawDataSets > 0 Then
            With mvarSolidObj.RawDataSet
                For IRow = 1 To .NumDataPoints
                    GRD_Data.TextMatrix(IRow + FirstDataRowOffset, 1) = .XValue(IRow)
                    For ICol = 1 To GRD_Data.Cols - 1
                        ' Only columns with a raw index above 0 (columns 2 to 5) take Y values. A
                        ' value not above the threshold from GetSpecialOutputFlags(0, True) is
                        ' shown as an empty cell.
                        If ColYRawDataIndex(ICol) > 0 Then
                            If .YValue(IRow, ColYRawDataIndex(ICol)) > GetSpecialOutputFlags(0, True) Then
                                GRD_Data.TextMatrix(IRow + FirstDataRowOffset, ICol) = .YValue(IRow, ColYRawDataIndex(ICol))
                            Else
                                GRD_Data.TextMatrix(IRow + FirstDataRowOffset, ICol) = ""
                            End If
                        End If
                    Next ICol
                Next
            End With
            ' The stored raw data is also copied into RawDataObj so the later transfers work on
            ' it.
            With RawDataObj
                .CopyMeFrom(mvarSolidObj.RawDataSet)
            End With
        End If

        With mvarSolidObj

            ' Each column's header gets its name in row 1 and its display unit in row 2. A stored
            ' unit is used when UnitsExist accepts it; otherwise the preferred unit of that family
            ' is used. ColUnits keeps the internal unit string that was chosen.
            ICol = 1
            GRD_Data.Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpText, 1, ICol) = GetColDataTypeStringForCol(ICol, False)
            CurrentPropertyUnit = .CurveFitTemperatureUnits
            If UnitsExist(CurrentPropertyUnit) Then
                GRD_Data.Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpText, 2, ICol) = GetCustomDisplayUnit(ColUnitFamily(ICol), CurrentPropertyUnit)
                ColUnits(ICol) = CurrentPropertyUnit
            Else
                CurrentPropertyUnit = ParameterData.PreferredUnits(ColUnitFamily(ICol))
                GRD_Data.Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpText, 2, ICol) = GetCustomDisplayUnit(ColUnitFamily(ICol), CurrentPropertyUnit)
                ColUnits(ICol) = CurrentPropertyUnit
            End If

            ' Dependent columns look up units through ColPropertyObjIndex, so column 5 reads
            ' PropertyUnits(7).
            ICol = 2
            GRD_Data.Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpText, 1, ICol) = GetColDataTypeStringForCol(ICol, False)
            CurrentPropertyUnit = .PropertyUnits(ColPropertyObjIndex(ICol))
            If UnitsExist(CurrentPropertyUnit) Then
                GRD_Data.Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpText, 2, ICol) = GetCustomDisplayUnit(ColUnitFamily(ICol), CurrentPropertyUnit)
                ColUnits(ICol) = CurrentPropertyUnit
            Else
                CurrentPropertyUnit = ParameterData.PreferredUnits(ColUnitFamily(ICol))
                GRD_Data.Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpText, 2, ICol) = GetCustomDisplayUnit(ColUnitFamily(ICol), CurrentPropertyUnit)
                ColUnits(ICol) = CurrentPropertyUnit
            End If

            ICol = 3
            GRD_Data.Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpText, 1, ICol) = GetColDataTypeStringForCol(ICol, False)
            CurrentPropertyUnit = .PropertyUnits(ColPropertyObjIndex(ICol))
            If UnitsExist(CurrentPropertyUnit) Then
                GRD_Data.Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpText, 2, ICol) = GetCustomDisplayUnit(ColUnitFamily(ICol), CurrentPropertyUnit)
                ColUnits(ICol) = CurrentPropertyUnit
            Else
                CurrentPropertyUnit = ParameterData.PreferredUnits(ColUnitFamily(ICol))
                GRD_Data.Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpText, 2, ICol) = GetCustomDisplayUnit(ColUnitFamily(ICol), CurrentPropertyUnit)
                ColUnits(ICol) = CurrentPropertyUnit
            End If

            ICol = 4
            GRD_Data.Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpText, 1, ICol) = GetColDataTypeStringForCol(ICol, False)
            CurrentPropertyUnit = .PropertyUnits(ColPropertyObjIndex(ICol))
            If UnitsExist(CurrentPropertyUnit) Then
                GRD_Data.Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpText, 2, ICol) = GetCustomDisplayUnit(ColUnitFamily(ICol), CurrentPropertyUnit)
                ColUnits(ICol) = CurrentPropertyUnit
            Else
                CurrentPropertyUnit = ParameterData.PreferredUnits(ColUnitFamily(ICol))
                GRD_Data.Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpText, 2, ICol) = GetCustomDisplayUnit(ColUnitFamily(ICol), CurrentPropertyUnit)
                ColUnits(ICol) = CurrentPropertyUnit
            End If

            ICol = 5
            GRD_Data.Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpText, 1, ICol) = GetColDataTypeStringForCol(ICol, False)
            CurrentPropertyUnit = .PropertyUnits(ColPropertyObjIndex(ICol))
            If UnitsExist(CurrentPropertyUnit) Then
                GRD_Data.Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpText, 2, ICol) = GetCustomDisplayUnit(ColUnitFamily(ICol), CurrentPropertyUnit)
                ColUnits(ICol) = CurrentPropertyUnit
            Else
                CurrentPropertyUnit = ParameterData.PreferredUnits(ColUnitFamily(ICol))
                GRD_Data.Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpText, 2, ICol) = GetCustomDisplayUnit(ColUnitFamily(ICol), CurrentPropertyUnit)
                ColUnits(ICol) = CurrentPropertyUnit
            End If

        End With

        With mvarSolidObj

            ' Each dependent column takes its fit type and constants from the Solid property it
            ' maps to. Because the list selection is set for each column in turn, it ends on
            ' column 5's fit type.
            ICol = 2
            ColCurveFitConstants(ICol).CurveFitType = .CurveFitType(ColPropertyObjIndex(ICol))
            LST_CurveFitType.SelectedIndex = LST_CurveFitType.AFTListGetIndex(ColCurveFitConstants(ICol).CurveFitType)
            ' Zeroing all five slots first stops constants from a previous solid surviving past
            ' the new count.
            For II = 0 To 4
                ColCurveFitConstants(ICol).ConstVal(II) = 0
            Next II
            ColCurveFitConstants(ICol).NumConstants = .NumCurveFitConsts(ColPropertyObjIndex(ICol))
            For II = 0 To .NumCurveFitConsts(ColPropertyObjIndex(ICol)) - 1
                ColCurveFitConstants(ICol).ConstVal(II) = .CurveFitConstant(ColPropertyObjIndex(ICol), II)
            Next II

            ICol = 3
            ColCurveFitConstants(ICol).CurveFitType = .CurveFitType(ColPropertyObjIndex(ICol))
            LST_CurveFitType.SelectedIndex = LST_CurveFitType.AFTListGetIndex(ColCurveFitConstants(ICol).CurveFitType)
            For II = 0 To 4
                ColCurveFitConstants(ICol).ConstVal(II) = 0
            Next II
            ColCurveFitConstants(ICol).NumConstants = .NumCurveFitConsts(ColPropertyObjIndex(ICol))
            For II = 0 To .NumCurveFitConsts(ColPropertyObjIndex(ICol)) - 1
                ColCurveFitConstants(ICol).ConstVal(II) = .CurveFitConstant(ColPropertyObjIndex(ICol), II)
            Next II

            ICol = 4
            ColCurveFitConstants(ICol).CurveFitType = .CurveFitType(ColPropertyObjIndex(ICol))
            LST_CurveFitType.SelectedIndex = LST_CurveFitType.AFTListGetIndex(ColCurveFitConstants(ICol).CurveFitType)
            For II = 0 To 4
                ColCurveFitConstants(ICol).ConstVal(II) = 0
            Next II
            ColCurveFitConstants(ICol).NumConstants = .NumCurveFitConsts(ColPropertyObjIndex(ICol))
            For II = 0 To .NumCurveFitConsts(ColPropertyObjIndex(ICol)) - 1
                ColCurveFitConstants(ICol).ConstVal(II) = .CurveFitConstant(ColPropertyObjIndex(ICol), II)
            Next II

            ICol = 5
            ColCurveFitConstants(ICol).CurveFitType = .CurveFitType(ColPropertyObjIndex(ICol))
            LST_CurveFitType.SelectedIndex = LST_CurveFitType.AFTListGetIndex(ColCurveFitConstants(ICol).CurveFitType)
            For II = 0 To 4
                ColCurveFitConstants(ICol).ConstVal(II) = 0
            Next II
            ColCurveFitConstants(ICol).NumConstants = .NumCurveFitConsts(ColPropertyObjIndex(ICol))
            For II = 0 To .NumCurveFitConsts(ColPropertyObjIndex(ICol)) - 1
                ColCurveFitConstants(ICol).ConstVal(II) = .CurveFitConstant(ColPropertyObjIndex(ICol), II)
            Next II

        End With

        ' The constants are shown only after all four columns are filled.
        DisplayConstants()

        ' The graph is drawn only when the density fit has more than one constant.
        If mvarSolidObj.NumDensityCurveFitConstants > 1 Then
            UpdateGraph(-1)
        End If

        LoadCurveFitComponents()

        ' Specific heat, thermal conductivity, bulk modulus and the M power fit are marked for
        ' fitting; density is not set here.
        Me.ItemSelectedToFitCurve(SolidPropertyEnums.SOLIDCP) = True

        Me.ItemSelectedToFitCurve(SolidPropertyEnums.SOLIDTHERMALCONDUCTIVITY) = True
        Me.ItemSelectedToFitCurve(SolidPropertyEnums.SOLIDBULKMODULUS) = True
        Me.ItemSelectedToFitCurve(SolidPropertyEnums.SOLIDMPOWCURVEFIT) = True
        LoadFlag = False
        ' The wait cursor is set again for the equation and header refresh that follow.
        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
        UpdateEqn()
        SetConstantGridHeaders()
        ColorDataGridOptionalColumns()

        System.Windows.Forms.Cursor.Current = Cursors.Default

    End Sub

    ''' <summary>
    ''' Copies the form's solid into the caller's object; unlike the other transfers it does not
    ''' call TransferUnitsToRawDataObj first.
    ''' </summary>
    Friend Sub XferSolidsDataFromForm(ByRef LocalSolidObject As Solid)
        LocalSolidObject.CopyMeFrom(Me.FormSolidObj)
    End Sub

    ''' <summary>
    ''' Writes the form's temperature limits, units, per-property curve fits and raw data into
    ''' LocalMaterialObj.
    ''' </summary>
    Friend Sub XferPipeMaterialDataFromForm(ByRef SourceForm As DBManage_Material_Form, ByRef LocalMaterialObj As PipeMaterial)

        If EXE_Mode Then On Error Resume Next
        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor

        TransferUnitsToRawDataObj()

        With LocalMaterialObj
            ' Under EXE_Mode a non-numeric text makes CSng fail, and the assignment is skipped,
            ' leaving the old limit.
            .MaxTemp = CSng(TXT_MaxTemp.Text)
            .MinTemp = CSng(TXT_MinTemp.Text)
            ' The temperature unit is read from grid header row 2 of column 1 and turned into an
            ' internal unit of family 7.
            .TemperatureUnits = GetAFTInternalUnit(7, CStr(GRD_Data.Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpText, 2, 1)))
            ' Each of property indices 0 to 4 is either taken from its grid column (polynomial and
            ' used) or from a single-value text box.
            For I = 0 To 4
                If .PhysicalPropertyIsPolynomial(I) And .PhysicalPropertyIsUsed(I) Then
                    Dim ICol As Integer = GetGridColForPropertyIndex(I)
                    ' A column with no data gets the unit "None", which makes the fit below be
                    ' skipped for that property.
                    If DataExistsForColumn(ICol, 0) Then
                        .PropertyUnits(I) = GetAFTInternalUnit(ColUnitFamily(ICol), CStr(GRD_Data.Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpText, 2, ICol)))
                    Else
                        .PropertyUnits(I) = "None"
                    End If
                    If UnitsExist(.PropertyUnits(I)) Then
                        ' Every polynomial property takes the same fit type, from the list's
                        ' current selection, not a per-column type.
                        .CurveFitType(I) = LST_CurveFitType.AFTListSelectedValue()
                        Select Case .CurveFitType(I)
                            Case curvefittypeEnums.curvefittypePolynomial
                                ' Constants are cleared before copying, so a fit with fewer
                                ' constants leaves the upper slots 0.
                                .NumCurveFitConsts(I) = ColCurveFitConstants(ICol).NumConstants
                                For J = 0 To 4
                                    .CurveFitConstants(I, J) = 0
                                Next
                                For J = 0 To ColCurveFitConstants(ICol).NumConstants - 1
                                    .CurveFitConstants(I, J) = ColCurveFitConstants(ICol).ConstVal(J)
                                Next
                            Case curvefittypeEnums.curvefittypeXYInterpolation
                                .NumCurveFitConsts(I) = 0
                        End Select
                    End If
                Else
                    ' A used, non-polynomial property is stored as a one-constant polynomial; a
                    ' density text of 7800 gives constant 0 = 7800 with slots 1 to 4 zero.
                    If .PhysicalPropertyIsUsed(I) Then
                        Select Case I
                            Case PipeMaterialPhysicalProps.PIPEMATDENSITY

                                .PropertyUnits(I) = CMB_MaterialDensityUnits.Text
                                .CurveFitType(I) = curvefittypeEnums.curvefittypePolynomial
                                .NumCurveFitConsts(I) = 1
                                For J = 0 To 4
                                    .CurveFitConstants(I, J) = 0
                                Next
                                .CurveFitConstants(I, 0) = CommonNumbers.CSingle(TXT_MaterialDensity.Text, False, False)

                            Case PipeMaterialPhysicalProps.PIPEMATPOISSONRATIO

                                ' Poisson's ratio has no unit, so "None" is stored.
                                .PropertyUnits(I) = "None"
                                .CurveFitType(I) = curvefittypeEnums.curvefittypePolynomial
                                .NumCurveFitConsts(I) = 1
                                For J = 0 To 4
                                    .CurveFitConstants(I, J) = 0
                                Next
                                .CurveFitConstants(I, 0) = CommonNumbers.CSingle(TXT_PoissonRatio.Text, False, False)

                        End Select
                    End If
                End If
            Next I
            ' The material gets a raw data set built from RawDataObj when one exists; otherwise
            ' any stored raw data set is removed.
            If RawDataObj IsNot Nothing Then
                .CreateRawDataSet(RawDataObj)
            Else
                .DestroyRawDataSet()
            End If
        End With

        System.Windows.Forms.Cursor.Current = Cursors.Default

    End Sub

End Class

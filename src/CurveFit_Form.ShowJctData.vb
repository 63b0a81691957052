#If PRODUCTLINE = "ImpulseTM" Then
Imports MatLibImpulse10V
#Else
Imports MatLibImpulse
#End If
Imports EGIS.ShapeFileLib
Imports C1.C1Excel
Imports ImageProcessor
Imports System.Math
Imports DevExpress.Utils
Imports DevExpress.XtraCharts
Imports DevExpress.XtraGrid.Columns
Imports C1.Win.C1FlexGrid.Classic
Imports C1.Win.C1FlexGrid

Partial Friend Class CurveFit_Form
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Sets up a three column grid (point count, flow, loss or variable K), loads the junction's
    ''' raw data, units, reference density and curve fit, then draws the graph.
    ''' SourceForm.cTempRawDataObj is created on the first call and reused by later calls.
    ''' </summary>
    Friend Overloads Sub ShowJctData(ByRef SourceForm As iSpecWinCurveData, Optional ByVal IsVariableK As Boolean = False)
        Dim RefKey As String
        Dim RawDataIndex As Integer
        Dim LocalString As String
        Dim ResearchValue As Integer
        Dim ColOffset As Integer
        Dim NextGroupIndex As Integer


        Dim RowCtr As Integer
        Dim ColCtr As Integer
        Dim UnitType As Integer


        ' In EXE mode a failing statement is skipped and loading carries on, so later steps can
        ' run against partly set columns, units or data.
        If GlobalDeclarations.EXE_Mode Then
            On Error Resume Next
        End If

        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

        HelpContextID = HelpSource.HelpEnum.Resistance_Curves_As_General_Polynomials

        'load all form control
        Call LoadFormControls()
        Call ClearGraphs()

        LoadFlag = True
        PumpConfigDataStatus = ConfigStatus.statusNONE

        OPT_ConfigurationMethod_Simple.Checked = True               'we always have to do this (even when simple was already chekced)

        mvarFormUsageType = formusageEnum.formusageNonPumpJct
        mvarConfigType = pumpconfigtype.configOther                   'config type is not very meaningful for non-pump curves.

        mvarCurrentConfig = 0        'zero says we are using the entire dataset

        'setup the display columns
        ' assuming simple configuration (V, H, Q), 3 columns:
        '   Volume, Head, Mass flow dependant
        'setup the display columns
        ' assuming complex configuration (V, H, Q), 5 columns
        '   Volume dependant, Head independant, Mass flow, Compress ratio dependant, Mass flow dependant
        'set light property buffer
        NumDataCols = 2

        ' Each array is sized 0 to NumDataCols, giving three entries. Index 0 is the count column,
        ' 1 the independent X column and 2 the dependent Y column.
        ReDim ColDataType(NumDataCols)
        ReDim ColEditType(NumDataCols)
        ReDim ColUnitFamily(NumDataCols)
        ReDim ColUnits(NumDataCols)
        ReDim ColCurveFitConstants(NumDataCols)
        ReDim ColDependantType(NumDataCols)
        ReDim ColYRawDataIndex(NumDataCols)
        ReDim ColPropertyObjIndex(NumDataCols)

        ' The loop starts at 1, so the count column at index 0 never gets a ConstVal array, and
        ' its constants must not be read.
        For ColCtr = 1 To NumDataCols
            ColCurveFitConstants(ColCtr).NumConstants = 0
            ColCurveFitConstants(ColCtr).CurveFitType = curvefittypeEnums.curvefittypePolynomial
            ' Five constant slots, 0 to 4. Both loaders zero all five and copy at most
            ' NumCurveFitConsts values into them.
            ReDim ColCurveFitConstants(ColCtr).ConstVal(4)
        Next ColCtr

        ColOffset = 0
        ColDataType(ColOffset) = colDataTypeEnum.colDataTypeCount
        ColEditType(ColOffset) = colEditTypeEnum.colEditFixed
        ColUnitFamily(ColOffset) = 7
        ColDependantType(ColOffset) = colDependantTypeEnum.colNotCurveFit
        ColYRawDataIndex(ColOffset) = -1

        ColOffset = ColOffset + 1
        ColDataType(ColOffset) = colDataTypeEnum.colDataTypeVolMassFlow
        ColEditType(ColOffset) = colEditTypeEnum.colEditYes
        ColDependantType(ColOffset) = colDependantTypeEnum.colIndependantX
        ColYRawDataIndex(ColOffset) = 0

        ColOffset = ColOffset + 1
        If IsVariableK Then
            ColDataType(ColOffset) = colDataTypeEnum.colDataTypeKVariable
        Else
            ColDataType(ColOffset) = colDataTypeEnum.colDataTypeHeadPressure
        End If
        ColEditType(ColOffset) = colEditTypeEnum.colEditYes
        ColDependantType(ColOffset) = colDependantTypeEnum.colDependantY
        ColYRawDataIndex(ColOffset) = 1



        'inialize GUI elements: set up grids, charts and generic configurations controls  (combo boxes)
        'set light property buffer for datacharts
        NumDataCharts = 1
        ' There is a single chart at index 0. Its Y arrays are sized NumYCols + 1 and used from
        ' index 1. With NumYCols = 1, YCol(1) = 2 plots grid column 2 against XCol 1.
        ReDim DataChartDefinition(NumDataCharts - 1)

        With DataChartDefinition(0)
            .ChartOrder = 0
            .NumYCols = 1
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

        'Initial form sizes
        Me.Width = NonPumpJctWidth
        Me.Height = 525
        Me.MinimumSize = New Size(New Point(485, 400))

        Me.GRD_Data.FrozenRows = 2                 'this is the number of rows to freeze
        FirstDataRowOffset = GRD_Data.FrozenRows     'this should be the number of rows frozen

        Call SizeGrid(True, True)        'optional tag is resizeall flag
        Call ArrangeForm()

        ' Load grids on forms and set cell properties.
        PumpConfigDataStatus = ConfigStatus.statusNONE   'start fresh
        'set pump name in form caption:
        Me.Text = SourceForm.cFormJctObj.SpecificJunctionType.JctTypeName & " Loss Curve Fit"

        'STEP 2:  get a set of raw data built from the selected junction and
        'set star width mass flow as independant variable
        'set temp rawdatasets for form object data if it doesn''t already exist
        With SourceForm
            ' The temp set is built only when the source form has none yet, so a set that already
            ' exists on the source form is used as it stands and the data file is not read again.
            If .cTempRawDataObj Is Nothing Then
                .cTempRawDataObj = New RawDataSet
                If UnitsExist(.cFormJctObj.RawDataFileName) Then    'first try existing raw data file name (from pump rawdataset object)
                    RawDataIndex = ComponentData.RawDataManager.GetDataSetIndex(.cFormJctObj.RawDataFileName)
                    ' GetDataSetIndex returns 0 or less when the file name is not registered; the
                    ' temp set then stays empty and the grid gets no data rows.
                    If RawDataIndex > 0 Then        'we found the data
                        RefKey = ComponentData.RawDataManager.Item(RawDataIndex).BuildDataSetData(True)
                        With .cTempRawDataObj
                            NextGroupIndex = 1
                            .ParseDataSetData(RefKey, NextGroupIndex, True)
                            .TempObjIndex = RawDataIndex
                            .AddRefObj(SourceForm.cFormJctObj.Number, ComponentData.ScenarioMgr.CurrentNumber, 1)
                        End With
                    End If
                End If
            End If
            ' Do not need to check the temp raw dataset object for custom data any more.


            'Build a new raw data set based on the temp raw data set
            Me.RawDataObj = Nothing

            're-initialize using form name as reference key
            'note:  config type and selected config lost when setting temp rawdataobj
            Me.RawDataObj = New RawDataSet

            ' One Y group matches the single dependent column, whose ColYRawDataIndex is 1.
            Me.RawDataObj.ResetNumYGroups(1)
            Me.RawDataObj.CopyMeFrom(.cTempRawDataObj)
        End With

        'Build curve fit object arrays
        With SourceForm.cFormJctObj.SpecificJunctionType

            'STEP 3:  load curvefit object data into grid and set units
            'assume columns are ordered as QHG H P V
            ColOffset = 1
            FlowType = .FlowType
            ' The flow column's unit family depends on the junction's flow type, so unlike the Y
            ' column it is not fixed in the column setup above.
            ColUnitFamily(ColOffset) = FlowParameterUnitType(FlowType)
            GRD_Data.Cell(CellPropertySettings.flexcpText, 1, ColOffset) = FlowParameterText(FlowType, 2)
            LocalString = .FlowUnits
            If UnitsExist(LocalString) Then     'if stored units exist, use them
                GRD_Data.Cell(CellPropertySettings.flexcpText, 2, ColOffset) = GetCustomDisplayUnit(ColUnitFamily(ColOffset), LocalString)
                ColUnits(ColOffset) = LocalString
            Else   'use system preferred units
                UnitType = FlowParameterUnitType(FlowType)
                ' A negative unit family means the flow type has no units. The header is left
                ' blank and ColUnits is set to "None" so the column still has a unit string.
                If UnitType >= 0 Then
                    LocalString = ComponentData.ParameterData.PreferredUnits(UnitType)
                    GRD_Data.Cell(CellPropertySettings.flexcpText, 2, ColOffset) = GetCustomDisplayUnit(ColUnitFamily(ColOffset), LocalString)
                    ColUnits(ColOffset) = LocalString
                Else
                    GRD_Data.Cell(CellPropertySettings.flexcpText, 2, ColOffset) = ""
                    ColUnits(ColOffset) = "None"
                End If
            End If

            ColOffset = 2
            ' For variable K the column keeps no units. ColUnits(2) stays unset and PressureType
            ' keeps whatever value it already had; the header cells are only greyed.
            If IsVariableK Then
                CommonControls.SetGridCellColor(GRD_Data, System.Drawing.SystemColors.ButtonFace, 1, ColOffset)
                CommonControls.SetGridCellColor(GRD_Data, System.Drawing.SystemColors.ButtonFace, 2, ColOffset)
            Else
                PressureType = .PressureType
                ColUnitFamily(ColOffset) = PressureParameterUnitType(PressureType)
                GRD_Data.Cell(CellPropertySettings.flexcpText, 1, ColOffset) = PressureParameterText(PressureType, 0, 2, False)
                LocalString = .PressureUnits
                If UnitsExist(LocalString) Then    'if stored units exist, use them
                    GRD_Data.Cell(CellPropertySettings.flexcpText, 2, ColOffset) = GetCustomDisplayUnit(ColUnitFamily(ColOffset), LocalString)
                    ColUnits(ColOffset) = LocalString
                Else   'use system preferred units
                    LocalString = ComponentData.ParameterData.PreferredUnits(PressureParameterUnitType(PressureType))
                    GRD_Data.Cell(CellPropertySettings.flexcpText, 2, ColOffset) = GetCustomDisplayUnit(ColUnitFamily(ColOffset), LocalString)
                    ColUnits(ColOffset) = LocalString
                End If
            End If

            'set global form flag for spray junction
            If SourceForm.cFormJctObj.JctType = 16 Then
                JctIsSpray = True
            Else
                JctIsSpray = False
            End If
        End With

        'STEP 4: load grid wth "raw" data and set units on grids
        'time column
        With GRD_Data
            ' Data point N goes to grid row FirstDataRowOffset + N. With two frozen header rows
            ' (name in row 1, units in row 2), point 1 lands in row 3.
            For RowCtr = 1 To RawDataObj.NumDataPoints
                .TextMatrix(FirstDataRowOffset + RowCtr, 1) = (RawDataObj.XValue(RowCtr))
                For ColCtr = 1 To .Cols - 1
                    ' Only columns with a positive raw data index are filled from Y values. Column
                    ' 1 has index 0 and is written from XValue on the line above instead.
                    If ColYRawDataIndex(ColCtr) > 0 Then
                        ' Y values not greater than the flag returned by GetSpecialOutputFlags(0,
                        ' True) are shown as empty cells, not as numbers.
                        If RawDataObj.YValue(RowCtr, ColYRawDataIndex(ColCtr)) > GetSpecialOutputFlags(0, True) Then
                            .TextMatrix(FirstDataRowOffset + RowCtr, ColCtr) = RawDataObj.YValue(RowCtr, ColYRawDataIndex(ColCtr))
                        Else
                            .TextMatrix(FirstDataRowOffset + RowCtr, ColCtr) = ""
                        End If
                    End If
                Next ColCtr
            Next RowCtr
        End With

        Call Load_Density_Units(Me.CMB_UserRefDensityUnits)
        'load reference density data
        With SourceForm.cFormJctObj.SpecificJunctionType
            Select Case .RefDensityType
                Case GlobalDeclarations.refdensityEnum.NoCorrection
                    OPT_NoDensityCorrection.Checked = True
                Case GlobalDeclarations.refdensityEnum.WaterAtSTP
                    OPT_WaterSTP.Checked = True
                Case GlobalDeclarations.refdensityEnum.UserSpecified
                    OPT_UserSpecified.Checked = True
                    Me.TXT_UserRefDensity.Text = .RefDensityUserValue
                    Me.CMB_UserRefDensityUnits.AFTListSetSelectedItem(.RefDensityUserUnits)
            End Select
        End With

        'STEP 5:  load curvefittype from object and constants
        With SourceForm.cFormJctObj.SpecificJunctionType
            ColCtr = 2
            ColCurveFitConstants(ColCtr).CurveFitType = .CurveFitType
            ' The list is reloaded with the variable K option before the stored type is looked up,
            ' so the selection below is made against that fuller list.
            If .CurveFitType = curvefittypeEnums.curvefittypeVariableK Then
                LoadCurveFitTypes(Me.LST_CurveFitType, -2, True)
            End If
            Me.LST_CurveFitType.SelectedIndex = Me.LST_CurveFitType.AFTListGetIndex(.CurveFitType)
            'Build constant array
            For ResearchValue = 0 To 4
                ' All five slots are cleared first so that slots past NumCurveFitConsts read as
                ' zero. For example, with three constants, slots 3 and 4 are 0.
                ColCurveFitConstants(ColCtr).ConstVal(ResearchValue) = 0
            Next
            ColCurveFitConstants(ColCtr).NumConstants = .NumCurveFitConsts
            ' A count of zero skips the copy and leaves every constant at 0.
            For ResearchValue = 0 To .NumCurveFitConsts - 1
                ColCurveFitConstants(ColCtr).ConstVal(ResearchValue) = .CurveFitConstant(ResearchValue)
            Next ResearchValue

            mvarMaxGraphX = .MaxGraphX
        End With

        'set constants into the grid
        Call DisplayConstants()

        ' A stored maximum of zero or less means no limit was set, and it is shown as an empty
        ' box, not "0".
        If mvarMaxGraphX > 0 Then
            Me.TXT_MaxX_0.Text = mvarMaxGraphX
        Else
            Me.TXT_MaxX_0.Text = ""
        End If

        'STEP 6:  draw data fit
        Call UpdateGraph(-1)

        LoadCurveFitComponents()
        If IsVariableK Then
            ItemSelectedToFitCurve(6) = True   'select use varaible k fit
        Else
            ItemSelectedToFitCurve(3) = True   'select no fit
        End If

        ' LoadFlag stays True until the grid, constants, graph and fit selection are all in place.
        ' It is cleared before UpdateEqn and the header and colour setup that follow.
        LoadFlag = False   'false after initial form load

        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        UpdateEqn()
        Call SetRefDensityFrame()
        Call SetConstantGridHeaders()
        Call ColorDataGridOptionalColumns()

        GRD_Data.Focus()
        ' Row 3 is the first data row under the two frozen header rows, and column 1 is the X
        ' column.
        GRD_Data.Row = 3
        GRD_Data.Col = 1
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
    End Sub
    ''' <summary>
    ''' Loads check valve deceleration data into the same three column layout as ShowJctData, with
    ''' acceleration in column 1 and velocity in column 2. LocalCurveFitConstant must hold at least
    ''' LocalNumCurveFitConsts entries, and that count must not exceed five because ConstVal is
    ''' sized 0 to 4.
    ''' </summary>
    Friend Overloads Sub ShowCheckValveDecelData(ByRef SourceDecelData As RawDataSet, ByVal LocalJctNumber As Integer, ByVal LocalCurveFitType As curvefittypeEnums, ByVal LocalNumCurveFitConsts As Integer, ByVal LocalCurveFitConstant() As Single, ByVal LocalMaxGraphX As Single)
        Dim RefKey As String
        Dim RawDataIndex As Integer
        Dim LocalString As String
        Dim ResearchValue As Integer
        Dim ColOffset As Integer
        Dim NextGroupIndex As Integer


        Dim RowCtr As Integer
        Dim ColCtr As Integer

        If GlobalDeclarations.EXE_Mode Then
            On Error Resume Next
        End If

        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        HelpContextID = HelpSource.HelpEnum.CheckValve_DecelerationData

        'load all form control
        Call LoadFormControls()
        Call ClearGraphs()

        LoadFlag = True
        PumpConfigDataStatus = ConfigStatus.statusNONE

        OPT_ConfigurationMethod_Simple.Checked = True               'we always have to do this (even when simple was already chekced)

        mvarFormUsageType = formusageEnum.formusageCheckValveDecelData
        mvarConfigType = pumpconfigtype.configOther                   'config type is not very meaningful for non-pump curves.

        mvarCurrentConfig = 0        'zero says we are using the entire dataset

        'setup the display columns
        ' assuming simple configuration (V, H, Q), 3 columns:
        '   Volume, Head, Mass flow dependant
        'setup the display columns
        ' assuming complex configuration (V, H, Q), 5 columns
        '   Volume dependant, Head independant, Mass flow, Compress ratio dependant, Mass flow dependant
        'set light property buffer
        NumDataCols = 2

        ReDim ColDataType(NumDataCols)
        ReDim ColEditType(NumDataCols)
        ReDim ColUnitFamily(NumDataCols)
        ReDim ColUnits(NumDataCols)
        ReDim ColCurveFitConstants(NumDataCols)
        ReDim ColDependantType(NumDataCols)
        ReDim ColYRawDataIndex(NumDataCols)
        ReDim ColPropertyObjIndex(NumDataCols)

        For ColCtr = 1 To NumDataCols
            ColCurveFitConstants(ColCtr).NumConstants = 0
            ColCurveFitConstants(ColCtr).CurveFitType = curvefittypeEnums.curvefittypePolynomial
            ReDim ColCurveFitConstants(ColCtr).ConstVal(4)
        Next ColCtr

        ColOffset = 0
        ColDataType(ColOffset) = colDataTypeEnum.colDataTypeCount
        ColEditType(ColOffset) = colEditTypeEnum.colEditFixed
        ColUnitFamily(ColOffset) = -1
        ColDependantType(ColOffset) = colDependantTypeEnum.colNotCurveFit
        ColYRawDataIndex(ColOffset) = -1

        ColOffset = ColOffset + 1
        ColDataType(ColOffset) = colDataTypeEnum.colDataTypeAcceleration
        ColEditType(ColOffset) = colEditTypeEnum.colEditYes
        ColUnitFamily(ColOffset) = 41
        ColDependantType(ColOffset) = colDependantTypeEnum.colIndependantX
        ColYRawDataIndex(ColOffset) = 0

        ColOffset = ColOffset + 1
        ColDataType(ColOffset) = colDataTypeEnum.colDataTypeVelocity
        ColEditType(ColOffset) = colEditTypeEnum.colEditYes
        ColUnitFamily(ColOffset) = 3
        ColDependantType(ColOffset) = colDependantTypeEnum.colDependantY
        ColYRawDataIndex(ColOffset) = 1


        'inialize GUI elements: set up grids, charts and generic configurations controls  (combo boxes)
        'set light property buffer for datacharts
        NumDataCharts = 1
        ReDim DataChartDefinition(NumDataCharts - 1)

        With DataChartDefinition(0)
            .ChartOrder = 0
            .NumYCols = 1
            ReDim .YCol(.NumYCols)
            ReDim .YOnRight(.NumYCols)
            ReDim .YDataOnly(.NumYCols)
            ReDim .ShowYAxisText(.NumYCols)
            .XCol = 1
            .YCol(1) = 2
            .YOnRight(1) = False
            .YDataOnly(1) = False
            .ShowYAxisText(1) = True
            .TabCaption = "Graph"
            .Title = ""
        End With

        'Initial form sizes
        Me.Width = NonPumpJctWidth
        Me.Height = 525
        Me.MinimumSize = New Size(New Point(485, 400))

        Me.GRD_Data.FrozenRows = 2                 'this is the number of rows to freeze
        FirstDataRowOffset = GRD_Data.FrozenRows     'this should be the number of rows frozen

        Call SizeGrid(True, True)        'optional tag is resizeall flag
        Call ArrangeForm()

        ' Load grids on forms and set cell properties.

        GRD_Data.RowHidden(1) = True

        PumpConfigDataStatus = ConfigStatus.statusNONE   'start fresh
        'set pump name in form caption:
        Me.Text = "Check Valve Performance Characteristics"

        'STEP 2:  get a set of raw data built from the selected junction and
        'set water CV mass flow as independant variable
        'set temp rawdatasets for form object data if it doesn''t already exist
        If SourceDecelData Is Nothing Then
            SourceDecelData = New RawDataSet
            If UnitsExist(SourceDecelData.RefKey) Then    'first try existing raw data file name (from pump rawdataset object)
                RawDataIndex = ComponentData.RawDataManager.GetDataSetIndex(SourceDecelData.RefKey)
                If RawDataIndex > 0 Then        'we found the data
                    RefKey = ComponentData.RawDataManager.Item(RawDataIndex).BuildDataSetData(True)
                    With SourceDecelData
                        NextGroupIndex = 1
                        .ParseDataSetData(RefKey, NextGroupIndex, True)
                        .TempObjIndex = RawDataIndex
                        .AddRefObj(LocalJctNumber, ComponentData.ScenarioMgr.CurrentNumber, 1)
                    End With
                End If
            End If
        End If
        ' Do not need to check the temp raw dataset object for custom dats any more.

        'Build a new raw data set based on the temp raw data set
        Me.RawDataObj = Nothing

        're-initialize using form name as reference key
        'note:  config type and selected config lost when setting temp rawdataobj
        Me.RawDataObj = New RawDataSet
        ' The Y group count is set to one before copying, to match the single velocity column.
        With Me.RawDataObj
            .ResetNumYGroups(1)
            .CopyMeFrom(SourceDecelData)
        End With

        'STEP 3:  load grid and set units
        '   assume columns are ordered as QHG H P V
        With SourceDecelData
            ColOffset = 1
            GRD_Data.Cell(CellPropertySettings.flexcpText, 1, ColOffset) = GetColDataTypeStringForCol(ColOffset, False)
            LocalString = .XUnits
            If UnitsExist(LocalString) Then    'if stored units exist, use them
                GRD_Data.Cell(CellPropertySettings.flexcpText, 2, ColOffset) = GetCustomDisplayUnit(ColUnitFamily(ColOffset), LocalString)
                ColUnits(ColOffset) = LocalString
            Else    'use system preferred units
                ' Preferred units are looked up by the column's fixed unit family, set in the
                ' column setup above.
                LocalString = ComponentData.ParameterData.PreferredUnits(ColUnitFamily(ColOffset))
                GRD_Data.Cell(CellPropertySettings.flexcpText, 2, ColOffset) = GetCustomDisplayUnit(ColUnitFamily(ColOffset), LocalString)
                ColUnits(ColOffset) = LocalString
            End If
            ColOffset = 2
            GRD_Data.Cell(CellPropertySettings.flexcpText, 1, ColOffset) = GetColDataTypeStringForCol(ColOffset, False)
            LocalString = .YUnits(1)
            If UnitsExist(LocalString) Then    'if stored units exist, use them
                GRD_Data.Cell(CellPropertySettings.flexcpText, 2, ColOffset) = GetCustomDisplayUnit(ColUnitFamily(ColOffset), LocalString)
                ColUnits(ColOffset) = LocalString
            Else
                LocalString = ComponentData.ParameterData.PreferredUnits(ColUnitFamily(ColOffset))
                GRD_Data.Cell(CellPropertySettings.flexcpText, 2, ColOffset) = GetCustomDisplayUnit(ColUnitFamily(ColOffset), LocalString)
                ColUnits(ColOffset) = LocalString
            End If
        End With

        'STEP 4: load grid wth '"raw" data
        'acceleration column
        For RowCtr = 1 To RawDataObj.NumDataPoints
            GRD_Data.TextMatrix(FirstDataRowOffset + RowCtr, 1) = (RawDataObj.XValue(RowCtr))
            For ColCtr = 1 To GRD_Data.Cols - 1
                If ColYRawDataIndex(ColCtr) > 0 Then
                    If RawDataObj.YValue(RowCtr, ColYRawDataIndex(ColCtr)) > GetSpecialOutputFlags(0, True) Then
                        GRD_Data.TextMatrix(FirstDataRowOffset + RowCtr, ColCtr) = (RawDataObj.YValue(RowCtr, ColYRawDataIndex(ColCtr)))
                    Else
                        GRD_Data.TextMatrix(FirstDataRowOffset + RowCtr, ColCtr) = ""
                    End If
                End If
            Next ColCtr
        Next RowCtr


        'STEP 5:  load curvefittype from object and constants
        'load requested data fit into grid
        'ASSUMES nonPumpJunctions will always pass complex Configuration, and the last grid column
        'is user to display the curve fit data to be Edited
        ColCtr = 2
        ' Column 2 is the dependent column, and it is the only one whose curve fit is loaded and
        ' shown.
        ColCurveFitConstants(ColCtr).CurveFitType = LocalCurveFitType
        Me.LST_CurveFitType.SelectedIndex = Me.LST_CurveFitType.AFTListGetIndex(LocalCurveFitType)
        'Build constant array
        For ResearchValue = 0 To 4
            ColCurveFitConstants(ColCtr).ConstVal(ResearchValue) = 0
        Next ResearchValue
        ColCurveFitConstants(ColCtr).NumConstants = LocalNumCurveFitConsts
        For ResearchValue = 0 To LocalNumCurveFitConsts - 1
            ColCurveFitConstants(ColCtr).ConstVal(ResearchValue) = LocalCurveFitConstant(ResearchValue)
        Next ResearchValue
        mvarMaxGraphX = LocalMaxGraphX

        'set constants into the grid
        Call DisplayConstants()

        If mvarMaxGraphX > 0 Then
            Me.TXT_MaxX_0.Text = mvarMaxGraphX
        Else
            Me.TXT_MaxX_0.Text = ""
        End If

        'STEP 6:  draw data fit
        Call UpdateGraph(-1)

        LoadCurveFitComponents()

        ItemSelectedToFitCurve(27) = True

        LoadFlag = False   'false after initial form load

        ' This runs after LoadFlag is cleared, as in ShowJctData. No reference density frame is
        ' set up here because deceleration data has no density correction.
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        UpdateEqn()

        Call SetConstantGridHeaders()
        Call ColorDataGridOptionalColumns()

        GRD_Data.Focus()
        GRD_Data.Row = 3
        GRD_Data.Col = 1
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
    End Sub
End Class

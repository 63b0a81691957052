' Redraws the form's curve-fit charts from per-chart definitions and per-column fit constants.
' UpdateGraph walks either every chart or one chosen index. For each, it picks one of six chart
' controls by ChartOrder, clears its series and draws each Y column that has data as a fitted
' curve or raw XY data on the left or right axis. It may then overlay grid points and sets titles,
' colors and axis ranges. The form fields mvarMaxGraphX and mvarMinGraphX carry the X limits
' between columns and charts, and each definition's DoesChartHaveData decides which tab pages are
' shown. A pump-only pass afterwards may hide the first chart and pins the Y minimum of the first
' two charts at zero.
Imports DevExpress.XtraCharts
Imports NationalInstruments.Analysis.Math
Imports System.Drawing.Color
Imports System.Drawing.Drawing2D
Imports System.IO
Imports System.Math
Imports EGIS.ShapeFileLib
Imports DevExpress.XtraSpreadsheet.Commands
Imports DevExpress.XtraRichEdit.Import.Html
Imports NationalInstruments.Analysis.Dsp.Filters
Imports NationalInstruments.Analysis.Monitoring
Imports System.Windows.Forms
Imports ImpulseCurveFit.CircleLineIntersection
Imports ImpulseCurveFit.Go

Partial Friend Class CurveFit_Form
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' DataType is used as a chart index: -1 redraws every definition from 0 to NumDataCharts - 1,
    ''' and any other value redraws only that one. It is ByRef but never assigned here. Charts
    ''' outside the chosen range keep their current series.
    ''' </summary>
    Private Sub UpdateGraph(Optional ByRef DataType As Integer = -1)

        Dim ChartIndex As Integer     'index for looping through the graphs
        Dim StartGraph As Integer
        Dim EndGraph As Integer
        Dim NumDatasetsOnGraph As Integer
        Dim YCol As Integer     'used for Y axis dataset
        Dim XCol As Integer    'used for X axis dataset
        Dim ShowYOnRight As Boolean   'whether to actually place the y value on the right. 
        Dim colNum As Integer
        Dim YColPlace As Integer    'counting variable
        Dim j As Integer    'counting variable
        Dim NumDataPoints As Integer
        Dim XData() As Single
        Dim YData() As Single
        Dim ThisChart As AFTGraph
        Dim MaxNumPoints As Integer
        Dim MyTextBox As Windows.Forms.TextBox
        Dim CountOfDataSeries As Integer

        If DataType = -1 Then
            StartGraph = 0
            EndGraph = NumDataCharts - 1
        Else
            StartGraph = DataType
            EndGraph = DataType
        End If

        For ChartIndex = StartGraph To EndGraph

            With DataChartDefinition(ChartIndex)

                ' Counts only the Y columns whose DataExistsForColumn(colNum, 0) test passes. A
                ' chart whose columns all fail skips drawing and is flagged as having no data
                ' below.
                NumDatasetsOnGraph = 0
                ShowYOnRight = False
                For YColPlace = 1 To .NumYCols
                    colNum = .YCol(YColPlace)
                    If DataExistsForColumn(colNum, 0) Then
                        NumDatasetsOnGraph = NumDatasetsOnGraph + 1
                        If Not .YOnRight(YColPlace) Then ShowYOnRight = True
                    End If
                Next YColPlace

                ' ChartOrder selects both the chart control and its maximum-X text box. Any value
                ' outside 0 to 5 falls back to the first pair, but the tab page index used at the
                ' end is still 3 + ChartOrder.
                If NumDatasetsOnGraph > 0 Then  'draw the graphs 

                    'get access to graph
                    Select Case .ChartOrder
                        Case 0
                            ThisChart = GRA_Curve_0
                            MyTextBox = TXT_MaxX_0
                        Case 1
                            ThisChart = GRA_Curve_1
                            MyTextBox = TXT_MaxX_1
                        Case 2
                            ThisChart = GRA_Curve_2
                            MyTextBox = TXT_MaxX_2
                        Case 3
                            ThisChart = GRA_Curve_3
                            MyTextBox = TXT_MaxX_3
                        Case 4
                            ThisChart = GRA_Curve_4
                            MyTextBox = TXT_MaxX_4
                        Case 5
                            ThisChart = GRA_Curve_5
                            MyTextBox = TXT_MaxX_5
                        Case Else
                            ThisChart = GRA_Curve_0
                            MyTextBox = TXT_MaxX_0
                    End Select
                    ' Clearing here means every column on this chart is redrawn from scratch in
                    ' the loading loop below.
                    ThisChart.Series.Clear()

                    'Setup Primary and Secondary Axis
                    Select Case mvarFormUsageType
                        ' Pump forms choose a limit from the Y maximum read before any series is
                        ' added in this pass. Under 1 passes 1, under 100 passes 100, and anything
                        ' else passes -1. For example, an Efficiency chart whose left axis tops
                        ' out at 0.85 gets 1 in the second slot, and one at 87 gets 100. Other
                        ' charts make the same test on the right axis and use the third slot. The
                        ' X minimum passed is always 0 here.
                        Case formusageEnum.formusagePump
                            If DataChartDefinition(ChartIndex).Title = "Efficiency" Then
                                If CType(ThisChart.AxisY.WholeRange, Range).MaxValue < 1 Then
                                    ThisChart.SetDefaultStyle(True, New Single() {0, 0, 0}, New Single() {mvarMaxGraphX, 1, -1})
                                ElseIf CType(ThisChart.AxisY.WholeRange, Range).MaxValue < 100 Then
                                    ThisChart.SetDefaultStyle(True, New Single() {0, 0, 0}, New Single() {mvarMaxGraphX, 100, -1})
                                Else
                                    ThisChart.SetDefaultStyle(True, New Single() {0, 0, 0}, New Single() {mvarMaxGraphX, -1, -1})
                                End If
                            Else
                                If CType(ThisChart.AxisY2.WholeRange, Range).MaxValue < 1 Then
                                    ThisChart.SetDefaultStyle(True, New Single() {0, 0, 0}, New Single() {mvarMaxGraphX, -1, 1})
                                ElseIf CType(ThisChart.AxisY2.WholeRange, Range).MaxValue < 100 Then
                                    ThisChart.SetDefaultStyle(True, New Single() {0, 0, 0}, New Single() {mvarMaxGraphX, -1, 100})
                                Else
                                    ThisChart.SetDefaultStyle(True, New Single() {0, 0, 0}, New Single() {mvarMaxGraphX, -1, -1})
                                End If
                            End If
                        Case Else
                            ' Other usages pass the X limits already held in the form fields,
                            ' which still carry the values left by the previous column or chart,
                            ' since the minimum is only refreshed inside the loading loop.
                            ThisChart.SetDefaultStyle(True, New Single() {mvarMinGraphX, -1, -1}, New Single() {mvarMaxGraphX, -1, -1})
                    End Select
                    ThisChart.Legend.Visibility = DevExpress.Utils.DefaultBoolean.True
                    ' Set when grid points are overlaid. The non-pump range step then widens the
                    ' left Y range to cover the second series.
                    Dim SetY2AsWholeRange As Boolean = False

                    'load data 
                    For YColPlace = 1 To .NumYCols
                        XCol = .XCol
                        YCol = .YCol(YColPlace)
                        ' Same existence test as the counting loop, so exactly the counted columns
                        ' are drawn.
                        If DataExistsForColumn(YCol, 0) Then

                            'get the datapoints for the graph
                            With ColCurveFitConstants(YCol)

                                ' mvarMaxGraphX is form-wide: it is recomputed from this column's
                                ' constants only when non-positive or above 1e20, so once set,
                                ' later columns and charts reuse it. The text box gets the value
                                ' before any power-law mapping. With a maximum of 900 and
                                ' nPowerLaw 0.5, the box shows 900 while the axis uses 30.
                                If (mvarMaxGraphX <= 0) Or (mvarMaxGraphX > 1.0E+20) Then       'Get the mvarMaxGraphX variable
                                    mvarMaxGraphX = GetMaxXAxisValue(.ConstVal, .NumConstants, False)    'Fill in the global variable=mvarMaxGraphX
                                    MyTextBox.Text = mvarMaxGraphX
                                    If mvarFormUsageType = formusageEnum.formusageNSLHerschelBulkley Then
                                        mvarMaxGraphX = RoundNumber((mvarMaxGraphX ^ nPowerLaw), 1, 1)
                                    End If
                                End If
                                ' Unlike the maximum, the minimum is recomputed for every drawn
                                ' column, so the last drawn column decides the minimum used by the
                                ' range step after the loop.
                                mvarMinGraphX = GetMinXAxisValue(.ConstVal, .NumConstants)   'Fill in the global variable= MinGraphX

                                If mvarFormUsageType = formusageEnum.formusageNSLHerschelBulkley Then
                                    ' Both X limits are mapped through the power-law exponent
                                    ' before drawing; the maximum only when it was just
                                    ' recomputed above. For example, a maximum of 400 with
                                    ' nPowerLaw 0.5 becomes 20 before rounding.
                                    mvarMinGraphX = RoundNumber((mvarMinGraphX ^ nPowerLaw), 1, 1)
                                End If

                                ' One more than the model's table limit, passed to each
                                ' DrawCurveOnGraph call below.
                                MaxNumPoints = ComponentData.ParameterData.MaxDataPointsInTablesThisModel + 1

                                With ColCurveFitConstants(YCol)
                                    ' A column goes to the right axis only when it is flagged
                                    ' YOnRight and the chart has more than one Y column, so a
                                    ' single-column chart always draws on the left. The series
                                    ' count is taken first so the code can tell whether the draw
                                    ' call added a series.
                                    If DataChartDefinition(ChartIndex).YOnRight(YColPlace) And DataChartDefinition(ChartIndex).NumYCols > 1 Then
                                        CountOfDataSeries = ThisChart.Series.Count
                                        ' Only polynomial fits and XY interpolation are drawn on
                                        ' the right axis. Any other fit type adds no series, and
                                        ' the coloring step below then does nothing.
                                        Select Case .CurveFitType
                                            Case curvefittypeEnums.curvefittypePolynomialFluid, curvefittypeEnums.curvefittypePolynomial
                                                'place data on secondary axis
                                                Graphics.DrawCurveOnGraph(ThisChart, .CurveFitType, .NumConstants, .ConstVal, mvarMaxGraphX, mvarMinGraphX, MaxNumPoints, DataChartDefinition(ChartIndex).YOnRight(YColPlace), 0, GetColDataTypeStringForCol(YCol, False))
                                            Case curvefittypeEnums.curvefittypeXYInterpolation
                                                Graphics.DrawXYDataOnGraph(ThisChart, RawDataObj, ColYRawDataIndex(YCol), True, 1, 1, GetColDataTypeStringForCol(YCol, False))
                                        End Select
                                        ' Each right-axis column overwrites the Y2 title, so with
                                        ' several right-axis columns the last one's name and unit
                                        ' remain.
                                        If UnitsExist(ColUnits(YCol)) Then
                                            ThisChart.AxisY2.Title.Text = GetColDataTypeStringForCol(YCol, False) & " (" & GetCustomDisplayUnit(ColUnits(YCol)) & ")"
                                        Else
                                            ThisChart.AxisY2.Title.Text = GetColDataTypeStringForCol(YCol, False)
                                        End If

                                        ' Both axes end up sharing one color.
                                        ThisChart.AxisY2.Color = ThisChart.AxisY.Color

                                        ' Color offset from chart position: ChartOrder 1 to 3
                                        ' gives 0 to 2, and anything else, including ChartOrder 0,
                                        ' is clamped to 0. With ChartOrder 2 and YColPlace 2 the
                                        ' sum is 3, giving Green. With ChartOrder 3 and YColPlace
                                        ' 2 it is 4, giving Black.
                                        colNum = DataChartDefinition(ChartIndex).ChartOrder - 1
                                        If colNum < 0 Or colNum > 2 Then
                                            colNum = 0
                                        End If

                                        ' Recolors only when the draw call added a series, and
                                        ' then only the newest one.
                                        If ThisChart.Series.Count > CountOfDataSeries Then
                                            CountOfDataSeries = ThisChart.Series.Count
                                            Select Case YColPlace + colNum
                                                Case 1
                                                    ThisChart(CountOfDataSeries - 1).Color = Blue
                                                Case 2
                                                    ThisChart(CountOfDataSeries - 1).Color = Red
                                                Case 3
                                                    ThisChart(CountOfDataSeries - 1).Color = Green
                                                Case Else
                                                    ThisChart(CountOfDataSeries - 1).Color = Black
                                            End Select
                                        End If
                                    Else
                                        ' Enthalpy and entropy curve-fit columns pass True to
                                        ' GetColDataTypeStringForCol for the series name, and
                                        ' every other column passes False. Variable-K fits are
                                        ' always drawn as a curve, and fit types not listed add no
                                        ' series.
                                        Select Case .CurveFitType
                                            Case curvefittypeEnums.curvefittypePolynomialFluid, curvefittypeEnums.curvefittypePolynomial
                                                Select Case ColDataType(YCol)
                                                    Case colDataTypeEnum.colDataTypeEnthalpyCurveFit, colDataTypeEnum.colDataTypeEnthropyCurveFit
                                                        Graphics.DrawCurveOnGraph(ThisChart, .CurveFitType, .NumConstants, .ConstVal, mvarMaxGraphX, mvarMinGraphX, MaxNumPoints, False, 0, GetColDataTypeStringForCol(YCol, True))
                                                    Case Else
                                                        Graphics.DrawCurveOnGraph(ThisChart, .CurveFitType, .NumConstants, .ConstVal, mvarMaxGraphX, mvarMinGraphX, MaxNumPoints, False, 0, GetColDataTypeStringForCol(YCol, False))
                                                End Select
                                            Case curvefittypeEnums.curvefittypeXYInterpolation
                                                Select Case ColDataType(YCol)
                                                    Case colDataTypeEnum.colDataTypeEnthalpyCurveFit, colDataTypeEnum.colDataTypeEnthropyCurveFit
                                                        Graphics.DrawXYDataOnGraph(ThisChart, RawDataObj, ColYRawDataIndex(YCol), False, 1, 1, GetColDataTypeStringForCol(YCol, True))
                                                    Case Else
                                                        Graphics.DrawXYDataOnGraph(ThisChart, RawDataObj, ColYRawDataIndex(YCol), False, 1, 1, GetColDataTypeStringForCol(YCol, False))
                                                End Select
                                            Case curvefittypeEnums.curvefittypeVariableK
                                                Graphics.DrawCurveOnGraph(ThisChart, .CurveFitType, .NumConstants, .ConstVal, mvarMaxGraphX, mvarMinGraphX, MaxNumPoints, False, 0, GetColDataTypeStringForCol(YCol, False))
                                        End Select

                                        'If this is a fluid file, it could be selected for plotting on the left or the right of the graph (although
                                        'if there is only one Y value it will be shown on the left).  Therefore if the
                                        'format for the legend is different, you must add the units manually and not trust the default value.
                                        'Specify the legend text, units
                                        If DataChartDefinition(ChartIndex).ShowYAxisText(YColPlace) Or DataChartDefinition(ChartIndex).NumYCols = 1 Then
                                            ' For compressor maps the X title depends on FlowType.
                                            ' 6 shows the column unit times the reference inlet
                                            ' pressure unit over the reference inlet temperature
                                            ' unit to the power 0.5, using unit families 6 and 7.
                                            ' 5 shows only the column unit. Any other FlowType
                                            ' leaves the previous X title unchanged.
                                            If UnitsExist(ColUnits(XCol)) Then
                                                Select Case PumpCompType
                                                    Case pumpcomptypeEnum.pumpcomptypeCompressorMap
                                                        Select Case FlowType
                                                            Case 6  'mass flow * root theta/delta if mass flow and cp/cv specified
                                                                ThisChart.AxisX.Title.Text = GetColDataTypeStringForCol(XCol, False) & " (" & GetCustomDisplayUnit(ColUnitFamily(XCol), ColUnits(XCol)) & " * " & GetCustomDisplayUnit(6, CMB_RefInletPressureUnits.Text) & " / " & GetCustomDisplayUnit(7, CMB_RefInletTemperatureUnits.Text) & " ^ 0.5)"
                                                            Case 5  'only mass flow 
                                                                ThisChart.AxisX.Title.Text = GetColDataTypeStringForCol(XCol, False) & " (" & GetCustomDisplayUnit(ColUnitFamily(XCol), ColUnits(XCol)) & ")"
                                                        End Select
                                                    Case Else
                                                        ThisChart.AxisX.Title.Text = GetColDataTypeStringForCol(XCol, False) & " (" & GetCustomDisplayUnit(ColUnitFamily(XCol), ColUnits(XCol)) & ")"
                                                End Select
                                            Else
                                                ThisChart.AxisX.Title.Text = GetColDataTypeStringForCol(XCol, False)
                                            End If

                                            ' When several left-axis columns qualify, each
                                            ' overwrites the Y title and the last one wins.
                                            If UnitsExist(ColUnits(YCol)) Then
                                                ThisChart.AxisY.Title.Text = GetColDataTypeStringForCol(YCol, False) & " (" & GetCustomDisplayUnit(ColUnitFamily(YCol), ColUnits(YCol)) & ")"
                                            Else
                                                ThisChart.AxisY.Title.Text = GetColDataTypeStringForCol(YCol, False)
                                            End If
                                        End If

                                        ' Unlike the right-axis branch, this colors the last
                                        ' series whenever the chart has any, even if this column's
                                        ' draw call added none. In that case it recolors an
                                        ' earlier column's series.
                                        CountOfDataSeries = ThisChart.Series.Count
                                        colNum = DataChartDefinition(ChartIndex).ChartOrder - 1
                                        If colNum < 0 Or colNum > 2 Then
                                            colNum = 0
                                        End If

                                        If CountOfDataSeries > 0 Then
                                            Select Case YColPlace + colNum
                                                Case 1
                                                    ThisChart(CountOfDataSeries - 1).Color = Blue
                                                Case 2
                                                    ThisChart(CountOfDataSeries - 1).Color = Red
                                                Case 3
                                                    ThisChart(CountOfDataSeries - 1).Color = Green
                                                Case Else
                                                    ThisChart(CountOfDataSeries - 1).Color = Black
                                            End Select
                                        End If
                                    End If
                                End With

                                'overlay data from the grid
                                If (DataChartDefinition(ChartIndex).NumYCols = 1) And ((ColCurveFitConstants(YCol).CurveFitType <> curvefittypeEnums.curvefittypeXYInterpolation)) Then
                                    ' Points are overlaid for single-column charts not using XY
                                    ' interpolation. LoadDataFromGrid fills XData and YData and
                                    ' returns the usable count in NumDataPoints. Nothing is
                                    ' overlaid when the count is zero.
                                    Call LoadDataFromGrid(XCol, YCol, NumDataPoints, XData, YData, False)
                                    If NumDataPoints > 0 Then
                                        ThisChart.OverlayDataPointsOnGraph(NumDataPoints, XData, YData, False)
                                        SetY2AsWholeRange = True
                                    End If
                                ElseIf (mvarFormUsageType = formusageEnum.formusageFluidProperties) And (ColDataType(YCol) = colDataTypeEnum.colDataTypeEnthalpyTable Or ColDataType(YCol) = colDataTypeEnum.colDataTypeDensityTable) Then
                                    ' Enthalpy and density table columns on fluid-property forms
                                    ' are overlaid whatever the Y column count or fit type.
                                    Call LoadDataFromGrid(XCol, YCol, NumDataPoints, XData, YData, False)
                                    If NumDataPoints > 0 Then
                                        ThisChart.OverlayDataPointsOnGraph(NumDataPoints, XData, YData, False)
                                        SetY2AsWholeRange = True
                                    End If
                                End If
                            End With

                            ' Depends only on the count made before drawing, so a single-dataset
                            ' chart hides the legend that was switched on before loading.
                            If NumDatasetsOnGraph = 1 Then  'only one dataset on graph, no need for a legend
                                ThisChart.Legend.Visibility = DevExpress.Utils.DefaultBoolean.False
                            End If

                            ' An empty title leaves the chart's existing title text and
                            ' visibility. A non-empty one is shown at 14 points in the current
                            ' font family.
                            If Len(.Title) > 0 Then
                                ThisChart.Titles(0).Text = .Title
                                ThisChart.Titles(0).Font = New System.Drawing.Font(ThisChart.Titles(0).Font.FontFamily.Name, 14.0!)
                                ThisChart.Titles(0).Visibility = DevExpress.Utils.DefaultBoolean.True
                            End If

                            ' Flagged only when at least one column was drawn. The flag drives the
                            ' tab visibility below and the pump pass after the loop.
                            .DoesChartHaveData = True
                        End If
                    Next YColPlace

                    ' Applies to every line series on this chart whenever the list's selected fit
                    ' type is XY interpolation, whatever each column's own fit type. The marker
                    ' kind is the series index cast to the marker enum, so each series gets a
                    ' different kind value, and the marker takes the line's color.
                    If LST_CurveFitType.SelectedValue = curvefittypeEnums.curvefittypeXYInterpolation Then
                        For j = 0 To ThisChart.Series.Count - 1
                            If TypeOf ThisChart.Series(j).View Is LineSeriesView Then
                                With CType(ThisChart.Series(j).View, LineSeriesView)
                                    .MarkerVisibility = DevExpress.Utils.DefaultBoolean.True
                                    .LineMarkerOptions.Kind = j
                                    .LineMarkerOptions.Size = 8
                                    .LineMarkerOptions.Color = .Color
                                End With
                            End If
                        Next j
                    End If

                    ' Auto ranges are switched back on before the maxima are read below.
                    ThisChart.AxisX.WholeRange.Auto = True
                    ThisChart.AxisY.WholeRange.Auto = True
                    ThisChart.AxisY2.WholeRange.Auto = True

                    Select Case mvarFormUsageType
                        Case formusageEnum.formusagePump
                            Dim maxY_Left As Double
                            Dim maxY_Right As Double

                            ' Pump charts fix the Y minimum at 0 on both axes. A left title
                            ' containing the percent unit sets the left maximum to 100, and a
                            ' decimal unit sets it to 1. Compressor maps instead keep the axis
                            ' maximum. If the left title matches neither, the same test on the
                            ' right title fixes the right maximum. A range maximum that is not
                            ' numeric becomes NaN.
                            If ThisChart.AxisY.Title.Text.Contains(GetCustomDisplayUnit(22, "Percent")) Then
                                If PumpCompType = pumpcomptypeEnum.pumpcomptypeCompressorMap Then
                                    maxY_Left = If(IsNumeric(CType(ThisChart.AxisY.WholeRange, Range).MaxValue), CType(CType(ThisChart.AxisY.WholeRange, Range).MaxValue, Double), Double.NaN)
                                Else
                                    maxY_Left = 100.0
                                End If
                                maxY_Right = If(IsNumeric(CType(ThisChart.AxisY2.WholeRange, Range).MaxValue), CType(CType(ThisChart.AxisY2.WholeRange, Range).MaxValue, Double), Double.NaN)
                            ElseIf ThisChart.AxisY.Title.Text.Contains(GetCustomDisplayUnit(22, "Decimal")) Then
                                If PumpCompType = pumpcomptypeEnum.pumpcomptypeCompressorMap Then
                                    maxY_Left = If(IsNumeric(CType(ThisChart.AxisY.WholeRange, Range).MaxValue), CType(CType(ThisChart.AxisY.WholeRange, Range).MaxValue, Double), Double.NaN)
                                Else
                                    maxY_Left = 1.0
                                End If
                                maxY_Right = If(IsNumeric(CType(ThisChart.AxisY2.WholeRange, Range).MaxValue), CType(CType(ThisChart.AxisY2.WholeRange, Range).MaxValue, Double), Double.NaN)
                            ElseIf ThisChart.AxisY2.Title.Text.Contains(GetCustomDisplayUnit(22, "Percent")) Then
                                maxY_Left = If(IsNumeric(CType(ThisChart.AxisY.WholeRange, Range).MaxValue), CType(CType(ThisChart.AxisY.WholeRange, Range).MaxValue, Double), Double.NaN)
                                maxY_Right = 100.0
                            ElseIf ThisChart.AxisY2.Title.Text.Contains(GetCustomDisplayUnit(22, "Decimal")) Then
                                maxY_Left = If(IsNumeric(CType(ThisChart.AxisY.WholeRange, Range).MaxValue), CType(CType(ThisChart.AxisY.WholeRange, Range).MaxValue, Double), Double.NaN)
                                maxY_Right = 1.0
                            Else
                                maxY_Left = If(IsNumeric(CType(ThisChart.AxisY.WholeRange, Range).MaxValue), CType(CType(ThisChart.AxisY.WholeRange, Range).MaxValue, Double), Double.NaN)
                                maxY_Right = If(IsNumeric(CType(ThisChart.AxisY2.WholeRange, Range).MaxValue), CType(CType(ThisChart.AxisY2.WholeRange, Range).MaxValue, Double), Double.NaN)
                            End If

                            ' The X minimum passed here is the one computed for the last drawn
                            ' column.
                            Call FormatGraphVisualsBestFit(ThisChart, True, mvarMinGraphX, mvarMaxGraphX, 0, maxY_Left, 0, maxY_Right, 10, False, False)
                        Case Else
                            ' Non-pump charts scan the points: the first series sets the left
                            ' range and the second series the right range, using each point's
                            ' first value. A missing series gives NaN, while a series with no
                            ' points keeps the starting sentinel values.
                            Dim maxDisplayedY1 As Double = Double.MinValue
                            Dim minDisplayedY1 As Double = Double.MaxValue
                            If ThisChart.Series.Count > 0 Then         'Head - Left Axis
                                For i = 0 To ThisChart.Series(0).Points.Count - 1
                                    If ThisChart.Series(0).Points(i).Values(0) < minDisplayedY1 Then minDisplayedY1 = ThisChart.Series(0).Points(i).Values(0)
                                    If ThisChart.Series(0).Points(i).Values(0) > maxDisplayedY1 Then maxDisplayedY1 = ThisChart.Series(0).Points(i).Values(0)
                                Next i
                            Else
                                minDisplayedY1 = Double.NaN
                                maxDisplayedY1 = Double.NaN
                            End If

                            Dim maxDisplayedY2 As Double = Double.MinValue   'Efficiency - Right Axis
                            Dim minDisplayedY2 As Double = Double.MaxValue
                            If ThisChart.Series.Count > 1 Then
                                For i = 0 To ThisChart.Series(1).Points.Count - 1
                                    If ThisChart.Series(1).Points(i).Values(0) < minDisplayedY2 Then minDisplayedY2 = ThisChart.Series(1).Points(i).Values(0)
                                    If ThisChart.Series(1).Points(i).Values(0) > maxDisplayedY2 Then maxDisplayedY2 = ThisChart.Series(1).Points(i).Values(0)
                                Next i
                            Else
                                minDisplayedY2 = Double.NaN
                                maxDisplayedY2 = Double.NaN
                            End If

                            ' After an overlay, the left range is widened to cover the second
                            ' series. A first series spanning 2 to 10 and a second spanning 1 to
                            ' 12 gives a left range of 1 to 12.
                            If SetY2AsWholeRange Then
                                If Not Double.IsNaN(minDisplayedY2) Then
                                    If minDisplayedY2 < minDisplayedY1 Then minDisplayedY1 = minDisplayedY2
                                End If
                                If Not Double.IsNaN(maxDisplayedY2) Then
                                    If maxDisplayedY2 > maxDisplayedY1 Then maxDisplayedY1 = maxDisplayedY2
                                End If
                            End If

                            Call FormatGraphVisualsBestFit(ThisChart, True, mvarMinGraphX, mvarMaxGraphX, minDisplayedY1, maxDisplayedY1, minDisplayedY2, maxDisplayedY2, 10, False, False)
                            ' After widening, minDisplayedY1 is never above minDisplayedY2, so
                            ' this copy only happens without an overlay. Any NaN makes the
                            ' comparison false and skips it. The axis minimum is copied, not the
                            ' scanned value.
                            If minDisplayedY2 < minDisplayedY1 Then ThisChart.AxisY.WholeRange.MinValue = ThisChart.AxisY2.WholeRange.MinValue
                    End Select

                    ' Drops only the local reference; the control stays on the form.
                    ThisChart = Nothing
                Else
                    ' A chart with no data columns is not cleared, only flagged, and its tab is
                    ' hidden below.
                    .DoesChartHaveData = False
                End If

                ' Chart tabs sit at 3 + ChartOrder, so ChartOrder 0 maps to tab 3.
                If .DoesChartHaveData Then
                    TAB_Data.TabPages(3 + .ChartOrder).PageVisible = True
                    TAB_Data.TabPages(3 + .ChartOrder).Text = .TabCaption
                Else
                    TAB_Data.TabPages(3 + .ChartOrder).PageVisible = False
                End If

            End With    'Data
        Next ChartIndex

        Select Case mvarFormUsageType
            Case formusageEnum.formusagePump
                Dim OnlyEfficiencyChartHasData As Boolean
                OnlyEfficiencyChartHasData = False
                ' The flag is set when the NPSH chart has data for compressor maps, or the
                ' efficiency-power chart for other pump types. When it stays False and the
                ' head/pressure chart has data, definition 0 and tab 3 are hidden. This acts on
                ' index 0 directly, not on the index returned for the head/pressure type.
                If PumpCompType = pumpcomptypeEnum.pumpcomptypeCompressorMap Then
                    If DataChartDefinition(GetGraphIndexForType(colDataTypeEnum.colDataTypeNPSH)).DoesChartHaveData Then
                        OnlyEfficiencyChartHasData = True
                    End If
                Else
                    If DataChartDefinition(GetGraphIndexForType(colDataTypeEnum.colDataTypeEffPower)).DoesChartHaveData Then
                        OnlyEfficiencyChartHasData = True
                    End If
                End If
                If Not OnlyEfficiencyChartHasData Then
                    If DataChartDefinition(GetGraphIndexForType(colDataTypeEnum.colDataTypeHeadPressure)).DoesChartHaveData Then
                        DataChartDefinition(0).DoesChartHaveData = False
                        TAB_Data.TabPages(3 + 0).PageVisible = False
                    End If
                End If

                ' Applies to the first two chart controls whatever charts were redrawn in this
                ' call. A positive Y minimum becomes 0 with auto range off, while a zero or
                ' negative minimum stays under auto range.
                If (GRA_Curve_0.AxisY.WholeRange.MinValue > 0) Then   'Force the graphic to start at the zero point on the Y scale.
                    GRA_Curve_0.AxisY.WholeRange.Auto = False
                    GRA_Curve_0.AxisY.WholeRange.MinValue = 0
                End If
                If (GRA_Curve_1.AxisY.WholeRange.MinValue > 0) Then
                    GRA_Curve_1.AxisY.WholeRange.Auto = False
                    GRA_Curve_1.AxisY.WholeRange.MinValue = 0
                End If
            Case Else

        End Select

        ' All six update buttons are disabled after every call, including when DataType selects a
        ' single chart.
        BTN_UpdateGraph_0.Enabled = False
        BTN_UpdateGraph_1.Enabled = False
        BTN_UpdateGraph_2.Enabled = False
        BTN_UpdateGraph_3.Enabled = False
        BTN_UpdateGraph_4.Enabled = False
        BTN_UpdateGraph_5.Enabled = False
    End Sub

End Class

' Redraws the pump form's head, NPSHR and efficiency graphs and rebuilds its constants grid from
' the pump's current configuration. The routine first copies the stored curve fit constants into
' the solver arrays. It then decides whether each curve comes from raw X-Y data or from fit
' constants, and has the pump object scale that data for speed and impeller size. Each graph then
' shows the stored curve as "Original" and the scaled one as "Modified", and is coloured by
' whether the two differ. DisplayFlag picks which sections run, and the routine reads shared form
' state: FormJctObj.JPump, the temporary raw data tables (built on first use), temp4QData and
' LoadFlag.
Option Compare Text
Option Strict Off
Option Explicit On

Imports EGIS.ShapeFileLib
Imports DevExpress.XtraCharts
Imports DevExpress.XtraGrid.Views.BandedGrid.ViewInfo
Imports DevExpress.XtraSpreadsheet.Model
Imports DevExpress.XtraEditors.Repository
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1FlexGrid.Classic
Imports C1.Framework
Imports System.Windows.Forms
Imports DevExpress.XtraCharts.Native
Imports Microsoft.VisualBasic.FileIO
Imports NationalInstruments.Restricted
Imports System.Web.UI.WebControls
Imports CodeBase.GlobalDeclarations
Imports ImpulseAddIn

Partial Class Pump_Form
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' DisplayFlag selects the work: 0 does everything, 1 only the constants grid, 2 only the
    ''' graphs and axis limits, and 3 only the tab titles and equation image. The three max axis
    ''' text boxes and the disabled update buttons are set for every value. An omitted argument is
    ''' Nothing, which for Integer is 0, so a bare call redraws everything. DisplayFlag is only read
    ''' here, even though it is passed ByRef.
    ''' </summary>
    Private Sub UpdatePumpCurveGraph(Optional ByRef DisplayFlag As Integer = Nothing)
        '
        'PURPOSE: To update the pump curve graph
        '
        'CALLED BY Load_PUMP_Form()
        'NOTE: This procedure was formerly Update_Pump_Performance_Graph()
        Dim CurveCategoryRow As Integer, FunctionType As Integer, NumConsts As Integer
        Dim PowerUnits As String, I_pump As Integer
        ' Crv is reused as a scratch array for whichever set of constants is being tested, drawn
        ' or listed; it holds five elements (0 to 4), matching max_num_consts, so a curve with
        ' more than five constants would overflow it.
        Dim Crv(4) As Single
        Dim FlowType As Integer, PreferredFlowUnits As String
        Dim PressType As Integer, PreferredPressUnits As String
        Dim PowerType_Renamed As Integer
        Dim NPSHTextStr As String, PumpCurveGraph As AFTGraph, FlowLowerLimit As Single
        Dim RunoutFlow As Single
        Dim I As Integer
        Dim STR_PumpRow As String
        Dim CurveFitModified As Boolean, NPSHRModified As Boolean, EffModified As Boolean
        Dim rowindex As Integer
        Dim DataSetObj As RawDataSet
        Dim NPSHHasData As Boolean
        Dim EffHasData As Boolean
        Dim UsingRawDataForThisCurveFit As Boolean
        Dim ReturnAfterDraw As Boolean = False
        Const max_num_consts As Integer = 5
        ' While the form is still loading its controls, the values read below are not ready, so
        ' nothing is drawn.
        If LoadFlag Then
            Exit Sub
        End If
        Dim ModCurveFitObj As New PumpConfig
        Dim AdjCF(max_num_consts - 1) As Single
        ' The speed text is read as a percentage, so "80" gives a scale of 0.8. A blank or zero
        ' entry becomes 0 here and is replaced by 1 on the next line, which means "no speed
        ' change".
        Dim VolExp As Single = CommonNumbers.CSingle(TXT_Speed.Text) / 100
        Dim ImpScale As Single = 1
        Dim LocalRawDataSet As New RawDataSet
        Dim BaseRawDataSet As New RawDataSet
        If VolExp = 0 Then VolExp = 1
        '
        ModCurveFitObj = FormJctObj.JPump.PumpConfig(FormJctObj.JPump.CurrentConfig)
        '
        'Copy the pump curve fit constants into the solver constants if the configuration exists
        If Not IsNothing(ModCurveFitObj) Then
            ' Seeding each solver array with the stored constants means the later scaling starts
            ' from the base curve. Any constant the scaling leaves unchanged then compares equal
            ' to its base value in the modified checks.
            For I_pump = 0 To FormJctObj.JPump.PumpConfig(FormJctObj.JPump.CurrentConfig).NumCurveFitConsts - 1
                ModCurveFitObj.CurveFitConstantSolver(I_pump) = ModCurveFitObj.CurveFitConstant(I_pump)
            Next
            For I_pump = 0 To FormJctObj.JPump.PumpConfig(FormJctObj.JPump.CurrentConfig).NumNPSHCurveFitConsts - 1
                ModCurveFitObj.NPSHCurveFitConstantSolver(I_pump) = ModCurveFitObj.NPSHCurveFitConstant(I_pump)
            Next
            For I_pump = 0 To FormJctObj.JPump.PumpConfig(FormJctObj.JPump.CurrentConfig).NumEffCurveFitConsts - 1
                ModCurveFitObj.EffCurveFitConstantSolver(I_pump) = ModCurveFitObj.EffCurveFitConstant(I_pump)
            Next
        End If
        '
        With FormJctObj.JPump
            '
            'IF THIS OBJECT'S CONFIG IS A VALID CONFIGURATION THEN
            '
            UsingRawDataForThisCurveFit = False
            ' A configuration index of 0 or less means no valid configuration, so every branch
            ' below that reads PumpConfig(.CurrentConfig) is guarded by this test.
            If .CurrentConfig > 0 Then
                'Test first if temp data for the current pump config is a curve fit
                If .PumpConfig(.CurrentConfig).CurveFitType = 2 Then
                    'Set UsingRawDataForThisCurveFit
                    UsingRawDataForThisCurveFit = True
                    ' The temporary raw data tables are built once, on demand. After that, edits
                    ' held in them survive repeated redraws instead of being reloaded from the
                    ' stored data.
                    If NumTempRawData = 0 Then
                        'No temp raw data objects have been built yet
                        'Call SetupConfigRawData to fill all temp data objects with stored data
                        SetupConfigRawData()
                    End If
                    'Temp data objects have been filled at this point - Get the index in these of the current config
                    GetRawDataString(.CurrentConfig, STR_PumpRow, CurveCategoryRow, rowindex)
                    ' rowindex 0 means no temporary raw data row was found for this configuration,
                    ' and DataSetObj then stays Nothing. The local copy is what gets scaled later,
                    ' while DataSetObj keeps the unscaled points for the "Original" curve.
                    If rowindex > 0 Then
                        DataSetObj = mvarTempRawDataObj(rowindex)
                        LocalRawDataSet.CopyMeFrom(DataSetObj)
                        BaseRawDataSet.CopyMeFrom(DataSetObj)
                    End If
                End If
            End If

            '
            'SET NPSHHasData AND EFFHASDATA
            '
            NPSHHasData = False
            If .CurrentConfig > 0 Then
                With .PumpConfig(.CurrentConfig)
                    ' A fit type of 2 marks raw X-Y data. NPSHR then counts as present only when Y
                    ' column 2 of the data set has at least two valid points, since a single point
                    ' cannot be drawn as a curve. For any other fit type, PolyDataExists decides
                    ' from the first NumConsts constants.
                    If .NPSHCurveFitType = 2 Then
                        If Not DataSetObj Is Nothing Then
                            If DataSetObj.NumValidYDataPoints(2) > 1 Then NPSHHasData = True
                        End If
                    Else
                        NumConsts = .NumNPSHCurveFitConsts
                        For I_pump = 0 To NumConsts - 1
                            Crv(I_pump) = .NPSHCurveFitConstant(I_pump)
                        Next
                        NPSHHasData = PolyDataExists(NumConsts, Crv)
                    End If
                End With
            End If
            EffHasData = False
            If .CurrentConfig > 0 Then
                With .PumpConfig(.CurrentConfig)
                    If .EffCurveFitType = 2 Then
                        If Not DataSetObj Is Nothing Then
                            ' This is the same test for efficiency, using Y column 3 of the
                            ' temporary raw data row that DataSetObj was taken from.
                            If mvarTempRawDataObj(rowindex).NumValidYDataPoints(3) > 1 Then EffHasData = True
                        End If
                    Else
                        NumConsts = .NumEffCurveFitConsts
                        For I_pump = 0 To NumConsts - 1
                            Crv(I_pump) = .EffCurveFitConstant(I_pump)
                        Next
                        EffHasData = PolyDataExists(NumConsts, Crv)
                    End If
                End With
            End If
            '
            'DERIVE PreferredFlowUnits && PreferredPressUnits STRINGS
            '
            'Get the Units and Unit Type DESIRED BY USER AND CURRENTLY DISPLAYED ON INTERFACE
            If .CurrentConfig > 0 Then
                ' The configuration's MaxGraphX is used as the right-hand flow limit for drawing
                ' and for the max axis boxes. 50 is used when there is no configuration, and again
                ' later if the stored value is zero or negative.
                FlowLowerLimit = .PumpConfig(.CurrentConfig).MaxGraphX
            Else
                FlowLowerLimit = 50.0 'Default
            End If
            FlowType = .FlowType
            PressType = .PressureType
            ' Unset units are written back to the pump object as the preferred units. This is a
            ' side effect, so later code that reads .FlowUnits or .PressureUnits sees the filled
            ' value.
            If .FlowUnits = "None" Then .FlowUnits = GetPreferredFlowUnits(FlowType)
            PreferredFlowUnits = .FlowUnits
            'Unit Type DESIRED BY USER AND CURRENTLY DISPLAYED ON INTERFACE
            If .PressureUnits = "None" Then .PressureUnits = GetPreferredPressureUnits(PressType, True)
            PreferredPressUnits = .PressureUnits
            '
            'DERIVE THE POWER/EFFICIENCY PARAMETER STRING
            '
            PowerType_Renamed = .PowerType
            NPSHTextStr = EfficiencyParameterText(.PowerType, 0)
            ' When no power units are stored, the preferred units are taken from ParameterData:
            ' entry 22 for power type 0 and entry 9 for power type 1. The same pairing selects the
            ' unit category in the efficiency axis title and in the grid row further down.
            If CommonStrings.UnitsExist(.PowerUnits) = False Then
                Select Case .PowerType
                    Case 0
                        PowerUnits = ParameterData.PreferredUnits(22)
                    Case 1
                        PowerUnits = ParameterData.PreferredUnits(9)
                End Select
            Else
                PowerUnits = .PowerUnits
            End If
            '
            'GET THE RUNOUT FLOW
            '
            RunoutFlow = 0
            ' Runout flow is only passed to the curve drawing when its units are set; otherwise 0
            ' is passed.
            If .CurrentConfig > 0 Then
                If CommonStrings.UnitsExist(.PumpConfig(.CurrentConfig).RunoutFlowUnits) Then
                    RunoutFlow = CommonNumbers.CSingle(CommonStrings.ToSTR(.PumpConfig(.CurrentConfig).RunoutFlow))
                End If
            End If
            '
            'SET THE TAB TITLES AND THE EQUATION IMAGE
            '
            If DisplayFlag = 0 Or DisplayFlag = 3 Then
                ' With no configuration, the title and equation image default to function type 1
                ' with four constants. With raw data, function type 2 is used and the constant
                ' count is not reset. A stored count of 0 is also treated as four constants.
                If Not UsingRawDataForThisCurveFit Then
                    If .CurrentConfig > 0 Then
                        NumConsts = .PumpConfig(.CurrentConfig).NumCurveFitConsts
                        If NumConsts = 0 Then NumConsts = 4
                        FunctionType = .PumpConfig(.CurrentConfig).CurveFitType
                    Else
                        NumConsts = 4
                        FunctionType = 1
                    End If
                Else
                    FunctionType = 2
                End If
                ' The PAT option changes the second argument of PressureParameterText, so the head
                ' tab title reads differently for that category.
                If OPT_Category_PAT.Checked Then
                    TAB_Curve.TabPages(0).Text = PressureParameterText(PressType, 0, 0, False)
                Else
                    TAB_Curve.TabPages(0).Text = PressureParameterText(PressType, 1, 0, False)
                End If
                ' An equation image is only loaded for pressure types 0, 1 and 9. Type 9 is passed
                ' to LoadEqnImage as 10. For any other pressure type, IMG_Equation keeps its
                ' previous image.
                Select Case PressType
                    Case 0
                        LoadEqnImage(FlowType, 0, FunctionType, NumConsts, False, IMG_Equation)
                    Case 1
                        LoadEqnImage(FlowType, 1, FunctionType, NumConsts, False, IMG_Equation)
                    Case 9
                        LoadEqnImage(FlowType, 10, FunctionType, NumConsts, False, IMG_Equation)
                End Select
                TAB_Curve.TabPages(1).Text = PressureParameterText(PressType, 1, 1, True)
                If NPSHHasData And Not UsingRawDataForThisCurveFit Then
                    NumConsts = .PumpConfig(.CurrentConfig).NumNPSHCurveFitConsts
                    FunctionType = .PumpConfig(.CurrentConfig).NPSHCurveFitType
                End If
                TAB_Curve.TabPages(2).Text = NPSHTextStr
                If EffHasData And Not UsingRawDataForThisCurveFit Then
                    NumConsts = .PumpConfig(.CurrentConfig).NumEffCurveFitConsts
                    FunctionType = .PumpConfig(.CurrentConfig).EffCurveFitType
                End If
            End If
#Region "Set up a pump instance with the current curve fitting data for solving"

            If .CurrentConfig > 0 Then 'Set impeller scale
                ' The impeller scale is applied only when the impeller ratio checkbox is ticked.
                ' As a percent, "90" gives 0.9; as an actual trim, a 9 trim on a 10 diameter
                ' impeller also gives 0.9. Otherwise ImpScale stays at 1.
                If FRM_ImpellerRatio.AFTCheckBox.Checked = True Then 'Saved data
                    If OPT_ImpellerRatio_RatioAsPercent.Checked Then
                        ImpScale = CommonNumbers.CSingle(TXT_ImpellerRatio.Text) / 100.0!
                    ElseIf OPT_ImpellerRatio_ActualImpeller.Checked Then
                        ImpScale = CommonNumbers.CSingle(TXT_ImpellerTrim.Text) / .PumpConfig(.CurrentConfig).ImpellerDia
                    End If
                    If VolExp = 0 Then VolExp = 1
                End If

                ' The adjust call receives the speed scale, impeller scale, the pump's CH, CQ and
                ' CE factors and the NPSH affinity exponent. The graphs then treat LocalRawDataSet
                ' (raw data) or the solver arrays of ModCurveFitObj (fit constants) as the
                ' "Modified" curves.
                If UsingRawDataForThisCurveFit Then
                    .AdjustRawDataForPumpFormPlot(DataSetObj, LocalRawDataSet, NPSHHasData, EffHasData, VolExp, ImpScale, .PumpCH, .PumpCQ, .PumpCE, .PumpConfig(.CurrentConfig).NPSHAffinityExponent)
                Else
                    .AdjustCurveFitsForPumpData(.PumpConfig(.CurrentConfig), ModCurveFitObj, NPSHHasData, EffHasData, VolExp, ImpScale, .PumpCH, .PumpCQ, .PumpCE, .PumpConfig(.CurrentConfig).NPSHAffinityExponent)
                End If
            End If
#End Region
        End With

        '
        'SET THE MAXIMUM AXIS VALUES
        '
        If DisplayFlag = 0 Or DisplayFlag = 2 Then

            ' The replacement of a non-positive limit only happens when graphs are drawn. The max
            ' axis text boxes below are filled on every call with whatever limit results.
            If FlowLowerLimit <= 0 Then
                FlowLowerLimit = 50
            End If

        End If

        TXT_MaxAxisValue_Pump.Text = CommonStrings.ToSTR(FlowLowerLimit)
        TXT_MaxAxisValue_NPSHR.Text = CommonStrings.ToSTR(FlowLowerLimit)
        TXT_MaxAxisValue_Efficiency.Text = CommonStrings.ToSTR(FlowLowerLimit)
        '
        'PUT COLORED CURVE ON RESPECTIVE GRAPHS
        '

        If DisplayFlag = 0 Or DisplayFlag = 2 Then
            For I = 0 To 2    'THREE CURVES, HEAD, NPSHR, AND EFF
                ' Each graph is drawn only when it has something to show. The head graph needs a
                ' valid configuration, and the NPSHR and efficiency graphs need the data found
                ' earlier. A graph that is skipped leaves PumpCurveGraph as Nothing, which the
                ' best fit formatting test after this block relies on.
                If ((I = 0) And (FormJctObj.JPump.CurrentConfig > 0)) Or ((I = 1) And NPSHHasData) Or ((I = 2) And EffHasData) Then
                    '
                    'SET PumpCurveGraph TO THIS OBJECT'S Graph
                    '
                    Select Case I
                        Case 0  'HEAD GRAPH
                            ' When four-quadrant data exist and the 4Q model is chosen,
                            ' DrawPumpCurveWith4Q draws the graph first. If it returns True,
                            ' Continue For skips clearing, drawing, formatting and the Nothing
                            ' reset for this curve. ReturnAfterDraw keeps the value from the last
                            ' such call, which is the efficiency call when both run.
                            If temp4QData.NumDataPoints > 0 And OPT_HydroModel_4Q.Checked Then
                                ReturnAfterDraw = DrawPumpCurveWith4Q(1)
                                If ReturnAfterDraw Then
                                    Continue For
                                Else
                                    PumpCurveGraph = GRA_Curve
                                End If
                            Else
                                PumpCurveGraph = GRA_Curve
                            End If
                        Case 1  'NPSHR GRAPH
                            PumpCurveGraph = GRA_NPSHR
                        Case 2  'EFFICIENCY GRAPH
                            If temp4QData.NumDataPoints > 0 And OPT_HydroModel_4Q.Checked Then
                                ReturnAfterDraw = DrawPumpCurveWith4Q(2)
                                If ReturnAfterDraw Then
                                    Continue For
                                Else
                                    PumpCurveGraph = GRA_Efficiency
                                End If
                            Else
                                PumpCurveGraph = GRA_Efficiency
                            End If
                    End Select

                    'Clear contents of the graph
                    PumpCurveGraph.Series.Clear()

                    ' For raw data, the curves are marked modified from the scale factors alone.
                    ' Any speed, impeller or CQ change marks all three curves, CE marks only
                    ' efficiency, and CH marks only head. In this branch the flags are only ever
                    ' set True and never cleared.
                    If UsingRawDataForThisCurveFit Then 'Test if the current pump configuration curve fit data are RAWDATA
                        'Compare raw data sets to see if they are different
                        If Not VolExp = 1 Or Not ImpScale = 1 Or Not FormJctObj.JPump.PumpCQ = 1 Then
                            CurveFitModified = True
                            NPSHRModified = True
                            EffModified = True
                        End If
                        If Not FormJctObj.JPump.PumpCE = 1 Then EffModified = True
                        If Not FormJctObj.JPump.PumpCH = 1 Then CurveFitModified = True
                    Else

                        With FormJctObj.JPump
                            'Populate arrays
                            Select Case I
                                ' For fit constants, a curve is modified when any base constant
                                ' differs from its solver value. For example, base {100, -0.5, 0,
                                ' 0} against solver {81, -0.5, 0, 0} sets the flag on the first
                                ' constant.
                                Case 0
                                    'Get the current Pump object curve fit constants[base constants]
                                    NumConsts = .PumpConfig(.CurrentConfig).NumCurveFitConsts
                                    CurveFitModified = False
                                    FunctionType = .PumpConfig(.CurrentConfig).CurveFitType
                                    For I_pump = 0 To NumConsts - 1
                                        Crv(I_pump) = .PumpConfig(.CurrentConfig).CurveFitConstant(I_pump)
                                        'Get the modified solver curve fit constants
                                        AdjCF(I_pump) = ModCurveFitObj.CurveFitConstantSolver(I_pump)
                                        'Compare for differences between base and solver CF arrays
                                        If Not Crv(I_pump) = AdjCF(I_pump) Then CurveFitModified = True
                                    Next
                                Case 1
                                    'Get the current Pump object curve fit constants[base constants]
                                    NumConsts = .PumpConfig(.CurrentConfig).NumNPSHCurveFitConsts
                                    NPSHRModified = False
                                    FunctionType = .PumpConfig(.CurrentConfig).NPSHCurveFitType
                                    For I_pump = 0 To NumConsts - 1
                                        Crv(I_pump) = .PumpConfig(.CurrentConfig).NPSHCurveFitConstant(I_pump)
                                        'Get the modified solver curve fit constants
                                        AdjCF(I_pump) = ModCurveFitObj.NPSHCurveFitConstantSolver(I_pump)
                                        'Compare for differences between base and solver CF arrays
                                        If Not Crv(I_pump) = AdjCF(I_pump) Then NPSHRModified = True
                                    Next
                                Case 2
                                    'Get the current Pump object curve fit constants[base constants]
                                    NumConsts = .PumpConfig(.CurrentConfig).NumEffCurveFitConsts
                                    EffModified = False
                                    FunctionType = .PumpConfig(.CurrentConfig).EffCurveFitType
                                    For I_pump = 0 To NumConsts - 1
                                        Crv(I_pump) = .PumpConfig(.CurrentConfig).EffCurveFitConstant(I_pump)
                                        'Get the modified solver curve fit constants
                                        AdjCF(I_pump) = ModCurveFitObj.EffCurveFitConstantSolver(I_pump)
                                        'Compare for differences between base and solver CF arrays
                                        If Not Crv(I_pump) = AdjCF(I_pump) Then EffModified = True
                                    Next
                            End Select
                        End With

                    End If

                    Dim NumDataPoints As Integer = ParameterData.MaxDataPointsInTablesThisModel + 1

                    ' In both branches the "Original" series is added before the "Modified" one,
                    ' so index 0 is always the base curve and index 1 the scaled one. The
                    ' colouring step after the loop depends on that order.
                    If UsingRawDataForThisCurveFit Then 'Test if the current pump configuration curve fit data are RAWDATA
                        'Draw the base curve from data and draw the modified curve from scaled data
                        If DataSetObj.YDataExists(1) Then
                            'Draw Raw Data Curve
                            DrawXYDataOnGraph(PumpCurveGraph, DataSetObj, I + 1, False, 1, 1, "Original")
                            'Draw Modified Curve
                            DrawXYDataOnGraph(PumpCurveGraph, LocalRawDataSet, I + 1, False, 1, 1, "Modified")
                        End If
                    Else
                        'Draw the base curve from equation and draw the modified curve from equation
                        DrawCurveOnGraph(PumpCurveGraph, FunctionType, NumConsts, Crv, FlowLowerLimit, 0, NumDataPoints, False, RunoutFlow, "Original")
                        DrawCurveOnGraph(PumpCurveGraph, FunctionType, NumConsts, AdjCF, FlowLowerLimit, 0, NumDataPoints, False, RunoutFlow, "Modified")
                    End If

                    ' Forcing the Y axis to start at 0 keeps a curve whose values are all positive
                    ' from floating above an axis that starts near its minimum.
                    If PumpCurveGraph.AxisY.WholeRange.MinValue > 0 Then PumpCurveGraph.AxisY.WholeRange.MinValue = 0

                    'Y Axis (Head, NPSHR, Eff/Power)
                    Select Case I
                        Case 0
                            Dim customunit As String = GetCustomDisplayUnit(If(PressType = 1, 11, 0), PreferredPressUnits)
                            PumpCurveGraph.AxisY.Title.Text = PressureParameterText(PressType, 1, 1, False) & " (" & customunit & ")"
                        Case 1
                            Dim customunit As String = GetCustomDisplayUnit(If(PressType = 1, 11, 0), PreferredPressUnits)
                            PumpCurveGraph.AxisY.Title.Text = PressureParameterText(PressType, 1, 1, True) & " (" & customunit & ")"
                        Case 2
                            Dim customunit As String = GetCustomDisplayUnit(If(PowerType_Renamed = 0, 22, 9), PowerUnits)
                            PumpCurveGraph.AxisY.Title.Text = NPSHTextStr & " (" & customunit & ")"
                    End Select

                    PumpCurveGraph.AxisY.Visibility = DevExpress.Utils.DefaultBoolean.True
                    PumpCurveGraph.AxisX.Visibility = DevExpress.Utils.DefaultBoolean.True

                    PumpCurveGraph.AxisX.WholeRange.Auto = True
                    PumpCurveGraph.AxisY.WholeRange.Auto = True
                    PumpCurveGraph.AxisY2.WholeRange.Auto = True
                    ' The efficiency graph sets its style from the primary Y axis and the other
                    ' graphs from the secondary one. A maximum below 1 passes 1, below 100 passes
                    ' 100, and anything larger passes -1. For example, a peak of 0.85 gives
                    ' {FlowLowerLimit, 1, -1}. A NaN maximum, as with an empty series, leaves the
                    ' style unchanged.
                    If I = 2 Then
                        If Single.IsNaN(PumpCurveGraph.AxisY.WholeRange.MaxValue) Then
                        Else
                            If PumpCurveGraph.AxisY.WholeRange.MaxValue < 1 Then
                                PumpCurveGraph.SetDefaultStyle(True, New Single(2) {}, {FlowLowerLimit, 1, -1})
                            ElseIf PumpCurveGraph.AxisY.WholeRange.MaxValue < 100 Then
                                PumpCurveGraph.SetDefaultStyle(True, New Single(2) {}, {FlowLowerLimit, 100, -1})
                            Else
                                PumpCurveGraph.SetDefaultStyle(True, New Single(2) {}, {FlowLowerLimit, -1, -1})
                            End If
                        End If
                    Else
                        If Single.IsNaN(PumpCurveGraph.AxisY2.WholeRange.MaxValue) Then
                        Else
                            If PumpCurveGraph.AxisY2.WholeRange.MaxValue < 1 Then
                                PumpCurveGraph.SetDefaultStyle(True, New Single(2) {}, {FlowLowerLimit, -1, 1})
                            ElseIf PumpCurveGraph.AxisY2.WholeRange.MaxValue < 100 Then
                                PumpCurveGraph.SetDefaultStyle(True, New Single(2) {}, {FlowLowerLimit, -1, 100})
                            Else
                                PumpCurveGraph.SetDefaultStyle(True, New Single(2) {}, {FlowLowerLimit, -1, -1})
                            End If
                        End If
                    End If

                    'Set Axes Titles
                    Dim FlowUnits As String
                    FlowUnits = GetCustomDisplayUnit(If(FlowType = 0, 4, 5), PreferredFlowUnits)
                    'X Axis (Flow)
                    If (OPT_Type_CompressorMap.Checked = True) OrElse (FormJctObj.JPump.PumpCategory = 5) Then
                        'If text option is compressor time then test for a units conversion and insert in x axis label
                        If FlowType = 6 Then
                            'Fetch the flow units text for the conversion button
                            With FormJctObj.JPump
                                PumpCurveGraph.AxisX.Title.Text = FlowParameterText(FlowType, 0) & " (" & FlowUnits & " * " & GetCustomDisplayUnit(7, .RefInletTemperatureUnits) & " ^ 0.5 / " & GetCustomDisplayUnit(6, .RefInletPressureUnits) & ")"
                            End With
                        ElseIf FlowType = 5 Then
                            PumpCurveGraph.AxisX.Title.Text = FlowParameterText(FlowType, 0) & " (" & FlowUnits & ")"
                        End If
                    Else
                        PumpCurveGraph.AxisX.Title.Text = FlowParameterText(FlowType, 1) & " (" & FlowUnits & ")"
                    End If
                End If
                If Not PumpCurveGraph Is Nothing Then
                    Dim MaxYValue As Double
                    ' Efficiency shown as a decimal or a percent gets a fixed upper Y limit of 1
                    ' or 100. Every other graph uses the maximum of the data just drawn.
                    If I = 2 And PowerUnits = "Decimal" Then
                        MaxYValue = 1
                    ElseIf I = 2 And PowerUnits = "Percent" Then
                        MaxYValue = 100
                    Else
                        MaxYValue = PumpCurveGraph.AxisY.WholeRange.MaxValue
                    End If
                    CommonControls.FormatGraphVisualsBestFit(PumpCurveGraph, True, 0, PumpCurveGraph.AxisX.WholeRange.MaxValue, 0, MaxYValue, 0, Double.NaN, 10, False, False)
                End If
                PumpCurveGraph = Nothing
            Next I
            '
            'SET THE COLORS OF THE BASE AND MODIFIED CURVES
            '
            If FormJctObj.JPump.CurrentConfig > 0 Then
                ' The head and efficiency colours are only applied when the four-quadrant drawing
                ' did not take over. Their series 0 and 1 exist only if this routine drew them.
                If temp4QData.NumDataPoints <= 0 Or OPT_HydroModel_MC.Checked Or Not ReturnAfterDraw Then
                    ' Modified curves show the base in a light shade and the scaled curve in the
                    ' dark shade, with a legend; raw data also gets triangle markers on the base
                    ' and inverted triangles on the scaled curve. Unmodified curves show only
                    ' series 0 in the dark shade, with square markers for raw data, while series 1
                    ' is hidden and the legend is off.
                    If CurveFitModified Then
                        GRA_Curve(0).Color = Color.LightBlue
                        GRA_Curve(1).Color = Color.Blue
                        If UsingRawDataForThisCurveFit Then
                            GRA_Curve(0).LineMarkerOptions.Color = Color.LightBlue
                            GRA_Curve(1).LineMarkerOptions.Color = Color.Blue
                            GRA_Curve(0).LineMarkerOptions.Kind = MarkerKind.Triangle
                            GRA_Curve(1).LineMarkerOptions.Kind = MarkerKind.InvertedTriangle
                            GRA_Curve(0).MarkerVisibility = DevExpress.Utils.DefaultBoolean.True
                            GRA_Curve(0).LineMarkerOptions.Size = 6
                            GRA_Curve(1).MarkerVisibility = DevExpress.Utils.DefaultBoolean.True
                            GRA_Curve(1).LineMarkerOptions.Size = 6
                        End If
                        GRA_Curve.Legend.Visibility = DevExpress.Utils.DefaultBoolean.True
                    Else
                        GRA_Curve(0).Color = Color.Blue
                        If UsingRawDataForThisCurveFit Then
                            GRA_Curve(0).LineMarkerOptions.Color = GRA_Curve(0).Color
                            GRA_Curve(0).LineMarkerOptions.Kind = MarkerKind.Square
                            GRA_Curve(0).MarkerVisibility = DevExpress.Utils.DefaultBoolean.True
                            GRA_Curve(0).LineMarkerOptions.Size = 6
                        End If
                        If GRA_Curve.Series.Count > 1 Then GRA_Curve.Series(1).Visible = False
                        GRA_Curve.Legend.Visibility = DevExpress.Utils.DefaultBoolean.False
                    End If
                End If
                ' The NPSHR colours are not gated by the four-quadrant test, because the
                ' four-quadrant path never draws that graph.
                If NPSHHasData Then
                    If NPSHRModified Then
                        GRA_NPSHR(0).Color = Color.Pink
                        GRA_NPSHR(1).Color = Color.Red
                        If UsingRawDataForThisCurveFit Then
                            GRA_NPSHR(0).LineMarkerOptions.Color = Color.Pink
                            GRA_NPSHR(1).LineMarkerOptions.Color = Color.Red
                            GRA_NPSHR(0).LineMarkerOptions.Kind = MarkerKind.Triangle
                            GRA_NPSHR(1).LineMarkerOptions.Kind = MarkerKind.InvertedTriangle
                            GRA_NPSHR(0).MarkerVisibility = DevExpress.Utils.DefaultBoolean.True
                            GRA_NPSHR(0).LineMarkerOptions.Size = 6
                            GRA_NPSHR(1).MarkerVisibility = DevExpress.Utils.DefaultBoolean.True
                            GRA_NPSHR(1).LineMarkerOptions.Size = 6
                        End If
                        GRA_NPSHR.Legend.Visibility = DevExpress.Utils.DefaultBoolean.True
                    Else
                        GRA_NPSHR(0).Color = Color.Red
                        If UsingRawDataForThisCurveFit Then
                            GRA_NPSHR(0).LineMarkerOptions.Color = Color.Red
                            GRA_NPSHR(0).LineMarkerOptions.Kind = MarkerKind.Square
                            GRA_NPSHR(0).MarkerVisibility = DevExpress.Utils.DefaultBoolean.True
                            GRA_NPSHR(0).LineMarkerOptions.Size = 6
                        End If
                        If GRA_NPSHR.Series.Count > 1 Then GRA_NPSHR.Series(1).Visible = False
                        GRA_NPSHR.Legend.Visibility = DevExpress.Utils.DefaultBoolean.False
                    End If
                End If
                If temp4QData.NumDataPoints <= 0 Or OPT_HydroModel_MC.Checked Or Not ReturnAfterDraw Then
                    If EffHasData Then
                        If EffModified Then
                            GRA_Efficiency(0).Color = Color.LightGreen
                            GRA_Efficiency(1).Color = Color.Green
                            If UsingRawDataForThisCurveFit Then
                                GRA_Efficiency(0).LineMarkerOptions.Color = Color.LightGreen
                                GRA_Efficiency(1).LineMarkerOptions.Color = Color.Green
                                GRA_Efficiency(0).LineMarkerOptions.Kind = MarkerKind.Triangle
                                GRA_Efficiency(1).LineMarkerOptions.Kind = MarkerKind.InvertedTriangle
                                GRA_Efficiency(0).MarkerVisibility = DevExpress.Utils.DefaultBoolean.True
                                GRA_Efficiency(0).LineMarkerOptions.Size = 6
                                GRA_Efficiency(1).MarkerVisibility = DevExpress.Utils.DefaultBoolean.True
                                GRA_Efficiency(1).LineMarkerOptions.Size = 6
                            End If
                            GRA_Efficiency.Legend.Visibility = DevExpress.Utils.DefaultBoolean.True
                        Else
                            GRA_Efficiency(0).Color = Color.Green
                            If UsingRawDataForThisCurveFit Then
                                GRA_Efficiency(0).LineMarkerOptions.Color = Color.Green
                                GRA_Efficiency(0).LineMarkerOptions.Kind = MarkerKind.Square
                                GRA_Efficiency(0).MarkerVisibility = DevExpress.Utils.DefaultBoolean.True
                                GRA_Efficiency(0).LineMarkerOptions.Size = 6
                            End If
                            If GRA_Efficiency.Series.Count > 1 Then GRA_Efficiency.Series(1).Visible = False
                            GRA_Efficiency.Legend.Visibility = DevExpress.Utils.DefaultBoolean.False
                        End If
                    End If
                End If
            End If
            ' Selecting tab 0 after each graph redraw brings the head graph to the front.
            TAB_Curve.SelectedIndex = 0
        End If
        '
        'FROM THE MODEL VARIABLES STORE OR SOLVE FOR THE FULL SET OF CURVE FIT CONSTANTS AND STORE VALUES DISPLAYED IN GRIDS
        'REFRESH GRID FOR LOCAL VARIABLES NAMES, UNITS AND VALUES
        '
        If DisplayFlag = 0 Or DisplayFlag = 1 Then

            ' The grid is rebuilt from a single header row. Each AddItem gives a label and value
            ' split by a tab, and RowData tags each row with its GridDataType, or with 0 for a
            ' section header.
            With GRD_Constants
                .Rows = 1
                .Clear()
                '
                'INITIALIZE HEADER
                '
                .TextMatrix(0, 0) = "Flow Parameter"
                .TextMatrix(0, 1) = FlowParameterText(FlowType, 0)
                .RowData(.Rows - 1) = GridDataType.gridDataTypeFlowParameter
                .AddItem("Flow Units" & vbTab & GetCustomDisplayUnit(If(FlowType = 0, 4, 5), PreferredFlowUnits))
                .RowData(.Rows - 1) = GridDataType.gridDataTypeFlowUnits
                If PreferredPressUnits = "None" Then
                    PreferredPressUnits = GetPreferredPressureUnits(PressType, True)
                End If
                .AddItem("Pressure Parameter" & vbTab & PressureParameterText(PressType, 1, 0, False))
                .RowData(.Rows - 1) = GridDataType.gridDataTypePressureParameter
                .AddItem("Pressure Units" & vbTab & GetCustomDisplayUnit(If(PressType = 1, 11, 0), PreferredPressUnits))
                .RowData(.Rows - 1) = GridDataType.gridDataTypePressureUnits
                If PreferredPressUnits = "None" Then
                    PreferredPressUnits = GetPreferredPressureUnits(PressType, True)
                End If

                .AddItem("Power/Eff. Parameter" & vbTab & NPSHTextStr)
                .RowData(.Rows - 1) = GridDataType.gridDataTypePowerParameter
                .AddItem("Power/Eff. Units" & vbTab & GetCustomDisplayUnit(If(PowerType_Renamed = 0, 22, 9), PowerUnits))
                .RowData(.Rows - 1) = GridDataType.gridDataTypePowerUnits

                '
                'INITIALIZE BODY OF GRID
                '
                NumConsts = 5
                ' Crv is zeroed, and NumConsts is left at 5 for the case of no configuration. The
                ' head and NPSHR sections then list five zero constants named a to e, while the
                ' efficiency section keeps the count of 5 and lists its five zeros from the
                ' earlier loops.
                For I_pump = 0 To NumConsts - 1
                    Crv(I_pump) = 0
                Next

                With FormJctObj.JPump
                    If .CurrentConfig > 0 Then

                        'Fetch the base curve fitting constants for the config
                        NumConsts = .PumpConfig(.CurrentConfig).NumCurveFitConsts

                        For I_pump = 0 To NumConsts - 1
                            Crv(I_pump) = .PumpConfig(.CurrentConfig).CurveFitConstant(I_pump)
                        Next

                    End If
                End With

                'Flow and Head Curve Constants
                .AddItem("PUMP CONSTANTS")
                .RowData(.Rows - 1) = 0   'PUMP CONSTANTS BUTTON

                ' Raw data configurations show "X-Y Data" in place of constants, and a stored
                ' count of 0 shows "None". Otherwise each constant gets a row named by its letter,
                ' where 97 + index gives "a", "b" and so on.
                If UsingRawDataForThisCurveFit Then 'Test if the current pump configuration curve fit data are RAWDATA
                    'Display X-Y Data
                    .TextMatrix(.Rows - 1, 1) = "X-Y Data"
                Else
                    If NumConsts = 0 Then
                        .TextMatrix(.Rows - 1, 1) = "None"
                    Else
                        For I_pump = 0 To NumConsts - 1

                            .AddItem(Convert.ToChar(97 + I_pump) & vbTab & CommonStrings.ToSTR(Crv(I_pump)))

                            ' The RowData tag encodes both the curve and the constant index: 100
                            ' plus the index for head, 200 plus the index for NPSHR and 300 plus
                            ' the index for efficiency. For example, the third NPSHR constant is
                            ' tagged 202.
                            .RowData(.Rows - 1) = 100 + I_pump
                        Next I_pump
                    End If
                End If

                With FormJctObj.JPump
                    If .CurrentConfig > 0 Then
                        'Fetch the base NPSHR curve fitting constants for the config
                        NumConsts = .PumpConfig(.CurrentConfig).NumNPSHCurveFitConsts
                        For I_pump = 0 To NumConsts - 1
                            Crv(I_pump) = .PumpConfig(.CurrentConfig).NPSHCurveFitConstant(I_pump)
                        Next

                    End If
                End With

                'Available NPSHR Curve Constants
                .AddItem(PressureParameterText(PressType, 0, 1, True) & " CONSTANTS")
                .RowData(.Rows - 1) = 0  'NPSHR CONSTANTS BUTTON
                '
                If UsingRawDataForThisCurveFit Then 'Test if the current pump configuration curve fit data are RAWDATA
                    .TextMatrix(.Rows - 1, 1) = "X-Y Data"
                Else
                    If NumConsts = 0 Then
                        .TextMatrix(.Rows - 1, 1) = "None"
                    Else
                        For I_pump = 0 To NumConsts - 1

                            .AddItem(Convert.ToChar(97 + I_pump) & vbTab & CommonStrings.ToSTR(Crv(I_pump)))

                            .RowData(.Rows - 1) = 200 + I_pump
                        Next I_pump
                    End If
                End If

                'Available Efficiency Curve Constants
                .AddItem(CommonStrings.ToUpperAFT(EfficiencyParameterText(PowerType_Renamed, 1)) & " CONSTANTS")

                .RowData(.Rows - 1) = 0  'EFFICIENCY CONSTANTS BUTTON

                With FormJctObj.JPump
                    If .CurrentConfig > 0 Then
                        'Fetch the base Efficiency curve fitting constants for the config
                        NumConsts = .PumpConfig(.CurrentConfig).NumEffCurveFitConsts
                        For I_pump = 0 To NumConsts - 1
                            Crv(I_pump) = .PumpConfig(.CurrentConfig).EffCurveFitConstant(I_pump)
                        Next

                    End If
                End With
                '
                If UsingRawDataForThisCurveFit Then 'Test if the current pump configuration curve fit data are RAWDATA
                    ' The efficiency section header is added before its constants are fetched, so
                    ' .Rows - 1 still points at that header when "X-Y Data" or "None" is written.
                    .TextMatrix(.Rows - 1, 1) = "X-Y Data"
                Else
                    If NumConsts = 0 Then
                        .TextMatrix(.Rows - 1, 1) = "None"
                    Else
                        For I_pump = 0 To NumConsts - 1

                            .AddItem(Convert.ToChar(97 + I_pump) & vbTab & CommonStrings.ToSTR(Crv(I_pump)))

                            .RowData(.Rows - 1) = 300 + I_pump
                        Next I_pump
                    End If
                End If
                'SIZE GRID
                CommonControls.SizeGridGeneric(GRD_Constants, 10, 0, False, False)
                .ColAlignment(0) = Classic.AlignmentSettings.flexAlignRightCenter
                .ColAlignment(1) = Classic.AlignmentSettings.flexAlignLeftCenter
            End With
            '
        End If

        'Removed all references to Curve Data Grid because we are now using a raw data table to store mixed curve fit and raw data.

        'No curve fitting is required so disable command button
        BTN_UpdateGraph_Pump.Enabled = False
        ' These buttons are disabled on every call, whatever the DisplayFlag.
        BTN_UpdateGraph_NPSHR.Enabled = False
        BTN_UpdateGraph_Efficiency.Enabled = False

        ' Clearing the local reference keeps DataSetObj from holding on to the temporary raw data
        ' row.
        DataSetObj = Nothing
    End Sub

End Class

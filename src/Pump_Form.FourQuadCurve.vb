' Plots a pump's own head, efficiency or power curve against the curve its four-quadrant data
' predicts, on one of the form's two charts. DrawPumpCurveWith4Q first saves a copy of the global
' junction at CurrentJctIndex. It then turns that junction into a single-speed, full-speed pump
' built from the form's current configuration and evaluates its four-quadrant model at a set of
' flows. The saved copy is restored on both the normal path and the exception path. Group 1 of the
' plotted data set holds the configuration's raw points or curve-fit values, rescaled when the
' impeller ratio is not 1, and group 2 holds the four-quadrant values at the same flows. Option
' Compare Text makes = string comparisons here, such as the "Decimal" unit test, ignore case.
Option Compare Text

Partial Friend Class Pump_Form
    Inherits System.Windows.Forms.Form
    Implements Junction_Mod.iSpecWinCurveData
    Implements Junction_Mod.iCommonJunctionTransientform
    Implements Junction_Mod.iCommonJunctionForm

    ''' <summary>
    ''' Builds and draws the comparison graph and returns True when it was drawn. It returns False
    ''' when density, the operating point or the data cannot be established, or when any exception
    ''' is raised. compareType 1 plots head or pressure, and 2 and 3 select the column-3 quantity
    ''' (efficiency or power) as remapped below. CurrentJctIndex and FormJctObj must already be set,
    ''' because the global pump is altered during the call and put back before it returns.
    ''' </summary>
    Private Function DrawPumpCurveWith4Q(compareType As Integer) As Boolean

        Dim tempPipeIndx As Integer
        ' Liquid density taken from the first connected pipe. It turns volumetric flow into mass
        ' flow for the efficiency and power formulas, and four-quadrant head into pressure.
        Dim Rho As Single
        Dim i As Integer
        Dim TempRawDataIndex As Integer
        Dim TempRawData As RawDataSet
        Dim tempPumpConfig As PumpConfig
        Dim PressureType As Integer
        Dim PowerType, FlowType As Integer
        Dim NoCurveFitConsts As Integer
        ' Holds at most six polynomial coefficients (indices 0 to 5). A NumCurveFitConsts above
        ' six raises an index error, which the Catch turns into a False result.
        Dim CurveConsts(5) As Single
        Dim NoEffCurveFitConsts As Integer
        Dim EffCurveConsts(5) As Single
        Dim j As Integer
        Dim Head As Single
        Dim TempYStr As String = ""
        Dim TempXStr As String = ""
        Dim Title As String = ""
        ' Qgpm is the flow passed to the four-quadrant lookup, which fills HbarFt, Pnm and EffPc.
        ' Earlier, HbarFt and Qbar serve as head in feet and mass flow inside the efficiency and
        ' power formulas.
        Dim Qgpm, Qbar, HbarFt, Pnm, EffPc As Double

        ' Operating-point flow in gal/min, used to set up the rated data of the temporary
        ' full-speed pump.
        Dim ForcedOP As Single
        Dim Temp4QJct As CodeBase.JunctionCommon = Nothing
        Dim MaxXValue As Single
        Dim NumQPoints As Integer
        Dim Xvalues() As Single
        Dim tempPumpConfig2 As PumpConfig = New PumpConfig()
        Dim SpeedRatios(4) As Single
        ' Impeller ratio of the form's pump. Any value other than exactly 1 switches group 1 to
        ' the affinity-adjusted raw data or the rescaled solver constants.
        Dim tempSpeedRatio As Single = FormJctObj.JPump.ImpellerRatio
        Dim pressurDataImpAdjusted As RawDataSet = New RawDataSet()
        Dim efficiencyDataImpAdjusted As RawDataSet = New RawDataSet()
        ' The fixed constant scaled by the system gravity setting. It is only used when
        ' four-quadrant head is converted back into a pressure.
        Dim gravityConstSI As Double = 32.17404 * ComponentData.SystemData.Gravity
        ' Result flag. Each failed precondition clears it, but the setup steps still run, so the
        ' saved pump is copied back at the end either way.
        Dim drawCurve As Boolean = True
        Dim tempRawDataimpAdjusted As RawDataSet = Nothing
        Dim TempGraph As AFTGraph = Nothing
        Dim TempStr As String

        ' A request of 2 stays 2 when PowerType is 0 and becomes 3 otherwise. The branches below
        ' show that column 3 holds efficiency when PowerType is 0 and power when it is 1, so this
        ' remap plots column 3 as stored.
        If compareType = 2 Then
            If FormJctObj.JPump.PowerType = 0 Then
                compareType = 2
            Else
                compareType = 3
            End If
        End If

        Try
            ' A four-quadrant source of -1, or no current junction, leaves nothing to compare.
            If FormJctObj.JPump.FourQuadSource = -1 Then drawCurve = False
            If Not (CurrentJctIndex > 0) Then drawCurve = False

            'Get pipe liquid density info
            '**************************************************************
            tempPipeIndx = FormJctObj.PipeIndex(1)
            ' Density comes from the pipe at PipeIndex(1). An index of 0 means there is no pipe,
            ' Rho stays 0, and the graph is skipped.
            If tempPipeIndx = 0 Then
                drawCurve = False
            Else
                ' A zero rho is worked out once and cached on the pipe object, so later calls
                ' reuse it. With variable properties, the pipe's own fluid density wins when its
                ' units exist and ConstantDensity is 0; otherwise the system density is used.
                ' Without variable properties, only a positive system density with known units is
                ' accepted.
                If PipeObj(tempPipeIndx).rho = 0 Then
                    If Not (ComponentData.SystemData.VariableProperties = 0) Then
                        With PipeObj(tempPipeIndx)
                            If UnitsExist(.FluidDensityUnits) And ComponentData.SystemData.ConstantDensity = 0 Then
                                .rho = .FluidDensity * Convert_To_lbm_ft3(.FluidDensityUnits)
                            ElseIf UnitsExist(ComponentData.SystemData.DensityUnits) Then
                                .rho = ComponentData.SystemData.Density * Convert_To_lbm_ft3(ComponentData.SystemData.DensityUnits)
                            End If
                        End With
                        ' Neither the pipe nor the system gave a density (for example, no valid
                        ' units on either), so volumetric and mass flows cannot be related.
                        If PipeObj(tempPipeIndx).rho = 0 Then
                            drawCurve = False
                        End If
                    ElseIf UnitsExist(ComponentData.SystemData.DensityUnits) And ComponentData.SystemData.Density > 0 Then
                        PipeObj(tempPipeIndx).rho = ComponentData.SystemData.Density * Convert_To_lbm_ft3(ComponentData.SystemData.DensityUnits)
                    Else
                        drawCurve = False
                    End If
                End If
            End If

            If drawCurve Then
                ' Rho is in the units produced by Convert_To_lbm_ft3. It stays 0 when drawCurve
                ' has already been cleared.
                Rho = PipeObj(tempPipeIndx).rho
            End If

            ' The form's current configuration. Its CurveFitType decides, throughout the method,
            ' whether raw points or polynomial fits are plotted.
            tempPumpConfig = FormJctObj.JPump.PumpConfig(FormJctObj.JPump.CurrentConfig)
            TempRawData = New RawDataSet
            With TempRawData
                ' Two Y groups: group 1 receives the pump's own curve and group 2 the
                ' four-quadrant curve.
                .ResetNumYGroups(2)
            End With

            ' The per-configuration raw data is built only when none exists yet. The search then
            ' takes the first entry whose configuration index matches the current one and leaves 0
            ' when none does.
            If NumTempRawData = 0 Then SetupConfigRawData()
            TempRawDataIndex = 0
            For i = 1 To NumTempRawData
                If mvarRawDataConfigIndex(i) = FormJctObj.JPump.CurrentConfig Then
                    TempRawDataIndex = i
                    Exit For
                End If
            Next
            'Get curve fit constants and the pump flow, pressure and power types
            '**************************************************************
            If Not tempPumpConfig.CurveFitType = 2 Then
                ' Curve-fit type 2 plots raw points, so coefficients are copied only for the
                ' polynomial types. The head and efficiency counts are kept apart because the two
                ' fits can have different orders.
                NoCurveFitConsts = tempPumpConfig.NumCurveFitConsts
                For i = 0 To NoCurveFitConsts - 1
                    CurveConsts(i) = tempPumpConfig.CurveFitConstant(i)
                Next
                NoEffCurveFitConsts = tempPumpConfig.NumEffCurveFitConsts
                For i = 0 To NoEffCurveFitConsts - 1
                    EffCurveConsts(i) = tempPumpConfig.EffCurveFitConstant(i)
                Next
            End If
            FlowType = FormJctObj.JPump.FlowType
            PressureType = FormJctObj.JPump.PressureType
            PowerType = FormJctObj.JPump.PowerType
            ' Snapshot of the global pump, taken before the With block below overwrites it. Both
            ' exit paths copy it back, so it must stay ahead of any change to
            ' JctObj(CurrentJctIndex).
            Temp4QJct = New CodeBase.JunctionCommon
            With Temp4QJct
                .InitializeJctType(17)
                .JPump.CopyJctTypeFrom(JctObj(CurrentJctIndex), 0)
            End With
            ' Reconfigures the live global pump as a single-speed pump with one configuration that
            ' carries the form's current curve constants, flow, pressure and power types and
            ' units. Its four-quadrant routines then evaluate the form's data instead of the
            ' stored model.
            With GlobalDeclarations.JctObj(CurrentJctIndex).JPump
                .PumpType = 0 'Single speed
                .ClearConfigs()
                .AddPumpConfig()
                .CurrentConfig = 1
                .PumpConfig(.CurrentConfig).CopyCurveConstantsFrom(FormJctObj, FormJctObj.JPump.CurrentConfig)
                ' When the configuration's raw data file is registered (index above 0), the graph
                ' limit becomes that data set's largest flow. Otherwise MaxGraphX is left
                ' unchanged.
                Dim temp4QDataSetIndx As Integer = ComponentData.RawDataManager.GetDataSetIndex(FormJctObj.JPump.PumpConfig(FormJctObj.JPump.CurrentConfig).RawDataFileName)
                If temp4QDataSetIndx > 0 Then
                    Dim MaxMeanFlow As Single = CSng(ComponentData.RawDataManager(temp4QDataSetIndx).GetMaxXValue())
                    .PumpConfig(.CurrentConfig).MaxGraphX = MaxMeanFlow
                End If
                .FlowType = FormJctObj.JPump.FlowType
                .FlowUnits = FormJctObj.JPump.FlowUnits
                .PressureType = FormJctObj.JPump.PressureType
                .PressureUnits = FormJctObj.JPump.PressureUnits
                .PowerType = FormJctObj.JPump.PowerType
                .PowerUnits = FormJctObj.JPump.PowerUnits
                ' Points the temporary configuration at the form's working raw data entry found
                ' above. The BEP user values are carried over with it.
                .PumpConfig(.CurrentConfig).RawDataFileName = mvarTempRawDataObj(TempRawDataIndex).RefKey
                .PumpConfig(.CurrentConfig).BEPUser = FormJctObj.JPump.PumpConfig(FormJctObj.JPump.CurrentConfig).BEPUser
                .PumpConfig(.CurrentConfig).BEPUserUnits = FormJctObj.JPump.PumpConfig(FormJctObj.JPump.CurrentConfig).BEPUserUnits
                ' Curve data must be set up before UpdateBEP, and both must run before GetBEP
                ' reads the best-efficiency flow below.
                .SetupPumpCurveData()
                .UpdateBEP(.CurrentConfig, 0, -1.0F, 0.0F)
                .Speed = 1
                .SpeedSolver = 1
                'make sure all the bep etc are set for purposes of temporary full speed.
                .RatedPumpSpeedRPM = CommonNumbers.CSingle(TXT_RatedPumpSpeedRPM.Text, False, False)

                ' The default operating point is the full-speed best-efficiency flow. The
                ' transform mode then replaces it: 1 takes the trackbar, 0 keeps the BEP, and 2
                ' takes a user-entered flow.
                ForcedOP = .GetBEP(Graph.AORPORProcessor.PumpSpeedEnum.FullSpeed)
                If FormJctObj.JPump.FourQuadEntry_TransformType = 1 Then
                    If FormJctObj.JPump.FlowType = 0 Then
                        ' The trackbar value is in the pump's volumetric flow units and is
                        ' converted to gal/min.
                        ForcedOP = TRK_4QOP.Value * Units_Mod.GetConversionFactor(4, FormJctObj.JPump.FlowUnits, "gal/min")
                    Else
                        ' Mass flow in lbm/min divided by Rho gives ft3/min, which is then
                        ' converted to gal/min. With Rho at 0 the result is infinite or NaN, and
                        ' the checks below reject it.
                        ForcedOP = TRK_4QOP.Value * Units_Mod.GetConversionFactor(5, FormJctObj.JPump.FlowUnits, "lbm/min") / Rho * Units_Mod.GetConversionFactor(4, "ft3/min", "gal/min")
                    End If
                ElseIf FormJctObj.JPump.FourQuadEntry_TransformType = 0 Then
                    ForcedOP = .GetBEP(Graph.AORPORProcessor.PumpSpeedEnum.FullSpeed)
                ElseIf FormJctObj.JPump.FourQuadEntry_TransformType = 2 Then
                    ' The transform flow must be non-empty, numeric and not negative, and any
                    ' failure falls back to the BEP. A flow of 0 passes here but is then rejected
                    ' by the ForcedOP <= 0 test.
                    Dim isvalid As Boolean = True
                    If Not String.IsNullOrEmpty(CStr(FormJctObj.JPump.FourQuadEntry_TransformFlow)) Then
                        If IsNumeric(FormJctObj.JPump.FourQuadEntry_TransformFlow) Then
                            If CommonNumbers.CSingle(CStr(FormJctObj.JPump.FourQuadEntry_TransformFlow), False, False) < 0 Then isvalid = False
                        Else
                            isvalid = False
                        End If
                    Else
                        isvalid = False
                    End If
                    If isvalid Then
                        If FormJctObj.JPump.FourQuadEntry_TransformFlowType = 0 Then
                            ' The user flow is in the model's preferred volumetric or mass units,
                            ' not the pump's own units, so the conversion starts from
                            ' PreferredUnits.
                            ForcedOP = FormJctObj.JPump.FourQuadEntry_TransformFlow * Units_Mod.GetConversionFactor(4, ComponentData.ParameterData.PreferredUnits(4), "gal/min")
                        Else
                            ForcedOP = FormJctObj.JPump.FourQuadEntry_TransformFlow * Units_Mod.GetConversionFactor(5, ComponentData.ParameterData.PreferredUnits(5), "lbm/min") / Rho * Units_Mod.GetConversionFactor(4, "ft3/min", "gal/min")
                        End If
                    Else
                        ForcedOP = .GetBEP(Graph.AORPORProcessor.PumpSpeedEnum.FullSpeed)
                    End If
                End If
                ' A non-positive, infinite or NaN operating point gives no usable transform, so
                ' the graph is skipped. The remaining setup still runs before the restore.
                If ForcedOP <= 0 Then
                    drawCurve = False
                ElseIf Single.IsInfinity(ForcedOP) Or Single.IsNaN(ForcedOP) Then
                    drawCurve = False
                End If
                .FourQuadSource = FormJctObj.JPump.FourQuadSource
                ' temp4QData, the form's working four-quadrant data, is copied into the temporary
                ' pump together with its angle type and increment count.
                .FourQuadData.CopyMeFrom(temp4QData)
                .FourQuadDataAngleType = FormJctObj.JPump.FourQuadDataAngleType
                .NumAngleIncr = FormJctObj.JPump.NumAngleIncr

                ' Rated data is built only when the operating point is valid. The trackbar and
                ' user modes pass ForcedOP explicitly, while the BEP mode passes 0 with the other
                ' flag set.
                If drawCurve Then
                    If FormJctObj.JPump.FourQuadEntry_TransformType <> 0 Then
                        .SetupPumpRatedData(True, False, ForcedOP)
                    Else
                        .SetupPumpRatedData(True, True, 0)
                    End If
                End If

            End With
            If drawCurve = True Then
                ' The X range runs to MaxGraphX and is stretched to 1.25 times the BEP flow when
                ' the BEP lies beyond it. For example, MaxGraphX 400 with a BEP of 800 gives 1000.
                MaxXValue = tempPumpConfig.MaxGraphX
                If MaxXValue < GlobalDeclarations.JctObj(CurrentJctIndex).JPump.BEP_Flow Then
                    MaxXValue = 1.25 * GlobalDeclarations.JctObj(CurrentJctIndex).JPump.BEP_Flow
                End If

                ' Raw mode keeps the flow of each row whose plotted column is above the
                ' GetSpecialOutputFlags(0, True) threshold. Xvalues is 1-based and NumQPoints
                ' counts the kept rows. For example, flows 0, 100 and 200 with head missing at 100
                ' give Xvalues(1)=0, Xvalues(2)=200 and NumQPoints=2.
                If tempPumpConfig.CurveFitType = 2 Then
                    ReDim Xvalues(mvarTempRawDataObj(TempRawDataIndex).NumDataPoints)
                    NumQPoints = 0
                    For i = 1 To mvarTempRawDataObj(TempRawDataIndex).NumDataPoints
                        If compareType = 1 And mvarTempRawDataObj(TempRawDataIndex).YValue(i, 1) > Common_Mod.GetSpecialOutputFlags(0, True) Then
                            NumQPoints = NumQPoints + 1
                            Xvalues(NumQPoints) = mvarTempRawDataObj(TempRawDataIndex).XValue(i)
                        ElseIf compareType = 2 And mvarTempRawDataObj(TempRawDataIndex).YValue(i, 3) > Common_Mod.GetSpecialOutputFlags(0, True) Then
                            If PowerType = 0 Then
                                NumQPoints = NumQPoints + 1
                                Xvalues(NumQPoints) = mvarTempRawDataObj(TempRawDataIndex).XValue(i)
                            ElseIf Not mvarTempRawDataObj(TempRawDataIndex).YValue(i, 3) = 0 Then
                                NumQPoints = NumQPoints + 1
                                Xvalues(NumQPoints) = mvarTempRawDataObj(TempRawDataIndex).XValue(i)
                            End If
                        ElseIf compareType = 3 And mvarTempRawDataObj(TempRawDataIndex).YValue(i, 3) > Common_Mod.GetSpecialOutputFlags(0, True) Then
                            If PowerType = 1 Then
                                NumQPoints = NumQPoints + 1
                                Xvalues(NumQPoints) = mvarTempRawDataObj(TempRawDataIndex).XValue(i)
                            ElseIf Not mvarTempRawDataObj(TempRawDataIndex).YValue(i, 3) = 0 Then
                                NumQPoints = NumQPoints + 1
                                Xvalues(NumQPoints) = mvarTempRawDataObj(TempRawDataIndex).XValue(i)
                            End If
                        End If
                    Next

                Else
                    ' Fit mode samples evenly from 0. The count is the model's table limit plus
                    ' one, and 1000 once that limit reaches 1001. For example, a limit of 49 gives
                    ' 50 points at (i-1)*MaxX/50, so MaxX 500 yields 0, 10, …, 490, and the last
                    ' sample stops one step short of MaxX.
                    If ComponentData.ParameterData.MaxDataPointsInTablesThisModel < 1001 Then
                        NumQPoints = ComponentData.ParameterData.MaxDataPointsInTablesThisModel + 1
                    Else
                        NumQPoints = 1000
                    End If
                    ReDim Xvalues(NumQPoints)
                    For i = 1 To NumQPoints
                        Xvalues(i) = (CSng(i - 1) * MaxXValue / NumQPoints)
                    Next
                End If
                ' Seeds the solver coefficient arrays from the configuration's own fits, so the
                ' impeller adjustment below starts from the unadjusted constants.
                tempPumpConfig2 = FormJctObj.JPump.PumpConfig(FormJctObj.JPump.CurrentConfig)
                If Not IsNothing(tempPumpConfig2) Then
                    For i = 0 To FormJctObj.JPump.PumpConfig(FormJctObj.JPump.CurrentConfig).NumCurveFitConsts - 1
                        tempPumpConfig2.CurveFitConstantSolver(i) = tempPumpConfig2.CurveFitConstant(i)
                        tempPumpConfig2.EffCurveFitConstantSolver(i) = tempPumpConfig2.EffCurveFitConstant(i)
                        tempPumpConfig2.NPSHCurveFitConstantSolver(i) = tempPumpConfig2(i)
                    Next
                End If
                ' Applies the impeller-ratio scaling. Raw mode rescales copies of the raw set into
                ' the adjusted data sets. The efficiency copy is adjusted only when efficiency
                ' data exists and PowerType is 0.
                With FormJctObj.JPump
                    If .CurrentConfig > 0 Then
                        If .PumpConfig(.CurrentConfig).CurveFitType = 2 Then
                            If NumTempRawData = 0 Then SetupConfigRawData()
                            If TempRawDataIndex > 0 Then
                                tempRawDataimpAdjusted = mvarTempRawDataObj(TempRawDataIndex)
                                pressurDataImpAdjusted.CopyMeFrom(tempRawDataimpAdjusted)
                                efficiencyDataImpAdjusted.CopyMeFrom(tempRawDataimpAdjusted)
                            End If
                        End If
                    End If
                    If .PumpConfig(.CurrentConfig).CurveFitType = 2 Then
                        .AdjustRawDataForPumpFormPlot(tempRawDataimpAdjusted, pressurDataImpAdjusted, False, True, 1.0F, tempSpeedRatio, .PumpCH, .PumpCQ, .PumpCE, .PumpConfig(.CurrentConfig).NPSHAffinityExponent)
                        If .EfficiencyDataExists(0) And .PowerType = 0 Then
                            .AdjustEffDataForPumpFormPlot(tempRawDataimpAdjusted, efficiencyDataImpAdjusted, .PumpCQ, .PumpCE)
                        End If
                    Else
                        ' Fit mode writes the rescaled constants into tempPumpConfig2's solver
                        ' arrays. They are picked up further down only when tempSpeedRatio is not
                        ' 1.
                        .AdjustCurveFitsForPumpData(.PumpConfig(.CurrentConfig), tempPumpConfig2, False, True, 1.0#, tempSpeedRatio, .PumpCH, .PumpCQ, .PumpCE, .PumpConfig(.CurrentConfig).NPSHAffinityExponent)
                    End If
                End With
                If tempPumpConfig.CurveFitType = 2 Then
                    ' At ratio 1 the unadjusted raw set is plotted; otherwise the
                    ' affinity-adjusted copy is used.
                    Dim mvar_datobj As RawDataSet = If(tempSpeedRatio <> 1, pressurDataImpAdjusted, mvarTempRawDataObj(TempRawDataIndex))
                    With TempRawData
                        .XUnits = FormJctObj.JPump.FlowUnits
                        If compareType = 1 Then
                            .YUnits(1) = FormJctObj.JPump.PressureUnits
                            j = 1
                            Dim len As Integer = mvar_datobj.NumDataPoints
                            For i = 1 To len
                                ' At ratio 1, j walks Xvalues in step with the raw rows, so a row
                                ' is added only when its flow equals the next kept flow; this
                                ' relies on both lists keeping the raw order. Adjusted data
                                ' instead takes every row above the GetSpecialOutputFlags(3,
                                ' False) threshold.
                                If tempSpeedRatio = 1 Then
                                    If Xvalues(j) = mvar_datobj.XValue(i) Then
                                        TempRawData.AddXYData(Xvalues(j), mvar_datobj.YValue(i, 1), 1, 0, False)
                                        j = j + 1
                                    End If
                                ElseIf mvar_datobj.YValue(i, 1) > Common_Mod.GetSpecialOutputFlags(3, False) Then
                                    TempRawData.AddXYData(mvar_datobj.XValue(i), mvar_datobj.YValue(i, 1), 1, 0, False)
                                End If
                            Next
                        ElseIf compareType = 2 Then
                            Select Case PowerType
                                Case 1
                                    ' Derives efficiency from head, flow and the power stored in
                                    ' column 3.
                                    .YUnits(1) = ComponentData.ParameterData.PreferredUnits(22)
                                    'Time to populate raw data set
                                    '---------------------------------------------
                                    j = 1
                                    Dim len As Integer = mvar_datobj.NumDataPoints
                                    For i = 1 To len
                                        If tempSpeedRatio = 1 Then
                                            If mvar_datobj.XValue(i) = Xvalues(j) Then
                                                ' A missing head at this flow is interpolated from
                                                ' the head column of the same data set.
                                                If mvar_datobj.YValue(i, 1) > Common_Mod.GetSpecialOutputFlags(0, True) Then
                                                    Head = mvar_datobj.YValue(i, 1)
                                                Else
                                                    Head = mvar_datobj.GetInterpolatedValue(Xvalues(j), 1, True, False, 0)
                                                End If
                                                ' Head is brought to feet. A pressure goes through
                                                ' psid and PToH for pipe tempPipeIndx, and a head is
                                                ' converted directly.
                                                Select Case PressureType
                                                    Case 1
                                                        'Pressure Type = feet of Fluid dP (psid)
                                                        HbarFt = Head * Convert_To_psid(FormJctObj.JPump.PressureUnits) * PToH(tempPipeIndx, 32.17404F)
                                                    Case 0
                                                        'Pressure Type = feet of Fluid H (feet)
                                                        HbarFt = Head * Units_Mod.GetConversionFactor(0, FormJctObj.JPump.PressureUnits, "feet")
                                                End Select
                                                ' Qbar always ends as a mass flow in lbm/sec: a
                                                ' volumetric flow is converted to ft3/sec and then
                                                ' multiplied by Rho.
                                                Select Case FlowType
                                                    Case 0    'USGPM
                                                        'Convert from units to cfs
                                                        Qbar = Xvalues(j) * Units_Mod.GetConversionFactor(4, mvar_datobj.XUnits, "ft3/sec")
                                                        Qbar = Qbar * Rho
                                                    Case 1    'lb/s
                                                        Qbar = Xvalues(j) * Units_Mod.GetConversionFactor(5, mvar_datobj.XUnits, "lbm/sec")
                                                End Select

                                                ' Efficiency equals head in feet times mass flow
                                                ' times the fixed constant, divided by power in
                                                ' Btu/s, then converted from decimal to the Y units.
                                                ' Rows with zero or missing power are left out, so
                                                ' there is never a division by zero.
                                                If mvar_datobj.YValue(i, 3) <> 0 And mvar_datobj.YValue(i, 3) > Common_Mod.GetSpecialOutputFlags(0, True) Then
                                                    Head = HbarFt * Qbar * 0.00128506746 / (mvar_datobj.YValue(i, 3) * Units_Mod.Convert_To_Btu_p_s(mvar_datobj.YUnits(3)))
                                                    Head = Head * Units_Mod.Convert_From_decimal(.YUnits(1))
                                                    TempRawData.AddXYData(Xvalues(j), Head, 1, 0, False)
                                                End If
                                                j = j + 1
                                            End If
                                        ElseIf mvar_datobj.YValue(i, 3) > Common_Mod.GetSpecialOutputFlags(3, False) Then
                                            If mvar_datobj.YValue(i - 1, 1) > Common_Mod.GetSpecialOutputFlags(0, True) Then
                                                Head = mvar_datobj.YValue(i - 1, 1)
                                            Else
                                                Head = mvar_datobj.GetInterpolatedValue(mvar_datobj.XValue(i), 1, True, False, 0)
                                            End If
                                            Select Case PressureType
                                                Case 1
                                                    'Pressure Type = feet of Fluid dP (psid)
                                                    HbarFt = Head * Convert_To_psid(FormJctObj.JPump.PressureUnits) * PToH(tempPipeIndx, 32.17404F)
                                                Case 0
                                                    'Pressure Type = feet of Fluid H (feet)
                                                    HbarFt = Head * Units_Mod.GetConversionFactor(0, FormJctObj.JPump.PressureUnits, "feet")
                                            End Select
                                            Select Case FlowType
                                                Case 0    'USGPM
                                                    Qbar = mvar_datobj.XValue(i) * Units_Mod.GetConversionFactor(4, mvar_datobj.XUnits, "ft3/sec")
                                                    Qbar = Qbar * Rho
                                                Case 1    'lb/s
                                                    Qbar = mvar_datobj.XValue(i) * Units_Mod.GetConversionFactor(5, mvar_datobj.XUnits, "lbm/sec")
                                            End Select
                                            If mvar_datobj.YValue(i, 3) <> 0 And mvar_datobj.YValue(i, 3) > Common_Mod.GetSpecialOutputFlags(0, True) Then
                                                Head = HbarFt * Qbar * 0.00128506746 / (mvar_datobj.YValue(i, 3) * Units_Mod.Convert_To_Btu_p_s(FormJctObj.JPump.PowerUnits))
                                                Head = Head * Units_Mod.Convert_From_decimal(.YUnits(1))
                                                TempRawData.AddXYData(mvar_datobj.XValue(i), Head, 1, 0, False)
                                            End If
                                        End If
                                    Next  'i

                                Case 0
                                    ' With PowerType 0, column 3 holds efficiency and is plotted
                                    ' as stored, in the pump's power units.
                                    .YUnits(1) = FormJctObj.JPump.PowerUnits

                                    'Time to populate raw data set
                                    '---------------------------------------------
                                    j = 1
                                    Dim plen As Integer = mvar_datobj.NumDataPoints
                                    For i = 1 To plen
                                        If tempSpeedRatio = 1 Then
                                            If mvar_datobj.XValue(i) = Xvalues(j) Then
                                                TempRawData.AddXYData(Xvalues(j), mvar_datobj.YValue(i, 3), 1, 0, False)
                                                j = j + 1
                                            End If
                                        ElseIf mvar_datobj.YValue(i, 3) > Common_Mod.GetSpecialOutputFlags(3, False) Then
                                            TempRawData.AddXYData(mvar_datobj.XValue(i), mvar_datobj.YValue(i, 3), 1, 0, False)
                                        End If
                                    Next  'i
                            End Select
                        Else
                            Select Case PowerType
                                Case 1
                                    ' With PowerType 1, column 3 holds power and is plotted as
                                    ' stored.
                                    .YUnits(1) = FormJctObj.JPump.PowerUnits
                                    'Time to populate raw data set
                                    '---------------------------------------------
                                    j = 1
                                    Dim len As Integer = mvar_datobj.NumDataPoints
                                    For i = 1 To len
                                        If tempSpeedRatio = 1 Then
                                            If mvar_datobj.XValue(i) = Xvalues(j) Then
                                                TempRawData.AddXYData(Xvalues(j), mvar_datobj.YValue(i, 3), 1, 0, False)
                                                j = j + 1
                                            End If
                                        ElseIf mvar_datobj.YValue(i, 3) > Common_Mod.GetSpecialOutputFlags(3, False) Then
                                            TempRawData.AddXYData(mvar_datobj.XValue(i), mvar_datobj.YValue(i, 3), 1, 0, False)
                                        End If
                                    Next 'i

                                Case 0
                                    ' Derives power from head, flow and the efficiency stored in
                                    ' column 3. The Y units come from the preferred power category
                                    ' that the caption also uses.
                                    .YUnits(1) = ComponentData.ParameterData.PreferredUnits(9)
                                    'Time to populate raw data set
                                    '---------------------------------------------
                                    j = 1
                                    Dim plen As Integer = mvar_datobj.NumDataPoints
                                    For i = 1 To plen
                                        If tempSpeedRatio = 1 Then
                                            If mvar_datobj.XValue(i) = Xvalues(j) Then
                                                If mvar_datobj.YValue(i, 1) > Common_Mod.GetSpecialOutputFlags(0, True) Then
                                                    Head = mvar_datobj.YValue(i, 1)
                                                Else
                                                    Head = mvar_datobj.GetInterpolatedValue(Xvalues(j), 1, True, False, 0)
                                                End If
                                                Select Case PressureType
                                                    Case 1
                                                        'Pressure Type = feet of Fluid dP (psid)
                                                        HbarFt = Head * Convert_To_psid(FormJctObj.JPump.PressureUnits) * PToH(tempPipeIndx, 32.17404F)
                                                    Case 0
                                                        'Pressure Type = feet of Fluid H (feet)
                                                        HbarFt = Head * Units_Mod.GetConversionFactor(0, FormJctObj.JPump.PressureUnits, "feet")
                                                End Select
                                                Select Case FlowType
                                                    Case 0    'USGPM
                                                        'Convert from units (gpm, gph) to cfs
                                                        Qbar = Xvalues(j) * Units_Mod.GetConversionFactor(4, mvar_datobj.XUnits, "ft3/sec")
                                                        Qbar = Qbar * Rho
                                                    Case 1    'lb/s
                                                        Qbar = Xvalues(j) * Units_Mod.GetConversionFactor(5, mvar_datobj.XUnits, "lbm/sec")
                                                End Select

                                                If mvar_datobj.YValue(i, 3) <> 0 And mvar_datobj.YValue(i, 3) > Common_Mod.GetSpecialOutputFlags(0, True) Then
                                                    ' Power in Btu/s equals head in feet times mass flow
                                                    ' times the fixed constant, divided by efficiency as
                                                    ' a decimal. The result is then converted into the Y
                                                    ' units, and rows with zero efficiency are skipped.
                                                    Head = HbarFt * Qbar * 0.00128506746 / (mvar_datobj.YValue(i, 3) * Units_Mod.Convert_To_Decimal(mvar_datobj.YUnits(3)))
                                                    Head = Head * Units_Mod.Convert_From_Btu_p_s(.YUnits(1))
                                                    TempRawData.AddXYData(Xvalues(j), Head, 1, 0, False)
                                                End If
                                                j = j + 1
                                            End If
                                        ElseIf mvar_datobj.YValue(i, 3) > Common_Mod.GetSpecialOutputFlags(3, False) Then
                                            If mvar_datobj.YValue(i - 1, 1) > Common_Mod.GetSpecialOutputFlags(0, True) Then
                                                Head = mvar_datobj.YValue(i - 1, 1)
                                            Else
                                                Head = mvar_datobj.GetInterpolatedValue(mvar_datobj.XValue(i), 1, True, False, 0)
                                            End If
                                            Select Case PressureType
                                                Case 1
                                                    'Pressure Type = feet of Fluid dP (psid)
                                                    HbarFt = Head * Convert_To_psid(FormJctObj.JPump.PressureUnits) * PToH(tempPipeIndx, 32.17404F)
                                                Case 0
                                                    'Pressure Type = feet of Fluid H (feet)
                                                    HbarFt = Head * Units_Mod.GetConversionFactor(0, FormJctObj.JPump.PressureUnits, "feet")
                                            End Select
                                            Select Case FlowType
                                                Case 0    'USGPM
                                                    Qbar = mvar_datobj.XValue(i) * Units_Mod.GetConversionFactor(4, mvar_datobj.XUnits, "ft3/sec")
                                                    Qbar = Qbar * Rho
                                                Case 1    'lb/s
                                                    Qbar = mvar_datobj.XValue(i) * Units_Mod.GetConversionFactor(5, mvar_datobj.XUnits, "lbm/sec")
                                            End Select
                                            If mvar_datobj.YValue(i, 3) <> 0 And mvar_datobj.YValue(i, 3) > Common_Mod.GetSpecialOutputFlags(0, True) Then
                                                Head = HbarFt * Qbar * 0.00128506746 / (mvar_datobj.YValue(i, 3) * Units_Mod.Convert_To_Decimal(ComponentData.ParameterData.PreferredUnits(22)))
                                                Head = Head * Units_Mod.Convert_From_Btu_p_s(.YUnits(1))
                                                TempRawData.AddXYData(mvar_datobj.XValue(i), Head, 1, 0, False)
                                            End If
                                        End If
                                    Next 'i
                            End Select

                        End If
                    End With
                Else
                    'Now get the eta and h values using the adjusted solver rated values.

                    If tempSpeedRatio <> 1 Then
                        ' In fit mode with a ratio other than 1, the rescaled solver constants
                        ' replace the copied ones. At ratio 1 the unadjusted fits are evaluated as
                        ' copied.
                        With FormJctObj.JPump
                            For i = 0 To .PumpConfig(.CurrentConfig).NumCurveFitConsts - 1
                                CurveConsts(i) = tempPumpConfig2.CurveFitConstantSolver(i)
                            Next

                            For i = 0 To .PumpConfig(.CurrentConfig).NumEffCurveFitConsts - 1
                                EffCurveConsts(i) = tempPumpConfig2.EffCurveFitConstantSolver(i)
                            Next

                        End With

                    End If


                    Dim tempRawDataimp As RawDataSet = mvarTempRawDataObj(TempRawDataIndex)
                    With TempRawData
                        .XUnits = FormJctObj.JPump.FlowUnits
                        If compareType = 1 Then
                            .YUnits(1) = FormJctObj.JPump.PressureUnits
                            ' Evaluates the head fit as c0 + c1·Q + c2·Q² + …. Math.Pow(0, 0) is
                            ' 1, so Q = 0 returns c0. For example, constants 100, 0 and -0.001 at
                            ' Q = 200 give 100 - 40 = 60.
                            For j = 1 To NumQPoints
                                Head = 0
                                For i = 0 To NoCurveFitConsts - 1
                                    Head = Head + CurveConsts(i) * Math.Pow(Xvalues(j), i)
                                Next
                                TempRawData.AddXYData(Xvalues(j), Head, 1, 0, False)
                            Next
                        ElseIf compareType = 2 Then
                            Select Case PowerType
                                Case 1 'Power
                                    ' With PowerType 1 the second fit describes power, so
                                    ' efficiency is derived from fitted head and fitted power with
                                    ' the same formula as the raw path.
                                    .YUnits(1) = ComponentData.ParameterData.PreferredUnits(22)
                                    For j = 1 To NumQPoints
                                        Head = 0
                                        For i = 0 To NoCurveFitConsts - 1
                                            Head = Head + CurveConsts(i) * Math.Pow(Xvalues(j), i)
                                        Next

                                        Select Case PressureType
                                            Case 1
                                                'Pressure Type = feet of Fluid dP (psid)
                                                HbarFt = Head * Convert_To_psid(FormJctObj.JPump.PressureUnits) * PToH(tempPipeIndx, 32.17404F)
                                            Case 0
                                                'Pressure Type = feet of Fluid H (feet)
                                                HbarFt = Head * Units_Mod.GetConversionFactor(0, FormJctObj.JPump.PressureUnits, "feet")
                                        End Select
                                        Select Case FlowType
                                            Case 0    'USGPM
                                                'Convert from units (gpm, gph) to cfs
                                                Qbar = Xvalues(j) * Units_Mod.GetConversionFactor(4, .XUnits, "ft3/sec")
                                                Qbar = Qbar * Rho
                                            Case 1    'lb/s
                                                Qbar = Xvalues(j) * Units_Mod.GetConversionFactor(5, .XUnits, "lbm/sec")
                                        End Select
                                        'Now calculate the power
                                        Head = 0
                                        For i = 0 To NoEffCurveFitConsts - 1
                                            Head = Head + EffCurveConsts(i) * Math.Pow(Xvalues(j), i)
                                        Next
                                        Head = HbarFt * Qbar * 0.00128506746 / (Head * Units_Mod.Convert_To_Btu_p_s(FormJctObj.JPump.PowerUnits))

                                        'convert efficiency from decimal to TempRawData.YUnits(1),
                                        'already selected as 'decimal' or 'percent'.
                                        Head = Head * Units_Mod.Convert_From_decimal(.YUnits(1))
                                        TempRawData.AddXYData(Xvalues(j), Head, 1, 0, False)
                                    Next
                                Case 0 'Total H
                                    ' With PowerType 0 the second fit describes efficiency and is
                                    ' plotted directly.
                                    .YUnits(1) = FormJctObj.JPump.PowerUnits
                                    For j = 1 To NumQPoints
                                        Head = 0
                                        For i = 0 To NoEffCurveFitConsts - 1
                                            Head = Head + EffCurveConsts(i) * Math.Pow(Xvalues(j), i)
                                        Next
                                        TempRawData.AddXYData(Xvalues(j), Head, 1, 0, False)
                                    Next
                            End Select
                        Else
                            Select Case PowerType
                                Case 1

                                    ' With PowerType 1 the second fit describes power and is
                                    ' plotted directly.
                                    .YUnits(1) = FormJctObj.JPump.PowerUnits
                                    For j = 1 To NumQPoints
                                        Head = 0
                                        For i = 0 To NoEffCurveFitConsts - 1
                                            Head = Head + EffCurveConsts(i) * Math.Pow(Xvalues(j), i)
                                        Next

                                        TempRawData.AddXYData(Xvalues(j), Head, 1, 0, False)
                                    Next

                                Case 0
                                    ' Derives power from fitted head and fitted efficiency with
                                    ' the same formula as the raw path, then converts it from
                                    ' Btu/s into the preferred power units.
                                    .YUnits(1) = ComponentData.ParameterData.PreferredUnits(9)
                                    For j = 1 To NumQPoints
                                        Head = 0
                                        For i = 0 To NoCurveFitConsts - 1
                                            Head = Head + CurveConsts(i) * Math.Pow(Xvalues(j), i)
                                        Next
                                        Select Case PressureType
                                            Case 1
                                                'Pressure Type = feet of Fluid dP (psid)
                                                HbarFt = Head * Convert_To_psid(FormJctObj.JPump.PressureUnits) * PToH(tempPipeIndx, 32.17404F)
                                            Case 0
                                                'Pressure Type = feet of Fluid H (feet)
                                                HbarFt = Head * Units_Mod.GetConversionFactor(0, FormJctObj.JPump.PressureUnits, "feet")
                                        End Select
                                        Select Case FlowType
                                            Case 0    'USGPM
                                                'Convert from units (gpm, gph) to cfs
                                                Qbar = Xvalues(j) * Units_Mod.GetConversionFactor(4, .XUnits, "ft3/sec")
                                                Qbar = Qbar * Rho
                                            Case 1    'lb/s
                                                Qbar = Xvalues(j) * Units_Mod.GetConversionFactor(5, .XUnits, "lbm/sec")
                                        End Select
                                        Head = 0
                                        For i = 0 To NoEffCurveFitConsts - 1
                                            Head = Head + EffCurveConsts(i) * Math.Pow(Xvalues(j), i)
                                        Next

                                        Head = HbarFt * Qbar * 0.00128506746 / (Head * Units_Mod.Convert_To_Decimal(FormJctObj.JPump.PowerUnits))
                                        Head = Head * Units_Mod.Convert_From_Btu_p_s(.YUnits(1))
                                        TempRawData.AddXYData(Xvalues(j), Head, 1, 0, False)
                                    Next
                            End Select
                        End If
                    End With
                End If

                'Now add the four quadrant curve to the second data group
                '---------------------------------------------
                With TempRawData
                    ' Evaluates the four-quadrant model at every group-1 flow, so both curves
                    ' share X values. The model takes gal/min, so a mass flow is divided by Rho
                    ' and converted from ft3/sec. For example, 62.4 lbm/sec at Rho 62.4 is 1
                    ' ft3/sec, about 449 gal/min.
                    Dim len As Integer = NumQPoints
                    For i = 1 To len
                        Select Case FlowType
                            Case 0    'USGPM
                                Qgpm = Xvalues(i) * Units_Mod.GetConversionFactor(4, .XUnits, "gal/min")
                            Case 1    'lb/min
                                Qgpm = Xvalues(i) * Units_Mod.GetConversionFactor(5, .XUnits, "lbm/sec")
                                Qgpm = Qgpm / Rho * Units_Mod.GetConversionFactor(4, "ft3/sec", "gal/min")

                        End Select
                        ' Runs on the temporarily reconfigured global pump. HbarFt, Pnm and EffPc
                        ' are read straight after, so this call must set them for every flow.
                        GlobalDeclarations.JctObj(CurrentJctIndex).JPump.GetFourQuadrantPumpData(Qgpm, HbarFt, Pnm, EffPc, True, 1)

                        ' Picks the requested quantity: head in feet converted into the pressure
                        ' or head units of group 1, efficiency converted from percent, or power
                        ' converted from Btu/s.
                        Select Case compareType
                            Case 1
                                Select Case PressureType
                                    Case 1
                                        'Pressure Type = feet of Fluid (psid)
                                        Head = HbarFt * Rho * gravityConstSI * 0.0002158399718807119 * Units_Mod.GetConversionFactor(12, "psia", .YUnits(1))
                                    Case 0
                                        'Pressure Type = feet of Fluid (feet)
                                        Head = HbarFt * Units_Mod.GetConversionFactor(0, "feet", .YUnits(1))
                                End Select
                            Case 2
                                Head = EffPc * Units_Mod.GetConversionFactor(22, "Percent", .YUnits(1))
                            Case 3
                                Head = Pnm * Units_Mod.Convert_From_Btu_p_s(.YUnits(1))
                        End Select
                        ' Group 2 takes the same X as group 1, so the two curves line up point by
                        ' point.
                        .AddXYData(Xvalues(i), Head, 2, i, False)
                    Next
                End With
                'Now convert the 4Q OP to the graph units
                '---------------------------------------------------
                Select Case FlowType
                    Case 0    'USGPM
                        ForcedOP = ForcedOP * Units_Mod.Convert_From_CFS(TempRawData.XUnits)
                    Case 1    'lb/sec
                        ' With no density, the mass-flow conversion is left out instead of
                        ' multiplying by zero.
                        If Rho > 0 Then
                            ForcedOP = ForcedOP * Rho * Units_Mod.Convert_from_lbm_s(TempRawData.XUnits, -1, -1, -1)
                        End If

                End Select
                'now, update the caption
                '-----------------------------
                Select Case FormJctObj.JPump.FlowType
                    Case 0
                        ' The axis label follows the pump's flow type and the X units already set
                        ' on the data set.
                        TempXStr = "Q (" & Units_Mod.GetCustomDisplayUnit(4, TempRawData.XUnits) & ")"
                    Case 1
                        TempXStr = "m' (" & Units_Mod.GetCustomDisplayUnit(5, TempRawData.XUnits) & ")"
                End Select
                Select Case compareType
                    Case 1
                        If PressureType = 1 Then
                            TempYStr = "dP (" & Units_Mod.GetCustomDisplayUnit(6, TempRawData.YUnits(1)) & ")"
                            Title = "Junction " & FormJctObj.NumberAndName(True, 1, False) & " Pressure vs. Flow Rate Comparison"
                        Else
                            TempYStr = "dH (" & Units_Mod.GetCustomDisplayUnit(0, TempRawData.YUnits(1)) & ")"
                            Title = "Junction " & FormJctObj.NumberAndName(True, 1, False) & " Head vs. Flow Rate Comparison"
                        End If
                    Case 2
                        ' Under Option Compare Text this unit match ignores case, and a decimal
                        ' efficiency gets a bare label.
                        If TempRawData.YUnits(1) = "Decimal" Then
                            TempYStr = "Efficiency"
                        Else
                            TempYStr = "Efficiency (" & Units_Mod.GetCustomDisplayUnit(22, TempRawData.YUnits(1)) & ")"
                        End If
                        Title = "Junction " & FormJctObj.NumberAndName(True, 1, False) & " Efficiency vs. Flow Rate Comparison"
                    Case 3
                        TempYStr = "Power (" & Units_Mod.GetCustomDisplayUnit(9, TempRawData.YUnits(1)) & ")"
                        Title = "Junction " & FormJctObj.NumberAndName(True, 1, False) & " Power vs. Flow Rate Comparison"
                End Select
                ' The title records the trackbar operating point in the graph's flow units and the
                ' four-quadrant data source.
                Title = Title & vbNewLine & "Operating Point = " & FormatNum(CStr(TRK_4QOP.Value), 5, 0) & " " & TempRawData.XUnits
                ' A source entry that starts with a dash is reported as a user-specified Ns. An
                ' empty combo text makes Substring throw, and the Catch turns that into a False
                ' result.
                If CMB_FourQuadDataSource.Text.Substring(0, 1) = "-" Then
                    Title = Title & " - Ns = User Specified"
                Else
                    Title = Title & " - " & CMB_FourQuadDataSource.Text
                End If
                'Repeat for case of separate curves
                '-----------------------------------
                Dim Temp4QRawDataSet As RawDataSet
                Temp4QRawDataSet = TempRawData

                'User settable parameters
                Dim TempTitleStr As String = ""
                ' -2 selects the negative branch below, which draws group 2 on the primary Y axis.
                ' A positive index would put it on the secondary axis instead.
                Dim TempY2DataSetIndx As Integer = -2
                Dim TempY2Label As String = ""
                ' Legend names: SPC for the first series (the pump's own curve) and 4QC for the
                ' second (the four-quadrant curve).
                Dim TempY2SeriesStr As String = "SPC"
                Dim TempY2ReferenceSeries As String = "4QC"
                Dim TempTitleFontSize As Single = 1
                Dim MIN_X As Single = -1
                Dim MAX_X As Single = 100000
                Dim GridSpaceX As Single = -1
                Dim GridSpaceY As Single = -1
                Dim MAX_Y As Double
                Dim doValsInDrawData As Boolean = False
                ' Nothing is drawn when the data set has no points, but the axis titles and
                ' formatting still run.
                If Temp4QRawDataSet.NumDataPoints > 0 Then
                    doValsInDrawData = True
                End If

                If compareType = 1 Then
                    ' Head and pressure go to the curve chart, while efficiency and power share
                    ' the efficiency chart.
                    TempGraph = GRA_Curve
                ElseIf compareType = 2 Or compareType = 3 Then
                    TempGraph = GRA_Efficiency
                End If
                With TempGraph
                    ' Clearing the series first stops earlier comparisons from piling up. The
                    ' title is hidden because TempTitleStr is empty.
                    .Series.Clear()
                    .Titles(0).Text = TempTitleStr
                    If Not String.IsNullOrEmpty(TempTitleStr) Then
                        .Titles(0).Visibility = DevExpress.Utils.DefaultBoolean.True
                    Else
                        .Titles(0).Visibility = DevExpress.Utils.DefaultBoolean.False
                    End If
                    .Titles(0).Font = New System.Drawing.Font(.Titles(0).Font.FontFamily, 8.0F, System.Drawing.FontStyle.Bold)

                    ' Group 1 is drawn first, and the naming and styling below treat Series(0) as
                    ' group 1 and Series(1) as group 2.
                    If doValsInDrawData Then DrawXYDataOnGraph(TempGraph, Temp4QRawDataSet, 1, False, 1, 1, "")

                    If TempY2DataSetIndx > 0 And doValsInDrawData Then
                        If Not String.IsNullOrEmpty(TempY2Label) Then
                            TempStr = TempY2Label.Replace(vbNewLine, " ")
                        Else
                            TempStr = Temp4QRawDataSet.YUnits(TempY2DataSetIndx).Replace(vbNewLine, " ")
                        End If
                        .AxisY2.Title.Text = TempStr
                        .AxisY2.Title.Font = .AxisY.Title.Font
                        .AxisY2.Title.TextColor = .AxisY.Title.TextColor

                        DrawXYDataOnGraph(TempGraph, Temp4QRawDataSet, TempY2DataSetIndx, True, 1, 1, "")
                        If Not String.IsNullOrEmpty(TempY2SeriesStr) Then
                            .Legend.Visibility = DevExpress.Utils.DefaultBoolean.True
                            .Series(0).Name = TempY2SeriesStr
                        Else
                            .Legend.Visibility = DevExpress.Utils.DefaultBoolean.False
                        End If
                        If Not String.IsNullOrEmpty(TempY2ReferenceSeries) Then
                            .Legend.Visibility = DevExpress.Utils.DefaultBoolean.True
                            .Series(1).Name = TempY2ReferenceSeries
                        Else
                            .Legend.Visibility = DevExpress.Utils.DefaultBoolean.False
                        End If

                    ElseIf TempY2DataSetIndx < 0 And doValsInDrawData Then
                        ' Draws group 2 (the absolute value of -2) on the primary axis, with the
                        ' legend shown since both names are set.
                        DrawXYDataOnGraph(TempGraph, Temp4QRawDataSet, Math.Abs(TempY2DataSetIndx), False, 1, 1, "")
                        If Not String.IsNullOrEmpty(TempY2SeriesStr) Then
                            .Legend.Visibility = DevExpress.Utils.DefaultBoolean.True
                            .Series(0).Name = TempY2SeriesStr
                        Else
                            .Legend.Visibility = DevExpress.Utils.DefaultBoolean.False
                        End If
                        If Not String.IsNullOrEmpty(TempY2ReferenceSeries) Then
                            .Legend.Visibility = DevExpress.Utils.DefaultBoolean.True
                            .Series(1).Name = TempY2ReferenceSeries
                        Else
                            .Legend.Visibility = DevExpress.Utils.DefaultBoolean.False
                        End If
                    End If
                    ' add title
                    If Not String.IsNullOrEmpty(TempXStr) Then
                        ' An empty label falls back to the raw unit strings, and line breaks are
                        ' flattened so each axis title stays on one line.
                        TempStr = TempXStr.Replace(vbNewLine, " ")
                    Else
                        TempStr = Temp4QRawDataSet.XUnits.Replace(vbNewLine, " ")
                    End If
                    .AxisX.Title.Text = TempStr
                    .AxisX.Title.Font = New System.Drawing.Font(.AxisX.Title.Font.FontFamily, 8.0F)
                    .AxisX.Title.Visibility = DevExpress.Utils.DefaultBoolean.True

                    If Not String.IsNullOrEmpty(TempYStr) Then
                        TempStr = TempYStr.Replace(vbNewLine, " ")
                    Else
                        TempStr = Temp4QRawDataSet.YUnits(1).Replace(vbNewLine, " ")
                    End If
                    .AxisY.Title.Text = TempStr
                    .AxisY.Title.Font = New System.Drawing.Font(.AxisY.Title.Font.FontFamily, 8.0F)
                    .AxisY.Title.Visibility = DevExpress.Utils.DefaultBoolean.True

                    ' Default styles are applied first; the colours, widths, dash style and
                    ' markers set below then override them.
                    TempGraph.SetDefaultStyle(True, Nothing, Nothing)
                    TempGraph.SetDefaultLinesStyle(-1, 0)


                    If TempY2DataSetIndx > 0 Then
                        With TempGraph(1)
                            .Color = GraphPreference.GraphLineColor(1)
                            .LineStyle.Thickness = GraphPreference.GraphLineThickness(1)
                            .LineStyle.DashStyle = DevExpress.XtraCharts.DashStyle.Solid
                            .MarkerVisibility = DevExpress.Utils.DefaultBoolean.False
                        End With
                    ElseIf TempY2DataSetIndx < 0 Then
                        ' Blue for the pump's own curve and green for the four-quadrant curve.
                        ' Trackbar mode dashes the four-quadrant curve and shows the
                        ' operating-point trackbar.
                        TempGraph(0).Color = Color.Blue
                        TempGraph(1).Color = Color.Green
                        TempGraph(0).LineStyle.Thickness = 1
                        TempGraph(1).LineStyle.Thickness = 1
                        If FormJctObj.JPump.FourQuadEntry_TransformType = 1 Then
                            TempGraph(1).LineStyle.DashStyle = DevExpress.XtraCharts.DashStyle.Dash
                            Call RevealAndPlace4QOPTrackbar()
                        Else
                            TempGraph(1).LineStyle.DashStyle = DevExpress.XtraCharts.DashStyle.Solid
                        End If
                        ' Raw mode marks the actual points, with squares for the pump's data and
                        ' triangles for the four-quadrant values. Fit curves are drawn as plain
                        ' lines.
                        If tempPumpConfig.CurveFitType = 2 Then
                            TempGraph(0).LineMarkerOptions.Kind = DevExpress.XtraCharts.MarkerKind.Square
                            TempGraph(0).LineMarkerOptions.Color = Color.Blue
                            TempGraph(0).LineMarkerOptions.Size = 3
                            TempGraph(1).LineMarkerOptions.Kind = DevExpress.XtraCharts.MarkerKind.Triangle
                            TempGraph(1).LineMarkerOptions.Color = Color.Green
                            TempGraph(0).MarkerVisibility = DevExpress.Utils.DefaultBoolean.True
                            TempGraph(1).MarkerVisibility = DevExpress.Utils.DefaultBoolean.True
                        Else
                            TempGraph(1).MarkerVisibility = DevExpress.Utils.DefaultBoolean.False
                        End If

                    End If

                End With
                drawCurve = True
                ' For head and power, the Y limit is the larger maximum of the two groups. For
                ' efficiency it is 100 when the axis title contains "Percent" and 1 otherwise;
                ' String.Contains is case-sensitive whatever Option Compare says.
                If Not compareType = 2 Then
                    Dim MaxY1 As Double = CDbl(Temp4QRawDataSet.GetMaxYValue(1))
                    Dim MaxY2 As Double = CDbl(Temp4QRawDataSet.GetMaxYValue(2))
                    MAX_Y = If(MaxY1 > MaxY2, MaxY1, MaxY2)
                Else
                    If TempGraph.AxisY.Title.Text.Contains("Percent") Then
                        MAX_Y = 100.0#
                    Else
                        MAX_Y = 1.0#
                    End If
                End If
                ' Both axes start at 0 and run to the largest X in the set and to the Y limit
                ' worked out above.
                FormatGraphVisualsBestFit(TempGraph, True, 0, CDbl(Temp4QRawDataSet.GetMaxXValue()), 0, MAX_Y, 0, Double.NaN, 10, False, False)

                ' The dashed style is reapplied after the fitting call, so it is the last style
                ' set on the four-quadrant series in trackbar mode.
                If FormJctObj.JPump.FourQuadEntry_TransformType = 1 Then
                    TempGraph(1).LineStyle.DashStyle = DevExpress.XtraCharts.DashStyle.Dash
                End If
            End If
            ' Copies the snapshot back, so the global pump model is left as it was before the
            ' preview.
            If Not Temp4QJct Is Nothing Then
                GlobalDeclarations.JctObj(CurrentJctIndex).JPump.CopyJctTypeFrom(Temp4QJct, 0)
            End If
        Catch ex As Exception
            ' Any failure, such as an index outside the coefficient or raw-data arrays, gives
            ' False. The saved pump is still copied back whenever the snapshot was created.
            drawCurve = False
            If Not Temp4QJct Is Nothing Then
                GlobalDeclarations.JctObj(CurrentJctIndex).JPump.CopyJctTypeFrom(Temp4QJct, 0)
            End If
        End Try
        ' True only when every check passed and the graph was built without an exception.
        Return drawCurve

    End Function

End Class

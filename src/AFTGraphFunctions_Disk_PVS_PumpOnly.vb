' Builds the chart series for a pump-versus-system graph of one pump junction: the pump's head
' curve, optionally corrected for station piping loss, and its efficiency curve. Both functions
' sample the instruction's flow range at evenly spaced points. Each graph-unit flow is converted
' to lbm/s through the inlet pipe's density, and the pump model is evaluated at that flow. The
' head-curve builder stops each curve at the pump's runout flow and writes a point-by-point log to
' the instruction's CurveExplanation. For each speed setting it calls AddPump on the instruction's
' AOR/POR processor, then ProcessPoints for each point, then FinalizePoints.
Partial Module AFTGraphFunctions

    ''' <summary>
    ''' Returns one series per pump position in the plot list, plus a corrected series for each
    ''' position whose list includes Corrected.
    ''' </summary>
    Public Function BuildPvSSeries_SinglePump_PumpCurve(Instruction As AFTGraphInstruction_PumpvSystem, PumpTag As Integer) As Generic.List(Of AFTSeries)

        'Purpose: This is the calling function to set up the data in the series for Pump Vs System Curve - Pump Curve

        Dim Answer As Generic.List(Of AFTSeries)
        Dim JctIndex As Integer

        Dim CurveData As AFTSeries

        Dim CurvePointsPump As Generic.List(Of Single)
        Dim CurvePointsHeadPump As Generic.List(Of Single)
        Dim CurvePointsPump_Corrected As Generic.List(Of Single)
        Dim CurvePointsHeadPump_Corrected As Generic.List(Of Single)

        Dim PumpSpeedFactorLocal,
            RunoutFlowLocal,
            FlowConvFactorPump,
            FlowConvFactorAll,
            PressureConvFactor,
            DensityLocal,
            HeadFromPumpCurve,
            HeadLossForThisStationLocal_Corrected,
            PumpDischargePressureLocal_Corrected,
            PumpDischargePressureMax,
            FlowForThisData,
            LastFlowUsed,
            LastHeadUsed,
            CurveData_FlowToUse,
            CurveData_HeadToUse,
            CurveData_HeadToUse_Corrected,
            LastStoredFlowValue,
            LastStoredHeadValue,
            LastStoredHeadValue_Corrected As Single

        Dim PumpSpeedSetting As Graph.AORPORProcessor.PumpSpeedEnum

        Dim LimitedPumpCurveText As String

        Dim FlowLowLocal As Single
        Dim FlowHighLocal As Single
        Dim FlowIncrementLocal As Single

        Dim LimitReached As Boolean

        Dim HeadLossHGLData As RawDataSet

        Dim PumpDataIndex As Integer = 0

        Answer = New Generic.List(Of AFTSeries)
        JctIndex = JctIndexFromTag(PumpTag)

        ' All plotting sits inside the branch guarded by this flag, so a PumpType above zero
        ' returns an empty list.
        Dim SingleSpeedFilter As Boolean = JctObj(JctIndex).JPump.PumpType <= 0

        Dim SpeedSetInfo As AFTGraphInstruction_PumpvSystem.PumpSystemCurveSeriesSet = Instruction.PumpCurveSetByTag(PumpTag)

        Dim PumpData As GraphData_Form.JctInfo = Instruction.GetPumpData(PumpTag)

        FlowLowLocal = Instruction.FlowRange.Item2
        FlowHighLocal = Instruction.FlowRange.Item3
        ' The increment is taken from the original low end, so raising the low end below changes
        ' the real spacing. With range 0 to 100 and 11 points, the points run 10, 19, 28 and so on
        ' up to 100, spaced 9 apart.
        FlowIncrementLocal = (FlowHighLocal - FlowLowLocal) / (Instruction.NumberOfPointsPerCurve - 1)
        ' With MisaVo features off, a curve never starts at zero flow. Example: range 0 to 100
        ' with 11 points gives an increment of 10, so the first point is at 10.
        If FlowLowLocal = 0 And Not EnableMisaVoFeatures Then FlowLowLocal = FlowIncrementLocal

        ' The fluid at the pump's inlet pipe, which the flow kinds below are converted through
        DensityLocal = PipeObj(JctObj(JctIndex).PipeIndex(1)).rho
        ' Multiplying a graph-unit flow by FlowConvFactorPump gives the pump's own flow units, so
        ' the runout flow is divided by it further down. Pump FlowType 0 works in volumetric units
        ' and 1 in mass units, and a mismatch with the graph's flow kind is bridged by the inlet
        ' density. Units of "none", or any other FlowType, leave the factor at zero, which turns
        ' the runout limit off.
        With JctObj(JctIndex).JPump
            If .FlowUnits = "none" Then
                FlowConvFactorPump = 0
            Else
                Select Case .FlowType
                    Case 0
                        Select Case Instruction.FlowType
                            Case FlowTypeEnum.TYPE_VOLFLOW
                                FlowConvFactorPump = Convert_From_CFS(.FlowUnits) * Convert_To_CFS(Instruction.FlowUnits)
                            Case FlowTypeEnum.TYPE_MASSFLOW
                                FlowConvFactorPump = Convert_From_CFS(.FlowUnits) * (Convert_To_lbm_s(Instruction.FlowUnits, -1, -1) / DensityLocal)
                        End Select
                    Case 1
                        Select Case Instruction.FlowType
                            Case FlowTypeEnum.TYPE_VOLFLOW
                                FlowConvFactorPump = Convert_from_lbm_s(.FlowUnits, -1, -1, -1) * (Convert_To_CFS(Instruction.FlowUnits) * DensityLocal)
                            Case FlowTypeEnum.TYPE_MASSFLOW
                                FlowConvFactorPump = Convert_from_lbm_s(.FlowUnits, -1, -1, -1) * Convert_To_lbm_s(Instruction.FlowUnits, -1, -1)
                        End Select
                End Select
            End If
        End With

        ' The factor from the pump's psid to the graph's pressure or head units
        PressureConvFactor = If(Instruction.PressureType = PressureTypeEnum.TYPE_HGL, PToH(JctObj(JctIndex).PipeIndex(1), 32.17404F) * Convert_From_Feet(Instruction.PressureUnits), Convert_From_psid(Instruction.PressureUnits))

        ' FlowConvFactorAll maps a graph-unit flow to lbm/s, the form PumpDP, the station-loss
        ' table and the efficiency lookup take. Mass units convert directly, and volumetric units
        ' go to cubic feet per second and are then multiplied by the inlet density.
        Select Case Instruction.FlowType
            Case FlowTypeEnum.TYPE_MASSFLOW
                FlowConvFactorAll = Convert_To_lbm_s(Instruction.FlowUnits, -1, -1)
            Case FlowTypeEnum.TYPE_VOLFLOW
                FlowConvFactorAll = Convert_To_CFS(Instruction.FlowUnits) * DensityLocal
        End Select

        If SingleSpeedFilter Then

            ' Each key is a pump position, and its list holds the plot types requested for it. The
            ' first entry of that list alone decides the speed case below.
            Dim PlotList As Dictionary(Of Integer, Generic.List(Of AFTGraphInstruction_PumpvSystem.PlotType)) = SpeedSetInfo.GetCurvesToPlotByLoop(JctIndex)

            For Each PumpPosition As Integer In PlotList.Keys

                'For arrangement of AOR and POR plot series
                Dim PlotAOR As Boolean = PlotList(PumpPosition).Contains(AFTGraphInstruction_PumpvSystem.PlotType.AOR)
                Dim PlotPOR As Boolean = PlotList(PumpPosition).Contains(AFTGraphInstruction_PumpvSystem.PlotType.POR)

                Dim CurvePlotType As AFTGraphInstruction_PumpvSystem.PlotType = PlotList(PumpPosition).Item(0)


                'initialize x,y data points ar
                CurvePointsPump = New Generic.List(Of Single)
                CurvePointsHeadPump = New Generic.List(Of Single)
                CurvePointsPump_Corrected = New Generic.List(Of Single)
                CurvePointsHeadPump_Corrected = New Generic.List(Of Single)

                ' Zero means no runout limit. Only the 100% and minimum-speed cases set it, and
                ' only when FlowConvFactorPump is nonzero.
                Dim RunoutFlowLocal_Corrected As Single = 0

                Select Case CurvePlotType

                    Case AFTGraphInstruction_PumpvSystem.PlotType.CurveAt100
                        PumpSpeedFactorLocal = 1
                        PumpSpeedSetting = Graph.AORPORProcessor.PumpSpeedEnum.FullSpeed
                        RunoutFlowLocal = JctObj(JctIndex).JPump.PumpConfig(JctObj(JctIndex).JPump.CurrentConfig).RunoutFlow
                        ' Runout is converted into graph units, then scaled linearly by the speed
                        ' factor and the impeller ratio.
                        If FlowConvFactorPump <> 0 Then RunoutFlowLocal_Corrected = RunoutFlowLocal / FlowConvFactorPump * PumpSpeedFactorLocal * JctObj(JctIndex).JPump.ImpellerRatio

                    Case AFTGraphInstruction_PumpvSystem.PlotType.CurveAtMin
                        ' Only a fraction strictly between 0 and 1 is taken as the minimum speed.
                        ' Zero, one or anything larger falls back to full speed.
                        If JctObj(JctIndex).JPump.MinPumpSpeed > 0 And JctObj(JctIndex).JPump.MinPumpSpeed < 1 Then
                            PumpSpeedFactorLocal = JctObj(JctIndex).JPump.MinPumpSpeed
                        Else
                            PumpSpeedFactorLocal = 1           'Set the pump factor to 100% if the curve at 100% is desired
                        End If
                        PumpSpeedSetting = Graph.AORPORProcessor.PumpSpeedEnum.MinSpeed
                        RunoutFlowLocal = JctObj(JctIndex).JPump.PumpConfig(JctObj(JctIndex).JPump.CurrentConfig).RunoutFlow
                        ' Example: a runout of 100 pump units with FlowConvFactorPump 1, a minimum
                        ' speed of 0.8 and an impeller ratio of 0.9 gives a limit of 72 in graph
                        ' units.
                        If FlowConvFactorPump <> 0 Then RunoutFlowLocal_Corrected = RunoutFlowLocal / FlowConvFactorPump * PumpSpeedFactorLocal * JctObj(JctIndex).JPump.ImpellerRatio

                    Case Else

                        ' Any other plot type takes its speed from GetPumpSpeedLocal and leaves
                        ' the runout limit off, so its curve spans the whole flow range.
                        PumpSpeedFactorLocal = GetPumpSpeedLocal(JctIndex, False)
                        PumpSpeedSetting = Graph.AORPORProcessor.PumpSpeedEnum.None

                End Select

                LimitReached = False
                PumpDischargePressureMax = 0

                ' The pump is registered with the AOR/POR processor before any points are sent.
                ' The uncorrected set is registered first, and the corrected set is registered as
                ' well when Corrected is requested.
                If PlotAOR Or PlotPOR Then Instruction.AORPORProc.AddPump(JctIndex, PumpSpeedSetting, False, Instruction.FlowUnits, Instruction.FlowType, PumpSpeedFactorLocal)

                If PlotList(PumpPosition).Contains(AFTGraphInstruction_PumpvSystem.PlotType.Corrected) Then
                    If PlotAOR Or PlotPOR Then Instruction.AORPORProc.AddPump(JctIndex, PumpSpeedSetting, True, Instruction.FlowUnits, Instruction.FlowType, PumpSpeedFactorLocal)
                End If

                If SingleSpeedFilter Then
                    Instruction.CurveExplanation.Append(vbCr & vbCr & "PLOTTING " & PumpTypeText.ToUpper & " CURVE" & vbCr)
                End If

                Dim Counter As Integer = 1

                For PointCtr = 1 To Instruction.NumberOfPointsPerCurve

                    ' Linear spacing runs from FlowLowLocal at the first point to FlowHighLocal at
                    ' the last.
                    FlowForThisData = ((PointCtr - 1) / (Instruction.NumberOfPointsPerCurve - 1) * (FlowHighLocal - FlowLowLocal) + FlowLowLocal)

                    ' Only the first point at or beyond the runout is pulled back onto it, so the
                    ' curve ends exactly at runout. Example: with runout 50 and points 46, 55, 64,
                    ' the 55 point becomes 50, and the 64 point is handled by the runout test
                    ' further down.
                    If FlowForThisData >= RunoutFlowLocal_Corrected And RunoutFlowLocal_Corrected > 0 And LimitReached = False Then
                        FlowForThisData = RunoutFlowLocal_Corrected
                        LimitReached = True
                    End If

                    ' The pump's rise at this flow and speed, in graph units
                    HeadFromPumpCurve = CSng(PumpDP(JctIndex, FlowForThisData * FlowConvFactorAll, True, False, PumpSpeedFactorLocal, False, False) * PressureConvFactor)

                    ' A negative rise is replaced by the last non-negative point, which duplicates
                    ' that point. LastHeadUsed and LastFlowUsed are not reset between pump
                    ' positions, so this can reuse a point from an earlier position, or zero flow
                    ' and head if none came before.
                    If HeadFromPumpCurve < 0 Then
                        HeadFromPumpCurve = LastHeadUsed
                        FlowForThisData = LastFlowUsed
                    Else
                        LastHeadUsed = HeadFromPumpCurve
                        LastFlowUsed = FlowForThisData
                    End If

                    ' The log records flow and head in graph units after the runout and
                    ' negative-rise adjustments, so it matches the plotted uncorrected point up to
                    ' the runout.
                    Dim ExplanationString As String = "Graphed Data Point #" & Counter & " " & PumpTypeText & " Flow = " & FormattedNumber(FlowForThisData, FlowForThisData, FlowForThisData, -1) & " " & Instruction.FlowUnits
                    ExplanationString &= ", " & PumpTypeText & " Pressure/Head = " & FormattedNumber(HeadFromPumpCurve, HeadFromPumpCurve, HeadFromPumpCurve, -1) & " " & Instruction.PressureUnits
                    Instruction.CurveExplanation.Append(vbCr & ExplanationString)

                    If PlotList(PumpPosition).Contains(AFTGraphInstruction_PumpvSystem.PlotType.Corrected) Then

                        'Get the correct line corresponding to the flow we are using at this point:

                        Try
                            'Get the correct segment from the HGL for the flow at this point, and get interpolate the correct length value from the hgl flow to pressure segment
                            HeadLossHGLData = Instruction.PumpStationInfo(PumpDataIndex).PumpStationPipingdP

                            ' The loss is read in psid against the flow in lbm/s from the first
                            ' PumpStationInfo entry, since PumpDataIndex stays 0. If the lookup
                            ' throws, the error is ignored and the loss from the previous point,
                            ' or zero, is kept.
                            HeadLossForThisStationLocal_Corrected = HeadLossHGLData.GetInterpolatedValue(FlowForThisData * FlowConvFactorAll, 1, True, False, 0)

                        Catch ex As Exception

                        End Try

                        ' The loss is converted to graph units before subtracting. Example: a rise
                        ' of 150 with a loss of 10 psid and a PressureConvFactor of 2.31 gives 150
                        ' - 23.1 = 126.9.
                        PumpDischargePressureLocal_Corrected = HeadFromPumpCurve - HeadLossForThisStationLocal_Corrected * PressureConvFactor

                        Dim ExplanationString_PressureLoss As String = "  " & PumpTypeText & " Station Piping Loss = " & FormattedNumber(HeadLossForThisStationLocal_Corrected, HeadLossForThisStationLocal_Corrected, HeadLossForThisStationLocal_Corrected, -1) & " psid (" & FormattedNumber(HeadLossForThisStationLocal_Corrected * PressureConvFactor, HeadLossForThisStationLocal_Corrected * PressureConvFactor, HeadLossForThisStationLocal_Corrected * PressureConvFactor, -1) & " " & Instruction.PressureUnits & ")"
                        ExplanationString_PressureLoss &= " @ " & FormattedNumber(FlowForThisData * FlowConvFactorAll, FlowForThisData * FlowConvFactorAll, FlowForThisData * FlowConvFactorAll, -1) & " lbm/s (" & FormattedNumber(FlowForThisData, FlowForThisData, FlowForThisData, -1) & " " & Instruction.FlowUnits & ")"

                        Instruction.CurveExplanation.Append(vbCr & ExplanationString_PressureLoss)

                        ExplanationString = "  Corrected Data Point #" & Counter & " " & PumpTypeText & " Flow = " & FormattedNumber(FlowForThisData, FlowForThisData, FlowForThisData, -1) & " " & Instruction.FlowUnits
                        ExplanationString &= ", " & PumpTypeText & " Pressure/Head = " & FormattedNumber(PumpDischargePressureLocal_Corrected, PumpDischargePressureLocal_Corrected, PumpDischargePressureLocal_Corrected, -1) & " " & Instruction.PressureUnits
                        Instruction.CurveExplanation.Append(vbCr & ExplanationString)

                    End If

                    ' A blank line closes each point's log block, which keeps a point's corrected
                    ' lines grouped under it.
                    Instruction.CurveExplanation.AppendLine()
                    PumpDischargePressureMax = CSng(CommonNumbers.Maximum(HeadFromPumpCurve, PumpDischargePressureMax))

                    'The data for the series as it is about to be graphed ghas to depend on whether the actual flow is less than the run-out flow
                    'if the actual flow is less than the runout flow, then we will plot it as the true reading... if not, we will plot it 
                    '    at the limit of the run-out.
                    'Or, if the run out flow is invalid, we will plot it in the true values
                    If FlowForThisData <= RunoutFlowLocal_Corrected Or RunoutFlowLocal_Corrected <= 0 Then
                        CurveData_FlowToUse = FlowForThisData
                        CurveData_HeadToUse = HeadFromPumpCurve
                        LastStoredFlowValue = FlowForThisData
                        LastStoredHeadValue = HeadFromPumpCurve
                        CurveData_HeadToUse_Corrected = PumpDischargePressureLocal_Corrected
                        LastStoredHeadValue_Corrected = PumpDischargePressureLocal_Corrected
                    Else
                        ' Points past runout repeat the last stored point, so the curve keeps its
                        ' point count but stays on the runout point. With runout 50, the 64 point
                        ' is plotted again at flow 50 with the head found at 50.
                        CurveData_HeadToUse = LastStoredHeadValue
                        CurveData_FlowToUse = LastStoredFlowValue
                        CurveData_HeadToUse_Corrected = LastStoredHeadValue_Corrected
                    End If

                    CurvePointsPump.Add(CurveData_FlowToUse)
                    CurvePointsHeadPump.Add(CurveData_HeadToUse)
                    ' ProcessPoints receives the whole list built so far after every point, not
                    ' just the new point. It is called whether or not AOR or POR was requested.
                    Instruction.AORPORProc.ProcessPoints(JctIndex, CurvePointsPump, CurvePointsHeadPump, PumpSpeedSetting, False)

                    'For corrected values, repeat the process:
                    If PlotList(PumpPosition).Contains(AFTGraphInstruction_PumpvSystem.PlotType.Corrected) Then
                        ' Corrected points share the uncorrected flow and differ only in head, so
                        ' both curves have the same flows point for point.
                        CurvePointsPump_Corrected.Add(CurveData_FlowToUse)
                        CurvePointsHeadPump_Corrected.Add(CurveData_HeadToUse_Corrected)
                        Instruction.AORPORProc.ProcessPoints(JctIndex, CurvePointsPump_Corrected, CurvePointsHeadPump_Corrected, PumpSpeedSetting, True)
                    End If

                    Counter += 1

                Next

                ' After the last point, FinalizePoints is called once for the uncorrected set of
                ' this junction and speed setting.
                Instruction.AORPORProc.FinalizePoints(JctIndex, PumpSpeedSetting, False)

                ' Labels carry the junction number and the speed. The 100% label is built without
                ' the language lookup, while the minimum and other cases pass the "Curve" text
                ' through LanguageObj.
                Select Case CurvePlotType

                    Case AFTGraphInstruction_PumpvSystem.PlotType.CurveAt100
                        LimitedPumpCurveText = PumpTypeText & " Curve " & AddParen("J" & JctObj(JctIndex).Number.ToString & " @ 100%", False)

                    Case AFTGraphInstruction_PumpvSystem.PlotType.CurveAtMin
                        LimitedPumpCurveText = LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, PumpTypeText & " Curve", "", "", "", "", "", "") & " " & AddParen("J" & JctObj(JctIndex).Number.ToString & " Min @ " & JctObj(JctIndex).JPump.MinPumpSpeed * 100, False)

                    Case Else
                        If PumpSpeedFactorLocal <> 1 Then
                            LimitedPumpCurveText = LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, PumpTypeText & " Curve", "", "", "", "", "", "") & " " & AddParen("J" & JctObj(JctIndex).Number.ToString & " @ " & PumpSpeedFactorLocal * 100 & "%", False)
                        Else
                            LimitedPumpCurveText = LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, PumpTypeText & " Curve", "", "", "", "", "", "") & " " & AddParen("J" & JctObj(JctIndex).Number.ToString, False)
                        End If

                End Select

                ' The uncorrected series is added first and its corrected partner follows it when
                ' requested, so Answer holds one or two series per position, in the order the
                ' positions are enumerated.
                CurveData = New AFTSeries(LimitedPumpCurveText, CurvePointsPump, CurvePointsHeadPump, Nothing, Instruction.GraphType, 1)

                Answer.Add(CurveData)

                If PlotList(PumpPosition).Contains(AFTGraphInstruction_PumpvSystem.PlotType.Corrected) Then

                    ' Corrected labels choose their case from PumpSpeedSetting, whose values match
                    ' the plot-type cases above one for one.
                    Select Case PumpSpeedSetting

                        Case Graph.AORPORProcessor.PumpSpeedEnum.FullSpeed
                            LimitedPumpCurveText = PumpTypeText & " Curve Corrected " & AddParen("J" & JctObj(JctIndex).Number.ToString & " @ 100%", False)

                        Case Graph.AORPORProcessor.PumpSpeedEnum.MinSpeed
                            LimitedPumpCurveText = PumpTypeText & " Curve Corrected " & AddParen("J" & JctObj(JctIndex).Number.ToString & " Min @ " & JctObj(JctIndex).JPump.MinPumpSpeed * 100, False)

                        Case Else
                            If PumpSpeedFactorLocal <> 1 Then
                                LimitedPumpCurveText = PumpTypeText & " Curve Corrected " & AddParen("J" & JctObj(JctIndex).Number.ToString & " @ " & PumpSpeedFactorLocal * 100 & "%", False)
                            Else
                                LimitedPumpCurveText = PumpTypeText & " Curve Corrected " & AddParen("J" & JctObj(JctIndex).Number.ToString, False)
                            End If

                    End Select

                    CurveData = New AFTSeries(LimitedPumpCurveText, CurvePointsPump_Corrected, CurvePointsHeadPump_Corrected, Nothing, Instruction.GraphType, 1)

                    Answer.Add(CurveData)

                End If

            Next

        End If

        Return Answer

    End Function

    ''' <summary>
    ''' Returns a list holding exactly one efficiency series, sampled at the same flows as the pump
    ''' curve but without the runout cutoff or the negative-value substitution.
    ''' </summary>
    Public Function BuildPvSSeries_SinglePump_PumpEfficiencyCurve(Instruction As AFTGraphInstruction_PumpvSystem, PumpTag As Integer) As Generic.List(Of AFTSeries)

        Dim PumpSpeedFactor As Single
        Dim PointCount As Integer

        Dim FlowLow As Single
        Dim FlowHigh As Single
        Dim FlowIncrement As Single

        Dim JctIndex As Integer


        Dim PumpEfficiencyData As New Generic.List(Of AFTSeries)

        JctIndex = JctIndexFromTag(PumpTag)

        PointCount = Instruction.NumberOfPointsPerCurve

        PumpSpeedFactor = GetPumpSpeedLocal(JctIndex, False)

        FlowLow = Instruction.FlowRange.Item2
        FlowHigh = Instruction.FlowRange.Item3
        FlowIncrement = (FlowHigh - FlowLow) / (PointCount - 1)
        ' Same zero-flow rule as the pump curve: with MisaVo features off, the first point moves
        ' up by one increment.
        If FlowLow = 0 And Not EnableMisaVoFeatures Then FlowLow = FlowIncrement

        Dim FlowConvFactorAll As Single
        Dim Density As Single = PipeObj(JctObj(JctIndex).PipeIndex(1)).rho

        ' This is the same graph-units-to-lbm/s factor as in the pump curve, through the inlet
        ' pipe's density.
        Select Case Instruction.FlowType

            Case FlowTypeEnum.TYPE_MASSFLOW
                FlowConvFactorAll = Convert_To_lbm_s(Instruction.FlowUnits, -1, -1)

            Case FlowTypeEnum.TYPE_VOLFLOW
                FlowConvFactorAll = Convert_To_CFS(Instruction.FlowUnits) * Density

        End Select

        Dim PumpFlowList As New Generic.List(Of Single)
        Dim PumpEfficiencyList As New Generic.List(Of Single)

        For i = 1 To PointCount

            ' The flow stays in graph units for plotting, and only the efficiency lookup receives
            ' it in lbm/s.
            Dim PumpFlow_in_CFS As Single = (i - 1) / (PointCount - 1) * (FlowHigh - FlowLow) + FlowLow
            ' The efficiency value is multiplied by 100 and negatives are clamped to zero, so a
            ' lookup of -0.05 plots as 0 and 0.72 plots as 72.
            Dim PumpEfficiency As Single = JctObj(JctIndex).JPump.GetPumpEfficiency(PumpFlow_in_CFS * FlowConvFactorAll, True) * 100
            If PumpEfficiency < 0 Then PumpEfficiency = 0

            'Save the proper value.

            PumpFlowList.Add(PumpFlow_in_CFS)
            PumpEfficiencyList.Add(PumpEfficiency)

        Next

        ' The series is always tagged PumpVsSystemCurve rather than the instruction's GraphType.
        ' Its last argument is 2, where the pump-curve series pass 1.
        Dim CurveData As New AFTSeries(LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "Efficiency", "", "", "", "", "", "") & " " & AddParen("J" & JctObj(JctIndex).Number.ToString, False), PumpFlowList, PumpEfficiencyList, Nothing, GraphTypeEnum.PumpVsSystemCurve, 2)

        PumpEfficiencyData.Add(CurveData)

        Return PumpEfficiencyData

    End Function

End Module

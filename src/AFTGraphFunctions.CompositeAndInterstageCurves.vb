' Builds pump-versus-system graph data. It creates a composite curve for pumps whose flows are
' summed at equal dP, checks whether several pumps share identical curves, inverts a pump's dP
' curve with a damped Newton solver, and turns a bleed pump's points into plot series.
' GetCompositeCurveRawData sweeps 201 dP levels downward from the highest shutoff pressure. At
' each level it calls FindPumpFlowForGivenDP for each pump, seeding each solve with the flow found
' one level higher. It appends a trace of every step to the instruction's CurveExplanation
' builder.
Imports System.Collections.Generic
Imports System.Drawing
Imports System.Text
Imports CodeBase.GlobalDeclarations
Partial Module AFTGraphFunctions
#Region " Variables "

#End Region

    ''' <summary>
    ''' Returns a set whose group 1 holds composite flow against averaged head, and whose groups 2
    ''' onward hold each pump's share of the composite flow, one group per pump in dictionary key
    ''' order. With GetCorrectedCurve, each pump's station piping dP is subtracted inside its flow
    ''' solve.
    ''' </summary>
    Private Function GetCompositeCurveRawData(ByVal PumpWorkingDataByTag As Dictionary(Of Integer, PvS_PumpWorkingData), ByRef Instruction As AFTGraphInstruction_PumpvSystem, ByRef ErrFlag As Boolean, ByVal GetCorrectedCurve As Boolean) As RawDataSet
        Dim s As StringBuilder = Instruction.CurveExplanation
        Dim CompositeData As New RawDataSet
        Dim CompositeCurveFlowSplit As RawDataSet
        ' One Y group for the composite head plus one per pump. It is sized before the count
        ' check, so the early return still carries this layout.
        CompositeData.ResetNumYGroups(PumpWorkingDataByTag.Count + 1)
        CompositeCurveFlowSplit = New RawDataSet
        If GetCorrectedCurve Then CompositeCurveFlowSplit.ResetNumYGroups(PumpWorkingDataByTag.Count + 1)

        ' A composite needs at least two pumps, so one or none returns the empty set.
        If PumpWorkingDataByTag.Count <= 1 Then
            WriteLog()
            GetCompositeCurveRawData = CompositeData
            Exit Function
        End If

        ' Slot i in these 201-slot arrays is the dP level i/200 of the highest shutoff pressure,
        ' so 200 is the top of the curve and 0 is zero dP.
        Dim CompositeFlow(200) As Single
        Dim CompositeHead(200) As Single
        Dim FlowByTag As New Dictionary(Of Integer, Single())
        Dim FlowSplitByTag As New Dictionary(Of Integer, Single())
        Dim ShutoffPressureByTag As New Dictionary(Of Integer, Single)
        For Each Tag As Integer In PumpWorkingDataByTag.Keys
            FlowByTag.Add(Tag, New Single(200) {})
            FlowSplitByTag.Add(Tag, New Single(200) {})
            ShutoffPressureByTag.Add(Tag, 0.0)
        Next Tag

        s.AppendLine.AppendLine()
        s.AppendLine("*** Creating " & If(GetCorrectedCurve, "Corrected ", "") & "Composite " & PumpTypeText & " Curve ***")
        s.AppendLine.Append("Shutoff Pressure/Head")
        Dim MaxShutoffPressure As Single = 0.0

        For Each Tag As Integer In PumpWorkingDataByTag.Keys
            Dim PumpData As PvS_PumpWorkingData = PumpWorkingDataByTag.Item(Tag)
            With PumpData
                ' Shutoff pressure is the pump's dP at zero flow and its working speed.
                ShutoffPressureByTag.Item(Tag) = PumpDP(.PumpIndex, 0.0, True, False, .Speed, False, False)
                Dim CurrentPumpShutOffPressure As Single = ShutoffPressureByTag.Item(Tag)
                Dim line As String = vbTab & JctObj(.PumpIndex).NumberAndName(True, 1, True) & "  " & FormattedNumber(CurrentPumpShutOffPressure, CurrentPumpShutOffPressure, CurrentPumpShutOffPressure, -1) & " psid (" & FormattedNumber(CurrentPumpShutOffPressure * .FactorDPFromPSID, CurrentPumpShutOffPressure * .FactorDPFromPSID, CurrentPumpShutOffPressure * .FactorDPFromPSID, -1) & ")"
                s.Append(vbNewLine & line)
                MaxShutoffPressure = Maximum(MaxShutoffPressure, CurrentPumpShutOffPressure)
            End With
        Next Tag

        Dim CheckPumpCount As Integer = 1
        s.AppendLine.AppendLine.Append("dP(psid), [mdot, split" & If(GetCorrectedCurve, ", dPmod]", "]") & "CompFlow (graph units), CompHead (graph units)")
        ' Walks from the highest dP down so each solve can start from the flow just found one
        ' level up, where flow is smaller.
        For i As Integer = 200 To 0 Step -1
            Dim dP As Single = CSng(i / 200 * MaxShutoffPressure)
            For Each Tag As Integer In PumpWorkingDataByTag.Keys
                Dim PumpData As PvS_PumpWorkingData = PumpWorkingDataByTag.Item(Tag)
                With PumpData
                    ' Example: shutoffs of 100 and 80 psid give MaxShutoffPressure 100. At i = 200
                    ' the first pump is at its shutoff and gets flow 0, while dP 100 exceeds the
                    ' second pump's 80, so it gets -1, marking a pump that cannot deliver at this
                    ' dP.
                    If NearRealNumbers(ShutoffPressureByTag.Item(Tag), dP, 0.99999) Then
                        FlowByTag.Item(Tag)(i) = 0.0
                    ElseIf dP >= ShutoffPressureByTag.Item(Tag) Then
                        FlowByTag.Item(Tag)(i) = -1.0
                    ElseIf i = 200 Then
                        FlowByTag.Item(Tag)(i) = FindPumpFlowForGivenDP(.PumpIndex, .Speed, dP, ErrFlag, 0.0, False, Nothing)
                    ElseIf GetCorrectedCurve Then
                        FlowByTag.Item(Tag)(i) = FindPumpFlowForGivenDP(.PumpIndex, .Speed, dP, ErrFlag, FlowByTag.Item(Tag)(i + 1), GetCorrectedCurve, Instruction.GetPumpStationData(Tag).PumpStationPipingdP)
                    Else
                        FlowByTag.Item(Tag)(i) = FindPumpFlowForGivenDP(.PumpIndex, .Speed, dP, ErrFlag, FlowByTag.Item(Tag)(i + 1), False, Nothing)
                    End If
                    ' Every pump adds its dP converted to graph units, and the sum is divided by
                    ' the pump count after the loop, so the head is the mean of the per-pump
                    ' conversions.
                    CompositeHead(i) += dP * .FactorDPFromPSID
                    ' Only positive flows count, so pumps marked -1 or at shutoff add nothing.
                    ' Each flow is divided by FactorFlowToMDot to put it in graph units.
                    If FlowByTag.Item(Tag)(i) > 0.0 Then CompositeFlow(i) += CSng(FlowByTag.Item(Tag)(i) / .FactorFlowToMDot)
                End With
            Next Tag
            CompositeHead(i) /= PumpWorkingDataByTag.Count
            ' CheckPumpCount starts at 1 to force a count on the first row. Once a row has no pump
            ' marked -1 it stays 0 and is not recounted.
            If CheckPumpCount > 0 Then
                CheckPumpCount = 0
                For Each Tag As Integer In PumpWorkingDataByTag.Keys
                    If FlowByTag.Item(Tag)(i) < 0.0 Then CheckPumpCount += 1
                Next Tag
            End If

            Dim firstPump As Boolean = True
            Dim LineOfData As String = ""
            For Each Tag As Integer In PumpWorkingDataByTag.Keys
                Dim PumpData As PvS_PumpWorkingData = PumpWorkingDataByTag.Item(Tag)

                ' Splits are set as follows. A pump not delivering gets -1. When composite flow is
                ' zero, delivering pumps share evenly; in the example above, the first pump gets
                ' 1/(2-1) = 1 at i = 200. When only one pump delivers, it gets 1. Otherwise each
                ' pump gets its graph-unit flow over the composite flow.
                If FlowByTag.Item(Tag)(i) < 0.0 Then
                    FlowSplitByTag.Item(Tag)(i) = -1.0
                ElseIf CompositeFlow(i) = 0.0 Then
                    FlowSplitByTag.Item(Tag)(i) = 1.0 / (PumpWorkingDataByTag.Count - CheckPumpCount)
                ElseIf PumpWorkingDataByTag.Count - CheckPumpCount = 1 Then
                    FlowSplitByTag.Item(Tag)(i) = 1.0
                Else
                    FlowSplitByTag.Item(Tag)(i) = FlowByTag.Item(Tag)(i) / PumpData.FactorFlowToMDot / CompositeFlow(i)
                End If
                LineOfData = LineOfData & If(firstPump, "", ",    ") & FlowByTag.Item(Tag)(i).ToString & ", " & FlowSplitByTag.Item(Tag)(i).ToString
                If GetCorrectedCurve Then
                    ' Corrected runs also log the station piping dP interpolated at the pump's
                    ' flow.
                    LineOfData = LineOfData & ", " & Instruction.GetPumpStationData(Tag).PumpStationPipingdP.GetInterpolatedValue(FlowByTag.Item(Tag)(i), 1, True, False, 0).ToString
                End If
                firstPump = False
            Next Tag
            LineOfData = LineOfData & ",    " & CompositeFlow(i).ToString & ", " & CompositeHead(i).ToString
            s.Append(vbNewLine & LineOfData)
        Next i
        CompositeData.ClearAllXYData()

        ' Points are added from the top dP down, and each pump's split uses the composite flow as
        ' its X value.
        For i As Integer = 200 To 0 Step -1
            CompositeData.AddXYData(CompositeFlow(i), CompositeHead(i), 1, 0, False)
            Dim j As Integer = 1
            For Each Tag As Integer In PumpWorkingDataByTag.Keys
                CompositeData.AddXYData(CompositeFlow(i), FlowSplitByTag.Item(Tag)(i), j + 1, -1, False)
                j += 1
            Next Tag
        Next i
        GetCompositeCurveRawData = CompositeData
    End Function

    ''' <summary>
    ''' Returns True only when every pump has PumpType 0 and a nonzero CurrentConfig and, for more
    ''' than one pump, every pair passes PumpConfigurationHeadDataAreSame at the mean inlet pipe
    ''' flow. The feature flag or an empty pump set gives False.
    ''' </summary>
    Private Function CheckPumpCurvesIdentical(ByVal Instruction As AFTGraphInstruction_PumpvSystem) As Boolean
        If EnableMisaVoFeatures Then Return False

        Dim NumPumps As Integer = Instruction.PumpCurveSetByTag.Count
        ' A nonzero count converts to True; zero pumps fall to the Else and return False.
        If NumPumps Then
        Else
            Return False
        End If

        CheckPumpCurvesIdentical = True
        For Each Tag As Integer In Instruction.PumpCurveSetByTag.Keys
            Dim Index As Integer = JctIndexFromTag(Tag)
            If JctObj(Index).JPump.PumpType <> 0 Or JctObj(Index).JPump.CurrentConfig = 0 Then
                CheckPumpCurvesIdentical = False
            End If
        Next Tag
        If NumPumps <> 1 Then
            ' The comparison flow is the average of the flows in each pump's In1 pipe.
            Dim TotalPumpFlows As Double = 0.0
            For Each Tag As Integer In Instruction.PumpCurveSetByTag.Keys
                Dim Index As Integer = JctIndexFromTag(Tag)
                Dim PipeIndex As Integer = Math.Abs(JctObj(Index).PipeIndex(At.In1))
                TotalPumpFlows += PipeObj(PipeIndex).OutputFlowPipe
            Next Tag
            Dim AveragePumpFlow As Double = TotalPumpFlows / NumPumps
            ' A type or configuration failure returns here, before the pairwise head comparison.
            If Not CheckPumpCurvesIdentical Then Return False
            For Each Tag As Integer In Instruction.PumpCurveSetByTag.Keys
                Dim Index As Integer = JctIndexFromTag(Tag)
                ' Each ordered pair is compared, so every pair is checked twice, and a mismatch
                ' does not stop the loops.
                For Each Tag2 As Integer In Instruction.PumpCurveSetByTag.Keys
                    If Tag = Tag2 Then Continue For
                    Dim Index2 As Integer = JctIndexFromTag(Tag2)
                    If Not PumpConfigurationHeadDataAreSame(Index, Index2, AveragePumpFlow, 12) Then
                        CheckPumpCurvesIdentical = False
                    End If
                Next Tag2
            Next Tag
        End If
        Return CheckPumpCurvesIdentical
    End Function

    ''' <summary>
    ''' Solves for the flow at which the pump's dP at the given speed, less the station piping dP
    ''' when ShowCorrectedCurves is set, equals DPTarget. It takes damped Newton steps with a
    ''' central-difference slope until the relative change in flow is under 0.001. After 5000 outer
    ''' steps it gives up, sets ErrFlag and returns the starting guess.
    ''' </summary>
    Private Function FindPumpFlowForGivenDP(ByRef JctIndex As Integer, ByRef Speed As Single, ByRef DPTarget As Single, ByRef ErrFlag As Boolean, Optional ByRef FlowGuess As Single = 0.0, Optional ByRef ShowCorrectedCurves As Boolean = False, Optional ByRef PumpStationPipingdP As RawDataSet = Nothing) As Single
        Dim LastFlowGuess As Single
        Const ToleranceFlow As Single = 0.001
        Dim Tolerance As Single = 1000.0
        Const m As Integer = 5000
        Dim OptmCorr As Single = 0.1
        ErrFlag = False
        ' A nonpositive guess, such as the zero passed for the top row, becomes 0.01 so the ±1%
        ' slope samples are distinct.
        If FlowGuess <= 0.0 Then FlowGuess = 0.01

        Dim Flow As Double = FlowGuess
        Dim DP As Double
        Dim DP1 As Double
        Dim DP2 As Double
        Dim Flow1 As Double
        Dim Flow2 As Double
        Dim dDPdFlow As Double
        Dim n As Integer = 0
        Do Until Tolerance < ToleranceFlow Or n > m
            Incr(n)
            LastFlowGuess = CSng(Flow)
            Dim Icb As Integer = 0
            ' Looks for a point where the curve falls with flow. A zero or rising slope doubles
            ' the flow, and after 100 tries the step proceeds with whatever slope it has.
            Do
                Icb = Icb + 1
                DP = PumpDP(JctIndex, Flow, True, False, Speed, False, False) - DPTarget
                If ShowCorrectedCurves Then
                    DP -= PumpStationPipingdP.GetInterpolatedValue(CSng(Flow), 1, True, False, 0)
                End If
                ' The slope comes from points 1% either side of the current flow.
                Flow1 = Flow * 1.01
                Flow2 = Flow * 0.99
                DP1 = PumpDP(JctIndex, Flow1, True, False, Speed, False, False)
                DP2 = PumpDP(JctIndex, Flow2, True, False, Speed, False, False)
                If ShowCorrectedCurves Then
                    DP1 -= PumpStationPipingdP.GetInterpolatedValue(Flow1, 1, True, False, 0)
                    DP2 -= PumpStationPipingdP.GetInterpolatedValue(Flow2, 1, True, False, 0)
                End If
                dDPdFlow = (DP1 - DP2) / (Flow1 - Flow2)
                If Double.IsNaN(dDPdFlow) Then dDPdFlow = 0
                '-- catch case where curve is horizontal and we hit the middle?
                If NearRealNumbers(dDPdFlow, 0.0, 0.99999) Then
                    ' A near-flat slope is retried over ±10% before being treated as a flat
                    ' region.
                    Flow1 = Flow * 1.1
                    Flow2 = Flow * 0.9
                    DP1 = PumpDP(JctIndex, Flow1, True, False, Speed, False, False)
                    DP2 = PumpDP(JctIndex, Flow2, True, False, Speed, False, False)
                    If ShowCorrectedCurves Then
                        DP1 -= PumpStationPipingdP.GetInterpolatedValue(Flow1, 1, True, False, 0)
                        DP2 -= PumpStationPipingdP.GetInterpolatedValue(Flow2, 1, True, False, 0)
                    End If
                    dDPdFlow = (DP1 - DP2) / (Flow1 - Flow2)
                    ' When the slope is still flat and the guess is the 0.01 default, the solve
                    ' restarts from the current flow in the pump's Out1 pipe.
                    If NearRealNumbers(dDPdFlow, 0.0, 0.99999) And NearRealNumbers(FlowGuess, 0.01, 0.99999) Then
                        '-- initial attempt to solve at zero flow, try arbitrary initial guess
                        Flow = PipeObj(JctObj(JctIndex).PipeIndex(At.Out1)).OutputFlowPipe
                        Flow1 = Flow * 1.1
                        Flow2 = Flow * 0.9
                        DP1 = PumpDP(JctIndex, Flow1, True, False, Speed, False, False)
                        DP2 = PumpDP(JctIndex, Flow2, True, False, Speed, False, False)
                        If ShowCorrectedCurves Then
                            DP1 -= PumpStationPipingdP.GetInterpolatedValue(Flow1, 1, True, False, 0)
                            DP2 -= PumpStationPipingdP.GetInterpolatedValue(Flow2, 1, True, False, 0)
                        End If
                        dDPdFlow = (DP1 - DP2) / (Flow1 - Flow2)
                    End If
                    ' ErrFlag is cleared on entry, so this message appears at most once per call.
                    If NearRealNumbers(dDPdFlow, 0.0, 0.99999) And Not ErrFlag Then
                        ShowMessage("Error calculating composite " & PumpTypeText & " curve for " & JctObj(JctIndex).NumberAndName(True, 1, True) & ". The " & PumpTypeText & " head curve has a region that is flat which cannot be solved with this graphing method. If you change the " & PumpTypeText & " data slghtly to make it sloped it may resolve this error.", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Nothing, CType(-1, HelpSource.HelpEnum), MessageBoxDefaultButton.Button1, Nothing, CType(0, MessageBoxOptions))
                        ErrFlag = True
                    End If
                End If
                ' LastFlowGuess follows each doubling, so the damping below is measured from the
                ' flow actually used for the slope.
                If dDPdFlow >= 0.0 Then
                    LastFlowGuess = CSng(Flow)
                    Flow *= 2.0
                End If
            Loop Until dDPdFlow < 0.0 Or Icb > 100
            ' Only OptmCorr of the Newton step is taken. For example, with LastFlowGuess 100 and a
            ' Newton result of 150, Flow becomes 100 + 0.1 * 50 = 105, and Tolerance is 5 / 105,
            ' about 0.048.
            Flow -= DP / dDPdFlow
            Flow = LastFlowGuess + OptmCorr * (Flow - LastFlowGuess)
            ' A step below zero restarts from 0.1 and cuts damping to 0.01 for the remaining
            ' iterations of this call.
            If Flow < 0.0 Then
                Flow = 0.1
                OptmCorr = 0.01
            End If
            If Double.IsNaN(Flow) Then Flow = 0.01
            ' Uses relative change when possible and absolute change at zero flow.
            If Flow <> 0.0 Then
                Tolerance = Math.Abs((Flow - LastFlowGuess) / Flow)
            Else
                Tolerance = Math.Abs(Flow - LastFlowGuess)
            End If
        Loop
        If n > m Then
            WriteLog()
            FindPumpFlowForGivenDP = FlowGuess
            ErrFlag = True
            Exit Function
        End If
        FindPumpFlowForGivenDP = CSng(Flow)
    End Function

    ''' <summary>
    ''' Repackages GetBleedPumpCurves output. Item 0 is the bleed head curve, item 1 the discharge
    ''' head with bleed open, and item 2 the discharge head with bleed closed. Item 3 holds the
    ''' bleed and discharge operating points, in that order.
    ''' </summary>
    Public Function BuildPvSSeries_Interstage_AllCurves(ByVal Instruction As AFTGraphInstruction_PumpvSystem) As List(Of AFTSeries)
        Dim AllPlottingSeries As New List(Of AFTSeries)
        Dim AllPoints As List(Of List(Of PointF)) = GetBleedPumpCurves(Instruction)
        Dim BleedPumpHead As List(Of PointF) = AllPoints(0)
        Dim OpenDischargeHead As List(Of PointF) = AllPoints(1)
        Dim ClosedDischargeHead As List(Of PointF) = AllPoints(2)
        Dim BleedHeadOperationPoint = AllPoints(3)(0)
        Dim DischargeHeadOperationPoint = AllPoints(3)(1)

        Dim BleedPumpHeadSeries As New AFTSeries
        Dim OpenDischargePumpSeries As New AFTSeries
        Dim ClosedDischargePumpSeries As New AFTSeries
        Dim BleedHeadOperationPointSeries As New AFTSeries
        Dim DischargeHeadOperationPointSeries As New AFTSeries
        For Each Point As PointF In BleedPumpHead
            BleedPumpHeadSeries.XData.Add(Point.X)
            BleedPumpHeadSeries.YData.Add(Point.Y)
        Next Point
        BleedPumpHeadSeries.Name = "Bleed Head"

        For Each Point As PointF In ClosedDischargeHead
            ClosedDischargePumpSeries.XData.Add(Point.X)
            ClosedDischargePumpSeries.YData.Add(Point.Y)
        Next Point
        ClosedDischargePumpSeries.Name = "Discharge Head [Bleed Closed]"

        For Each Point As PointF In OpenDischargeHead
            OpenDischargePumpSeries.XData.Add(Point.X)
            OpenDischargePumpSeries.YData.Add(Point.Y)
        Next Point
        OpenDischargePumpSeries.Name = "Discharge Head [Bleed Open]"

        BleedHeadOperationPointSeries.XData.Add(BleedHeadOperationPoint.X)
        BleedHeadOperationPointSeries.YData.Add(BleedHeadOperationPoint.Y)
        BleedHeadOperationPointSeries.Name = "Bleed Operation"

        DischargeHeadOperationPointSeries.XData.Add(DischargeHeadOperationPoint.X)
        DischargeHeadOperationPointSeries.YData.Add(DischargeHeadOperationPoint.Y)
        DischargeHeadOperationPointSeries.Name = "Discharge Operation"

        ' These records point at series positions 3 and 4, point 0, so they rely on the two
        ' operation-point series being added fourth and fifth below.
        FORMGraph.MSPRecords.Add(New Graph_UC.SeriesAndPointIndex(3, 0, BleedHeadOperationPoint.Y))
        FORMGraph.MSPRecords.Add(New Graph_UC.SeriesAndPointIndex(4, 0, DischargeHeadOperationPoint.Y))

        ' Keep this order, since the MSPRecords above refer to series by position.
        AllPlottingSeries.Add(BleedPumpHeadSeries)
        AllPlottingSeries.Add(OpenDischargePumpSeries)
        AllPlottingSeries.Add(ClosedDischargePumpSeries)
        AllPlottingSeries.Add(BleedHeadOperationPointSeries)
        AllPlottingSeries.Add(DischargeHeadOperationPointSeries)

        Return AllPlottingSeries
    End Function

End Module

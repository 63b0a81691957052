' Builds lists of AFTSeries for transient graphs by reading per-time-step values from
' TransOutFile, converting them to the requested display units, and pairing them with time values
' scaled to the X units. BuildAllTransientJunctionSeriesForScenario and
' BuildAllTransientXTSSeriesForScenario each make one series per selected junction or pipe over a
' scenario's time range. BuildProfileSeriesForScenarioAtTimeStep gathers profile series for a
' single time step from BuildAllProfileSeriesForScenario. The first two read from TransOutFile
' without opening it, so the caller must already have the scenario's file open; the profile
' builder opens it itself when asked or when no file is open. Series names can start with the
' scenario name so several scenarios can share one graph.
Option Strict Off
Option Explicit On

Imports System.IO.Path
Imports System.Windows.Forms.VisualStyles.VisualStyleElement
Imports ConversionBase
Imports DevExpress.XtraReports.UI
Imports DevExpress.XtraSpreadsheet.Model

Partial Module AFTGraphFunctions


    ''' <summary>
    ''' Returns one series per index in Instruction.JctIndices, with parameter-specific corrections
    ''' applied point by point; an empty JctIndices gives an empty list.
    ''' </summary>
    Public Function BuildAllTransientJunctionSeriesForScenario(ByVal Instruction As AFTGraphInstruction_Standard, ByVal ParamInfo As AFTGraphParameterInfo, ByVal ScenarioIndex As Integer, ByVal YAxisNum As Integer, ByVal AddScenarioText As Boolean) As List(Of AFTSeries)
        BuildAllTransientJunctionSeriesForScenario = New List(Of AFTSeries)

        Dim TimeRange = Instruction.TimeStepRangeByScenario(ScenarioIndex)
        Dim StartTimeStep = TimeRange.StartTimeSecondsByTimeStep.Key
        Dim StopTimeStep = TimeRange.StopTimeSecondsByTimeStep.Key

        Dim StartTime As Single = TimeRange.StartTimeSecondsByTimeStep.Value
        Dim StopTime As Single = TimeRange.StopTimeSecondsByTimeStep.Value

        Dim FileDataFrequency As Integer = TimeRange.FileDataFrequency

        Dim ReduceDone = False
        Dim ReduceFactor = 1
        ' Counts the stored samples between the two time steps, including both ends: steps 0 to
        ' 1000 saved every 10 steps give 1000 / 10 + 1 = 101 points, which sizes TimeArray and
        ' bounds the plotting loop.
        Dim ReducedPoints = NearLong((StopTimeStep - StartTimeStep) / FileDataFrequency + 1, False)

        Dim NumPts = Instruction.NumPlots * ReducedPoints

        ' Example: 4 plots of 101 points is 404; with a limit of 100, ReduceFactor becomes Int(404
        ' / 100) + 1 = 5.
        If NumPts / ReduceFactor > GraphMaxTotalPoints Then
            ReduceFactor = Int(NumPts / ReduceFactor / GraphMaxTotalPoints) + 1
        End If

        If ReduceFactor < 1 Then ReduceFactor = 1

        If ReduceFactor > 1 Then
            ReduceDone = True
        End If

        Dim ConversionOffset As Single = 0
        Dim ConversionFactor As Single = 1
        Dim ConversionOffsetX As Single = Convert_From_seconds(ParamInfo.XUnits)
        Dim newSeries As AFTSeries
        Dim YUnits = ParamInfo.YUnits

        ' The flow cases below pass YUnits, not ParamInfo.YUnits, to the flow conversion, so
        ' whatever this call leaves in YUnits applies there too.
        GetTransientJunctionParameterConversionFactorAndOffset(ParamInfo.ParameterID, ConversionFactor, ConversionOffset, YUnits)

        For Each JctIndex In Instruction.JctIndices
            Dim JctNumber = JctObj(JctIndex).Number

            ' The plotting loop reads from index 1 to ReducedPoints; element 0 is not plotted.
            Dim TimeArray(ReducedPoints) As Single
            Dim OutputArray(1) As Single
            Dim index As Integer
            Dim CurrentIndex As Integer

            ' Reads the junction's values between StartTime and StopTime into OutputArray and
            ' TimeArray; CurrentIndex is set only by this call and is checked next against
            ' ReducedPoints.
            TransOutFile.GetRangeJunctionWHValues(ParamInfo.ParameterID, JctNumber, CurrentIndex, OutputArray, StartTime, StopTime, -1, -1, "None", True, True, TimeArray, False, MaxMinEnum.MaxMinAverage, -1, -1)

            ' When more values come back than ReducedPoints, the loop below plots only the first
            ' ReducedPoints of them, so the mismatch is logged.
            If CurrentIndex > ReducedPoints Then
                WriteLog()
            End If

            Dim XArray As New List(Of Single)
            Dim YArray As New List(Of Single)

            For index = 1 To ReducedPoints
                Select Case ParamInfo.ParameterID

                    Case 4, 59, 60, 62, 63, 69, 70, 71, 72, 82

                        ' these are all absolute pressures and must be converted
                        If Not IsPressAbsolute(ParamInfo.YUnits) Then
                            ' Takes ambient pressure at the junction's elevation (element 2 of
                            ' JctElevation), so the absolute psia value from the file can be
                            ' converted into non-absolute units.
                            Dim PressureAtm = GetPAmbientAt(GlobalDeclarations.PressureAmbientLocationEnum.UseElevation, 0, 0, JctObj(JctIndex).JctElevation(2), 0)
                            OutputArray(index) = ConvertPressure(OutputArray(index), "psia", ParamInfo.YUnits, PressureAtm)
                        End If

                    Case 97, 98, 99
                        ' Gas accumulator values become NaN when its max-min volume units are
                        ' missing or MaxVolume is not positive, so the chart shows a gap instead
                        ' of a number.
                        If UnitsExist(JctObj(JctIndex).JGasAccumulator.MaxMinGasVolumeUnits) Then
                            If Not (JctObj(JctIndex).JGasAccumulator.MaxVolume > 0) Then OutputArray(index) = Single.NaN
                        Else
                            OutputArray(index) = Single.NaN
                        End If
                    Case 2, 6, 10, 20, 28, 53, 65, 66
                        ' Scales flow using the pipe at PipeNumber(1); Math.Abs removes any sign
                        ' stored with that number before the pipe lookup.
                        Dim PipeNumber = Math.Abs(JctObj(JctIndex).PipeNumber(1))

                        Dim PipeIndex = TransOutFile.GetObjIndexFromTag(TransObjTypeEnum.TransObjTypePipe, PipeNumber, 0)

                        ' Standard or normal flow units use the pipe's output 177, and other units
                        ' use output 178; either value is handed to Convert_from_lbm_s to get the
                        ' factor. This ConversionFactor replaces the one set above and stays in
                        ' effect for later points and later junctions.
                        If IsStdNormFlow(ParamInfo.YUnits) Then
                            Dim StdMassFlow As Single = TransOutFile.GetSingleValue(TransObjTypeEnum.TransObjTypePipe, PipeIndex, 177, 0, -1, "None", True, 0)
                            ConversionFactor = Convert_from_lbm_s(YUnits, -1, StdMassFlow, StdMassFlow)

                        Else
                            Dim ActualFlow As Single = TransOutFile.GetSingleValue(TransObjTypeEnum.TransObjTypePipe, PipeIndex, 178, 0, -1, "None", True, 0)
                            ConversionFactor = Convert_from_lbm_s(YUnits, -1, ActualFlow, ActualFlow)

                        End If
                End Select

                ' Example: a factor of 2 and an offset of 5 turn a stored 10 into 25; a value set
                ' to NaN above stays NaN.
                Dim Y As Single = ConversionOffset + ConversionFactor * OutputArray(index)

                ' ConversionOffsetX multiplies the time, so it acts as a seconds-to-X-units factor
                ' rather than an offset.
                XArray.Add(TimeArray(index) * ConversionOffsetX)
                YArray.Add(Y)
            Next index

            Dim newName As String = ""
            If AddScenarioText Then
                ' Adds the scenario prefix, e.g. "Base - ", which is followed by the parameter
                ' name and the junction's number and name.
                newName = newName & ComponentData.ScenarioMgr.Scenario(ScenarioIndex).Name & " - "
            End If

            newName = newName & ParamInfo.ParameterName & " - " & JctObj(JctIndex).NumberAndName(True, 1, True)

            newSeries = New AFTSeries(newName, XArray, YArray, ParamInfo, Instruction.GraphType, YAxisNum)
            BuildAllTransientJunctionSeriesForScenario.Add(newSeries)

        Next JctIndex

    End Function

    ''' <summary>
    ''' Works like the junction builder but reads through GetRangeValues for the object type chosen
    ''' by Instruction.TransientXTSObjType; the unit handling is chosen once from the parameter's
    ''' UnitType.
    ''' </summary>
    Public Function BuildAllTransientXTSSeriesForScenario(ByVal Instruction As AFTGraphInstruction_Standard, ByVal ParamInfo As AFTGraphParameterInfo, ByVal ScenarioIndex As Integer, ByVal YAxisNum As Integer, ByVal AddScenarioText As Boolean) As List(Of AFTSeries)
        BuildAllTransientXTSSeriesForScenario = New List(Of AFTSeries)

        Dim TimeRange = Instruction.TimeStepRangeByScenario(ScenarioIndex)
        Dim StartTimeStep = TimeRange.StartTimeSecondsByTimeStep.Key
        Dim StopTimeStep = TimeRange.StopTimeSecondsByTimeStep.Key

        Dim StartTime As Single = TimeRange.StartTimeSecondsByTimeStep.Value
        Dim StopTime As Single = TimeRange.StopTimeSecondsByTimeStep.Value

        Dim FileDataFrequency As Integer = TimeRange.FileDataFrequency

        Dim ReduceDone = False
        Dim ReduceFactor = 1
        ' Here ReducedPoints is the full sample count; ReduceFactor stays 1 in this function.
        Dim ReducedPoints = NearLong((StopTimeStep - StartTimeStep) / FileDataFrequency + 1, False)

        If ReduceFactor < 1 Then ReduceFactor = 1

        If ReduceFactor > 1 Then
            ReduceDone = True
        End If

        Dim ObjectType As TransObjTypeEnum
        Dim Param As OutputParameter
        Dim DoPipeJunctionMassFlowAdjustment As Boolean = False
        Dim DoPipePtMassFlowAdjustment As Boolean = False

        ' set output parameter array based on object type.
        Select Case Instruction.TransientXTSObjType
            ' Only pipes set DoPipeJunctionMassFlowAdjustment, which makes the loop walk the keys
            ' of Instruction.PipeStationsByIndex and name series as pipes; every other type walks
            ' Instruction.JctIndices and takes numbers and names from JctObj.
            Case ComponentData.objtypesEnum.objtypePipeTransient
                ObjectType = TransObjTypeEnum.TransObjTypePipe
                Param = ComponentData.PipeTransOutputParams(ParamInfo.ParameterID)
                DoPipeJunctionMassFlowAdjustment = True

            Case ComponentData.objtypesEnum.objtypeJctTransient
                ObjectType = TransObjTypeEnum.TransObjTypeJct
                Param = ComponentData.JctTransOutputParams(ParamInfo.ParameterID)
            Case ComponentData.objtypesEnum.objtypePumpTransient
                ObjectType = TransObjTypeEnum.TransObjTypePump
                Param = ComponentData.PumpTransSumOutputParams(ParamInfo.ParameterID)
            Case ComponentData.objtypesEnum.objtypeValveTransient
                ObjectType = TransObjTypeEnum.TransObjTypeValve
                Param = ComponentData.ValveTransSumOutputParams(ParamInfo.ParameterID)
            Case ComponentData.objtypesEnum.objtypeHexTransient
                ObjectType = TransObjTypeEnum.TransObjTypeHex
                Param = ComponentData.HexTransSumOutputParams(ParamInfo.ParameterID)
            Case ComponentData.objtypesEnum.objtypeTankTransient
                ObjectType = TransObjTypeEnum.TransObjTypeTank
                Param = ComponentData.TankTransSumOutputParams(ParamInfo.ParameterID)
        End Select

        Dim ConversionOffset As Single = 0
        Dim ConversionFactor As Single = 1
        Dim ConversionOffsetX As Single = Convert_From_seconds(ParamInfo.XUnits)

        Dim YUnits = ParamInfo.YUnits

        ' A negative UnitType means unitless; a unitless parameter that still reports UsesUnits
        ' ends the function and returns an empty list.
        Select Case Param.UnitType
            Case Is < 0
                If Not Param.UsesUnits Then
                    ConversionFactor = 1
                    ConversionOffset = 0
                Else
                    Exit Function
                End If
            ' An absolute pressure target gets a plain psia factor; for other pressure units
            ' GetRangeValues receives YUnits below, so the factor stays 1.
            Case 6 ' Pressure
                If IsPressAbsolute(ParamInfo.YUnits) Then
                    ConversionFactor = ConvertPressure(1, "psia", ParamInfo.YUnits, -1)
                Else
                    ConversionFactor = 1
                End If
            Case 7 ' Temp
                GetTemperatureConversionConstants(ParamInfo.YUnits, ConversionFactor, ConversionOffset)
            Case 5 ' flow
                ' Standard or normal flow has no single fixed factor, so
                ' DoPipePtMassFlowAdjustment makes the point loop compute the factor from pipe
                ' output.
                If IsStdNormFlow(ParamInfo.YUnits) Then
                    ConversionFactor = 1
                    DoPipePtMassFlowAdjustment = True
                Else
                    ConversionFactor = Convert_from_lbm_s(ParamInfo.YUnits, -1, -1, -1)
                End If
                ConversionOffset = 0
            Case Else
                ' Any other unit family converts from its base unit to YUnits with a zero offset.
                ConversionFactor = GetConversionFactor(Param.UnitType, UnitFamily(Param.UnitType).BaseUnit, ParamInfo.YUnits)
                ConversionOffset = 0
        End Select

        Dim CurrentIndex As Integer

        For Each ObjectIndex As Integer In If(DoPipeJunctionMassFlowAdjustment = False, Instruction.JctIndices, Instruction.PipeStationsByIndex.Keys)
            Dim ObjectNumber = If(DoPipeJunctionMassFlowAdjustment = False, JctObj(ObjectIndex).Number, PipeObj(ObjectIndex).Number)

            Dim TransObjIndex = TransOutFile.GetObjIndexFromTag(ObjectType, ObjectNumber, 0)

            Dim TimeArray(ReducedPoints) As Single
            Dim OutputArray(ReducedPoints) As Single

            ' Passing YUnits with the False flag hands the gauge-pressure conversion to the read,
            ' matching the factor of 1 set above; every other case reads with "None" and converts
            ' below.
            If Param.UnitType = 6 AndAlso Not IsPressAbsolute(ParamInfo.YUnits) Then
                TransOutFile.GetRangeValues(ObjectType, TransObjIndex, ParamInfo.ParameterID, CurrentIndex, OutputArray, StartTime, StopTime, -1, -1, ParamInfo.YUnits, False, True, TimeArray)

            Else
                TransOutFile.GetRangeValues(ObjectType, TransObjIndex, ParamInfo.ParameterID, CurrentIndex, OutputArray, StartTime, StopTime, -1, -1, "None", True, True, TimeArray)

            End If

            If CurrentIndex > ReducedPoints Then
                WriteLog()
            End If

            Dim XArray As New List(Of Single)
            Dim YArray As New List(Of Single)

            For index = 1 To ReducedPoints
                Dim Y As Single
                ' Values not above GetSpecialOutputFlags(0, True) are plotted as NaN and skip
                ' conversion.
                If OutputArray(index) > GetSpecialOutputFlags(0, True) Then

                    If DoPipePtMassFlowAdjustment Then
                        Dim DoPipeIndex As Integer
                        ' For a pipe, the flow comes from the pipe itself; for any other object it
                        ' comes from the pipe at the junction's PipeNumber(1).
                        If DoPipeJunctionMassFlowAdjustment Then
                            DoPipeIndex = TransObjIndex
                        Else
                            Dim PipeNumber = Math.Abs(JctObj(ObjectIndex).PipeNumber(1))

                            DoPipeIndex = TransOutFile.GetObjIndexFromTag(TransObjTypeEnum.TransObjTypePipe, PipeNumber, 0)
                        End If

                        If IsStdNormFlow(ParamInfo.YUnits) Then
                            Dim StdMassFlow As Single = TransOutFile.GetSingleValue(TransObjTypeEnum.TransObjTypePipe, DoPipeIndex, 177, 0, -1, "None", True, 0)
                            ConversionFactor = Convert_from_lbm_s(YUnits, -1, StdMassFlow, StdMassFlow)

                        Else
                            Dim ActualFlow As Single = TransOutFile.GetSingleValue(TransObjTypeEnum.TransObjTypePipe, DoPipeIndex, 178, 0, -1, "None", True, 0)
                            ConversionFactor = Convert_from_lbm_s(YUnits, -1, ActualFlow, ActualFlow)

                        End If
                        ' No offset is added here; the flow case set ConversionOffset to 0.
                        Y = ConversionFactor * OutputArray(index)
                    Else
                        Y = ConversionOffset + ConversionFactor * OutputArray(index)
                    End If
                Else
                    Y = CSng(Double.NaN)
                End If

                XArray.Add(TimeArray(index) * ConversionOffsetX)
                YArray.Add(Y)
            Next index

            Dim newName As String = ""
            If AddScenarioText Then
                newName = newName & ComponentData.ScenarioMgr.Scenario(ScenarioIndex).Name & " - "
            End If

            ' Junction titles add the name in parentheses only when GetJctTypeFromName returns 0
            ' for it, and pipe titles only when the name is not "Pipe"; the "Junction" and "Pipe"
            ' labels come from LanguageObj.
            newName = newName & ParamInfo.ParameterName & If(DoPipeJunctionMassFlowAdjustment = False, " - " & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Junction", "", "", "", "", "", "") & " " & ObjectNumber & If(ComponentData.GetJctTypeFromName(JctObj(ObjectIndex).Name) = 0, " " & AddParen(JctObj(ObjectIndex).Name, False), ""), " - " & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Pipe", "", "", "", "", "", "") & " " & ObjectNumber & If(PipeObj(ObjectIndex).Name = "Pipe", "", " " & AddParen(PipeObj(ObjectIndex).Name, False)))

            Dim newSeries = New AFTSeries(newName, XArray, YArray, ParamInfo, Instruction.GraphType, YAxisNum)
            BuildAllTransientXTSSeriesForScenario.Add(newSeries)
        Next ObjectIndex

    End Function

    ''' <summary>
    ''' Returns the profile series for one time step of a scenario: the main parameter first, then
    ''' each linked parameter, each repeated across every flow path group.
    ''' </summary>
    Friend Function BuildProfileSeriesForScenarioAtTimeStep(ByVal RENVEVIAGraph As AFTAnimatedGraphData, ScenarioIndex As Integer, TimeStep As Integer, ByVal OpenFile As Boolean) As List(Of AFTSeries)

        ' Closes the MS output files before OpenFile so that only this scenario's transient file
        ' is open; the file is reopened when asked or when none is open.
        If OpenFile OrElse Not TransOutFile.FileIsOpen Then
            SolveMod.CloseMSOutputFiles()
            TransOutFile.OpenFile(False, ScenarioIndex, False, False)

        End If

        Dim Instruction As AFTGraphInstruction_Standard = RENVEVIAGraph.GraphInstruction
        Dim ParamInfo As AFTGraphParameterInfo = RENVEVIAGraph.ParameterInfo

        ' This only makes sure SeriesByTimestep has an entry for TimeStep; the series built here
        ' are returned, not stored in that entry.
        If Not RENVEVIAGraph.SeriesByTimestep.ContainsKey(TimeStep) Then
            RENVEVIAGraph.SeriesByTimestep.Add(TimeStep, New List(Of AFTSeries))
        End If

        Dim profileSeries As New List(Of AFTSeries)

        For Each FlowPathKey In Instruction.ProfilePlotFlowPathByGroupName.Keys()
            ' The main parameter goes on Y axis 1; scenario names are added to titles only when
            ' the instruction covers more than one scenario.
            profileSeries.AddRange(BuildAllProfileSeriesForScenario(Instruction, ParamInfo, ScenarioIndex, 1, Instruction.TimeStepRangeByScenario.Keys.Count > 1, FlowPathKey, TimeStep))
        Next

        Dim YAxisIndex As Integer
        For Each LinkedParam In ParamInfo.LinkedParameters
            For Each FlowPathKey In Instruction.ProfilePlotFlowPathByGroupName.Keys()

                ' A linked parameter shares axis 1 when CombineAxes returns True, and otherwise
                ' uses axis 2.
                YAxisIndex = If(CombineAxes(Instruction, ParamInfo.ParameterID, LinkedParam.ParameterID), 1, 2)
                profileSeries.AddRange(BuildAllProfileSeriesForScenario(Instruction, LinkedParam, ScenarioIndex, YAxisIndex, Instruction.TimeStepRangeByScenario.Keys.Count > 1, FlowPathKey, TimeStep))
            Next
        Next

        ' Tags each series with the scenario it came from.
        For Each Series In profileSeries
            Series.ScenarioIndex = ScenarioIndex
        Next

        ' Closes the file only when OpenFile is True; a file that was opened here only because
        ' none was open stays open after the call.
        If OpenFile Then
            TransOutFile.CloseFile(False)

        End If

        Return profileSeries
    End Function

End Module

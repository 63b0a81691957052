' Builds chart series for design-alert limits and for per-pipe transient results.
' BuildAllDesignAlertSeriesForParam collects each pipe or junction's alert limits that match the
' graphed parameter. It converts each limit to display units and spreads it over the graph's
' points, as a flat line or, on profile graphs, as a line that is NaN outside the objects its
' alert set covers. IsDAParamPressure decides when a limit needs gauge-pressure conversion.
' Plotted alert keys go into the shared DesignAlertNamePlotted collection, and any key already in
' it is skipped. BuildAllTransientPipeSeriesForScenario reads each selected pipe station's values
' over a scenario's time range and applies the same factor-plus-offset conversion.
Option Strict Off
Option Explicit On

Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports DevExpress.XtraCharts
Imports NationalInstruments.Analysis.Dsp.Filters
Imports NationalInstruments.Analysis.Dsp

Imports C1.Win.C1Report
Imports System.Reflection
Imports System.IO


Partial Module AFTGraphFunctions

#Region "Series Creation"

    
#Region "Design Alert Series"

    ''' <summary>
    '''          Build series for all design alert results
    ''' </summary>
    Public Function BuildAllDesignAlertSeriesForParam(ByVal Instruction As AFTGraphInstruction_Standard,
                                                      ByVal ParamInfo As AFTGraphParameterInfo,
                                                      ByVal XValues As List(Of Single),
                                                      ByVal YAxisNum As Integer,
                                                      Optional ByVal GroupName As String = "") As List(Of AFTSeries)

        Dim Series As New List(Of AFTSeries)
        Dim ObjIndex As Integer
        ' IsJct chooses between junction and pipe alerts, indices and conversions; on cross-type
        ' transient graphs any object type other than the pipe transient type takes the junction
        ' path.
        Dim IsJct As Boolean = (Instruction.GraphType = GraphTypeEnum.TransientJct)
        If Instruction.GraphType = GraphTypeEnum.TransientXTS Then IsJct = (Instruction.TransientXTSObjType <> objtypesEnum.objtypePipeTransient)

        ' A value is converted as ConvFactor + OffFactor * raw, so these defaults leave it
        ' unchanged, for example 0 + 1 * 50 = 50; the getter calls below are handed both together
        ' with YUnits.
        Dim ConvFactor As Single = 0.0
        Dim OffFactor As Single = 1.0
        Dim XMult As Single
        If Instruction.GraphType = GraphTypeEnum.Profile Then XMult = Convert_From_Feet(ParamInfo.XUnits) Else XMult = Convert_From_seconds(ParamInfo.XUnits)

        Dim YUnits As String = ParamInfo.YUnits

        ' The getter is picked first by analysis type and then, outside water hammer, by graph
        ' type, so junction and pipe conversions only differ in the water hammer case.
        If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH Then
            If IsJct Then
                GetTransientJunctionParameterConversionFactorAndOffset(ParamInfo.ParameterID, OffFactor, ConvFactor, YUnits)
            Else
                GetTransientPipeParameterConversionFactorAndOffset(ParamInfo.ParameterID, OffFactor, ConvFactor, YUnits)
            End If
        Else
            If Instruction.GraphType = GraphTypeEnum.TransientXTS Then
                GetTransientXTSConversionFactorAndOffset(Instruction.TransientXTSObjType, ParamInfo, OffFactor, ConvFactor, YUnits)
            Else
                GetProfileParameterConversionFactorAndOffset(ParamInfo.ParameterID, OffFactor, ConvFactor, YUnits)
            End If
        End If

        ' Profile graphs take pipe or junction indices from the flow path named by GroupName;
        ' other graphs use the keys of the pipe station map or the instruction's junction indices.
        Dim ListOfIndecies As List(Of Integer)
        If Instruction.GraphType = GraphTypeEnum.Profile Then
            If Not IsJct Then
                ListOfIndecies = Instruction.ProfilePlotFlowPathByGroupName(GroupName).PipeIndices
            Else
                ListOfIndecies = Instruction.ProfilePlotFlowPathByGroupName(GroupName).JctIndices
            End If
        Else
            If Not IsJct Then
                ListOfIndecies = New List(Of Integer)(Instruction.PipeStationsByIndex.Keys)
            Else
                ListOfIndecies = Instruction.JctIndices
            End If
        End If

        Dim ValueYRaw As List(Of Single)
        Dim DAListOfIndecies As New List(Of Integer)
        Dim IsProfile As Boolean = Instruction.GraphType = GraphTypeEnum.Profile
        ' Each tuple returned for an object holds the alert set name, its Min/Max flag and the
        ' limit value.
        For Each ObjIndex In ListOfIndecies
            Dim NameValueMaxMin As List(Of Tuple(Of String, MaxMinEnum, Single))
            If IsJct Then
                NameValueMaxMin = JctObj(ObjIndex).GetAllJunctionDesignAlertsMatchingGraphParam(ParamInfo.ParameterID)
            Else
                NameValueMaxMin = PipeObj(ObjIndex).GetAllPipeDesignAlertsMatchingGraphParam(ParamInfo.ParameterID, True)
            End If
            If NameValueMaxMin.Count > 0 Then
                ValueYRaw = New List(Of Single)
                For Each Item In NameValueMaxMin
                    ' On profile graphs the set whose name matches the tuple supplies the path
                    ' indices it uses; those points carry the limit and every other point is NaN,
                    ' so the line shows only over covered pipes. If several sets share the name,
                    ' indices from each are appended.
                    DAListOfIndecies.Clear()
                    If IsProfile Then
                        Dim SetIndex As Integer
                        For SetIndex = 1 To DesignAlertMgr.NumDesignAlertSets
                            If DesignAlertMgr.DesignAlertSet(SetIndex).DASetName = Item.Item1 Then
                                For Each DAIndex As Integer In ListOfIndecies
                                    If DesignAlertMgr.DesignAlertSet(SetIndex).IsObjectIndexUsed(DAIndex) Then
                                        DAListOfIndecies.Add(DAIndex)
                                    End If
                                Next
                            End If
                        Next
                    End If

                    ' Any flag other than MaxFlag is labeled Min, so a set named "A" with MaxFlag
                    ' gives the key "A (Max)".
                    Dim KeyName As String = If(Item.Item2 <> MaxMinEnum.MaxFlag, Item.Item1 & " (Min)", Item.Item1 & " (Max)")
                    ' DesignAlertNamePlotted outlives this call and the key leaves out GroupName,
                    ' so an alert already drawn for an earlier object, call or group is not drawn
                    ' again.
                    Dim Plot As Boolean = Not DesignAlertNamePlotted.Contains(KeyName)
                    If Not Plot Then Continue For

                    ' ValueYRaw is shared by all alerts of this object and must be emptied before
                    ' each alert fills it.
                    ValueYRaw.Clear()

                    Dim ValueYConv As Single
                    ' For example, a limit of 100 with OffFactor 2 and ConvFactor 10 becomes 210
                    ' before any pressure or flow adjustment.
                    ValueYConv = ConvFactor + OffFactor * Item.Item3

                    'Need to convert these values to the current units
                    If IsDAParamPressure(Instruction, IsJct, ParamInfo.ParameterID, Instruction.TransientXTSObjType) Then
                        ' Gauge display units need an ambient pressure: the system's constant
                        ' value when ambient pressure is constant, otherwise the ambient computed
                        ' at an elevation of zero.
                        If Not IsPressAbsolute(ParamInfo.YUnits) Then
                            Dim AmbientPress As Single
                            If SystemData.AmbientPressureVariation = AmbientPressureVariationEnum.ConstantPressure Then
                                AmbientPress = SystemData.PAmbientPSIA
                            Else
                                Dim Elev As Single = 0
                                AmbientPress = GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, Elev, 0)
                            End If
                            ValueYConv = ConvertPressure(ValueYConv, "psia", ParamInfo.YUnits, AmbientPress)
                        End If
                    ElseIf IsStdNormFlow(ParamInfo.YUnits) Then
                        ' A junction takes the absolute value of its first connected pipe number,
                        ' so the sign on that number is ignored when finding the pipe's output
                        ' object.
                        Dim PipeNum As Integer
                        If IsJct Then
                            PipeNum = Math.Abs(JctObj(ObjIndex).PipeNumber(1))
                        Else
                            PipeNum = PipeObj(ObjIndex).Number
                        End If
                        Dim PipeTransObjIndex As Integer = TransOutFile.GetObjIndexFromTag(TransObjTypeEnum.TransObjTypePipe, PipeNum, 0)
                        Dim StdFactor As Single 'this object's alone; OffFactor stays for the next alert

                        'Now get the StdFlow (or StdMassFlow) as a single value
                        If IsStdNormFlow(ParamInfo.YUnits) Then
                            Dim StdMFlow As Single = TransOutFile.GetSingleValue(TransObjTypeEnum.TransObjTypePipe, PipeTransObjIndex, 177, 0, -1, "None", True, 0)
                            StdFactor = Convert_from_lbm_s(YUnits, -1, StdMFlow, StdMFlow)
                        Else
                            Dim StdFlow As Single = TransOutFile.GetSingleValue(TransObjTypeEnum.TransObjTypePipe, PipeTransObjIndex, 178, 0, -1, "None", True, 0)
                            StdFactor = Convert_from_lbm_s(YUnits, -1, StdFlow, StdFlow)
                        End If
                        ValueYConv = StdFactor * ValueYConv
                    End If

                    ' On profile graphs the Y list must follow the X point layout, so each path
                    ' object contributes one entry per point, all set to PointValue.
                    If IsProfile Then
                        Dim AppNum As appNumbers = CType(GetAppNumber(""), appNumbers)
                        For Each ptIndex In ListOfIndecies
                            Dim PointValue As Single = If(DAListOfIndecies.Contains(ptIndex), ValueYConv, Single.NaN)

                            ' Any application number other than the four listed adds no entries.
                            Select Case AppNum
                                Case appNumbers.appNumberFathom, appNumbers.appNumberImpulse
                                    ' Fathom, or any steady run, gives NumLengthSegments + 1
                                    ' entries per pipe, so 4 segments give 5 points; otherwise
                                    ' NSections + 1 are added.
                                    If AppNum = appNumbers.appNumberFathom OrElse FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeSteady Then
                                        'Normal - pipe data is associated with points
                                        Dim NumPts As Integer = PipeObj(ptIndex).NumLengthSegments
                                        For ptCount As Integer = 0 To NumPts
                                            ValueYRaw.Add(PointValue)
                                        Next
                                    Else
                                        Dim NumSect As Integer = PipeObj(ptIndex).NSections
                                        For ptCount As Integer = 0 To NumSect
                                            ValueYRaw.Add(PointValue)
                                        Next
                                    End If
                                Case appNumbers.appNumberArrow, appNumbers.appNumberXStream
                                    Dim PipeObjIndex As Integer = ptIndex
                                    ' The output file is opened and closed around each pipe so the
                                    ' axial point count can be read; the loop from 0 to count - 1
                                    ' then adds exactly that many entries.
                                    TransOutFile.OpenFile(False, -1, False, False)
                                    Dim PipeTransObjIndex As Integer = TransOutFile.GetObjIndexFromTag(TransObjTypeEnum.TransObjTypePipe, PipeObj(PipeObjIndex).Number, 0)
                                    Dim MaxAxPtsDirect As Integer = TransOutFile.GetNumAxPointsForPipe(PipeTransObjIndex, 0, -1) - 1
                                    TransOutFile.CloseFile(False)
                                    If AppNum = appNumbers.appNumberArrow OrElse FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeSteady Then
                                        'Normal - pipe data is associated with points
                                        For ptCount As Integer = 0 To MaxAxPtsDirect
                                            ValueYRaw.Add(PointValue)
                                        Next
                                    Else
                                        Dim NumSect As Integer = PipeObj(ptIndex).NSections
                                        For ptCount As Integer = 0 To NumSect
                                            ValueYRaw.Add(PointValue)
                                        Next
                                    End If
                            End Select
                        Next
                    Else
                        ' Outside profile graphs the limit is a flat line with one Y value for
                        ' each X value.
                        For Each XValue In XValues
                            ValueYRaw.Add(ValueYConv)
                        Next
                    End If

                    ' The title adds GroupName when one is given, but the plotted-key record keeps
                    ' only KeyName.
                    Dim Title As String = KeyName
                    If GroupName <> "" Then Title = Title & " - " & GroupName
                    Dim DA As New AFTSeries(Title, XValues, ValueYRaw, ParamInfo, Instruction.GraphType, YAxisNum)
                    DA.IsDesignAlertSeries = True
                    Series.Add(DA)
                    DesignAlertNamePlotted.Add(KeyName)
                Next
            End If
        Next

        Return Series
    End Function

    ''' <summary>
    ''' Water hammer runs treat the listed junction parameter IDs, or pipe IDs 1 and 2, as pressure;
    ''' cross-type transient graphs look up the object type's output parameter table and test
    ''' UnitType 6; every other case tests IDs 5 and 6.
    ''' </summary>
    Private Function IsDAParamPressure(ByVal Instruction As AFTGraphInstruction_Standard, ByVal isJct As Boolean, ByVal ParamID As Integer, ByVal XTSObjType As objtypesEnum) As Boolean
        If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH Then
            If isJct Then
                Select Case ParamID
                    ' Junction IDs outside this list fall through to the final False.
                    Case 4, 59, 60, 62, 63, 69, 70, 71, 72, 82
                        Return True
                End Select
            Else
                Return ParamID = 1 Or ParamID = 2
            End If
        Else
            If Instruction.GraphType = GraphTypeEnum.TransientXTS Then
                'Find information about this param
                Dim XObjType As TransObjTypeEnum
                Dim ParamInfo As OutputParameter
                Select Case XTSObjType
                    Case objtypesEnum.objtypePipeTransient
                        XObjType = TransObjTypeEnum.TransObjTypePipe
                        ParamInfo = PipeTransOutputParams(ParamID)
                    Case objtypesEnum.objtypeJctTransient
                        XObjType = TransObjTypeEnum.TransObjTypeJct
                        ParamInfo = JctTransOutputParams(ParamID)
                    Case objtypesEnum.objtypePumpTransient
                        XObjType = TransObjTypeEnum.TransObjTypePump
                        ParamInfo = PumpTransSumOutputParams(ParamID)
                    Case objtypesEnum.objtypeValveTransient
                        XObjType = TransObjTypeEnum.TransObjTypeValve
                        ParamInfo = ValveTransSumOutputParams(ParamID)
                    Case objtypesEnum.objtypeHexTransient
                        XObjType = TransObjTypeEnum.TransObjTypeHex
                        ParamInfo = HexTransSumOutputParams(ParamID)
                    Case objtypesEnum.objtypeTankTransient
                        XObjType = TransObjTypeEnum.TransObjTypeTank
                        ParamInfo = TankTransSumOutputParams(ParamID)
                End Select
                Return ParamInfo.UnitType = 6
            Else
                Return ParamID = 5 Or ParamID = 6
            End If
        End If
        Return False
    End Function

#End Region

#Region "Per Pipe Transient Series"

    ''' <summary>
    '''     Builds all series for per pipe transient - over the range prescribed
    ''' </summary>
    Public Function BuildAllTransientPipeSeriesForScenario(ByVal Instruction As AFTGraphInstruction_Standard,
                                                           ByVal ParamInfo As AFTGraphParameterInfo,
                                                           ByVal ScenarioIndex As Integer,
                                                           ByVal YAxisNum As Integer,
                                                           ByVal AddScenarioText As Boolean) As List(Of AFTSeries)

        ' One series is produced for each selected station of each selected pipe, in the order of
        ' the pipe station map.
        Dim NewSeries As New List(Of AFTSeries)
        '---------------
        'Build the list of time steps used for this scenario
        '---------------
        Dim TimeRange As AFTGraphInstruction_Standard.TimeRangeInfo = Instruction.TimeStepRangeByScenario(ScenarioIndex)
        'these are the number seconds AND time step number for start and stop for this series
        Dim StartTimeStep As Integer = TimeRange.StartTimeSecondsByTimeStep.Key
        Dim StopTimeStep As Integer = TimeRange.StopTimeSecondsByTimeStep.Key
        Dim StartSeconds As Single = TimeRange.StartTimeSecondsByTimeStep.Value
        Dim StopSeconds As Single = TimeRange.StopTimeSecondsByTimeStep.Value
        ' StepFreq is the spacing in time steps between stored file records, and it sets how many
        ' points a series holds.
        Dim StepFreq As Integer = TimeRange.FileDataFrequency
        Dim ExceededMaxPts As Boolean = False

        '---------------
        'Points per series and the reduction frequency
        '---------------
        Dim FreqConvSeries As Integer = 1
        ' For example, steps 0 to 1000 stored every 10 steps give 1000 / 10 + 1 = 101 points per
        ' series, rounded through NearLong.
        Dim NumPtsPerSeriesCalc As Integer = NearLong((StopTimeStep - StartTimeStep) / StepFreq + 1, False)

        Dim NumPlots As Integer = Instruction.NumPlots()
        If NumPtsPerSeriesCalc * NumPlots / FreqConvSeries > GraphMaxTotalPoints Then
            FreqConvSeries = Int(NumPtsPerSeriesCalc * NumPlots / FreqConvSeries / GraphMaxTotalPoints) + 1
        End If
        If FreqConvSeries < 1 Then FreqConvSeries = 1

        If FreqConvSeries > 1 Then ExceededMaxPts = True

        '---------
        'We apply conversion factor in Y to work easy
        '----------
        Dim ConvFactor As Single = 0.0
        Dim OffFactor As Single = 1.0
        Dim XMult As Single

        ' Times read from the file are in seconds, and XMult scales them into the graph's X units.
        XMult = Convert_From_seconds(ParamInfo.XUnits)
        Dim YUnits As String = ParamInfo.YUnits

        'Get the actual "BaseArray" params - these include the left over units
        GetTransientPipeParameterConversionFactorAndOffset(ParamInfo.ParameterID, OffFactor, ConvFactor, YUnits)

        For Each PipeIndex In Instruction.PipeStationsByIndex.Keys

            '------
            'Get this pipe number
            '------
            Dim PipeNum As Integer = PipeObj(PipeIndex).Number

            For Each StationNum In Instruction.PipeStationsByIndex(PipeIndex)

                '------
                'Now for each station - build a vector of values that correspond to X values
                '------
                'A negative station number means the station is taken from the pipe's compute section
                Dim IsInterpolated As Boolean = False
                ' The negative marker is replaced by the pipe's compute-section count from this
                ' scenario's output info, and the title later labels that station as the outlet.
                If StationNum < 0 Then
                    IsInterpolated = True
                    StationNum = TransOutFile.PipeNumComputeSec(FORMGraph.GraphGrTransObj.TransOutInfoPipes(ScenarioIndex)(PipeNum))
                End If

                Dim NumTotalPts As Integer
                Dim YValues(1) As Single  'filled by the output file read
                ' YValuesRaw has slots 0 to NumPtsPerSeriesCalc, and the loop below reads slots 1
                ' to NumPtsPerSeriesCalc; after the read it supplies the time of each point.
                Dim YValuesRaw(NumPtsPerSeriesCalc) As Single

                ' Reads the parameter for this pipe and station between StartSeconds and
                ' StopSeconds, with NumTotalPts reporting how many points were returned.
                TransOutFile.GetRangePipeWHValues(ParamInfo.ParameterID,
                                        PipeNum, StationNum, NumTotalPts,
                                        YValues, StartSeconds, StopSeconds,
                                        -1, -1, "None",
                                        True, True, YValuesRaw)

                ' A read that returns more points than the computed count is logged.
                If NumTotalPts > NumPtsPerSeriesCalc Then
                    WriteLog()
                End If

                'Apply conversion factors to list of y values
                '   put in X,Y values
                Dim XValuesArray As New List(Of Single)
                Dim YValuesArray As New List(Of Single)

                '------
                'Time steps
                '------
                For TS As Integer = 1 To NumPtsPerSeriesCalc
                    Dim OKToAddPoint As Boolean = True
                    ' Values at or below the threshold from GetSpecialOutputFlags become NaN
                    ' points that keep their time, so the chart shows a gap instead of dropping
                    ' the X position.
                    If ParamInfo.ParameterID = 29 Then
                        ' compare the value against the DRY threshold
                        If YValues(TS) > GetSpecialOutputFlags(0, True) Then
                            ' ok to add
                            OKToAddPoint = True
                        Else
                            OKToAddPoint = False
                        End If

                    ElseIf ParamInfo.ParameterID = 1 Or ParamInfo.ParameterID = 2 Then
                        'Not absolute pressure - convert using the ambient pressure at the pipe
                        If Not IsPressAbsolute(ParamInfo.YUnits) Then
                            ' Each point is converted from psia using the ambient pressure at this
                            ' pipe, so pipes at different locations can get different gauge
                            ' offsets.
                            Dim AmbientPress As Single = GetPAmbientAt(PressureAmbientLocationEnum.UsePipeIndex, PipeIndex, 1, 0, 0)
                            YValues(TS) = ConvertPressure(YValues(TS), "psia", ParamInfo.YUnits, AmbientPress)
                        End If
                    ElseIf ParamInfo.ParameterID = 5 Or ParamInfo.ParameterID = 6 Or ParamInfo.ParameterID = 7 Then
                        ' In standard-flow units the multiplier OffFactor is replaced by a factor
                        ' built from this pipe's output value, so it is recomputed for every point
                        ' of every pipe while ConvFactor is still added.
                        If IsStdNormFlow(ParamInfo.YUnits) Then
                            Dim PipeTransObjIndex As Integer = TransOutFile.GetObjIndexFromTag(TransObjTypeEnum.TransObjTypePipe, PipeNum, 0)

                            'Now get the StdFlow (or StdMassFlow) as a single value
                            If IsStdNormFlow(ParamInfo.YUnits) Then
                                Dim StdMFlow As Single = TransOutFile.GetSingleValue(TransObjTypeEnum.TransObjTypePipe, PipeTransObjIndex, 177, 0, -1, "None", True, 0)
                                OffFactor = Convert_from_lbm_s(YUnits, -1, StdMFlow, StdMFlow)
                            Else
                                Dim StdFlow As Single = TransOutFile.GetSingleValue(TransObjTypeEnum.TransObjTypePipe, PipeTransObjIndex, 178, 0, -1, "None", True, 0)
                                OffFactor = Convert_from_lbm_s(YUnits, -1, StdFlow, StdFlow)
                            End If

                        End If
                        OKToAddPoint = True
                    Else
                        OKToAddPoint = True
                    End If

                    If OKToAddPoint Then
                        ' For example, a raw value of 100 with OffFactor 2 and ConvFactor 5 is
                        ' plotted as 205 at time YValuesRaw(TS) * XMult.
                        Dim YApply As Single = (ConvFactor + OffFactor * YValues(TS))
                        XValuesArray.Add(YValuesRaw(TS) * XMult)
                        YValuesArray.Add(YApply)
                    Else
                        XValuesArray.Add(YValuesRaw(TS) * XMult)
                        YValuesArray.Add(Single.NaN)
                    End If
                Next

                ' The title is the optional scenario name, then the parameter name, pipe number
                ' and station, with localized Outlet or Inlet text added for a replaced negative
                ' station or for station 0.
                Dim Title As String = ""
                If AddScenarioText Then Title = Title & ComponentData.ScenarioMgr.Scenario(ScenarioIndex).Name & " - "
                Title = Title & ParamInfo.ParameterName & " - P" & PipeNum & " , Sta. " & StationNum
                If IsInterpolated Then Title = Title & " (" & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Outlet", "", "", "", "", "", "") & ")" Else If StationNum = 0 Then Title = Title & " (" & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Inlet", "", "", "", "", "", "") & ")"
                Dim Series As New AFTSeries(Title, XValuesArray, YValuesArray, ParamInfo, Instruction.GraphType, YAxisNum)
                NewSeries.Add(Series)
            Next
        Next

        ' The list is empty when the instruction lists no pipe stations.
        Return NewSeries
    End Function


#End Region

#End Region

End Module

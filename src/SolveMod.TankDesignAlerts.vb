' Checks tank-summary design alerts against solver results, reports each crossed limit as a
' message and highlights the offending cells in the tank output grids. The file also holds solver
' helpers that average a junction's dynamic pressure, load final pipe K values from the output
' file, resolve slurry output rows to a pipe or a file value, update a leg flow from its pressure
' drop, and number the junctions that get a pressure equation. All of them work on module-level
' arrays such as JctObj, PipeObj, SolverLegObj and the output data. In a waterhammer transient,
' DispTankDesignAlerts opens the transient output file before its junction loop and closes it
' afterward under the same conditions, so the reads in between rely on that pairing. SetNEQNS
' builds two matching maps, junction to equation number and equation number to junction, and sets
' NEQNS to their count.
#Region "Imports"
Imports C1.C1Excel
Imports EGIS.ShapeFileLib
Imports DevExpress.Spreadsheet
Imports System.Web
Imports CodeBase.UnitsConversions
Imports NationalInstruments.Analysis.Math
Imports NationalInstruments.Analysis.Conversion
Imports NationalInstruments.Analysis.SpectralMeasurements
Imports System.Windows.Forms.DataVisualization.Charting
#End Region

Partial Module SolveMod



    ''' <summary>
    ''' Walks the junctions and, for each tank-summary design alert set attached to one, fetches
    ''' each alert parameter's value and compares it with the limit. It then reacts in two
    ''' independent ways: when SetupOutput is True it adds a message if the peak value crosses the
    ''' limit, and when not in batch mode it colors the summary grid cell if the current value
    ''' crosses it. TimeStep is passed through to every output fetch.
    ''' </summary>
    Private Sub DispTankDesignAlerts(Optional ByRef SetupOutput As Boolean = True, Optional ByRef TimeStep As Integer = -1)

        ' Receives each fetched result in element 1 only; it is re-dimensioned to jct for each
        ' junction that has alerts, so index 1 exists whenever jct is at least 1.
        Dim JctMin() As Double
        Dim jct As Integer
        Dim arj As Integer
        Dim DAIndex As Integer
        Dim NumParam As Integer
        Dim MaxMin As MaxMinEnum
        Dim ItemIndex As Integer
        ' Filled by FillJctArray from element 1 up to NumJct.
        Dim JctArr(GlobalDeclarations.MaxJctIndex) As Integer
        Dim NumJct As Integer
        Dim DispMessage As String
        Dim NeedAddMessage As Boolean
        Dim UpstreamString As String
        Dim DownstreamString As String
        Dim UnkString As String
        Dim NumParamRows As Integer
        Dim ParamID As Integer
        Dim NoMoreParams As Boolean
        Dim MessageType As MessageMgr.messageTypeEnum
        Dim FoundAlert As Boolean
        Dim DispParamUnits As String
        Dim NumValue As Integer
        Dim pr As Integer
        Dim OutRow As Integer
        Dim TR_Out_TankNum As Integer
        Dim PeakMaxValue As Double
        Dim PeakMinValue As Double
        Dim JctMaxValue As Double
        ' Holds the time history of one tank parameter in a waterhammer transient; the transient
        ' grid coloring also scans it from element 0 to NumTimeValues.
        Dim UseJctValues(1) As Double
        Dim NumTimeValues As Integer
        Dim PeakTimeIndex As Integer
        Dim TimeIndex As Integer
        Dim PeakMaxTime As String
        Dim PeakMinTime As String
        Dim ParamIndex As Integer
        Dim ParamRowIndex As Integer
        Dim GridIndex As Integer
        Dim CanAddMessage As Boolean
        Dim cnt As Integer
        Dim ApplyDAToAllTimes As Boolean

        ' Both suffixes carry a leading space because they are appended directly after the
        ' junction's number and name in alert messages.
        UpstreamString = " " & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Upstream", "", "", "", "", "", "")
        DownstreamString = " " & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Downstream", "", "", "", "", "", "")
        UnkString = ""

        ' With no junctions there is nothing to check, and the exit comes before the transient
        ' file is opened, so no close is needed.
        Call FillJctArray(ObjSelectEnum.ObjSelectAll, JctArr, NumJct, True, -1, 2)
        If NumJct = 0 Then Exit Sub
        Dim StartCol As Integer = 0

        ' Live waterhammer results are read from the transient output file. It is opened only when
        ' the solver finished without errors and results are not coming from the output file
        ' alone; if it cannot be opened, the whole display is skipped.
        If Not UseOutputFileOnly Then
            If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH Then
                If TransientSolverError = SolverErrorEnum.NO_ERRORS Then
                    TransOutFile.OpenFile(False, -1, False, False)
                    If TransOutFile.FileIsOpen = False Then Exit Sub
                End If
            End If
        End If

        For arj = 1 To NumJct
            jct = JctArr(arj)
            If JctObj(jct).NumDesignAlerts > 0 Then ReDim JctMin(jct)
            For DAIndex = 1 To JctObj(jct).NumDesignAlerts
                ' Junctions store alert sets by set ID, so the index into DesignAlertSet is looked
                ' up first; sets of any other object type are ignored here.
                ItemIndex = DesignAlertMgr.GetDAIndexFromSetID(JctObj(jct).DesignAlertSetID(DAIndex))
                If DesignAlertMgr.DesignAlertSet(ItemIndex).DASetObjType = objtypesEnum.objtypeTankSummary Then

                    NumParam = DesignAlertMgr.DesignAlertSet(ItemIndex).NumDesignAlertParams
                    For pr = 1 To NumParam
                        ' These per-parameter values are reset so that a result from the previous
                        ' parameter cannot trigger an alert for this one.
                        OutRow = 0 : NumValue = 0 : NeedAddMessage = False : NoMoreParams = False
                        With DesignAlertMgr.DesignAlertSet(ItemIndex).DesignAlertParam(pr)
                            MaxMin = CType(.MinMax, MaxMinEnum)
                            FoundAlert = False : ApplyDAToAllTimes = False

                            ' Called with row index 0, the fifth argument returns the number of
                            ' output rows that map to this alert parameter. The loop below calls
                            ' it again for each row, and there the same slot returns ParamID,
                            ' while OutRow, TR_Out_TankNum and NumValue describe that row.
                            DesignAlertMgr.GetCalcOutputParamIDFromAlertParam(objtypesEnum.objtypeTankSummary, .Parameter, 0, MaxMin, NumParamRows, OutRow, TR_Out_TankNum, NumValue)

                            For ParamRowIndex = 1 To NumParamRows
                                DesignAlertMgr.GetCalcOutputParamIDFromAlertParam(objtypesEnum.objtypeTankSummary, .Parameter, ParamRowIndex, MaxMin, ParamID, OutRow, TR_Out_TankNum, NumValue)

                                'Get the message text which depends on whether the tank is considered an upstream or downstream tank.
                                Select Case TR_Out_TankNum
                                    ' Tank position 1 gives the upstream suffix, 2 the downstream
                                    ' suffix, and anything else no suffix.
                                    Case 1
                                        DispMessage = UpstreamString
                                    Case 2
                                        DispMessage = DownstreamString
                                    Case Else
                                        DispMessage = UnkString
                                End Select

                                ' OutRow 0 means this row has no output column to check, so it is
                                ' skipped.
                                If (OutRow <> 0) And (Not NoMoreParams) Then
                                    DispParamUnits = .Units
                                    Select Case FORMMDI.AnalysisType
                                        Case analysisTypeEnum.analysisTypeSteadyState
                                            ' A single-element index array makes
                                            ' GetTankSumOutputVars fetch this one tank, with the
                                            ' result in JctMin(1); a negative OutRow skips the
                                            ' fetch and leaves JctMin(1) as it was.
                                            If OutRow >= 0 Then
                                                Dim TempArr(1) As Integer
                                                TempArr(1) = jct
                                                Call GetTankSumOutputVars(1, TempArr, JctMin, OutRow, DispParamUnits, 1, True, TimeStep, UseOutputFileOnly)
                                            End If
                                            ' Steady state gives one value, so the peak maximum,
                                            ' peak minimum and current value are all the same
                                            ' number.
                                            PeakMaxValue = JctMin(1)
                                            PeakMinValue = PeakMaxValue
                                            JctMaxValue = PeakMaxValue

                                        Case analysisTypeEnum.analysisTypeTransientWH
                                            If SetupOutput Then
                                                ' The whole time history is loaded, then
                                                ' FindMaxMinLimitInArrayD picks the lowest (flag 0)
                                                ' or highest (flag 1) value together with its time
                                                ' index and formatted time, with the alert limit
                                                ' passed in. This runs only when messages are being
                                                ' set up.
                                                Call GetTankOutputVarsTimeRangeSingleTank(UseJctValues, NumTimeValues, OutRow, DispParamUnits, jct, True)
                                                Select Case MaxMin
                                                    Case MaxMinEnum.MinFlag
                                                        Call FindMaxMinLimitInArrayD(UseJctValues, NumTimeValues, 0, 0, PeakMinValue, PeakTimeIndex, 1, PeakMinTime, True, .Value)
                                                    Case MaxMinEnum.MaxFlag
                                                        Call FindMaxMinLimitInArrayD(UseJctValues, NumTimeValues, 0, 1, PeakMaxValue, PeakTimeIndex, 1, PeakMaxTime, True, .Value)
                                                End Select
                                            End If
                                            Dim TR_Out_LastTimeStep(1) As Integer
                                            TR_Out_LastTimeStep(1) = jct
                                            ' The current value used for grid coloring is always
                                            ' read from the output file here, whatever
                                            ' UseOutputFileOnly says, and it can differ from the
                                            ' peak found above.
                                            Call GetTankSumOutputVars(1, TR_Out_LastTimeStep, JctMin, OutRow, DispParamUnits, 1, True, TimeStep, True)
                                            JctMaxValue = JctMin(1)
                                        ' A single fetch at TimeStep serves as both the peak and
                                        ' the current value, as in steady state.
                                        Case analysisTypeEnum.analysisTypeExtendTS
                                            Dim TR_Out_LastTimeStep(1) As Integer
                                            TR_Out_LastTimeStep(1) = jct
                                            Call GetTankSumOutputVars(1, TR_Out_LastTimeStep, JctMin, OutRow, DispParamUnits, 1, True, TimeStep, UseOutputFileOnly)
                                            PeakMaxValue = JctMin(1)
                                            PeakMinValue = PeakMaxValue
                                            JctMaxValue = PeakMaxValue
                                    End Select

                                    NeedAddMessage = False
                                    Select Case MaxMin
                                        Case MaxMinEnum.MinFlag
                                            ' Grid coloring uses the current value: with a maximum
                                            ' limit of 100, a value of 120 sets NeedAddMessage
                                            ' while 80 does not. Values not above
                                            ' GetSpecialOutputFlags(0, True) never set it,
                                            ' whatever the limit.
                                            If JctMaxValue < .Value And JctMaxValue > GetSpecialOutputFlags(0, True) Then NeedAddMessage = True
                                        Case MaxMinEnum.MaxFlag
                                            If JctMaxValue > .Value And JctMaxValue > GetSpecialOutputFlags(0, True) Then NeedAddMessage = True
                                    End Select
                                    ' Messages use the peak values instead, so in a waterhammer
                                    ' transient a tank can get a message for a crossing at one
                                    ' time while its current cell stays uncolored, or the reverse.
                                    If SetupOutput Then
                                        CanAddMessage = False
                                        Dim MessageParamList As New List(Of String)
                                        Dim HasTransientTime As Boolean = False
                                        Select Case MaxMin
                                            Case MaxMinEnum.MinFlag
                                                ' Message parameters go in this order: parameter
                                                ' name, limit with display units, junction number
                                                ' and name with the position suffix, and, for the
                                                ' XTS analysis type, the peak time in parentheses.
                                                ' HasTransientTime tells addMessage whether that
                                                ' time entry is present.
                                                If PeakMinValue < .Value And PeakMinValue > GetSpecialOutputFlags(0, True) Then
                                                    If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH Then
                                                        ' The waterhammer transient uses a different message
                                                        ' type from other analysis types; nothing is added
                                                        ' to the list for a negative parameter index.
                                                        If .Parameter >= 0 Then
                                                            MessageParamList.Add(StripAvg(ComponentData.TankSumOutputParams(.Parameter).OutputCtrlName))
                                                            MessageParamList.Add(CommonStrings.ToSTR(.Value) & " " & GetCustomDisplayUnit(ComponentData.TankSumOutputParams(.Parameter).UnitType, .Units))
                                                            MessageParamList.Add(JctObj(jct).NumberAndName(False, 1, True) & DispMessage)
                                                            MessageType = MessageMgr.messageTypeEnum.DAReservoirMinSteady
                                                        End If
                                                    Else
                                                        If .Parameter >= 0 Then
                                                            MessageParamList.Add(StripAvg(ComponentData.TankSumOutputParams(.Parameter).OutputCtrlName))
                                                            MessageParamList.Add(CommonStrings.ToSTR(.Value) & " " & GetCustomDisplayUnit(ComponentData.TankSumOutputParams(.Parameter).UnitType, .Units))
                                                            MessageParamList.Add(JctObj(jct).NumberAndName(False, 1, True) & DispMessage)
                                                            MessageType = MessageMgr.messageTypeEnum.DAReservoirMin
                                                        End If
                                                    End If
                                                    If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientXTS Then
                                                        MessageParamList.Add(AddParen(PeakMinTime & " " & GetCustomDisplayUnit(24, OutputData.TimeFormat), False))
                                                        HasTransientTime = True
                                                    End If
                                                    CanAddMessage = True
                                                End If

                                            Case MaxMinEnum.MaxFlag
                                                If PeakMaxValue > .Value And PeakMaxValue > GetSpecialOutputFlags(0, True) Then
                                                    If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH Then
                                                        If .Parameter >= 0 Then
                                                            MessageParamList.Add(StripAvg(ComponentData.TankSumOutputParams(.Parameter).OutputCtrlName))
                                                            ' For maximum limits the unit text is added only
                                                            ' when UnitsExist accepts the alert's units, whereas
                                                            ' the minimum branch always appends it.
                                                            If UnitsExist(.Units) Then
                                                                MessageParamList.Add(StripAvg(CommonStrings.ToSTR(.Value) & " " & GetCustomDisplayUnit(ComponentData.TankSumOutputParams(.Parameter).UnitType, .Units)))
                                                            Else
                                                                MessageParamList.Add(StripAvg(CommonStrings.ToSTR(.Value)))
                                                            End If

                                                            MessageParamList.Add(JctObj(jct).NumberAndName(False, 1, True) & DispMessage)
                                                            MessageType = MessageMgr.messageTypeEnum.DAReservoirMaxSteady
                                                        End If
                                                    Else
                                                        If .Parameter >= 0 Then
                                                            MessageParamList.Add(StripAvg(ComponentData.TankSumOutputParams(.Parameter).OutputCtrlName))
                                                            If UnitsExist(.Units) Then
                                                                MessageParamList.Add(StripAvg(CommonStrings.ToSTR(.Value) & " " & GetCustomDisplayUnit(ComponentData.TankSumOutputParams(.Parameter).UnitType, .Units)))
                                                            Else
                                                                MessageParamList.Add(StripAvg(CommonStrings.ToSTR(.Value)))
                                                            End If
                                                            MessageParamList.Add(JctObj(jct).NumberAndName(False, 1, True) & DispMessage)
                                                            MessageType = MessageMgr.messageTypeEnum.DAReservoirMax
                                                        End If
                                                    End If
                                                    If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientXTS Then
                                                        MessageParamList.Add(AddParen(PeakMaxTime & " " & GetCustomDisplayUnit(24, OutputData.TimeFormat), False))
                                                        HasTransientTime = True
                                                    End If
                                                    CanAddMessage = True
                                                End If
                                        End Select
                                        ' At most one message per output row is added here, keyed
                                        ' to the junction number.
                                        If CanAddMessage And (Not ApplyDAToAllTimes) Then MessageManager.addMessage(MessageType, MessageParamList, JctObj(jct).Number, HasTransientTime)
                                    End If

                                    ' Coloring needs a tank shown in output, a non-negative output
                                    ' row and an interactive session. The cell is found from the
                                    ' tank's row in the current scenario and the grid column whose
                                    ' ParamID matches OutRow.
                                    If NeedAddMessage And (Not NoMoreParams) And (Not BatchMode) Then
                                        If JctObj(jct).ShowInOutput Then
                                            If OutRow >= 0 Then
                                                ParamIndex = GetOutputRowForObjIndex(objtypesEnum.objtypeTankSummary, jct, ScenarioMgr.CurrentNumber)


                                                If ParamIndex > 0 Then
                                                    Dim NumTankSumParams As Integer = OutputData.NumTankSumParamsUsed
                                                    For cnt = 1 To NumTankSumParams
                                                        If OutputData.DisplayOrderTankSum(cnt).ParamID = OutRow Then
                                                            ' StartCol is 0, so the column comes straight from
                                                            ' the display order table.
                                                            GridIndex = OutputData.DisplayOrderTankSum(cnt).GridColumn + StartCol
                                                            ' With reversed colors the cell gets the alert
                                                            ' background and is then inverted; otherwise only
                                                            ' the background is set.
                                                            If OutputData.DesignAlertReverseColors Then
                                                                SetGridCellColor(FORMOutput.GRDLST_Summary(7), OutputData.DesignAlertBackColor, ParamIndex, GridIndex)
                                                                SetGridCellColorInvert(FORMOutput.GRDLST_Summary(7), True, ParamIndex, GridIndex)
                                                            Else
                                                                SetGridCellColor(FORMOutput.GRDLST_Summary(7), OutputData.DesignAlertBackColor, ParamIndex, GridIndex)
                                                            End If

                                                        End If
                                                    Next
                                                End If
                                            End If
                                        End If
                                    End If

                                    ' In the transient summary grid each time value has its own
                                    ' row, counted from the junction's OutputSumTransGridStartRow.
                                    ' With a start row of 10, TimeIndex 3 colors row 13 in the
                                    ' matching parameter's column; the loop runs from 0 to
                                    ' NumTimeValues inclusive.
                                    If CanAddMessage And (FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientXTS) Then
                                        If (JctObj(jct).ShowInOutput And (JctObj(jct).OutputSumTransGridStartRow > 0) And Not BatchMode) Then
                                            For TimeIndex = 0 To NumTimeValues
                                                FoundAlert = False
                                                Select Case MaxMin
                                                    Case MaxMinEnum.MinFlag
                                                        ' Each row value is compared with the limit and
                                                        ' with the special flag.
                                                        If UseJctValues(TimeIndex) < .Value And UseJctValues(TimeIndex) > GetSpecialOutputFlags(0, True) Then FoundAlert = True
                                                    Case MaxMinEnum.MaxFlag
                                                        If UseJctValues(TimeIndex) > .Value And UseJctValues(TimeIndex) > GetSpecialOutputFlags(0, True) Then FoundAlert = True
                                                End Select
                                                If FoundAlert Then

                                                    If OutRow >= 0 Then
                                                        Dim NumTankSumParams As Integer = OutputData.NumTankTransSumParamsUsed
                                                        For cnt = 1 To NumTankSumParams
                                                            If OutputData.DisplayOrderTankTrans(cnt).ParamID = OutRow Then
                                                                GridIndex = JctObj(jct).OutputSumTransGridStartRow + TimeIndex

                                                                If OutputData.DesignAlertReverseColors Then
                                                                    SetGridCellColor(FORMOutput.GRDLST_Summary(8), OutputData.DesignAlertBackColor, GridIndex, OutputData.DisplayOrderTankTrans(cnt).GridColumn)
                                                                    SetGridCellColorInvert(FORMOutput.GRDLST_Summary(8), True, GridIndex, OutputData.DisplayOrderTankTrans(cnt).GridColumn)
                                                                Else
                                                                    SetGridCellColor(FORMOutput.GRDLST_Summary(8), OutputData.DesignAlertBackColor, GridIndex, OutputData.DisplayOrderTankTrans(cnt).GridColumn)
                                                                End If
                                                            End If
                                                        Next

                                                    End If
                                                End If
                                            Next
                                        End If
                                    End If
                                End If
                            Next ParamRowIndex
                        End With
                    Next
                End If

            Next
        Next arj

        ' Closes the transient file under the same conditions that opened it at the start.
        If Not UseOutputFileOnly Then
            If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH Then
                If TransientSolverError = SolverErrorEnum.NO_ERRORS Then
                    TransOutFile.CloseFile(False)
                End If
            End If

        End If


    End Sub


    Private Sub AdjHeadsEqual()


    End Sub


    ''' <summary>
    ''' Returns zero for tanks. Otherwise, for each connected pipe it adds |flow| / (rho × reduced
    ''' area) to VelHead and rho to JctArea, then returns 0.5 × mean rho × (mean of the VelHead
    ''' terms)² scaled by the two fixed constants. Example: two pipes with rho 62.4 and terms 10 and
    ''' 20 give 0.5 × 62.4 × 15² = 7020 before scaling.
    ''' </summary>
    Private Function AvgJctDynPress(ByRef JctIndex As Integer) As Single
        'returns average velocity head of a junction

        Dim a As Integer
        Dim VelHead As Single
        Dim JctArea As Single

        If JctObj(JctIndex).JctType = JunctionCommon.JctTypeEnum.jctTank Then
            AvgJctDynPress = 0.0!
            Exit Function
        End If

        VelHead = 0.0!
        JctArea = 0.0!
        For a = 1 To JctObj(JctIndex).NumberOfPipes
            With PipeObj(JctObj(JctIndex).PipeIndex(a))
                ' Positive and negative signed indices add the same term. A pipe whose signed
                ' index is 0 adds no velocity term but its rho still counts, and both sums are
                ' divided by the full pipe count.
                If JctObj(JctIndex).PipeIndexSigned(a) > 0 Then 'if this junction is at start of pipe
                    VelHead = VelHead + Math.Abs(.OutputFlowPipe) / (.rho * .Area(diaChangeEnum.diaSolverReduced))
                Else 'this is the downstream end
                    If JctObj(JctIndex).PipeIndexSigned(a) < 0 Then
                        VelHead = VelHead + Math.Abs(.OutputFlowPipe) / (.rho * .Area(diaChangeEnum.diaSolverReduced))
                    End If
                End If
                JctArea = JctArea + .rho
            End With
        Next a
        AvgJctDynPress = CSng(0.5 * (JctArea / JctObj(JctIndex).NumberOfPipes) * (VelHead / JctObj(JctIndex).NumberOfPipes) ^ 2.0# * 0.0069444438888889 / 32.17404)
    End Function


    ''' <summary>
    ''' Runs only when results are being displayed from the output file alone. It then reads the two
    ''' pipe output variables for TimeStep as Doubles for every pipe and narrows them into the
    ''' Single arrays KPipe_In and KPipe_Out; in every other case both arrays are left untouched.
    ''' </summary>
    Private Sub CalcFinalKPipe(ByVal DisplayingResults As Boolean, ByRef TimeStep As Integer)


        If DisplayingResults = True AndAlso UseOutputFileOnly Then
            Dim TmpKPipe_In(MaxPipeIndex) As Double, TmpKPipe_Out(MaxPipeIndex) As Double
            Call GetPipeOutputVars(TmpKPipe_In, 193, "", 0, False, False, TimeStep, True)
            Call GetPipeOutputVars(TmpKPipe_Out, 194, "", 0, False, False, TimeStep, True)
            For PipeIndex As Integer = 1 To MaxPipeIndex
                KPipe_In(PipeIndex) = CSng(TmpKPipe_In(PipeIndex))
                KPipe_Out(PipeIndex) = CSng(TmpKPipe_Out(PipeIndex))
            Next
        End If
    End Sub

    Private Sub CalcFinalDT()

    End Sub

    ''' <summary>
    ''' Resolves one output row either to a pipe index for reading live arrays or to a value in
    ''' TransValue. Index -1 means the row belongs to the multi-scenario slurry output, so the pipe
    ''' and its transient file come from MSSlurryOutput; any other Index reads the pipe from
    ''' RowPipeIndex. Whenever TransValue holds the answer, whether a file value or the special
    ''' flag, PipeIndex is returned as 0.
    ''' </summary>
    Private Sub GetSlurryPipeIndexOrValueFromOutFile(ByRef Index As Integer, ByRef OutputRow As Integer, ByRef RowPipeIndex() As Integer, ByRef OutType As Integer, ByRef TimeStep As Integer, ByRef GetDataFromTransientFile As Boolean, ByRef PipeIndex As Integer, ByRef TransValue As Double)

        Dim TransientFileIndex As Integer
        If Index = -1 Then 'Use index to access output file
            PipeIndex = MSSlurryOutput(OutputRow)
            TransientFileIndex = MSOutputTransFileIndex(MSSlurryOutput.MSOutScenIndex(OutputRow))
        Else
            PipeIndex = RowPipeIndex(OutputRow) 'Use index to access real-time array
        End If

        If PipeIndex > 0 Then
            If GetDataFromTransientFile Then
                ' For an Index of 0 or above, the current scenario's file is used; if it is not
                ' open the main TransOutFile is tried, and if that is closed too the file index
                ' becomes -1. An Index below -1 skips this and keeps file index 0, the main file,
                ' while Index -1 uses the row's scenario file as stored.
                If Index >= 0 Then 'If Index >= 0 then get the current transient file.  For Index = -1 use array's file
                    TransientFileIndex = GetCurrentScenarioTransOutFileIndex()
                    If TransientFileIndex > 0 Then
                        If MSOutputTransFile(TransientFileIndex).FileIsOpen = False Then TransientFileIndex = 0
                    End If
                    If TransientFileIndex = 0 Then
                        If TransOutFile.FileIsOpen = False Then TransientFileIndex = -1
                    End If
                End If

                ' File index 0 reads the main transient file, a positive index reads the scenario
                ' file, and -1 returns GetSpecialOutputFlags(3, False) because no file is open.
                If TransientFileIndex = 0 Then
                    TransValue = TransOutFile.GetSingleValue(TransObjTypeEnum.TransObjTypeSlurry, PipeIndex, OutType, CSng(0), TimeStep, "None", True, 0L)
                ElseIf TransientFileIndex > 0 Then
                    TransValue = MSOutputTransFile(TransientFileIndex).GetSingleValue(TransObjTypeEnum.TransObjTypeSlurry, PipeIndex, OutType, CSng(0), TimeStep, "None", True, 0L)
                Else
                    TransValue = GetSpecialOutputFlags(3, False)
                End If
                PipeIndex = 0 'set pipeindex to zero if we are getting the value from a file
            Else
                ' Without a file, TransValue is 0 and a pipe index is returned instead. For Index
                ' -1 this is the pipe's index in the current scenario, or -1 for a text-only
                ' parameter whose row belongs to another scenario.
                TransValue = 0.0#
                If Index = -1 Then
                    PipeIndex = MSSlurryOutput.CurrentScenarioObjIndex(OutputRow)
                    If SlurryOutputParams(OutType).TextOnlyOutput Then
                        If MSSlurryOutput.ScenIndex(OutputRow) <> ScenarioMgr.CurrentNumber Then PipeIndex = -1
                    End If
                End If
            End If
        Else
            ' A row with no pipe yields the special flag value and PipeIndex 0.
            TransValue = GetSpecialOutputFlags(3, False)
            PipeIndex = 0
        End If
    End Sub


    ''' <summary>
    ''' Inverts DP = R·Q² for a variable leg. K is the stagnation pressure difference from the first
    ''' to the last junction plus the leg's pump, jet pump, added and hydrostatic pressure terms.
    ''' </summary>
    Private Sub CalcFlow_Fathom(ByRef Leg As Integer, ByRef NewFlow As Double)

        'calculates new flow on leg using DP = r*Q^2 model

        Dim K As Double
        With SolverLegObj(Leg)
            Select Case .LegType
                Case SolverLegObject.legtypeEnum.legtypeVariable
                    K = JctObj(.FirstJctIndex).OutputPressureStag - JctObj(.LastJctIndex).OutputPressureStag + .PumpDPArray + .JetPumpDPArray + .AddedTYPressureInLeg + .LegDP_Hydro
                    ' Negating K for a negative flow and then taking the sign of K × FlowLeg
                    ' cancel out, so a nonzero flow always takes the sign of the original K.
                    ' Example: FlowLeg -2, original K -8 and RLeg 2 give K 8, sign(8 × -2) = -1
                    ' and √(8/2) = 2, so NewFlow is -2.
                    If .FlowLeg < 0.0# Then K = -K
                    If .FlowLeg <> 0.0# Then
                        NewFlow = System.Math.Sign(K * .FlowLeg) * Math.Sqrt(Math.Abs(K / .RLeg))
                    Else
                        ' Starting from zero flow, a leg with zero resistance gets zero flow
                        ' instead of a division by zero.
                        If .RLeg = 0.0# Then
                            NewFlow = 0.0#
                        Else
                            NewFlow = Math.Sign(K) * Math.Sqrt(Math.Abs(K / .RLeg))
                        End If
                    End If
                ' Leg types 8 and 9 are forced to zero flow; every other non-variable leg keeps
                ' its current flow.
                Case 8, 9
                    NewFlow = 0.0#
                Case Else
                    NewFlow = .FlowLeg
            End Select
        End With

    End Sub

    Private Sub CalcJctTemp()

    End Sub

    Friend Sub DbgPrintLegConnections()

        For JctIndex As Integer = 1 To MaxJctIndex
            With JctObj(JctIndex)
                For LegIndex As Integer = 1 To .NumberOfPipes
                Next
                For LegIndex As Integer = 1 To .NumLegsAtJct
                Next
            End With
        Next


        For PipeIndex As Integer = 1 To MaxPipeIndex
            With PipeObj(PipeIndex)
                If PipeObj(PipeIndex).PipeInWhichLeg <= 0 Then
                Else
                End If
            End With
        Next

    End Sub

    ''' <summary>
    ''' Gives each junction that needs an unknown pressure an equation number from 1 upward, records
    ''' the inverse map in JctNumOfEqn and stores the count in NEQNS. Example: if only junctions 3,
    ''' 5 and 9 qualify, their JctEqnNumber values become 1, 2 and 3, JctNumOfEqn(1 to 3) holds 3, 5
    ''' and 9, and NEQNS is 3.
    ''' </summary>
    Private Sub SetNEQNS()

        Dim EqnCount As Integer = 0
        For jct As Integer = 1 To MaxJctIndex
            With JctObj(jct)
                ' Every junction is reset first, so a junction skipped by any test below keeps
                ' equation number 0.
                .JctEqnNumber = 0
                If .NumLegsAtJct - .NumClosedLegsAtJct <= 1 Then Continue For  '<= so that a closed end doesn't get an unwanted unknown
                ' Junctions with a known pressure or flow, or with a nonzero topping array entry,
                ' get no unknown.
                If Not IsKnownPressure(jct) And Not IsKnownFlow(jct) And (GetToppingArrIndex(jct, 2) = 0) Then

                    Select Case .ModelStatus
                        Case ComponentStatusEnum.NoFlowCalc
                            Continue For
                        Case ComponentStatusEnum.KnownFlow, ComponentStatusEnum.KnownPressure, ComponentStatusEnum.IgnoredComponent
                            'This junction will not have an unknown pressure variable
                            Continue For

                        Case Else
                            ' A control valve in the inadequate state is also left without an
                            ' unknown.
                            If .JctType = JunctionCommon.JctTypeEnum.jctControlValve And JctObj(jct).GetJctState = jctstatusEnum.jctstatusInadequate Then Continue For

                            ' The junction gets an equation only if at least one of its legs is a
                            ' variable leg, the leg type whose flow CalcFlow_Fathom computes from
                            ' pressures.
                            Dim UseEqn As Boolean = False
                            For arl As Integer = 1 To .NumLegsAtJct
                                If SolverLegObj(.LegsAtJct(arl)).LegType = SolverLegObject.legtypeEnum.legtypeVariable Then
                                    UseEqn = True
                                    Exit For
                                End If
                            Next arl
                            If UseEqn Then
                                EqnCount = EqnCount + 1
                                ' JctNumOfEqn grows by one element per equation with its contents
                                ' kept, so its upper bound equals EqnCount.
                                ReDim Preserve JctNumOfEqn(EqnCount)
                                JctNumOfEqn(EqnCount) = jct
                                .JctEqnNumber = EqnCount
                            End If
                    End Select
                End If
            End With
        Next jct
        ' CShort raises an OverflowException if more than 32767 equations are counted.
        NEQNS = CShort(EqnCount)
    End Sub

End Module

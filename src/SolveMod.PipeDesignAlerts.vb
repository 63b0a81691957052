' Checks each pipe's design alert limits against calculated results, then queues alert messages
' and highlights offending cells in the output grids. Pipes are visited in output-row order. For
' each pipe the code walks every alert set assigned to it, every parameter in each set, and every
' dimension that DesignAlertMgr reports for that parameter. Values come from the pipe or slurry
' output getters, chosen by the sign of the output parameter ID. Analysis type 2 also reads a
' per-step time range, and the TransientWH type reads overall extremes from TransOutFile. The
' transient output file is opened before the loops and closed after them under the same condition.
Option Strict Off
Option Explicit On

Partial Module SolveMod
    ''' <summary>
    ''' SetupOutput True builds messages and, for analysis type 2, reads the whole time range. False
    ''' only re-tests the current value and recolours the steady grids, because every message and
    ''' per-step colouring flag is set inside the SetupOutput branch. TimeStep is passed on only for
    ''' analysis type 2. Both parameters are ByRef but are never assigned here.
    ''' </summary>
    Private Sub DispPipeDesignAlerts(Optional ByRef SetupOutput As Boolean = True, Optional ByRef TimeStep As Integer = -1)

        ' Filled by FillPipeArray together with NumPipes and only passed on to
        ' GetSlurryOutputVars.
        Dim StartRow(0 To MaxPipeIndex) As Integer
        Dim NumPipes As Integer
        Dim NumParams As Integer
        Dim i As Integer
        Dim PipeIndex As Integer
        Dim j As Integer
        Dim k As Integer
        Dim NumDAParams As Integer
        ' Transient-file parameter ID for the current alert dimension; a value of zero or less
        ' skips the overall max/min check against TransOutFile.
        Dim TransPipeParam As transFilePipeEnum
        ' Reset for each alert parameter and set by the first dimension that runs the overall
        ' max/min check, so that check runs at most once per alert parameter.
        Dim TransMinMaxFlg As Boolean
        Dim TransDimension As Integer
        Dim TransDimension2 As Integer
        ' MinFlag or MaxFlag from the alert parameter; it decides whether a value below or above
        ' the limit counts as an alert.
        Dim MinMaxVal As MaxMinEnum
        Dim MinRecNum As Integer
        ' IPAH is the value tested for grid colouring. HPAH and MaxPAH are tested for messages:
        ' the time-range minimum and maximum for analysis type 2, otherwise copies of IPAH.
        Dim IPAH As Double
        Dim HPAH As Double
        Dim MaxPAH As Double
        Dim FSSReturnString As List(Of String)
        Dim FoundDA As Boolean
        Dim DAParamFound As Boolean
        ' Set True to skip evaluation of the current dimension; only parameter 151 on a pipe whose
        ' downstream junction is not a tank sets it.
        Dim FoundDASetup As Boolean
        ' Suppresses the message for the current alert parameter; once set, it stays set for that
        ' parameter's remaining dimensions because it is reset only per parameter.
        Dim ScreenAlertFound As Boolean
        ' True when a message was built for the current dimension; it also gates the per-step
        ' transient grid colouring.
        Dim FoundDASetupBool As Boolean
        Dim DAMsgLine1 As String
        Dim DANum As Integer
        Dim DAMsgUnits As String
        Dim MsgType As MessageMgr.messageTypeEnum
        Dim RowNum As Integer
        Dim GridRow As Integer
        Dim Ptr As Integer
        Dim lTime As Integer
        Dim DAVal() As Double
        Dim TimeString As String
        Dim LowTimeVal As String
        Dim HighTimeVal As String
        Dim TimeRecNum As Integer
        ' Passed ByRef to GetPipeOutputVarsTimeRangeSinglePipe and read later at indices 0 through
        ' DANumTimeSteps.
        Dim TimeRng(1) As Double
        Dim DANumTimeSteps As Integer
        Dim NoSuffix As String
        Dim OutletSuffix As String
        Dim InletSuffix As String
        Dim SlurryOutputParam As SlurryOutputEnum
        Dim TimeRngSetup As Boolean
        Dim TransMinMaxFound As Boolean
        Dim TransMinMaxGridCol As Integer
        Dim MaxMinGridCol As Integer
        Dim TransMinMaxRow As Integer
        Dim TransCol As Integer
        Dim TransSolverError As Boolean
        ' Set once a message is raised for output parameter 8 or 9 and not cleared for the rest of
        ' the call, so it carries over to later pipes.
        Dim FoundPipeWithScreen As Boolean

        ' Appended to the pipe's number and name in messages when the dimension reports row 1
        ' (inlet) or row 2 (outlet).
        InletSuffix = " " & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Inlet", "", "", "", "", "", "")
        OutletSuffix = " " & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Outlet", "", "", "", "", "", "")
        NoSuffix = ""
        TimeRngSetup = True
        FoundPipeWithScreen = False
        NumPipes = MaxPipeIndex
        ' Collects all pipes into StartRow and NumPipes for the slurry output getter.
        FillPipeArray(ObjSelectEnum.ObjSelectAll, StartRow, NumPipes, False, -1)
        ' True only for a live TransientWH solve (not UseOutputFileOnly) that finished with no
        ' solver error. In that case the transient output file must be open for
        ' GetMaxMinWHValueOverall. If opening fails, the routine leaves before any alert is shown.
        TransSolverError = (Not UseOutputFileOnly AndAlso FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH) And (TransientSolverError = SolverErrorEnum.NO_ERRORS)
        If TransSolverError Then
            TransOutFile.OpenFile(False, -1, False, False)
            If Not TransOutFile.FileIsOpen Then
                Exit Sub
            End If
        End If

        ' PipeIndex is an output-row position, and PipeIndexFromRow maps it to the PipeObj index,
        ' so alerts are processed in display order.
        For PipeIndex = 1 To MaxPipeIndex
            i = PipeIndexFromRow(PipeIndex)
            ' Sizes DAVal so index i exists, because the output getters return this pipe's value
            ' at DAVal(i). ReDim drops earlier contents. Pipes with no alerts skip it, and their
            ' inner loop runs zero times.
            If PipeObj(i).NumDesignAlerts > 0 Then ReDim DAVal(i)
            For j = 1 To PipeObj(i).NumDesignAlerts
                ' The pipe stores alert set IDs, which are converted to an index into
                ' DesignAlertSet.
                DANum = DesignAlertMgr.GetDAIndexFromSetID(PipeObj(i).DesignAlertSetID(j))
                NumDAParams = DesignAlertMgr.DesignAlertSet(DANum).NumDesignAlertParams
                For k = 1 To NumDAParams
                    ' Per-parameter resets. A NumParams of 0 stays 0 if DesignAlertMgr reports no
                    ' calculated output, which later skips evaluation.
                    NumParams = 0
                    TransPipeParam = 0
                    DAParamFound = False
                    TransMinMaxFlg = False
                    With DesignAlertMgr.DesignAlertSet(DANum).DesignAlertParam(k)
                        MinMaxVal = .MinMax
                        FoundDASetup = False
                        ScreenAlertFound = False
                        ' Dimension 0 asks for the count: the fifth argument receives how many
                        ' dimensions to loop over. If that count is 0, the dimension loop runs
                        ' zero times and the parameter is ignored.
                        Call DesignAlertMgr.GetCalcOutputParamIDFromAlertParam(objtypesEnum.objtypePipe, .Parameter, 0, MinMaxVal, TransDimension, NumParams, TransMinMaxRow, TransPipeParam)
                        For TransDimension2 = 1 To TransDimension
                            ' Each dimension refreshes NumParams (positive for a pipe output,
                            ' negative for a slurry output), TransMinMaxRow and TransPipeParam for
                            ' that dimension.
                            Call DesignAlertMgr.GetCalcOutputParamIDFromAlertParam(objtypesEnum.objtypePipe, .Parameter, TransDimension2, MinMaxVal, TransMinMaxGridCol, NumParams, TransMinMaxRow, TransPipeParam)

                            ' Alert parameter 10 is suppressed on its third dimension after any
                            ' pipe has raised a message for output parameter 8 or 9.
                            Select Case .Parameter
                                Case 10
                                    If FoundPipeWithScreen And TransDimension2 = 3 Then
                                        ScreenAlertFound = True
                                    End If
                                ' Parameter 151 is evaluated only for pipes whose downstream
                                ' junction is a tank; for any other junction FoundDASetup skips
                                ' it.
                                Case 151
                                    If Not (JctObj(PipeObj(i).DownstreamJctIndex).JctType = JunctionCommon.JctTypeEnum.jctTank) Then
                                        FoundDASetup = True
                                    End If
                            End Select

                            ' Row 1 labels the message as inlet and row 2 as outlet. Row 2 also
                            ' makes the pipe number negative when the message is added.
                            Select Case TransMinMaxRow
                                Case 1
                                    DAMsgLine1 = InletSuffix
                                Case 2
                                    DAMsgLine1 = OutletSuffix
                                Case Else
                                    DAMsgLine1 = NoSuffix
                            End Select
                            ' Evaluation needs a calculated output ID and must not be skipped by
                            ' the parameter 151 rule. The overall transient max/min check after
                            ' this block runs either way.
                            If (NumParams <> 0) And (Not FoundDASetup) Then
                                DAMsgUnits = .Units
                                ' Analysis types are matched by their numeric values 1, 2 and 3.
                                ' Any other type leaves IPAH, HPAH and MaxPAH as they were from
                                ' the previous dimension.
                                Select Case FORMMDI.AnalysisType
                                    Case 1
                                        ' A negative ID selects slurry output, using its absolute
                                        ' value as the slurry parameter, e.g. -4 reads slurry
                                        ' parameter 4.
                                        If NumParams >= 0 Then
                                            GetPipeOutputVars(DAVal, NumParams, DAMsgUnits, i, False, True, -1, UseOutputFileOnly)
                                        Else
                                            SlurryOutputParam = Math.Abs(NumParams)
                                            GetSlurryOutputVars(NumPipes, StartRow, DAVal, SlurryOutputParam, DAMsgUnits, i, True, -1, UseOutputFileOnly)
                                        End If
                                        ' For single-value analyses the same value feeds both the
                                        ' colouring test and the message test.
                                        IPAH = DAVal(i)
                                        MaxPAH = IPAH
                                        HPAH = IPAH
                                    Case 2
                                        ' The time range is read only when building messages.
                                        ' FindMaxMinLimitInArrayD sets HPAH for a MinFlag alert or
                                        ' MaxPAH for a MaxFlag alert, along with the matching time
                                        ' string for the message. The other value keeps whatever
                                        ' it held before.
                                        If SetupOutput Then
                                            Call GetPipeOutputVarsTimeRangeSinglePipe(TimeRng, DANumTimeSteps, NumParams, DAMsgUnits, i, False, True)
                                            Select Case MinMaxVal
                                                Case MaxMinEnum.MinFlag
                                                    Call FindMaxMinLimitInArrayD(TimeRng, DANumTimeSteps, 0, 0, HPAH, TimeRecNum, 1, LowTimeVal, True, .Value)
                                                Case MaxMinEnum.MaxFlag
                                                    Call FindMaxMinLimitInArrayD(TimeRng, DANumTimeSteps, 0, 1, MaxPAH, TimeRecNum, 1, HighTimeVal, True, .Value)
                                            End Select
                                        End If
                                        ' Reads the value at TimeStep whether or not SetupOutput
                                        ' is True, forcing the last argument True where the other
                                        ' analysis types pass UseOutputFileOnly. IPAH then drives
                                        ' the grid colouring.
                                        Call GetPipeOutputVars(DAVal, NumParams, DAMsgUnits, i, False, True, TimeStep, True)
                                        IPAH = DAVal(i)
                                    ' Same value handling as analysis type 1.
                                    Case 3
                                        If NumParams >= 0 Then
                                            Call GetPipeOutputVars(DAVal, NumParams, DAMsgUnits, i, False, True, -1, UseOutputFileOnly)
                                        Else
                                            SlurryOutputParam = Math.Abs(NumParams)
                                            Call GetSlurryOutputVars(NumPipes, StartRow, DAVal, SlurryOutputParam, DAMsgUnits, i, True, -1, UseOutputFileOnly)
                                        End If
                                        IPAH = DAVal(i)
                                        MaxPAH = IPAH
                                        HPAH = IPAH
                                End Select
                                ' The colouring test uses IPAH. For example, a MaxFlag limit of
                                ' 100 with IPAH 120 sets FoundDA, provided 120 exceeds
                                ' GetSpecialOutputFlags(0, True). A value at or below that flag is
                                ' never treated as an alert.
                                FoundDA = False
                                Select Case MinMaxVal
                                    Case MaxMinEnum.MinFlag
                                        If (IPAH < .Value) And (IPAH > GetSpecialOutputFlags(0, True)) Then FoundDA = True
                                    Case MaxMinEnum.MaxFlag
                                        If (IPAH > .Value) And (IPAH > GetSpecialOutputFlags(0, True)) Then FoundDA = True
                                End Select
                                If SetupOutput Then
                                    FoundDASetupBool = False
                                    ' A fresh list for each dimension. Entries are added in order:
                                    ' parameter name, limit (with display units when the alert has
                                    ' units), pipe number and name plus suffix, and for
                                    ' TransientXTS the time of the extreme.
                                    FSSReturnString = New List(Of String)
                                    TransMinMaxFound = False
                                    Select Case MinMaxVal
                                        Case MaxMinEnum.MinFlag
                                            ' The message test for a minimum alert uses HPAH, the
                                            ' time-range minimum for analysis type 2, rather than
                                            ' the current-step value.
                                            If (HPAH < .Value) And (HPAH > GetSpecialOutputFlags(0, True)) Then
                                                ' TransientWH produces the Steady message type;
                                                ' every other analysis type produces DAPipeMin.
                                                If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH Then
                                                    ' Pipe parameter names and unit types are used when
                                                    ' Parameter is non-negative or slurry mode is off.
                                                    ' Otherwise the slurry parameter table is indexed by
                                                    ' the absolute value of Parameter.
                                                    If (.Parameter >= 0) Or (SlurryMode() = slurrymodeEnum.slurrymodeNone) Then
                                                        FSSReturnString.Add(StripAvg(PipeOutputParams(.Parameter).OutputCtrlName))
                                                        ' The limit is shown with a unit only when the alert
                                                        ' has units; the unit text comes from the
                                                        ' parameter's unit type.
                                                        If UnitsExist(.Units) Then
                                                            FSSReturnString.Add(StripAvg(ToSTR(.Value) & " " & GetCustomDisplayUnit(PipeOutputParams(.Parameter).UnitType, .Units)))
                                                        Else
                                                            FSSReturnString.Add(StripAvg(ToSTR(.Value)))
                                                        End If
                                                        FSSReturnString.Add(PipeObj(i).NumberAndName(False, 1, True) & DAMsgLine1)
                                                    Else
                                                        FSSReturnString.Add(StripAvg(SlurryOutputParams(Math.Abs(.Parameter)).OutputCtrlName))
                                                        If UnitsExist(.Units) Then
                                                            FSSReturnString.Add(StripAvg(ToSTR(.Value) & " " & GetCustomDisplayUnit(SlurryOutputParams(Math.Abs(.Parameter)).UnitType, .Units)))
                                                        Else
                                                            FSSReturnString.Add(StripAvg(ToSTR(.Value)))
                                                        End If
                                                        FSSReturnString.Add(PipeObj(i).NumberAndName(False, 1, True) & DAMsgLine1)
                                                    End If
                                                    MsgType = MessageMgr.messageTypeEnum.DAPipeMinSteady
                                                Else
                                                    If (.Parameter >= 0) Or (SlurryMode() = slurrymodeEnum.slurrymodeNone) Then
                                                        FSSReturnString.Add(StripAvg(PipeOutputParams(.Parameter).OutputCtrlName))
                                                        If UnitsExist(.Units) Then
                                                            FSSReturnString.Add(StripAvg(ToSTR(.Value) & " " & GetCustomDisplayUnit(PipeOutputParams(.Parameter).UnitType, .Units)))
                                                        Else
                                                            FSSReturnString.Add(StripAvg(ToSTR(.Value)))
                                                        End If
                                                        FSSReturnString.Add(PipeObj(i).NumberAndName(False, 1, True) & DAMsgLine1)
                                                    Else
                                                        FSSReturnString.Add(StripAvg(SlurryOutputParams(Math.Abs(.Parameter)).OutputCtrlName))
                                                        If UnitsExist(.Units) Then
                                                            FSSReturnString.Add(StripAvg(ToSTR(.Value) & " " & GetCustomDisplayUnit(SlurryOutputParams(Math.Abs(.Parameter)).UnitType, .Units)))
                                                        Else
                                                            FSSReturnString.Add(StripAvg(ToSTR(.Value)))
                                                        End If
                                                        FSSReturnString.Add(PipeObj(i).NumberAndName(False, 1, True) & DAMsgLine1)
                                                    End If
                                                    MsgType = MessageMgr.messageTypeEnum.DAPipeMin
                                                End If
                                                ' For TransientXTS the time of the minimum found in
                                                ' the time range is appended in parentheses.
                                                ' TransMinMaxFound is then passed to addMessage with
                                                ' the message.
                                                If (FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientXTS) Then
                                                    FSSReturnString.Add(AddParen(LowTimeVal & " " & GetCustomDisplayUnit(24, OutputData.TimeFormat), False))
                                                    TransMinMaxFound = True
                                                End If
                                                FoundDASetupBool = True
                                            End If
                                        Case MaxMinEnum.MaxFlag
                                            ' The message test for a maximum alert uses MaxPAH,
                                            ' the time-range maximum for analysis type 2.
                                            If (MaxPAH > .Value) And (MaxPAH > GetSpecialOutputFlags(0, True)) Then
                                                ' Same branch structure as the minimum case, with
                                                ' the DAPipeMaxSteady and DAPipeMax message types.
                                                If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH Then
                                                    If (.Parameter >= 0) Or (SlurryMode() = slurrymodeEnum.slurrymodeNone) Then
                                                        FSSReturnString.Add(StripAvg(PipeOutputParams(.Parameter).OutputCtrlName))
                                                        If UnitsExist(.Units) Then
                                                            FSSReturnString.Add(StripAvg(ToSTR(.Value) & " " & GetCustomDisplayUnit(PipeOutputParams(.Parameter).UnitType, .Units)))
                                                        Else
                                                            FSSReturnString.Add(StripAvg(ToSTR(.Value)))
                                                        End If
                                                        FSSReturnString.Add(PipeObj(i).NumberAndName(False, 1, True) & DAMsgLine1)
                                                    Else
                                                        FSSReturnString.Add(StripAvg(SlurryOutputParams(Math.Abs(.Parameter)).OutputCtrlName))
                                                        If UnitsExist(.Units) Then
                                                            FSSReturnString.Add(StripAvg(ToSTR(.Value) & " " & GetCustomDisplayUnit(SlurryOutputParams(Math.Abs(.Parameter)).UnitType, .Units)))
                                                        Else
                                                            FSSReturnString.Add(StripAvg(ToSTR(.Value)))
                                                        End If
                                                        FSSReturnString.Add(PipeObj(i).NumberAndName(False, 1, True) & DAMsgLine1)
                                                    End If
                                                    MsgType = MessageMgr.messageTypeEnum.DAPipeMaxSteady
                                                Else
                                                    If (.Parameter >= 0) Or (SlurryMode() = slurrymodeEnum.slurrymodeNone) Then
                                                        FSSReturnString.Add(StripAvg(PipeOutputParams(.Parameter).OutputCtrlName))
                                                        If UnitsExist(.Units) Then
                                                            FSSReturnString.Add(StripAvg(ToSTR(.Value) & " " & GetCustomDisplayUnit(PipeOutputParams(.Parameter).UnitType, .Units)))
                                                        Else
                                                            FSSReturnString.Add(StripAvg(ToSTR(.Value)))
                                                        End If
                                                        FSSReturnString.Add(PipeObj(i).NumberAndName(False, 1, True) & DAMsgLine1)
                                                    Else
                                                        FSSReturnString.Add(StripAvg(SlurryOutputParams(Math.Abs(.Parameter)).OutputCtrlName))
                                                        If UnitsExist(.Units) Then
                                                            FSSReturnString.Add(StripAvg(ToSTR(.Value) & " " & GetCustomDisplayUnit(SlurryOutputParams(Math.Abs(.Parameter)).UnitType, .Units)))
                                                        Else
                                                            FSSReturnString.Add(StripAvg(ToSTR(.Value)))
                                                        End If
                                                        FSSReturnString.Add(PipeObj(i).NumberAndName(False, 1, True) & DAMsgLine1)
                                                    End If
                                                    MsgType = MessageMgr.messageTypeEnum.DAPipeMax
                                                End If
                                                ' Appends the time of the maximum for TransientXTS,
                                                ' mirroring the minimum case.
                                                If (FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientXTS) Then
                                                    FSSReturnString.Add(AddParen(HighTimeVal & " " & GetCustomDisplayUnit(24, OutputData.TimeFormat), False))
                                                    TransMinMaxFound = True
                                                End If
                                                FoundDASetupBool = True
                                            End If
                                    End Select 'Switch is max or min

                                    ' A built message is queued unless ScreenAlertFound suppressed
                                    ' it. Outlet dimensions pass the pipe number negated, e.g.
                                    ' pipe 12 becomes -12.
                                    If FoundDASetupBool And (Not ScreenAlertFound) Then
                                        If TransMinMaxRow = 2 Then
                                            Call MessageManager.addMessage(MsgType, FSSReturnString, -PipeObj(i).Number, TransMinMaxFound)
                                        Else
                                            Call MessageManager.addMessage(MsgType, FSSReturnString, PipeObj(i).Number, TransMinMaxFound)
                                        End If
                                        ' Records that a message was raised for output parameter 8
                                        ' or 9, which suppresses later parameter 10, dimension 3
                                        ' messages.
                                        If (NumParams = 8 Or NumParams = 9) Then
                                            FoundPipeWithScreen = True
                                        End If
                                    End If
                                End If ' If SetupOutput then

                                ' Steady-grid colouring uses the current value, not the time-range
                                ' extreme, and is skipped in BatchMode. FoundDASetup is already
                                ' False inside this block.
                                If FoundDA And (Not FoundDASetup) And (Not BatchMode) Then
                                    ' The pipe needs a visible output row; OutputGridRow 0 or less
                                    ' means it is not in the grid.
                                    If (PipeObj(i).ShowInOutput And PipeObj(i).OutputGridRow > 0) Then
                                        If NumParams >= 0 Then
                                            ' Scans the pipe display order for the column showing
                                            ' this output parameter and colours the pipe's cell in
                                            ' every matching column.
                                            For RowNum = 1 To OutputData.NumPipeParamsUsed
                                                If OutputData.DisplayOrderPipe(RowNum).ParamID = NumParams Then
                                                    ' With reversed colours, the background is set first
                                                    ' and the cell is then inverted; otherwise only the
                                                    ' background is set.
                                                    If (OutputData.DesignAlertReverseColors = True) Then
                                                        Call SetGridCellColor(FORMOutput.GRD_PipeOutput, OutputData.DesignAlertBackColor, PipeObj(i).OutputGridRow, OutputData.DisplayOrderPipe(RowNum).GridColumn)
                                                        Call SetGridCellColorInvert(FORMOutput.GRD_PipeOutput, True, PipeObj(i).OutputGridRow, OutputData.DisplayOrderPipe(RowNum).GridColumn)
                                                    Else
                                                        Call SetGridCellColor(FORMOutput.GRD_PipeOutput, OutputData.DesignAlertBackColor, PipeObj(i).OutputGridRow, OutputData.DisplayOrderPipe(RowNum).GridColumn)
                                                    End If
                                                End If
                                            Next RowNum
                                        Else
                                            ' Slurry values live in a separate grid whose columns
                                            ' are keyed by the absolute slurry parameter ID.
                                            For RowNum = 1 To OutputData.NumSlurryParamsUsed
                                                If OutputData.DisplayOrderSlurry(RowNum).ParamID = Math.Abs(NumParams) Then
                                                    ' The slurry grid row depends on the pipe index and
                                                    ' the current scenario, so it is looked up rather
                                                    ' than taken from OutputGridRow.
                                                    GridRow = GetOutputRowForObjIndex(objtypesEnum.objtypeSlurryOutput, i, ScenarioMgr.CurrentNumber)
                                                    If OutputData.DesignAlertReverseColors Then
                                                        Call SetGridCellColor(FORMOutput.GRD_PipeSlurry, OutputData.DesignAlertBackColor, GridRow, OutputData.DisplayOrderSlurry(RowNum).GridColumn)
                                                        Call SetGridCellColorInvert(FORMOutput.GRD_PipeSlurry, True, GridRow, OutputData.DisplayOrderSlurry(RowNum).GridColumn)
                                                    Else
                                                        Call SetGridCellColor(FORMOutput.GRD_PipeSlurry, OutputData.DesignAlertBackColor, GridRow, OutputData.DisplayOrderSlurry(RowNum).GridColumn)
                                                    End If
                                                End If
                                            Next RowNum
                                        End If
                                    End If
                                End If
                                ' Per-step colouring for TransientXTS runs only when a message was
                                ' built, which also guarantees that TimeRng and DANumTimeSteps
                                ' were filled for this dimension.
                                If FoundDASetupBool And FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientXTS Then
                                    If (PipeObj(i).ShowInOutput And PipeObj(i).OutputTransGridStartRow > 0 And (Not BatchMode)) Then
                                        ' Each time step maps to one row below the pipe's start
                                        ' row, e.g. start row 40 and step 3 colours row 43.
                                        For lTime = 0 To DANumTimeSteps

                                            FoundDA = False
                                            Select Case MinMaxVal
                                                Case MaxMinEnum.MinFlag
                                                    ' The step value is tested against the limit and
                                                    ' against the special output flag.
                                                    If (TimeRng(lTime) < .Value) And (TimeRng(lTime) > GetSpecialOutputFlags(0, True)) Then FoundDA = True
                                                Case MaxMinEnum.MaxFlag
                                                    If (TimeRng(lTime) > .Value) And (TimeRng(lTime) > GetSpecialOutputFlags(0, True)) Then FoundDA = True
                                            End Select
                                            If FoundDA Then
                                                ' Only pipe parameters are coloured per step; slurry
                                                ' parameters have no column in the transient pipe
                                                ' grid.
                                                If NumParams >= 0 Then 'Is Pipe Param
                                                    For RowNum = 1 To OutputData.NumPipeTransParamsUsed
                                                        If OutputData.DisplayOrderPipeTrans(RowNum).ParamID = NumParams Then
                                                            Ptr = PipeObj(i).OutputTransGridStartRow + lTime
                                                            If (OutputData.DesignAlertReverseColors = True) Then
                                                                Call SetGridCellColor(FORMOutput.GRD_TransientPipeOutput, OutputData.DesignAlertBackColor, Ptr, OutputData.DisplayOrderPipeTrans(RowNum).GridColumn)
                                                                Call SetGridCellColorInvert(FORMOutput.GRD_TransientPipeOutput, True, Ptr, OutputData.DisplayOrderPipeTrans(RowNum).GridColumn)
                                                            Else
                                                                Call SetGridCellColor(FORMOutput.GRD_TransientPipeOutput, OutputData.DesignAlertBackColor, Ptr, OutputData.DisplayOrderPipeTrans(RowNum).GridColumn)
                                                            End If
                                                        End If
                                                    Next RowNum
                                                End If
                                            End If
                                        Next lTime
                                    End If
                                End If
                            End If ' if found tr param and not found da setup
                            ' Overall transient extreme check, outside NumParams filtering and
                            ' skipped in BatchMode. TransMinMaxFlg limits it to the first
                            ' qualifying dimension of each alert parameter.
                            If (TransPipeParam > 0) And (Not TransMinMaxFlg) And (Not BatchMode) Then
                                TransMinMaxFound = False
                                TransMinMaxFlg = True
                                ' Needs the open transient output file, which exists only for a
                                ' TransientWH analysis with no solver error.
                                If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH And TransientSolverError = SolverErrorEnum.NO_ERRORS Then
                                    TimeString = TransientControl.TimeUnits
                                    If MinMaxVal = MaxMinEnum.MinFlag Then
                                        ' Returns the overall minimum for this pipe number and
                                        ' sets MinRecNum to the record it came from. The result
                                        ' overwrites DAVal(i).
                                        DAVal(i) = TransOutFile.GetMaxMinWHValueOverall(TransPipeParam, PipeObj(i).Number, MinRecNum, MaxMinEnum.MinFlag, DAMsgUnits, False)
                                        If (DAVal(i) < .Value) And (DAVal(i) > GetSpecialOutputFlags(0, True)) Then
                                            TransMinMaxFound = True
                                        End If
                                    ElseIf MinMaxVal = MaxMinEnum.MaxFlag Then
                                        ' MinRecNum also receives the record of the overall
                                        ' maximum and is used below to find the grid row.
                                        DAVal(i) = TransOutFile.GetMaxMinWHValueOverall(TransPipeParam, PipeObj(i).Number, MinRecNum, MaxMinEnum.MaxFlag, DAMsgUnits, False)
                                        If (DAVal(i) > .Value) And (DAVal(i) > GetSpecialOutputFlags(0, True)) Then
                                            TransMinMaxFound = True
                                        End If
                                    End If
                                    If TransMinMaxFound Then
                                        With FORMOutput.GRD_TransientPipeMaxMin
                                            ' Finds the max/min grid column for this transient
                                            ' parameter. Entries for other parameters give column
                                            ' 0 and are skipped.
                                            For TransCol = 1 To OutputData.NumPipeTransParamsUsed
                                                If OutputData.DisplayOrderPipeTrans(TransCol).ParamID = TransPipeParam Then
                                                    ' Minimum cells sit after the maximum cell: with
                                                    ' TransMaxMinGridCol 5, a minimum alert colours
                                                    ' column 7 when MaxMinTransientType is 0 and column
                                                    ' 8 otherwise.
                                                    If (OutputData.MaxMinTransientType = 0) Then
                                                        MaxMinGridCol = OutputData.DisplayOrderPipeTrans(TransCol).TransMaxMinGridCol
                                                        If MinMaxVal = MaxMinEnum.MinFlag Then
                                                            MaxMinGridCol = MaxMinGridCol + 2
                                                        End If
                                                    Else
                                                        MaxMinGridCol = OutputData.DisplayOrderPipeTrans(TransCol).TransMaxMinGridCol
                                                        If MinMaxVal = MaxMinEnum.MinFlag Then
                                                            MaxMinGridCol = MaxMinGridCol + 3
                                                        End If
                                                    End If
                                                Else
                                                    MaxMinGridCol = 0
                                                End If
                                                If (MaxMinGridCol > 0) Then
                                                    ' The row is looked up from the pipe index and the
                                                    ' record holding the extreme; 0 or less means no
                                                    ' row, so nothing is coloured.
                                                    GridRow = GetMaxMinRow(i, MinRecNum)
                                                    If (GridRow > 0) Then
                                                        If OutputData.DesignAlertReverseColors = True Then
                                                            Call SetGridCellColor(FORMOutput.GRD_TransientPipeMaxMin, OutputData.DesignAlertBackColor, GridRow, MaxMinGridCol)
                                                            Call SetGridCellColorInvert(FORMOutput.GRD_TransientPipeMaxMin, True, GridRow, MaxMinGridCol)
                                                        Else
                                                            Call SetGridCellColor(FORMOutput.GRD_TransientPipeMaxMin, OutputData.DesignAlertBackColor, GridRow, MaxMinGridCol)
                                                        End If
                                                    End If
                                                End If
                                            Next TransCol
                                        End With
                                    End If
                                End If
                            End If
                        Next TransDimension2
                    End With
                Next k
            Next j
        Next PipeIndex
        ' Same condition as the open at the start of the routine, so the file is closed only if it
        ' was opened.
        If (Not UseOutputFileOnly AndAlso FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH) And (TransientSolverError = SolverErrorEnum.NO_ERRORS) Then
            TransOutFile.CloseFile(False)
        End If
    End Sub

End Module

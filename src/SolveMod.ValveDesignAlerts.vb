' Checks valve summary design alerts after a solve. For each limit a valve result passes, it posts
' a message and colours the matching cells in the summary output grids. DispValveDesignAlerts
' gathers junctions of five component types into one list, walks each junction's alert sets and
' keeps only the valve summary sets. It maps each alert parameter to one or more output IDs,
' fetches each value from the source that suits the current analysis type, and tests it against
' the limit. In one transient mode the transient output file is opened before the walk and closed
' after it.
Option Strict Off
Option Explicit On

Imports System.IO
Imports CodeBase.MathFunctions
Imports CodeBase.ComponentData

Partial Module SolveMod

    ''' <summary>
    ''' SetupOutput decides whether messages are built and, for the XTS transient type, whether the
    ''' whole time series is read. When SetupOutput is False, ValveViol is never set, so neither
    ''' messages nor transient-grid colouring happen. TimeStep is passed straight to
    ''' GetValveSumOutputVars to choose which step's value is read.
    ''' </summary>
    Private Sub DispValveDesignAlerts(Optional ByRef SetupOutput As Boolean = True, Optional ByRef TimeStep As Integer = -1)

        Dim i As Integer
        Dim j As Integer
        Dim k As Integer
        Dim p As Integer
        Dim TempIndex As Integer
        Dim Val As Double
        Dim Count As Integer
        Dim IsViolation As Boolean
        Dim IsMinViol As Boolean
        Dim TextID As String
        Dim TextErr As String
        Dim Txt As String
        Dim ValveViol As Boolean
        Dim IsFirst As Boolean
        Dim DAIndex As Integer
        Dim UnitString As String
        Dim JctIndex As Integer
        Dim LoadType As Integer
        Dim LoadTypeCode As Integer
        Dim NewLoadType As Integer
        Dim NewParamID As Integer
        Dim NumIDsFound As Integer
        Dim found As Boolean
        Dim MinMax As MaxMinEnum
        Dim RetVal As Boolean
        ' Scratch list that is refilled by each FillJctArray call. Only entries 1 to NumJctAlerts
        ' are copied out of it.
        Dim TempJctList(MaxJctIndex) As Integer
        Dim NumJctInList As Integer
        Dim NumJctAlerts As Integer
        Dim Row As Integer
        Dim RowOffset As Integer
        ' Combined 1-based list of junction indexes across all component types. Entries for the
        ' last type appear twice, the second time negated, and the sign later selects a second
        ' grid row.
        Dim JctList(MaxJctIndex) As Integer
        Dim MinParam As Double
        Dim MaxParam As Double
        ' Resized per junction at the ReDim below. Only element 1 is read, holding the single
        ' value returned for one valve.
        Dim NumTransparams() As Double
        ' Holds the XTS time series for one valve. It is indexed from 0 to NumTimeSteps in the
        ' transient-grid pass.
        Dim TransParam(1) As Double
        Dim TransInd As Integer
        Dim NumTimeSteps As Integer
        Dim JctRow As Integer
        Dim TransRow As Integer
        Dim ValInArray As Boolean
        Dim ParamAsString As String
        Dim TextMin As String
        Dim TextMax As String
        Dim DefMsgType As MessageMgr.messageTypeEnum
        Dim UnitsDefined As Boolean
        Dim AlertParam As List(Of String)
        Dim ExtraInfo As Boolean

        ' TextMin and TextMax are appended to the junction label in messages to mark an upstream
        ' or downstream parameter. The leading space separates them from the name.
        TextMin = " " & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Upstream")
        TextMax = " " & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Downstream")
        ParamAsString = ""
        UnitsDefined = True

        '-----Get a list of all junctions based on object type
        NumJctInList = 0
        ' Each block appends the junctions of one component type after the entries already in
        ' JctList. For example, with 3 junctions of the first type and 2 of the next, the second
        ' block writes positions 4 and 5, and NumJctInList becomes 5.
        If ComponentData.NumberOfComponentTypes(8) > 0 Then
            Call Workspace_Mod.FillJctArray(ObjSelectEnum.ObjSelectAll, TempJctList, NumJctAlerts, True, -1, 8)
            For Count = 1 To NumJctAlerts
                JctList(Count + NumJctInList) = TempJctList(Count)
            Next Count
            NumJctInList = NumJctInList + NumJctAlerts
        End If

        If ComponentData.NumberOfComponentTypes(9) > 0 Then
            Call Workspace_Mod.FillJctArray(ObjSelectEnum.ObjSelectAll, TempJctList, NumJctAlerts, True, -1, 9)
            For Count = 1 To NumJctAlerts
                JctList(Count + NumJctInList) = TempJctList(Count)
            Next Count
            NumJctInList = NumJctInList + NumJctAlerts
        End If

        If ComponentData.NumberOfComponentTypes(10) > 0 Then
            Call Workspace_Mod.FillJctArray(ObjSelectEnum.ObjSelectAll, TempJctList, NumJctAlerts, True, -1, 10)
            For Count = 1 To NumJctAlerts
                JctList(Count + NumJctInList) = TempJctList(Count)
            Next Count
            NumJctInList = NumJctInList + NumJctAlerts
        End If

        If ComponentData.NumberOfComponentTypes(21) > 0 Then
            Call Workspace_Mod.FillJctArray(ObjSelectEnum.ObjSelectAll, TempJctList, NumJctAlerts, True, -1, 21)
            For Count = 1 To NumJctAlerts
                JctList(Count + NumJctInList) = TempJctList(Count)
            Next Count
            NumJctInList = NumJctInList + NumJctAlerts
        End If

        ' Each junction of this type is stored twice: positive, then negated. With NumJctInList =
        ' 5 and junctions A and B, positions 6 to 9 become A, -A, B, -B, and NumJctInList becomes
        ' 9. TransInd is only a write cursor here and is reused later for another purpose.
        If ComponentData.NumberOfComponentTypes(27) > 0 Then
            Call Workspace_Mod.FillJctArray(ObjSelectEnum.ObjSelectAll, TempJctList, NumJctAlerts, True, -1, 27)
            TransInd = NumJctInList + 1
            For Count = 1 To NumJctAlerts
                JctList(TransInd) = TempJctList(Count)
                JctList(TransInd + 1) = -TempJctList(Count)
                TransInd = TransInd + 2
            Next Count
            NumJctInList = NumJctInList + (NumJctAlerts * 2)
        End If

        ' Returning here, before the file is opened, means no open/close pair is left unbalanced.
        If NumJctInList = 0 Then  'No Junctions for this command
            Exit Sub
        End If

        ' RowOffset stays 0 in this method, so the steady grid column is just the configured
        ' GridColumn.
        RowOffset = 0
        ' The transient output file is opened only for the WH transient type, when results are not
        ' restricted to the output file and the solver reported no error. The same condition
        ' guards the close at the end. If the open fails, the method stops before any alert is
        ' checked.
        If ((UseOutputFileOnly = False) AndAlso (FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH)) And _
                (TransientSolverError = SolverErrorEnum.NO_ERRORS) Then  'Open output file
            Call TransOutFile.OpenFile(False, -1, False, False)
            If TransOutFile.FileIsOpen = False Then
                Exit Sub
            End If
        End If

        For Count = 1 To NumJctInList
            ' Abs recovers the real junction index from a negated copy. JctList(Count) keeps the
            ' sign, which the grid code below uses to pick the second row or block.
            JctIndex = Math.Abs(JctList(Count))
            If JctObj(JctIndex).NumDesignAlerts > 0 Then                          'The junction has design alerts
                ' ReDim clears the array and sizes it by junction index. It happens only when the
                ' junction has alerts, which is also the only case where the loop below runs.
                ReDim NumTransparams(JctIndex)
            End If

            For i = 1 To JctObj(JctIndex).NumDesignAlerts
                ' The junction's default indexer gives the i-th design alert set ID, which the
                ' manager turns into its own array index.
                DAIndex = DesignAlertMgr.GetDAIndexFromSetID(JctObj(JctIndex)(i))
                If DesignAlertMgr.DesignAlertSet(DAIndex).DASetObjType = ObjTypesEnum.objtypeValveSummary Then  'It's a valve summary alert set
                    For j = 1 To DesignAlertMgr.DesignAlertSet(DAIndex).NumDesignAlertParams
                        ' Per-parameter state is reset so that values from the previous parameter
                        ' cannot leak into the ID lookup or the found test.
                        LoadType = 0
                        LoadTypeCode = 0
                        IsFirst = False
                        RetVal = False
                        With DesignAlertMgr.DesignAlertSet(DAIndex).DesignAlertParam(j)
                            MinMax = .MinMax
                            found = False
                            IsMinViol = False
                            ' The call with index 0 is used for its count, NumIDsFound. Each call
                            ' with 1 to NumIDsFound then supplies one output ID with its LoadType
                            ' and NewLoadType, which the code below reads.
                            DesignAlertMgr.GetCalcOutputParamIDFromAlertParam(ObjTypesEnum.objtypeValveSummary, .Parameter, _
                                                                              0, MinMax, _
                                                                              NumIDsFound, LoadType, NewLoadType, LoadTypeCode)
                            For TempIndex = 1 To NumIDsFound
                                DesignAlertMgr.GetCalcOutputParamIDFromAlertParam(ObjTypesEnum.objtypeValveSummary, .Parameter, _
                                                                                   TempIndex, MinMax, _
                                                                                   NewParamID, LoadType, NewLoadType, LoadTypeCode)
                                ' NewLoadType 1 adds the upstream suffix and 2 adds the downstream
                                ' suffix. Any other value falls back to ParamAsString.
                                Select Case NewLoadType
                                    Case 1
                                        TextID = TextMin 'upstream
                                    Case 2
                                        TextID = TextMax 'downstream
                                    Case Else
                                        TextID = ParamAsString 'all
                                End Select
                                ' A LoadType of 0 means this ID has no output value to test, so
                                ' the whole check is skipped for it.
                                If (LoadType <> 0) And Not found Then
                                    UnitString = .Units
                                    Select Case FORMMDI.AnalysisType
                                        Case analysisTypeEnum.analysisTypeSteadyState
                                            ' In steady state the value is fetched only for a
                                            ' non-negative LoadType. Min and max are both set to
                                            ' that single value, so the message test below uses
                                            ' the same number as the highlight test.
                                            If LoadType >= 0 Then
                                                Call GetValveSumOutputVars(1, New Integer() {Nothing, JctList(Count)}, NumTransparams, LoadType, UnitString, 1, True, TimeStep, UseOutputFileOnly)
                                            End If
                                            Val = NumTransparams(1)
                                            MaxParam = Val
                                            MinParam = Val
                                        Case analysisTypeEnum.analysisTypeTransientXTS
                                            If SetupOutput Then 'Get time of min and max parameter values from value range
                                                ' With SetupOutput set, the whole time series for
                                                ' this valve is read. The lowest (for a min alert)
                                                ' or highest (for a max alert) value is then found,
                                                ' and its time text is written to TextErr or Txt for
                                                ' the message.
                                                Call GetValveOutputVarsTimeRangeSingleValve(TransParam, NumTimeSteps, LoadType, UnitString, JctList(Count), True)
                                                Select Case MinMax
                                                    Case MaxMinEnum.MinFlag
                                                        Call CommonNumbers.FindMaxMinLimitInArrayD(TransParam, NumTimeSteps, 0, MaxMinEnum.MinFlag, MinParam, TransInd, 1, TextErr, True, .Value)
                                                    Case MaxMinEnum.MaxFlag
                                                        Call CommonNumbers.FindMaxMinLimitInArrayD(TransParam, NumTimeSteps, 0, MaxMinEnum.MaxFlag, MaxParam, TransInd, 1, Txt, True, .Value)
                                                End Select
                                            End If

                                            ' Separately from the range, the value at TimeStep is
                                            ' read for the highlight test. The last argument
                                            ' forces reading from the output file.
                                            Call GetValveSumOutputVars(1, New Integer() {Nothing, JctList(Count)}, NumTransparams, LoadType, UnitString, 1, True, TimeStep, True)
                                            Val = NumTransparams(1)
                                        Case analysisTypeEnum.analysisTypeTransientWH
                                            ' Like the other cases this passes the signed
                                            ' junction entry.
                                            Call GetValveSumOutputVars(1, New Integer() {Nothing, JctList(Count)}, NumTransparams, LoadType, UnitString, 1, True, TimeStep, UseOutputFileOnly)
                                            Val = NumTransparams(1)
                                            MaxParam = Val
                                            MinParam = Val
                                    End Select
                                    ' IsViolation tests only the current value Val.
                                    ' GetSpecialOutputFlags(0, True) acts as a floor: a value at
                                    ' or below it is treated as a flag, not a result. For example,
                                    ' with a max limit of 100, Val = 120 is a violation only if
                                    ' 120 is also above that floor.
                                    IsViolation = False
                                    Select Case MinMax
                                        Case MaxMinEnum.MinFlag
                                            If Val < .Value And Val > Common_Mod.GetSpecialOutputFlags(0, True) Then
                                                IsViolation = True
                                            End If
                                        Case MaxMinEnum.MaxFlag
                                            If Val > .Value And Val > Common_Mod.GetSpecialOutputFlags(0, True) Then
                                                IsViolation = True
                                            End If
                                    End Select
                                    ' Messages test MinParam or MaxParam rather than Val. For XTS
                                    ' these are the extremes over all time steps, so a message can
                                    ' appear even when the current step is within the limit. For
                                    ' the other types they equal Val.
                                    If SetupOutput Then
                                        ValveViol = False
                                        AlertParam = New List(Of String)
                                        ExtraInfo = False
                                        Select Case MinMax
                                            Case MaxMinEnum.MinFlag
                                                ' The message arguments are, in order: the parameter
                                                ' name, the limit with its units, and the junction
                                                ' label with its side suffix, plus the time of the
                                                ' extreme for XTS.
                                                If MinParam < .Value And MinParam > Common_Mod.GetSpecialOutputFlags(0, True) Then
                                                    ' The WH transient type uses the Steady variant of
                                                    ' the min message type. Every other type uses
                                                    ' DAValveMin.
                                                    If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH Then
                                                        If .Parameter >= 0 Then
                                                            AlertParam.Add(CommonStrings.StripAvg(ComponentData.ValveSumOutputParams(.Parameter).OutputCtrlName))
                                                            AlertParam.Add(CommonStrings.ToSTR(.Value) & " " & Units_Mod.GetCustomDisplayUnit(ComponentData.ValveSumOutputParams(.Parameter).UnitType, .Units))
                                                            AlertParam.Add(JctObj(JctIndex).NumberAndName(False, 1, True) & TextID)
                                                            DefMsgType = MessageMgr.messageTypeEnum.DAValveMinSteady
                                                        End If
                                                    Else
                                                        If .Parameter >= 0 Then
                                                            AlertParam.Add(CommonStrings.StripAvg(ComponentData.ValveSumOutputParams(.Parameter).OutputCtrlName))
                                                            AlertParam.Add(CommonStrings.ToSTR(.Value) & " " & Units_Mod.GetCustomDisplayUnit(ComponentData.ValveSumOutputParams(.Parameter).UnitType, .Units))
                                                            AlertParam.Add(JctObj(JctIndex).NumberAndName(False, 1, True) & TextID)
                                                            DefMsgType = MessageMgr.messageTypeEnum.DAValveMin
                                                        End If
                                                    End If
                                                    ' For XTS, the time of the minimum is appended in
                                                    ' parentheses. ExtraInfo tells addMessage that this
                                                    ' fourth argument is present.
                                                    If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientXTS Then    'Add the time of minimum
                                                        AlertParam.Add(CommonStrings.AddParen(TextErr & " " & Units_Mod.GetCustomDisplayUnit(24, OutputData.TimeFormat), False))
                                                        ExtraInfo = True
                                                    End If
                                                    ValveViol = True
                                                End If

                                            Case MaxMinEnum.MaxFlag
                                                ' Same layout as the min branch, except the limit is
                                                ' shown without units when UnitsExist reports none
                                                ' for the parameter.
                                                If MaxParam > .Value And MaxParam > Common_Mod.GetSpecialOutputFlags(0, True) Then
                                                    If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH Then
                                                        If .Parameter >= 0 Then
                                                            AlertParam.Add(CommonStrings.StripAvg(ComponentData.ValveSumOutputParams(.Parameter).OutputCtrlName))
                                                            If CommonStrings.UnitsExist(.Units) Then
                                                                AlertParam.Add(CommonStrings.StripAvg(CommonStrings.ToSTR(.Value) & " " & Units_Mod.GetCustomDisplayUnit(ComponentData.ValveSumOutputParams(.Parameter).UnitType, .Units)))
                                                            Else
                                                                AlertParam.Add(CommonStrings.StripAvg(CommonStrings.ToSTR(.Value)))
                                                            End If
                                                            AlertParam.Add(JctObj(JctIndex).NumberAndName(False, 1, True) & TextID)
                                                            DefMsgType = MessageMgr.messageTypeEnum.DAValveMaxSteady
                                                        End If
                                                    Else
                                                        If .Parameter >= 0 Then
                                                            AlertParam.Add(CommonStrings.StripAvg(ComponentData.ValveSumOutputParams(.Parameter).OutputCtrlName))
                                                            If CommonStrings.UnitsExist(.Units) Then
                                                                AlertParam.Add(CommonStrings.StripAvg(CommonStrings.ToSTR(.Value) & " " & Units_Mod.GetCustomDisplayUnit(ComponentData.ValveSumOutputParams(.Parameter).UnitType, .Units)))
                                                            Else
                                                                AlertParam.Add(CommonStrings.StripAvg(CommonStrings.ToSTR(.Value)))
                                                            End If
                                                            AlertParam.Add(JctObj(JctIndex).NumberAndName(False, 1, True) & TextID)
                                                            DefMsgType = MessageMgr.messageTypeEnum.DAValveMax
                                                        End If
                                                    End If
                                                    If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientXTS Then    'Add the time of maximum
                                                        AlertParam.Add(CommonStrings.AddParen(Txt & " " & Units_Mod.GetCustomDisplayUnit(24, OutputData.TimeFormat), False))
                                                        ExtraInfo = True
                                                    End If
                                                    ValveViol = True
                                                End If
                                        End Select
                                        ' A message is added once for each output ID whose extreme
                                        ' passes its limit.
                                        If (ValveViol = True) And (IsMinViol = False) Then
                                            MessageManager.addMessage(DefMsgType, AlertParam, JctObj(JctIndex).Number, _
                                                                                ExtraInfo)
                                        End If
                                    End If

                                    ' Colouring of the steady summary grid (summary list item 3)
                                    ' is skipped in batch runs and for junctions hidden from
                                    ' output.
                                    If (IsViolation = True) And (found = False) And (BatchMode = False) Then     'highlight the Invalid Parameter in the Summary Results
                                        If JctObj(JctIndex).ShowInOutput <> 0 Then
                                            If LoadType >= 0 Then
                                                ' A negated list entry refers to the row just after
                                                ' the junction's own row. For example, if row 12 is
                                                ' the junction's row, its negated copy colours row
                                                ' 13.
                                                Row = GetOutputRowForObjIndex(ObjTypesEnum.objtypeValveSummary, JctIndex, ScenarioMgr.CurrentNumber)
                                                If JctList(Count) < 0 Then
                                                    Row = Row + 1
                                                End If
                                                ' A row of 0 or less means the junction has no row
                                                ' in the current scenario's grid, so nothing is
                                                ' coloured.
                                                If Row > 0 Then
                                                    ' Every displayed column whose parameter matches
                                                    ' LoadType is coloured, so a parameter shown in
                                                    ' several columns is marked in each of them.
                                                    For k = 1 To OutputData.NumValveSumParamsUsed
                                                        If OutputData.DisplayOrderValveSum(k).ParamID = LoadType Then
                                                            p = OutputData.DisplayOrderValveSum(k).GridColumn + RowOffset
                                                            ' With reverse colours on, the background is set and
                                                            ' the cell is also inverted. Otherwise only the
                                                            ' background is set.
                                                            If OutputData.DesignAlertReverseColors = True Then  'Override the colors in the Cells of the Summary Analysis Grid
                                                                Call CommonControls.SetGridCellColor(GlobalDeclarations.FORMOutput.GRDLST_Summary.Item(3), OutputData.DesignAlertBackColor, Row, p)
                                                                Call CommonControls.SetGridCellColorInvert(GlobalDeclarations.FORMOutput.GRDLST_Summary.Item(3), True, Row, p)
                                                            Else
                                                                Call CommonControls.SetGridCellColor(GlobalDeclarations.FORMOutput.GRDLST_Summary.Item(3), OutputData.DesignAlertBackColor, Row, p)
                                                            End If
                                                        End If
                                                    Next k
                                                End If
                                            End If
                                        End If
                                    End If

                                    ' ValveViol is set only when SetupOutput is True, which is
                                    ' also when TransParam was filled by the range read. So this
                                    ' pass only reads a series loaded for this valve.
                                    If ValveViol And (FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientXTS) Then
                                        If (JctObj(JctIndex).ShowInOutput And (JctObj(JctIndex).OutputSumTransGridStartRow > 0) And (BatchMode = False)) Then
                                            ' Each time step has its own row, starting at the
                                            ' junction's start row. A negated entry's block
                                            ' follows the first block. For example, with start row
                                            ' 40 and NumTimeSteps 10, the first block is rows 40
                                            ' to 50 and the second is rows 51 to 61.
                                            For JctRow = 0 To NumTimeSteps 'address each junction time step
                                                ValInArray = False
                                                Select Case MinMax
                                                    Case MaxMinEnum.MinFlag
                                                        ' A step is marked when its own value passes the
                                                        ' limit and is not a special flag value.
                                                        If TransParam(JctRow) < .Value And TransParam(JctRow) > Common_Mod.GetSpecialOutputFlags(0, True) Then
                                                            ValInArray = True
                                                        End If
                                                    Case MaxMinEnum.MaxFlag
                                                        ' Same test as the min case, with the comparison
                                                        ' reversed, so each step passing the max limit and
                                                        ' above the flag floor is marked.
                                                        If TransParam(JctRow) > .Value And TransParam(JctRow) > Common_Mod.GetSpecialOutputFlags(0, True) Then
                                                            ValInArray = True
                                                        End If
                                                End Select
                                                If ValInArray Then
                                                    If LoadType >= 0 Then
                                                        For k = 1 To OutputData.NumValveTransSumParamsUsed
                                                            If OutputData.DisplayOrderValveTrans(k).ParamID = LoadType Then
                                                                ' The row is worked out inside the column loop, so
                                                                ' it is recomputed for each matching transient
                                                                ' column, but its value does not depend on k.
                                                                TransRow = JctObj(JctIndex).OutputSumTransGridStartRow + JctRow
                                                                If JctList(Count) < 0 Then
                                                                    TransRow = TransRow + NumTimeSteps + 1
                                                                End If
                                                                If OutputData.DesignAlertReverseColors = True Then  'Override the colors in the Cells of the Summary Analysis Grid
                                                                    Call CommonControls.SetGridCellColor(GlobalDeclarations.FORMOutput.GRDLST_Summary.Item(4), OutputData.DesignAlertBackColor, TransRow, OutputData.DisplayOrderValveTrans(k).GridColumn)
                                                                    Call CommonControls.SetGridCellColorInvert(GlobalDeclarations.FORMOutput.GRDLST_Summary.Item(4), True, TransRow, OutputData.DisplayOrderValveTrans(k).GridColumn)
                                                                Else
                                                                    Call CommonControls.SetGridCellColor(GlobalDeclarations.FORMOutput.GRDLST_Summary.Item(4), OutputData.DesignAlertBackColor, TransRow, OutputData.DisplayOrderValveTrans(k).GridColumn)
                                                                End If
                                                            End If
                                                        Next k
                                                    End If
                                                End If
                                            Next JctRow
                                        End If
                                    End If
                                End If
                            Next TempIndex
                        End With
                    Next j
                End If
            Next i
        Next Count
        ' Closes the file under exactly the condition that opened it, keeping each open matched
        ' with one close.
        If ((UseOutputFileOnly = False) AndAlso (FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH)) And _
                (TransientSolverError = SolverErrorEnum.NO_ERRORS) Then
            Call TransOutFile.CloseFile(False)
        End If
    End Sub


End Module

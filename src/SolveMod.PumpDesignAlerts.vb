' Checks each selected pump's pump-summary design alert limits against results that have already
' been posted, and reports the limits that are exceeded without recalculating anything. For each
' junction, it walks every assigned alert set whose object type is pump summary, then every
' parameter in that set, then every scenario entry for that parameter. For each entry it resolves
' the output parameter index and the upstream or downstream side, reads the value through
' GetPumpSumOutputVars and compares it with the limit. When SetupOutput is true, transient runs
' also scan the time history for the extreme value and its time, and a message is queued with the
' parameter, limit, junction and side. Exceeded cells are coloured in the steady summary grid and
' in the transient time-history grid. For water hammer runs that read the transient output file,
' the file is opened before the loops and closed after them under the same condition.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System.IO
Imports System.Collections.Generic
Imports DevExpress.XtraSpreadsheet.Commands

Partial Module SolveMod


#Region "DispPumpDesignAlerts - Displays Pump Design Alerts messages"

    '--------------------------------------------------------------------------------------------------------------
    ' This subroutine displays design alert messages for both output windows and printed reports
    ' It assumes that results have already been posted.  It doesn't recalculate anything.
    ' It is assumed that if there is a design alert in a parameter then that alert should be 
    ' applied to all scenarios being considered.  Therefore, only a single scenario is stored
    ' in the alarm set and it is used for every scenario that is being displayed or being put
    ' on the report (they may be different sets of scenarios).
    '--------------------------------------------------------------------------------------------------------------
    '
    Private Sub DispPumpDesignAlerts(Optional ByRef SetupOutput As Boolean = True, Optional ByRef TimeStep As Integer = -1)

        ' Filled by FillJctArray together with NumJcts; the junction loop reads IDs(1) through
        ' IDs(NumJcts), so index 0 is not used here.
        Dim IDs(MaxJctIndex) As Integer
        Dim J As Integer, NumJcts As Integer
        Dim tempValue() As Double
        Dim L As Integer, k As Integer, pindex As Integer, TempID As Integer
        Dim OPID As Integer
        Dim TransValMax As Double, TransValMin As Double
        Dim TransTimeMax As String, TransTimeMin As String
        Dim tempString As String
        Dim TempMaxMinTime As Integer
        Dim DisplayWarningMsgs As Boolean
        Dim TransAlert As Boolean, TransTransition As Boolean
        Dim FoundParam As Boolean
        Dim AlarmIndex As Integer, NumAlarms As Integer
        Dim MaxMin As MaxMinEnum
        Dim TempNum As Double
        Dim Units As String
        ' Holds the time history of one pump parameter; the colouring loop reads ExtTimeArray(0)
        ' through ExtTimeArray(LoopEnd), so both must come from the same
        ' GetPumpOutputVarsTimeRangeSinglePump call.
        Dim ExtTimeArray(1) As Double
        Dim LoopEnd As Integer
        Dim ThisMessageTransient As Boolean
        Dim MessageType As MessageMgr.messageTypeEnum
        Dim ExtendedMessages As List(Of String)
        Dim PScen As Integer, NextScen As Integer, TempScen As Integer, Scen As Integer

        ' The leading space lets the side suffix be appended directly after the junction number
        ' and name in the message.
        Dim Upstream As String = " " & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Upstream")
        Dim Downstream As String = " " & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Downstream")
        Dim blank As String = ""
        DisplayWarningMsgs = True

        Dim AlarmsInParam As Boolean
        Dim NoMessages As Boolean
        Dim MinFound As Boolean
        Dim WriteExtended As Boolean
        Dim CurrentAlarm_ID As Integer
        Dim NumJctProps As Integer
        Dim ViscousCorrectionsExist As Boolean
        Dim ParamNum As Integer
        Dim TimeIdx As Integer
        Dim TransRow As Integer

        'Purpose: Display the number of design alerts 
        'Get which jcts are desired
        FillJctArray(ObjSelectEnum.ObjSelectAll, IDs, NumJcts, True, -1, 17)
        ' With no selected junctions there is nothing to check, and leaving here also skips the
        ' transient file open and close pair.
        If NumJcts = 0 Then Exit Sub

        ' Viscosity constants are refreshed before any pump values are read, and the flag computed
        ' next is passed to every read so the values include viscous corrections when they exist.
        UpdateViscConst(True, 0, -1)
        ViscousCorrectionsExist = ViscousPumpCorrectionsExist(0)

        ' Number of leading columns in the steady summary grid; pump parameter columns from
        ' DisplayOrderPumpSum are shifted by this count when coloured.
        NumJctProps = OutputData.ShowResultsDiagCol

        ' The file is opened only for water hammer runs that solved without error and are not
        ' already in output-file-only mode; if it cannot be opened, the sub ends with no alerts
        ' reported.
        If UseOutputFileOnly = False AndAlso FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH _
                    And TransientSolverError = SolverErrorEnum.NO_ERRORS Then
            TransOutFile.OpenFile(False, -1)
            If TransOutFile.FileIsOpen = False Then
                Exit Sub
            End If
        End If

        'Now write the design alert messages in order of component
        'Messages for all components that have design alerts
        For k = 1 To NumJcts

            'Get the junction ID
            J = IDs(k)

            'Check if junction has design alerts
            If Not (JctObj(J).NumDesignAlerts > 0) Then GoTo NextJct

            'dimension the value array
            ReDim tempValue(J)

            'For each design alarm set assigned to the junction
            For L = 1 To JctObj(J).NumDesignAlerts
                'what is the design alert index
                AlarmIndex = DesignAlertMgr.GetDAIndexFromSetID(JctObj(J).DesignAlertSetID(L))
                ' Alert sets of other object types may be assigned to the same junction; only pump
                ' summary sets are checked here, and the rest jump to the next set.
                If Not (DesignAlertMgr.DesignAlertSet(AlarmIndex).DASetObjType = objtypesEnum.objtypePumpSummary) Then GoTo NextL
                'For each design alarm parameter in the set
                NumAlarms = DesignAlertMgr.DesignAlertSet(AlarmIndex).NumDesignAlertParams

                For CurrentAlarm_ID = 1 To NumAlarms
                    'what is the design alarm parameter, pindex,
                    'and current value, TempNum
                    pindex = 0
                    TempID = 0

                    ThisMessageTransient = False

                    MinFound = False

                    ' Inside this block .MinMax, .Parameter, .Value and .Units all refer to the
                    ' alert parameter being checked.
                    With DesignAlertMgr.DesignAlertSet(AlarmIndex).DesignAlertParam(CurrentAlarm_ID)
                        MaxMin = .MinMax

                        TransTransition = False
                        NoMessages = False

                        ' The call with scenario 0 is used here for PScen, the number of passes of
                        ' the loop below; each pass calls again to get that entry's pindex and
                        ' side.
                        DesignAlertMgr.GetCalcOutputParamIDFromAlertParam(objtypesEnum.objtypePumpSummary, .Parameter, 0, MaxMin, PScen, pindex, TempScen, TempID)

                        For Scen = 1 To PScen
                            DesignAlertMgr.GetCalcOutputParamIDFromAlertParam(objtypesEnum.objtypePumpSummary, .Parameter, Scen, MaxMin, NextScen, pindex, TempScen, TempID)

                            ' TempScen selects the side suffix: 1 gives Upstream, 2 gives
                            ' Downstream, and any other value adds nothing.
                            Select Case TempScen
                                Case 1
                                    tempString = Upstream
                                Case 2
                                    tempString = Downstream
                                Case Else
                                    tempString = blank
                            End Select

                            ' A pindex of 0 means no output parameter matched this alert entry, so
                            ' the pass checks and colours nothing.
                            If pindex <> 0 And Not TransTransition Then
                                'store units to make sure that we do a value check in the right units
                                Units = .Units
                                'we don't set any display values here, they were already done in UpdateResults.

                                Select Case FORMMDI.AnalysisType
                                    ' In steady state the single value stands for both the maximum
                                    ' and the minimum, so the message check below compares the
                                    ' same number for either limit type.
                                    Case analysisTypeEnum.analysisTypeSINGLE
                                        If pindex >= 0 Then
                                            GetPumpSumOutputVars(1, New Integer() {0, J}, tempValue, pindex, Units, 1, ViscousCorrectionsExist, , TimeStep, UseOutputFileOnly)
                                        End If
                                        TempNum = tempValue(1)
                                        TransValMax = TempNum
                                        TransValMin = TempNum
                                    ' Water hammer values are always read from the output file
                                    ' (last argument True), whatever UseOutputFileOnly holds.
                                    Case analysisTypeEnum.analysisTypeTransientWH
                                        GetPumpSumOutputVars(1, New Integer() {0, J}, tempValue, pindex, Units, 1, ViscousCorrectionsExist, , TimeStep, True)
                                        TempNum = tempValue(1)
                                    Case analysisTypeEnum.analysisTypeTransientXTS
                                        GetPumpSumOutputVars(1, New Integer() {0, J}, tempValue, pindex, Units, 1, ViscousCorrectionsExist, , TimeStep, UseOutputFileOnly)
                                        TempNum = tempValue(1)
                                        TransValMax = TempNum
                                        TransValMin = TempNum
                                End Select
                                ' For transient runs, only the variable matching the limit type,
                                ' with its time string, is passed to FindMaxMinLimitInArrayD;
                                ' those two values feed the message below, while TempNum stays the
                                ' point value.
                                If SetupOutput And (FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH Or FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientXTS) Then
                                    GetPumpOutputVarsTimeRangeSinglePump(ExtTimeArray, LoopEnd, pindex, Units, J, , ViscousCorrectionsExist)

                                    Select Case MaxMin

                                        Case MaxMinEnum.MinFlag
                                            FindMaxMinLimitInArrayD(ExtTimeArray, LoopEnd, 0, MaxMinEnum.MinFlag, TransValMin, TempMaxMinTime, 1, TransTimeMin, , .Value)

                                        Case MaxMinEnum.MaxFlag
                                            FindMaxMinLimitInArrayD(ExtTimeArray, LoopEnd, 0, MaxMinEnum.MaxFlag, TransValMax, TempMaxMinTime, 1, TransTimeMax, , .Value)

                                    End Select
                                End If


                                ' FoundParam comes from the point value TempNum and drives the
                                ' steady grid colouring, while the message is driven separately by
                                ' TransValMin or TransValMax.
                                FoundParam = False


                                Select Case MaxMin
                                    Case MaxMinEnum.MinFlag
                                        ' Values at or below GetSpecialOutputFlags are flags and
                                        ' not results, so they never raise an alert; with a
                                        ' minimum limit of 10, a TempNum of 8 sets FoundParam and
                                        ' a TempNum of 12 does not.
                                        If TempNum < .Value And TempNum > GetSpecialOutputFlags() Then
                                            FoundParam = True
                                        End If
                                    Case MaxMinEnum.MaxFlag
                                        If TempNum > .Value And TempNum > GetSpecialOutputFlags() Then
                                            FoundParam = True
                                        End If
                                End Select

                                ' A fresh list and flags for each pass keep the message parts of
                                ' one alert from carrying into the next.
                                If SetupOutput Then
                                    WriteExtended = False
                                    ExtendedMessages = New List(Of String)
                                    TransAlert = False


                                    Select Case MaxMin
                                        Case MaxMinEnum.MinFlag
                                            'Show max min warning messages
                                            If TransValMin < .Value And TransValMin > GetSpecialOutputFlags() Then
                                                ' Water hammer runs use the steady message types,
                                                ' and other runs use DAPumpMin; the parts are added
                                                ' in the order parameter name, limit with units,
                                                ' then junction with side.
                                                If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH Then
                                                    If .Parameter >= 0 Then
                                                        ExtendedMessages.Add(CommonStrings.StripAvg(PumpSumOutputParams(.Parameter).OutputCtrlName))
                                                        ExtendedMessages.Add(CommonStrings.ToSTR(.Value) & " " & GetCustomDisplayUnit(PumpSumOutputParams(.Parameter).UnitType, .Units))
                                                        ExtendedMessages.Add(JctObj(J).NumberAndName(, , True) & tempString)
                                                        MessageType = MessageMgr.messageTypeEnum.DAPumpMinSteady
                                                    End If
                                                Else
                                                    If .Parameter >= 0 Then
                                                        ExtendedMessages.Add(CommonStrings.StripAvg(PumpSumOutputParams(.Parameter).OutputCtrlName))
                                                        ExtendedMessages.Add(CommonStrings.ToSTR(.Value) & " " & GetCustomDisplayUnit(PumpSumOutputParams(.Parameter).UnitType, .Units))
                                                        ExtendedMessages.Add(JctObj(J).NumberAndName(, , True) & tempString)
                                                        MessageType = MessageMgr.messageTypeEnum.DAPumpMin
                                                    End If
                                                End If
                                                ' Only XTS runs add a fourth part, the time of the
                                                ' extreme in parentheses, and mark the message as
                                                ' transient.
                                                If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientXTS Then
                                                    ExtendedMessages.Add(CommonStrings.AddParen(TransTimeMin & " " & GetCustomDisplayUnit(24, OutputData.TimeFormat)))
                                                    TransAlert = True
                                                End If
                                                WriteExtended = True
                                            End If
                                        Case MaxMinEnum.MaxFlag

                                            'Show max min warning messages
                                            If TransValMax > .Value And TransValMax > GetSpecialOutputFlags() Then
                                                If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH Then
                                                    If .Parameter >= 0 Then
                                                        ExtendedMessages.Add(CommonStrings.StripAvg(PumpSumOutputParams(.Parameter).OutputCtrlName))
                                                        ' For maximum limits the unit text is appended only
                                                        ' when UnitsExist allows it; the minimum branch
                                                        ' always appends it.
                                                        If CommonStrings.UnitsExist(.Units) Then
                                                            ExtendedMessages.Add(CommonStrings.StripAvg(CommonStrings.ToSTR(.Value) & " " & GetCustomDisplayUnit(PumpSumOutputParams(.Parameter).UnitType, .Units)))
                                                        Else
                                                            ExtendedMessages.Add(CommonStrings.StripAvg(CommonStrings.ToSTR(.Value)))
                                                        End If
                                                        ExtendedMessages.Add(JctObj(J).NumberAndName(, , True) & tempString)
                                                        MessageType = MessageMgr.messageTypeEnum.DAPumpMaxSteady
                                                    End If
                                                Else
                                                    If .Parameter >= 0 Then
                                                        ExtendedMessages.Add(CommonStrings.StripAvg(PumpSumOutputParams(.Parameter).OutputCtrlName))
                                                        If CommonStrings.UnitsExist(.Units) Then
                                                            ExtendedMessages.Add(CommonStrings.StripAvg(CommonStrings.ToSTR(.Value) & " " & GetCustomDisplayUnit(PumpSumOutputParams(.Parameter).UnitType, .Units)))
                                                        Else
                                                            ExtendedMessages.Add(CommonStrings.StripAvg(CommonStrings.ToSTR(.Value)))
                                                        End If
                                                        ExtendedMessages.Add(JctObj(J).NumberAndName(, , True) & tempString)
                                                        MessageType = MessageMgr.messageTypeEnum.DAPumpMax
                                                    End If
                                                End If
                                                If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientXTS Then
                                                    ExtendedMessages.Add(CommonStrings.AddParen(TransTimeMax & " " & GetCustomDisplayUnit(24, OutputData.TimeFormat)))
                                                    TransAlert = True
                                                End If
                                                WriteExtended = True

                                            End If

                                    End Select

                                    ' The message is queued under the junction number, and
                                    ' TransAlert tells the manager whether it carries a time.
                                    If WriteExtended And Not NoMessages Then
                                        MessageManager.addMessage(MessageType, ExtendedMessages, JctObj(J).Number, TransAlert)
                                    End If
                                End If

                                ' Grid colouring is skipped in batch mode and for junctions hidden
                                ' from output.
                                If FoundParam And Not TransTransition And Not BatchMode Then

                                    'scenario number will always be 1 for pumps
                                    'Update the Pump Summary Grid for jcts that have S.S. Design Alerts, set the back color here

                                    If Not JctObj(J).ShowInOutput = 0 Then

                                        If pindex >= 0 Then
                                            'Get the row number of the pump that has the alert
                                            OPID = GetOutputRowForObjIndex(objtypesEnum.objtypePumpSummary, J, ScenarioMgr.CurrentNumber)

                                            If OPID > 0 Then
                                                'Find the column number in the grid that is associated with the parameter with the alert
                                                For ParamNum = 1 To OutputData.NumPumpSumParamsUsed

                                                    ' The grid column is matched by parameter ID and
                                                    ' then shifted by NumJctProps; for example,
                                                    ' GridColumn 3 with NumJctProps 2 colours column 5.
                                                    If OutputData.DisplayOrderPumpSum(ParamNum).ParamID = pindex Then

                                                        'alert backcolors
                                                        If OutputData.DesignAlertReverseColors Then
                                                            ' With reverse colours the cell first gets the alert
                                                            ' colour, and then SetGridCellColorInvert is applied
                                                            ' to the same cell.
                                                            SetGridCellColor(FORMOutput.GRDLST_Summary(1), OutputData.DesignAlertBackColor, OPID, OutputData.DisplayOrderPumpSum(ParamNum).GridColumn + NumJctProps)
                                                            SetGridCellColorInvert(FORMOutput.GRDLST_Summary(1), , OPID, OutputData.DisplayOrderPumpSum(ParamNum).GridColumn + NumJctProps)
                                                        Else
                                                            SetGridCellColor(FORMOutput.GRDLST_Summary(1), OutputData.DesignAlertBackColor, OPID, OutputData.DisplayOrderPumpSum(ParamNum).GridColumn + NumJctProps)
                                                        End If
                                                    End If
                                                Next

                                            End If
                                        End If
                                    End If
                                End If

                                'Color the time history cells of the transient summary grid
                                If WriteExtended And FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientXTS Then
                                    ' The pump's history rows begin at OutputSumTransGridStartRow,
                                    ' so a start row of 0 means no block to colour.
                                    If (JctObj(J).ShowInOutput And JctObj(J).OutputSumTransGridStartRow > 0) _
                                        And (Not BatchMode) Then
                                        ' Inclusive range, so a history with LoopEnd 4 covers five
                                        ' points and colours rows start through start+4.
                                        For TimeIdx = 0 To LoopEnd
                                            AlarmsInParam = False
                                            Select Case MaxMin

                                                Case MaxMinEnum.MinFlag
                                                    ' Each time point beyond the limit is coloured,
                                                    ' provided it is a real result and not a special
                                                    ' flag value.
                                                    If ExtTimeArray(TimeIdx) < .Value And ExtTimeArray(TimeIdx) > GetSpecialOutputFlags() Then
                                                        AlarmsInParam = True
                                                    End If
                                                Case MaxMinEnum.MaxFlag
                                                    If ExtTimeArray(TimeIdx) > .Value And ExtTimeArray(TimeIdx) > GetSpecialOutputFlags() Then
                                                        AlarmsInParam = True
                                                    End If
                                            End Select
                                            'Update the Pump Summary Grid for jcts that have time history Design Alerts, set the back color here
                                            If AlarmsInParam Then
                                                'See if the alert parameter is in the grid
                                                If pindex >= 0 Then
                                                    'Find the column number in the grid that is associated with the parameter with the alert
                                                    For ParamNum = 1 To OutputData.NumPumpTransSumParamsUsed
                                                        If OutputData.DisplayOrderPumpTrans(ParamNum).ParamID = pindex Then
                                                            ' Each time index moves down one row from the pump's
                                                            ' first history row; with a start row of 20, TimeIdx
                                                            ' 3 colours row 23.
                                                            TransRow = JctObj(J).OutputSumTransGridStartRow + TimeIdx

                                                            'Reverse colors
                                                            If OutputData.DesignAlertReverseColors Then
                                                                ' Same reverse-colour handling as the steady grid,
                                                                ' but without the NumJctProps offset, because the
                                                                ' transient grid columns are used directly.
                                                                SetGridCellColor(FORMOutput.GRDLST_Summary(2), OutputData.DesignAlertBackColor, TransRow, OutputData.DisplayOrderPumpTrans(ParamNum).GridColumn)
                                                                SetGridCellColorInvert(FORMOutput.GRDLST_Summary(2), , TransRow, OutputData.DisplayOrderPumpTrans(ParamNum).GridColumn)
                                                            Else
                                                                SetGridCellColor(FORMOutput.GRDLST_Summary(2), OutputData.DesignAlertBackColor, TransRow, OutputData.DisplayOrderPumpTrans(ParamNum).GridColumn)
                                                            End If
                                                        End If
                                                    Next
                                                End If
                                            End If
                                        Next
                                    End If
                                End If
                            End If

                        Next
                    End With
                Next
' Target for sets that are not pump summary sets; control moves on to the junction's next alert
' set.
NextL:
            Next 'end for each design alarm set
' Target for junctions with no design alerts; control moves on to the next selected junction.
NextJct:
        Next 'end for each junction with a design alarm

        'Close the transient output file
        If UseOutputFileOnly = False AndAlso FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH _
                    And TransientSolverError = SolverErrorEnum.NO_ERRORS Then
            ' Closed under the same condition that opened the file, so the open and close stay
            ' paired as long as those settings do not change during the loops.
            TransOutFile.CloseFile()
        End If
    End Sub

#End Region

End Module

' Checks junction results against the design alert limits attached to each junction, turns
' breaches into messages and highlights the breaching cells in the output grids.
' DispWHDesignAlerts only passes the hits the design alert manager has already collected to the
' message manager. DispJctDesignAlerts walks every junction, resolves each alert parameter into
' one or more output parameter IDs, reads the junction's value and, in transient runs, its whole
' time series. Messages are decided from MinValueInData or MaxValueInData, while the junction
' tables are coloured from the single current value and the transient table step by step. Option
' Compare Text makes string comparisons here case-insensitive, and Option Strict Off allows the
' untyped grid RowData to be compared with an integer.
Option Compare Text
Option Strict Off
Option Explicit On

Imports ImpAppManager.AddInSideMessages
Imports C1.Win.C1FlexGrid

Partial Module SolveMod

    ''' <summary>
    ''' Needs no junction loop: the design alert manager already holds the hits, and this only
    ''' forwards them to the message manager.
    ''' </summary>
    Friend Sub DispWHDesignAlerts()
        ComponentData.DesignAlertMgr.AddDAHitsToMessageManager()
    End Sub

    ''' <summary>
    ''' SetupOutput False skips the time series read and message creation. DAMsgAdded is then never
    ''' set True, so only the junction tables can be coloured, from the current value. TimeStep is
    ''' read only for analysisTypeTransientWH runs, where it picks the step whose value becomes
    ''' CurrentValue.
    ''' </summary>
    Private Sub DispJctDesignAlerts(Optional ByRef SetupOutput As Boolean = True, Optional ByRef TimeStep As Integer = -1)

        Dim i As Integer, j As Integer
        Dim JctIndex As Integer
        Dim OptionalSubHeadChecked As Boolean, DAParamIsOpt As Boolean
        Dim SubHeadName As String, OptHeadUpText As String, OptHeadDownText As String, OptHeadNAText As String
        Dim PrtFlg As Boolean
        Dim Units As String
        ' Maps a row position to a junction index; FillJctArray fills it from row 1 up, which is
        ' why the junction loop starts at 1.
        Dim DAJctIndexFromRow(MaxJctIndex) As Integer
        Dim NumDAJcts As Integer, DAJct As Integer
        Dim M As Integer, ParameterGroup As Integer, DASetIndex As Integer
        Dim MaxMin As MaxMinEnum
        Dim GridGroup As Integer
        Dim ID1 As Integer, ID2 As Integer, ID3 As Integer, DummyInt As Integer
        Dim CallDispMsg As Boolean, LimitExceeded As Boolean, ParamError As Boolean
        Dim Temp As Integer, RowIndex As Integer, TimeIndex As Integer
        Dim CurrentValue As Double, MaxValueInData As Double, MinValueInData As Double
        Dim DAMsgAdded As Boolean, TimeName As String, TimeNameMin As String
        Dim DesignAlertMessageType As MessageMgr.messageTypeEnum
        Dim numTimeSteps As Integer
        Dim CrntValues(1) As Double
        Dim JctArray() As Double
        Dim ThisJctTransError As Boolean

        ' The leading space lets these texts be appended straight after the junction number and
        ' name in messages.
        OptHeadUpText = " " & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Upstream", "", "", "", "", "", "")
        OptHeadDownText = " " & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Downstream", "", "", "", "", "", "")
        OptHeadNAText = ""
        PrtFlg = True

        ThisJctTransError = False

        ' Starts as the array capacity and is handed to FillJctArray with DAJctIndexFromRow; the
        ' loop below runs to whatever value it holds afterwards.
        NumDAJcts = MaxJctIndex
        Call FillJctArray(ObjSelectEnum.ObjSelectAll, DAJctIndexFromRow, NumDAJcts, False, -1, 0)

        ' Opened once before the loop so every GetJctOutputVars call for a time step can read from
        ' it; the same condition closes it after the loop.
        If UseOutputFileOnly = False AndAlso FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH And (TransientSolverError = SolverErrorEnum.NO_ERRORS) Then
            TransOutFile.OpenFile(False, -1, False, False)
            ' Jumping to the exit label skips the whole loop and the CloseFile call, since there
            ' is no open file to close.
            If TransOutFile.FileIsOpen = False Then GoTo DispJctDesignAlerts_Exit
        End If

        For DAJct = 1 To NumDAJcts
            JctIndex = DAJctIndexFromRow(DAJct)
            If JctObj(JctIndex).NumDesignAlerts > 0 Then
                ' Sized so JctArray(JctIndex) is a valid slot for GetJctOutputVars to write into.
                ' ReDim without Preserve clears the previous junction's values. It happens only
                ' when the alert loop below will run.
                ReDim JctArray(JctIndex)
            End If
            For i = 1 To JctObj(JctIndex).NumDesignAlerts
                ' A junction stores set IDs, not positions, so each ID is translated to an index
                ' into DesignAlertSet before use.
                DASetIndex = ComponentData.DesignAlertMgr.GetDAIndexFromSetID(JctObj(JctIndex).DesignAlertSetID(i))
                ' Sets of any other object type are skipped here, even when attached to a
                ' junction.
                If ComponentData.DesignAlertMgr.DesignAlertSet(DASetIndex).DASetObjType = objtypesEnum.objtypeJct Then
                    For M = 1 To ComponentData.DesignAlertMgr.DesignAlertSet(DASetIndex).NumDesignAlertParams
                        ' Reset for each parameter so a failed lookup cannot carry over the ID of
                        ' the previous parameter.
                        ID1 = 0
                        ID2 = 0
                        CallDispMsg = False
                        ParamError = False
                        With ComponentData.DesignAlertMgr.DesignAlertSet(DASetIndex).DesignAlertParam(M)
                            MaxMin = .MinMax
                            OptionalSubHeadChecked = False
                            DAParamIsOpt = False
                            ' Called with group 0, this returns in ParameterGroup how many output
                            ' parameters the alert parameter expands to; for example 2 for a value
                            ' that exists on both the upstream and downstream side.
                            Call ComponentData.DesignAlertMgr.GetCalcOutputParamIDFromAlertParam(objtypesEnum.objtypeJct, .Parameter, 0, MaxMin, ParameterGroup, ID1, GridGroup, ID2)

                            ' Each pass handles one expanded output parameter; a ParameterGroup of
                            ' 0 skips the parameter entirely.
                            For j = 1 To ParameterGroup
                                ' With j set, the same call returns the output parameter ID in ID1
                                ' and the side in GridGroup; ID3 takes the slot that held the
                                ' count in the first call.
                                Call ComponentData.DesignAlertMgr.GetCalcOutputParamIDFromAlertParam(objtypesEnum.objtypeJct, .Parameter, j, MaxMin, ID3, ID1, GridGroup, ID2)

                                ' GridGroup 1 labels the upstream side and 2 the downstream side.
                                ' Any other value adds nothing after the junction name.
                                Select Case GridGroup
                                    Case 1
                                        SubHeadName = OptHeadUpText
                                    Case 2
                                        SubHeadName = OptHeadDownText
                                    Case Else
                                        SubHeadName = OptHeadNAText
                                End Select
                                ' An ID1 of 0 means no output parameter was resolved, so nothing
                                ' is read or reported for this group.
                                If ID1 <> 0 And OptionalSubHeadChecked = False Then
                                    ' Taken from the alert parameter so the output value is
                                    ' returned in the same units as the limit it is compared with.
                                    Units = .Units
                                    Select Case FORMMDI.AnalysisType
                                        Case analysisTypeEnum.analysisTypeSteady
                                            ' For steady results there is one value, so it is also
                                            ' both extremes. GetJctOutputVars is called only for
                                            ' non-negative IDs; otherwise JctArray(JctIndex) is
                                            ' read without being filled.
                                            If ID1 >= 0 Then Call GetJctOutputVars(JctArray, ID1, Units, JctIndex, True, -1, UseOutputFileOnly, 3, True)
                                            CurrentValue = JctArray(JctIndex)
                                            MaxValueInData = CurrentValue
                                            MinValueInData = CurrentValue
                                        Case analysisTypeEnum.analysisTypeTransientWH
                                            ' Reads the value at TimeStep and always from the
                                            ' output file. Min and max are left for the time
                                            ' series block below to set.
                                            Call GetJctOutputVars(JctArray, ID1, Units, JctIndex, True, TimeStep, True, 3, True)
                                            CurrentValue = JctArray(JctIndex)
                                        Case analysisTypeEnum.analysisTypeTransientXTS
                                            ' Reads with time step -1 like the steady case, and
                                            ' seeds both extremes with that value before the time
                                            ' series replaces one of them.
                                            Call GetJctOutputVars(JctArray, ID1, Units, JctIndex, True, -1, UseOutputFileOnly, 3, True)
                                            CurrentValue = JctArray(JctIndex)
                                            MaxValueInData = CurrentValue
                                            MinValueInData = CurrentValue
                                    End Select
                                    ' In a transient run, only when SetupOutput is True is the whole time
                                    ' series for this junction read, and its extreme
                                    ' found. That extreme, not the value at TimeStep,
                                    ' decides whether a message is raised, so a breach at
                                    ' any step is reported.
                                    If SetupOutput = True And (FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH Or FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientXTS) Then
                                        ' Fills CrntValues and numTimeSteps with this junction's
                                        ' value at every stored step, indexed from 0; the
                                        ' step-by-step colouring below reuses this array.
                                        Call GetJctOutputVarsTimeRangeSingleJunction(CrntValues, numTimeSteps, ID1, Units, JctIndex, True)
                                        Select Case MaxMin
                                            Case MaxMinEnum.MinFlag
                                                ' Only the extreme matching the alert direction is
                                                ' searched; TimeNameMin receives the time at which
                                                ' the minimum occurs for the message text.
                                                CommonNumbers.FindMaxMinLimitInArrayD(CrntValues, numTimeSteps, 0, MaxMinEnum.MinFlag, MinValueInData, DummyInt, 1, TimeNameMin, True, .Value)
                                            Case MaxMinEnum.MaxFlag
                                                CommonNumbers.FindMaxMinLimitInArrayD(CrntValues, numTimeSteps, 0, MaxMinEnum.MaxFlag, MaxValueInData, DummyInt, 1, TimeName, True, .Value)
                                        End Select
                                    End If

                                    'if a regular limit exceeded, then prt data and add to DAList
                                    LimitExceeded = False
                                    ' LimitExceeded uses only CurrentValue, not the extremes, and
                                    ' drives the junction table colouring further down.
                                    Select Case MaxMin
                                        Case MaxMinEnum.MinFlag 'MinFlag
                                            ' Values at or below GetSpecialOutputFlags(0, True)
                                            ' are excluded from both directions. For example, a
                                            ' minimum limit of 10 and a current value of 8 breach
                                            ' only if 8 lies above that flag. A maximum limit of
                                            ' 100 breaches at 120.
                                            If CurrentValue < .Value And CurrentValue > GetSpecialOutputFlags(0, True) Then
                                                LimitExceeded = True
                                            End If
                                        Case MaxMinEnum.MaxFlag 'MaxFlag
                                            If CurrentValue > .Value And CurrentValue > GetSpecialOutputFlags(0, True) Then
                                                LimitExceeded = True
                                            End If
                                    End Select

                                    ' Messages are built only in this mode, because in transient
                                    ' runs the extremes are set only when SetupOutput is True.
                                    If SetupOutput = True Then
                                        DAMsgAdded = False
                                        ' Entries go in a fixed order: parameter name, limit with
                                        ' its display unit if any, then junction number and name
                                        ' with the side text. A time entry may follow.
                                        Dim DAMessageData As New List(Of String)
                                        Dim AddTimeToMessage As Boolean = False
                                        Select Case MaxMin
                                            Case MaxMinEnum.MinFlag 'MinFlag
                                                ' Tested on MinValueInData, so in a transient run a
                                                ' breach at any stored step raises the message even
                                                ' when the current step is inside the limit.
                                                If MinValueInData < .Value And MinValueInData > GetSpecialOutputFlags(0, True) Then
                                                    ' analysisTypeTransientWH runs use the Steady
                                                    ' message types and add no time to the text.
                                                    If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH Then
                                                        If .Parameter >= 0 Then
                                                            ' A negative Parameter leaves the list empty, but
                                                            ' the message is still added because DAMsgAdded is
                                                            ' set regardless.
                                                            DAMessageData.Add(StripAvg(ComponentData.JctOutputParams(.Parameter).OutputCtrlName))
                                                            If UnitsExist(.Units) Then
                                                                ' Units are shown only when the alert defines them;
                                                                ' the unit text comes from the output parameter's
                                                                ' unit type and the alert's own units.
                                                                DAMessageData.Add(StripAvg(ToSTR(.Value) & " " & GetCustomDisplayUnit(ComponentData.JctOutputParams(.Parameter).UnitType, .Units)))
                                                            Else
                                                                DAMessageData.Add(StripAvg(ToSTR(.Value)))
                                                            End If
                                                            DAMessageData.Add(JctObj(JctIndex).NumberAndName(False, 1, True) & SubHeadName)
                                                        End If
                                                        DesignAlertMessageType = MessageMgr.messageTypeEnum.DAJctMinSteady
                                                    Else
                                                        If .Parameter >= 0 Then
                                                            DAMessageData.Add(StripAvg(ComponentData.JctOutputParams(.Parameter).OutputCtrlName))
                                                            If UnitsExist(.Units) Then
                                                                DAMessageData.Add(StripAvg(ToSTR(.Value) & " " & GetCustomDisplayUnit(ComponentData.JctOutputParams(.Parameter).UnitType, .Units)))
                                                            Else
                                                                DAMessageData.Add(StripAvg(ToSTR(.Value)))
                                                            End If
                                                            ' For minimum alerts the time of the minimum goes
                                                            ' into the junction entry itself, in parentheses, so
                                                            ' the list keeps three entries.
                                                            If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientXTS Then
                                                                ' TimeNameMin carries the time found for the
                                                                ' minimum, and the time unit follows the output time
                                                                ' format.
                                                                DAMessageData.Add(JctObj(JctIndex).NumberAndName(False, 1, True) & SubHeadName & Chr(32) & AddParen(TimeNameMin & Chr(32) & GetCustomDisplayUnit(unittypeTRTime, OutputData.TimeFormat), False))
                                                            Else
                                                                DAMessageData.Add(JctObj(JctIndex).NumberAndName(False, 1, True) & SubHeadName)
                                                            End If
                                                        End If
                                                        DesignAlertMessageType = MessageMgr.messageTypeEnum.DAJctMin
                                                    End If
                                                    DAMsgAdded = True
                                                End If
                                            Case MaxMinEnum.MaxFlag 'MaxFlag
                                                ' Tested on MaxValueInData, which for transient runs
                                                ' with SetupOutput True is the largest value over
                                                ' the time series.
                                                If MaxValueInData > .Value And MaxValueInData > GetSpecialOutputFlags(0, True) Then
                                                    If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH Then
                                                        If .Parameter >= 0 Then
                                                            DAMessageData.Add(StripAvg(ComponentData.JctOutputParams(.Parameter).OutputCtrlName))
                                                            If UnitsExist(.Units) Then
                                                                DAMessageData.Add(StripAvg(ToSTR(.Value) & " " & GetCustomDisplayUnit(ComponentData.JctOutputParams(.Parameter).UnitType, .Units)))
                                                            Else
                                                                DAMessageData.Add(StripAvg(ToSTR(.Value)))
                                                            End If
                                                            DAMessageData.Add(JctObj(JctIndex).NumberAndName(False, 1, True) & SubHeadName)
                                                        End If
                                                        DesignAlertMessageType = MessageMgr.messageTypeEnum.DAJctMaxSteady
                                                    Else
                                                        If .Parameter >= 0 Then
                                                            DAMessageData.Add(StripAvg(ComponentData.JctOutputParams(.Parameter).OutputCtrlName))
                                                            If UnitsExist(.Units) Then
                                                                DAMessageData.Add(StripAvg(ToSTR(.Value) & " " & GetCustomDisplayUnit(ComponentData.JctOutputParams(.Parameter).UnitType, .Units)))
                                                            Else
                                                                DAMessageData.Add(StripAvg(ToSTR(.Value)))
                                                            End If
                                                            DAMessageData.Add(JctObj(JctIndex).NumberAndName(False, 1, True) & SubHeadName)
                                                        End If
                                                        DesignAlertMessageType = MessageMgr.messageTypeEnum.DAJctMax
                                                    End If
                                                    ' Unlike the minimum case, the time of the maximum
                                                    ' is added as a separate fourth entry.
                                                    ' AddTimeToMessage tells the message manager to
                                                    ' expect it.
                                                    If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientXTS Then
                                                        DAMessageData.Add(AddParen(TimeName & Chr(32) & GetCustomDisplayUnit(unittypeTRTime, OutputData.TimeFormat), False))
                                                        AddTimeToMessage = True
                                                    End If
                                                    DAMsgAdded = True
                                                End If
                                        End Select
                                        ' DAParamIsOpt is reset to False for each parameter, so
                                        ' every message built above is added here.
                                        If DAMsgAdded = True And DAParamIsOpt = False Then
                                            ' The junction number is passed alongside the data so
                                            ' the message can be tied to that junction.
                                            MessageManager.addMessage(DesignAlertMessageType, DAMessageData, JctObj(JctIndex).Number, AddTimeToMessage)
                                        End If
                                    End If

                                    'add to the DataGrid for the hdr, process messages, jct table, and RTime transient table
                                    If LimitExceeded = True And OptionalSubHeadChecked = False And BatchMode = False Then
                                        ' Colouring needs the junction to appear in the output and
                                        ' to have a row in the all-junction grid; an OutputGridRow
                                        ' of 0 means no row.
                                        If JctObj(JctIndex).ShowInOutput And (JctObj(JctIndex).OutputGridRow > 0) Then
                                            If ID1 >= 0 Then
                                                ' The same output parameter can occupy several
                                                ' columns, so every entry in the display order is
                                                ' checked rather than stopping at the first match.
                                                For Temp = 1 To OutputData.NumJctParamsUsed
                                                    If OutputData.DisplayOrderJct(Temp).ParamID = ID1 Then
                                                        ' With reverse colours the alert colour is applied
                                                        ' and then the cell is inverted, so both calls are
                                                        ' needed for that style.
                                                        If OutputData.DesignAlertReverseColors = True Then
                                                            Call SetGridCellColor(FORMOutput.GRDLST_JunctionOutput(0), OutputData.DesignAlertBackColor, JctObj(JctIndex).OutputGridRow, OutputData.DisplayOrderJct(Temp).GridColumn)
                                                            Call SetGridCellColorInvert(FORMOutput.GRDLST_JunctionOutput(0), True, JctObj(JctIndex).OutputGridRow, OutputData.DisplayOrderJct(Temp).GridColumn)
                                                        Else
                                                            Call SetGridCellColor(FORMOutput.GRDLST_JunctionOutput(0), OutputData.DesignAlertBackColor, JctObj(JctIndex).OutputGridRow, OutputData.DisplayOrderJct(Temp).GridColumn)
                                                        End If
                                                        ' Grid index 0 holds all junctions and each junction
                                                        ' type has its own grid indexed by JctType. The row
                                                        ' there has to be looked up separately.
                                                        Dim Jcttype As Integer = JctObj(JctIndex).JctType
                                                        Dim TempRow As Integer = 0
                                                        ' A linear scan from row 1. If no row carries this
                                                        ' junction index, TempRow keeps its initial 0.
                                                        For RowIndex = 1 To FORMOutput.GRDLST_JunctionOutput(Jcttype).Rows - 1
                                                            ' RowData holds the junction index stored when the
                                                            ' grid was filled, which is what ties a grid row to
                                                            ' a junction.
                                                            If FORMOutput.GRDLST_JunctionOutput(Jcttype).RowData(RowIndex) = JctIndex Then
                                                                TempRow = RowIndex
                                                                Exit For
                                                            End If
                                                        Next RowIndex
                                                        If OutputData.DesignAlertReverseColors = True Then
                                                            Call SetGridCellColor(FORMOutput.GRDLST_JunctionOutput(Jcttype), OutputData.DesignAlertBackColor, TempRow, OutputData.DisplayOrderJct(Temp).GridColumn)
                                                            Call SetGridCellColorInvert(FORMOutput.GRDLST_JunctionOutput(Jcttype), True, TempRow, OutputData.DisplayOrderJct(Temp).GridColumn)
                                                        Else
                                                            Call SetGridCellColor(FORMOutput.GRDLST_JunctionOutput(Jcttype), OutputData.DesignAlertBackColor, TempRow, OutputData.DisplayOrderJct(Temp).GridColumn)
                                                        End If

                                                    End If
                                                Next Temp
                                            End If
                                        End If
                                    End If

                                    'add DA to transient junction table for each time step that exceeds the limit
                                    If DAMsgAdded = True And FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientXTS Then
                                        ' Runs only after a message was raised, so a series with
                                        ' no breach at any step leaves the transient table
                                        ' untouched.
                                        If JctObj(JctIndex).ShowInOutput And (JctObj(JctIndex).OutputTransGridStartRow > 0) And (BatchMode = False) Then
                                            ' CrntValues is indexed from 0 to numTimeSteps
                                            ' inclusive, which covers numTimeSteps + 1 rows for
                                            ' this junction.
                                            For TimeIndex = 0 To numTimeSteps
                                                Dim StepLimitExceeded As Boolean = False
                                                Select Case MaxMin
                                                    Case MaxMinEnum.MinFlag 'MinFlag
                                                        ' Each step value is compared with the limit and
                                                        ' with the special output flag.
                                                        If CrntValues(TimeIndex) < .Value And CrntValues(TimeIndex) > GetSpecialOutputFlags(0, True) Then
                                                            StepLimitExceeded = True
                                                        End If
                                                    Case MaxMinEnum.MaxFlag 'MaxFlag
                                                        If CrntValues(TimeIndex) > .Value And CrntValues(TimeIndex) > GetSpecialOutputFlags(0, True) Then
                                                            StepLimitExceeded = True
                                                        End If
                                                End Select
                                                ' Each step is judged on its own value, so only the
                                                ' rows where the limit is actually breached get
                                                ' coloured.
                                                If StepLimitExceeded Then
                                                    If ID1 >= 0 Then
                                                        For Temp = 1 To OutputData.NumJctTransParamsUsed
                                                            If OutputData.DisplayOrderJctTrans(Temp).ParamID = ID1 Then
                                                                ' The transient table stores each junction's steps
                                                                ' in consecutive rows from its start row. For
                                                                ' example, a start row of 40 and TimeIndex 3 colour
                                                                ' row 43.
                                                                Dim gridGroupRow As Integer = JctObj(JctIndex).OutputTransGridStartRow + TimeIndex
                                                                If OutputData.DesignAlertReverseColors = True Then
                                                                    Call SetGridCellColor(FORMOutput.GRD_JunctionTransient, OutputData.DesignAlertBackColor, gridGroupRow, OutputData.DisplayOrderJctTrans(Temp).GridColumn)
                                                                    Call SetGridCellColorInvert(FORMOutput.GRD_JunctionTransient, True, gridGroupRow, OutputData.DisplayOrderJctTrans(Temp).GridColumn)
                                                                Else
                                                                    Call SetGridCellColor(FORMOutput.GRD_JunctionTransient, OutputData.DesignAlertBackColor, gridGroupRow, OutputData.DisplayOrderJctTrans(Temp).GridColumn)
                                                                End If
                                                            End If
                                                        Next Temp
                                                    End If
                                                End If
                                            Next TimeIndex
                                        End If
                                    End If
                                End If
                            Next j
                        End With
                    Next M
                End If
            Next i
        Next DAJct

        ' Mirrors the opening condition so the file opened before the loop is closed. An early
        ' exit on a failed open bypasses this.
        If UseOutputFileOnly = False AndAlso FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH And (TransientSolverError = SolverErrorEnum.NO_ERRORS) Then
            TransOutFile.CloseFile(False)
        End If


' Reached either after the file is closed or directly when opening the transient output file
' failed.
DispJctDesignAlerts_Exit:
    End Sub


End Module

' Reads saved output-display settings, key by key, into the OutputStyle record the caller passes
' in. For each results grid, a numeric order line and a matching units line are walked in step.
' Each accepted parameter ID and its units are appended to a 1-based display-order array. That
' array is then trimmed to size and passed, with its count, to SetOutputParamDisplayStatus. When a
' grid's order line is absent, defaults come from LoadOutputPrefDefaults, but only when
' ScenarioIndex is -1. The remaining keys are single values that are converted and copied into
' matching fields, and any key that is absent leaves its field unchanged.
Option Strict Off
Option Explicit On

Partial Module FileIO_Mod

    ''' <summary>
    ''' LocalOutputUDT is ByRef and is filled in place, so the caller keeps every field this routine
    ''' does not reach. ScenarioIndex is only compared with -1, which decides whether a grid with no
    ''' order line gets default settings. ErrLocation is an out value: it is cleared at the start,
    ''' and GetInputLine and GetIntArray can write to it, but the routine clears it again at the
    ''' end.
    ''' </summary>
    Friend Sub BuildOutputData(ByRef ScenarioIndex As Integer, ByRef LocalOutputUDT As OutputStyle, ByRef ErrLocation As String)
        '------------------------------------------------------------------
        ' Builds the screen data from the input data
        '------------------------------------------------------------------
        Dim InData As String
        Dim OutData As String
        Dim UnitData As String
        Dim EndOfList As Integer
        Dim Count As Integer
        Dim Num2 As Integer
        Dim NextChar As Integer
        Dim i As Integer
        Dim IntData As Integer
        Dim StrData As String
        Dim CheckArray(15) As Integer
        Dim LoadGrid As Boolean
        Dim NumParam As Integer
        Dim ParamID As Integer
        Dim NumTrans As Integer

        '--- startup ---
        If EXE_Mode Then On Error Resume Next

        ' MustExist is tested as a flag after every GetInputLine call, and SepType is passed
        ' unchanged to every parsing call. Both start at 0 and nothing in this routine changes
        ' them.
        Dim MustExist As Integer = 0
        Dim SepType As Integer = 0
        ' NumParam, ErrLocation and Count start at zero so the first key lookup and the first grid
        ' count begin clean. Count is reset again before each later grid.
        NumParam = 0
        ErrLocation = ""
        Count = 0

        'load pipe list
        InData = "Pipe Data Order"
        ' GetInputLine looks up the key held in InData and returns its text in OutData. The code
        ' treats a returned NumParam of 0 as "no data for this key", and each section below
        ' branches on that.
        GetInputLine(InData, NumParam, OutData, ErrLocation)
        If NumParam = 0 And MustExist Then Exit Sub
        If NumParam > 0 Then
            InData = "Pipe Data Units"
            ' NumParam is reused here, so the order line's value is overwritten; only the units
            ' line's result decides whether the lists are walked.
            GetInputLine(InData, NumParam, UnitData, ErrLocation)
            If NumParam = 0 And MustExist Then Exit Sub
            If NumParam > 0 Then
                ' NextChar is the 1-based read position in the order text and Num2 the position in
                ' the units text. Both parsers advance them, so they must be reset before each
                ' grid. EndOfList stops the loop, and ParamID is the flag GetStringData returns.
                EndOfList = 0
                NextChar = 1
                ParamID = 0
                Num2 = 1
                ' A bound of 196 gives indices 0 to 196. Entries are stored from index 1 because
                ' Count is increased before each write, so slot 0 is never filled here.
                LocalOutputUDT.DisplayOrderPipe = New OutputDisplayStruct(196) {}
                ' Priming read: the first ID is fetched before the loop, so EndOfList is tested
                ' before any item is handled. The read at the bottom of the loop fetches the next
                ' ID.
                GetIntegerData(OutData, NextChar, SepType, IntData, EndOfList)
                Do While EndOfList = 0
                    ' A unit string is read for every ID, including IDs rejected below, so the Nth
                    ' unit always pairs with the Nth ID. Moving this call inside the If would
                    ' shift units onto the wrong parameters.
                    GetStringData(UnitData, Num2, SepType, StrData, ParamID, True)
                    ' An ID is kept only when GetStringData left ParamID at 0, the ID is in
                    ' 1..196, and the master table entry has DisplayStatus >= 0. Example: order
                    ' 3,1,7 with units ft,m,s, where ID 1 has status -1, gives entry 1 = (3, ft),
                    ' entry 2 = (7, s), and Count 2.
                    If ParamID = 0 And IntData > 0 And IntData <= 196 Then
                        'Determine if this is added on to this grid
                        If PipeOutputParams(IntData).DisplayStatus >= 0 Then
                            Count += 1
                            ' This grid does not check for repeated IDs, so more than 196 accepted
                            ' entries can occur. In that case the array grows one slot at a time.
                            If Count > 196 Then ReDim Preserve LocalOutputUDT.DisplayOrderPipe(Count)
                            With LocalOutputUDT.DisplayOrderPipe(Count)
                                .ParamID = IntData
                                .OutputDisplayUnits = StrData
                                ' GridColumn is reset to 0 for every new entry, whatever column
                                ' the parameter held before.
                                .GridColumn = 0
                            End With
                        End If
                    End If
                    GetIntegerData(OutData, NextChar, SepType, IntData, EndOfList)
                Loop
            End If
            ' Trims the upper bound to Count, so UBound equals NumPipeParamsUsed. If the units
            ' line was absent, the loop never ran, Count is 0, and the existing list is cut back
            ' to index 0 with a zero count.
            ReDim Preserve LocalOutputUDT.DisplayOrderPipe(Count)
            LocalOutputUDT.NumPipeParamsUsed = Count
            ' The master table, its highest ID, the finished list and its count are passed
            ' together, so the table and the trimmed list are handled as one set.
            SetOutputParamDisplayStatus(PipeOutputParams, 196, LocalOutputUDT.DisplayOrderPipe, LocalOutputUDT.NumPipeParamsUsed)
        Else
            ' Only an absent order line reaches this branch. With any ScenarioIndex other than -1,
            ' the existing pipe list and its count are left exactly as the caller supplied them.
            If ScenarioIndex = -1 Then LoadOutputPrefDefaults(LocalOutputUDT, objtypesEnum.objtypePipe, True)
        End If

        'Load Junction data
        Count = 0
        ' Junction grid: the same paired order/units walk as the pipe grid, with IDs limited to
        ' 1..69 and checked against JctOutputParams.
        InData = "Junction Data Order"
        GetInputLine(InData, NumParam, OutData, ErrLocation)
        If NumParam = 0 And MustExist Then Exit Sub
        If NumParam > 0 Then
            InData = "Junction Data Units"
            GetInputLine(InData, NumParam, UnitData, ErrLocation)
            If NumParam = 0 And MustExist Then Exit Sub
            If NumParam > 0 Then
                EndOfList = 0
                NextChar = 1
                ParamID = 0
                Num2 = 1
                ' Indices 0 to 69; entries start at 1, and the array grows past 69 only if that
                ' many IDs are accepted.
                LocalOutputUDT.DisplayOrderJct = New OutputDisplayStruct(69) {}
                GetIntegerData(OutData, NextChar, SepType, IntData, EndOfList)
                Do While EndOfList = 0
                    GetStringData(UnitData, Num2, SepType, StrData, ParamID, True)
                    ' Same acceptance rules as the pipe grid: ParamID 0, an ID in 1..69, and a
                    ' non-negative DisplayStatus in JctOutputParams.
                    If ParamID = 0 And IntData > 0 And IntData <= 69 Then
                        'See if this is added on to grid in MatOpt
                        If JctOutputParams(IntData).DisplayStatus >= 0 Then
                            Count += 1
                            If Count > 69 Then ReDim Preserve LocalOutputUDT.DisplayOrderJct(Count)
                            With LocalOutputUDT.DisplayOrderJct(Count)
                                .ParamID = IntData
                                .OutputDisplayUnits = StrData
                                .GridColumn = 0
                            End With
                        End If
                    End If
                    GetIntegerData(OutData, NextChar, SepType, IntData, EndOfList)
                Loop
            End If
            ' The trim makes the array's upper bound equal NumJctParamsUsed; a missing units line
            ' leaves an empty list with count 0.
            ReDim Preserve LocalOutputUDT.DisplayOrderJct(Count)
            LocalOutputUDT.NumJctParamsUsed = Count
            SetOutputParamDisplayStatus(JctOutputParams, 69, LocalOutputUDT.DisplayOrderJct, LocalOutputUDT.NumJctParamsUsed)
        Else
            ' Junction defaults are loaded only for ScenarioIndex -1 when the junction order key
            ' is absent.
            If ScenarioIndex = -1 Then LoadOutputPrefDefaults(LocalOutputUDT, objtypesEnum.objtypeJct, True)
        End If

        'load Transient pipe list
        NumTrans = 53
        Count = 0
        ' Transient pipe grid: NumTrans (53) serves as the array bound, the top valid ID and the
        ' value passed to SetOutputParamDisplayStatus, so changing it changes all three together.
        InData = "Pipe Transient Data Order"
        GetInputLine(InData, NumParam, OutData, ErrLocation)
        If NumParam = 0 And MustExist Then Exit Sub
        If NumParam > 0 Then
            InData = "Pipe Transient Data Units"
            GetInputLine(InData, NumParam, UnitData, ErrLocation)
            If NumParam = 0 And MustExist Then Exit Sub
            If NumParam > 0 Then
                EndOfList = 0
                NextChar = 1
                ParamID = 0
                Num2 = 1
                ' Indices 0 to NumTrans; as in the other grids, slot 0 stays empty and entries
                ' begin at 1.
                LocalOutputUDT.DisplayOrderPipeTrans = New OutputDisplayStruct(NumTrans) {}
                GetIntegerData(OutData, NextChar, SepType, IntData, EndOfList)
                Do While EndOfList = 0
                    GetStringData(UnitData, Num2, SepType, StrData, ParamID, True)
                    ' IDs are checked against PipeTransOutputParams, a separate table from the
                    ' steady-state pipe table, using the same ParamID and DisplayStatus rules.
                    If ParamID = 0 And IntData > 0 And IntData <= NumTrans Then
                        If PipeTransOutputParams(IntData).DisplayStatus >= 0 Then
                            Count += 1
                            If Count > NumTrans Then ReDim Preserve LocalOutputUDT.DisplayOrderPipeTrans(Count)
                            With LocalOutputUDT.DisplayOrderPipeTrans(Count)
                                .ParamID = IntData
                                .OutputDisplayUnits = StrData
                                .GridColumn = 0
                            End With
                        End If
                    End If
                    GetIntegerData(OutData, NextChar, SepType, IntData, EndOfList)
                Loop
            End If
            ReDim Preserve LocalOutputUDT.DisplayOrderPipeTrans(Count)
            LocalOutputUDT.NumPipeTransParamsUsed = Count
            ' The trimmed transient list and NumPipeTransParamsUsed are handed over together with
            ' NumTrans as the table's upper ID.
            SetOutputParamDisplayStatus(PipeTransOutputParams, NumTrans, LocalOutputUDT.DisplayOrderPipeTrans, LocalOutputUDT.NumPipeTransParamsUsed)
        Else
            If ScenarioIndex = -1 Then LoadOutputPrefDefaults(LocalOutputUDT, objtypesEnum.objtypePipeTransient, True)
        End If

        'load pump summary
        Count = 0
        ' Pump summary grid: the same paired walk, with IDs limited to 1..55 and checked against
        ' PumpSumOutputParams.
        InData = "Pump Summary Order"
        GetInputLine(InData, NumParam, OutData, ErrLocation)
        If NumParam = 0 And MustExist Then Exit Sub
        If NumParam > 0 Then
            InData = "Pump Summary Units"
            GetInputLine(InData, NumParam, UnitData, ErrLocation)
            If NumParam = 0 And MustExist Then Exit Sub
            If NumParam > 0 Then
                EndOfList = 0
                NextChar = 1
                ParamID = 0
                Num2 = 1
                ' Indices 0 to 55 are created fresh only when both the order and units keys are
                ' present; otherwise the previous array is trimmed or left alone.
                LocalOutputUDT.DisplayOrderPumpSum = New OutputDisplayStruct(55) {}
                'first numeric is ParamID
                GetIntegerData(OutData, NextChar, SepType, IntData, EndOfList)
                Do While EndOfList = 0
                    GetStringData(UnitData, Num2, SepType, StrData, ParamID, True)
                    If ParamID = 0 And IntData > 0 And IntData <= 55 Then
                        If PumpSumOutputParams(IntData).DisplayStatus >= 0 Then
                            Count += 1
                            If Count > 55 Then ReDim Preserve LocalOutputUDT.DisplayOrderPumpSum(Count)
                            With LocalOutputUDT.DisplayOrderPumpSum(Count)
                                .ParamID = IntData
                                .OutputDisplayUnits = StrData
                                .GridColumn = 0
                            End With
                        End If
                    End If
                    GetIntegerData(OutData, NextChar, SepType, IntData, EndOfList)
                Loop
            End If
            ReDim Preserve LocalOutputUDT.DisplayOrderPumpSum(Count)
            LocalOutputUDT.NumPumpSumParamsUsed = Count
            SetOutputParamDisplayStatus(PumpSumOutputParams, 55, LocalOutputUDT.DisplayOrderPumpSum, LocalOutputUDT.NumPumpSumParamsUsed)
        Else
            ' Pump summary defaults use objtypePumpSummary and apply only when ScenarioIndex is
            ' -1.
            If ScenarioIndex = -1 Then LoadOutputPrefDefaults(LocalOutputUDT, objtypesEnum.objtypePumpSummary, True)
        End If

        'Load valve summary
        Count = 0
        ' Valve summary grid: IDs are limited to 1..26 and checked against ValveSumOutputParams.
        InData = "Valve Summary Order"
        GetInputLine(InData, NumParam, OutData, ErrLocation)
        If NumParam = 0 And MustExist Then Exit Sub
        If NumParam > 0 Then
            InData = "Valve Summary Units"
            GetInputLine(InData, NumParam, UnitData, ErrLocation)
            If NumParam = 0 And MustExist Then Exit Sub
            If NumParam > 0 Then
                EndOfList = 0
                NextChar = 1
                ParamID = 0
                Num2 = 1
                LocalOutputUDT.DisplayOrderValveSum = New OutputDisplayStruct(26) {}
                'first numeric is ParamID
                GetIntegerData(OutData, NextChar, SepType, IntData, EndOfList)
                Do While EndOfList = 0
                    GetStringData(UnitData, Num2, SepType, StrData, ParamID, True)
                    ' An ID outside 1..26, or one with negative status, is skipped, but its unit
                    ' string has already been consumed, so the pairing of later IDs and units is
                    ' kept.
                    If ParamID = 0 And IntData > 0 And IntData <= 26 Then
                        If ValveSumOutputParams(IntData).DisplayStatus >= 0 Then
                            Count += 1
                            If Count > 26 Then ReDim Preserve LocalOutputUDT.DisplayOrderValveSum(Count)
                            With LocalOutputUDT.DisplayOrderValveSum(Count)
                                .ParamID = IntData
                                .OutputDisplayUnits = StrData
                                .GridColumn = 0
                            End With
                        End If
                    End If
                    GetIntegerData(OutData, NextChar, SepType, IntData, EndOfList)
                Loop
            End If
            ReDim Preserve LocalOutputUDT.DisplayOrderValveSum(Count)
            LocalOutputUDT.NumValveSumParamsUsed = Count
            ' The list and count passed here are the trimmed ones, so UBound of
            ' DisplayOrderValveSum equals NumValveSumParamsUsed.
            SetOutputParamDisplayStatus(ValveSumOutputParams, 26, LocalOutputUDT.DisplayOrderValveSum, LocalOutputUDT.NumValveSumParamsUsed)
        Else
            If ScenarioIndex = -1 Then LoadOutputPrefDefaults(LocalOutputUDT, objtypesEnum.objtypeValveSummary, True)
        End If

        'Load tank summary
        Count = 0
        ' Tank summary grid: IDs are limited to 1..16 and checked against TankSumOutputParams.
        InData = "Tank Summary Order"
        GetInputLine(InData, NumParam, OutData, ErrLocation)
        If NumParam = 0 And MustExist Then Exit Sub
        If NumParam > 0 Then
            InData = "Tank Summary Units"
            GetInputLine(InData, NumParam, UnitData, ErrLocation)
            If NumParam = 0 And MustExist Then Exit Sub
            If NumParam > 0 Then
                EndOfList = 0
                NextChar = 1
                ParamID = 0
                Num2 = 1
                LocalOutputUDT.DisplayOrderTankSum = New OutputDisplayStruct(16) {}
                GetIntegerData(OutData, NextChar, SepType, IntData, EndOfList)
                Do While EndOfList = 0
                    GetStringData(UnitData, Num2, SepType, StrData, ParamID, True)
                    ' Same rule as the other grids: both range and status must pass, or the ID is
                    ' dropped while its unit is still used up.
                    If ParamID = 0 And IntData > 0 And IntData <= 16 Then
                        'see if handled in FrmTankSum
                        If TankSumOutputParams(IntData).DisplayStatus >= 0 Then
                            Count += 1
                            If Count > 16 Then ReDim Preserve LocalOutputUDT.DisplayOrderTankSum(Count)
                            With LocalOutputUDT.DisplayOrderTankSum(Count)
                                .ParamID = IntData
                                .OutputDisplayUnits = StrData
                                .GridColumn = 0
                            End With
                        End If
                    End If
                    GetIntegerData(OutData, NextChar, SepType, IntData, EndOfList)
                Loop
            End If
            ReDim Preserve LocalOutputUDT.DisplayOrderTankSum(Count)
            LocalOutputUDT.NumTankSumParamsUsed = Count
            ' Tank summary list, count and upper ID 16 are handed over after trimming.
            SetOutputParamDisplayStatus(TankSumOutputParams, 16, LocalOutputUDT.DisplayOrderTankSum, LocalOutputUDT.NumTankSumParamsUsed)
        Else
            If ScenarioIndex = -1 Then LoadOutputPrefDefaults(LocalOutputUDT, objtypesEnum.objtypeTankSummary, True)
        End If

        'Load Cost Report
        Count = 0
        ' Cost report grid: unlike the grids above, a repeated ID is added only once.
        InData = "Cost Report Order"
        GetInputLine(InData, NumParam, OutData, ErrLocation)
        If NumParam = 0 And MustExist Then Exit Sub
        If NumParam > 0 Then
            InData = "Cost Report Units"
            GetInputLine(InData, NumParam, UnitData, ErrLocation)
            If NumParam = 0 And MustExist Then Exit Sub
            If NumParam > 0 Then
                EndOfList = 0
                NextChar = 1
                ParamID = 0
                Num2 = 1
                ' Indices 0 to 23; because repeats are dropped, Count can exceed 23 only through
                ' the ReDim branch below.
                LocalOutputUDT.DisplayOrderCostReport = New OutputDisplayStruct(23) {}

                GetIntegerData(OutData, NextChar, SepType, IntData, EndOfList)
                Do While EndOfList = 0
                    GetStringData(UnitData, Num2, SepType, StrData, ParamID, True)
                    If ParamID = 0 And IntData > 0 And IntData <= 23 Then
                        If CostReportOutputParams(IntData).DisplayStatus >= 0 Then
                            ' Linear scan of entries 1..Count before adding; with Count 0 the loop
                            ' body never runs. Example: order 4,9,4 with units a,b,c stores (4, a)
                            ' and (9, b), drops the second 4, and ends with Count 2. The unit c is
                            ' still consumed.
                            LoadGrid = True
                            For i = 1 To Count
                                If LocalOutputUDT.DisplayOrderCostReport(i).ParamID = IntData Then
                                    LoadGrid = False
                                    Exit For
                                End If
                            Next i
                            ' When a repeat is found, the first occurrence keeps its units; a
                            ' later unit string for the same ID is ignored.
                            If LoadGrid Then
                                Count += 1
                                If Count > 23 Then ReDim Preserve LocalOutputUDT.DisplayOrderCostReport(Count)
                                With LocalOutputUDT.DisplayOrderCostReport(Count)
                                    .ParamID = IntData
                                    .OutputDisplayUnits = StrData
                                    .GridColumn = 0
                                End With
                            End If
                        End If
                    End If
                    GetIntegerData(OutData, NextChar, SepType, IntData, EndOfList)
                Loop
            End If
            ' The trim and count follow the same rules as the other grids, but here the entries
            ' have unique IDs.
            ReDim Preserve LocalOutputUDT.DisplayOrderCostReport(Count)
            LocalOutputUDT.NumCostReportParamsUsed = Count
            SetOutputParamDisplayStatus(CostReportOutputParams, 23, LocalOutputUDT.DisplayOrderCostReport, LocalOutputUDT.NumCostReportParamsUsed)
        Else
            ' Cost report defaults come from objtypeCostReport, again only when ScenarioIndex is
            ' -1.
            If ScenarioIndex = -1 Then LoadOutputPrefDefaults(LocalOutputUDT, objtypesEnum.objtypeCostReport, True)
        End If


        'load Slurry  pipe list
        If SlurryMode = slurrymodeEnum.slurrymodeSettling Then
            ' Both slurry grids are read only in settling slurry mode. In any other mode, neither
            ' their lists nor their counts are touched, and no defaults are loaded for them.
            Count = 0
            InData = "Slurry Output Order"
            GetInputLine(InData, NumParam, OutData, ErrLocation)
            If NumParam = 0 And MustExist Then Exit Sub
            If NumParam > 0 Then
                InData = "Slurry Output Units"
                GetInputLine(InData, NumParam, UnitData, ErrLocation)
                If NumParam = 0 And MustExist Then Exit Sub
                If NumParam > 0 Then
                    EndOfList = 0
                    NextChar = 1
                    ParamID = 0
                    Num2 = 1
                    ' Slurry output uses indices 0 to 88, with IDs 1..88 checked against
                    ' SlurryOutputParams.
                    LocalOutputUDT.DisplayOrderSlurry = New OutputDisplayStruct(88) {}
                    GetIntegerData(OutData, NextChar, SepType, IntData, EndOfList)
                    Do While EndOfList = 0
                        GetStringData(UnitData, Num2, SepType, StrData, ParamID, True)
                        If ParamID = 0 And IntData > 0 And IntData <= 88 Then
                            If SlurryOutputParams(IntData).DisplayStatus >= 0 Then
                                Count += 1
                                If Count > 88 Then ReDim Preserve LocalOutputUDT.DisplayOrderSlurry(Count)
                                With LocalOutputUDT.DisplayOrderSlurry(Count)
                                    .ParamID = IntData
                                    .OutputDisplayUnits = StrData
                                    .GridColumn = 0
                                End With
                            End If
                        End If
                        GetIntegerData(OutData, NextChar, SepType, IntData, EndOfList)
                    Loop
                End If
                ReDim Preserve LocalOutputUDT.DisplayOrderSlurry(Count)
                LocalOutputUDT.NumSlurryParamsUsed = Count
                SetOutputParamDisplayStatus(SlurryOutputParams, 88, LocalOutputUDT.DisplayOrderSlurry, LocalOutputUDT.NumSlurryParamsUsed)
            Else
                ' Slurry output defaults use objtypeSlurryOutput and still require ScenarioIndex
                ' -1, even inside settling mode.
                If ScenarioIndex = -1 Then LoadOutputPrefDefaults(LocalOutputUDT, objtypesEnum.objtypeSlurryOutput, True)
            End If

            'load Slurry Transient pipe list
            Count = 0
            ' Slurry transient grid: a separate table, SlurryTransOutputParams, with the same
            ' 88-ID limit and the same paired walk.
            InData = "Slurry Transient Order"
            GetInputLine(InData, NumParam, OutData, ErrLocation)
            If NumParam = 0 And MustExist Then Exit Sub
            If NumParam > 0 Then
                InData = "Slurry Transient Units"
                GetInputLine(InData, NumParam, UnitData, ErrLocation)
                If NumParam = 0 And MustExist Then Exit Sub
                If NumParam > 0 Then
                    EndOfList = 0
                    NextChar = 1
                    ParamID = 0
                    Num2 = 1
                    ' Fresh array with indices 0 to 88, filled from index 1.
                    LocalOutputUDT.DisplayOrderSlurryTrans = New OutputDisplayStruct(88) {}
                    GetIntegerData(OutData, NextChar, SepType, IntData, EndOfList)
                    Do While EndOfList = 0
                        GetStringData(UnitData, Num2, SepType, StrData, ParamID, True)
                        If ParamID = 0 And IntData > 0 And IntData <= 88 Then
                            If SlurryTransOutputParams(IntData).DisplayStatus >= 0 Then
                                Count += 1
                                If Count > 88 Then ReDim Preserve LocalOutputUDT.DisplayOrderSlurryTrans(Count)
                                With LocalOutputUDT.DisplayOrderSlurryTrans(Count)
                                    .ParamID = IntData
                                    .OutputDisplayUnits = StrData
                                    .GridColumn = 0
                                End With
                            End If
                        End If
                        GetIntegerData(OutData, NextChar, SepType, IntData, EndOfList)
                    Loop
                End If
                ReDim Preserve LocalOutputUDT.DisplayOrderSlurryTrans(Count)
                LocalOutputUDT.NumSlurryTransParamsUsed = Count
                ' The slurry transient list and NumSlurryTransParamsUsed are handed over with
                ' upper ID 88.
                SetOutputParamDisplayStatus(SlurryTransOutputParams, 88, LocalOutputUDT.DisplayOrderSlurryTrans, LocalOutputUDT.NumSlurryTransParamsUsed)
            Else
                If ScenarioIndex = -1 Then LoadOutputPrefDefaults(LocalOutputUDT, objtypesEnum.objtypeSlurryTransient, True)
            End If
        End If

        'load force summary data order
        Count = 0
        ' Force summary grid: IDs are limited to 1..16 and checked against ForceSumOutputParams;
        ' this section runs whatever the slurry mode.
        InData = "Force Summary Data Order"
        GetInputLine(InData, NumParam, OutData, ErrLocation)
        If NumParam = 0 And MustExist Then Exit Sub
        If NumParam > 0 Then
            InData = "Force Summary Data Units"
            GetInputLine(InData, NumParam, UnitData, ErrLocation)
            If NumParam = 0 And MustExist Then Exit Sub
            If NumParam > 0 Then
                EndOfList = 0
                NextChar = 1
                ParamID = 0
                Num2 = 1
                ' Indices 0 to 16, filled from index 1 as in the other grids.
                LocalOutputUDT.DisplayOrderForceSum = New OutputDisplayStruct(16) {}
                GetIntegerData(OutData, NextChar, SepType, IntData, EndOfList)
                Do While EndOfList = 0
                    GetStringData(UnitData, Num2, SepType, StrData, ParamID, True)
                    If ParamID = 0 And IntData > 0 And IntData <= 16 Then
                        'See if this is added on to grid in MatOpt
                        If ForceSumOutputParams(IntData).DisplayStatus >= 0 Then
                            Count += 1
                            If Count > 16 Then ReDim Preserve LocalOutputUDT.DisplayOrderForceSum(Count)
                            With LocalOutputUDT.DisplayOrderForceSum(Count)
                                .ParamID = IntData
                                .OutputDisplayUnits = StrData
                                .GridColumn = 0
                            End With
                        End If
                    End If
                    GetIntegerData(OutData, NextChar, SepType, IntData, EndOfList)
                Loop
            End If
            ReDim Preserve LocalOutputUDT.DisplayOrderForceSum(Count)
            LocalOutputUDT.NumForceSumParamsUsed = Count
            SetOutputParamDisplayStatus(ForceSumOutputParams, 16, LocalOutputUDT.DisplayOrderForceSum, LocalOutputUDT.NumForceSumParamsUsed)
        Else
            ' Force summary defaults are requested with objtypeForceSet.
            If ScenarioIndex = -1 Then LoadOutputPrefDefaults(LocalOutputUDT, objtypesEnum.objtypeForceSet, True)
        End If


        'Load Modeling Options Data

        'Show Optimized Only
        InData = "Show Optimized Only"
        ' From here on, each key holds a single value. When present, it is converted and stored;
        ' when absent, the field keeps whatever the caller passed in.
        GetInputLine(InData, NumParam, OutData, ErrLocation)
        If NumParam = 0 And MustExist Then Exit Sub
        ' The option text is converted with CommonNumbers.CInteger before it is stored.
        If NumParam > 0 Then LocalOutputUDT.ShowOptOnly = CommonNumbers.CInteger(OutData, False)

        'HighlightOpt
        InData = "Highlight Sized"
        GetInputLine(InData, NumParam, OutData, ErrLocation)
        If NumParam = 0 And MustExist Then Exit Sub
        ' Same pattern: the value is converted with CommonNumbers.CInteger and stored only if the
        ' key is present.
        If NumParam > 0 Then LocalOutputUDT.HighlightOpt = CommonNumbers.CInteger(OutData, False)

        'DontShowZeroCost
        InData = "Dont Show Zero Cost"
        GetInputLine(InData, NumParam, OutData, ErrLocation)
        If NumParam = 0 And MustExist Then Exit Sub
        If NumParam > 0 Then LocalOutputUDT.DontShowZeroCost = CommonNumbers.CInteger(OutData, False)

        'Group Pipe Costs
        InData = "Group Pipe Costs"
        GetInputLine(InData, NumParam, OutData, ErrLocation)
        If NumParam = 0 And MustExist Then Exit Sub
        If NumParam > 0 Then LocalOutputUDT.GroupPipeCosts = CommonNumbers.CInteger(OutData, False)

        'ShowSubtotalsOnly
        InData = "Show Subtotals Only"
        GetInputLine(InData, NumParam, OutData, ErrLocation)
        If NumParam = 0 And MustExist Then Exit Sub
        If NumParam > 0 Then LocalOutputUDT.ShowSubTotalsOnly = CommonNumbers.CInteger(OutData, False)

        'unitstyle
        InData = "Unit Style"
        GetInputLine(InData, NumParam, OutData, ErrLocation)
        If NumParam = 0 And MustExist Then Exit Sub
        ' UnitStyle is stored as an integer from the saved text, in the same way as the flags
        ' above.
        If NumParam > 0 Then LocalOutputUDT.UnitStyle = CommonNumbers.CInteger(OutData, False)

        'SubtotalNumDecimal
        InData = "SubtotalNumDecimal"
        GetInputLine(InData, NumParam, OutData, ErrLocation)
        If NumParam = 0 And MustExist Then Exit Sub
        ' The decimal-count settings for subtotals and items are converted and stored separately,
        ' each only if its own key exists.
        If NumParam > 0 Then LocalOutputUDT.SubtotalNumDecimal = CommonNumbers.CInteger(CStr(OutData), False)

        'ItemsNumDecimal
        InData = "ItemsNumDecimal"
        GetInputLine(InData, NumParam, OutData, ErrLocation)
        If NumParam = 0 And MustExist Then Exit Sub
        If NumParam > 0 Then LocalOutputUDT.ItemsNumDecimal = CommonNumbers.CInteger(CStr(OutData), False)

        'Load GeneralSectionOptions Data
        InData = "General Section Options"
        GetInputLine(InData, NumParam, OutData, ErrLocation)
        If NumParam = 0 And MustExist Then Exit Sub
        If NumParam > 0 Then
            ' CheckArray starts with the current settings at positions 8 to 13 and 15. The Count
            ' guards after the GetIntArray call decide which positions are copied back.
            CheckArray(8) = LocalOutputUDT.BalanceDetail
            CheckArray(9) = LocalOutputUDT.ShowControlValves
            CheckArray(10) = LocalOutputUDT.ShowReliefValves
            CheckArray(11) = LocalOutputUDT.ShowCheckValves
            CheckArray(12) = LocalOutputUDT.ShowRegularValves
            CheckArray(13) = LocalOutputUDT.DetailedOptControls
            CheckArray(15) = LocalOutputUDT.ShowThreeWayValves

            'GeneralSectionOptions
            Count = -1
            ' ErrLocation is set to the section name and passed ByRef into GetIntArray, which
            ' reads the list from position 1 of OutData.
            ErrLocation = "General Section Options"
            ' Count starts at -1 before the call and is passed ByRef; afterwards, its value is
            ' what the guards below compare against.
            GetIntArray(OutData, 1, Count, CheckArray, EndOfList, ErrLocation, True)
            ' A field is overwritten only when Count reaches its position. For example, Count 12
            ' updates BalanceDetail and the four valve switches at 9 to 12, but leaves
            ' DetailedOptControls and ShowThreeWayValves unchanged.
            If Count >= 8 Then LocalOutputUDT.BalanceDetail = CheckArray(8)
            ' Each valve switch is taken from positions 9 to 12 and 15 once the stored array
            ' reaches that position.
            If Count >= 9 Then LocalOutputUDT.ShowControlValves = CheckArray(9)
            If Count >= 10 Then LocalOutputUDT.ShowReliefValves = CheckArray(10)
            If Count >= 11 Then LocalOutputUDT.ShowCheckValves = CheckArray(11)
            If Count >= 12 Then LocalOutputUDT.ShowRegularValves = CheckArray(12)
            If Count >= 13 Then LocalOutputUDT.DetailedOptControls = CheckArray(13)
            ' ShowThreeWayValves needs Count of at least 15; position 14 is not copied into any
            ' field here.
            If Count >= 15 Then LocalOutputUDT.ShowThreeWayValves = CheckArray(15)
        End If

        'WrapHeaders
        InData = "Wrap Headers"
        GetInputLine(InData, NumParam, OutData, ErrLocation)
        If NumParam = 0 And MustExist Then Exit Sub
        ' The display-format settings that follow (wrapping, digits, exponential, alignment,
        ' limit) are each stored as integers, only when their keys are present.
        If NumParam > 0 Then LocalOutputUDT.WrapHeaders = CommonNumbers.CInteger(CStr(OutData), False)

        'Digits
        InData = "Digits"
        GetInputLine(InData, NumParam, OutData, ErrLocation)
        If NumParam = 0 And MustExist Then Exit Sub
        If NumParam > 0 Then LocalOutputUDT.Digits = CommonNumbers.CInteger(CStr(OutData), False)

        'Exponential
        InData = "Use Exponential"
        GetInputLine(InData, NumParam, OutData, ErrLocation)
        If NumParam = 0 And MustExist Then Exit Sub
        If NumParam > 0 Then LocalOutputUDT.Exponential = CommonNumbers.CInteger(CStr(OutData), False)

        'DecAlign
        InData = "Column Alignment"
        GetInputLine(InData, NumParam, OutData, ErrLocation)
        If NumParam = 0 And MustExist Then Exit Sub
        If NumParam > 0 Then LocalOutputUDT.DecAlign = CommonNumbers.CInteger(CStr(OutData), False)

        'Limit
        InData = "Magnitude Limit"
        GetInputLine(InData, NumParam, OutData, ErrLocation)
        If NumParam = 0 And MustExist Then Exit Sub
        If NumParam > 0 Then LocalOutputUDT.Limit = CommonNumbers.CInteger(CStr(OutData), False)

        'OutputToPrinter
        InData = "Output To Printer"
        GetInputLine(InData, NumParam, OutData, ErrLocation)
        If NumParam = 0 And MustExist Then Exit Sub
        ' The output destination flags and the transfer options below follow the same pattern:
        ' CommonNumbers.CInteger, with no change when the key is absent.
        If NumParam > 0 Then LocalOutputUDT.OutputToPrinter = CommonNumbers.CInteger(OutData, False)

        'OutputToFile
        InData = "Output To File"
        GetInputLine(InData, NumParam, OutData, ErrLocation)
        If NumParam = 0 And MustExist Then Exit Sub
        If NumParam > 0 Then LocalOutputUDT.OutputToFile = CommonNumbers.CInteger(OutData, False)

        'AutoTransfer
        InData = "Auto Transfer Results"
        GetInputLine(InData, NumParam, OutData, ErrLocation)
        If NumParam = 0 And MustExist Then Exit Sub
        If NumParam > 0 Then LocalOutputUDT.AutoTransfer = CommonNumbers.CInteger(OutData, False)

        'XferValveState
        InData = "Transfer Valve State"
        GetInputLine(InData, NumParam, OutData, ErrLocation)
        If NumParam = 0 And MustExist Then Exit Sub
        If NumParam > 0 Then LocalOutputUDT.XferValveState = CommonNumbers.CInteger(OutData, False)

        'SaveModel
        InData = "Save Model After Transfer"
        GetInputLine(InData, NumParam, OutData, ErrLocation)
        If NumParam = 0 And MustExist Then Exit Sub
        If NumParam > 0 Then LocalOutputUDT.SaveModel = CommonNumbers.CInteger(OutData, False)

        'Title
        InData = "Analysis Title"
        GetInputLine(InData, NumParam, OutData, ErrLocation)
        If NumParam = 0 And MustExist Then Exit Sub
        ' The title is stored as raw text with no conversion.
        If NumParam > 0 Then LocalOutputUDT.Title = OutData

        'OutputReference
        InData = "Analysis Reference"
        GetInputLine(InData, NumParam, OutData, ErrLocation)
        If NumParam = 0 And MustExist Then Exit Sub
        ' Unlike the title, the reference text goes through AddNotesCRLF before it is stored.
        If NumParam > 0 Then LocalOutputUDT.OutputReference = AddNotesCRLF(OutData, "", True)

        'Output Format
        InData = "TimeFormat"
        GetInputLine(InData, NumParam, OutData, ErrLocation)
        If NumParam = 0 And MustExist Then Exit Sub
        ' TimeFormat is kept as the raw saved string.
        If NumParam > 0 Then LocalOutputUDT.TimeFormat = OutData

        'display output
        InData = "MultiScenOutput"
        GetInputLine(InData, NumParam, OutData, ErrLocation)
        If NumParam = 0 And MustExist Then Exit Sub
        If NumParam > 0 Then LocalOutputUDT.MultiScenDisplay = CommonNumbers.CInteger(CStr(OutData), False)

        'DA Reverse Colors
        InData = "DAReverseColors"
        GetInputLine(InData, NumParam, OutData, ErrLocation)
        If NumParam = 0 And MustExist Then Exit Sub
        ' This flag is stored through CommonNumbers.CBoolean rather than compared with zero.
        If NumParam > 0 Then LocalOutputUDT.DesignAlertReverseColors = CommonNumbers.CBoolean(OutData)

        'DA Background Color
        InData = "DABackColor"
        GetInputLine(InData, NumParam, OutData, ErrLocation)
        If NumParam = 0 And MustExist Then Exit Sub
        ' ColorTranslator.FromOle turns the stored OLE color integer into a Color; for example,
        ' 255 gives pure red. The same conversion is used for the other three grid colors.
        If NumParam > 0 Then LocalOutputUDT.DesignAlertBackColor = ColorTranslator.FromOle(CommonNumbers.CInteger(CStr(OutData), False))

        'DA Fore Color
        InData = "DAForeColor"
        GetInputLine(InData, NumParam, OutData, ErrLocation)
        If NumParam = 0 And MustExist Then Exit Sub
        If NumParam > 0 Then LocalOutputUDT.DesignAlertForeColor = ColorTranslator.FromOle(CommonNumbers.CInteger(CStr(OutData), False))

        'Grid Header Row
        InData = "GridHeaderColor"
        GetInputLine(InData, NumParam, OutData, ErrLocation)
        If NumParam = 0 And MustExist Then Exit Sub
        If NumParam > 0 Then LocalOutputUDT.HeaderColor = ColorTranslator.FromOle(CommonNumbers.CInteger(CStr(OutData), False))

        'Grid Fixed Column
        InData = "GridFixedColumnColor"
        GetInputLine(InData, NumParam, OutData, ErrLocation)
        If NumParam = 0 And MustExist Then Exit Sub
        If NumParam > 0 Then LocalOutputUDT.FixedColColor = ColorTranslator.FromOle(CommonNumbers.CInteger(CStr(OutData), False))

        'BW Grids
        InData = "ShowGridsBW"
        GetInputLine(InData, NumParam, OutData, ErrLocation)
        If NumParam = 0 And MustExist Then Exit Sub
        ' ShowGridsBW is converted with CommonNumbers.CBoolean, like the reverse-colors flag.
        If NumParam > 0 Then LocalOutputUDT.ShowGridsBW = CommonNumbers.CBoolean(OutData)

        'Results to Diagrams
        InData = "ShowResultsDiagCol"
        GetInputLine(InData, NumParam, OutData, ErrLocation)
        If NumParam = 0 And MustExist Then Exit Sub
        If NumParam > 0 Then LocalOutputUDT.ShowResultsDiagCol = CommonNumbers.CInteger(CStr(OutData), False)

        'NFPA GROUP Name
        InData = "NFPAGroupName"
        GetInputLine(InData, NumParam, OutData, ErrLocation)
        If NumParam = 0 And MustExist Then Exit Sub
        ' The group name is passed through AddFluidComma before it is stored.
        If NumParam > 0 Then LocalOutputUDT.NFPAGroupName = AddFluidComma(CStr(OutData), True)

        'output in maxminTable
        InData = "MaxMin Table"
        GetInputLine(InData, NumParam, OutData, ErrLocation)
        If NumParam = 0 And MustExist Then Exit Sub
        ' MaxMinTransientType and MaxMesagesPerJct are plain integer settings.
        If NumParam > 0 Then LocalOutputUDT.MaxMinTransientType = CommonNumbers.CInteger(CStr(OutData), False)

        'MaxMesagesPerJct
        InData = "Max Trans Messages"
        GetInputLine(InData, NumParam, OutData, ErrLocation)
        If NumParam = 0 And MustExist Then Exit Sub
        If NumParam > 0 Then LocalOutputUDT.MaxMesagesPerJct = CommonNumbers.CInteger(CStr(OutData), False)


        'ForceIncFriction (Force Summary)
        InData = "Include Friction"
        GetInputLine(InData, NumParam, OutData, ErrLocation)
        If NumParam = 0 And MustExist Then Exit Sub
        ' The Boolean force-summary switches are True for any nonzero stored value, so 1 and -1
        ' both turn them on.
        If NumParam > 0 Then LocalOutputUDT.ForceIncFriction = CommonNumbers.CInteger(CStr(OutData), False) <> 0

        'ForceIncMomemtum (Force Summary)
        InData = "Include Momentum"
        GetInputLine(InData, NumParam, OutData, ErrLocation)
        If NumParam = 0 And MustExist Then Exit Sub
        If NumParam > 0 Then LocalOutputUDT.ForceIncMomemtum = CommonNumbers.CInteger(CStr(OutData), False) <> 0

        'ShowJctConnectors
        InData = "Show Jct Connectors"
        GetInputLine(InData, NumParam, OutData, ErrLocation)
        If NumParam = 0 And MustExist Then Exit Sub
        If NumParam > 0 Then LocalOutputUDT.ShowJctConnectors = CommonNumbers.CInteger(CStr(OutData), False) <> 0

        ' With MustExist at 0, ErrLocation is cleared here, so the caller receives an empty
        ' location even if a lookup above set one.
        If Not MustExist Then
            ErrLocation = ""
        End If

    End Sub


End Module

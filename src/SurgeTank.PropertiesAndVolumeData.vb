' Holds the surge tank's own data and behavior: property validation, model-data parameter codes,
' scenario string merging, per-pipe loss and elevation arrays, and the tank's height versus
' accumulated volume curve. JctPropertiesOK appends labelled status entries to the shared
' mvarNumPropDefs, mvarPropDefString and mvarPropDefStatus arrays, so the caller owns resetting
' that counter before a validation pass. BuildJctTypeScenarioData reads the scenario and parent
' strings field by field, advancing IPos and ParentPos together, so its reading order must stay
' matched to the order those strings were written. The indexed K_In, K_Out and ElevationDelta
' properties and TransferNonCustomJctType all treat pipes as 1-based and bounded by
' NumJctTypePipes.
Partial Friend Class SurgeTank

    '3.5     Surge Tanks

    'Connector Pipe Data


    Private mvarTransientData(1) As RawDataSet
    ''' <summary>
    ''' Each of these arrays has upper bound 1, so it holds two entries, index 0 and index 1,
    ''' matching the first and second event that JctPropertiesOK checks through indexes 0 and 1.
    ''' </summary>
    Private mvarRepeatTransient(1) As Integer
    Private mvarEventParameter(1) As Integer
    Private mvarEventOperator(1) As Integer
    Private mvarEventValue(1) As Single
    Private mvarEventValueUnits(1) As String
    Private mvarEventFirstLocation(1) As Integer
    Private mvarEventFirstObject(1) As Integer
    Private mvarEventSecondLocation(1) As Integer
    Private mvarEventSecondObject(1) As Integer


    ''' <summary>
    ''' Upper bound 35 gives entries 0 through 35 for each of the two origin arrays.
    ''' </summary>
    Private mvarDataOrigin(35) As String
    Private mvarDataOriginDisplay(35) As String
    ''' <summary>
    ''' Two entries each, index 0 for the first event and index 1 for the second, like the event
    ''' arrays above.
    ''' </summary>
    Private mvarEventFirstObjectIndex(1) As Integer
    Private mvarEventSecondObjectIndex(1) As Integer

    ''' <summary>
    ''' Each property that applies under the current flags gets one appended entry: the counter is
    ''' bumped, a label stored, and a status of 1 for valid or 0 for invalid. Every applicable check
    ''' runs even after a failure, so the caller gets a status for each entry, and the return value
    ''' is False if any of them failed.
    ''' </summary>
    Public Function JctPropertiesOK(ByRef Parent As JunctionCommon, ByRef AllowExtendedResults As Boolean) As Boolean
        'Error trapping is disabled for development

        Dim PropsOK As Boolean

        ' Starts optimistic; each failed check clears it and nothing in the function sets it back
        ' to True.
        PropsOK = True

        ' The counter is not reset here, so entries append after whatever count is already
        ' present; with a count of 4 on entry, "Tank Area" lands in slot 5.
        mvarNumPropDefs = mvarNumPropDefs + 1
        mvarPropDefString(mvarNumPropDefs) = "Tank Area"
        If Not UnitsExist(TankAreaUnits) Then
            PropsOK = False
            mvarPropDefStatus(mvarNumPropDefs) = 0
        Else
            mvarPropDefStatus(mvarNumPropDefs) = 1
        End If

        mvarNumPropDefs = mvarNumPropDefs + 1
        mvarPropDefString(mvarNumPropDefs) = "Surface Pressure"
        If Not UnitsExist(SurfacePressureUnits) Then
            PropsOK = False
            mvarPropDefStatus(mvarNumPropDefs) = 0
        Else
            mvarPropDefStatus(mvarNumPropDefs) = 1
        End If

        ' With a flow restrictor two entries are added; a discharge coefficient of zero passes,
        ' only a negative value for either direction fails.
        If FlowRestrictor Then
            mvarNumPropDefs = mvarNumPropDefs + 1
            mvarPropDefString(mvarNumPropDefs) = "Cd Values"
            If (Cd_In < 0) Or (Cd_Out < 0) Then
                PropsOK = False
                mvarPropDefStatus(mvarNumPropDefs) = 0
            Else
                mvarPropDefStatus(mvarNumPropDefs) = 1
            End If

            mvarNumPropDefs = mvarNumPropDefs + 1
            mvarPropDefString(mvarNumPropDefs) = "Flow Restrictor Area"
            If Not UnitsExist(FlowAreaUnits) Then
                PropsOK = False
                mvarPropDefStatus(mvarNumPropDefs) = 0
            Else
                mvarPropDefStatus(mvarNumPropDefs) = 1
            End If
        End If

        'Connector Pipe
        If ConnectorPipe Then
            ' A connector pipe adds five entries; a friction factor of exactly zero is accepted,
            ' only negative values fail.
            mvarNumPropDefs = mvarNumPropDefs + 1
            mvarPropDefString(mvarNumPropDefs) = "Connector Pipe Friction Factor"
            If FrictionFactor < 0 Then
                PropsOK = False
                mvarPropDefStatus(mvarNumPropDefs) = 0
            Else
                mvarPropDefStatus(mvarNumPropDefs) = 1
            End If

            mvarNumPropDefs = mvarNumPropDefs + 1
            mvarPropDefString(mvarNumPropDefs) = "Pipe Diameter"
            If Not UnitsExist(PipeDiameterUnits) Then
                PropsOK = False
                mvarPropDefStatus(mvarNumPropDefs) = 0
            Else
                mvarPropDefStatus(mvarNumPropDefs) = 1
            End If

            mvarNumPropDefs = mvarNumPropDefs + 1
            mvarPropDefString(mvarNumPropDefs) = "Pipe Area"
            If Not UnitsExist(PipeAreaUnits) Then
                PropsOK = False
                mvarPropDefStatus(mvarNumPropDefs) = 0
            Else
                mvarPropDefStatus(mvarNumPropDefs) = 1
            End If


            mvarNumPropDefs = mvarNumPropDefs + 1
            mvarPropDefString(mvarNumPropDefs) = "Connector Pipe Length"
            If Not UnitsExist(LengthUnits) Then
                PropsOK = False
                mvarPropDefStatus(mvarNumPropDefs) = 0
            Else
                mvarPropDefStatus(mvarNumPropDefs) = 1
            End If


            mvarNumPropDefs = mvarNumPropDefs + 1
            mvarPropDefString(mvarNumPropDefs) = "Connector Pipe Elevation Change"
            ' Fails only when length units exist but elevation change units do not; if length
            ' units are missing this entry still gets status 1 and the failure shows on the length
            ' entry above instead.
            If (UnitsExist(LengthUnits)) And (Not UnitsExist(ElevChangeUnits)) Then
                PropsOK = False
                mvarPropDefStatus(mvarNumPropDefs) = 0
            Else
                mvarPropDefStatus(mvarNumPropDefs) = 1
            End If
        End If

        If OneWaySurgeTank Then
            mvarNumPropDefs = mvarNumPropDefs + 1
            mvarPropDefString(mvarNumPropDefs) = "Check Valve Open Delta Pressure"
            If Not UnitsExist(DeltaPressureUnits) Then
                PropsOK = False
                mvarPropDefStatus(mvarNumPropDefs) = 0
            Else
                mvarPropDefStatus(mvarNumPropDefs) = 1
            End If
        End If

        ' And binds tighter than Or, so this reads (OneWaySurgeTank And InitialCheckValveState =
        ' 1) Or UseReferencePressure > 0; a two-way tank with UseReferencePressure of 1 still gets
        ' this entry.
        If OneWaySurgeTank And InitialCheckValveState = 1 Or UseReferencePressure > 0 Then
            mvarNumPropDefs = mvarNumPropDefs + 1
            mvarPropDefString(mvarNumPropDefs) = "Initial Liquid Height for Steady-State Flow"
            If Not UnitsExist(ReferenceLiquidHeightUnits) Then
                PropsOK = False
                mvarPropDefStatus(mvarNumPropDefs) = 0
            Else
                mvarPropDefStatus(mvarNumPropDefs) = 1
            End If
        End If

        ' A dipping tube adds three entries: bottom units, polytropic constant and tank height.
        If DippingTubeUsed Then
            'Dipping Tube Bottom
            mvarNumPropDefs = mvarNumPropDefs + 1
            mvarPropDefString(mvarNumPropDefs) = "Dipping Tube Bottom"
            If Not UnitsExist(DippingTubeBottomUnits) Then
                PropsOK = False
                mvarPropDefStatus(mvarNumPropDefs) = 0
            Else
                mvarPropDefStatus(mvarNumPropDefs) = 1
            End If

            'Polytropic Constant
            mvarNumPropDefs = mvarNumPropDefs + 1
            mvarPropDefString(mvarNumPropDefs) = "Polytropic Constant"
            ' The polytropic constant must be strictly positive; zero fails along with negatives.
            If Polytropic <= 0 Then
                PropsOK = False
                mvarPropDefStatus(mvarNumPropDefs) = 0
            Else
                mvarPropDefStatus(mvarNumPropDefs) = 1
            End If

            mvarNumPropDefs = mvarNumPropDefs + 1
            mvarPropDefString(mvarNumPropDefs) = "Tank Height"
            If Not UnitsExist(TankHeightUnits) Then
                PropsOK = False
                mvarPropDefStatus(mvarNumPropDefs) = 0
            Else
                mvarPropDefStatus(mvarNumPropDefs) = 1
            End If
        End If

        'Event Value - First
        If (AbsoluteTime >= 1) And (EventParameterType(EventParameter(0)) <= 2) Then
            ' Reached only when AbsoluteTime is at least 1 and the first event's parameter type is
            ' 2 or less; an AbsoluteTime of exactly 1 uses the single-event label, any higher
            ' value the "First" label.
            If AbsoluteTime = 1 Then
                mvarNumPropDefs = mvarNumPropDefs + 1
                mvarPropDefString(mvarNumPropDefs) = "Event Value"
            Else
                mvarNumPropDefs = mvarNumPropDefs + 1
                mvarPropDefString(mvarNumPropDefs) = "First Event Value"
            End If
            If Not UnitsExist(EventValueUnits(0)) Then
                PropsOK = False
                mvarPropDefStatus(mvarNumPropDefs) = 0
            Else
                mvarPropDefStatus(mvarNumPropDefs) = 1
            End If
        End If

        'Event Value - Second
        If (AbsoluteTime >= 2) And (EventParameterType(EventParameter(1)) <= 2) Then
            ' The second event value is checked only when AbsoluteTime is 2 or more and the second
            ' event's parameter type is 2 or less.
            mvarNumPropDefs = mvarNumPropDefs + 1
            mvarPropDefString(mvarNumPropDefs) = "Second Event Value"
            If Not UnitsExist(EventValueUnits(1)) Then
                PropsOK = False
                mvarPropDefStatus(mvarNumPropDefs) = 0
            Else
                mvarPropDefStatus(mvarNumPropDefs) = 1
            End If
        End If

        ' The operator entry is added whenever AbsoluteTime is 1 or more, whatever the parameter
        ' type; an operator code of 2 or any negative code fails.
        If AbsoluteTime >= 1 Then
            If AbsoluteTime = 1 Then
                mvarNumPropDefs = mvarNumPropDefs + 1
                mvarPropDefString(mvarNumPropDefs) = "Event Operator"
            Else
                mvarNumPropDefs = mvarNumPropDefs + 1
                mvarPropDefString(mvarNumPropDefs) = "First Event Operator"
            End If
            If (EventOperator(0) = 2) Or (EventOperator(0) < 0) Then
                PropsOK = False
                mvarPropDefStatus(mvarNumPropDefs) = 0
            Else
                mvarPropDefStatus(mvarNumPropDefs) = 1
            End If
        End If

        'Event Operator
        If AbsoluteTime >= 2 Then
            ' Same rule for the second event, only when AbsoluteTime is 2 or more.
            mvarNumPropDefs = mvarNumPropDefs + 1
            mvarPropDefString(mvarNumPropDefs) = "Second Event Operator"
            If (EventOperator(1) = 2) Or (EventOperator(1) < 0) Then
                PropsOK = False
                mvarPropDefStatus(mvarNumPropDefs) = 0
            Else
                mvarPropDefStatus(mvarNumPropDefs) = 1
            End If
        End If

        ' For parameter 31 the operator value is used as a multi-condition number. The status
        ' starts at 1 and stays 1 when that number is 0 or less or no matching entry exists; it
        ' drops to 0 at the first member event whose operator is equal-to, and the loop stops
        ' there.
        If AbsoluteTime >= 1 And EventParameter(0) = 31 Then
            If AbsoluteTime = 1 Then
                mvarNumPropDefs = mvarNumPropDefs + 1
                mvarPropDefString(mvarNumPropDefs) = "Multi-Condition Operator"
            Else
                mvarNumPropDefs = mvarNumPropDefs + 1
                mvarPropDefString(mvarNumPropDefs) = "First Event Multi-Condition Operator"
            End If
            mvarPropDefStatus(mvarNumPropDefs) = 1
            If EventOperator(0) > 0 Then
                ' The key is "M" plus the operator zero-padded to three digits, so operator 7
                ' looks up "M007".
                If TransientEventMod.TransientEventMultiConditionList.ContainsKey("M" & Format(EventOperator(0), "000")) Then
                    Dim MultiCondData As TransientEventMultiCondition
                    MultiCondData = TransientEventMod.TransientEventMultiConditionList.Item("M" & Format(EventOperator(0), "000"))
                    For Each MultiKey As String In MultiCondData.Events
                        If TransientEventMod.TransientEventSimpleList(MultiKey).Data.EventOperator = operatorEnum.operatorEqualTo Then
                            PropsOK = False
                            mvarPropDefStatus(mvarNumPropDefs) = 0
                            Exit For
                        Else
                            mvarPropDefStatus(mvarNumPropDefs) = 1
                        End If
                    Next
                End If
            End If
        End If

        ' Mirrors the first event's multi-condition check, using index 1 and only when
        ' AbsoluteTime is 2 or more.
        If AbsoluteTime >= 2 And EventParameter(1) = 31 Then
            mvarNumPropDefs = mvarNumPropDefs + 1
            mvarPropDefString(mvarNumPropDefs) = "Second Event Multi-Condition Operator"
            mvarPropDefStatus(mvarNumPropDefs) = 1
            If EventOperator(1) > 0 Then
                If TransientEventMod.TransientEventMultiConditionList.ContainsKey("M" & Format(EventOperator(1), "000")) Then
                    Dim MultiCondData As TransientEventMultiCondition
                    MultiCondData = TransientEventMod.TransientEventMultiConditionList.Item("M" & Format(EventOperator(1), "000"))
                    For Each MultiKey As String In MultiCondData.Events
                        If TransientEventMod.TransientEventSimpleList(MultiKey).Data.EventOperator = operatorEnum.operatorEqualTo Then
                            PropsOK = False
                            mvarPropDefStatus(mvarNumPropDefs) = 0
                            Exit For
                        Else
                            mvarPropDefStatus(mvarNumPropDefs) = 1
                        End If
                    Next
                End If
            End If
        End If

        ' False if any appended entry above got status 0.
        Return PropsOK

    End Function

    ''' <summary>
    ''' Builds mvarMDParameters as NumBefore codes from the front of CommonArray, then this type's
    ''' 17 fixed codes, then NumAfter codes from CommonArray after the first NumBefore. With
    ''' NumBefore 3 and NumAfter 2 the array has 22 used slots: 1 to 3 copied, 4 to 20 fixed, 21 and
    ''' 22 taken from CommonArray(4) and CommonArray(5).
    ''' </summary>
    Public Sub SetMDDefaults(ByRef CommonArray() As Integer, ByRef NumBefore As Integer, ByRef NumAfter As Integer)
        ' In EXE mode a failing statement is skipped and execution continues; otherwise errors
        ' propagate to the caller.
        If EXE_Mode Then On Error Resume Next

        Dim Counter As Integer
        Dim NumJctMDParams As Integer

        ' Must equal the number of fixed assignments below, 17, or the slots used for the trailing
        ' common codes would be misplaced.
        NumJctMDParams = 17
        mvarNumMDParameters = NumBefore + NumJctMDParams + NumAfter
        ' ReDim discards any earlier codes; slot 0 is left unused because all indexing here is
        ' 1-based.
        ReDim mvarMDParameters(mvarNumMDParameters)

        For Counter = 1 To NumBefore
            mvarMDParameters(Counter) = CommonArray(Counter)
        Next

        'JUNCTION TYPE common MD parameters
        mvarMDParameters(NumBefore + 1) = 102
        mvarMDParameters(NumBefore + 2) = 104
        mvarMDParameters(NumBefore + 3) = 105
        mvarMDParameters(NumBefore + 4) = 106
        mvarMDParameters(NumBefore + 5) = 116
        mvarMDParameters(NumBefore + 6) = 107
        mvarMDParameters(NumBefore + 7) = 108
        mvarMDParameters(NumBefore + 8) = 109
        mvarMDParameters(NumBefore + 9) = 110
        mvarMDParameters(NumBefore + 10) = 111
        mvarMDParameters(NumBefore + 11) = 112
        mvarMDParameters(NumBefore + 12) = 113
        mvarMDParameters(NumBefore + 13) = 114
        mvarMDParameters(NumBefore + 14) = 115
        mvarMDParameters(NumBefore + 15) = 117
        mvarMDParameters(NumBefore + 16) = 120
        mvarMDParameters(NumBefore + 17) = 121

        For Counter = 1 To NumAfter
            mvarMDParameters(NumBefore + NumJctMDParams + Counter) = CommonArray(NumBefore + Counter)
        Next

    End Sub

    ''' <summary>
    ''' Merges scenario and parent data field by field. Each GetStringData call advances IPos or
    ''' ParentPos past one field, CompareDataString decides the value and its DataSource, and for
    ''' ActionType 4 a field taken from the scenario has its number and the scenario name recorded
    ''' through SetDataOrigin. Field 1 is the header, 30, 50 and 51 are raw data sets, the rest
    ''' plain fields; ActionType 3 skips the header and fields 34 to 51 and 57 to 61.
    ''' </summary>
    Public Function BuildJctTypeScenarioData(ByRef ActionType As Integer, ByRef IPos As Long, ByRef ScenarioString As String, ByRef NumScenarioPipes As Integer, ByRef ParentPos As Long, ByRef ParentString As String, ByRef NumParentPipes As Integer, ByRef SepType As Integer, ByRef JctTypeDataSource As datasourceEnum, Optional ByRef ScenarioName As String = "", Optional ByRef ScenarioAppNum As Integer = -1, Optional ByRef ScenarioDataVer As Integer = 0, Optional ByRef ParentAppNum As Integer = 0, Optional ByRef ParentDataVer As Integer = 0) As String
        If EXE_Mode Then On Error Resume Next

        Dim LocalScenarioData As String
        Dim LocalParentData As String
        Dim Counter As Integer
        Dim LocalScenarioAppNum As Integer
        Dim LocalScenarioSize As Integer
        Dim LocalParentSize As Integer
        Dim NumDisplayPipes As Integer
        Dim DataSource As datasourceEnum

        ' Starts empty and is passed to each compare helper as the string being built.
        BuildJctTypeScenarioData = ""

        'Junction type name and version - set default data holder
        'MD uses this to set the default custom parameters - don't put it to scenario or undo file
        If ActionType <> 3 Then
            LocalScenarioAppNum = 2401
            ' A negative scenario pipe count whose magnitude equals the parent count displays the
            ' parent count: -3 with 3 parent pipes shows 3, while -3 with 4 parent pipes passes -3
            ' through.
            If NumScenarioPipes < 0 And Math.Abs(NumScenarioPipes) = NumParentPipes Then
                NumDisplayPipes = NumParentPipes
            Else
                NumDisplayPipes = NumScenarioPipes
            End If
            CompareVariableDataString(ActionType, 1, LocalScenarioAppNum, 3, BuildJctTypeScenarioData, NumDisplayPipes, IPos, ScenarioString, NumParentPipes, ParentPos, ParentString, SepType, JctTypeDataSource, ScenarioName, 0, False, -999)
        End If

        For Counter = 2 To 29 'This is the number of commonstring parameters
            ' The parentheses pass a copy of each source string so the helper cannot alter it,
            ' while IPos and ParentPos go by reference and advance.
            GetStringData((ScenarioString), IPos, SepType, LocalScenarioData, LocalScenarioSize, True)
            GetStringData((ParentString), ParentPos, SepType, LocalParentData, LocalParentSize, True)
            CompareDataString(ActionType, BuildJctTypeScenarioData, LocalScenarioData, LocalParentData, DataSource, JctTypeDataSource, LocalScenarioSize, LocalParentSize, 0)
            If (ActionType = 4) And (DataSource = datasourceEnum.datasourceScenario) Then SetDataOrigin(Counter, ScenarioName)
        Next Counter

        'IPos is incremented in the call
        'ParentPos is incremented in the call
        LocalScenarioData = ScenarioMgr.BuildRawDataScenarioData(ActionType, IPos, ScenarioString, ParentPos, ParentString, SepType, DataSource, JctTypeDataSource, ScenarioName)

        ' The raw data set block comes back as a return value rather than being written in place,
        ' so it is appended here; it must be read at this point because field 30 sits between
        ' fields 29 and 31 in both strings.
        BuildJctTypeScenarioData = BuildJctTypeScenarioData & LocalScenarioData

        'set the data source
        If (ActionType = 4) And (DataSource = datasourceEnum.datasourceScenario) Then SetDataOrigin(30, ScenarioName)

        ' Fields 31 to 33 are read for every ActionType, including 3.
        For Counter = 31 To 33
            GetStringData((ScenarioString), IPos, SepType, LocalScenarioData, LocalScenarioSize, True)
            GetStringData((ParentString), ParentPos, SepType, LocalParentData, LocalParentSize, True)
            CompareDataString(ActionType, BuildJctTypeScenarioData, LocalScenarioData, LocalParentData, DataSource, JctTypeDataSource, LocalScenarioSize, LocalParentSize, 0)
            If (ActionType = 4) And (DataSource = datasourceEnum.datasourceScenario) Then SetDataOrigin(Counter, ScenarioName)
        Next Counter

        ' Fields 34 to 49 are skipped for ActionType 3, so for that action IPos moves straight
        ' from field 33 to field 52.
        If Not ActionType = 3 Then
            For Counter = 34 To 49
                GetStringData((ScenarioString), IPos, SepType, LocalScenarioData, LocalScenarioSize, True)
                GetStringData((ParentString), ParentPos, SepType, LocalParentData, LocalParentSize, True)
                CompareDataString(ActionType, BuildJctTypeScenarioData, LocalScenarioData, LocalParentData, DataSource, JctTypeDataSource, LocalScenarioSize, LocalParentSize, 0)
                If (ActionType = 4) And (DataSource = datasourceEnum.datasourceScenario) Then SetDataOrigin(Counter, ScenarioName)
            Next Counter
        End If

        ' Two further raw data sets, fields 50 and 51, also skipped for ActionType 3.
        If Not ActionType = 3 Then

            'IPos is incremented in the call
            'ParentPos is incremented in the call
            LocalScenarioData = ScenarioMgr.BuildRawDataScenarioData(ActionType, IPos, ScenarioString, ParentPos, ParentString, SepType, DataSource, JctTypeDataSource, ScenarioName)

            BuildJctTypeScenarioData = BuildJctTypeScenarioData & LocalScenarioData

            'set the data source
            If (ActionType = 4) And (DataSource = datasourceEnum.datasourceScenario) Then SetDataOrigin(50, ScenarioName)

            'IPos is incremented in the call
            'ParentPos is incremented in the call
            LocalScenarioData = ScenarioMgr.BuildRawDataScenarioData(ActionType, IPos, ScenarioString, ParentPos, ParentString, SepType, DataSource, JctTypeDataSource, ScenarioName)

            BuildJctTypeScenarioData = BuildJctTypeScenarioData & LocalScenarioData

            'set the data source
            If (ActionType = 4) And (DataSource = datasourceEnum.datasourceScenario) Then SetDataOrigin(51, ScenarioName)

        End If

        ' Fields 52 to 56 are read for every ActionType.
        For Counter = 52 To 56
            GetStringData((ScenarioString), IPos, SepType, LocalScenarioData, LocalScenarioSize, True)
            GetStringData((ParentString), ParentPos, SepType, LocalParentData, LocalParentSize, True)
            CompareDataString(ActionType, BuildJctTypeScenarioData, LocalScenarioData, LocalParentData, DataSource, JctTypeDataSource, LocalScenarioSize, LocalParentSize, 0)
            If (ActionType = 4) And (DataSource = datasourceEnum.datasourceScenario) Then SetDataOrigin(Counter, ScenarioName)
        Next Counter

        ' The last block, fields 57 to 61, is skipped for ActionType 3 like the others above.
        If Not ActionType = 3 Then
            For Counter = 57 To 61
                GetStringData((ScenarioString), IPos, SepType, LocalScenarioData, LocalScenarioSize, True)
                GetStringData((ParentString), ParentPos, SepType, LocalParentData, LocalParentSize, True)
                CompareDataString(ActionType, BuildJctTypeScenarioData, LocalScenarioData, LocalParentData, DataSource, JctTypeDataSource, LocalScenarioSize, LocalParentSize, 0)
                If (ActionType = 4) And (DataSource = datasourceEnum.datasourceScenario) Then SetDataOrigin(Counter, ScenarioName)
            Next Counter
        End If

    End Function

    ''' <summary>
    ''' Copies the parameter count and each 1-based code from the shared surge tank type object into
    ''' this instance, replacing whatever list it held.
    ''' </summary>
    Public Sub TransferMDSettings()
        'Transfer this junction's custom parameter settings to the MD object directory
        If EXE_Mode Then On Error Resume Next

        Dim Counter As Integer
        Dim TankJct As SurgeTank

        TankJct = AllJctTypeObj.JSurgeTank
        mvarNumMDParameters = TankJct.NumMDParams
        ReDim mvarMDParameters(mvarNumMDParameters)

        For Counter = 1 To mvarNumMDParameters
            mvarMDParameters(Counter) = TankJct.MDParam(Counter)
        Next Counter

        ' Clears only the local reference; the shared type object itself is left in place.
        TankJct = Nothing

    End Sub

    ''' <summary>
    ''' Copies each pipe's inlet loss, outlet loss and elevation change, for pipes 1 to
    ''' NumJctTypePipes, into the custom junction's internal object, reading the fields directly
    ''' rather than through the range-checked properties.
    ''' </summary>
    Public Sub TransferNonCustomJctType(ByRef CustJct As CustomJct)
        If EXE_Mode Then On Error Resume Next

        Dim Counter As Integer

        For Counter = 1 To NumJctTypePipes
            CustJct.InternalJctObj.K_In(Counter) = mvarK_In(Counter)
            CustJct.InternalJctObj.K_Out(Counter) = mvarK_Out(Counter)
            CustJct.InternalJctObj.ElevationDelta(Counter) = mvarElevationDelta(Counter)
        Next Counter

    End Sub

    ''' <summary>
    ''' Indexes outside 1 to NumJctTypePipes are ignored: Set stores nothing and Get returns the
    ''' Single default of 0. K_In and K_Out below follow the same rule.
    ''' </summary>
    Public Property ElevationDelta(ByVal Index As Integer) As Single
        Get
            If EXE_Mode Then On Error Resume Next

            If (Index >= 1) And (Index <= NumJctTypePipes) Then
                ElevationDelta = mvarElevationDelta(Index)
            End If
        End Get
        Set(ByVal value As Single)
            If EXE_Mode Then On Error Resume Next

            If (Index >= 1) And (Index <= NumJctTypePipes) Then
                mvarElevationDelta(Index) = value
            End If
        End Set
    End Property

    Public Property K_In(ByVal Index As Integer) As Single
        Get
            If EXE_Mode Then On Error Resume Next

            If (Index >= 1) And (Index <= NumJctTypePipes) Then
                K_In = mvarK_In(Index)
            End If
        End Get
        Set(ByVal value As Single)
            If EXE_Mode Then On Error Resume Next

            If (Index >= 1) And (Index <= NumJctTypePipes) Then
                mvarK_In(Index) = value
            End If
        End Set
    End Property

    Public Property K_Out(ByVal Index As Integer) As Single
        Get
            If EXE_Mode Then On Error Resume Next

            If (Index >= 1) And (Index <= NumJctTypePipes) Then
                K_Out = mvarK_Out(Index)
            End If
        End Get
        Set(ByVal value As Single)
            If EXE_Mode Then On Error Resume Next

            If (Index >= 1) And (Index <= NumJctTypePipes) Then
                mvarK_Out(Index) = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Sets the type's display name, its maximum of 25 pipes, an empty parameter list and the
    ''' type's version number before any data is loaded.
    ''' </summary>
    Private Sub Class_Initialize_Renamed()
        JctTypeName = JunctionTypeText(24)
        mvarMaxNumPipes = 25
        mvarNumMDParameters = 0
        JctTypeVerNum = 8
    End Sub

    Public Sub New()
        MyBase.New()
        Class_Initialize_Renamed()
    End Sub

    Private Sub Class_Terminate_Renamed()
        mvarMDStore = Nothing
    End Sub

    Public Property TankAccVolData() As RawDataSet
        Get
            TankAccVolData = mvarTankAccVolData
        End Get
        Set(ByVal value As RawDataSet)
            mvarTankAccVolData = value
        End Set
    End Property

    ''' <summary>
    ''' Height becomes the X value and AccVolume the Y value of a new point in the tank's volume
    ''' data set; under EXE mode a failure here, such as the set having been released, is skipped.
    ''' </summary>
    Public Sub AddTankAccVolData(ByRef Height As Single, ByRef AccVolume As Single)
        If EXE_Mode Then On Error Resume Next

        Dim LocalIndexNum As Integer

        With mvarTankAccVolData
            LocalIndexNum = .AddXYData(Height, AccVolume, 1, -2, False)
        End With

    End Sub

    ''' <summary>
    ''' With TerminateObject the data set reference is dropped, and additions fail until a new set
    ''' is assigned through TankAccVolData. Otherwise the points are removed, the set is reset to
    ''' one Y group, and the units go back to feet for height and None for volume.
    ''' </summary>
    Public Sub ClearAllTankAccVolData(Optional ByRef TerminateObject As Boolean = False)
        'Error trapping disabled for development

        If TerminateObject Then
            mvarTankAccVolData = Nothing
        Else
            With mvarTankAccVolData
                .ClearAllXYData()
                .ResetNumYGroups(1)
                .XUnits = "feet"
                .YUnits(1) = "None"
            End With
        End If

    End Sub

End Class

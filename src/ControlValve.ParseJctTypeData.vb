' Reads a control valve's settings from a separator-delimited data string, one field at a time.
' Every getter shares IPos, so fields must be read in exactly the order they were written.
' DataStringVersion (2, 3, 4 and 9) decides which blocks exist, and CustomJctDataOnly skips the
' optimization, cost, event and transient blocks. After reading, older loss-type and closed-type
' codes are mapped to current ones. When overrides are enabled, transient table 0 is widened to
' two Y groups. InitializeJctType sets defaults for a fresh valve, and the other routines maintain
' the transient tables and the constraint name list.
Option Strict Off
Option Explicit On

Partial Friend Class ControlValve

    '                        2 is replaced by 0
    'Transient events trigger the beginning or end of a transient
    'control valve override variables


    Public Sub ParseJctTypeData(ByRef DataString As String, ByRef IPos As Integer, ByRef SepType As Integer, ByRef CustomJctDataOnly As Boolean, ByRef DataStringVersion As Integer, ByRef ErrFlag As Integer, Optional ByRef OrigFileAppNum As GlobalDeclarations.appNumbers = GlobalDeclarations.appNumbers.appNumberCurrent, Optional ByRef ConvertFromVer As Single = 0)

        Dim i As Integer 'temps
        Dim n As Integer
        Dim nConstraints As Integer
        Dim tempInt As Integer
        Dim tempString As String
        Dim TempDataSet As RawDataSet 'temp dataset for dealing with customer added function in hydrocmptl.dll

        ' In EXE mode a failing read does not stop the parse; execution moves on to the next
        ' getter, and each getter receives ErrFlag.
        If EXE_Mode Then On Error Resume Next
        'get type data from DataString

        'Get valve state, type, control type and stag
        'Ignore CustomJctDataOnly flag
        GetIntegerData(DataString, IPos, SepType, ValveType, ErrFlag)
        GetIntegerData(DataString, IPos, SepType, ControlType, ErrFlag)
        GetIntegerData(DataString, IPos, SepType, Stagnation, ErrFlag)
        GetSingleData(DataString, IPos, SepType, ControlValue, ErrFlag)
        GetStringData(DataString, IPos, SepType, ControlUnits, ErrFlag, True)
        GetIntegerData(DataString, IPos, SepType, RemoteJct, ErrFlag)

        ' These fields are read whatever CustomJctDataOnly is. LossType and FullOpenLoss are
        ' checked together at the end of the routine, where certain zero-loss combinations are
        ' rewritten.
        GetIntegerData(DataString, IPos, SepType, RemoteJctInOut, ErrFlag)
        GetIntegerData(DataString, IPos, SepType, ClosedType, ErrFlag)
        GetIntegerData(DataString, IPos, SepType, ValveState, ErrFlag)
        GetIntegerData(DataString, IPos, SepType, LossType, ErrFlag)
        GetSingleData(DataString, IPos, SepType, FullOpenLoss, ErrFlag)

        ' The open-percent data set is embedded in the same string, and the reads after it
        ' continue from IPos. So ParseDataSetData must consume exactly the data set's own fields,
        ' or every later field shifts.
        ClearAllOpenPctData(False)
        mvarOpenPctInfo.ParseDataSetData(DataString, IPos, True)

        ' The writer must also leave out this whole group for custom-only data. Otherwise the
        ' reads that follow would be misaligned.
        If CustomJctDataOnly = False Then
            GetIntegerData(DataString, IPos, SepType, mvarOptimizeFlag, ErrFlag)
            GetStringData(DataString, IPos, SepType, tempString, ErrFlag, True)
            ' Every free-text field in this block goes through AddFluidComma(…, True) before it is
            ' stored, including the constraint names and the cost description.
            CVListName = AddFluidComma(tempString, True)
            GetIntegerData(DataString, IPos, SepType, LinkData, ErrFlag)

            'New cost database format (V1)
            GetIntegerData(DataString, IPos, SepType, nConstraints, ErrFlag)
            ' A count comes first, then that many names; a count of 0 reads none. Names are
            ' appended to the current list. AddConstraint drops empty names, so the stored count
            ' can be lower than nConstraints, but all nConstraints strings are still consumed.
            For n = 1 To nConstraints
                GetStringData(DataString, IPos, SepType, tempString, ErrFlag, True)
                tempString = AddFluidComma(tempString, True)
                AddConstraint(tempString)
            Next n

            'New cost format
            GetStringData(DataString, IPos, SepType, tempString, ErrFlag, True)
            JctCostDBDesc = AddFluidComma(tempString, True)

            'get parameters
            If DataStringVersion > 1 Then
                'Parameters (ValveType,ControlType,Stagnation,ControlValue,ControlUnits,FullOpenCV,FullOpenXT and RemoteJct are parsed in an earlier section)
            End If
        End If

        If DataStringVersion >= 2 Then

            GetBooleanData(DataString, IPos, SepType, AlwaysControl, ErrFlag)
            GetBooleanData(DataString, IPos, SepType, UseDefaultFailureAction, ErrFlag)
            GetIntegerData(DataString, IPos, SepType, FailureActionInlet, ErrFlag)
            GetIntegerData(DataString, IPos, SepType, FailureActionOutlet, ErrFlag)
            ' This must run after the four failure fields are read. With UseDefaultFailureAction
            ' set, it replaces the inlet and outlet values just read with per-ValveType values.
            ' Otherwise it turns -1 into 0.
            SetDefaultFailureActions()
            ' An older ClosedType (-1..2) then overrides AlwaysControl and the failure actions
            ' just set. For example, ClosedType 1 with ValveType 1 gives AlwaysControl False,
            ' default action True, inlet 1 and outlet 0. ClosedType then becomes -2.
            If ClosedType > -2 Then ChangeOldClosedTypeSetting()

            'Get parameters
            If CustomJctDataOnly = False Then
                GetIntegerData(DataString, IPos, SepType, PctDependentValues, ErrFlag)
                GetIntegerData(DataString, IPos, SepType, TransientSpecialCondition, ErrFlag)
                ' The two repeat settings and AbsoluteTime come before the events and are read in
                ' this fixed order.
                GetIntegerData(DataString, IPos, SepType, mvarRepeatTransient(0), ErrFlag)
                GetIntegerData(DataString, IPos, SepType, mvarRepeatTransient(1), ErrFlag)
                GetIntegerData(DataString, IPos, SepType, AbsoluteTime, ErrFlag)
                'Get Events
                For i = 0 To 1
                    ' There are two events, index 0 then 1. Each contributes eight fields in this
                    ' order, so 16 fields are read in all.
                    GetIntegerData(DataString, IPos, SepType, mvarEventParameter(i), ErrFlag)
                    GetIntegerData(DataString, IPos, SepType, mvarEventOperator(i), ErrFlag)
                    GetSingleData(DataString, IPos, SepType, mvarEventValue(i), ErrFlag)
                    GetStringData(DataString, IPos, SepType, mvarEventValueUnits(i), ErrFlag, True)
                    GetIntegerData(DataString, IPos, SepType, mvarEventFirstLocation(i), ErrFlag)
                    GetIntegerData(DataString, IPos, SepType, mvarEventFirstObject(i), ErrFlag)
                    GetIntegerData(DataString, IPos, SepType, mvarEventSecondLocation(i), ErrFlag)
                    GetIntegerData(DataString, IPos, SepType, mvarEventSecondObject(i), ErrFlag)
                Next i
                For i = 0 To 1
                    ' An event whose units field parses as a number is treated as unset and
                    ' returned to the -1/"None" state that InitializeJctType uses. For example,
                    ' units "0" clear the event.
                    If IsNumeric(mvarEventValueUnits(i)) = True Then
                        mvarEventParameter(i) = -1
                        mvarEventOperator(i) = -1
                        mvarEventValueUnits(i) = "None"
                        mvarEventFirstLocation(i) = -1
                        mvarEventFirstObject(i) = -1
                        mvarEventSecondLocation(i) = -1
                        mvarEventSecondObject(i) = -1
                    End If
                Next i

                ' Tables 0 and 1 are each cleared to their default shape just before parsing. A
                ' table whose X units or first Y units turn out numeric is cleared again below.
                ClearAllTransientData(0)
                mvarTransientData(0).ParseDataSetData(DataString, IPos, True)
                ClearAllTransientData(1)
                mvarTransientData(1).ParseDataSetData(DataString, IPos, True)
                For i = 0 To 1
                    If IsNumeric(mvarTransientData(i).XUnits) Or IsNumeric(mvarTransientData(i).YUnits(1)) Then
                        'String has no units
                        ClearAllTransientData(i)
                    End If
                Next i
            End If

        End If


        'Always parse control value overrides
        GetSingleData(DataString, IPos, SepType, FullOpenXt, ErrFlag)

        ' FD, FL, ID and the ID units follow the override Xt value and are read for every version
        ' and in custom-only mode.
        GetSingleData(DataString, IPos, SepType, FD, ErrFlag)
        GetSingleData(DataString, IPos, SepType, FL, ErrFlag)

        ' ID is read through a Single local and then assigned, so the value always passes through
        ' Single whatever type ID has.
        Dim temp As Single
        GetSingleData(DataString, IPos, SepType, temp, ErrFlag)  'Need to preserve for files that have string
        ID = temp

        ' Presetting "None" means IDUnits ends up "None" whenever GetStringData leaves tempString
        ' unchanged.
        tempString = "None"
        GetStringData(DataString, IPos, SepType, tempString, ErrFlag, True) 'get units

        IDUnits = tempString

        If DataStringVersion >= 3 Then

            ' PctDependentValuesFailure and transient table 2 exist only in full data. The
            ' override fields below are read in both modes.
            If CustomJctDataOnly = False Then
                GetIntegerData(DataString, IPos, SepType, PctDependentValuesFailure, ErrFlag)
                ClearAllTransientData(2)
                mvarTransientData(2).ParseDataSetData(DataString, IPos, True)
            End If
            ' OverrideFunction is filled through an Integer local because the getter writes an
            ' Integer.
            GetIntegerData(DataString, IPos, SepType, tempInt, ErrFlag)
            OverrideFunction = tempInt
            GetIntegerData(DataString, IPos, SepType, OverrideType, ErrFlag)
            GetIntegerData(DataString, IPos, SepType, OverrideStagnation, ErrFlag)
            GetSingleData(DataString, IPos, SepType, OverrideValue, ErrFlag)
            GetStringData(DataString, IPos, SepType, OverrideUnits, ErrFlag, True)
            GetIntegerData(DataString, IPos, SepType, OverrideAtSteady, ErrFlag)

        End If

        If DataStringVersion >= 4 Then
            ' CvKvFromTable is read here but can be overwritten to 1 later, when LossType is -2.
            GetIntegerData(DataString, IPos, SepType, CvKvFromTable, ErrFlag)
        End If

        If DataStringVersion >= 4 Then
            GetBooleanData(DataString, IPos, SepType, ApplyClosingRate, ErrFlag)
            GetBooleanData(DataString, IPos, SepType, ApplyOpeningRate, ErrFlag)
            GetIntegerData(DataString, IPos, SepType, NumberofRateDataPoints, ErrFlag)

            ' The arrays are sized to NumberofRateDataPoints and used from index 1, so index 0
            ' stays unused. A count of 0 leaves one-element arrays and the loop reads nothing.
            ReDim FromRatePercent(NumberofRateDataPoints)
            ReDim ToRatePercent(NumberofRateDataPoints)
            ReDim MaxUserOpeningRate(NumberofRateDataPoints)
            ReDim MaxUserClosingRate(NumberofRateDataPoints)

            For i = 1 To NumberofRateDataPoints
                ' Each rate point is stored as From, To, closing rate, opening rate, in this
                ' order.
                GetSingleData(DataString, IPos, SepType, FromRatePercent(i), ErrFlag)
                GetSingleData(DataString, IPos, SepType, ToRatePercent(i), ErrFlag)
                GetSingleData(DataString, IPos, SepType, MaxUserClosingRate(i), ErrFlag)
                GetSingleData(DataString, IPos, SepType, MaxUserOpeningRate(i), ErrFlag)
            Next i
        End If

        'replaced OpenPct1, OpenPct2 (1..2) and OpenPct (1..1000) variables introduced in version 3
        If DataStringVersion >= 4 Then
            ' OpenPctProfile ends the version 4 fields.
            GetIntegerData(DataString, IPos, SepType, OpenPctProfile, ErrFlag)

        End If

        If DataStringVersion >= 9 Then
            ' Only version 9 and later strings carry this field.
            GetIntegerData(DataString, IPos, SepType, TransientParameter_Cv, ErrFlag)
        End If

        'Do not allow for FullOpenCv=0 and no direct input option---A general upgrade problem
        If LossType = 0 And FullOpenLoss = 0 Then
            ' A zero full-open loss under type 0 or 7 falls back to -1, the same value
            ' InitializeJctType uses as its default.
            LossType = -1

            'Since Kv is no longer suppoted, do not allow for FL=0
        ElseIf LossType = 7 And FullOpenLoss = 0 Then
            LossType = -1
        End If

        'Do not allow for type 2
        If LossType = 2 Then
            ' This check comes after the zero-loss check. So type 2 with loss 0 is not turned into
            ' -1 but ends as type 0 with loss 0. The parent junction, when one is indexed, is also
            ' marked not Defined.
            LossType = 0
            FullOpenLoss = 0

            If ParentJctIndex > 0 Then
                JctObj(ParentJctIndex).Defined = False
            End If

        ElseIf LossType = -2 Then
            ' A legacy -2 becomes type 0 with table lookup turned on. This overrides any
            ' CvKvFromTable value read from a version 4 string.
            LossType = 0
            CvKvFromTable = 1
        End If


        ' Table 0 can still have a single Y group, for instance after being cleared while
        ' overrides were off. In that case it is rebuilt with two groups: the points are copied
        ' aside, the table is emptied and reshaped, and each point's X and first Y value are
        ' re-added along with the units.
        If UseControlValveOverrides And mvarTransientData(0).NumYGroups = 1 Then
            TempDataSet = New RawDataSet
            TempDataSet.CopyMeFrom(mvarTransientData(0))
            mvarTransientData(0).ClearAllXYData()
            mvarTransientData(0).ResetNumYGroups(2)

            With TempDataSet
                For i = 1 To .NumDataPoints
                    mvarTransientData(0).AddXYData(.XValue(i), .YValue(i, 1), 1, 0, False)
                Next i
                mvarTransientData(0).XUnits = .XUnits
                mvarTransientData(0).YUnits(1) = .YUnits(1)
                mvarTransientData(0).YUnits(2) = .YUnits(2)
            End With

            ' The temporary copy is released once the points are back in table 0.
            TempDataSet = Nothing

        End If


    End Sub


    ''' <summary>
    ''' This resets one transient table, with Index 0..2 as used by the parser. TerminateObject
    ''' releases the slot instead. The reset shape matches InitializeJctType: two Y groups for table
    ''' 0 when overrides are on and one otherwise, X units from PreferredUnits(24), and Y units
    ''' "None".
    ''' </summary>
    Public Sub ClearAllTransientData(ByRef Index As Integer, Optional ByRef TerminateObject As Boolean = False)
        If TerminateObject = True Then

            mvarTransientData(Index) = Nothing

        Else

            With mvarTransientData(Index)
                .ClearAllXYData()
                If UseControlValveOverrides And Index = 0 Then
                    .ResetNumYGroups(2)
                Else
                    .ResetNumYGroups(1)
                End If

                .XUnits = ParameterData.PreferredUnits(24)
                .YUnits(1) = "None"
                If .NumYGroups = 2 Then .YUnits(2) = "None"
            End With
        End If
    End Sub


    ''' <summary>
    ''' Appends one point to table Index, with Time as X and Trans in Y group 1.
    ''' </summary>
    Public Sub AddTransientData(ByRef Index As Integer, ByRef Time As Single, ByRef Trans As Single)
        If EXE_Mode Then On Error Resume Next
        Dim n As Integer
        With mvarTransientData(Index)
            n = .AddXYData(Time, Trans, 1, -2, False)
        End With
    End Sub


    ''' <summary>
    ''' Maps the older ClosedType code onto AlwaysControl and the inlet/outlet failure actions by
    ''' ValveType. It then stores -2 so the conversion cannot run twice. A ClosedType outside -1..2,
    ''' or a ValveType outside 0..3, leaves those settings unchanged, but ClosedType still becomes
    ''' -2. For example, -1 with ValveType 2 gives default off, inlet 1 and outlet 0.
    ''' </summary>
    Private Sub ChangeOldClosedTypeSetting()

        If ClosedType = -2 Then Exit Sub

        Select Case ClosedType
            Case -1, 0, 1
                AlwaysControl = False
            Case 2
                AlwaysControl = True
        End Select

        ' ClosedType 1 and 2 share one mapping. They differ only in the AlwaysControl value set
        ' above.
        Select Case ClosedType
            Case -1
                Select Case ValveType
                    Case 0 'inline
                        UseDefaultFailureAction = False
                        FailureActionInlet = 1
                        FailureActionOutlet = 1
                    Case 1 'up
                        UseDefaultFailureAction = False
                        FailureActionInlet = 1
                        FailureActionOutlet = 1
                    Case 2 'down
                        UseDefaultFailureAction = False
                        FailureActionInlet = 1
                        FailureActionOutlet = 0
                    Case 3 'fix
                        UseDefaultFailureAction = True
                        FailureActionInlet = 0
                        FailureActionOutlet = 0
                End Select

            Case 0
                Select Case ValveType
                    Case 0 'inline
                        UseDefaultFailureAction = False
                        FailureActionInlet = 0
                        FailureActionOutlet = 0
                    Case 1 'up
                        UseDefaultFailureAction = False
                        FailureActionInlet = 0
                        FailureActionOutlet = 0
                    Case 2 'down
                        UseDefaultFailureAction = True
                        FailureActionInlet = 0
                        FailureActionOutlet = 0
                    Case 3 'fix
                        UseDefaultFailureAction = True
                        FailureActionInlet = 0
                        FailureActionOutlet = 0
                End Select
            Case 1, 2
                Select Case ValveType
                    Case 0 'inline
                        UseDefaultFailureAction = True
                        FailureActionInlet = 0
                        FailureActionOutlet = 1
                    Case 1 'up
                        UseDefaultFailureAction = True
                        FailureActionInlet = 1
                        FailureActionOutlet = 0
                    Case 2 'down
                        UseDefaultFailureAction = True
                        FailureActionInlet = 0
                        FailureActionOutlet = 0
                    Case 3 'fix
                        UseDefaultFailureAction = True
                        FailureActionInlet = 0
                        FailureActionOutlet = 0
                End Select
        End Select

        ClosedType = -2 'Reset to outdated state

    End Sub

    ''' <summary>
    ''' Default actions depend on ValveType: inline gives inlet 0 and outlet 1, up gives 1 and 0,
    ''' down gives 0 and 0. ValveType 3 has no case, so its current values stay. Without defaults,
    ''' -1 is taken as 0 on either side.
    ''' </summary>
    Private Sub SetDefaultFailureActions()

        If UseDefaultFailureAction = True Then
            Select Case ValveType
                Case 0 'inline
                    FailureActionInlet = 0
                    FailureActionOutlet = 1
                Case 1 'up
                    FailureActionInlet = 1
                    FailureActionOutlet = 0
                Case 2 'down
                    FailureActionInlet = 0
                    FailureActionOutlet = 0
            End Select
        Else

            If FailureActionInlet = -1 Then FailureActionInlet = 0
            If FailureActionOutlet = -1 Then FailureActionOutlet = 0

        End If

    End Sub

    ''' <summary>
    ''' Names live at indices 1..mvarNumConstraints, so the array is recreated with room for index 1
    ''' even when empty.
    ''' </summary>
    Public Sub ClearConstraints()
        'Clears all constraints
        mvarNumConstraints = 0
        ReDim mvarConstraintName(1)
    End Sub

    ''' <summary>
    ''' Null or empty names are ignored. A name of only spaces passes the check and is stored as an
    ''' empty string after Trim. Each call grows the array by one, keeping the existing names.
    ''' </summary>
    Public Sub AddConstraint(ByRef Name As String)

        If EXE_Mode Then On Error Resume Next
        If String.IsNullOrEmpty(Name) Then Exit Sub

        mvarNumConstraints = mvarNumConstraints + 1
        ReDim Preserve mvarConstraintName(mvarNumConstraints)

        mvarConstraintName(mvarNumConstraints) = Name.Trim

    End Sub

    ''' <summary>
    ''' The last name is moved into the deleted slot, so order is not kept. For example, A,B,C with
    ''' Index 1 becomes C,B. When the count reaches 0, the array is reset as in ClearConstraints.
    ''' </summary>
    Public Sub DeleteConstraint(ByRef Index As Integer)
        If EXE_Mode Then On Error Resume Next
        mvarConstraintName(Index) = mvarConstraintName(mvarNumConstraints)
        mvarNumConstraints = mvarNumConstraints - 1
        If mvarNumConstraints > 0 Then
            ReDim Preserve mvarConstraintName(mvarNumConstraints)
        Else
            ReDim mvarConstraintName(1)
        End If

    End Sub

    ''' <summary>
    ''' Hands back the type name and pipe limit through JctName and MaxNumPipes, and sets SpcCond to
    ''' 0. Every setting gets a default, and new RawDataSet objects replace the open-percent set and
    ''' all three transient tables. ParseJctTypeData reads into these members.
    ''' </summary>
    Public Sub InitializeJctType(ByRef JctName As String, ByRef MaxNumPipes As Integer, ByRef SpcCond As Integer)

        'Initilize main datsa
        'Primes a valve for data input
        If EXE_Mode Then On Error Resume Next
        Dim i As Integer 'temp

        JctName = JctTypeName
        MaxNumPipes = mvarMaxNumPipes

        SpcCond = 0

        ValveType = 0
        ControlType = ParameterData.PressureType '1 'press
        Stagnation = 1 'stag
        ControlValue = 0
        ControlUnits = "None"
        RemoteJct = 0
        RemoteJctInOut = 1
        CurveFitType = 1 'interp Not used anymore
        ClosedType = -2 'gets rid of outdated closed type
        AlwaysControl = False 'Default

        ' This later assignment decides the AlwaysControl value that is kept.
        AlwaysControl = ParameterData.ControlValveDefaultAlwaysControl 'False required earlier versions that did not include this parameter
        UseDefaultFailureAction = True  'automatically set valves to open if upstream, open if downstream, closed if inline (No option to change)

        FailureActionInlet = 0 'FailInlet Closed
        FailureActionOutlet = 0 '  FailOutletClosed

        ValveState = 0
        LossType = -1
        CvKvFromTable = 0
        FullOpenLoss = 0
        FullOpenXt = 0
        IDUnits = "None"
        FD = 0 'Default diameter flow diameter
        FL = 0
        ID = 0
        'new with version 2
        OverrideFunction = GlobalDeclarations.cvoverrideFunctionEnum.cvoverrideFunctionNone
        OverrideType = ParameterData.PressureType '1
        ' This copies Stagnation, which was already set to 1 above, so the order of these lines
        ' matters.
        OverrideStagnation = Stagnation
        OverrideValue = 0
        OverrideUnits = "None"
        OverrideState = GlobalDeclarations.cvoverrideStateEnum.cvoverrideStateNormal

        'New with version 3
        'mvarOpenPctInfo is used for Open %2, otherwise not used. *OpenPct* variables are defined here instead of the base class
        mvarOpenPctInfo = New RawDataSet
        ' The open-percent set always holds two Y groups, both with units "None".
        With mvarOpenPctInfo
            .ResetNumYGroups(2)
            .XUnits = "None"
            .YUnits(1) = "None"
            .YUnits(2) = "None"
        End With
        mvarOptimizeFlag = 0
        CVListName = "None"
        LinkData = 0
        ClearConstraints()
        JctCostDBDesc = "NA" 'cost data

        ' Three tables are created, matching NumTransientDataTypes = 3 below, with the same shape
        ' that ClearAllTransientData restores.
        For i = 0 To 2
            mvarTransientData(i) = New RawDataSet

            With mvarTransientData(i)

                If UseControlValveOverrides And (i = 0) Then
                    .ResetNumYGroups(2)
                Else
                    .ResetNumYGroups(1)
                End If

                .XUnits = ParameterData.PreferredUnits(24)
                .YUnits(1) = "None"
                If .NumYGroups = 2 Then .YUnits(2) = "None"
            End With
        Next i

        ' Both events start unset, using the -1/"None" state that the parser also restores for
        ' events whose units are numeric.
        For i = 0 To 1
            mvarEventParameter(i) = -1
            mvarEventOperator(i) = -1
            mvarEventValueUnits(i) = "None"
            mvarEventFirstLocation(i) = -1
            mvarEventFirstObject(i) = -1
            mvarEventSecondLocation(i) = -1
            mvarEventSecondObject(i) = -1
        Next i
        PctDependentValues = 0
        PctDependentValuesFailure = 0
        TransientSpecialCondition = 0
        mvarRepeatTransient(0) = 0
        mvarRepeatTransient(1) = 0
        AbsoluteTime = 0

        JctHasPipeValues = False
        JctHasRestrictedArea = False
        JctHasConstraints = False
        ' These flags describe the valve's capabilities: events, special conditions and transient
        ' data are supported, while pipe values, restricted area, constraints, cost data and
        ' reference pressure are not.
        JctHasEvents = True
        JctHasCostData = False
        JctSupportsSpecialCondition = True
        JctSupportsTransientData = True
        JctSupportsTransientDataInOutfile = True
        JctSupportsReferencePressure = False

        JctDirectionalType = True
        NumTransientOutput = 2
        NumTransientDataTypes = 3

        'Rate dependent loss variables
        NumberofRateDataPoints = 1

        ' The default is one rate point, from 100 to 0, with both rate options off. Index 0 of
        ' each array stays unused.
        ReDim FromRatePercent(NumberofRateDataPoints)
        ReDim ToRatePercent(NumberofRateDataPoints)
        ReDim MaxUserClosingRate(NumberofRateDataPoints)
        ReDim MaxUserOpeningRate(NumberofRateDataPoints)
        FromRatePercent(1) = 100
        ToRatePercent(1) = 0
        ApplyClosingRate = False
        ApplyOpeningRate = False
    End Sub

    ''' <summary>
    ''' Sets the parameter count to 0 and recreates the array with indices 0..1, as ClearConstraints
    ''' does for names.
    ''' </summary>
    Public Sub ClearAllJctTypeMDParams()
        If EXE_Mode Then On Error Resume Next
        mvarNumMDParameters = 0
        ReDim mvarMDParameters(1)
    End Sub

End Class

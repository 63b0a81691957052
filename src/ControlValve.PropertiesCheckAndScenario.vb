' Validates a control valve's input data, builds its scenario data string, sets up its default
' display parameters and answers rate and cost-group lookups. JctPropertiesOK appends one label
' and one status (1 passes, 0 fails) per check to the shared mvarPropDefString and
' mvarPropDefStatus arrays through mvarNumPropDefs, and returns False if any check fails.
' BuildJctTypeScenarioData reads the scenario string and the parent string field by field in a
' fixed order. It merges each pair into one new string. Its field order must therefore match the
' saved layout exactly, or every later field is read from the wrong place. GetMaxControlValveRate
' reads the rate table of any junction's valve by index, not just this one's.
Option Strict Off
Option Explicit On

Partial Friend Class ControlValve

    ''' <summary>
    ''' Holds three slots, indexes 0 to 2, unlike the two-slot event arrays below.
    ''' </summary>
    Private mvarTransientData(2) As RawDataSet 'Raw data for LAST parameter in an event
    Private mvarRepeatTransient(1) As Integer 'Repeating transient event flag for LAST parameter in an event
    ''' <summary>
    ''' Index 0 holds the first event and index 1 the second; the second is used only when
    ''' AbsoluteTime is 2 or more.
    ''' </summary>
    Private mvarEventParameter(1) As Integer 'Transient event parameter number
    Private mvarEventOperator(1) As Integer 'Transient event operator number OR the UserDefine*.Id in the case of a multi-condition transient
    Private mvarEventValue(1) As Single 'Transient event value (displayed units)
    Private mvarEventValueUnits(1) As String 'Display units for transient event value
    Private mvarEventFirstLocation(1) As Integer 'The event parameter's first location (i.e. branch, tank, junction, pump, etc..)
    Private mvarEventFirstObject(1) As Integer 'The event parameter's first object (e.g. pump curve number, etc..)
    Private mvarEventSecondLocation(1) As Integer 'The operator's second location (i.e. branch number)
    Private mvarEventSecondObject(1) As Integer 'The operator's second object
    '------------------------------------------------------------------------------------------------------------
    '------------------------------------------------------------------------------------------------------------
    Public ValveTypeSupportsOpenPct As Boolean = True

    'Unsaved (temporary) data to facilitate the previous version import process
    '------------------------------------------------------------------------------------------------------------

    Private mvarEventFirstObjectIndex(1) As Integer 'The event parameter's first object index
    ''' <summary>
    ''' The data-origin arrays below hold 31 entries each, indexes 0 to 30.
    ''' </summary>
    Private mvarEventSecondObjectIndex(1) As Integer 'The operator's second object index
    Private mvarDataOrigin(30) As String
    Private mvarDataOriginDisplay(30) As String
    ''' <summary>
    ''' Appends to the property arrays after the entries mvarNumPropDefs already counts and never
    ''' resets that counter. Each check adds a label, and most also set a status. OK starts True and
    ''' only turns False, so one failed check makes the whole result False, while every later check
    ''' is still recorded.
    ''' </summary>
    Public Function JctPropertiesOK(ByRef Parent As JunctionCommon, ByRef AllowExtendedResults As Boolean) As Boolean

        Dim OK As Boolean
        OK = True
        mvarNumPropDefs = mvarNumPropDefs + 1
        mvarPropDefString(mvarNumPropDefs) = "Control Setting"
        If Not UnitsExist(ControlUnits) Then
            OK = False
            mvarPropDefStatus(mvarNumPropDefs) = 0
        Else
            mvarPropDefStatus(mvarNumPropDefs) = 1
        End If

        ' Loss types 0, 7 and 1 all run the same check: a zero full-open loss fails unless
        ' ValveType is 3. For example, LossType 7 with FullOpenLoss 0 and ValveType 1 gives status
        ' 0. Any other loss type adds no "Loss Value" entry.
        If LossType = 0 Then
            mvarNumPropDefs = mvarNumPropDefs + 1
            mvarPropDefString(mvarNumPropDefs) = "Loss Value"

            If FullOpenLoss = 0 And ValveType <> 3 Then
                OK = False
                mvarPropDefStatus(mvarNumPropDefs) = 0
            Else
                mvarPropDefStatus(mvarNumPropDefs) = 1
            End If
        ElseIf LossType = 7 Then
            mvarNumPropDefs = mvarNumPropDefs + 1
            mvarPropDefString(mvarNumPropDefs) = "Loss Value"

            If FullOpenLoss = 0 And ValveType <> 3 Then
                OK = False
                mvarPropDefStatus(mvarNumPropDefs) = 0
            Else
                mvarPropDefStatus(mvarNumPropDefs) = 1
            End If
        ElseIf LossType = 1 Then
            mvarNumPropDefs = mvarNumPropDefs + 1
            mvarPropDefString(mvarNumPropDefs) = "Loss Value"

            If FullOpenLoss = 0 And ValveType <> 3 Then
                OK = False
                mvarPropDefStatus(mvarNumPropDefs) = 0
            Else
                mvarPropDefStatus(mvarNumPropDefs) = 1
            End If
        End If

        ' AbsoluteTime 1 means one event and 2 or more means two events, which only changes the
        ' label. The units of the event value are checked only when the parameter's type code,
        ' from EventParameterType, is 2 or below.
        If AbsoluteTime >= 1 And EventParameterType(EventParameter(0)) <= 2 Then
            If AbsoluteTime = 1 Then
                mvarNumPropDefs = mvarNumPropDefs + 1
                mvarPropDefString(mvarNumPropDefs) = "Event Value"
            Else
                mvarNumPropDefs = mvarNumPropDefs + 1
                mvarPropDefString(mvarNumPropDefs) = "First Event Value"
            End If
            If Not UnitsExist(EventValueUnits(0)) Then
                OK = False
                mvarPropDefStatus(mvarNumPropDefs) = 0
            Else
                mvarPropDefStatus(mvarNumPropDefs) = 1
            End If
        End If

        If AbsoluteTime >= 2 And EventParameterType(EventParameter(1)) <= 2 Then
            mvarNumPropDefs = mvarNumPropDefs + 1
            mvarPropDefString(mvarNumPropDefs) = "Second Event Value"
            If Not UnitsExist(EventValueUnits(1)) Then
                OK = False
                mvarPropDefStatus(mvarNumPropDefs) = 0
            Else
                mvarPropDefStatus(mvarNumPropDefs) = 1
            End If
        End If

        If AbsoluteTime >= 1 Then
            If AbsoluteTime = 1 Then
                mvarNumPropDefs = mvarNumPropDefs + 1
                mvarPropDefString(mvarNumPropDefs) = "Event Operator"
            Else
                mvarNumPropDefs = mvarNumPropDefs + 1
                mvarPropDefString(mvarNumPropDefs) = "First Event Operator"
            End If
            ' An operator code of 2 or any negative code fails the check.
            If EventOperator(0) = 2 Or EventOperator(0) < 0 Then
                OK = False
                mvarPropDefStatus(mvarNumPropDefs) = 0
            Else
                mvarPropDefStatus(mvarNumPropDefs) = 1
            End If
        End If

        If AbsoluteTime >= 2 Then
            mvarNumPropDefs = mvarNumPropDefs + 1
            mvarPropDefString(mvarNumPropDefs) = "Second Event Operator"
            If EventOperator(1) = 2 Or EventOperator(1) < 0 Then
                OK = False
                mvarPropDefStatus(mvarNumPropDefs) = 0
            Else
                mvarPropDefStatus(mvarNumPropDefs) = 1
            End If
        End If

        ' Parameter 31 marks a multi-condition event, so EventOperator holds the list id instead
        ' of an operator. The id is formatted into a key, so id 5 becomes "M005". The status
        ' starts at 1, so an id of 0 or below, or a key missing from the list, passes.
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
                If TransientEventMultiConditionList.ContainsKey("M" & Format(EventOperator(0), "000")) Then
                    With TransientEventMultiConditionList("M" & Format(EventOperator(0), "000"))
                        ' The check fails on the first simple event that uses the equal-to
                        ' operator; Exit For stops the loop so a later passing event cannot reset
                        ' the status to 1.
                        For Each SimpleEvent As String In .Events
                            If TransientEventSimpleList(SimpleEvent).Data.EventOperator = GlobalDeclarations.operatorEnum.operatorEqualTo Then
                                OK = False
                                mvarPropDefStatus(mvarNumPropDefs) = 0
                                Exit For
                            Else
                                mvarPropDefStatus(mvarNumPropDefs) = 1
                            End If
                        Next
                    End With
                End If
            End If
        End If

        ' Applies the same multi-condition rule to the second event, using EventOperator(1) as the
        ' list id.
        If AbsoluteTime >= 2 And EventParameter(1) = 31 Then
            mvarNumPropDefs = mvarNumPropDefs + 1
            mvarPropDefString(mvarNumPropDefs) = "Second Event Multi-Condition Operator"
            mvarPropDefStatus(mvarNumPropDefs) = 1
            If EventOperator(1) > 0 Then
                If TransientEventMultiConditionList.ContainsKey("M" & Format(EventOperator(1), "000")) Then
                    With TransientEventMultiConditionList("M" & Format(EventOperator(1), "000"))
                        For Each SimpleEvent As String In .Events
                            If TransientEventSimpleList(SimpleEvent).Data.EventOperator = GlobalDeclarations.operatorEnum.operatorEqualTo Then
                                OK = False
                                mvarPropDefStatus(mvarNumPropDefs) = 0
                                Exit For
                            Else
                                mvarPropDefStatus(mvarNumPropDefs) = 1
                            End If
                        Next
                    End With
                End If
            End If
        End If

        ' Unlike the other checks, this one adds an entry only when the override units are
        ' missing, and sets no status for it.
        If OverrideFunction <> 0 Then
            If Not UnitsExist(OverrideUnits) Then
                OK = False
                mvarNumPropDefs = mvarNumPropDefs + 1
                mvarPropDefString(mvarNumPropDefs) = "Override Function Information"
            End If
        End If

        Dim ToRateOK As Boolean = True
        Dim MaxOpeningRateOK As Boolean = True
        Dim MaxClosingRateOK As Boolean = True

        Dim ValvethroughNumberofRateDataPoints As Integer

        ' Only points 1 to NumberofRateDataPoints - 1 need a positive to-rate percent; the last
        ' point is not checked. With 3 points, points 1 and 2 are checked, and with 1 or fewer
        ' points the loop does not run, so ToRateOK stays True.
        For ValvethroughNumberofRateDataPoints = 1 To NumberofRateDataPoints - 1
            If ToRatePercent(ValvethroughNumberofRateDataPoints) <= 0 Then ToRateOK = False
        Next ValvethroughNumberofRateDataPoints

        ' Rate limits are checked only for valves other than ValveType 3 with loss type 0 or 7.
        ' Every point, including the last, needs a positive maximum rate, and a bad to-rate
        ' percent fails this entry as well.
        If ValveType <> 3 And (LossType = 0 Or LossType = 7) Then
            If ApplyOpeningRate = True Then
                For ValvethroughNumberofRateDataPoints = 1 To NumberofRateDataPoints
                    If MaxUserOpeningRate(ValvethroughNumberofRateDataPoints) <= 0 Then MaxOpeningRateOK = False
                Next
                mvarNumPropDefs = mvarNumPropDefs + 1
                mvarPropDefString(mvarNumPropDefs) = "Maximum Opening Rate Data"
                If ToRateOK = False Or MaxOpeningRateOK = False Then
                    OK = False
                    mvarPropDefStatus(mvarNumPropDefs) = 0
                Else
                    mvarPropDefStatus(mvarNumPropDefs) = 1
                End If
            End If
        End If

        ' Mirrors the opening-rate check. A single bad to-rate percent therefore fails both rate
        ' entries when both rates are applied.
        If ValveType <> 3 And (LossType = 0 Or LossType = 7) Then
            If ApplyClosingRate = True Then
                For ValvethroughNumberofRateDataPoints = 1 To NumberofRateDataPoints
                    If MaxUserClosingRate(ValvethroughNumberofRateDataPoints) <= 0 Then MaxClosingRateOK = False
                Next
                mvarNumPropDefs = mvarNumPropDefs + 1
                mvarPropDefString(mvarNumPropDefs) = "Maximum Closing Rate Data"
                If ToRateOK = False Or MaxClosingRateOK = False Then
                    OK = False
                    mvarPropDefStatus(mvarNumPropDefs) = 0
                Else
                    mvarPropDefStatus(mvarNumPropDefs) = 1
                End If
            End If
        End If

        JctPropertiesOK = OK
    End Function

    ''' <summary>
    ''' Rebuilds the junction-type part of a scenario record by pairing each field of ScenarioString
    ''' with the same field of ParentString. CompareDataString appends the chosen value to NewString
    ''' and reports which side it came from. With ActionType 4, fields taken from the scenario
    ''' record their number through SetDataOrigin. With ActionType 3, fields 13 to 25, 30 to 52 and
    ''' 58 to 59 are neither read nor written, so both strings must follow that shorter layout.
    ''' </summary>
    Public Function BuildJctTypeScenarioData(ByRef ActionType As Integer, ByRef IPos As Integer, ByRef ScenarioString As String, ByRef NumScenarioPipes As Integer, ByRef ParentPos As Integer, ByRef ParentString As String, ByRef NumParentPipes As Integer, ByRef SepType As Integer, ByRef JctTypeDataSource As GlobalDeclarations.datasourceEnum, Optional ByRef ScenarioName As String = "", Optional ByRef ScenarioAppNum As Integer = -1, Optional ByRef ScenarioDataVer As Integer = 0, Optional ByRef ParentAppNum As Integer = 0, Optional ByRef ParentDataVer As Integer = 0) As String

        'ONLY CALLED FOR SCENARIO MANAGER MODULE FUNCTIONAL AREA

        Dim Value As String = Nothing 'Value of the current data from the scenario data string (used to set model data)
        Dim NewString As String 'Added scenario value
        Dim tempParentValue As String = Nothing 'Value of the data from current model
        Dim UnitsSize As Integer
        Dim CurrentDataSource As GlobalDeclarations.datasourceEnum
        Dim Pos As Integer
        Dim Counter As Integer
        Dim tmpsize As Integer
        Dim ScenarioDataSize As Integer
        Dim CurrentSizeSource As Integer
        Dim lNewNumPipes As Integer
        Dim lParentNumPipes As Integer
        Dim ThreePipeJunction As Boolean = False

        ' In EXE_MODE a failing step is skipped and the loop moves on with whatever values the
        ' variables still hold.
        If EXE_MODE Then On Error Resume Next

        NewString = ""

        ' With the default ScenarioAppNum of -1, both strings count as the current format
        ' JctTypeVerNum. The constructor sets that to 10, which skips the legacy block for fields
        ' 19 to 25.
        If ScenarioAppNum < 0 Then
            ScenarioDataVer = JctTypeVerNum
            ParentDataVer = JctTypeVerNum
        End If

        For i As Integer = 1 To 11
            'Get the scenario and saved data for the property and the compare them
            Call GetStringData(ScenarioString, IPos, SepType, Value, UnitsSize, True)
            Call GetStringData(ParentString, ParentPos, SepType, tempParentValue, tmpsize, True)

            'count the scenario pipes and the control pipes to locate 3 pipes junctions
            If i = 1 Then
                ' Field 1 is a pipe count. An empty scenario value falls back to the parent count,
                ' and lParentNumPipes stays 0 if the parent value is empty. A mismatch, such as
                ' scenario 3 and parent 2, marks a three-pipe junction.
                If Not String.IsNullOrEmpty(Value) Then
                    lNewNumPipes = CommonNumbers.CInteger(Value, False)
                Else
                    lNewNumPipes = -1
                End If
                If Not String.IsNullOrEmpty(tempParentValue) Then
                    lParentNumPipes = CommonNumbers.CInteger(tempParentValue, False)
                End If

                If lNewNumPipes = -1 Then lNewNumPipes = lParentNumPipes

                If lNewNumPipes <> lParentNumPipes Then
                    ThreePipeJunction = True
                End If
            End If

            ' For a three-pipe junction, the parent values of fields 2 to 5 are replaced with
            ' "-999" and the units size with 0 before comparison. The parent's own values for
            ' these fields are therefore not carried into the result.
            If i >= 2 AndAlso i <= 5 AndAlso ThreePipeJunction Then
                UnitsSize = 0
                tempParentValue = "-999"
            End If

            Call CompareDataString(ActionType, NewString, Value, tempParentValue, CurrentDataSource, JctTypeDataSource, UnitsSize, tmpsize, 0)
            If ActionType = 4 And CurrentDataSource = GlobalDeclarations.datasourceEnum.datasourceScenario Then Call SetDataOrigin(i, ScenarioName)
        Next

        ' Field 12 is a raw data block. ScenarioMgr builds its text from both strings, and that
        ' text is appended as is.
        Pos = 12
        Value = ScenarioMgr.BuildRawDataScenarioData(ActionType, IPos, ScenarioString, ParentPos, ParentString, SepType, CurrentDataSource, JctTypeDataSource, ScenarioName)
        NewString = NewString & Value
        If ActionType = 4 And CurrentDataSource = GlobalDeclarations.datasourceEnum.datasourceScenario Then Call SetDataOrigin(Pos, ScenarioName)

        If ActionType <> 3 Then
            For i As Integer = 13 To 16
                Call GetStringData(ScenarioString, IPos, SepType, Value, UnitsSize, True)
                Call GetStringData(ParentString, ParentPos, SepType, tempParentValue, tmpsize, True)

                ' Field 16 is a counter. SetCounterFieldInfo (kind 1) sets Counter,
                ' ScenarioDataSize and CurrentSizeSource, which feed this comparison and the
                ' variable-length list that follows. The other fields reset CurrentSizeSource to
                ' 0.
                If i = 16 Then
                    Call SetCounterFieldInfo(ActionType, 1, Counter, IPos, ScenarioString, ScenarioDataSize, ParentPos, ParentString, SepType, Value, tempParentValue, UnitsSize, CurrentSizeSource, 0)
                Else
                    CurrentSizeSource = 0
                End If
                Call CompareDataString(ActionType, NewString, Value, tempParentValue, CurrentDataSource, JctTypeDataSource, UnitsSize, tmpsize, CurrentSizeSource)
                If ActionType = 4 And CurrentDataSource = GlobalDeclarations.datasourceEnum.datasourceScenario Then Call SetDataOrigin(i, ScenarioName)
            Next

            ' Processes the variable-length entries sized by the field-16 counter, with 917 passed
            ' as their position. This must run straight after field 16, before field 18 is read.
            Pos = 917
            Call CompareVariableDataString(ActionType, 1, Pos, 1, NewString, Counter, IPos, ScenarioString, ScenarioDataSize, ParentPos, ParentString, SepType, JctTypeDataSource, ScenarioName, CurrentSizeSource, False, -999)

            For i As Integer = 18 To 18
                Call GetStringData(ScenarioString, IPos, SepType, Value, UnitsSize, True)
                Call GetStringData(ParentString, ParentPos, SepType, tempParentValue, tmpsize, True)

                Call CompareDataString(ActionType, NewString, Value, tempParentValue, CurrentDataSource, JctTypeDataSource, UnitsSize, tmpsize, 0)
                If ActionType = 4 And CurrentDataSource = GlobalDeclarations.datasourceEnum.datasourceScenario Then Call SetDataOrigin(i, ScenarioName)
            Next

            'even though control pipes are grouped storing data seperately, for scenario , the data for both pipes have to be store in one object to be available when required
            '3pipes has only one grouped control pipe
            If ScenarioDataVer <= 1 OrElse ParentDataVer <= 1 Then
                ' Fields 19 to 25 exist only in data version 1 or lower. A newer side is not read
                ' and gets an empty value of size 1. The fields are compared only when both sides
                ' are old. For example, scenario version 1 and parent version 10 reads and drops
                ' the scenario's seven fields, so its position still moves on correctly.
                For i As Integer = 19 To 25
                    If ScenarioDataVer <= 1 Then
                        Call GetStringData(ScenarioString, IPos, SepType, Value, UnitsSize, True)
                    Else
                        UnitsSize = 1
                        Value = ""
                    End If
                    If ParentDataVer <= 1 Then
                        Call GetStringData(ParentString, ParentPos, SepType, tempParentValue, tmpsize, True)
                    Else
                        tmpsize = 1
                        tempParentValue = ""
                    End If

                    If ScenarioDataVer <= 1 AndAlso ParentDataVer <= 1 Then
                        Call CompareDataString(ActionType, NewString, Value, tempParentValue, CurrentDataSource, JctTypeDataSource, UnitsSize, tmpsize, 0)
                        If ActionType = 4 And CurrentDataSource = GlobalDeclarations.datasourceEnum.datasourceScenario Then Call SetDataOrigin(i, ScenarioName)
                    End If
                Next
            End If
        End If


        ' Fields 26 to 29 are read for every action type.
        For i As Integer = 26 To 29
            Call GetStringData(ScenarioString, IPos, SepType, Value, UnitsSize, True)
            Call GetStringData(ParentString, ParentPos, SepType, tempParentValue, tmpsize, True)

            Call CompareDataString(ActionType, NewString, Value, tempParentValue, CurrentDataSource, JctTypeDataSource, UnitsSize, tmpsize, 0)
            If ActionType = 4 And CurrentDataSource = GlobalDeclarations.datasourceEnum.datasourceScenario Then Call SetDataOrigin(i, ScenarioName)
        Next
        If ActionType <> 3 Then
            ' Fields 30 to 50 and the raw data block at field 51 are skipped for ActionType 3.
            For i As Integer = 30 To 50
                Call GetStringData(ScenarioString, IPos, SepType, Value, UnitsSize, True)
                Call GetStringData(ParentString, ParentPos, SepType, tempParentValue, tmpsize, True)

                Call CompareDataString(ActionType, NewString, Value, tempParentValue, CurrentDataSource, JctTypeDataSource, UnitsSize, tmpsize, 0)
                If ActionType = 4 And CurrentDataSource = GlobalDeclarations.datasourceEnum.datasourceScenario Then Call SetDataOrigin(i, ScenarioName)
            Next

            Pos = 51
            Value = ScenarioMgr.BuildRawDataScenarioData(ActionType, IPos, ScenarioString, ParentPos, ParentString, SepType, CurrentDataSource, JctTypeDataSource, ScenarioName)
            NewString = NewString & Value
            If ActionType = 4 And CurrentDataSource = GlobalDeclarations.datasourceEnum.datasourceScenario Then Call SetDataOrigin(Pos, ScenarioName)
        End If

        If ActionType <> 3 Then
            ' Field 52 is a second raw data block, also skipped for ActionType 3.
            Pos = 52
            Value = ScenarioMgr.BuildRawDataScenarioData(ActionType, IPos, ScenarioString, ParentPos, ParentString, SepType, CurrentDataSource, JctTypeDataSource, ScenarioName)
            NewString = NewString & Value
            If ActionType = 4 And CurrentDataSource = GlobalDeclarations.datasourceEnum.datasourceScenario Then Call SetDataOrigin(Pos, ScenarioName)
        End If

        ' Fields 53 to 57 are read for every action type.
        For i As Integer = 53 To 57
            Call GetStringData(ScenarioString, IPos, SepType, Value, UnitsSize, True)
            Call GetStringData(ParentString, ParentPos, SepType, tempParentValue, tmpsize, True)

            Call CompareDataString(ActionType, NewString, Value, tempParentValue, CurrentDataSource, JctTypeDataSource, UnitsSize, tmpsize, 0)
            If ActionType = 4 And CurrentDataSource = GlobalDeclarations.datasourceEnum.datasourceScenario Then Call SetDataOrigin(i, ScenarioName)
        Next
        If ActionType <> 3 Then
            ' Field 58 and the raw data block at field 59 are skipped for ActionType 3.
            For i As Integer = 58 To 58
                Call GetStringData(ScenarioString, IPos, SepType, Value, UnitsSize, True)
                Call GetStringData(ParentString, ParentPos, SepType, tempParentValue, tmpsize, True)

                Call CompareDataString(ActionType, NewString, Value, tempParentValue, CurrentDataSource, JctTypeDataSource, UnitsSize, tmpsize, 0)
                If ActionType = 4 And CurrentDataSource = GlobalDeclarations.datasourceEnum.datasourceScenario Then Call SetDataOrigin(i, ScenarioName)
            Next

            Pos = 59
            Value = ScenarioMgr.BuildRawDataScenarioData(ActionType, IPos, ScenarioString, ParentPos, ParentString, SepType, CurrentDataSource, JctTypeDataSource, ScenarioName)
            NewString = NewString & Value
            If ActionType = 4 And CurrentDataSource = GlobalDeclarations.datasourceEnum.datasourceScenario Then Call SetDataOrigin(Pos, ScenarioName)
        End If

        ' Fields 60 to 66 are read for every action type.
        For i As Integer = 60 To 66
            Call GetStringData(ScenarioString, IPos, SepType, Value, UnitsSize, True)
            Call GetStringData(ParentString, ParentPos, SepType, tempParentValue, tmpsize, True)

            Call CompareDataString(ActionType, NewString, Value, tempParentValue, CurrentDataSource, JctTypeDataSource, UnitsSize, tmpsize, 0)
            If ActionType = 4 And CurrentDataSource = GlobalDeclarations.datasourceEnum.datasourceScenario Then Call SetDataOrigin(i, ScenarioName)
        Next

        For i As Integer = 67 To 69
            Call GetStringData(ScenarioString, IPos, SepType, Value, UnitsSize, True)
            Call GetStringData(ParentString, ParentPos, SepType, tempParentValue, tmpsize, True)

            ' Field 69 is the counter for a second variable-length list (kind 4), and the list is
            ' handled right after the loop.
            If i = 69 Then
                Call SetCounterFieldInfo(ActionType, 4, Counter, IPos, ScenarioString, ScenarioDataSize, ParentPos, ParentString, SepType, Value, tempParentValue, UnitsSize, CurrentSizeSource, 0)
            Else
                CurrentSizeSource = 0
            End If
            Call CompareDataString(ActionType, NewString, Value, tempParentValue, CurrentDataSource, JctTypeDataSource, UnitsSize, tmpsize, CurrentSizeSource)
            If ActionType = 4 And CurrentDataSource = GlobalDeclarations.datasourceEnum.datasourceScenario Then Call SetDataOrigin(i, ScenarioName)
        Next

        ' Processes the field-69 list with 970 as its position. The loop below therefore resumes
        ' at field 71.
        Pos = 970
        Call CompareVariableDataString(ActionType, 1, Pos, 4, NewString, Counter, IPos, ScenarioString, ScenarioDataSize, ParentPos, ParentString, SepType, JctTypeDataSource, ScenarioName, CurrentSizeSource, False, -999)

        For i As Integer = 71 To 72
            Call GetStringData(ScenarioString, IPos, SepType, Value, UnitsSize, True)
            Call GetStringData(ParentString, ParentPos, SepType, tempParentValue, tmpsize, True)

            Call CompareDataString(ActionType, NewString, Value, tempParentValue, CurrentDataSource, JctTypeDataSource, UnitsSize, tmpsize, 0)
            If ActionType = 4 And CurrentDataSource = GlobalDeclarations.datasourceEnum.datasourceScenario Then Call SetDataOrigin(i, ScenarioName)
        Next

        ' Returns the merged string. The input positions IPos and ParentPos are left after the
        ' last field read.
        BuildJctTypeScenarioData = NewString
    End Function
    ''' <summary>
    ''' Sets the junction type name from JunctionTypeText(9), a two-pipe limit, no display
    ''' parameters, and the current data format version that BuildJctTypeScenarioData uses by
    ''' default.
    ''' </summary>
    Private Sub Class_Initialize_Renamed()
        JctTypeName = JunctionTypeText(9)
        mvarMaxNumPipes = 2
        mvarNumMDParameters = 0
        JctTypeVerNum = 10 'V7.2.1362.9024 data format Apr 9, 2012 to add control pipe friction loss
    End Sub
    Public Sub New()
        Class_Initialize_Renamed()
    End Sub
    ''' <summary>
    ''' Rebuilds mvarMDParameters as NumBefore common entries, then 15 fixed codes, then NumAfter
    ''' more common entries. ReDim discards the old contents, and index 0 is not filled. For
    ''' example, NumBefore 2 and NumAfter 1 gives 18 entries: 1-2 from CommonArray(1-2), 3-17 fixed,
    ''' and 18 from CommonArray(3). CommonArray needs at least NumBefore + NumAfter entries.
    ''' </summary>
    Public Sub SetMDDefaults(ByRef CommonArray() As Integer, ByRef NumBefore As Integer, ByRef NumAfter As Integer)

        Dim i As Integer
        Dim NumDefaults As Integer

        If EXE_MODE Then On Error Resume Next

        NumDefaults = 15
        mvarNumMDParameters = NumBefore + NumDefaults + NumAfter
        ReDim mvarMDParameters(mvarNumMDParameters)
        For i = 1 To NumBefore
            mvarMDParameters(i) = CommonArray(i)
        Next i
        mvarMDParameters(NumBefore + 1) = 101
        mvarMDParameters(NumBefore + 2) = 102
        mvarMDParameters(NumBefore + 3) = 103
        mvarMDParameters(NumBefore + 4) = 104
        mvarMDParameters(NumBefore + 5) = 105
        mvarMDParameters(NumBefore + 6) = 124
        mvarMDParameters(NumBefore + 7) = 125
        mvarMDParameters(NumBefore + 8) = 122
        mvarMDParameters(NumBefore + 9) = 126
        mvarMDParameters(NumBefore + 10) = 126
        mvarMDParameters(NumBefore + 11) = 127
        mvarMDParameters(NumBefore + 12) = 128
        mvarMDParameters(NumBefore + 13) = 129
        mvarMDParameters(NumBefore + 14) = 130
        mvarMDParameters(NumBefore + 15) = 131

        For i = 1 To NumAfter
            mvarMDParameters(NumBefore + NumDefaults + i) = CommonArray(NumBefore + i)
        Next i
    End Sub
    ''' <summary>
    ''' Maps old parameter codes 106 to 119 to their new codes and returns any other code unchanged.
    ''' It must run only once per value: 106 becomes 107, and a second pass would turn that into
    ''' 126.
    ''' </summary>
    Public Function ConvertI4MDParam(ByVal OldI4Param As Integer) As Integer

        Select Case OldI4Param
            Case 106
                ConvertI4MDParam = 107
            Case 107
                ConvertI4MDParam = 126
            Case 108
                ConvertI4MDParam = 133
            Case 109
                ConvertI4MDParam = 127
            Case 110
                ConvertI4MDParam = 128
            Case 111
                ConvertI4MDParam = 129
            Case 112
                ConvertI4MDParam = 130
            Case 113
                ConvertI4MDParam = 131
            Case 114
                ConvertI4MDParam = 124
            Case 115
                ConvertI4MDParam = 125
            Case 116
                ConvertI4MDParam = 122
            Case 117
                ConvertI4MDParam = 134
            Case 118
                ConvertI4MDParam = 135
            Case 119
                ConvertI4MDParam = 132
            Case Else
                ConvertI4MDParam = OldI4Param
        End Select

    End Function
    ''' <summary>
    ''' Returns the maximum closing rate (OpeningOrClosing 0) or opening rate (1) from the rate
    ''' table of junction Jct's valve, not necessarily this instance. PercentCv is ByRef, so
    ''' clamping it to 0 to 100 also changes the caller's variable.
    ''' </summary>
    Public Function GetMaxControlValveRate(ByRef Jct As Integer, ByRef OpeningOrClosing As Integer, ByRef PercentCv As Single) As Single

        Dim ReturnValue As Single
        Dim i As Integer
        Dim ContValve As ControlValve
        Dim RateAccel As Single

        If PercentCv > 100 Then PercentCv = 100
        If PercentCv < 0 Then PercentCv = 0

        ContValve = JctObj(Jct).JControlValve
        ReturnValue = 0

        Select Case OpeningOrClosing
            Case 0
                ' Uses the first segment whose range includes the percent. For example, with
                ' segment 1 from 100 down to 60 and segment 2 from 60 down to 0, a value of 50
                ' uses segment 2, while 60 matches segment 1 first. If no segment matches, the
                ' rate stays 0.
                For i = 1 To ContValve.NumberofRateDataPoints
                    If PercentCv <= ContValve.FromRatePercent(i) And PercentCv >= ContValve.ToRatePercent(i) Then
                        RateAccel = ContValve.MaxUserClosingRate(i)
                        Exit For
                    End If
                Next
                ' Loss type 0 returns the table value as is, and loss type 7 converts it with
                ' Kv_To_Cv. Any other loss type, or an OpeningOrClosing value other than 0 or 1,
                ' falls through and returns 0.
                Select Case ContValve.LossType
                    Case 0
                        ReturnValue = RateAccel
                        GetMaxControlValveRate = ReturnValue
                        Exit Function
                    Case 7
                        ReturnValue = Kv_To_Cv(RateAccel)
                        GetMaxControlValveRate = ReturnValue
                        Exit Function
                End Select
            Case 1
                For i = 1 To ContValve.NumberofRateDataPoints
                    If PercentCv <= ContValve.FromRatePercent(i) And PercentCv >= ContValve.ToRatePercent(i) Then
                        RateAccel = ContValve.MaxUserOpeningRate(i)
                        Exit For
                    End If
                Next
                Select Case ContValve.LossType
                    Case 0
                        ReturnValue = RateAccel
                        GetMaxControlValveRate = ReturnValue
                        Exit Function
                    Case 7
                        ReturnValue = Kv_To_Cv(RateAccel)
                        GetMaxControlValveRate = ReturnValue
                        Exit Function
                End Select
        End Select

        ContValve = Nothing
        GetMaxControlValveRate = ReturnValue

    End Function
    ''' <summary>
    ''' Releases the display-parameter store and clears all open-percent data, passing True to
    ''' ClearAllOpenPctData.
    ''' </summary>
    Private Sub Class_Terminate_Renamed()

        mvarMDStore = Nothing
        Call ClearAllOpenPctData(True)

    End Sub
    ''' <summary>
    ''' Looks up the parent junction's maximum-cost group name for the given cost type and converts
    ''' it to an index within the matching control-valve group type. It returns 0 for an empty name,
    ''' a cost type not listed below, or any exception during the lookup.
    ''' </summary>
    Friend Function GetMaxCostGroupIndex(ByVal LocalCostType As GlobalDeclarations.optobjCostTypeEnum) As Integer

        Dim LocalGroupName As String

        Try
            LocalGroupName = JctObj(Me.ParentJctIndex).GetMaxCostGroup(LocalCostType)
            If Not EmptyString(LocalGroupName) Then
                Select Case LocalCostType
                    Case GlobalDeclarations.optobjCostTypeEnum.optobjCostTypeMaterial
                        GetMaxCostGroupIndex = WkspGroups.GetGroupNameIndex(LocalGroupName, Group_Cls.grouptypeEnum.grouptypeMaxCostCVMaterial)
                    Case GlobalDeclarations.optobjCostTypeEnum.optobjCostTypeInstallation
                        GetMaxCostGroupIndex = WkspGroups.GetGroupNameIndex(LocalGroupName, Group_Cls.grouptypeEnum.grouptypeMaxCostCVInstall)
                    Case GlobalDeclarations.optobjCostTypeEnum.optobjCostTypeMaintenance
                        GetMaxCostGroupIndex = WkspGroups.GetGroupNameIndex(LocalGroupName, Group_Cls.grouptypeEnum.grouptypeMaxCostCVMaint)
                End Select
            End If
        Catch ex As Exception
            GetMaxCostGroupIndex = 0
        End Try

    End Function

End Class

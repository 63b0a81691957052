' Builds a pump junction's scenario data string by walking the scenario's and the parent's
' serialized field strings side by side and passing each field pair to CompareDataString, which
' appends to the result and updates JctTypeDataSource. IPos and ParentPos are cursors shared by
' every step, so each field taken from one string must also be taken from the other or be skipped
' explicitly, or all later fields go out of step. The nested pump list goes through a single
' PumpConfig, counted groups go through SetCounterFieldInfo and CompareVariableDataString, and raw
' blocks go through ScenarioMgr.BuildRawDataScenarioData. ActionType 3 skips whole groups, data
' versions decide which legacy fields exist, and ActionType 4 records field origins with
' SetDataOrigin.
Partial Class Pump

#Region "Copy Immediate Upstream"
    ''' <summary>
    ''' Returns the built string through the function name. IPos and ParentPos are ByRef and are
    ''' left just past the last field read, so a caller can go on parsing after this call.
    ''' JctTypeDataSource is only ever set to scenario here or inside the helpers, so it carries
    ''' over whatever value the caller passed in. ScenarioDataVer and ParentDataVer are ByRef too,
    ''' so the caller's variables can be overwritten.
    ''' </summary>
    Public Function BuildJctTypeScenarioData(ByRef ActionType As Integer, ByRef IPos As Integer, ByRef ScenarioString As String, ByRef NumScenarioPipes As Integer, _
                          ByRef ParentPos As Integer, ByRef ParentString As String, ByRef NumParentPipes As Integer, ByRef SepType As Integer, _
                          ByRef JctTypeDataSource As GlobalDeclarations.datasourceEnum, Optional ByRef ScenarioName As String = "", Optional ByRef ScenarioAppNum As Integer = -1, _
                          Optional ByRef ScenarioDataVer As Integer = 0, Optional ByRef ParentAppNum As Integer = 0, Optional ByRef ParentDataVer As Integer = 0, Optional CurrentBuildVer As Integer = -1) As String


        ' Errors are ignored only when EXE_Mode is True; in any other mode they reach the caller.
        If EXE_Mode = True Then On Error Resume Next
        ' Starts empty; every section below appends to this value in field order.
        BuildJctTypeScenarioData = ""
        Dim CompString, ParentCompString As String
        Dim VarType As GlobalDeclarations.datasourceEnum
        Dim NumCount As Integer
        Dim StorePos, tPos As Integer
        Dim PipeCounters As Integer
        Dim i As Integer, j As Integer
        Dim DataSource As GlobalDeclarations.datasourceEnum
        Dim TPipeCounters As Integer
        Dim CurrentRepeats, CurrentRepeatPos As Integer
        Dim SetPipeNum As Boolean = False
        Dim CopyParentPumps As Integer
        Dim CopyParentList As Integer
        Dim ScenarioListNum As Integer

        ' With the default ScenarioAppNum of -1, both strings are treated as the current
        ' JctTypeVerNum format, whatever versions were passed, and every version-gated legacy
        ' block below is read or skipped on that basis.
        If ScenarioAppNum < 0 Then
            ScenarioDataVer = JctTypeVerNum
            ParentDataVer = JctTypeVerNum
        End If
        ' The default of -1 means that pump entries are rebuilt in the current format by
        ' PComp.BuildData.
        If CurrentBuildVer < 0 Then CurrentBuildVer = JctTypeVerNum


        ' Fields 1 to 13 are read in pairs, one from each string, and each pair is compared in
        ' turn. Cases 1, 12 and 13 also keep values that the pump-list logic below needs.
        For i = 1 To 13
            GetStringData(ScenarioString, IPos, SepType, CompString, PipeCounters, True)
            GetStringData(ParentString, ParentPos, SepType, ParentCompString, TPipeCounters, True)
            Select Case i
                Case 13
                    ' The cut point is the current result length plus one. It is used later to
                    ' drop everything appended from here on and put CopyParentPumps in its place.
                    StorePos = BuildJctTypeScenarioData.Length + 1
                    ' NumCount is 0 for ActionType 3 and 1 otherwise, and only field 13 passes it
                    ' to CompareDataString.
                    If ActionType = 3 Then
                        NumCount = 0
                    Else
                        NumCount = 1
                    End If
                    ' The pump count is taken from the parent when the scenario field's counter is
                    ' nonzero, and otherwise from the scenario. The parent's list length is always
                    ' taken from the parent.
                    If PipeCounters <> 0 Then
                        CopyParentPumps = CInteger(ParentCompString, False)
                    Else
                        CopyParentPumps = CInteger(CompString, False)
                    End If
                    CopyParentList = CInteger(ParentCompString, False)
                Case 1    'Set up switch for set pipe number
                    ' SetPipeNum is turned on when the scenario's counter is -1 and the parent
                    ' value is the exact text "0" or parses to a positive integer. It may be
                    ' turned off again once the counts are known.
                    If PipeCounters = -1 And ParentCompString = "0" Then
                        SetPipeNum = True
                    ElseIf PipeCounters = -1 And CInteger(ParentCompString, False) > 0 Then
                        SetPipeNum = True
                    End If
                ' Keeps the parent's field 12 value so that it can be written back when the last
                ' two fields are rewritten.
                Case 12
                    ScenarioListNum = CInteger(ParentCompString, False)
                ' Case 1 and Case 12 leave NumCount unchanged. At i = 1 it still holds its default
                ' of 0, and at i = 12 it holds the 0 set at i = 11.
                Case Else
                    NumCount = 0
            End Select
            Call CompareDataString(ActionType, BuildJctTypeScenarioData, CompString, ParentCompString, VarType, JctTypeDataSource, PipeCounters, TPipeCounters, NumCount)
            ' Only ActionType 4 records origins, and only for fields that CompareDataString
            ' reports as scenario-sourced. The loop index is used as the field number.
            If ActionType = 4 And VarType = datasourceEnum.datasourceScenario Then
                Call SetDataOrigin(i, ScenarioName)
            End If
        Next

        ' A single PumpConfig is reused for every entry. Each ParseData call overwrites what it
        ' holds before BuildData serializes it.
        Dim PComp As PumpConfig = New PumpConfig
        ' The counts match when the absolute pump count equals the parent's list length, so the
        ' entries are compared one by one. For example, -3 against 3 matches, while 2 against 3
        ' goes to the Else branch.
        If Math.Abs(CopyParentPumps) = CopyParentList Then
            'Pumps and pump descriptions
            DataSource = GlobalDeclarations.datasourceEnum.datasourceParent
            Dim tipos As Integer
            Dim tPipePos As Integer
            ' The cursors are saved so that both lists can be read a second time if the entries
            ' have to be rebuilt.
            tipos = IPos
            tPipePos = ParentPos
            For i = 1 To CopyParentList
                BuildJctTypeScenarioData &= PComp.BuildConfigScenarioData(ActionType, IPos, ScenarioString, ParentPos, ParentString, SepType, DataSource, ScenarioName, ScenarioAppNum, ScenarioDataVer, ParentAppNum, ParentDataVer)
                ' For ActionType 2 or 3, the first entry that differs ends the comparison, and the
                ' whole list is rebuilt below from the scenario.
                If DataSource = GlobalDeclarations.datasourceEnum.datasourceScenario And (ActionType = 2 Or ActionType = 3) Then
                    Exit For
                End If
            Next
            If DataSource = GlobalDeclarations.datasourceEnum.datasourceScenario And (ActionType = 2 Or ActionType = 3) Then
                JctTypeDataSource = datasourceEnum.datasourceScenario
                ' Keeps the first StorePos characters and appends the pump count. This discards
                ' whatever field 13 and the compared entries had appended.
                BuildJctTypeScenarioData = BuildJctTypeScenarioData.Substring(0, StorePos) & ToSTR(CopyParentPumps)
                ' Rewinds the scenario cursor and writes every scenario entry again at
                ' CurrentBuildVer, using the absolute count.
                IPos = tipos
                For i = 1 To Math.Abs(CopyParentPumps)
                    PComp.ParseData(ScenarioString, IPos, SepType, ScenarioDataVer, PipeCounters)
                    BuildJctTypeScenarioData &= PComp.BuildData(CurrentBuildVer)
                Next
                ' Parent entries are parsed but not written. This only moves ParentPos past the
                ' parent list, so that both cursors meet at field 15 together.
                ParentPos = tPipePos
                For i = 1 To CopyParentList
                    PComp.ParseData(ParentString, ParentPos, SepType, ParentDataVer, PipeCounters)
                Next
            End If
        Else
            ' Here the counts differ. SetPipeNum survives only when the pump count is 0 and the
            ' list is non-empty, or when the pump count is negative. For example, a count of 2
            ' against a list of 3 clears it, so the scenario's entries are the ones written.
            If SetPipeNum = True Then
                If CopyParentPumps = 0 And CopyParentList > 0 Then
                ElseIf CopyParentPumps < 0 And CopyParentList = 0 Then
                ElseIf CopyParentPumps < 0 Then

                Else
                    SetPipeNum = False
                End If

            End If
            If SetPipeNum = True Then
                Dim tStr As String
                ' When FindNthCharacterOccurrence returns a position of 0 or more for "," with -2
                ' and the parent has entries, everything after that comma is replaced by
                ' ScenarioListNum and CopyParentList, which makes the parent's list count the one
                ' written.
                tPos = FindNthCharacterOccurrence(BuildJctTypeScenarioData, ",", -2)
                If tPos >= 0 And CopyParentList > 0 Then
                    tStr = BuildJctTypeScenarioData.Substring(0, tPos + 1)
                    BuildJctTypeScenarioData = tStr & ToSTR(ScenarioListNum) & "," & ToSTR(CopyParentList)
                End If
            End If
            ' Both lists are always parsed in full to keep the cursors in step. Only one side is
            ' written: the parent's entries when SetPipeNum is set, and the scenario's otherwise.
            For i = 1 To Math.Abs(CopyParentPumps)
                PComp.ParseData(ScenarioString, IPos, SepType, ScenarioDataVer, PipeCounters)
                If SetPipeNum = False Then
                    BuildJctTypeScenarioData &= PComp.BuildData(CurrentBuildVer)
                End If
            Next
            For i = 1 To CopyParentList
                PComp.ParseData(ParentString, ParentPos, SepType, ParentDataVer, PipeCounters)
                If SetPipeNum = True Then
                    BuildJctTypeScenarioData &= PComp.BuildData(CurrentBuildVer)
                End If
            Next
            ' Differing counts always mark the junction type as scenario-sourced, whether or not
            ' any entry differs.
            JctTypeDataSource = datasourceEnum.datasourceScenario
        End If
        PComp = Nothing
        ' At field 18, SetCounterFieldInfo with kind 3 sets NumCount and the repeat state that
        ' CompareVariableDataString reads next. The other fields pass 0.
        For i = 15 To 18
            GetStringData(ScenarioString, IPos, SepType, CompString, PipeCounters, True)
            GetStringData(ParentString, ParentPos, SepType, ParentCompString, TPipeCounters, True)
            If i = 18 Then
                Call SetCounterFieldInfo(ActionType, 3, CurrentRepeats, IPos, ScenarioString, CurrentRepeatPos, ParentPos, ParentString, SepType, CompString, ParentCompString, PipeCounters, NumCount, 0)
            Else
                NumCount = 0
            End If
            Call CompareDataString(ActionType, BuildJctTypeScenarioData, CompString, ParentCompString, VarType, JctTypeDataSource, PipeCounters, TPipeCounters, NumCount)
            If ActionType = 4 And VarType = datasourceEnum.datasourceScenario Then
                Call SetDataOrigin(i, ScenarioName)
            End If
        Next
        j = 1719
        ' Reads the counted block described at field 18. It uses CurrentRepeats and
        ' CurrentRepeatPos and moves both cursors past the repeated entries. j is passed ByRef as
        ' the starting value.
        Call CompareVariableDataString(ActionType, 1, j, 3, BuildJctTypeScenarioData, CurrentRepeats, IPos, ScenarioString, CurrentRepeatPos, ParentPos, ParentString, SepType, JctTypeDataSource, ScenarioName, NumCount, False, -999)

        'LINE SIZE AND DATA
        For i = 20 To 40
            ' Fields 20 to 40 are plain pairs with no count handling, so NumCount is passed as 0.
            GetStringData(ScenarioString, IPos, SepType, CompString, PipeCounters, True)
            GetStringData(ParentString, ParentPos, SepType, ParentCompString, TPipeCounters, True)
            Call CompareDataString(ActionType, BuildJctTypeScenarioData, CompString, ParentCompString, VarType, JctTypeDataSource, PipeCounters, TPipeCounters, 0)
            If ActionType = 4 And VarType = datasourceEnum.datasourceScenario Then
                Call SetDataOrigin(i, ScenarioName)
            End If
        Next

        ' For ActionType 3 the reservoir group is not read at all, so both strings are parsed as
        ' though these fields and the block that follows them are absent.
        If ActionType <> 3 Then
            'RESERVOIR TYPE AND DATA
            For i = 41 To 44
                GetStringData(ScenarioString, IPos, SepType, CompString, PipeCounters, True)
                GetStringData(ParentString, ParentPos, SepType, ParentCompString, TPipeCounters, True)
                If i = 44 Then
                    ' Field 44 sets up counter kind 1 for the repeated block read by the
                    ' CompareVariableDataString call that follows the loop.
                    Call SetCounterFieldInfo(ActionType, 1, CurrentRepeats, IPos, ScenarioString, CurrentRepeatPos, ParentPos, ParentString, SepType, CompString, ParentCompString, PipeCounters, NumCount, 0)
                Else
                    NumCount = 0
                End If
                Call CompareDataString(ActionType, BuildJctTypeScenarioData, CompString, ParentCompString, VarType, JctTypeDataSource, PipeCounters, TPipeCounters, NumCount)
                If ActionType = 4 And VarType = datasourceEnum.datasourceScenario Then
                    Call SetDataOrigin(i, ScenarioName)
                End If
            Next
            j = 1745
            ' Uses the repeat state from field 44 and moves both cursors past the reservoir block.
            Call CompareVariableDataString(ActionType, 1, j, 1, BuildJctTypeScenarioData, CurrentRepeats, IPos, ScenarioString, CurrentRepeatPos, ParentPos, ParentString, SepType, JctTypeDataSource, ScenarioName, NumCount, False, -999)
        End If

        ' SOURCE COUNT AND DESCRIPTION
        For i = 46 To 50
            ' Fields 46 to 50 are read for every ActionType.
            GetStringData(ScenarioString, IPos, SepType, CompString, PipeCounters, True)
            GetStringData(ParentString, ParentPos, SepType, ParentCompString, TPipeCounters, True)
            Call CompareDataString(ActionType, BuildJctTypeScenarioData, CompString, ParentCompString, VarType, JctTypeDataSource, PipeCounters, TPipeCounters, 0)
            If ActionType = 4 And VarType = datasourceEnum.datasourceScenario Then
                Call SetDataOrigin(i, ScenarioName)
            End If
        Next

        If ActionType <> 3 Then
            'SOURCE TYPE AND DATA
            For i = 51 To 51
                GetStringData(ScenarioString, IPos, SepType, CompString, PipeCounters, True)
                GetStringData(ParentString, ParentPos, SepType, ParentCompString, TPipeCounters, True)
                Call CompareDataString(ActionType, BuildJctTypeScenarioData, CompString, ParentCompString, VarType, JctTypeDataSource, PipeCounters, TPipeCounters, 0)
                If ActionType = 4 And VarType = datasourceEnum.datasourceScenario Then
                    Call SetDataOrigin(i, ScenarioName)
                End If
            Next

            ' Fields 52 to 60 exist only in data version 1 or lower. Each side is read only if its
            ' own version is that old; otherwise it gets a blank value with a counter of 1. Fields
            ' are compared only when both sides are that old. For example, scenario version 1 with
            ' parent version 5 moves IPos past nine fields and appends nothing.
            If ScenarioDataVer <= 1 Or ParentDataVer <= 1 Then
                For i = 52 To 60
                    If ScenarioDataVer <= 1 Then
                        GetStringData(ScenarioString, IPos, SepType, CompString, PipeCounters, True)
                    Else
                        PipeCounters = 1
                        CompString = ""
                    End If
                    If ParentDataVer <= 1 Then
                        GetStringData(ParentString, ParentPos, SepType, ParentCompString, TPipeCounters, True)
                    Else
                        TPipeCounters = 1
                        ParentCompString = ""
                    End If
                    If ScenarioDataVer <= 1 And ParentDataVer <= 1 Then
                        Call CompareDataString(ActionType, BuildJctTypeScenarioData, CompString, ParentCompString, VarType, JctTypeDataSource, PipeCounters, TPipeCounters, 0)
                        If ActionType = 4 And VarType = datasourceEnum.datasourceScenario Then
                            Call SetDataOrigin(i, ScenarioName)
                        End If
                    End If
                Next
            End If

        End If

        ' Source Type AND DATA CONTINUED
        For i = 61 To 61
            ' Field 61 is read for every ActionType, between the groups that ActionType 3 skips.
            GetStringData(ScenarioString, IPos, SepType, CompString, PipeCounters, True)
            GetStringData(ParentString, ParentPos, SepType, ParentCompString, TPipeCounters, True)
            Call CompareDataString(ActionType, BuildJctTypeScenarioData, CompString, ParentCompString, VarType, JctTypeDataSource, PipeCounters, TPipeCounters, 0)
            If ActionType = 4 And VarType = datasourceEnum.datasourceScenario Then
                Call SetDataOrigin(i, ScenarioName)
            End If
        Next
        If ActionType <> 3 Then
            'HYDRAULIC EVENTS COUNTS
            j = 62
            ' The raw blocks 62 and 63 are read whole by ScenarioMgr, which moves both cursors and
            ' returns text that is appended as is. j is only used as the field number for origin
            ' tracking.
            CompString = ScenarioMgr.BuildRawDataScenarioData(ActionType, IPos, ScenarioString, ParentPos, ParentString, SepType, VarType, JctTypeDataSource, ScenarioName)
            BuildJctTypeScenarioData &= CompString
            If ActionType = 4 And VarType = datasourceEnum.datasourceScenario Then
                Call SetDataOrigin(j, ScenarioName)
            End If

            j = 63
            CompString = ScenarioMgr.BuildRawDataScenarioData(ActionType, IPos, ScenarioString, ParentPos, ParentString, SepType, VarType, JctTypeDataSource, ScenarioName)
            BuildJctTypeScenarioData &= CompString
            If ActionType = 4 And VarType = datasourceEnum.datasourceScenario Then
                Call SetDataOrigin(j, ScenarioName)
            End If
        End If
        If ActionType <> 3 Then
            For i = 64 To 65
                ' Fields 64 and 65, like the section fields 66 to 86, are absent for ActionType 3.
                GetStringData(ScenarioString, IPos, SepType, CompString, PipeCounters, True)
                GetStringData(ParentString, ParentPos, SepType, ParentCompString, TPipeCounters, True)
                Call CompareDataString(ActionType, BuildJctTypeScenarioData, CompString, ParentCompString, VarType, JctTypeDataSource, PipeCounters, TPipeCounters, 0)
                If ActionType = 4 And VarType = datasourceEnum.datasourceScenario Then
                    Call SetDataOrigin(i, ScenarioName)
                End If
            Next
        End If

        If ActionType <> 3 Then
            'Initial section and section data
            For i = 66 To 86
                GetStringData(ScenarioString, IPos, SepType, CompString, PipeCounters, True)
                GetStringData(ParentString, ParentPos, SepType, ParentCompString, TPipeCounters, True)
                Call CompareDataString(ActionType, BuildJctTypeScenarioData, CompString, ParentCompString, VarType, JctTypeDataSource, PipeCounters, TPipeCounters, 0)
                If ActionType = 4 And VarType = datasourceEnum.datasourceScenario Then
                    Call SetDataOrigin(i, ScenarioName)
                End If
            Next
        End If

        If ActionType <> 3 Then
            'HYDRAULIC EVENTS COUNTS
            j = 87
            ' Raw blocks 87 and 88 follow the same pattern as 62 and 63 and are also skipped for
            ' ActionType 3.
            CompString = ScenarioMgr.BuildRawDataScenarioData(ActionType, IPos, ScenarioString, ParentPos, ParentString, SepType, VarType, JctTypeDataSource, ScenarioName)
            BuildJctTypeScenarioData &= CompString
            If ActionType = 4 And VarType = datasourceEnum.datasourceScenario Then
                Call SetDataOrigin(j, ScenarioName)
            End If
        End If

        If ActionType <> 3 Then
            j = 88
            CompString = ScenarioMgr.BuildRawDataScenarioData(ActionType, IPos, ScenarioString, ParentPos, ParentString, SepType, VarType, JctTypeDataSource, ScenarioName)
            BuildJctTypeScenarioData &= CompString
            If ActionType = 4 And VarType = datasourceEnum.datasourceScenario Then
                Call SetDataOrigin(j, ScenarioName)
            End If
        End If

        If ActionType <> 3 Then
            'Section count
            For i = 89 To 89
                ' Field 89 is a single plain pair, read only when ActionType is not 3.
                GetStringData(ScenarioString, IPos, SepType, CompString, PipeCounters, True)
                GetStringData(ParentString, ParentPos, SepType, ParentCompString, TPipeCounters, True)
                Call CompareDataString(ActionType, BuildJctTypeScenarioData, CompString, ParentCompString, VarType, JctTypeDataSource, PipeCounters, TPipeCounters, 0)
                If ActionType = 4 And VarType = datasourceEnum.datasourceScenario Then
                    Call SetDataOrigin(i, ScenarioName)
                End If
            Next
        End If

        For i = 90 To 115 'Inlet pressures
            GetStringData(ScenarioString, IPos, SepType, CompString, PipeCounters, True)
            GetStringData(ParentString, ParentPos, SepType, ParentCompString, TPipeCounters, True)
            If i = 90 Then
                If ActionType = 3 Then
                    ' For ActionType 3, when UnitsExist reports no units in the parent's field 90,
                    ' the scenario value is used as the parent value before the comparison.
                    If UnitsExist(ParentCompString) = False Then ParentCompString = CompString
                End If
            End If
            Call CompareDataString(ActionType, BuildJctTypeScenarioData, CompString, ParentCompString, VarType, JctTypeDataSource, PipeCounters, TPipeCounters, 0)
            If ActionType = 4 And VarType = datasourceEnum.datasourceScenario Then
                Call SetDataOrigin(i, ScenarioName)
            End If
        Next

        'HYDRAULIC EVENTS COUNTS
        j = 116
        ' Raw block 116 is read for every ActionType, unlike blocks 62, 63, 87 and 88.
        CompString = ScenarioMgr.BuildRawDataScenarioData(ActionType, IPos, ScenarioString, ParentPos, ParentString, SepType, VarType, JctTypeDataSource, ScenarioName)
        BuildJctTypeScenarioData &= CompString
        If ActionType = 4 And VarType = datasourceEnum.datasourceScenario Then
            Call SetDataOrigin(j, ScenarioName)
        End If

        If ActionType <> 3 Then
            ' Fields 117 to 125 are compared in full except for ActionType 3, which has its own
            ' layout.
            For i = 117 To 125
                GetStringData(ScenarioString, IPos, SepType, CompString, PipeCounters, True)
                GetStringData(ParentString, ParentPos, SepType, ParentCompString, TPipeCounters, True)
                Call CompareDataString(ActionType, BuildJctTypeScenarioData, CompString, ParentCompString, VarType, JctTypeDataSource, PipeCounters, TPipeCounters, 0)
                If ActionType = 4 And VarType = datasourceEnum.datasourceScenario Then
                    Call SetDataOrigin(i, ScenarioName)
                End If
            Next
        Else
            ' For ActionType 3, strings below version 13 still hold two fields before field 119.
            ' They are read and discarded without output, separately for each side, so that each
            ' cursor reaches field 119.
            If ScenarioDataVer < 13 Then
                GetStringData(ScenarioString, IPos, SepType, CompString, PipeCounters, True)
                GetStringData(ScenarioString, IPos, SepType, CompString, PipeCounters, True)
            End If
            If ParentDataVer < 13 Then
                GetStringData(ParentString, ParentPos, SepType, ParentCompString, TPipeCounters, True)
                GetStringData(ParentString, ParentPos, SepType, ParentCompString, TPipeCounters, True)
            End If
            For i = 119 To 119
                ' Field 119 is the only field from this group that ActionType 3 compares before
                ' the valve data.
                GetStringData(ScenarioString, IPos, SepType, CompString, PipeCounters, True)
                GetStringData(ParentString, ParentPos, SepType, ParentCompString, TPipeCounters, True)
                Call CompareDataString(ActionType, BuildJctTypeScenarioData, CompString, ParentCompString, VarType, JctTypeDataSource, PipeCounters, TPipeCounters, 0)
                If ActionType = 4 And VarType = datasourceEnum.datasourceScenario Then
                    Call SetDataOrigin(i, ScenarioName)
                End If
            Next
            ' Strings below version 13 hold three more fields before field 123 for ActionType 3.
            ' They are discarded in the same way as the two fields before field 119.
            If ScenarioDataVer < 13 Then
                GetStringData(ScenarioString, IPos, SepType, CompString, PipeCounters, True)
                GetStringData(ScenarioString, IPos, SepType, CompString, PipeCounters, True)
                GetStringData(ScenarioString, IPos, SepType, CompString, PipeCounters, True)
            End If
            If ParentDataVer < 13 Then
                GetStringData(ParentString, ParentPos, SepType, ParentCompString, TPipeCounters, True)
                GetStringData(ParentString, ParentPos, SepType, ParentCompString, TPipeCounters, True)
                GetStringData(ParentString, ParentPos, SepType, ParentCompString, TPipeCounters, True)
            End If

            ' Fields 123 to 125 are compared for ActionType 3 once both cursors have been lined
            ' up.
            For i = 123 To 125 'Non-modulating valve data
                GetStringData(ScenarioString, IPos, SepType, CompString, PipeCounters, True)
                GetStringData(ParentString, ParentPos, SepType, ParentCompString, TPipeCounters, True)
                Call CompareDataString(ActionType, BuildJctTypeScenarioData, CompString, ParentCompString, VarType, JctTypeDataSource, PipeCounters, TPipeCounters, 0)
                If ActionType = 4 And VarType = datasourceEnum.datasourceScenario Then
                    Call SetDataOrigin(i, ScenarioName)
                End If
            Next
        End If

        ' Fields 126 to 138 are read for every ActionType and every version.
        For i = 126 To 138
            GetStringData(ScenarioString, IPos, SepType, CompString, PipeCounters, True)
            GetStringData(ParentString, ParentPos, SepType, ParentCompString, TPipeCounters, True)
            Call CompareDataString(ActionType, BuildJctTypeScenarioData, CompString, ParentCompString, VarType, JctTypeDataSource, PipeCounters, TPipeCounters, 0)
            If ActionType = 4 And VarType = datasourceEnum.datasourceScenario Then
                Call SetDataOrigin(i, ScenarioName)
            End If
        Next

        ' Fields 139 to 146 exist only below version 11. They are compared when both sides are
        ' that old. Otherwise only the older side is moved past them, with no output. For example,
        ' scenario version 10 against parent version 12 discards eight scenario fields.
        If ScenarioDataVer < 11 And ParentDataVer < 11 Then
            For i = 139 To 146
                GetStringData(ScenarioString, IPos, SepType, CompString, PipeCounters, True)
                GetStringData(ParentString, ParentPos, SepType, ParentCompString, TPipeCounters, True)
                Call CompareDataString(ActionType, BuildJctTypeScenarioData, CompString, ParentCompString, VarType, JctTypeDataSource, PipeCounters, TPipeCounters, 0)
                If ActionType = 4 And VarType = datasourceEnum.datasourceScenario Then
                    Call SetDataOrigin(i, ScenarioName)
                End If
            Next
        Else

            If ScenarioDataVer < 11 Then
                For i = 139 To 146
                    GetStringData(ScenarioString, IPos, SepType, CompString, PipeCounters, True)
                Next
            End If
            If ParentDataVer < 11 Then
                For i = 139 To 146
                    GetStringData(ParentString, ParentPos, SepType, ParentCompString, TPipeCounters, True)
                Next
            End If
        End If

        For i = 147 To 157
            ' Fields 147 to 157 are read for every ActionType.
            GetStringData(ScenarioString, IPos, SepType, CompString, PipeCounters, True)
            GetStringData(ParentString, ParentPos, SepType, ParentCompString, TPipeCounters, True)
            Call CompareDataString(ActionType, BuildJctTypeScenarioData, CompString, ParentCompString, VarType, JctTypeDataSource, PipeCounters, TPipeCounters, 0)
            If ActionType = 4 And VarType = datasourceEnum.datasourceScenario Then
                Call SetDataOrigin(i, ScenarioName)
            End If
        Next

        If ActionType <> 3 Then
            'Maximum number of rows in Pump Scheduling Grid
            For i = 158 To 158
                ' Field 158 is compared except for ActionType 3. For ActionType 3 it is discarded
                ' only from strings below version 13, because newer strings omit it.
                GetStringData(ScenarioString, IPos, SepType, CompString, PipeCounters, True)
                GetStringData(ParentString, ParentPos, SepType, ParentCompString, TPipeCounters, True)
                Call CompareDataString(ActionType, BuildJctTypeScenarioData, CompString, ParentCompString, VarType, JctTypeDataSource, PipeCounters, TPipeCounters, 0)
                If ActionType = 4 And VarType = datasourceEnum.datasourceScenario Then
                    Call SetDataOrigin(i, ScenarioName)
                End If
            Next
        Else
            If ScenarioDataVer < 13 Then
                GetStringData(ScenarioString, IPos, SepType, CompString, PipeCounters, True)
            End If
            If ParentDataVer < 13 Then
                GetStringData(ParentString, ParentPos, SepType, ParentCompString, TPipeCounters, True)
            End If
        End If

        For i = 159 To 194
            ' Fields 159 to 194 are read for every ActionType.
            GetStringData(ScenarioString, IPos, SepType, CompString, PipeCounters, True)
            GetStringData(ParentString, ParentPos, SepType, ParentCompString, TPipeCounters, True)
            Call CompareDataString(ActionType, BuildJctTypeScenarioData, CompString, ParentCompString, VarType, JctTypeDataSource, PipeCounters, TPipeCounters, 0)
            If ActionType = 4 And VarType = datasourceEnum.datasourceScenario Then
                Call SetDataOrigin(i, ScenarioName)
            End If
        Next

        If ActionType <> 3 Then
            ' Fields 195 and 196 are absent for ActionType 3, so both cursors stay put.
            For i = 195 To 196 'Maximum Elevation Change
                GetStringData(ScenarioString, IPos, SepType, CompString, PipeCounters, True)
                GetStringData(ParentString, ParentPos, SepType, ParentCompString, TPipeCounters, True)
                Call CompareDataString(ActionType, BuildJctTypeScenarioData, CompString, ParentCompString, VarType, JctTypeDataSource, PipeCounters, TPipeCounters, 0)
                If ActionType = 4 And VarType = datasourceEnum.datasourceScenario Then
                    Call SetDataOrigin(i, ScenarioName)
                End If
            Next
        End If

        ' The last group, fields 197 to 209, is read for every ActionType. Nothing is done after
        ' it, so the cursors end just past field 209 when they are handed back.
        For i = 197 To 209
            GetStringData(ScenarioString, IPos, SepType, CompString, PipeCounters, True)
            GetStringData(ParentString, ParentPos, SepType, ParentCompString, TPipeCounters, True)
            Call CompareDataString(ActionType, BuildJctTypeScenarioData, CompString, ParentCompString, VarType, JctTypeDataSource, PipeCounters, TPipeCounters, 0)
            If ActionType = 4 And VarType = datasourceEnum.datasourceScenario Then
                Call SetDataOrigin(i, ScenarioName)
            End If
        Next

    End Function
#End Region

End Class

' Walks a check valve's serialized scenario record and its parent record side by side, one field
' at a time in a fixed order, and builds a combined data string from them. Each field is read from
' both strings through shared position counters and handed to helpers that compare the two values
' and append the result. Counter fields feed the list field that follows them, and whole raw data
' sets are delegated to the scenario manager. The rest of the class sets up default MD parameter
' lists, remaps old parameter numbers, resets transient and Cv curves by inertia model, and
' returns unit labels.
Option Strict Off
Option Explicit On

Partial Friend Class CheckValve

    ''' <summary>
    ''' Both arrays are declared with upper bound 1, so only indexes 0 and 1 exist.
    ''' </summary>
    Private mvarRepeatTransient(1) As Integer 'Indicates whether a set of data (i.e. a chapeau) came from in a scenario or another source during multi-data validation
    ''' <summary>
    ''' ClearAllTransientData resets or releases one of these two data sets by index, so its Index
    ''' argument must be 0 or 1.
    ''' </summary>
    Private mvarTransientData(1) As RawDataSet
    Public ValveTypeSupportsOpenPct As Boolean = False
    ''' <summary>
    ''' Each array has upper bound 16, which gives slots 0 through 16.
    ''' </summary>
    Private mvarDataOrigin(16) As String
    Private mvarDataOriginDisplay(16) As String

    ''' <summary>
    ''' IPos and ParentPos are passed ByRef and advanced by every read, so the fields must be
    ''' consumed in exactly the order they were written. A skipped or extra read shifts every field
    ''' after it. The string returned is everything the helpers append, and the final positions go
    ''' back to the caller. When ActionType is 3, the groups 18 to 21, 29 to 30, 31, 32, 33 to 34
    ''' and 38 are not read at all. Both positions stay put there, so input for that action must not
    ''' contain those fields.
    ''' </summary>
    Public Function BuildJctTypeScenarioData(ByRef ActionType As Integer, ByRef IPos As Integer, ByRef ScenarioString As String,
                                             ByRef NumScenarioPipes As Integer, ByRef ParentPos As Integer, ByRef ParentString As String,
                                             ByRef NumParentPipes As Integer, ByRef SepType As Integer,
                                             ByRef JctTypeDataSource As GlobalDeclarations.datasourceEnum,
                                             Optional ByRef ScenarioName As String = "", Optional ByRef ScenarioAppNum As Integer = -1,
                                             Optional ByRef ScenarioDataVer As Integer = 0, Optional ByRef ParentAppNum As Integer = 0,
                                             Optional ByRef ParentDataVer As Integer = 0) As String

        ' In EXE mode, a runtime error in any later statement is skipped and the method carries on
        ' with the next field. Outside EXE mode, the error goes back to the caller.
        If GlobalDeclarations.EXE_Mode Then On Error Resume Next


        '   ActionType can be:
        '   1 - CompareActiveModelToSavedCase
        '   2 - BuildDataFromFile
        '   3 - SetFilterForReports
        '   4 - GetScenarioData
        '   5 - ReportModelOnOutputFile

        Dim VarString As String
        Dim ParentVarString As String
        Dim ScenarioFieldVerNum As Integer
        Dim ParentFieldVerNum As Integer
        Dim NumScenPipes As Integer
        Dim NumPPipes As Integer
        Dim FieldNum As Integer
        Dim FieldID As Integer
        Dim NumDataSets As Integer

        Dim FieldIsInFile As Boolean
        Dim IsStringField As Boolean
        Dim SourceOfScenarioData As GlobalDeclarations.datasourceEnum

        ' The result starts empty and grows field by field. CompareDataString appends to it
        ' directly because it is passed ByRef, while raw data set pieces are added by explicit
        ' concatenation.
        BuildJctTypeScenarioData = ""

        ' A negative ScenarioAppNum, which is also the default when it is omitted, means the
        ' caller gave no file version. Both versions then become JctTypeVerNum, which the
        ' constructor sets to 9.
        If ScenarioAppNum < 0 Then
            ScenarioDataVer = JctTypeVerNum
            ParentDataVer = JctTypeVerNum
        End If

        ''================================
        ''Process the new and non-junction type specific data
        ''================================


        FieldIsInFile = False
        ' FieldIsInFile is true for app numbers 1 and 11 only at data version 0, and for 6 and 16
        ' at version 0 or 1. For example, app 6 at version 1 gives True, and app 6 at version 2
        ' gives False.
        If ScenarioAppNum = 1 Or ScenarioAppNum = 11 Then
            If ScenarioDataVer = 0 Then
                FieldIsInFile = True
            End If
        ElseIf ScenarioAppNum = 6 Or ScenarioAppNum = 16 Then
            If ScenarioDataVer <= 1 Then
                FieldIsInFile = True
            End If
        End If
        ' For those files, one extra leading token is read from the scenario string only and
        ' thrown away, because the next read overwrites VarString. The parent position does not
        ' move.
        If FieldIsInFile Then
            ModelFileRead_Mod.GetStringData(ScenarioString, IPos, SepType, VarString, ScenarioFieldVerNum, True)
        End If


        'Number of Scenario Pipes
        IsStringField = False
        ' Fields 1 to 8 are read as single values. Field 8 goes through SetCounterFieldInfo along
        ' with NumScenPipes, NumPPipes and NumDataSets, and those counters are then handed to the
        ' list call for field 9.
        For FieldNum = 1 To 8
            'Use scenario version numbers for units checking
            ModelFileRead_Mod.GetStringData(ScenarioString, IPos, SepType, VarString, ScenarioFieldVerNum, True)
            'Use parent version numbers for units checking
            ModelFileRead_Mod.GetStringData(ParentString, ParentPos, SepType, ParentVarString, ParentFieldVerNum, True)
            If FieldNum = 8 Then
                CommonStrings.SetCounterFieldInfo(ActionType, 1, NumScenPipes, IPos, ScenarioString, NumPPipes, ParentPos, ParentString, SepType, VarString, ParentVarString, ScenarioFieldVerNum, NumDataSets, 0)
                If IsStringField Then
                    'This is a new Field, so set the values to nothing (0 instead of "").
                    ScenarioFieldVerNum = 0
                    VarString = "0"
                End If
            Else
                ' Clearing the count means only the counter field gives CompareDataString a
                ' nonzero NumDataSets.
                NumDataSets = 0
            End If
            ' After this call, the next line reads SourceOfScenarioData to decide whether an
            ' origin should be recorded.
            CommonStrings.CompareDataString(ActionType, BuildJctTypeScenarioData, VarString, ParentVarString, SourceOfScenarioData, JctTypeDataSource, ScenarioFieldVerNum, ParentFieldVerNum, NumDataSets)
            ' An origin is recorded only for GetScenarioData (action 4), and only when the value
            ' was taken from the scenario rather than the parent.
            If ActionType = 4 And SourceOfScenarioData = GlobalDeclarations.datasourceEnum.datasourceScenario Then SetDataOrigin(FieldNum, ScenarioName)
        Next FieldNum


        'Field 9 - PipeIDs
        FieldID = 1009
        ' The list field uses the counters gathered at field 8, so it must come directly after
        ' that loop.
        Call CommonStrings.CompareVariableDataString(ActionType, 1, FieldID, 1, BuildJctTypeScenarioData, NumScenPipes, IPos, ScenarioString, NumPPipes, ParentPos, ParentString, SepType, JctTypeDataSource, ScenarioName, NumDataSets, IsStringField, -999)


        'Other non-junction type specific data
        'Only fields from 10-16 are valid for this jct type.
        For FieldNum = 10 To 16
            ' Fields 10 to 16 are plain values, and each one passes a count of 0.
            ModelFileRead_Mod.GetStringData(ScenarioString, IPos, SepType, VarString, ScenarioFieldVerNum, True)
            ModelFileRead_Mod.GetStringData(ParentString, ParentPos, SepType, ParentVarString, ParentFieldVerNum, True)
            CommonStrings.CompareDataString(ActionType, BuildJctTypeScenarioData, VarString, ParentVarString, SourceOfScenarioData, JctTypeDataSource, ScenarioFieldVerNum, ParentFieldVerNum, 0)
            If ActionType = 4 And SourceOfScenarioData = GlobalDeclarations.datasourceEnum.datasourceScenario Then SetDataOrigin(FieldNum, ScenarioName)

            ' In the same older files that had the extra leading token, five more tokens follow
            ' field 10 in the scenario string. They are read and discarded here so that field 11
            ' lines up. The parent string is not advanced.
            If FieldNum = 10 And FieldIsInFile Then
                'need to read in restricting constant fields, as they are now obsoleted.
                ModelFileRead_Mod.GetStringData(ScenarioString, IPos, SepType, VarString, ScenarioFieldVerNum, True)
                ModelFileRead_Mod.GetStringData(ScenarioString, IPos, SepType, VarString, ScenarioFieldVerNum, True)
                ModelFileRead_Mod.GetStringData(ScenarioString, IPos, SepType, VarString, ScenarioFieldVerNum, True)
                ModelFileRead_Mod.GetStringData(ScenarioString, IPos, SepType, VarString, ScenarioFieldVerNum, True)
                ModelFileRead_Mod.GetStringData(ScenarioString, IPos, SepType, VarString, ScenarioFieldVerNum, True)
            End If

        Next FieldNum


        'MaxDelta Data - Field 17
        FieldID = 17

        ' The raw data set reader moves both IPos and ParentPos itself and returns its text
        ' instead of appending it, so the caller does the concatenation. It also updates
        ' SourceOfScenarioData for the origin check.
        VarString = ComponentData.ScenarioMgr.BuildRawDataScenarioData(ActionType, IPos, ScenarioString, ParentPos,
                                                                       ParentString, SepType, SourceOfScenarioData,
                                                                       JctTypeDataSource, ScenarioName)
        BuildJctTypeScenarioData = BuildJctTypeScenarioData & VarString
        If ActionType = 4 And SourceOfScenarioData = GlobalDeclarations.datasourceEnum.datasourceScenario Then SetDataOrigin(FieldID, ScenarioName)

        ' Report filtering (action 3) skips fields 18 to 21. Their reads are skipped too, so
        ' neither position moves past them.
        If ActionType <> 3 Then
            For FieldNum = 18 To 19
                ModelFileRead_Mod.GetStringData(ScenarioString, IPos, SepType, VarString, ScenarioFieldVerNum, True)
                ModelFileRead_Mod.GetStringData(ParentString, ParentPos, SepType, ParentVarString, ParentFieldVerNum, True)
                ' Field 19 is a counter. Its counts are handed to the list call for field 20 a few
                ' lines below.
                If FieldNum = 19 Then
                    CommonStrings.SetCounterFieldInfo(ActionType, 1, NumScenPipes, IPos, ScenarioString, NumPPipes, ParentPos, ParentString, SepType, VarString, ParentVarString, ScenarioFieldVerNum, NumDataSets, 0)
                Else
                    NumDataSets = 0
                End If
                CommonStrings.CompareDataString(ActionType, BuildJctTypeScenarioData, VarString, ParentVarString, SourceOfScenarioData, JctTypeDataSource, ScenarioFieldVerNum, ParentFieldVerNum, NumDataSets)
                If ActionType = 4 And SourceOfScenarioData = GlobalDeclarations.datasourceEnum.datasourceScenario Then SetDataOrigin(FieldNum, ScenarioName)
            Next FieldNum

            'Field 20 - Start Transient Style
            FieldID = 1026
            ' IsStringField is passed as a literal False here instead of through the variable.
            Call CommonStrings.CompareVariableDataString(ActionType, 1, FieldID, 1, BuildJctTypeScenarioData, NumScenPipes, IPos, ScenarioString, NumPPipes, ParentPos, ParentString, SepType, JctTypeDataSource, ScenarioName, NumDataSets, False, -999)


            'Field 21
            For FieldNum = 21 To 21
                ModelFileRead_Mod.GetStringData(ScenarioString, IPos, SepType, VarString, ScenarioFieldVerNum, True)
                ModelFileRead_Mod.GetStringData(ParentString, ParentPos, SepType, ParentVarString, ParentFieldVerNum, True)
                CommonStrings.CompareDataString(ActionType, BuildJctTypeScenarioData, VarString, ParentVarString, SourceOfScenarioData, JctTypeDataSource, ScenarioFieldVerNum, ParentFieldVerNum, 0)
                If ActionType = 4 And SourceOfScenarioData = GlobalDeclarations.datasourceEnum.datasourceScenario Then SetDataOrigin(FieldNum, ScenarioName)
            Next FieldNum

        End If 'If ActionType <> 3 Then


        'Fields 22 - 28
        IsStringField = False
        ' Fields 22 to 28 are read for every action type, including report filtering.
        For FieldNum = 22 To 28
            ModelFileRead_Mod.GetStringData(ScenarioString, IPos, SepType, VarString, ScenarioFieldVerNum, True)
            ModelFileRead_Mod.GetStringData(ParentString, ParentPos, SepType, ParentVarString, ParentFieldVerNum, True)
            CommonStrings.CompareDataString(ActionType, BuildJctTypeScenarioData, VarString, ParentVarString, SourceOfScenarioData, JctTypeDataSource, ScenarioFieldVerNum, ParentFieldVerNum, 0)
            If ActionType = 4 And SourceOfScenarioData = GlobalDeclarations.datasourceEnum.datasourceScenario Then SetDataOrigin(FieldNum, ScenarioName)
        Next FieldNum


        '29, 30 - Has a pump flag and imp pump CV
        If ActionType <> 3 Then
            ' Fields 29 and 30 are present only when ActionType is not 3, just like the other
            ' guarded groups.
            For FieldNum = 29 To 30
                ModelFileRead_Mod.GetStringData(ScenarioString, IPos, SepType, VarString, ScenarioFieldVerNum, True)
                ModelFileRead_Mod.GetStringData(ParentString, ParentPos, SepType, ParentVarString, ParentFieldVerNum, True)
                CommonStrings.CompareDataString(ActionType, BuildJctTypeScenarioData, VarString, ParentVarString, SourceOfScenarioData, JctTypeDataSource, ScenarioFieldVerNum, ParentFieldVerNum, 0)
                If ActionType = 4 And SourceOfScenarioData = GlobalDeclarations.datasourceEnum.datasourceScenario Then SetDataOrigin(FieldNum, ScenarioName)
            Next FieldNum
        End If 'If ActionType <> 3 Then


        'Flag to show if this is a CV data set
        If ActionType <> 3 Then
            FieldID = 31
            ' Field 31 is a whole raw data set, read and appended the same way as field 17.
            VarString = ComponentData.ScenarioMgr.BuildRawDataScenarioData(ActionType, IPos, ScenarioString, ParentPos,
                                                                       ParentString, SepType, SourceOfScenarioData,
                                                                       JctTypeDataSource, ScenarioName)
            BuildJctTypeScenarioData = BuildJctTypeScenarioData & VarString
            If ActionType = 4 And SourceOfScenarioData = GlobalDeclarations.datasourceEnum.datasourceScenario Then SetDataOrigin(FieldID, ScenarioName)
        End If

        If ActionType <> 3 Then
            FieldID = 32
            ' Field 32 is a second raw data set, read right after field 31 with the same shared
            ' positions.
            VarString = ComponentData.ScenarioMgr.BuildRawDataScenarioData(ActionType, IPos, ScenarioString, ParentPos,
                                                                   ParentString, SepType, SourceOfScenarioData,
                                                                   JctTypeDataSource, ScenarioName)
            BuildJctTypeScenarioData = BuildJctTypeScenarioData & VarString
            If ActionType = 4 And SourceOfScenarioData = GlobalDeclarations.datasourceEnum.datasourceScenario Then SetDataOrigin(FieldID, ScenarioName)
        End If


        'Kv vs Theta (33-34)
        If ActionType <> 3 Then
            ' Fields 33 and 34 are skipped when ActionType is 3.
            For FieldNum = 33 To 34
                ModelFileRead_Mod.GetStringData(ScenarioString, IPos, SepType, VarString, ScenarioFieldVerNum, True)
                ModelFileRead_Mod.GetStringData(ParentString, ParentPos, SepType, ParentVarString, ParentFieldVerNum, True)
                CommonStrings.CompareDataString(ActionType, BuildJctTypeScenarioData, VarString, ParentVarString, SourceOfScenarioData, JctTypeDataSource, ScenarioFieldVerNum, ParentFieldVerNum, 0)
                If ActionType = 4 And SourceOfScenarioData = GlobalDeclarations.datasourceEnum.datasourceScenario Then SetDataOrigin(FieldNum, ScenarioName)
            Next FieldNum
        End If

        'Transient data (35 - 37)
        For FieldNum = 35 To 37
            ' Fields 35 to 37 are read for all action types.
            ModelFileRead_Mod.GetStringData(ScenarioString, IPos, SepType, VarString, ScenarioFieldVerNum, True)
            ModelFileRead_Mod.GetStringData(ParentString, ParentPos, SepType, ParentVarString, ParentFieldVerNum, True)
            CommonStrings.CompareDataString(ActionType, BuildJctTypeScenarioData, VarString, ParentVarString, SourceOfScenarioData, JctTypeDataSource, ScenarioFieldVerNum, ParentFieldVerNum, 0)
            If ActionType = 4 And SourceOfScenarioData = GlobalDeclarations.datasourceEnum.datasourceScenario Then SetDataOrigin(FieldNum, ScenarioName)
        Next FieldNum


        If ActionType <> 3 Then
            For FieldNum = 38 To 38
                ' Field 38 is a single value that is read only when ActionType is not 3.
                ModelFileRead_Mod.GetStringData(ScenarioString, IPos, SepType, VarString, ScenarioFieldVerNum, True)
                ModelFileRead_Mod.GetStringData(ParentString, ParentPos, SepType, ParentVarString, ParentFieldVerNum, True)
                CommonStrings.CompareDataString(ActionType, BuildJctTypeScenarioData, VarString, ParentVarString, SourceOfScenarioData, JctTypeDataSource, ScenarioFieldVerNum, ParentFieldVerNum, 0)
                If ActionType = 4 And SourceOfScenarioData = GlobalDeclarations.datasourceEnum.datasourceScenario Then SetDataOrigin(FieldNum, ScenarioName)
            Next FieldNum
        End If


        'Junction Specific stuff is next
        For FieldNum = 39 To 53

            ' Fields 39 to 53 are read in one unbroken run of plain values.
            ModelFileRead_Mod.GetStringData(ScenarioString, IPos, SepType, VarString, ScenarioFieldVerNum, True)
            ModelFileRead_Mod.GetStringData(ParentString, ParentPos, SepType, ParentVarString, ParentFieldVerNum, True)

            CommonStrings.CompareDataString(ActionType, BuildJctTypeScenarioData, VarString, ParentVarString, SourceOfScenarioData, JctTypeDataSource,
                              ScenarioFieldVerNum, ParentFieldVerNum, 0)
            If ActionType = 4 And SourceOfScenarioData = GlobalDeclarations.datasourceEnum.datasourceScenario Then SetDataOrigin(FieldNum, ScenarioName)

        Next FieldNum


        'Field 54 - Zeta
        FieldID = 54

        ' Field 54 is another raw data set, handled like field 17.
        VarString = ComponentData.ScenarioMgr.BuildRawDataScenarioData(ActionType, IPos, ScenarioString, ParentPos,
                                                                       ParentString, SepType, SourceOfScenarioData,
                                                                       JctTypeDataSource, ScenarioName)
        BuildJctTypeScenarioData = BuildJctTypeScenarioData & VarString
        If ActionType = 4 And SourceOfScenarioData = GlobalDeclarations.datasourceEnum.datasourceScenario Then SetDataOrigin(FieldID, ScenarioName)


        '55-57 - Valve torque
        For FieldNum = 55 To 57

            ' Fields 55 to 57 are plain values, each compared with a count of 0.
            ModelFileRead_Mod.GetStringData(ScenarioString, IPos, SepType, VarString, ScenarioFieldVerNum, True)
            ModelFileRead_Mod.GetStringData(ParentString, ParentPos, SepType, ParentVarString, ParentFieldVerNum, True)

            CommonStrings.CompareDataString(ActionType, BuildJctTypeScenarioData, VarString, ParentVarString, SourceOfScenarioData, JctTypeDataSource,
                              ScenarioFieldVerNum, ParentFieldVerNum, 0)
            If ActionType = 4 And SourceOfScenarioData = GlobalDeclarations.datasourceEnum.datasourceScenario Then SetDataOrigin(FieldNum, ScenarioName)

        Next FieldNum


        '58 - 67
        For FieldNum = 58 To 67

            ' Fields 58 to 67 continue the plain value run with no special cases.
            ModelFileRead_Mod.GetStringData(ScenarioString, IPos, SepType, VarString, ScenarioFieldVerNum, True)
            ModelFileRead_Mod.GetStringData(ParentString, ParentPos, SepType, ParentVarString, ParentFieldVerNum, True)

            CommonStrings.CompareDataString(ActionType, BuildJctTypeScenarioData, VarString, ParentVarString, SourceOfScenarioData, JctTypeDataSource,
                              ScenarioFieldVerNum, ParentFieldVerNum, 0)
            If ActionType = 4 And SourceOfScenarioData = GlobalDeclarations.datasourceEnum.datasourceScenario Then SetDataOrigin(FieldNum, ScenarioName)

        Next FieldNum


        'Field 68
        FieldID = 68

        ' Field 68 is another raw data set, handled like field 17.
        VarString = ComponentData.ScenarioMgr.BuildRawDataScenarioData(ActionType, IPos, ScenarioString, ParentPos,
                                                                       ParentString, SepType, SourceOfScenarioData,
                                                                       JctTypeDataSource, ScenarioName)
        BuildJctTypeScenarioData = BuildJctTypeScenarioData & VarString
        If ActionType = 4 And SourceOfScenarioData = GlobalDeclarations.datasourceEnum.datasourceScenario Then SetDataOrigin(FieldID, ScenarioName)


        '69 - 77
        For FieldNum = 69 To 77

            ' Fields 69 to 77 are plain values, except that field 77 also acts as the counter for
            ' the list at 1078.
            ModelFileRead_Mod.GetStringData(ScenarioString, IPos, SepType, VarString, ScenarioFieldVerNum, True)
            ModelFileRead_Mod.GetStringData(ParentString, ParentPos, SepType, ParentVarString, ParentFieldVerNum, True)

            CommonStrings.CompareDataString(ActionType, BuildJctTypeScenarioData, VarString, ParentVarString, SourceOfScenarioData, JctTypeDataSource,
                              ScenarioFieldVerNum, ParentFieldVerNum, 0)
            ' Unlike fields 8 and 19, this counter is compared first with a count of 0, and its
            ' counter info is gathered afterwards. The counts that result are used only by the
            ' list call for 1078.
            If FieldNum = 77 Then
                CommonStrings.SetCounterFieldInfo(ActionType, 1, NumScenPipes, IPos, ScenarioString, NumPPipes, ParentPos, ParentString, SepType, VarString, ParentVarString, ScenarioFieldVerNum, NumDataSets, 0)
            Else
                ' Resetting here keeps earlier iterations from carrying a count into the next
                ' iteration.
                NumDataSets = 0
            End If
            If ActionType = 4 And SourceOfScenarioData = GlobalDeclarations.datasourceEnum.datasourceScenario Then SetDataOrigin(FieldNum, ScenarioName)

        Next FieldNum


        IsStringField = False
        ' The list field after counter 77 uses the NumScenPipes, NumPPipes and NumDataSets values
        ' that were just set.
        FieldID = 1078
        Call CommonStrings.CompareVariableDataString(ActionType, 1, FieldID, 1, BuildJctTypeScenarioData, NumScenPipes, IPos, ScenarioString, NumPPipes, ParentPos, ParentString, SepType, JctTypeDataSource, ScenarioName, NumDataSets, IsStringField, -999)


        'Angular Velocity Multiplier
        FieldID = 79

        ' Field 79 is a raw data set, read and appended like the others.
        VarString = ComponentData.ScenarioMgr.BuildRawDataScenarioData(ActionType, IPos, ScenarioString, ParentPos,
                                                                       ParentString, SepType, SourceOfScenarioData,
                                                                       JctTypeDataSource, ScenarioName)
        BuildJctTypeScenarioData = BuildJctTypeScenarioData & VarString
        If ActionType = 4 And SourceOfScenarioData = GlobalDeclarations.datasourceEnum.datasourceScenario Then SetDataOrigin(FieldID, ScenarioName)


        'Field 80 - Swing Check Moment of Inertia
        For FieldNum = 80 To 80

            ' Field 80 is a single value, written as a one-pass loop to match the shape of the
            ' other field groups.
            ModelFileRead_Mod.GetStringData(ScenarioString, IPos, SepType, VarString, ScenarioFieldVerNum, True)
            ModelFileRead_Mod.GetStringData(ParentString, ParentPos, SepType, ParentVarString, ParentFieldVerNum, True)

            CommonStrings.CompareDataString(ActionType, BuildJctTypeScenarioData, VarString, ParentVarString, SourceOfScenarioData, JctTypeDataSource,
                              ScenarioFieldVerNum, ParentFieldVerNum, 0)
            If ActionType = 4 And SourceOfScenarioData = GlobalDeclarations.datasourceEnum.datasourceScenario Then SetDataOrigin(FieldNum, ScenarioName)

        Next FieldNum


        '81-87 Rest Element fields
        For FieldNum = 81 To 87

            ' Fields 81 to 87 are the last ones read. Any tokens after them are left unread, and
            ' IPos and ParentPos go back to the caller at that point.
            ModelFileRead_Mod.GetStringData(ScenarioString, IPos, SepType, VarString, ScenarioFieldVerNum, True)
            ModelFileRead_Mod.GetStringData(ParentString, ParentPos, SepType, ParentVarString, ParentFieldVerNum, True)

            CommonStrings.CompareDataString(ActionType, BuildJctTypeScenarioData, VarString, ParentVarString, SourceOfScenarioData, JctTypeDataSource,
                              ScenarioFieldVerNum, ParentFieldVerNum, 0)
            If ActionType = 4 And SourceOfScenarioData = GlobalDeclarations.datasourceEnum.datasourceScenario Then SetDataOrigin(FieldNum, ScenarioName)

        Next FieldNum

    End Function

    ''' <summary>
    ''' BuildJctTypeScenarioData calls this with a field number or FieldID as SlotNumber, with
    ''' values up to 87, together with the scenario name. The calls happen only under action 4, and
    ''' only when the value came from the scenario.
    ''' </summary>
    Public Sub SetDataOrigin(ByRef SlotNumber As Integer, ByRef ScenarioName As String)

        If GlobalDeclarations.EXE_Mode Then On Error Resume Next

    End Sub

    ''' <summary>
    ''' Sets up the junction type label and version. The version number 9 set here is what
    ''' BuildJctTypeScenarioData falls back to when no file version is given. Clearing the MD
    ''' parameter count leaves the list empty until SetMDDefaults runs.
    ''' </summary>
    Private Sub Class_Initialize_Renamed()

        JctTypeName = ComponentData.JunctionTypeText(10)
        mvarMaxNumPipes = 2
        mvarNumMDParameters = 0
        JctTypeVerNum = 9

    End Sub

    ''' <summary>
    ''' Calls the initializer straight after the base constructor, so the defaults are in place
    ''' before any other member is used.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Call Class_Initialize_Renamed()
    End Sub

    ''' <summary>
    ''' Builds a 1-based list of MD parameter codes from three parts: the first NumBefore entries of
    ''' CommonArray, then 11 fixed codes for this junction, then the next NumAfter entries of
    ''' CommonArray. For example, with NumBefore 2 and NumAfter 3, the count is 16. Slots 1 and 2
    ''' come from CommonArray(1 to 2), slots 3 to 13 hold the fixed codes, and slots 14 to 16 come
    ''' from CommonArray(3 to 5). CommonArray must therefore reach index NumBefore plus NumAfter.
    ''' </summary>
    Public Sub SetMDDefaults(ByRef CommonArray() As Integer, ByRef NumBefore As Integer, ByRef NumAfter As Integer)

        Dim NumJctSpecificParams As Integer
        Dim i As Integer

        If GlobalDeclarations.EXE_Mode Then On Error Resume Next

        NumJctSpecificParams = 11
        mvarNumMDParameters = NumBefore + NumJctSpecificParams + NumAfter
        ' ReDim without Preserve throws away the old list. Index 0 is left unused because filling
        ' starts at 1.
        ReDim mvarMDParameters(mvarNumMDParameters)

        For i = 1 To NumBefore
            mvarMDParameters(i) = CommonArray(i)
        Next
        'Junction Specific parameters
        mvarMDParameters(NumBefore + 1) = 101
        ' Codes 112 and 116 to 119 in this list are also the targets that ConvertI4MDParam maps
        ' older numbers to.
        mvarMDParameters(NumBefore + 2) = 122
        mvarMDParameters(NumBefore + 3) = 112
        mvarMDParameters(NumBefore + 4) = 102
        mvarMDParameters(NumBefore + 5) = 103
        mvarMDParameters(NumBefore + 6) = 104
        mvarMDParameters(NumBefore + 7) = 105
        mvarMDParameters(NumBefore + 8) = 116
        mvarMDParameters(NumBefore + 9) = 117
        mvarMDParameters(NumBefore + 10) = 118
        mvarMDParameters(NumBefore + 11) = 119

        'Common Lag parameters
        For i = 1 To NumAfter
            mvarMDParameters(NumBefore + NumJctSpecificParams + i) = CommonArray(NumBefore + i)
        Next

    End Sub

    Public Sub ClearAllJctTypeMDParams()

        If GlobalDeclarations.EXE_Mode Then On Error Resume Next

        ' Setting the count to zero marks the list as empty. ReDim then replaces it with a
        ' two-element array of zeros.
        mvarNumMDParameters = 0
        ReDim mvarMDParameters(1)

    End Sub

    ''' <summary>
    ''' Index picks one of the two transient slots and must be 0 or 1. With TerminateObject set, the
    ''' data set reference is released. Otherwise the data set is kept but emptied: one Y group, X
    ''' units taken from preferred units entry 24, and Y units "None". This routine sets no error
    ''' trap, so errors reach the caller even in EXE mode.
    ''' </summary>
    Public Sub ClearAllTransientData(ByRef Index As Integer, Optional ByRef TerminateObject As Boolean = False)

        If TerminateObject = True Then
            mvarTransientData(Index) = Nothing
        Else
            With mvarTransientData(Index)
                .ClearAllXYData()
                .ResetNumYGroups(1)
                .XUnits = ComponentData.ParameterData.PreferredUnits(24)
                .YUnits(1) = "None"
            End With
        End If

    End Sub

    ''' <summary>
    ''' Maps a parameter number from the older numbering to the current one. For example, 106
    ''' becomes 112, 108 to 111 become 116 to 119, and 112 becomes 120. Any number without a case,
    ''' 107 included, comes back unchanged. The mapping is not idempotent: 106 converted twice would
    ''' end up as 120, so each old value must be converted exactly once.
    ''' </summary>
    Public Function ConvertI4MDParam(ByVal OldI4Param As Integer) As Integer

        Select Case OldI4Param
            'Note - use old parameter number if parameter name has not changed from one version to the next.
            'Just shifting numbers will cause chaos in the I4Files. Must split out.
            Case 107
                ConvertI4MDParam = 107
            Case 106
                ConvertI4MDParam = 112
            Case 108
                ConvertI4MDParam = 116
            Case 109
                ConvertI4MDParam = 117
            Case 110
                ConvertI4MDParam = 118
            Case 111
                ConvertI4MDParam = 119
            Case 112
                ConvertI4MDParam = 120
            Case Else
                ConvertI4MDParam = OldI4Param
        End Select


    End Function

    Private Sub Class_Terminate_Renamed()

        ' Releases the MD store reference. New does not call this routine.
        mvarMDStore = Nothing

    End Sub


    ''' <summary>
    ''' Returns the label for a spring constant, which is torque per degree, for the given unit. A
    ''' value outside the three cases returns Nothing, because the return variable is never
    ''' assigned.
    ''' </summary>
    Public Function GetSpringConstantUnitsValue(ByVal UnitIndex As checkvalveTorqueUnits) As String

        Select Case UnitIndex
            Case checkvalveTorqueUnits.NoUnits
                GetSpringConstantUnitsValue = "None"
            Case checkvalveTorqueUnits.FtLbf
                GetSpringConstantUnitsValue = "lbf-ft/deg"
            Case checkvalveTorqueUnits.NewtonMeters
                GetSpringConstantUnitsValue = "N-m/deg"
        End Select

        Return GetSpringConstantUnitsValue

    End Function
    ''' <summary>
    ''' Same lookup as GetSpringConstantUnitsValue, but without the per degree part. Unmatched
    ''' values also return Nothing.
    ''' </summary>
    Public Function GetTorqueUnitsValue(ByVal UnitIndex As checkvalveTorqueUnits) As String

        Select Case UnitIndex
            Case checkvalveTorqueUnits.NoUnits
                GetTorqueUnitsValue = "None"
            Case checkvalveTorqueUnits.FtLbf
                GetTorqueUnitsValue = "lbf-ft"
            Case checkvalveTorqueUnits.NewtonMeters
                GetTorqueUnitsValue = "N-m"
        End Select

        Return GetTorqueUnitsValue

    End Function
    ''' <summary>
    ''' Which curve is affected depends on ValveInertiaModel: swing check uses the loss versus theta
    ''' curve, and translating disk uses the loss versus translation curve. Any other model leaves
    ''' both untouched. TerminateObject releases the curve, while the default empties it and resets
    ''' its units to "None".
    ''' </summary>
    Public Sub ClearAllValveCvData(Optional ByRef TerminateObject As Boolean = False)

        With Me
            If .ValveInertiaModel = checkvalveInertiaType.SwingCheck Then
                If TerminateObject = True Then
                    mvarValveLossVsTheta = Nothing
                Else
                    With .mvarValveLossVsTheta
                        .ClearAllXYData()
                        ' The swing check curve keeps two Y groups, matching the Cv and T values
                        ' that AddValveCvData writes.
                        .ResetNumYGroups(2)
                        .XUnits = "None"
                        .YUnits(1) = "None"
                        .YUnits(2) = "None"
                    End With
                End If

            ElseIf .ValveInertiaModel = checkvalveInertiaType.TranslatingDisk Then
                If TerminateObject = True Then
                    mvarValveLossVsTranslation = Nothing
                Else
                    With .mvarValveLossVsTranslation
                        .ClearAllXYData()
                        .ResetNumYGroups(1)
                        .XUnits = "None"
                        .YUnits(1) = "None"
                    End With
                End If

            End If
        End With

    End Sub

    ''' <summary>
    ''' Adds one point to whichever curve the current inertia model uses. For translating disk, only
    ''' Cv is stored and T is ignored. Any other model adds nothing.
    ''' </summary>
    Public Sub AddValveCvData(ByRef XValue As Single, ByRef Cv As Single, Optional ByRef T As Single = 0)

        Dim NewItemPos As Integer

        If GlobalDeclarations.EXE_Mode Then On Error Resume Next


        If Me.ValveInertiaModel = checkvalveInertiaType.SwingCheck Then
            With Me.mvarValveLossVsTheta
                ' The position returned by the Cv insert is passed into the second call, so T is
                ' tied to the same entry as Cv in group 2.
                NewItemPos = .AddXYData(XValue, Cv, 1, -2, False)
                NewItemPos = .AddXYData(XValue, T, 2, NewItemPos, False)
            End With
        ElseIf Me.ValveInertiaModel = checkvalveInertiaType.TranslatingDisk Then
            With Me.mvarValveLossVsTranslation
                NewItemPos = .AddXYData(XValue, Cv, 1, -2, False)
            End With
        End If

    End Sub


End Class

' Connects API requests and the Model Change Utility to the model's pipe and junction objects, and
' fills in the model-data preference defaults. An API output read fetches the whole output array
' for one parameter and object kind, then picks out the entry at the object's index. The
' compatibility check tells which parameter IDs apply to a pipe or to a given junction type. API
' set types are mapped onto change codes, and ChangeObjectParams applies such a code through the
' object's own change method. Option Compare Text makes every string comparison here
' case-insensitive, including the DataType tests.
Option Compare Text
Imports CodeBase.ComponentData.objtypesEnum
Imports CodeBase.ComponentData.ChangeObjErrorEnum
Imports CodeBase.ComponentData.ChangeCodeEnum

Partial Module ComponentData

  'added 05-04-06 ----------

#Region "API"

  ''' <summary>
  ''' With no output at all, it fills in the error text, sets value and units to "ERR" and returns.
  ''' Otherwise, for a valid pipe or junction, it gets the full output array for ParamID and reads
  ''' the entry at ObjInfo.Index. An invalid object or any other object type leaves ParamInfo
  ''' unchanged. Units take the SolverUnits value as it stands after the output call.
  ''' </summary>
  Private Sub APIGetOutputParamValue(ByRef ParamInfo As FileIO_Mod.APIParameterInfo, _
                                     ByVal ObjInfo As FileIO_Mod.APIObjectInfo, _
                                     ByVal ValidObject As Boolean, _
                                     ByVal ParamID As Integer, _
                                     ByVal SolverUnits As String)

    'Purpose: to get the API output parameter name, value, units, description and data type

    If OutputData.IsThereOutput = 0 Then
      ' The message names the parameter, so a caller scanning many fields can tell which one
      ' failed.
      ParamInfo.ParamError = "No output exists - Cannot get " & ParamInfo.Name
      ParamInfo.Value = "ERR"
      ParamInfo.Units = "ERR"
      Exit Sub
    End If

    If ObjInfo.Type = AFTAPI.ObjectType.Pipe Then
      If ValidObject Then
        'Get the parameter units
        Dim TempArray(MaxPipeIndex) As Double
        Dim OutputSolnUnits As Integer
        OutputSolnUnits = 0 ' 0 for model units, 1 for user's pref , 2 solver SI units
        Dim ConvToUserUnits As Boolean
        Dim blnMinMaxOnly As Boolean

        ' The pipe path asks for values that are not converted to user units and for min/max only.
        ' The junction path below converts to user units, so the two paths do not return numbers
        ' on the same basis.
        ConvToUserUnits = False
        blnMinMaxOnly = True
        Call GetPipeOutputVars(TempArray, ParamID, SolverUnits, OutputSolnUnits, ConvToUserUnits, blnMinMaxOnly, -1, False)

        With ParamInfo
          ' The special flag marks an output with no meaningful value for this object, and it is
          ' reported as "N/A" instead of a number. The test uses exact Double equality, so it
          ' matches only if the array holds the identical flag value.
          If TempArray(ObjInfo.Index) = GetSpecialOutputFlags(3, False) Then
            .Value = "N/A"
          Else
            ' CStr formats with the current culture, so the decimal separator follows the
            ' machine's settings.
            .Value = CStr(TempArray(ObjInfo.Index))
          End If

          .Units = SolverUnits
        End With
      End If

    ElseIf ObjInfo.Type = AFTAPI.ObjectType.Junction Then
      If ValidObject Then
        Dim TempArray(GlobalDeclarations.MaxJctIndex) As Double
        Dim OutputSolnUnits As Integer
        OutputSolnUnits = 0 ' 0 for model units, 1 for user's pref , 2 solver SI units
        Dim ConvToUserUnits As Boolean

        ' Here the conversion flag is True, unlike in the pipe branch.
        ConvToUserUnits = True
        Call GetJctOutputVars(TempArray, ParamID, SolverUnits, OutputSolnUnits, ConvToUserUnits, -1, False, 3, True)

        With ParamInfo
          If TempArray(ObjInfo.Index) = GetSpecialOutputFlags(3, False) Then
            .Value = "N/A"
          Else
            .Value = CStr(TempArray(ObjInfo.Index))
          End If

          .Units = SolverUnits
        End With
      End If
    End If

  End Sub

  ''' <summary>
  ''' Tells an API field scan whether a parameter ID applies to an object. Pipes accept a fixed list
  ''' of IDs. Junctions accept some IDs for any type and others only for named types. For an object
  ''' type other than pipe or junction, no Return runs and the function yields the default of its
  ''' undeclared return type.
  ''' </summary>
  Friend Function ObjectAndParameterCompatible(ByVal Param As Integer, ByVal ObjectType As AFTAPI.ObjectType, _
                                               Optional ByVal JctType As JunctionTypeEnum = -1)
    'Purpose: to be used for the API Field Scan function
    'to let the user know that an output field is not part of a given object
    'for the current model run results

    If ObjectType = AFTAPI.ObjectType.Pipe Then
      Select Case Param
        ' Example: for a pipe, IDs 5 to 14 are rejected, and 5000 is accepted while 5001 to 5009
        ' are rejected.
        Case 0, 1, 2, 3, 4, _
        15, 16, 17, 18, 19, 20, 21, 22, 23, 24, 25, 26, 27, 28, 29, _
        30, 31, 32, 33, 34, 35, 36, 37, 38, 39, 40, 41, 42, 43, _
        5000, _
        5010, 5011, 5012, 5013, 5014, 5015, 5016, 5017, 5018, 5019, _
        5020, 5021, 5022, 5023, 5024, 5025, 5026, 5027, 5028, 5029, _
        5030, 5031, 5032, 5033, 5034, 5035, 5036, 5037
          Return True
        Case Else
          Return False
      End Select
    ElseIf ObjectType = AFTAPI.ObjectType.Junction Then
      Select Case Param

        ' When JctType is omitted it stays -1, so these type-specific cases return False.
        Case 6, 5002
          Return JctType = JunctionTypeEnum.PUMP
        Case 5, 5001
          Return JctType = JunctionTypeEnum.VALVE

        ' IDs 1, 2, 3, 4 and 7 apply to every junction type.
        Case 1 : Return True
        Case 2 : Return True
        Case 3, 4 : Return True
        Case 7 : Return True
        Case 8, 5003
          ' The list is built anew on each call, and Contains compares the enum values directly.
          Return New List(Of JunctionTypeEnum) _
          ({JunctionTypeEnum.AREA_CHANGE, JunctionTypeEnum.CHECK_VALVE, JunctionTypeEnum.ELBOW, JunctionTypeEnum.GENCOMP, JunctionTypeEnum.ORIFICE,
             JunctionTypeEnum.RELIEF_VALVE, JunctionTypeEnum.SCREEN_LOSS, JunctionTypeEnum.SPRAY, JunctionTypeEnum.VALVE, JunctionTypeEnum.VENTURI}).Contains(JctType)

        Case 9, 5004
          Return JctType = JunctionTypeEnum.PRESSURE_KNOWN

        ' All of these IDs are valid only for relief valves.
        Case 10, 11, 12, 13, 14, _
        5005, 5006, 5007, 5008, 5009
          Return JctType = JunctionTypeEnum.RELIEF_VALVE

        Case Else
          Return False
      End Select
    End If
  End Function

  ''' <summary>
  ''' Sets ChangeCodeEquivalentID from the API set type and the parameter's DataType, and uses -1
  ''' for a combination that has no change code. In the first three cases a DataType other than
  ''' String, Single or Integer leaves the field as it was. Because of Option Compare Text, "single"
  ''' matches "Single".
  ''' </summary>
  Friend Sub MapAPIChangeTypeToChangeCodeEnum(ByRef SetInfo As FileIO_Mod.APISetInfo)

    Select Case SetInfo.SetType
      Case AFTAPI.SetType.SetEqualTo
        If SetInfo.ParamInfo.DataType = "String" Then
          SetInfo.ChangeCodeEquivalentID = ChangeCodeEnum.chngSetStringTo
        ElseIf SetInfo.ParamInfo.DataType = "Single" Then
          SetInfo.ChangeCodeEquivalentID = ChangeCodeEnum.chngSetEqualTo
        ElseIf SetInfo.ParamInfo.DataType = "Integer" Then
          SetInfo.ChangeCodeEquivalentID = ChangeCodeEnum.chngSetIntegerTo
        End If

      Case AFTAPI.SetType.AddTo
        If SetInfo.ParamInfo.DataType = "String" Then
          SetInfo.ChangeCodeEquivalentID = ChangeCodeEnum.chngAddString
        ElseIf SetInfo.ParamInfo.DataType = "Single" Then
          SetInfo.ChangeCodeEquivalentID = ChangeCodeEnum.chngAddValue
        ElseIf SetInfo.ParamInfo.DataType = "Integer" Then
          SetInfo.ChangeCodeEquivalentID = ChangeCodeEnum.chngAddIntegerValue
        End If

      ' A percentage change has a code only for Single values. String and Integer values get -1.
      Case AFTAPI.SetType.ChangeByPercentage
        If SetInfo.ParamInfo.DataType = "String" Then
          SetInfo.ChangeCodeEquivalentID = -1
        ElseIf SetInfo.ParamInfo.DataType = "Single" Then
          SetInfo.ChangeCodeEquivalentID = ChangeCodeEnum.chngAddValuePct
        ElseIf SetInfo.ParamInfo.DataType = "Integer" Then
          SetInfo.ChangeCodeEquivalentID = -1
        End If

      Case Else
        SetInfo.ChangeCodeEquivalentID = -1

    End Select
  End Sub


#End Region

#Region "Model Change Procedure"

  ''' <summary>
  ''' ObjID is a tag, which is turned into an array index, and an index of 0 means the object is not
  ''' found. After the object's change method runs, its definition check is rerun whatever error
  ''' flag came back. An ObjType other than junction or pipe returns chngerrNone with no change
  ''' made. In EXE mode a failing statement is skipped, and ErrFlag keeps its last value.
  ''' </summary>
  Friend Function ChangeObjectParams(ByRef ObjType As objtypesEnum, _
                                   ByRef ObjID As Integer, _
                                   ByRef PrameterID As ChangeParamsEnum, _
                                   ByRef ChangeCode As ChangeCodeEnum, _
                                   ByRef NewSingleParam As Single, _
                                   ByRef NewIntParam As Integer, _
                                   ByRef NewStringParam As String) As ChangeObjErrorEnum

    'Purpose: change parameters based on the designated change code
    'called by Model Change Utility
    'modeled after Process_SetObjectParams (FileIO_Mod.bas)


    If EXE_Mode Then On Error Resume Next
    Dim ParameterIndex As Integer, ObjIndex As Integer
    Dim ErrFlag As ChangeObjErrorEnum

    ErrFlag = chngerrNone

    Select Case ObjType
      Case objtypeJct 'Junctions
        'convert from tag to object code
        ObjIndex = JctIndexFromTag(ObjID)
        If ObjIndex = 0 Then
          ErrFlag = chngerrObjNotFound
        Else
          ' The definition check runs after the change, so the object's defined state reflects the
          ' new parameter value.
          With JctObj(ObjIndex)

            'Change parameters
            ErrFlag = .ChangeJctParams(PrameterID, _
                        ChangeCode, _
                        NewSingleParam, _
                        NewIntParam, _
                        NewStringParam)

            'Handle other book-keeping
            Call .IsJctDefined(False, True)

          End With
        End If

      Case objtypePipe 'Pipes
        ObjIndex = PipeIndexFromTag(ObjID)
        If ObjIndex = 0 Then
          ErrFlag = chngerrObjNotFound
        Else
          With PipeObj(ObjIndex)

            'Change parameters
            ErrFlag = .ChangePipeParams(PrameterID, _
                        ChangeCode, _
                        NewSingleParam, _
                        NewIntParam, _
                        NewStringParam)

            'Handle other book-keeping
            Call .IsPipeDefined(, True)

          End With
        End If
    End Select

    ' The error flag comes from the object's change method, or is chngerrObjNotFound when the tag
    ' lookup fails.
    ChangeObjectParams = ErrFlag

  End Function

  ''' <summary>
  ''' Turns a change error flag into a user-facing message. For an unlisted flag, Str puts a leading
  ''' space before a non-negative number, so flag 12 gives "Other error # 12".
  ''' </summary>
  Private Function GetChangeCodeErrorText(ByRef ErrFlag As ChangeObjErrorEnum) As String
    Dim TempStr As String

    If EXE_Mode Then On Error Resume Next

    Select Case ErrFlag
      Case chngerrObjNotFound
        TempStr = "Object not found"
      Case chngerrInvalidParamID
        TempStr = "Invalid parameter ID"
      Case chngerrParamConflict
        TempStr = "Parameter conflict"
      Case chngerrParamValueInvalid
        TempStr = "Invalid parameter value"
      Case chngerrChangeTypeInvalid
        TempStr = "Invalid change type"
      Case chngerrExcelDataInvalid
        TempStr = "Problem with data formating in Excel"
      Case chngerrParamNoUnits
        TempStr = "Parameter is not currently set in the model and/or has no units"
      Case chngerrScenarioNotFound
        TempStr = "Scenario not found in the model"
      Case chngerrScenarioNotUnique
        TempStr = "Scenario name is not unique in the model (use full scenario path name)"
      Case Else
        TempStr = "Other error #" & Str(ErrFlag)
    End Select

    GetChangeCodeErrorText = TempStr

  End Function

  ''' <summary>
  ''' Builds a phrase for a change code and appends ChangeValue only when it is not empty. Example:
  ''' chngAddValuePct with "10" gives "changed by 10 percent". String codes wrap the value in single
  ''' quotes. For an unlisted code, TempStr is never assigned and the result is Nothing.
  ''' </summary>
  Public Function GetChangeCodeText(ByRef ChangeCode As ChangeCodeEnum, Optional ByRef ChangeValue As String = "") As String
    Dim TempStr As String

    If EXE_Mode Then On Error Resume Next

    Select Case ChangeCode
      Case chngSetEqualTo, chngSetIntegerTo
        TempStr = "set equal to"
        If ChangeValue <> "" Then TempStr = TempStr & " " & ChangeValue
      Case chngAddValue, chngAddIntegerValue
        TempStr = "added"
        If ChangeValue <> "" Then TempStr = TempStr & " " & ChangeValue
        TempStr = TempStr & " to original value"
      Case chngAddValuePct
        TempStr = "changed by"
        If ChangeValue <> "" Then TempStr = TempStr & " " & ChangeValue
        TempStr = TempStr & " percent"
      Case chngSetStringTo
        TempStr = "set equal to"
        If ChangeValue <> "" Then TempStr = TempStr & " '" & ChangeValue & "'"
      Case chngAddString
        TempStr = "added"
        If ChangeValue <> "" Then TempStr = TempStr & " '" & ChangeValue & "'"
      Case chngDeleteString
        TempStr = "deleted"
        If ChangeValue <> "" Then TempStr = TempStr & " '" & ChangeValue & "'"
    End Select

    GetChangeCodeText = TempStr

  End Function

#End Region

#Region " Model Data pref form"

  ''' <summary>
  ''' Both colors are read from the ToolStripGradientBegin of the system toolstrip renderer's color
  ''' table, so the grid headers follow the toolstrip theme.
  ''' </summary>
  Friend Sub SetGridHeaderColorDefaults(ByRef TempHeaderColor As Color, ByRef TempFixedColor As Color)
    'in this instance, both fixed and header col will be the same color but separating in case they decide otherwise
    Dim grdTempHeaderColor As Color
    Dim grdTempFixedColor As Color

    Dim tstr As New RENVEVIAToolstripRendererSystem

    grdTempHeaderColor = tstr.ColorTable.ToolStripGradientBegin
    grdTempFixedColor = tstr.ColorTable.ToolStripGradientBegin

    TempHeaderColor = grdTempHeaderColor
    TempFixedColor = grdTempFixedColor
  End Sub

  ''' <summary>
  ''' Resets general pipe data and every junction type to their defaults first, then fills the
  ''' MDPref fields.
  ''' </summary>
  Friend Sub LoadMDDefaults()
    'This sub just sets all the model data preference defaults except for global pipe type settings and jct maxpres & min pres
    GeneralPipeDataObj.SetMDDefaults()
    AllJctTypeObj.SetMDDefaults()
    With MDPref
      .MDDisplayType = MDDisplayTypeEnum.mddisplaytypeCurrentOnly
      .NumScenarioColors = 3

      ' ReDim to NumScenarioColors creates indices 0 to 3. Index 0 is left unset and the three
      ' colors go in slots 1 to 3.
      ReDim .ScenarioColors(.NumScenarioColors)

      .ScenarioColors(1) = Color.LightBlue
      .ScenarioColors(2) = Color.Wheat
      .ScenarioColors(3) = Color.White

      Dim tempHeaderC As Color
      Dim tempFixedC As Color

      ' The header and fixed-column colors are fetched through ByRef locals and then copied into
      ' MDPref.
      SetGridHeaderColorDefaults(tempHeaderC, tempFixedC)

      .HeaderColor = tempHeaderC
      .FixedColColor = tempFixedC
      .ShowGridsBW = False

      .DataChangeColor = Color.LightGreen


      .DataChangeType = 1
      .PipeElevStyle = 0
      .ShowJctRawData = 0
      .ShowDesignAlerts = 0
      .ShowForceSets = 0
      .IncludeBillOfMaterials = 0
      .ShowJctConnectors = True

    End With
  End Sub

#End Region

End Module

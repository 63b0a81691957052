' Parses one junction's data line into this object in a fixed field order. A single cursor P runs
' through the Get...Data helpers, so each read starts where the previous one ended and the field
' order must match the writer exactly. The type comes first and may rebuild the internal type
' object. Pipes are then re-added from their tags, followed by placement, elevations, initial
' conditions and display flags, and then optional numbered blocks up to -999. The rest of the line
' goes to the internal type's parser, which starts at the cursor position this method leaves.
' LoadFlag stays raised for the whole read.
Option Strict Off
Option Explicit On

Partial Friend Class JunctionCommon

    ''' <summary>
    ''' Reads a junction's data line as BuildData writes it (the full form), then the type's data
    ''' through the internal type object, which must be of the line's type (InitializeJctType).
    ''' DataOnly keeps the workspace placement (icon and label positions, lock) as it is, for
    ''' scratch objects. DataStringVersion below 0 reads the type data at the line's own version.
    ''' </summary>
    Public Sub ParseData(ByRef DataString As String, ByVal DataOnly As Boolean, ByVal OrigFileAppNum As appNumbers, ByVal OrigFileVer As Single, ByVal DataStringVersion As Integer)
        ' P starts at 1 because Mid is 1-based, and every helper moves it forward. EF is the
        ' helpers' error flag, and only the block loop checks it.
        Dim P As Integer = 1, EF As Integer, I As Integer, N As Integer, S As String = "", F As Single
        Const Sep As Integer = 0
        ' In EXE_Mode a runtime error does not stop the read, and the following fields are still
        ' attempted from wherever P stands.
        If EXE_Mode Then On Error Resume Next
        LoadFlag = True

        GetIntegerData(DataString, P, Sep, N, EF)
        ' The type object is replaced only when none exists or the line's type differs. An object
        ' of the same type keeps its type object, and the type parser at the end overwrites that
        ' object's data.
        If mvarInternalType Is Nothing Or N <> JctType Then InitializeJctType(N)
        GetIntegerData(DataString, P, Sep, mvarNumber, EF)
        GetIntegerData(DataString, P, Sep, JctDataAppNum, EF)
        GetIntegerData(DataString, P, Sep, JctDataVersion, EF)
        GetStringData(DataString, P, Sep, mvarName, EF, True)
        GetIntegerData(DataString, P, Sep, N, EF)
        AddPipe(0, 0, True)
        For I = 1 To N
            Dim Tag As Integer
            ' N is the pipe count just read, so exactly N tags follow before the placement fields.
            GetIntegerData(DataString, P, Sep, Tag, EF)
            AddPipe(Tag, 0, True, True)
        Next
        'Room for as many pipes as the type takes, so pipes connected later find a place
        ReDim Preserve mvarPipeNumber(Math.Max(mvarMaxNumPipes, mvarNumberOfPipes))
        ' Center, label and lock values are read into locals and applied only when DataOnly is
        ' False. They are still read either way so that P stays aligned with the later fields.
        Dim CX, CY As Single
        GetSingleData(DataString, P, Sep, CX, EF)
        GetSingleData(DataString, P, Sep, CY, EF)
        GetSingleData(DataString, P, Sep, F, EF) : mvarImageSize = F
        GetIntegerData(DataString, P, Sep, IconRotation, EF)
        GetIntegerData(DataString, P, Sep, IconIndex, EF)
        ' Flags are stored as strings and turned into Booleans with CBoolean.
        GetStringData(DataString, P, Sep, S, EF, True) : Defined = CBoolean(S)
        Dim LockedValue As Boolean
        GetStringData(DataString, P, Sep, S, EF, True) : LockedValue = CBoolean(S)
        GetSingleData(DataString, P, Sep, mvarElevation, EF)
        GetSingleData(DataString, P, Sep, mvarElevationOut, EF)
        GetStringData(DataString, P, Sep, mvarElevationUnits, EF, True)
        GetIntegerData(DataString, P, Sep, SecondElevationUsed, EF)
        GetSingleData(DataString, P, Sep, XActual, EF)
        GetSingleData(DataString, P, Sep, YActual, EF)
        GetSingleData(DataString, P, Sep, ZActual, EF)
        GetStringData(DataString, P, Sep, ActualXYZUnits, EF, True)
        GetSingleData(DataString, P, Sep, DesignFactor, EF)
        GetIntegerData(DataString, P, Sep, mvarInitialPressureType, EF)
        GetDoubleData(DataString, P, Sep, mvarInitialPressure, EF)
        GetStringData(DataString, P, Sep, mvarInitialPressureUnits, EF, True)
        GetDoubleData(DataString, P, Sep, mvarInitialTemperature, EF)
        GetStringData(DataString, P, Sep, mvarInitialTemperatureUnits, EF, True)
        GetIntegerData(DataString, P, Sep, NumInitialConcentrations, EF)
        ' AddFluidComma is applied to text fields that may hold commas. The cost database and
        ' group names in block 3 are treated the same way.
        GetStringData(DataString, P, Sep, S, EF, True) : CustomName = AddFluidComma(S, True)
        GetStringData(DataString, P, Sep, RawDataFileName, EF, True)
        GetIntegerData(DataString, P, Sep, mvarSpecialCondition, EF)
        GetIntegerData(DataString, P, Sep, mvarModelStatus, EF)
        GetStringData(DataString, P, Sep, JctClosedBy, EF, True)
        GetIntegerData(DataString, P, Sep, WorkspaceID, EF)
        Dim LX, LY As Single
        GetSingleData(DataString, P, Sep, LX, EF)
        GetSingleData(DataString, P, Sep, LY, EF)
        GetSingleData(DataString, P, Sep, VRLabelX, EF)
        GetSingleData(DataString, P, Sep, VRLabelY, EF)
        GetIntegerData(DataString, P, Sep, ShowNameNum, EF)
        GetIntegerData(DataString, P, Sep, ShowOnWorkspace, EF)
        GetIntegerData(DataString, P, Sep, ShowInModelData, EF)
        GetIntegerData(DataString, P, Sep, ShowInOutput, EF)
        GetIntegerData(DataString, P, Sep, ShowOnVR, EF)
        'the notes may hold commas: their length comes first
        GetIntegerData(DataString, P, Sep, N, EF)
        ' Notes are cut by length instead of by separator. For example, a length of 12 takes 12
        ' characters starting at P, and P then moves 13, which skips the notes and the separator
        ' after them. A length of 0 gives empty notes and moves P by 1.
        mvarNotes = If(N > 0, Mid(DataString, P, N), "")
        P += N + 1

        'numbered blocks: 1 label settings, 2 knowledge base type, 3 costs, 4 transient output,
        '5 design alerts, -999 the end of the common data
        Do
            ' The loop stops on a read error, on the -999 end marker, or, through Case Else, on
            ' any block number it does not know.
            GetIntegerData(DataString, P, Sep, N, EF)
            If EF <> 0 Or N = -999 Then Exit Do
            Select Case N
                Case 1
                    GetStringData(DataString, P, Sep, S, EF, True) : WSLabelDefaultLocation = CBoolean(S)
                    GetStringData(DataString, P, Sep, S, EF, True) : WSLabelFontname = S
                    GetSingleData(DataString, P, Sep, F, EF) : WSLabelFontSize = F
                    GetStringData(DataString, P, Sep, S, EF, True) : WSLabelFontBold = If(CBoolean(S), 1, 0)
                    GetStringData(DataString, P, Sep, S, EF, True) : WSLabelFontItalic = If(CBoolean(S), 1, 0)
                    GetIntegerData(DataString, P, Sep, I, EF) : WSLabelColor = System.Drawing.ColorTranslator.FromOle(I)
                Case 2
                    GetIntegerData(DataString, P, Sep, KbaseComponentType, EF)
                Case 3
                    GetIntegerData(DataString, P, Sep, mvarNumCostDBsUsed, EF)
                    ' Each array is sized to its count and filled from index 1. A count of 0
                    ' leaves only the unused slot 0, and the loop does not run.
                    ReDim mvarCostDBDesc(mvarNumCostDBsUsed)
                    For I = 1 To mvarNumCostDBsUsed
                        GetStringData(DataString, P, Sep, S, EF, True) : mvarCostDBDesc(I) = AddFluidComma(S, True)
                    Next
                    ' Energy cost descriptions are present only for turbines. For any other type,
                    ' the next field is the cost multiplier count.
                    If JctType = GlobalDeclarations.JctTypeEnum.JctTurbine Then
                        GetIntegerData(DataString, P, Sep, mvarNumEnergyCostDBsUsed, EF)
                        ReDim mvarEnergyCostDBDesc(mvarNumEnergyCostDBsUsed)
                        For I = 1 To mvarNumEnergyCostDBsUsed
                            GetStringData(DataString, P, Sep, S, EF, True) : mvarEnergyCostDBDesc(I) = AddFluidComma(S, True)
                        Next
                    End If
                    GetIntegerData(DataString, P, Sep, mvarNumCostMults, EF)
                    GetStringData(DataString, P, Sep, mvarCostMultUnits, EF, True)
                    ReDim mvarCostMultType(mvarNumCostMults)
                    ReDim mvarCostMultValue(mvarNumCostMults)
                    For I = 1 To mvarNumCostMults
                        GetIntegerData(DataString, P, Sep, N, EF) : mvarCostMultType(I) = N
                        GetSingleData(DataString, P, Sep, mvarCostMultValue(I), EF)
                    Next
                    GetIntegerData(DataString, P, Sep, mvarNumMaxCostGps, EF)
                    ReDim mvarMaxCostGroupType(mvarNumMaxCostGps)
                    ReDim mvarMaxCostGroupName(mvarNumMaxCostGps)
                    For I = 1 To mvarNumMaxCostGps
                        GetIntegerData(DataString, P, Sep, N, EF) : mvarMaxCostGroupType(I) = N
                        GetStringData(DataString, P, Sep, S, EF, True) : mvarMaxCostGroupName(I) = AddFluidComma(S, True)
                    Next
                    GetIntegerData(DataString, P, Sep, NumService, EF)
                    GetStringData(DataString, P, Sep, ServiceUnits, EF, True)
                    GetSingleData(DataString, P, Sep, ServiceStart, EF)
                    GetSingleData(DataString, P, Sep, ServiceEnd, EF)
                Case 4
                    GetIntegerData(DataString, P, Sep, TransientOutput, EF)
                Case 5
                    GetIntegerData(DataString, P, Sep, NumDesignAlerts, EF)
                    ReDim mvarDesignAlertSetID(NumDesignAlerts)
                    ReDim mvarDesignAlertVersion(NumDesignAlerts)
                    ReDim mvarDesignAlertObjType(NumDesignAlerts)
                    For I = 1 To NumDesignAlerts
                        GetIntegerData(DataString, P, Sep, mvarDesignAlertSetID(I), EF)
                        GetIntegerData(DataString, P, Sep, mvarDesignAlertVersion(I), EF)
                        GetIntegerData(DataString, P, Sep, mvarDesignAlertObjType(I), EF)
                    Next
                Case Else
                    ' An unknown block's contents are not skipped. The type parser therefore
                    ' begins reading at the field right after that block number.
                    Exit Do
            End Select
        Loop

        If Not DataOnly Then
            ' These fields change only here, so a DataOnly read leaves the junction where it is on
            ' the workspace.
            CenterX = CX : CenterY = CY
            LabelX = LX : LabelY = LY
            Locked = LockedValue
        End If
        If mvarInternalType IsNot Nothing Then
            ' For example, DataStringVersion -1 parses the type data at JctDataVersion read from
            ' the line, while a value of 3 forces version 3.
            Dim Version As Integer = If(DataStringVersion < 0, JctDataVersion, DataStringVersion)
            ' The type data follows the common data in the same string, so it is parsed from P
            ' where the block loop stopped.
            mvarInternalType.ParseJctTypeData(DataString, P, Sep, False, Version, EF, OrigFileAppNum, OrigFileVer)
        End If
        'what was read is held, and written again, in the type's current form
        SetDataVersionFromType()
        ' LoadFlag is lowered only after the type data and version have been set.
        LoadFlag = False
    End Sub

End Class

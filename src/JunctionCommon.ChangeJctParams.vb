' Applies a single parameter-change request to a junction and checks a junction's pipe links for
' debugging. ChangeJctParams picks a branch by parameter ID. For each shared parameter it copies
' the current value into a temporary and lets a helper apply the requested change to that copy.
' The result is committed through the matching property only when the helper reports no error.
' Parameters it does not handle go to the type-specific object in mvarInternalType.
' dbgPrintPipeInfo walks the junction's pipe arrays and compares them against the PipeObj
' collection.
Imports System.Math

Partial Friend Class JunctionCommon

    'Internal reference to class specific to the type of junction

    Public Function ChangeJctParams(ByRef PrameterID As ChangeParamsEnum, _
                                       ByRef ChangeCode As ChangeCodeEnum, _
                                       ByRef NewSingleParam As Single, _
                                       ByRef NewIntParam As Integer, _
                                       ByRef NewStringParam As String, _
                                       Optional ByVal SetInfo As FileIO_Mod.APISetInfo = Nothing, _
                                       Optional ByVal NewUnitsParam As String = Nothing) As ChangeObjErrorEnum

        ' In EXE_Mode any runtime error is skipped and execution continues with the next
        ' statement, so the function returns whatever result code was last assigned.
        If EXE_Mode Then On Error Resume Next
        Dim TempSingle As Single
        Dim TempInteger As Integer
        Dim TempString As String

        ' Starts at success; each branch overwrites this only on rejection, and later checks read
        ' it back after each helper call.
        ChangeJctParams = ChangeObjErrorEnum.chngerrNone

        Select Case PrameterID
            Case ChangeParamsEnum.prmPipeDesignFctAddLoss
                ' allow addition loss factor unless this is the second elevation of a heater/cooler junction
                If Not JctType = 2 Then
                    ' The edit works on a copy, so a rejected change leaves mvarElevation
                    ' untouched.
                    TempSingle = mvarElevation
                    ' VB's Or evaluates both sides, and comparing a Nothing string with "None"
                    ' gives False, so the test is valid for both. Without caller units, the stored
                    ' units are kept, falling back to SolverUnits(0) only if they are not
                    ' recognised.
                    If NewUnitsParam Is Nothing Or NewUnitsParam = "None" Then
                        If Not UnitsExist(mvarElevationUnits) Then
                            mvarElevationUnits = SolverUnits(0)
                        End If
                    Else
                        ' Caller units are stored before the value is checked, so they stay in
                        ' place even if the value change is later rejected.
                        mvarElevationUnits = NewUnitsParam
                    End If
                    ' The helper combines ChangeCode and NewSingleParam into TempSingle and
                    ' reports through the result variable, which is tested next.
                    ChangeSingleValue(ChangeCode, NewSingleParam, TempSingle, ChangeJctParams)
                    If ChangeJctParams = ChangeObjErrorEnum.chngerrNone Then
                        If UnitsExist(mvarElevationUnits) Then
                            Elevation = TempSingle 'Call so that conversion can be done
                        Else
                            ' A value that changed cleanly is still discarded when its units are
                            ' not recognised.
                            ChangeJctParams = ChangeObjErrorEnum.chngerrParamNoUnits
                        End If
                    End If
                Else
                    ChangeJctParams = ChangeObjErrorEnum.chngerrParamConflict
                End If
            Case ChangeParamsEnum.prmPipeDesignFctHT
                If NewUnitsParam Is Nothing Or NewUnitsParam = "None" Then
                    If Not UnitsExist(mvarElevationUnits) Then
                        mvarElevationUnits = SolverUnits(0)
                    End If
                Else
                    mvarElevationUnits = NewUnitsParam
                End If
                ' Requires the second elevation to be in use and JctType not equal to 2; otherwise
                ' the request is reported as a conflict.
                If SecondElevationUsed And Not JctType = 2 Then
                    TempSingle = mvarElevationOut
                    ChangeSingleValue(ChangeCode, NewSingleParam, TempSingle, ChangeJctParams)
                    If ChangeJctParams = ChangeObjErrorEnum.chngerrNone Then
                        ElevationOut = TempSingle 'Call so that conversion is done
                    End If
                Else
                    ChangeJctParams = ChangeObjErrorEnum.chngerrParamConflict
                End If

            Case ChangeParamsEnum.prmPipeDesignFct
                TempSingle = DesignFactor
                ChangeSingleValue(ChangeCode, NewSingleParam, TempSingle, ChangeJctParams)
                If ChangeJctParams = ChangeObjErrorEnum.chngerrNone Then
                    ' Only strictly positive factors are kept: 1.2 is stored, while 0 or -0.5
                    ' returns chngerrParamValueInvalid with DesignFactor unchanged.
                    If TempSingle > 0 Then
                        DesignFactor = TempSingle
                    Else
                        ChangeJctParams = ChangeObjErrorEnum.chngerrParamValueInvalid
                    End If
                End If
            Case ChangeParamsEnum.prmPipeSpecialCond
                TempInteger = mvarSpecialCondition
                'If not blocking or nozzle
                If Not (TempInteger = -1) And Not (JctType = 11) Then
                    ChangeIntegerValue(ChangeCode, NewIntParam, TempInteger, ChangeJctParams)
                    If ChangeJctParams = ChangeObjErrorEnum.chngerrNone Then
                        ' The resolved TempInteger, not the raw NewIntParam, goes to the
                        ' type-specific object. SpecialCondition is set only if both this check
                        ' and the generic change succeed.
                        ChangeJctParams = mvarInternalType.ChangeJctSpecificParams(PrameterID, ChangeCode, NewSingleParam, TempInteger, NewStringParam)
                        If ChangeJctParams = ChangeObjErrorEnum.chngerrNone Then
                            SpecialCondition = TempInteger
                        End If
                    End If

                Else
                    ChangeJctParams = ChangeObjErrorEnum.chngerrParamValueInvalid
                End If

            Case ChangeParamsEnum.prmPipeName
                TempString = mvarName
                ChangeStringValue(ChangeCode, NewStringParam, TempString, ChangeJctParams)
                If ChangeJctParams = ChangeObjErrorEnum.chngerrNone Then
                    Name = TempString
                    ' After a rename the name display bit is switched on if it was off, and the
                    ' workspace label is redrawn.
                    If Not IsTextShownOnWksp(2) Then
                        'Set names to be shown (name being changed here)
                        PutBit(1, 2, ShowNameNum)
                    End If
                    UpdateJctLabel(True)
                Else
                    ' Any error from the string helper is replaced by chngerrParamValueInvalid.
                    ChangeJctParams = ChangeObjErrorEnum.chngerrParamValueInvalid
                End If

            Case ChangeParamsEnum.prmPipeInitialGuessFlowrate
                ' Not a typo!  The params defined for all junctions are too general and need to be genericized
                If NewUnitsParam Is Nothing Or NewUnitsParam = "None" Then
                    If Not UnitsExist(InitialPressureUnits) Then
                        InitialPressureUnits = SolverUnits(6)
                    End If
                Else
                    InitialPressureUnits = NewUnitsParam
                End If
                ' The stored initial value is narrowed with CSng because the shared helper works
                ' on Single values. Missing caller units fall back to SolverUnits(6).
                TempSingle = CSng(InitialPressure)
                ChangeSingleValue(ChangeCode, NewSingleParam, TempSingle, ChangeJctParams)
                If ChangeJctParams = ChangeObjErrorEnum.chngerrNone Then
                    If UnitsExist(InitialPressureUnits) Then
                        InitialPressure = TempSingle
                    Else
                        ' Unlike the elevation case, unrecognised units here give
                        ' chngerrParamValueInvalid rather than chngerrParamNoUnits.
                        ChangeJctParams = ChangeObjErrorEnum.chngerrParamValueInvalid
                    End If
                End If

            Case ComponentData.ChangeParamsEnum.prmJctCommInitialGuessTemperature
                If NewUnitsParam Is Nothing Or NewUnitsParam = "None" Then
                    If Not UnitsExist(InitialTemperatureUnits) Then
                        InitialTemperatureUnits = SolverUnits(7)
                    End If
                Else
                    InitialTemperatureUnits = NewUnitsParam
                End If
                ' Same pattern as the pressure guess, with SolverUnits(7) as the fallback units
                ' and InitialTemperature as the target.
                TempSingle = CSng(InitialTemperature)
                ChangeSingleValue(ChangeCode, NewSingleParam, TempSingle, ChangeJctParams)
                If ChangeJctParams = ChangeObjErrorEnum.chngerrNone Then
                    If UnitsExist(InitialTemperatureUnits) Then
                        InitialTemperature = TempSingle
                    Else
                        ChangeJctParams = ChangeObjErrorEnum.chngerrParamValueInvalid
                    End If
                End If

            Case Else
                    'If defined for junction, pass value to appropriate class
                    If JctType = 17 Then
                        ' Junction types 17, 8 and all others send the request, with the string
                        ' trimmed plus SetInfo and units, to the same call on the type-specific
                        ' object, whose result code is returned as is.
                        ChangeJctParams = mvarInternalType.ChangeJctSpecificParams(PrameterID, ChangeCode, NewSingleParam, NewIntParam, NewStringParam.Trim(), SetInfo, NewUnitsParam)
                    Else
                        If JctType = 8 Then
                            ChangeJctParams = mvarInternalType.ChangeJctSpecificParams(PrameterID, ChangeCode, NewSingleParam, NewIntParam, NewStringParam.Trim(), SetInfo, NewUnitsParam)
                        Else
                            ChangeJctParams = mvarInternalType.ChangeJctSpecificParams(PrameterID, ChangeCode, NewSingleParam, NewIntParam, NewStringParam.Trim(), SetInfo, NewUnitsParam)
                        End If
                    End If
        End Select

    End Function

    Private Sub CopyCostDataFrom(ByRef OtherJct As JunctionCommon)

    End Sub

    Public Sub dbgPrintPipeInfo(Optional ByRef IncludePipeObjRef As Boolean = True)
        Dim Refid As Integer
        Dim bNumberIsInValid As Boolean
        Dim bObjRefsAreInvalid As Boolean
        Dim i As Integer

        ' Pipe arrays are 1-based up to mvarNumberOfPipes; with zero pipes the loop body never
        ' runs.
        For i = 1 To mvarNumberOfPipes
            If mvarInternalType.JctHasPipeValues Then
                'OK
            End If

            'Now that the pipe list references a pipe collection (via an index and number) we want to
            ' test the validity of that link
            If IncludePipeObjRef Then
                ' The stored pipe number is mapped to a PipeObj index, which is then checked
                ' against this junction's own records.
                Refid = PipeIndexFromTag(mvarPipeNumber(i))
                With PipeObj(Refid)
                    ' Both flags are reset for every pipe so that a mismatch on one pipe does not
                    ' carry over to the next.
                    bObjRefsAreInvalid = False
                    bNumberIsInValid = False
                    ' Stored pipe numbers can be negative, so the absolute value is compared with
                    ' the pipe object's Number.
                    If Not (.Number = Abs(mvarPipeNumber(i))) Then bNumberIsInValid = True
                    ' Compares the freshly resolved index with the index cached in mvarPipeIndex
                    ' for the same slot.
                    If Not (Refid = mvarPipeIndex(i)) Then  'Is there a mismatch
                        bObjRefsAreInvalid = True
                    End If

                    If bNumberIsInValid Then
                    End If
                    If bObjRefsAreInvalid Then
                    End If
                End With
            Else
            End If
        Next i

    End Sub

End Class

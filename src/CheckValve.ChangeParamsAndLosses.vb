' Holds the parameter-editing, loss and bookkeeping methods of the check valve component, and
' reads and writes shared solver tables such as JctObj and PipeObj. ChangeJctSpecificParams takes
' a parameter ID, applies the change code through CommonNumbers, and stores the value only if it
' fits the current inertia model or loss type. CalcBaseArea sets the base flow area that
' UpdateLossFactor turns into a diameter. GetLossMultiplierFromDiameter then reads the
' loss-multiplier table at that diameter, scaled by the factor from SetLossMultDiamUnitFactor, so
' that factor must be set first. MakeTempJctTypeMDSettings snapshots the junction-type settings,
' which ResetJctTypeMDToTempSettings can restore later.
Option Strict Off
Option Explicit On

Imports System.Text

Partial Friend Class CheckValve
    ''' <summary>
    ''' Returns a ChangeObjErrorEnum status and changes a stored field only when the status is
    ''' chngerrNone. Most branches share one pattern: copy the current field into OldValue, let
    ''' ChangeSingleValue or ChangeIntegerValue apply ChangeCode to that copy and set ReturnStatus,
    ''' then write the copy back. A parameter that does not apply to the current ValveInertiaModel
    ''' or LossType returns chngerrParamConflict. An unknown PrameterID returns
    ''' chngerrInvalidParamID.
    ''' </summary>
    Function ChangeJctSpecificParams(ByRef PrameterID As ComponentData.ChangeParamsEnum, ByRef ChangeCode As ComponentData.ChangeCodeEnum, ByRef NewSingleParam As Single, ByRef NewIntParam As Integer, ByRef NewStringParam As String, Optional ByVal SetInfo As FileIO_Mod.APISetInfo = Nothing, Optional ByVal NewUnitsParam As String = Nothing) As ComponentData.ChangeObjErrorEnum

        'Purpose: To change a recognized Check Valve-specific parameter to a
        '         new value supplied in this procedure's arguments list.

        ' The function returns a "change status" of how successful the
        '  parameter change was.

        'The argument "NewIntParam" is used to send the new setting for parameters
        '  that require integer data types.  The argument "NewSingleParam"
        '  is used for single data types.  The argument "NewStringParam"
        '  is used for string data types and, although this should work
        '  in all cases, it is reserved only for cases where the type of
        '  data being supplied to the function is NOT a variable type.  If the data
        '  variable type is known before calling this procedure, the specific IntParam
        '  or SingleParam variables should be used.

        If EXE_Mode Then On Error Resume Next

        Dim ReturnStatus As ComponentData.ChangeObjErrorEnum
        Dim UnitsString As String
        Dim OldValue As Single
        Dim ValueIsOK As Boolean
        Dim i As Integer

        ' Starts as success, so any branch that never changes ReturnStatus reports no error.
        ReturnStatus = ComponentData.ChangeObjErrorEnum.chngerrNone

        Select Case PrameterID

            ' Checks the integer only: 0, 1 and 2 give chngerrNone, and any other value, such as 3
            ' or -1, gives chngerrParamValueInvalid.
            Case ComponentData.ChangeParamsEnum.prmPipeSpecialCond
                i = NewIntParam
                If i = 0 Or i = 1 Or i = 2 Then 'Accept 0 or 1 or 2
                    ReturnStatus = ComponentData.ChangeObjErrorEnum.chngerrNone
                Else
                    ReturnStatus = ComponentData.ChangeObjErrorEnum.chngerrParamValueInvalid
                End If

            Case ComponentData.ChangeParamsEnum.prmPipeOptLevel 'Optimization
                ' A valve whose OptimizeFlag is notApplicable rejects every optimization change,
                ' whatever the new value.
                If OptimizeFlag <> ComponentData.OptimizeLevel.notApplicable Then
                    'OK - check the value for validity
                    i = OptimizeFlag
                    ' i carries the current flag in and the changed value out. The range check
                    ' below runs only after the change code has succeeded.
                    CommonNumbers.ChangeIntegerValue(ChangeCode, NewIntParam, i, ReturnStatus)

                    If ReturnStatus = ComponentData.ChangeObjErrorEnum.chngerrNone Then
                        Select Case i

                            Case ComponentData.OptimizeLevel.none, ComponentData.OptimizeLevel.flow, ComponentData.OptimizeLevel.pressure 'The valid values
                                OptimizeFlag = i 'OK

                            Case Else
                                ReturnStatus = ComponentData.ChangeObjErrorEnum.chngerrParamValueInvalid
                        End Select
                    End If

                Else
                    ReturnStatus = ComponentData.ChangeObjErrorEnum.chngerrParamValueInvalid
                End If

            Case ComponentData.ChangeParamsEnum.prmJctCheckVlvLossValue
                ' The user loss value can be edited only for LossType 0, 1 or 7. Any other loss
                ' type returns a conflict.
                Select Case LossType
                    Case 0, 1, 7
                        OldValue = Me.LossValueUser

                        ' If the change fails, the status from ChangeSingleValue is kept as it is,
                        ' and the stored loss value stays unchanged.
                        CommonNumbers.ChangeSingleValue(ChangeCode, NewSingleParam, OldValue, ReturnStatus)

                        If ReturnStatus = ComponentData.ChangeObjErrorEnum.chngerrNone Then
                            ' A positive result is always accepted. Zero is accepted only when
                            ' LossType is 1. For example, a new value of 0 with LossType 0 gives
                            ' chngerrParamValueInvalid, and so does a negative value for any loss
                            ' type.
                            If OldValue > 0 Then
                                Me.LossValueUser = OldValue 'OK
                            ElseIf OldValue = 0 And Me.LossType = 1 Then
                                Me.LossValueUser = OldValue
                            Else
                                ReturnStatus = ComponentData.ChangeObjErrorEnum.chngerrParamValueInvalid
                            End If
                        End If

                    Case Else
                        ReturnStatus = ComponentData.ChangeObjErrorEnum.chngerrParamConflict
                End Select

            Case ComponentData.ChangeParamsEnum.prmJctCheckVlvFBArea
                ' The disk area is stored in a different field for each inertia model:
                ' DiskAreaUser for swing check and DiskAreaUser_Trans for translating disk.
                Select Case ValveInertiaModel
                    Case checkvalveInertiaType.SwingCheck
                        OldValue = DiskAreaUser

                        ' Any failure reported by ChangeSingleValue is replaced below with
                        ' chngerrParamValueInvalid. This mapping repeats in the inertia-model
                        ' branches that follow.
                        CommonNumbers.ChangeSingleValue(ChangeCode, NewSingleParam, OldValue, ReturnStatus)

                        If ReturnStatus = ComponentData.ChangeObjErrorEnum.chngerrNone Then
                            DiskAreaUser = OldValue 'OK
                        Else
                            ReturnStatus = ComponentData.ChangeObjErrorEnum.chngerrParamValueInvalid
                        End If

                    Case checkvalveInertiaType.TranslatingDisk
                        OldValue = DiskAreaUser_Trans

                        CommonNumbers.ChangeSingleValue(ChangeCode, NewSingleParam, OldValue, ReturnStatus)

                        If ReturnStatus = ComponentData.ChangeObjErrorEnum.chngerrNone Then
                            DiskAreaUser_Trans = OldValue 'OK
                        Else
                            ReturnStatus = ComponentData.ChangeObjErrorEnum.chngerrParamValueInvalid
                        End If

                    Case Else
                        ReturnStatus = ComponentData.ChangeObjErrorEnum.chngerrParamConflict
                End Select

            Case ComponentData.ChangeParamsEnum.prmJctCheckVlvEstVelDecelerationInterval
                ' The deceleration window applies only to the CloseOnDeceleration model.
                If ValveInertiaModel = checkvalveInertiaType.CloseOnDeceleration Then
                    OldValue = DecelWindowSize

                    CommonNumbers.ChangeSingleValue(ChangeCode, NewSingleParam, OldValue, ReturnStatus)

                    If ReturnStatus = ComponentData.ChangeObjErrorEnum.chngerrNone Then
                        DecelWindowSize = OldValue 'OK
                    Else
                        ReturnStatus = ComponentData.ChangeObjErrorEnum.chngerrParamValueInvalid
                    End If
                Else
                    ReturnStatus = ComponentData.ChangeObjErrorEnum.chngerrParamConflict
                End If

            Case ComponentData.ChangeParamsEnum.prmJctCheckVlvFBSwingDistanceToCG
                ' The distance to the centre of gravity applies only to the swing check model.
                If ValveInertiaModel = checkvalveInertiaType.SwingCheck Then
                    OldValue = LengthToCGUser

                    CommonNumbers.ChangeSingleValue(ChangeCode, NewSingleParam, OldValue, ReturnStatus)

                    If ReturnStatus = ComponentData.ChangeObjErrorEnum.chngerrNone Then
                        LengthToCGUser = OldValue 'OK
                    Else
                        ReturnStatus = ComponentData.ChangeObjErrorEnum.chngerrParamValueInvalid
                    End If
                Else
                    ReturnStatus = ComponentData.ChangeObjErrorEnum.chngerrParamConflict
                End If

            Case ComponentData.ChangeParamsEnum.prmJctCheckVlvCustomVelForwardCloseVelocity
                ' The units are set before the model check. When no units are supplied, or the
                ' text is "None", existing valid units are kept and only missing units fall back
                ' to a SolverUnits default. Because of this order, the units can change even when
                ' the value itself is then rejected with a conflict.
                If NewUnitsParam Is Nothing Or NewUnitsParam = "None" Then
                    If Not CommonStrings.UnitsExist(CloseVelocityUnits) Then
                        'Set to default units
                        CloseVelocityUnits = SolverUnits(3)
                    End If
                Else
                    CloseVelocityUnits = NewUnitsParam
                End If

                ' The forward close velocity is stored only for the Traditional model.
                If ValveInertiaModel = checkvalveInertiaType.Traditional Then
                    OldValue = CloseVelocity

                    CommonNumbers.ChangeSingleValue(ChangeCode, NewSingleParam, OldValue, ReturnStatus)

                    If ReturnStatus = ComponentData.ChangeObjErrorEnum.chngerrNone Then
                        CloseVelocity = OldValue 'OK
                    Else
                        ReturnStatus = ComponentData.ChangeObjErrorEnum.chngerrParamValueInvalid
                    End If
                Else
                    ReturnStatus = ComponentData.ChangeObjErrorEnum.chngerrParamConflict
                End If

            Case ComponentData.ChangeParamsEnum.prmJctCheckVlvFBSwingInertia
                ' The same units rule applies here: caller units replace DiskInertiaUserUnits, and
                ' otherwise a SolverUnits default is used only if the current units do not exist.
                If NewUnitsParam Is Nothing Or NewUnitsParam = "None" Then
                    If Not CommonStrings.UnitsExist(DiskInertiaUserUnits) Then
                        'Set to default units
                        DiskInertiaUserUnits = SolverUnits(32)
                    End If
                Else
                    DiskInertiaUserUnits = NewUnitsParam
                End If

                ' The disk inertia is stored only for the swing check model.
                If ValveInertiaModel = checkvalveInertiaType.SwingCheck Then
                    OldValue = DiskInertiaUser

                    CommonNumbers.ChangeSingleValue(ChangeCode, NewSingleParam, OldValue, ReturnStatus)

                    If ReturnStatus = ComponentData.ChangeObjErrorEnum.chngerrNone Then
                        DiskInertiaUser = OldValue 'OK
                    Else
                        ReturnStatus = ComponentData.ChangeObjErrorEnum.chngerrParamValueInvalid
                    End If
                Else
                    ReturnStatus = ComponentData.ChangeObjErrorEnum.chngerrParamConflict
                End If

            Case ComponentData.ChangeParamsEnum.prmJctCheckVlvFBTransMaxLength
                ' The maximum travel length applies only to the translating disk model.
                If ValveInertiaModel = checkvalveInertiaType.TranslatingDisk Then
                    OldValue = MaxTravelLengthUser

                    CommonNumbers.ChangeSingleValue(ChangeCode, NewSingleParam, OldValue, ReturnStatus)

                    If ReturnStatus = ComponentData.ChangeObjErrorEnum.chngerrNone Then
                        MaxTravelLengthUser = OldValue 'OK
                    Else
                        ReturnStatus = ComponentData.ChangeObjErrorEnum.chngerrParamValueInvalid
                    End If
                Else
                    ReturnStatus = ComponentData.ChangeObjErrorEnum.chngerrParamConflict
                End If

            Case ComponentData.ChangeParamsEnum.prmJctCheckVlvEstVelMinVelocityToOpen
                ' The units are updated first, as in the other unit-bearing parameters, so they
                ' can change even when a conflict is returned below.
                If NewUnitsParam Is Nothing Or NewUnitsParam = "None" Then
                    If Not CommonStrings.UnitsExist(MinFullOpenVelocityUserUnits) Then
                        'Set to default units
                        MinFullOpenVelocityUserUnits = SolverUnits(3)
                    End If
                Else
                    MinFullOpenVelocityUserUnits = NewUnitsParam
                End If

                ' Both conditions must hold: the CloseOnDeceleration model and non-dimensional
                ' performance data. For example, CloseOnDeceleration with any other
                ' PerformanceDataType returns chngerrParamConflict.
                If ValveInertiaModel = checkvalveInertiaType.CloseOnDeceleration And PerformanceDataType = checkvalvePerformanceDataType.NonDimensional Then
                    OldValue = MinFullOpenVelocityUser

                    CommonNumbers.ChangeSingleValue(ChangeCode, NewSingleParam, OldValue, ReturnStatus)

                    If ReturnStatus = ComponentData.ChangeObjErrorEnum.chngerrNone Then
                        MinFullOpenVelocityUser = OldValue 'OK
                    Else
                        ReturnStatus = ComponentData.ChangeObjErrorEnum.chngerrParamValueInvalid
                    End If
                Else
                    ReturnStatus = ComponentData.ChangeObjErrorEnum.chngerrParamConflict
                End If

            Case ComponentData.ChangeParamsEnum.prmJctCheckVlvCustomVelPressureToOpen
                ' The units for the opening pressure difference follow the same rule: caller units
                ' win, and otherwise a default is used only when none exist.
                If NewUnitsParam Is Nothing Or NewUnitsParam = "None" Then
                    If Not CommonStrings.UnitsExist(DeltaPressureUnits) Then
                        'Set to default units
                        DeltaPressureUnits = SolverUnits(6)
                    End If
                Else
                    DeltaPressureUnits = NewUnitsParam
                End If

                ' The pressure to open is stored only for the Traditional model.
                If ValveInertiaModel = checkvalveInertiaType.Traditional Then
                    OldValue = DeltaPressure

                    CommonNumbers.ChangeSingleValue(ChangeCode, NewSingleParam, OldValue, ReturnStatus)

                    If ReturnStatus = ComponentData.ChangeObjErrorEnum.chngerrNone Then
                        DeltaPressure = OldValue 'OK
                    Else
                        ReturnStatus = ComponentData.ChangeObjErrorEnum.chngerrParamValueInvalid
                    End If
                Else
                    ReturnStatus = ComponentData.ChangeObjErrorEnum.chngerrParamConflict
                End If

            Case ComponentData.ChangeParamsEnum.prmJctCheckVlvFBSpringConst
                Select Case Me.ValveInertiaModel
                    Case CheckValve.checkvalveInertiaType.SwingCheck
                        ' For swing check, the spring constant can be changed only if
                        ' SpringConstantUserUnits already exist; otherwise a conflict is returned.
                        ' The translating-disk branch below has no such units check.
                        If CommonStrings.UnitsExist(SpringConstantUserUnits) Then
                            OldValue = SpringConstantUser

                            CommonNumbers.ChangeSingleValue(ChangeCode, NewSingleParam, OldValue, ReturnStatus)

                            If ReturnStatus = ComponentData.ChangeObjErrorEnum.chngerrNone Then
                                SpringConstantUser = OldValue 'OK
                            Else
                                ReturnStatus = ComponentData.ChangeObjErrorEnum.chngerrParamValueInvalid
                            End If
                        Else
                            ReturnStatus = ComponentData.ChangeObjErrorEnum.chngerrParamConflict
                        End If

                    Case CheckValve.checkvalveInertiaType.TranslatingDisk
                        OldValue = SpringConstantUser_Trans

                        CommonNumbers.ChangeSingleValue(ChangeCode, NewSingleParam, OldValue, ReturnStatus)

                        If ReturnStatus = ComponentData.ChangeObjErrorEnum.chngerrNone Then
                            SpringConstantUser_Trans = OldValue 'OK
                        Else
                            ReturnStatus = ComponentData.ChangeObjErrorEnum.chngerrParamValueInvalid
                        End If

                    Case Else
                        ReturnStatus = ComponentData.ChangeObjErrorEnum.chngerrParamConflict
                End Select

            Case ComponentData.ChangeParamsEnum.prmJctCheckVlvFBTransSpringForce
                ' The units for the valve-closed force are resolved before the model check, so
                ' they can change even when the value is rejected.
                If NewUnitsParam Is Nothing Or NewUnitsParam = "None" Then
                    If Not CommonStrings.UnitsExist(ValveClosedForceUserUnits) Then
                        'Set to default units
                        ValveClosedForceUserUnits = SolverUnits(36) 'lbf
                    End If
                Else
                    ValveClosedForceUserUnits = NewUnitsParam
                End If

                ' The closed force applies only to the translating disk model.
                If ValveInertiaModel = checkvalveInertiaType.TranslatingDisk Then
                    OldValue = ValveClosedForceUser

                    CommonNumbers.ChangeSingleValue(ChangeCode, NewSingleParam, OldValue, ReturnStatus)

                    If ReturnStatus = ComponentData.ChangeObjErrorEnum.chngerrNone Then
                        ValveClosedForceUser = OldValue 'OK
                    Else
                        ReturnStatus = ComponentData.ChangeObjErrorEnum.chngerrParamValueInvalid
                    End If
                Else
                    ReturnStatus = ComponentData.ChangeObjErrorEnum.chngerrParamConflict
                End If

            Case ComponentData.ChangeParamsEnum.prmJctCheckVlvFBSwingSpringTorque
                ' The torque units are resolved first, in the same way as the other unit-bearing
                ' parameters.
                If NewUnitsParam Is Nothing Or NewUnitsParam = "None" Then
                    If Not CommonStrings.UnitsExist(ValveClosedTorqueUserUnits) Then
                        'Set to default units
                        ValveClosedTorqueUserUnits = SolverUnits(33) 'lbf-ft
                    End If
                Else
                    ValveClosedTorqueUserUnits = NewUnitsParam
                End If

                ' Besides the swing check model, this requires SpringConstantUserUnits to exist,
                ' which is the same gate the spring-constant branch uses. The torque's own units
                ' are not checked here.
                If Me.ValveInertiaModel = checkvalveInertiaType.SwingCheck And CommonStrings.UnitsExist(Me.SpringConstantUserUnits) Then
                    OldValue = ValveClosedTorqueUser

                    CommonNumbers.ChangeSingleValue(ChangeCode, NewSingleParam, OldValue, ReturnStatus)

                    If ReturnStatus = ComponentData.ChangeObjErrorEnum.chngerrNone Then
                        ValveClosedTorqueUser = OldValue 'OK
                    Else
                        ReturnStatus = ComponentData.ChangeObjErrorEnum.chngerrParamValueInvalid
                    End If
                Else
                    ReturnStatus = ComponentData.ChangeObjErrorEnum.chngerrParamConflict
                End If

            Case ComponentData.ChangeParamsEnum.prmJctCheckVlvFBWeight
                ' As with the disk area, the disk weight uses a separate field for each inertia
                ' model, and any other model returns a conflict.
                Select Case ValveInertiaModel
                    Case checkvalveInertiaType.SwingCheck
                        OldValue = DiskWeightUser

                        CommonNumbers.ChangeSingleValue(ChangeCode, NewSingleParam, OldValue, ReturnStatus)

                        If ReturnStatus = ComponentData.ChangeObjErrorEnum.chngerrNone Then
                            DiskWeightUser = OldValue
                        Else
                            ReturnStatus = ComponentData.ChangeObjErrorEnum.chngerrParamValueInvalid
                        End If

                    Case checkvalveInertiaType.TranslatingDisk
                        OldValue = DiskWeightUser_Trans

                        CommonNumbers.ChangeSingleValue(ChangeCode, NewSingleParam, OldValue, ReturnStatus)

                        If ReturnStatus = ComponentData.ChangeObjErrorEnum.chngerrNone Then
                            DiskWeightUser_Trans = OldValue
                        Else
                            ReturnStatus = ComponentData.ChangeObjErrorEnum.chngerrParamValueInvalid
                        End If

                    Case Else
                        ReturnStatus = ComponentData.ChangeObjErrorEnum.chngerrParamConflict
                End Select

            Case ComponentData.ChangeParamsEnum.prmJctCheckVlvXt
                ' Xt shares the RestrictedArea field with CdA below. Xt is editable for Cv and Kv
                ' loss types, and CdA for loss coefficient and F-factor loss types, so only one
                ' meaning applies at a time.
                Select Case LossType
                    Case checkvalveLossType.Cvfactor, checkvalveLossType.KvFactor
                        OldValue = RestrictedArea

                        CommonNumbers.ChangeSingleValue(ChangeCode, NewSingleParam, OldValue, ReturnStatus)

                        If ReturnStatus = ComponentData.ChangeObjErrorEnum.chngerrNone Then
                            ' The new value must be strictly positive. Zero or a negative result
                            ' gives chngerrParamValueInvalid, and RestrictedArea keeps its old
                            ' value.
                            If OldValue > 0 Then
                                RestrictedArea = OldValue 'OK
                            Else
                                ReturnStatus = ComponentData.ChangeObjErrorEnum.chngerrParamValueInvalid
                            End If
                        End If

                    Case Else
                        ReturnStatus = ComponentData.ChangeObjErrorEnum.chngerrParamConflict
                End Select

            Case ComponentData.ChangeParamsEnum.prmJctCheckVlvCdA
                ' RestrictedAreaUnits are updated even when the loss type rejects CdA further
                ' down.
                If NewUnitsParam Is Nothing Or NewUnitsParam = "None" Then
                    If Not CommonStrings.UnitsExist(RestrictedAreaUnits) Then
                        'Set to default units
                        RestrictedAreaUnits = SolverUnits(1) 'ft^2
                    End If
                Else
                    RestrictedAreaUnits = NewUnitsParam
                End If

                Select Case LossType
                    Case checkvalveLossType.LossCoeff, checkvalveLossType.Ffactor
                        OldValue = RestrictedArea

                        CommonNumbers.ChangeSingleValue(ChangeCode, NewSingleParam, OldValue, ReturnStatus)

                        If ReturnStatus = ComponentData.ChangeObjErrorEnum.chngerrNone Then
                            ' The same strictly positive rule applies as for Xt. A failure from
                            ' ChangeSingleValue keeps its own status.
                            If OldValue > 0 Then
                                RestrictedArea = OldValue 'OK
                            Else
                                ReturnStatus = ComponentData.ChangeObjErrorEnum.chngerrParamValueInvalid
                            End If
                        End If

                    Case Else
                        ReturnStatus = ComponentData.ChangeObjErrorEnum.chngerrParamConflict
                End Select

            Case Else

                ReturnStatus = ComponentData.ChangeObjErrorEnum.chngerrInvalidParamID

        End Select

        ' Returns the status as set by the single branch that ran.
        ChangeJctSpecificParams = ReturnStatus

    End Function

    Function RemoveNonCustomData(ByRef InString As String) As String

        ' While EXE_Mode is set, runtime errors are skipped, and execution continues with the next
        ' statement.
        If EXE_Mode Then On Error Resume Next

        ' Returns the input text unchanged; no content is removed here.
        RemoveNonCustomData = InString

    End Function

    Sub AddConstraint(ByRef Name As String)

        If EXE_Mode Then On Error Resume Next

        ' A null or empty name is ignored, so the constraint count does not change. No check for
        ' duplicates is made, so the same name can be added more than once.
        If String.IsNullOrEmpty(Name) Then Exit Sub

        'Increment constraint ID and add to arrays
        mvarNumConstraints += 1
        ' Constraint names are stored from index 1 up to mvarNumConstraints. The array is resized
        ' to the new count, and Preserve keeps the names already there.
        ReDim Preserve mvarConstraintName(mvarNumConstraints)
        mvarConstraintName(mvarNumConstraints) = Name.Trim
    End Sub

    Sub AddTransientData(ByRef Index As Integer, ByRef Time As Single, ByRef Trans As Single)

        If EXE_Mode Then On Error Resume Next

        Dim i As Integer

        ' Adds one time/value point to the transient curve chosen by Index. GetTransientTextData
        ' reads index 0 as the opening curve and index 1 as the closing curve. The result of
        ' AddXYData is not used afterwards.
        i = mvarTransientData(Index).AddXYData(Time, Trans, 1, -2, False)
    End Sub

    Sub UpdateLossFactor(Optional ByRef diaChangeType As GlobalDeclarations.diaChangeEnum = GlobalDeclarations.diaChangeEnum.diaInput)

        Dim LocalDiamFt As Single
        Dim AreaRatio As Single
        Dim JctIndex As Integer

        ' ParentJctIndex can be negative, so its absolute value is used. An index of 0 means there
        ' is no parent junction, and the method returns without changing the multiplier.
        JctIndex = System.Math.Abs(Me.ParentJctIndex)
        If JctIndex = 0 Then Exit Sub

        ' When the base area is zero or less, the existing loss multiplier is left as it is.
        If Me.mvarBaseAreaSqFt > 0 Then
            'Update loss factor
            With JctObj(JctIndex)
                AreaRatio = .BaseAreaRatio
                ' Gets the local diameter in feet by dividing the base area by the junction's
                ' BaseAreaRatio and solving A = pi*D^2/4. For example, a base area of 0.7854 ft²
                ' with a ratio of 1 gives sqrt(4*0.7854/3.1415927) = 1 ft.
                LocalDiamFt = System.Math.Sqrt(4 * Me.mvarBaseAreaSqFt / AreaRatio / 3.1415927)
            End With

            Me.mvarLossMultiplierValue = GetLossMultiplierFromDiameter(LocalDiamFt)

            ' A multiplier of zero or less from the table is replaced with 1, so the loss is left
            ' unscaled.
            If Me.mvarLossMultiplierValue <= 0 Then
                Me.mvarLossMultiplierValue = 1.0#
            End If
        End If

    End Sub


    Sub SetSolverLossValue(ByRef NewValue As Double)
        ' Only the Cv, Kv and loss-coefficient types store the new value. For any other LossType,
        ' mvarSolverLossValue keeps its previous value.
        Select Case LossType
            Case checkvalveLossType.Cvfactor
                'CV
                mvarSolverLossValue = NewValue

            Case checkvalveLossType.KvFactor
                'KV
                mvarSolverLossValue = NewValue

            Case checkvalveLossType.LossCoeff
                'K
                mvarSolverLossValue = NewValue
        End Select
    End Sub

    Function GetLossMultiplierFromDiameter(ByRef LocalDiamFt As Single) As Single

        If EXE_Mode Then On Error Resume Next

        Dim DiamFactor As Single
        Dim LossMult As Single

        ' Converts the diameter from feet into the X units of the multiplier table. The factor
        ' comes from SetLossMultDiamUnitFactor, so that must run before this method.
        DiamFactor = lossMultDiamUnitFactor * LocalDiamFt

        ' Looks up the multiplier by interpolating the first Y column of mvarLossMultipliers at
        ' the converted diameter.
        LossMult = Me.mvarLossMultipliers.GetInterpolatedValue(DiamFactor, 1, True, False, 0)

        ' A result below the threshold from GetSpecialOutputFlags(0, True) is replaced with the
        ' value from GetSpecialOutputFlags(3, False). Only results at or above that threshold
        ' reach the negative check, which clamps them to 0.
        If LossMult < GetSpecialOutputFlags(0, True) Then
            'Limit the returned value to a minimum
            GetLossMultiplierFromDiameter = CSng(GetSpecialOutputFlags(3, False))
        Else
            If LossMult < 0 Then
                GetLossMultiplierFromDiameter = 0
            Else
                GetLossMultiplierFromDiameter = LossMult
            End If
        End If

    End Function

    ''' <summary>
    ''' Returns an equivalent K for the valve at pipe velocity V_FPS. It returns 0 when the junction
    ''' has no first pipe, when that pipe's reduced area is not positive, or when LossType is not 1,
    ''' 2, 3 or 7.
    ''' </summary>
    Function GetEquivalentK(ByVal V_FPS As Single) As Single

        Dim FlowCFS As Double
        Dim ConstantArray(4) As Single 'The curve fit constants
        Dim Index As Integer
        Dim rho As Single
        Dim i As Integer
        Dim LDataSetIndex As Integer

        'Get necessary solver variables; the table is allocated only when missing or resized, so other
        ' junctions' constants are kept
        If JctConstant Is Nothing OrElse JctConstant.GetUpperBound(0) <> MaxJctIndex Then ReDim JctConstant(MaxJctIndex, 4)

        GetEquivalentK = 0.0#

        Index = JctObj(ParentJctIndex).PipeIndex(1)
        If Index = 0 Then
            'Not connected to a pipe
            Exit Function
        End If

        'Get the flow area
        If PipeObj(Index).Area(GlobalDeclarations.diaChangeEnum.diaSolverReduced) <= 0 Then
            Exit Function
        End If

        ' With constant fluid properties, the density comes from the system data and is converted
        ' to lbm/ft³, or set to 62.375 if no density units exist. Otherwise the first pipe's own
        ' density is used, also converted.
        If ComponentData.SystemData.VariableProperties = FluidPropertiesEnum.constant Then
            If Not CommonStrings.UnitsExist(ComponentData.SystemData.DensityUnits) Then
                'Default to Fresh Water
                rho = 62.375
            Else
                rho = ComponentData.SystemData.Density * Convert_To_lbm_ft3(ComponentData.SystemData.DensityUnits)
            End If

        Else

            rho = PipeObj(Index).FluidDensity * Convert_To_lbm_ft3(PipeObj(Index).FluidDensityUnits)
        End If

        ' Multiplies the velocity by the reduced pipe area and the density. This product is the
        ' flow argument passed to FindKFactor.
        FlowCFS = V_FPS * PipeObj(Index).Area(GlobalDeclarations.diaChangeEnum.diaSolverReduced) * rho

        Select Case LossType
            Case 1, 7
                ' For loss types 1 and 7, the input loss value is scaled by the square of the
                ' junction area ratio. For example, a loss value of 2 with BaseAreaRatio 0.5 gives
                ' 2/0.25 = 8.
                GetEquivalentK = (LossValue(GlobalDeclarations.diaChangeEnum.diaInput) / JctObj(ParentJctIndex).BaseAreaRatio ^ 2)

            Case 2, 3
                'Initialize the density to the current standard condition density in the solver
                'Do not use the D_Array value for this as it is not initialized
                JctObj(ParentJctIndex).rho = rho
                PipeObj(Index).rho = rho 'To be safe

                ' With a curve fit, the five fitted constants (indices 0 to 4) are copied and
                ' passed to SetupJctVarLoss before FindKFactor. Without one, the junction's raw
                ' data set is converted to solver units if it is found (index > 0), and
                ' FindKFactor is then called.
                If Me.CurveFitType <> checkvalveCurveFitMethod.NotApplicable Then
                    For i = 0 To 4
                        ConstantArray(i) = CurveFitConstant(i)
                    Next i

                    SetupJctVarLoss(Me.ParentJctIndex, Me.LossType, Me.FlowType, Me.FlowUnits, Me.PressureType, Me.PressureUnits, ConstantArray)

                    'Find K factor here.
                    GetEquivalentK = FindKFactor(Me.ParentJctIndex, Me.LossType, Me.FlowType, FlowCFS, Index, -1.0#, False)

                ElseIf Me.CurveFitType = checkvalveCurveFitMethod.NotApplicable Then
                    LDataSetIndex = ComponentData.RawDataManager.GetDataSetIndex(JctObj(Me.ParentJctIndex).RawDataFileName)
                    If LDataSetIndex > 0 Then ComponentData.RawDataManager(LDataSetIndex).SetupArraysInSolverUnits(-1.0!, -1.0!, -1.0!, False, -1)
                    'Find K factor here.
                    GetEquivalentK = FindKFactor(Me.ParentJctIndex, Me.LossType, Me.FlowType, FlowCFS, Index, -1.0#, False)

                End If
        End Select

    End Function

    Sub SetLossMultDiamUnitFactor()
        Dim ds As RawDataSet
        'This function sets the local multiplied loss geometry conversion factor to solver units (if UnitsExist).

        ds = mvarLossMultipliers
        With ds
            ' The factor converts feet into the table's X units. When the table has no units, a
            ' factor of 1 is used, so diameters are read as feet.
            If CommonStrings.UnitsExist(.XUnits) Then
                lossMultDiamUnitFactor = Convert_From_Feet(.XUnits)
            Else
                lossMultDiamUnitFactor = 1.0#
            End If
        End With
        ' Releases only the local reference; mvarLossMultipliers itself is kept.
        ds = Nothing

    End Sub

    Private Sub CalcBaseArea()

        ' Does nothing while LoadFlag is set, and also when there is no parent junction, so the
        ' base area is left unchanged.
        If LoadFlag Then Exit Sub

        Dim PipeTag As Integer
        Dim PipeIndex As Integer
        Dim JctIndex As Integer
        Dim LocalArea As Single
        Dim OldArea As Single

        ' -1 stays the result when units are missing, when no connected pipe is found, or when the
        ' base area type matches none of the cases. In each of these cases -1 is stored below if
        ' it differs from the old area.
        LocalArea = -1.0!
        OldArea = Me.BaseAreaSqFt

        JctIndex = System.Math.Abs(Me.ParentJctIndex)
        If JctIndex = 0 Then Exit Sub

        Select Case mvarBaseAreaType

            Case ComponentData.BaseAreaType.Analog
                If CommonStrings.UnitsExist(mvarBaseAreaUnits) Then
                    LocalArea = mvarBaseAreaValue * Convert_To_Feet_Squared(mvarBaseAreaUnits)
                End If

            Case ComponentData.BaseAreaType.DiameterAnalog
                'Diameter is the input value
                If CommonStrings.UnitsExist(mvarBaseAreaUnits) Then
                    ' Treats the input as a diameter: converts it to feet, then area =
                    ' 0.785398175*D^2. For example, 2 in is 0.1667 ft and gives about 0.0218 ft².
                    LocalArea = 0.785398175 * (mvarBaseAreaValue * Convert_To_Feet(mvarBaseAreaUnits)) ^ 2
                End If

            Case ComponentData.BaseAreaType.Piping, ComponentData.BaseAreaType.PipingReduced
                'The local pipe model.  Find the connected piping area
                PipeTag = System.Math.Abs(JctObj(JctIndex).PipeNumber(1))
                PipeIndex = PipeIndexFromTag(PipeTag)
                If PipeIndex <> 0 Then
                    If mvarBaseAreaType = ComponentData.BaseAreaType.Piping Then
                        LocalArea = PipeObj(PipeIndex).Area(GlobalDeclarations.diaChangeEnum.diaSolver)
                    ElseIf mvarBaseAreaType = ComponentData.BaseAreaType.PipingReduced Then
                        LocalArea = PipeObj(PipeIndex).Area(GlobalDeclarations.diaChangeEnum.diaSolverReduced)
                    End If
                End If

                'Clean up analog data
                mvarBaseAreaValue = 0.0
                mvarBaseAreaUnits = "None"

            Case ComponentData.BaseAreaType.PipingNominal, ComponentData.BaseAreaType.PipingNominalReduced
                'The local pipe model.  Find the connected piping area
                If JctObj(JctIndex).NumberOfPipes > 1 Then
                    PipeTag = System.Math.Abs(JctObj(JctIndex).PipeNumber(2))
                Else
                    PipeTag = System.Math.Abs(JctObj(JctIndex).PipeNumber(1))
                End If

                PipeIndex = PipeIndexFromTag(PipeTag)
                If PipeIndex <> 0 Then
                    If mvarBaseAreaType = ComponentData.BaseAreaType.PipingNominal Then
                        LocalArea = PipeObj(PipeIndex).Area(GlobalDeclarations.diaChangeEnum.diaSolver)
                    ElseIf mvarBaseAreaType = ComponentData.BaseAreaType.PipingNominalReduced Then
                        LocalArea = PipeObj(PipeIndex).Area(GlobalDeclarations.diaChangeEnum.diaSolverReduced)
                    End If
                End If

                'Clean up analog data
                mvarBaseAreaValue = 0.0
                mvarBaseAreaUnits = "None"
        End Select

        ' The area is written through the BaseAreaSqFt property only when it has actually changed.
        If LocalArea <> OldArea Then
            Me.BaseAreaSqFt = LocalArea
        End If

    End Sub

    Public Sub GetPropertyDefinedString(ByRef PrevLineNumber As Integer, ByRef ReturnStatus As Integer, ByRef DefinitionOnly As Boolean, ByRef DefinedString As String)

        'Purpose: This procedure merges the DefinedProperty arrays and the
        '         ValueDefined arrays into a printable string variable and return
        '         it to the calling procedure one line at a time.  Properties can
        '         be returned based on whether or not they are defined.

        'Input Arguments:
        '         PrevLineNumber - Set to:
        '                          -1 to return the number of defined properties
        '                          -2 to initialize the string list
        '                          0 or positive to return the next property string from the list
        '         ReturnStatus - Set to the status of the properties to return,
        '                        or 2 if all properties should be returned
        '        DefinitionOnly - Set this flag to TRUE to return just the definition
        '                         without the "=Defined" or "=Not Defined" string.

        'Output Arguments:
        '         PrevLineNumber - Returns with a 0 if no more string data remains, otherwise returns
        '                          with the index of the string array that is returned to the calling routine
        '         DefinedString - Returns with the String property data

        If EXE_Mode Then On Error Resume Next

        Dim CurLine As Integer
        Dim idx As Integer
        Dim Startline As Integer

        ' Initializing resets the count to zero and allocates room for 15 entries (indices 0 to
        ' 15). Entries are read from index 1 up to mvarNumPropDefs.
        If PrevLineNumber = -2 Then
            mvarNumPropDefs = 0

            'Initialize the string arrays
            ReDim mvarPropDefString(15)
            ReDim mvarPropDefStatus(15)

            Exit Sub
        End If

        If PrevLineNumber < 0 Then
            Startline = 1
        Else
            Startline = PrevLineNumber + 1
        End If

        ' When nothing remains, for example when the count is zero, 0 is returned with an empty
        ' string. In counting mode this also reports a count of 0.
        If Startline > mvarNumPropDefs Then
            PrevLineNumber = 0
            DefinedString = ""
            Exit Sub
        End If

        idx = 0
        For CurLine = Startline To mvarNumPropDefs
            If mvarPropDefStatus(CurLine) = ReturnStatus Or ReturnStatus = 2 Then
                If PrevLineNumber < 0 Then
                    'Count the number of elements, but don't change the value of LineNumber
                    idx = idx + 1
                Else
                    If DefinitionOnly = True Then
                        DefinedString = mvarPropDefString(CurLine)
                    Else
                        If mvarPropDefStatus(CurLine) = ComponentData.IODefinedID.propertyUndefined Then
                            DefinedString = mvarPropDefString(CurLine) & " = Undefined"
                        Else
                            DefinedString = mvarPropDefString(CurLine) & " = Defined"
                        End If
                    End If

                    PrevLineNumber = CurLine
                    Exit For
                End If
            Else
                ' When the walk reaches the last line without a match, 0 is returned to end the
                ' sequence.
                If CurLine = mvarNumPropDefs And PrevLineNumber >= 0 Then
                    PrevLineNumber = 0
                    DefinedString = ""
                End If
            End If
        Next CurLine

        ' In counting mode, the number of matches is returned in PrevLineNumber, and no string is
        ' produced.
        If PrevLineNumber < 0 Then
            'Return the number of elements
            PrevLineNumber = idx
            DefinedString = ""
        End If

    End Sub

    Function GetTransientTextData() As String

        Dim TextString As System.Text.StringBuilder
        Dim idx As Integer
        Dim PointIndex As Integer

        TextString = New System.Text.StringBuilder()
        ' Text is produced only when at least one of the two curves varies. Otherwise an empty
        ' string is returned.
        If mvarTransientData(0).YDataVaries(1) Or mvarTransientData(1).YDataVaries(1) Then
            TextString.Append(JctObj(ParentJctIndex).NumberAndName(True, 1, False)).Append(" Transient Data:")
            If TransientSpecialCondition = 1 Then
                TextString.Append(vbCrLf).Append(vbTab).Append("Transient Special Condition set - transient data will be ignored")
            End If

            If PctDependentValues = 1 Then
                TextString.Append(vbCrLf).Append(vbTab).Append("Dependent values are a percent of steady-state values")
            End If

            For idx = 0 To 1
                If mvarTransientData(idx).YDataVaries(1) Then
                    If idx = 0 Then
                        TextString.Append(vbCrLf).Append(vbTab).Append("Opening Transient")
                    Else
                        ' When both curves are printed, an extra line break separates the opening
                        ' block from the closing block.
                        If mvarTransientData(0).YDataVaries(1) Then TextString.Append(vbCrLf)
                        TextString.Append(vbCrLf).Append(vbTab).Append("Closing Transient")
                    End If

                    ' The second column is headed Cv, Kv or K to match the loss type. Other loss
                    ' types print the points with no column header.
                    If LossType = checkvalveLossType.Cvfactor Then
                        TextString.Append(vbCrLf).Append(vbTab).Append("Time").Append(vbTab).Append("Cv")
                    ElseIf LossType = checkvalveLossType.KvFactor Then
                        TextString.Append(vbCrLf).Append(vbTab).Append("Time").Append(vbTab).Append("Kv")
                    ElseIf LossType = checkvalveLossType.LossCoeff Then
                        TextString.Append(vbCrLf).Append(vbTab).Append("Time").Append(vbTab).Append("K")
                    End If

                    ' Points are numbered from 1 and written as tab-separated time and value
                    ' pairs, using the first Y column.
                    For PointIndex = 1 To mvarTransientData(idx).NumDataPoints
                        TextString.Append(vbCrLf).Append(vbTab).Append(ToSTR(mvarTransientData(idx).XValue(PointIndex))).Append(vbTab).Append(ToSTR(mvarTransientData(idx).YValue(PointIndex, 1)))
                    Next PointIndex
                End If
            Next idx
        End If

        Return TextString.ToString()

    End Function

    Sub ResetJctTypeMDToTempSettings(Optional ByRef ClearTempOnly As Boolean = False)

        'Purpose: This procedure resets all the parameters in the Junction-type
        '         settings based upon the parameters in the mvarMDStore array.
        '         This allows the user to cancel out of the Junction-type settings
        '         dialog without changing any current settings other than the
        '         default settings (preference settings).

        If EXE_Mode Then On Error Resume Next

        'Set module-level variables to match storage variables.

        If ClearTempOnly Then
            'Remove temporary stored values (done prior to making new temporary settings)
            mvarMDStore = Nothing
            Exit Sub
        End If

        Dim ParamIDNum As Integer

        'Make current settings equal to the temporary settings
        'Reset defaults first
        ClearAllJctTypeMDParams()

        With mvarMDStore
            ' Needs mvarMDStore to have been filled by MakeTempJctTypeMDSettings. Each stored
            ' element is reapplied in order through SetJctTypeMDParam.
            For ParamIDNum = 1 To .NumElements
                Call SetJctTypeMDParam(.Item(ParamIDNum), True)
            Next
        End With
    End Sub

    Sub MakeTempJctTypeMDSettings()

        If EXE_Mode Then On Error Resume Next

        Dim Index As Integer
        ' Replaces any earlier snapshot with a new DynamicArray that holds parameters 1 to
        ' mvarNumMDParameters.
        mvarMDStore = Nothing
        mvarMDStore = New DynamicArray
        For Index = 1 To mvarNumMDParameters
            mvarMDStore.AddElement(mvarMDParameters(Index), -1)
        Next Index
    End Sub

    Sub TransferMDSettings()

        'Purpose: Transfer default Junction-type settings to current MD module-level settings

        If EXE_Mode Then On Error Resume Next

        Dim ParamNum As Integer
        ' Copies the default junction-type parameters from AllJctTypeObj.JCheckValve. The array is
        ' resized to the new count, so earlier values are discarded and index 0 is not used.
        With AllJctTypeObj.JCheckValve
            mvarNumMDParameters = .NumMDParams

            ReDim mvarMDParameters(mvarNumMDParameters)

            For ParamNum = 1 To mvarNumMDParameters
                mvarMDParameters(ParamNum) = .MDParam(ParamNum)
            Next ParamNum
        End With
    End Sub

End Class

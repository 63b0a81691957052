' Checks and edits a relief valve's input data. VariableCvKvOK compares a user-entered Cv or Kv
' curve with the blowdown pressure, overpressure and pressure units. It first puts both sides in
' the same measure, head in feet or differential pressure, and reports the first mismatch in msg.
' ChangeJctSpecificParams is the per-parameter edit path: each case checks that the parameter fits
' the valve's configuration and settles its units. It then lets ChangeSingleValue or
' ChangeIntegerValue compute a candidate, and stores it only when the range checks pass. The
' remaining members append constraints and transient points, derive a loss multiplier from the
' base area, and record the solver's loss value for certain loss types.
Option Strict Off
Option Explicit On

Imports System.Math

Partial Friend Class ReliefValve

    ''' <summary>
    ''' Returns True only when the variable Cv/Kv curve and the blowdown and overpressure settings
    ''' describe the same opening range. On every False return msg holds the reason, except the
    ''' early exit for loss types that are not Cv/Kv cracking-pressure types, which leaves msg
    ''' untouched.
    ''' </summary>
    Public Function VariableCvKvOK(ByRef Parent As JunctionCommon, _
            ByRef msg As String) As Boolean

        Dim CvKvName As String
        Dim pMin As Single
        Dim pMax As Single
        Dim iPipes As Integer
        Dim Dindex As Integer
        Dim ArrIndex As Integer
        Dim MinIndex As Integer
        Dim MaxIndex As Integer
        Dim NumPoints As Integer
        Dim SetPressData As Single
        Dim SetOverPressData As Single
        Dim ConstPcfsq As Single

        ' Only the two cracking-pressure loss types with user Cv or Kv data are checked here;
        ' CvKvName only labels the messages.
        If LossType = ComponentData.LossTypeEnum.ltRLVCrackPresCvUserData Then
            CvKvName = "Cv"
        ElseIf LossType = ComponentData.LossTypeEnum.ltRLVCrackPresKvUserData Then
            CvKvName = "Kv"
        Else
            VariableCvKvOK = False
            Exit Function
        End If


        ' Dindex 0 means no raw data set is registered under the parent's data file name. Exit
        ' Function then returns False, because a Boolean function's result defaults to False.
        Dindex = RawDataManager.GetDataSetIndex(Parent.RawDataFileName)
        If Dindex = 0 Then
            msg = "Variable " & CvKvName & " data not entered."
            Exit Function
        End If
        ' Cracking pressure units are required only when remote sensing is off.
        If Not UnitsExist(CrackPressureUnits) And Not UseRemoteSensing Then
            msg = "Cracking pressure not entered."
            VariableCvKvOK = False
            Exit Function
        End If

        If RawDataManager(Dindex).NumDataPoints = 0 Then
            msg = "Variable " & CvKvName & " data not entered."
            VariableCvKvOK = False
            Exit Function
        End If


        ' -1 marks the density as unknown; the head conversion further down refuses to run while
        ' it is still negative.
        ConstPcfsq = -1.0#
        ' With constant properties or constant density, the system density is used directly,
        ' converted to lbm/ft3.
        If ((SystemData.VariableProperties = ComponentData.VariablePropertyEnum.vpConstantProperties Or SystemData.ConstantDensity) _
        And UnitsExist(SystemData.DensityUnits)) Then
            'have to get density from BaseFluid
            'need to convert density to cfsq (ft^6 / lbm^2 sec^2
            ConstPcfsq = SystemData.Density * Convert_To_lbm_ft3(SystemData.DensityUnits)
        Else
            ' Otherwise density comes from the first attached pipe, then falls back to system
            ' density. With no pipes attached it stays -1.
            If Parent.NumberOfPipes > 0 Then
                iPipes = Parent.PipeIndex(1)
                If iPipes > 0 Then
                    'get fluid density from first pipe attached to valve
                    'need to convert density to cfsq (ft^6 / lbm^2 sec^2
                    If UnitsExist(PipeObj(iPipes).FluidDensityUnits) Then
                        ConstPcfsq = PipeObj(iPipes).FluidDensity * Convert_To_lbm_ft3(PipeObj(iPipes).FluidDensityUnits)
                    End If
                End If

                ' The fallback also runs when the first pipe index is 0 or that pipe has no
                ' density units.
                If (ConstPcfsq < 0 And UnitsExist(SystemData.DensityUnits)) Then
                    'use fluid density from system data for CvKvLodata
                    ConstPcfsq = SystemData.Density * Convert_To_lbm_ft3(SystemData.DensityUnits)
                    'don't need to look for other fluid densities because
                    '   we are assuming constant fluid density here
                End If
            End If
        End If


        ' ArrIndex keeps the measure the setpoints were entered in (0 head in feet, 1 pressure) so
        ' it can be compared with the measure of the curve's x values below.
        ArrIndex = CrackPressureType
        Select Case CrackPressureType
            Case 0  'cracking pressure type = direct -- press = pressure top area of valve
                SetPressData = BlowdownPressure * Convert_To_Feet(BlowdownPressureUnits)
                SetOverPressData = OverPressure * Convert_To_Feet(OverPressureUnits)

            Case 1  'balanced = differential pressure at zero valvee top area of valve
                ' Balanced valves are compared in absolute psia, others in differential psid.
                If Balanced = True Then
                    SetPressData = ConvertPressure(BlowdownPressure, BlowdownPressureUnits, _
                            "psia")
                    SetOverPressData = ConvertPressure(OverPressure, OverPressureUnits, "psia")
                Else
                    SetPressData = ConvertPressure(BlowdownPressure, BlowdownPressureUnits, _
                            "psid")
                    SetOverPressData = ConvertPressure(OverPressure, OverPressureUnits, "psid")
                End If
        End Select

        ' The curve must start closed: the Cv/Kv of the first point must be exactly zero.
        If RawDataManager(Dindex).YValue(1, 1) <> 0 Then
            'first cv/kv data value must be zero
            msg = "First " & CvKvName & " data point must be zero, but is set to:" _
                & " " & Commonstrings.ToSTR(RawDataManager(Dindex).YValue(1, 1))
            VariableCvKvOK = False
            Exit Function
        End If

        ' MaxIndex becomes the last zero point before flow starts, one before the first positive
        ' Cv/Kv. Example: Y values 0, 0, 2, 5 have their first positive at point 3, so MaxIndex is
        ' 2 and pMin comes from point 2's x value. Because point 1 is zero, a found MaxIndex is at
        ' least 1; it stays -1 when no point is positive.
        MaxIndex = -1
        NumPoints = RawDataManager(Dindex).NumDataPoints
        For MinIndex = 1 To RawDataManager(Dindex).NumDataPoints
            If RawDataManager(Dindex).YValue(MinIndex, 1) > 0 Then
                MaxIndex = MinIndex - 1
                Exit For
            End If
        Next MinIndex
        If MaxIndex < 0 Then
            msg = "No positive " & CvKvName & " data."
            VariableCvKvOK = False
            Exit Function
        End If

        ' pMin is the pressure where the valve starts to open and pMax the pressure at the last
        ' data point. Both are converted like the setpoints: to feet for head data, to psid for
        ' pressure data.
        Select Case PressureType
            Case Is = 0
                With RawDataManager(Dindex)
                    pMin = .XValue(MaxIndex) * _
                            Convert_To_Feet(PressureUnits)
                    pMax = .XValue(NumPoints) * _
                            Convert_To_Feet(PressureUnits)
                End With

            Case Is = 1
                With RawDataManager(Dindex)
                    pMin = ConvertPressure(.XValue(MaxIndex), _
                            PressureUnits, "psid")
                    pMax = ConvertPressure(.XValue(NumPoints), _
                            PressureUnits, "psid")
                End With
        End Select

        ' When the setpoints and the curve use different measures, whichever side is in psi is
        ' turned into feet of head: head = psi / density / (1/144). Example: 10 psid at 62.4
        ' lbm/ft3 gives 10 / 62.4 × 144 ≈ 23.1 ft. Without a known density the two sides cannot be
        ' compared, so the check fails.
        If ArrIndex <> PressureType Then
            If ConstPcfsq < 0 Then
                msg = "The blowdown pressure and overpressure difference and " _
                        & CvKvName & " vs. DH are not consistent."
                VariableCvKvOK = False
                Exit Function
            End If

            ' ArrIndex 1 means the setpoints are pressures and the curve is head; the ElseIf
            ' branch handles the reverse.
            If ArrIndex = 1 Then
                'fault data was entered as pressure difference.
                '  need to make cv data same (DH * density in lbm_ft3 * 1 ft_144in2)
                SetPressData = SetPressData / ConstPcfsq / 0.0069444438888889
                SetOverPressData = SetOverPressData / ConstPcfsq / 0.0069444438888889
            ElseIf PressureType = 1 Then
                'kv/cv data was entered as pressure difference.
                '  need to make cv data same (DH * density in lbm_ft3 * 1 ft_144in2)
                pMin = pMin / ConstPcfsq / 0.0069444438888889
                pMax = pMax / ConstPcfsq / 0.0069444438888889
            End If
        End If

        VariableCvKvOK = True
        ' The blowdown pressure must match the pressure at the last zero-flow point, compared
        ' through NearRealNumbers with 0.999. The message quotes the raw entered values in their
        ' own units, not the converted ones.
        If NearRealNumbers(SetPressData, pMin, 0.999) = True Then
            VariableCvKvOK = True
        Else
            VariableCvKvOK = False
            If Balanced Then
                msg = "Inconsistent data."
                msg = msg & " Blowdown pressure= " & Commonstrings.ToSTR(BlowdownPressure) & " " & BlowdownPressureUnits & "."

                msg = msg & " Pressure at " & CvKvName & "= 0 is " & Commonstrings.ToSTR(RawDataManager(Dindex).XValue(MaxIndex)) & " " & PressureUnits & "."
                msg = msg & " These values must be equal."
            Else
                msg = "Inconsistent data."
                msg = msg & " Blowdown pressure difference= " & Commonstrings.ToSTR(BlowdownPressure) & " " & BlowdownPressureUnits & "."

                msg = msg & " Pressure difference at " & CvKvName & "= 0 is " & Commonstrings.ToSTR(RawDataManager(Dindex).XValue(MaxIndex)) & " " & PressureUnits & "."
                msg = msg & " These values must be equal."
            End If
            Exit Function
        End If

        ' The overpressure must likewise match the pressure at the final curve point.
        If NearRealNumbers(SetOverPressData, pMax, _
                0.999) = True Then
            VariableCvKvOK = True
        Else
            VariableCvKvOK = False
            If Balanced Then
                msg = "Inconsistent data."
                msg = msg & " Overpressure= " & Commonstrings.ToSTR(OverPressure) & " " & OverPressureUnits & "."
                msg = msg & " Pressure at Max " & CvKvName & " is " & Commonstrings.ToSTR(RawDataManager(Dindex).XValue(NumPoints)) & " " & PressureUnits & "."
                msg = msg & " These values must be equal."
            Else
                msg = "Inconsistent data."
                msg = msg & " Overpressure difference= " & Commonstrings.ToSTR(OverPressure) & " " & OverPressureUnits & "."
                msg = msg & " Pressure difference at Max " & CvKvName & " is " & Commonstrings.ToSTR(RawDataManager(Dindex).XValue(NumPoints)) & " " & PressureUnits & "."
                msg = msg & " These values must be equal."
            End If
            Exit Function
        End If

        ' And binds tighter than Or, so this reads as follows. Without remote sensing the cracking
        ' pressure units must share a unit family with the curve's pressure units; with remote
        ' sensing the overpressure units must.
        If Not UseRemoteSensing And _
            (GetUnitFamilyIndexFromUnitName(CrackPressureUnits) = GetUnitFamilyIndexFromUnitName(PressureUnits)) Or _
            (UseRemoteSensing And _
            GetUnitFamilyIndexFromUnitName(OverPressureUnits) = GetUnitFamilyIndexFromUnitName(PressureUnits)) Then
            VariableCvKvOK = True
        Else
            VariableCvKvOK = False
            msg = "Inconsistent data."
            msg = msg & " Set pressure units and variable loss data units are inconsistent."
            msg = msg & " These units must be in the same unit families" _
                    & " (i.e. pressure units, or differential pressure units)"
        End If

    End Function

    ''' <summary>
    ''' Applies one parameter change and returns an error code. chngerrParamConflict means the
    ''' parameter does not apply to this valve's setup, chngerrParamValueInvalid means the computed
    ''' value failed its range check, and chngerrInvalidParamID means the ID is unknown. Values are
    ''' stored only when no error is raised, but units can be written before that.
    ''' </summary>
    Public Function ChangeJctSpecificParams(ByRef PrameterID As ComponentData.ChangeParamsEnum, _
                                         ByRef ChangeCode As ComponentData.ChangeCodeEnum, _
                                         ByRef NewSingleParam As Single, _
                                         ByRef NewIntParam As Integer, _
                                         ByRef NewStringParam As String, Optional ByVal SetInfo As FileIO_Mod.APISetInfo = Nothing, Optional ByVal NewUnitsParam As String = Nothing) As ComponentData.ChangeObjErrorEnum

        Dim tDbl As Single
        Dim iValue As Integer
        Dim PressConv As Single


        ' In EXE mode runtime errors are skipped statement by statement, so the result is whatever
        ' code was last assigned.
        If EXE_Mode Then On Error Resume Next

        ' Starting at no error means cases that never fail return chngerrNone.
        ChangeJctSpecificParams = ComponentData.ChangeObjErrorEnum.chngerrNone

        Select Case PrameterID
            Case ComponentData.ChangeParamsEnum.prmPipeSpecialCond
                iValue = NewIntParam
                ' Only special condition codes 0, 2 and 5 are accepted.
                If iValue = 0 Or iValue = 2 Or iValue = 5 Then
                    ChangeJctSpecificParams = ComponentData.ChangeObjErrorEnum.chngerrNone
                Else
                    ChangeJctSpecificParams = ComponentData.ChangeObjErrorEnum.chngerrParamValueInvalid
                End If

            Case ComponentData.ChangeParamsEnum.prmPipeOptLevel
                ' The optimization flag can be changed only when the valve has one. The change is
                ' applied to a copy and stored only if it lands on one of the three listed flag
                ' values.
                If OptimizeFlag <> ComponentData.OptimizeFlagEnum.ofOptimizeNotApplicable Then
                    iValue = OptimizeFlag
                    ChangeIntegerValue(ChangeCode, NewIntParam, iValue, _
                            ChangeJctSpecificParams)
                    If ChangeJctSpecificParams = ComponentData.ChangeObjErrorEnum.chngerrNone Then
                        Select Case iValue
                            Case ComponentData.OptimizeFlagEnum.OptFlagFailed, _
                                    ComponentData.OptimizeFlagEnum.OptFlagNotOptimized, _
                                    ComponentData.OptimizeFlagEnum.OptFlagOptimized
                                OptimizeFlag = iValue
                            Case Else
                                ChangeJctSpecificParams = ComponentData.ChangeObjErrorEnum.chngerrParamValueInvalid
                        End Select
                    End If
                Else
                    ChangeJctSpecificParams = ComponentData.ChangeObjErrorEnum.chngerrParamValueInvalid
                End If

            Case ComponentData.ChangeParamsEnum.prmJctReliefVlvLossValue
                Select Case LossType
                    Case ComponentData.LossTypeEnum.ltRLVSimpleUserData, _
                        ComponentData.LossTypeEnum.ltRLVFullUserData, _
                        ComponentData.LossTypeEnum.ltRLVCrackPresCvUserData, _
                        ComponentData.LossTypeEnum.ltRLVCrackPresCdaUserData
                        ' A constant loss value conflicts with a Cv cracking-pressure valve whose
                        ' VariableDataType is nonzero.
                        If LossType = ComponentData.LossTypeEnum.ltRLVCrackPresCvUserData _
                                AndAlso VariableDataType <> 0 Then
                            'constant cv value not valid for this valve
                            'have to assume there is no variable loss at cracking
                            '   pressure
                            ChangeJctSpecificParams = ComponentData.ChangeObjErrorEnum.chngerrParamConflict
                        Else
                            'only valves with these loss types need loss factor
                            tDbl = LossValueUser
                            ' ChangeSingleValue works on the copy tDbl and reports its result code
                            ' through its last argument; the field is written only afterwards.
                            ChangeSingleValue(ChangeCode, NewSingleParam, tDbl, ChangeJctSpecificParams)
                            If ChangeJctSpecificParams = ComponentData.ChangeObjErrorEnum.chngerrNone Then
                                ' Positive values are stored. Zero is accepted only when LossType
                                ' equals 1, and negative values are never accepted.
                                If tDbl > 0 Then
                                    LossValueUser = tDbl
                                Else
                                    If tDbl = 0 And LossType = 1 Then
                                        LossValueUser = tDbl
                                    Else
                                        ChangeJctSpecificParams = ComponentData.ChangeObjErrorEnum.chngerrParamValueInvalid
                                    End If
                                End If
                            End If
                        End If
                    Case Else
                        ChangeJctSpecificParams = ComponentData.ChangeObjErrorEnum.chngerrParamConflict
                End Select

            Case ComponentData.ChangeParamsEnum.prmJctReliefVlvSetPres
                If Not UseRemoteSensing Then
                    ' Missing units or "None" keep the existing units, or take the solver's
                    ' pressure units when none exist; any other string replaces the units. The
                    ' same pattern repeats for each parameter below that carries units.
                    If NewUnitsParam Is Nothing Or NewUnitsParam = "None" Then
                        If Not UnitsExist(CrackPressureUnits) Then
                            CrackPressureUnits = SolverUnits(ComponentData.PropertyTypeEnum.ptPressure)
                        End If
                    Else
                        CrackPressureUnits = NewUnitsParam
                    End If

                    tDbl = CrackPressure
                    ChangeSingleValue(ChangeCode, NewSingleParam, tDbl, ChangeJctSpecificParams)
                    If ChangeJctSpecificParams = ComponentData.ChangeObjErrorEnum.chngerrNone Then
                        ' A non-positive entry is still kept when its psia equivalent is above
                        ' zero. So a zero or negative value in units whose zero is not absolute
                        ' zero can pass, while a non-positive absolute pressure is rejected.
                        If tDbl > 0 Then
                            CrackPressure = tDbl
                        Else
                            PressConv = ConvertPressure(tDbl, _
                                CrackPressureUnits, "psia")
                            If PressConv > 0 Then
                                CrackPressure = tDbl
                            Else
                                ChangeJctSpecificParams = ComponentData.ChangeObjErrorEnum.chngerrParamValueInvalid
                            End If
                        End If
                    End If
                Else
                    'parameter conflicts with other system assumptions
                    ChangeJctSpecificParams = ComponentData.ChangeObjErrorEnum.chngerrParamConflict
                End If

            Case ComponentData.ChangeParamsEnum.prmJctReliefVlvBlowdownPres
                ' Blowdown pressure applies to every closing type except regulated.
                If Not (ClosingType = ComponentData.RLVClosingTypeEnum.rlvctREGULATED) Then
                    If NewUnitsParam Is Nothing Or NewUnitsParam = "None" Then
                        If Not UnitsExist(BlowdownPressureUnits) Then
                            BlowdownPressureUnits = SolverUnits(ComponentData.PropertyTypeEnum.ptPressure)
                        End If
                    Else
                        BlowdownPressureUnits = NewUnitsParam
                    End If

                    tDbl = BlowdownPressure
                    ChangeSingleValue(ChangeCode, NewSingleParam, tDbl, ChangeJctSpecificParams)
                    If ChangeJctSpecificParams = ComponentData.ChangeObjErrorEnum.chngerrNone Then
                        If tDbl > 0 Then
                            BlowdownPressure = tDbl
                        Else
                            PressConv = ConvertPressure(tDbl, _
                                BlowdownPressureUnits, "psia")
                            If PressConv > 0 Then
                                BlowdownPressure = tDbl
                            Else
                                ChangeJctSpecificParams = ComponentData.ChangeObjErrorEnum.chngerrParamValueInvalid
                            End If
                        End If
                    End If
                Else
                    'parameter conflicts with other system assumptions
                    ChangeJctSpecificParams = ComponentData.ChangeObjErrorEnum.chngerrParamConflict
                End If

            Case ComponentData.ChangeParamsEnum.prmJctReliefVlvOverPres
                ' Overpressure applies only to lift valves.
                If ClosingType = ComponentData.RLVClosingTypeEnum.rlvctLIFT Then
                    If NewUnitsParam Is Nothing Or NewUnitsParam = "None" Then
                        If Not UnitsExist(OverPressureUnits) Then
                            OverPressureUnits = SolverUnits(ComponentData.PropertyTypeEnum.ptPressure)
                        End If
                    Else
                        OverPressureUnits = NewUnitsParam
                    End If

                    tDbl = OverPressure
                    ChangeSingleValue(ChangeCode, NewSingleParam, tDbl, ChangeJctSpecificParams)
                    If ChangeJctSpecificParams = ComponentData.ChangeObjErrorEnum.chngerrNone Then
                        If tDbl > 0 Then
                            OverPressure = tDbl
                        Else
                            PressConv = ConvertPressure(tDbl, _
                                OverPressureUnits, "psia")
                            If PressConv > 0 Then
                                OverPressure = tDbl
                            Else
                                ChangeJctSpecificParams = ComponentData.ChangeObjErrorEnum.chngerrParamValueInvalid
                            End If
                        End If
                    End If
                Else
                    'parameter conflicts with other system assumptions
                    ChangeJctSpecificParams = ComponentData.ChangeObjErrorEnum.chngerrParamConflict
                End If

            Case ComponentData.ChangeParamsEnum.prmJctReliefVlvRemoteHighPres
                ' The high remote setpoint needs remote sensing, the reverse of the set pressure
                ' rule above.
                If UseRemoteSensing Then
                    If NewUnitsParam Is Nothing Or NewUnitsParam = "None" Then
                        If Not UnitsExist(RemoteSetpointHighUnits) Then
                            RemoteSetpointHighUnits = SolverUnits(ComponentData.PropertyTypeEnum.ptPressure)
                        End If
                    Else
                        RemoteSetpointHighUnits = NewUnitsParam
                    End If

                    tDbl = RemoteSetpointHigh
                    ChangeSingleValue(ChangeCode, NewSingleParam, tDbl, ChangeJctSpecificParams)
                    If ChangeJctSpecificParams = ComponentData.ChangeObjErrorEnum.chngerrNone Then
                        If tDbl > 0 Then
                            RemoteSetpointHigh = tDbl
                        Else
                            PressConv = ConvertPressure(tDbl, _
                                RemoteSetpointHighUnits, "psia")
                            If PressConv > 0 Then
                                RemoteSetpointHigh = tDbl
                            Else
                                ChangeJctSpecificParams = ComponentData.ChangeObjErrorEnum.chngerrParamValueInvalid
                            End If
                        End If
                    End If
                Else
                    'parameter conflicts with other system assumptions
                    ChangeJctSpecificParams = ComponentData.ChangeObjErrorEnum.chngerrParamConflict
                End If

            Case ComponentData.ChangeParamsEnum.prmJctReliefVlvRemoteLowPres
                ' Units are assigned here before the applicability check, so they change even when
                ' the result is a conflict; back pressure below behaves the same way.
                If NewUnitsParam Is Nothing Or NewUnitsParam = "None" Then
                    If Not UnitsExist(RemoteSetpointLowUnits) Then
                        RemoteSetpointLowUnits = SolverUnits(ComponentData.PropertyTypeEnum.ptPressure)
                    End If
                Else
                    RemoteSetpointLowUnits = NewUnitsParam
                End If

                ' The low remote setpoint needs both remote sensing and surge anticipation.
                If UseRemoteSensing And UseSurgeAnticipation Then
                    tDbl = RemoteSetpointLow
                    ChangeSingleValue(ChangeCode, NewSingleParam, tDbl, ChangeJctSpecificParams)
                    If ChangeJctSpecificParams = ComponentData.ChangeObjErrorEnum.chngerrNone Then
                        If tDbl > 0 Then
                            RemoteSetpointLow = tDbl
                        Else
                            PressConv = ConvertPressure(tDbl, _
                                RemoteSetpointLowUnits, "psia")
                            If PressConv > 0 Then
                                RemoteSetpointLow = tDbl
                            Else
                                ChangeJctSpecificParams = ComponentData.ChangeObjErrorEnum.chngerrParamValueInvalid
                            End If
                        End If
                    End If
                Else
                    'parameter conflicts with other system assumptions
                    ChangeJctSpecificParams = ComponentData.ChangeObjErrorEnum.chngerrParamConflict
                End If

            Case ComponentData.ChangeParamsEnum.prmJctReliefVlvBackPres
                If NewUnitsParam Is Nothing Or NewUnitsParam = "None" Then
                    If Not UnitsExist(BackPressureUnits) Then
                        BackPressureUnits = SolverUnits(ComponentData.PropertyTypeEnum.ptPressure)
                    End If
                Else
                    BackPressureUnits = NewUnitsParam
                End If

                ' Back pressure and exit temperature apply only to balanced bellows valves.
                If ValveType = ComponentData.RLVValveTypeEnum.rlvBalancedBellows Then
                    tDbl = BackPressure
                    ChangeSingleValue(ChangeCode, NewSingleParam, tDbl, ChangeJctSpecificParams)
                    If ChangeJctSpecificParams = ComponentData.ChangeObjErrorEnum.chngerrNone Then
                        If tDbl > 0 Then
                            BackPressure = tDbl
                        Else
                            PressConv = ConvertPressure(tDbl, _
                                BackPressureUnits, "psia")
                            If PressConv > 0 Then
                                BackPressure = tDbl
                            Else
                                ChangeJctSpecificParams = ComponentData.ChangeObjErrorEnum.chngerrParamValueInvalid
                            End If
                        End If
                    End If
                Else
                    'parameter conflicts with other system assumptions
                    ChangeJctSpecificParams = ComponentData.ChangeObjErrorEnum.chngerrParamConflict
                End If

            Case ComponentData.ChangeParamsEnum.prmJctReliefVlvExitTemp

                If ValveType = ComponentData.RLVValveTypeEnum.rlvBalancedBellows Then
                    If NewUnitsParam Is Nothing Or NewUnitsParam = "None" Then
                        If Not UnitsExist(ExitTemperatureUnits) Then
                            ExitTemperatureUnits = SolverUnits(ComponentData.PropertyTypeEnum.ptTemperature)
                        End If
                    Else
                        ExitTemperatureUnits = NewUnitsParam
                    End If

                    tDbl = ExitTemperature
                    ChangeSingleValue(ChangeCode, NewSingleParam, tDbl, ChangeJctSpecificParams)
                    If ChangeJctSpecificParams = ComponentData.ChangeObjErrorEnum.chngerrNone Then
                        If tDbl > 0 Then
                            ExitTemperature = tDbl
                        Else
                            ' The same rule as for pressures, tested in degrees Rankine: a
                            ' non-positive reading is kept if its absolute temperature is above
                            ' zero.
                            PressConv = ConvertTemperature(tDbl, _
                                ExitTemperatureUnits, "deg. R")
                            If PressConv > 0 Then
                                ExitTemperature = tDbl
                            Else
                                ChangeJctSpecificParams = ComponentData.ChangeObjErrorEnum.chngerrParamValueInvalid
                            End If
                        End If
                    End If
                Else
                    'parameter conflicts with other system assumptions
                    ChangeJctSpecificParams = ComponentData.ChangeObjErrorEnum.chngerrParamConflict
                End If


            ' Xt and CdA both write RestrictedArea, and the loss type decides which one is
            ' accepted. Xt covers the simple and the Cv, Cda and Kv cracking-pressure types; both
            ' demand a strictly positive value.
            Case ComponentData.ChangeParamsEnum.prmJctReliefVlvXt
                Select Case LossType
                    Case ComponentData.LossTypeEnum.ltRLVSimpleUserData, _
                        ComponentData.LossTypeEnum.ltRLVCrackPresCvUserData, _
                        ComponentData.LossTypeEnum.ltRLVCrackPresCdaUserData, _
                        ComponentData.LossTypeEnum.ltRLVCrackPresKvUserData

                        tDbl = RestrictedArea
                        ChangeSingleValue(ChangeCode, NewSingleParam, tDbl, ChangeJctSpecificParams)

                        If ChangeJctSpecificParams = ComponentData.ChangeObjErrorEnum.chngerrNone Then
                            If tDbl > 0 Then
                                RestrictedArea = tDbl
                            Else
                                ChangeJctSpecificParams = ComponentData.ChangeObjErrorEnum.chngerrParamValueInvalid
                            End If

                        End If
                    Case Else
                        'constant area not valid
                        ChangeJctSpecificParams = ComponentData.ChangeObjErrorEnum.chngerrParamConflict
                End Select

            ' Unlike Xt, CdA also sets RestrictedAreaUnits, using the solver's area units as the
            ' default.
            Case ComponentData.ChangeParamsEnum.prmJctReliefVlvCdA
                If NewUnitsParam Is Nothing Or NewUnitsParam = "None" Then
                    If Not UnitsExist(RestrictedAreaUnits) Then
                        RestrictedAreaUnits = SolverUnits(ComponentData.PropertyTypeEnum.ptArea)
                    End If
                Else
                    RestrictedAreaUnits = NewUnitsParam
                End If

                Select Case LossType
                    Case ComponentData.LossTypeEnum.ltRLVFullUserData, _
                        ComponentData.LossTypeEnum.ltRLVSimpleCdaUserData, _
                        ComponentData.LossTypeEnum.ltRLVFullCdaUserData
                        tDbl = RestrictedArea
                        ChangeSingleValue(ChangeCode, NewSingleParam, tDbl, ChangeJctSpecificParams)

                        If ChangeJctSpecificParams = ComponentData.ChangeObjErrorEnum.chngerrNone Then
                            If tDbl > 0 Then
                                RestrictedArea = tDbl
                            Else
                                ChangeJctSpecificParams = ComponentData.ChangeObjErrorEnum.chngerrParamValueInvalid
                            End If

                        End If
                    Case Else
                        'constant area not valid
                        ChangeJctSpecificParams = ComponentData.ChangeObjErrorEnum.chngerrParamConflict
                End Select

            Case Else
                ChangeJctSpecificParams = ComponentData.ChangeObjErrorEnum.chngerrInvalidParamID
        End Select

    End Function


    ''' <summary>
    ''' Returns the input string unchanged.
    ''' </summary>
    Public Function RemoveNonCustomData(ByRef InString As String) As String

        If EXE_Mode Then On Error Resume Next

        RemoveNonCustomData = InString

    End Function

    '*******************************************************************
    '****************************CONSTRAINTS****************************
    '*******************************************************************

    Public Sub AddConstraint(ByRef Name As String)

        If EXE_Mode Then On Error Resume Next

        ' Null or empty names are ignored; other names are trimmed and appended without a
        ' duplicate check.
        If String.IsNullOrEmpty(Name) Then Exit Sub

        ' The count is raised before resizing, so names sit at indexes 1 to mvarNumConstraints and
        ' slot 0 stays empty. Example: the first call raises the count to 1, resizes to upper
        ' bound 1 and stores the name at index 1.
        mvarNumConstraints = mvarNumConstraints + 1
        ReDim Preserve mvarConstraintName(mvarNumConstraints)

        mvarConstraintName(mvarNumConstraints) = Name.Trim

    End Sub

    Public Sub AddTransientData(ByRef Index As Integer, _
            ByRef Time As Single, ByRef Trans As Single)

        If EXE_Mode Then On Error Resume Next

        Dim iRet As Integer

        ' Forwards one time/value point to the transient data set at Index. An out-of-range Index
        ' raises an error, which EXE mode skips.
        With mvarTransientData(Index)
            iRet = .AddXYData(Time, Trans, 1, -2, False)
        End With

    End Sub

    '*******************************************************************
    '*******************Loss/Setpressure Factor Handling****************
    '*******************************************************************
    Public Sub UpdateLossFactor(Optional ByRef diaChangeType As diaChangeEnum = diaChangeEnum.diaInput, _
                                Optional ByRef CvXtVariable As Boolean = False)

        Dim ParentIndex As Integer
        Dim BaseAreaRatio As Single
        Dim Diameter As Single

        ' Abs lets the parent junction be found whether ParentJctIndex is stored as a positive or
        ' a negative number.
        ParentIndex = Abs(ParentJctIndex)

        ' With no positive base area the multiplier keeps its previous value.
        If mvarBaseAreaSqFt > 0 Then

            With JctObj(ParentIndex)
                BaseAreaRatio = .BaseAreaRatio
                ' The diameter solves A = π D² / 4 after dividing the base area by the junction's
                ' BaseAreaRatio: D = sqrt(4 A / ratio / π). Example: A = 0.7854 ft² with ratio 1
                ' gives D = 1 ft.
                Diameter = CSng(Sqrt(4 * mvarBaseAreaSqFt / BaseAreaRatio / 3.1415927))
            End With

            ' A non-positive multiplier from the lookup is replaced below by 1, which leaves
            ' losses unscaled.
            mvarLossMultiplierValue = GetLossMultiplierFromDiameter(Diameter)

            'If we didn't get a meaningful loss value use the loss multiplier
            If mvarLossMultiplierValue <= 0 Then
                mvarLossMultiplierValue = 1
            End If

        End If

    End Sub


    ''' <summary>
    ''' Stores the value narrowed to Single, but only for the simple user-data, Cda
    ''' cracking-pressure and full user-data loss types. For any other loss type the call changes
    ''' nothing.
    ''' </summary>
    Public Sub SetSolverLossValue(ByRef NewValue As Double)
        ' -------------------------------------------------
        ' Set solver loss value
        ' -------------------------------------------------

        Select Case LossType

            Case ComponentData.LossTypeEnum.ltRLVSimpleUserData
                mvarSolverLossValue = CSng(NewValue)

            Case ComponentData.LossTypeEnum.ltRLVCrackPresCdaUserData
                mvarSolverLossValue = CSng(NewValue)

            Case ComponentData.LossTypeEnum.ltRLVFullUserData
                mvarSolverLossValue = CSng(NewValue)
        End Select

    End Sub


End Class

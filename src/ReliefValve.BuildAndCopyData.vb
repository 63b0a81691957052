' Serializes a relief valve's settings into one comma-separated record, keeps raw-data references
' in step with the chosen loss model, builds the text lines shown in the junction's pop-up, copies
' settings from another relief valve junction and checks that the attached pipes suit the valve
' type. BuildJctTypeData and CopyJctTypeFrom walk nearly the same set of fields, so a field added
' to the valve usually needs a place in both. Any reader of the record must take the fields in
' exactly the order they are written. CopyJctTypeFrom hands the constraint list to
' CopyOptimizationData. Several routines switch to resume-next error handling when EXE_Mode is
' set, so a statement that fails is skipped and the routine carries on.
Option Strict Off
Option Explicit On

Imports System.Math
Imports System.Text
Imports DevEx = DevExpress.XtraEditors

Partial Friend Class ReliefValve

#Region " Friend Class-Level Variables "

#End Region


    ''' <summary>
    ''' Every field is appended with a leading comma, so the result starts with a comma and gains
    ''' one field per append. When CustomJctDataOnly is True, the optimization, transient, remote
    ''' sensing and surge anticipation groups are left out, so the same flag must be known when the
    ''' string is split again. The field count also varies with NumCurveFitConsts, the constraint
    ''' count and NumberofRateDataPoints, and each of these counts is written just before its items.
    ''' </summary>
    Public Function BuildJctTypeData(Optional ByRef CustomJctDataOnly As Boolean = False) As String

        Dim datastr As New StringBuilder

        Dim LoopCount As Integer

        ' With EXE_Mode set, an append that raises an error is skipped. Its field is then absent
        ' from the result, and every later field moves one place earlier.
        If EXE_Mode Then On Error Resume Next 'ignore all errors

        'Save the Relief valve properties
        datastr.Append("")
        datastr.Append("," & CDecimalWrite(ToSTR(ValveType)))
        datastr.Append("," & CDecimalWrite(ToSTR(LossType)))

        datastr.Append("," & CDecimalWrite(ToSTR(PressureType)))
        datastr.Append("," & PressureUnits.Trim)
        datastr.Append("," & CDecimalWrite(ToSTR(FlowType)))
        datastr.Append("," & FlowUnits.Trim)
        datastr.Append("," & CDecimalWrite(ToSTR(MaxGraphX)))
        datastr.Append("," & CDecimalWrite(ToSTR(CurveFitType)))
        ' The count is written first so a reader knows how many constants follow. Constants are
        ' zero-based: with 3 constants the fields are 3, c(0), c(1), c(2), and with 0 constants
        ' only the 0 is written.
        datastr.Append("," & CDecimalWrite(ToSTR(NumCurveFitConsts)))
        For LoopCount = 0 To NumCurveFitConsts - 1
            datastr.Append("," & CDecimalWrite(ToSTR(mvarCurveFitConstant(LoopCount))))
        Next LoopCount
        datastr.Append("," & CDecimalWrite(ToSTR(ValveState)))
        datastr.Append("," & CDecimalWrite(ToSTR(CrackPressureType)))
        datastr.Append("," & CDecimalWrite(ToSTR(CrackPressure)))
        datastr.Append("," & CrackPressureUnits.Trim)
        datastr.Append("," & CDecimalWrite(ToSTR(BackPressure)))
        datastr.Append("," & BackPressureUnits.Trim)
        datastr.Append("," & CDecimalWrite(ToSTR(RestrictedArea)))
        datastr.Append("," & RestrictedAreaUnits.Trim)

        datastr.Append("," & CDecimalWrite(ToSTR(mvarUserLossValue)))
        datastr.Append("," & CDecimalWrite(ToSTR(mvarBaseAreaType)))
        datastr.Append("," & CDecimalWrite(ToSTR(mvarBaseAreaValue)))
        datastr.Append("," & mvarBaseAreaUnits.Trim)

        ' The loss multiplier set writes its own sub-record here, and its length is decided by
        ' that object rather than by this routine.
        datastr.Append("," & mvarLossMultipliers.BuildDataSetData(True))

        If Not CustomJctDataOnly Then
            datastr.Append("," & CDecimalWrite(ToSTR(mvarOptimizeFlag)))
            datastr.Append("," & CDecimalWrite(ToSTR(mvarNumConstraints)))
            ' Constraint names are one-based, unlike the curve fit constants. They pass through
            ' RemoveFluidComma before joining, as the cost description does below, because the
            ' record itself is comma-separated.
            For LoopCount = 1 To mvarNumConstraints
                datastr.Append("," & RemoveFluidComma(mvarConstraintName(LoopCount), "", True))
            Next LoopCount
            datastr.Append("," & RemoveFluidComma(JctCostDBDesc, "", True))
        End If

        datastr.Append("," & CDecimalWrite(ToSTR(FD)))
        datastr.Append("," & CDecimalWrite(ToSTR(FL)))
        datastr.Append("," & CDecimalWrite(ToSTR(ID)))
        datastr.Append("," & IDUnits.Trim)
        If Not CustomJctDataOnly Then
            datastr.Append("," & CDecimalWrite(ToSTR(PctDependentValues)))
            datastr.Append("," & CDecimalWrite(ToSTR(TransientSpecialCondition)))
            datastr.Append("," & mvarTransientData(0).BuildDataSetData(True))
            datastr.Append("," & mvarTransientData(1).BuildDataSetData(True))
        End If

        datastr.Append("," & CDecimalWrite(ToSTR(RefDensityType)))
        datastr.Append("," & CDecimalWrite(ToSTR(RefDensityUserValue)))
        datastr.Append("," & RefDensityUserUnits.Trim)

        datastr.Append("," & CDecimalWrite(ToSTR(OpeningType)))
        datastr.Append("," & CDecimalWrite(ToSTR(ClosingType)))
        datastr.Append("," & CBooleanWrite(Balanced))
        datastr.Append("," & CDecimalWrite(CStr(VariableDataType)))
        datastr.Append("," & CDecimalWrite(ToSTR(OverPressure)))
        datastr.Append("," & OverPressureUnits.Trim)
        datastr.Append("," & CDecimalWrite(ToSTR(BlowdownPressure)))
        datastr.Append("," & BlowdownPressureUnits.Trim)
        datastr.Append("," & CDecimalWrite(ToSTR(PresetProfileType)))

        If Not CustomJctDataOnly Then
            datastr.Append("," & CBooleanWrite(UseRemoteSensing))
            datastr.Append("," & CDecimalWrite(ToSTR(RemotePipeNumber)))
            datastr.Append("," & CDecimalWrite(ToSTR(RemoteLocationType)))
        End If

        datastr.Append("," & CDecimalWrite(ToSTR(ApplyClosingRate)))
        datastr.Append("," & CDecimalWrite(ToSTR(ApplyOpeningRate)))


        ' Each rate point writes four values in the order from-percent, to-percent, max closing
        ' rate, max opening rate. Two points therefore add 1 + 8 fields to the record.
        datastr.Append("," & CDecimalWrite(ToSTR(NumberofRateDataPoints)))
        For LoopCount = 1 To NumberofRateDataPoints
            datastr.Append("," & CDecimalWrite(ToSTR(FromRatePercent(LoopCount))))
            datastr.Append("," & CDecimalWrite(ToSTR(ToRatePercent(LoopCount))))
            datastr.Append("," & CDecimalWrite(ToSTR(MaxUserClosingRate(LoopCount))))
            datastr.Append("," & CDecimalWrite(ToSTR(MaxUserOpeningRate(LoopCount))))
        Next LoopCount

        ' These six fields are present only in the full record, not when CustomJctDataOnly is set.
        If Not CustomJctDataOnly Then
            datastr.Append("," & CBooleanWrite(UseSurgeAnticipation))
            datastr.Append("," & CDecimalWrite(ToSTR(RemoteSetpointHigh)))
            datastr.Append("," & RemoteSetpointHighUnits)
            datastr.Append("," & CDecimalWrite(ToSTR(RemoteSetpointLow)))
            datastr.Append("," & RemoteSetpointLowUnits)
            datastr.Append("," & ApplyOpeningRate_SurgeAnticipationOnly)
        End If

        datastr.Append("," & ToSTR(CdADataSource))
        datastr.Append("," & ToSTR(API526Designation))

        datastr.Append("," & CDecimalWrite(ToSTR(mvarFlowArea)))
        datastr.Append("," & mvarFlowAreaUnits.Trim)

        datastr.Append("," & mvarUserCvKv_XtInfo.BuildDataSetData(True))
        datastr.Append("," & CDecimalWrite(ToSTR(ExitTemperature)))
        datastr.Append("," & ExitTemperatureUnits.Trim)

        Return datastr.ToString

    End Function


    ''' <summary>
    ''' Registers or drops this junction's use of the raw data set named by RawDataKey for the
    ''' current scenario, depending on LossType and, for types 5 and 8, on VariableDataType.
    ''' RawDataKey is ByRef and is set to "None" whenever the reference is removed or
    ''' AddRawDataReference returns a count of zero, so the caller's stored key reflects the
    ''' outcome.
    ''' </summary>
    Public Sub UpdateRawDataRefs(ByRef RawDataKey As String, ByRef JctNumber As Integer)

        '*** Empirical purpose of this sub seems to be add and remove raw data from our 
        '*** raw data references list as module vaiables are changed by user.

        Dim RefCount As Integer

        If EXE_Mode Then On Error Resume Next

        ' An empty key means nothing is referenced, so there is nothing to add or remove.
        If EmptyString(RawDataKey) Then Exit Sub

        Select Case LossType
            Case 2, 3 'diam matrix or X vs. Diam Interpolated
                RefCount = RawDataManager.AddRawDataReference(RawDataKey, JctNumber, ScenarioMgr.CurrentNumber, 1)
                If RefCount = 0 Then RawDataKey = "None"
            ' Types 5 and 8 use raw data only when VariableDataType is nonzero. With a constant
            ' value (0), the reference is dropped instead.
            Case 5, 8  'KvCv or Traditional
                If VariableDataType = 0 Then
                    'Remove if Constant Loss Value
                    RawDataManager.RemoveRawDataReference(RawDataKey, JctNumber, ScenarioMgr.CurrentNumber)
                    RawDataKey = "None"
                Else
                    'Add if Variable Loss Value
                    RefCount = RawDataManager.AddRawDataReference(RawDataKey, JctNumber, ScenarioMgr.CurrentNumber, 1)
                    If RefCount = 0 Then RawDataKey = "None"
                End If
            ' No other loss type uses raw data, so any reference is dropped and the key is
            ' cleared.
            Case Else
                RawDataManager.RemoveRawDataReference(RawDataKey, JctNumber, ScenarioMgr.CurrentNumber)
                RawDataKey = "None"
        End Select


    End Sub

    ''' <summary>
    ''' Builds the pop-up as parallel label and color-code arrays, filled from index 1 upward with
    ''' index 0 left unused. The line count is stored in NumJctTypePopUpLines, and only the label
    ''' array is returned, so callers need that count to know how many entries are valid. TypeFlag =
    ''' 2 adds lines that are otherwise left out: the no-special-condition line, the diameter loss
    ''' note and base area lines for pipe-based area types.
    ''' </summary>
    Public Function FillJctTypePopUp(ByVal TypeFlag As Integer, ByRef Parent As JunctionCommon)

        '*** Builds JctDMJctSubBox entries for relief valves
        '   Fill labels section list with junction type stuff

        Const cMaxLabels As Integer = 30

        Dim UnspecifiedString As String
        Dim LoopVar As Integer
        Dim LineCount As Integer
        Dim SepComma As String
        Dim TransientDataFound As Boolean

        If EXE_Mode Then On Error Resume Next 'ignore errors

        'Establish separator
        If DecimalSymbol <> GetSepTypeCharacter(sepTypeEnum.SepTypeComma) Then
            ' Constants are separated by a comma unless the decimal symbol is itself a comma, in
            ' which case a colon is used. For example, the output is 1,5:2,25 rather than the
            ' ambiguous 1,5,2,25.
            SepComma = GetSepTypeCharacter(sepTypeEnum.SepTypeComma)
        Else
            SepComma = GetSepTypeCharacter(sepTypeEnum.septypeColon)
        End If

        UnspecifiedString = "Unspecified"

        ' Both arrays run from 0 to cMaxLabels, which leaves room for 30 lines at indexes 1 to 30.
        Dim MiscLabels(cMaxLabels) As String
        Dim MiscColors(cMaxLabels) As Integer
        LineCount = 0

        ' Each line claims the next index by incrementing LineCount before writing. The color
        ' value is a per-line code stored next to its label.
        Select Case Parent.SpecialCondition
            Case JunctionCommon.SpecialConditionEnum.Default, JunctionCommon.SpecialConditionEnum.NoSpecial
                If TypeFlag = 2 Then
                    LineCount = LineCount + 1
                    MiscLabels(LineCount) = "Special Condition: None"
                    MiscColors(LineCount) = 101
                End If
            Case JunctionCommon.SpecialConditionEnum.FailedOpen
                LineCount = LineCount + 1
                MiscLabels(LineCount) = "Special Condition: Failed Open"
                MiscColors(LineCount) = 101
            Case JunctionCommon.SpecialConditionEnum.NoFlow
                LineCount = LineCount + 1
                MiscLabels(LineCount) = "Special Condition: Closed"
                MiscColors(LineCount) = 101
            Case JunctionCommon.SpecialConditionEnum.IgnorePressureStagnation
                LineCount = LineCount + 1
                MiscLabels(LineCount) = "Special Condition: Ignore"
                MiscColors(LineCount) = 101
        End Select

        Select Case ValveType
            Case 1
                LineCount = LineCount + 1
                MiscColors(LineCount) = 106
                MiscLabels(LineCount) = "Valve Type: Relief Valve (Internal)"
            Case 2
                LineCount = LineCount + 1
                MiscColors(LineCount) = 106
                MiscLabels(LineCount) = "Valve Type: Relief Valve (At Exit)"
            Case 3
                LineCount = LineCount + 1
                MiscColors(LineCount) = 106
                MiscLabels(LineCount) = "Valve Type: Relief Valve (Inline Exit)"
        End Select

        ' The opening and closing lines are always counted, so a type outside the listed cases
        ' leaves an empty label that still counts as a line.
        LineCount = LineCount + 1
        MiscColors(LineCount) = 123
        Select Case OpeningType
            Case 0
                MiscLabels(LineCount) = "Opening Profile: Instant"
            Case 1
                MiscLabels(LineCount) = "Opening Profile: Time"
            Case 2
                MiscLabels(LineCount) = "Opening Profile: Pressure"
        End Select
        LineCount = LineCount + 1
        MiscColors(LineCount) = 124
        Select Case ClosingType
            Case 0
                MiscLabels(LineCount) = "Closing Profile: Instant"
            Case 1
                MiscLabels(LineCount) = "Closing Profile: Time"
            Case 2
                MiscLabels(LineCount) = "Closing Profile: Pressure"
            Case 3
                MiscLabels(LineCount) = "Closing Profile: Never"
        End Select

        ' Pressure and area lines are added only when UnitsExist reports units for that value.
        If UnitsExist(BackPressureUnits) Then
            LineCount = LineCount + 1
            MiscColors(LineCount) = 108
            MiscLabels(LineCount) = "Exit Pressure= " _
                & ToSTR(BackPressure) _
                & " " & Units_Mod.GetCustomDisplayUnit(GetPressureUnitFamily, BackPressureUnits)
        End If

        LineCount = LineCount + 1
        MiscColors(LineCount) = 125
        If Balanced Then
            MiscLabels(LineCount) = "Constant Backpressure (balanced): Yes"
        Else
            MiscLabels(LineCount) = "Constant Backpressure (balanced): No"
        End If

        If UnitsExist(OverPressureUnits) Then
            LineCount = LineCount + 1
            MiscColors(LineCount) = 127
            MiscLabels(LineCount) = "Overpressure= " _
               & ToSTR(OverPressure) & " " & OverPressureUnits
        End If

        If UnitsExist(CrackPressureUnits) Then
            LineCount = LineCount + 1
            MiscColors(LineCount) = 107
            MiscLabels(LineCount) = "Set  Pressure= " _
                & ToSTR(CrackPressure) & " " & CrackPressureUnits
        End If

        If UnitsExist(BlowdownPressureUnits) Then
            LineCount = LineCount + 1
            MiscColors(LineCount) = 127
            MiscLabels(LineCount) = "Blowdown Pressure= " _
                & ToSTR(BlowdownPressure) & " " & BlowdownPressureUnits
        End If


        ' Loss types 0 and 7 share one line, labeled Cv for 0 and Kv for 7. A negative user value
        ' suppresses the line, and it does the same for K under type 1.
        Select Case LossType
            Case 0, 7  'user specified Cv, Kv
                If mvarUserLossValue >= 0 Then
                    LineCount = LineCount + 1
                    MiscColors(LineCount) = 102
                    If LossType = 0 Then 'Cv
                        MiscLabels(LineCount) = "Cv= " & ToSTR(mvarUserLossValue)
                    Else
                        MiscLabels(LineCount) = "Kv= " & ToSTR(mvarUserLossValue)
                    End If
                End If

            Case 1  'user specified K

                If mvarUserLossValue >= 0 Then
                    LineCount = LineCount + 1
                    MiscColors(LineCount) = 102
                    MiscLabels(LineCount) = "K= " & ToSTR(mvarUserLossValue)
                End If

            ' Curve-based types always add two lines: a description from PopupCommonString, then a
            ' constants or data line. A CurveFitType other than 1, -2 or 2 leaves the second label
            ' empty, though it is still counted.
            Case 2, 3, 5, 8
                LineCount = LineCount + 1
                MiscColors(LineCount) = 102
                MiscLabels(LineCount) = PopupCommonString(LossType, PressureType, FlowType _
                    , Units_Mod.GetCustomDisplayUnit(GetPressureUnitFamily, PressureUnits) _
                      , Units_Mod.GetCustomDisplayUnit(GetFlowUnitFamily, FlowUnits))


                LineCount = LineCount + 1
                MiscColors(LineCount) = 105
                If CurveFitType = 1 Or CurveFitType = -2 Then
                    'Generic c1*X^c2 or legacy cla*X^c2
                    If NumCurveFitConsts = 0 Then
                        MiscLabels(LineCount) = "Constants= " & UnspecifiedString
                    ElseIf NumCurveFitConsts = 1 Then
                        'Tees allow only one
                        MiscLabels(LineCount) = "Constants= " & ToSTR(CurveFitConstant(0))
                    Else
                        ' With several constants, the first is written and the rest are appended
                        ' after SepComma. For example, constants 2, 0.5 and 1 give "Constants=
                        ' 2,0.5,1" when the decimal symbol is a point.
                        MiscLabels(LineCount) = "Constants= " _
                        & ToSTR(CurveFitConstant(0))
                        For LoopVar = 1 To NumCurveFitConsts - 1
                            MiscLabels(LineCount) = MiscLabels(LineCount) _
                            & SepComma & ToSTR(CurveFitConstant(LoopVar))
                        Next
                    End If
                ElseIf CurveFitType = 2 Then
                    'X versus Y linear interpolated
                    MiscLabels(LineCount) = "Loss Data: X-Y Interpolated"
                End If

        End Select

        If TypeFlag = 2 Then
            'Losses change with pipe ID
            If mvarLossMultipliers.NumDataPoints > 0 Then
                LineCount = LineCount + 1
                MiscColors(LineCount) = 112
                MiscLabels(LineCount) = "Losses Change with Diameter"
            End If
        End If


        ' Types 2 and 3 hold a user value and are shown in any mode. Types 0, 1, 4 and 5 name a
        ' pipe-based area and get text only when TypeFlag = 2. GetCustomDisplayUnit is passed 1
        ' for the area line and 0 for the diameter line.
        If mvarBaseAreaType = 2 Or mvarBaseAreaType = 3 Or TypeFlag = 2 Then
            LineCount = LineCount + 1
            MiscColors(LineCount) = 110
            Select Case BaseAreaType
                Case 2
                    MiscLabels(LineCount) = "Base Area= " & ToSTR(mvarBaseAreaValue) _
                    & " " & Units_Mod.GetCustomDisplayUnit(1, BaseAreaUnits)
                Case 3
                    MiscLabels(LineCount) = "Base Diameter= " & ToSTR(mvarBaseAreaValue) _
                    & " " & Units_Mod.GetCustomDisplayUnit(0, BaseAreaUnits)
                Case 0
                    If TypeFlag = 2 Then
                        MiscLabels(LineCount) = "Base Area= Upstream Pipe Area"
                    End If
                Case 1
                    If TypeFlag = 2 Then
                        MiscLabels(LineCount) = "Base Area= Downstream Pipe Area"
                    End If
                Case 4
                    If TypeFlag = 2 Then
                        MiscLabels(LineCount) = "Base Area= Upstream Pipe Area Reduced"
                    End If
                Case 5
                    If TypeFlag = 2 Then
                        MiscLabels(LineCount) = "Base Area= Downstream Pipe Area Reduced"
                    End If
            End Select
        End If
        'Restricted area info 
        If UnitsExist(RestrictedAreaUnits) Then
            LineCount = LineCount + 1
            MiscColors(LineCount) = 109
            MiscLabels(LineCount) = "Restricted Area= " _
                & ToSTR(RestrictedArea) & " " & Units_Mod.GetCustomDisplayUnit(1, RestrictedAreaUnits)
        End If


        LineCount = LineCount + 1
        MiscColors(LineCount) = 131
        If ApplyClosingRate Then
            MiscLabels(LineCount) = "Apply Max Closing Rate= Yes"
        Else
            MiscLabels(LineCount) = "Apply Max Closing Rate= No"
        End If

        LineCount = LineCount + 1
        MiscColors(LineCount) = 131
        If ApplyOpeningRate Then
            MiscLabels(LineCount) = "Apply Max Opening Rate= Yes"
        Else
            MiscLabels(LineCount) = "Apply Max Opening Rate= No"
        End If

        ' Transient set 0 is shown as opening data and set 1 as closing data. A set is listed only
        ' when its YDataVaries(1) returns True.
        TransientDataFound = mvarTransientData(0).YDataVaries(1) _
                                Or mvarTransientData(1).YDataVaries(1)

        If TransientDataFound Then
            If mvarTransientData(0).YDataVaries(1) Then
                LineCount = LineCount + 1
                MiscColors(LineCount) = 120 'Transient open
                MiscLabels(LineCount) = "Transient Opening Data"
            End If
            If mvarTransientData(1).YDataVaries(1) Then
                LineCount = LineCount + 1
                MiscColors(LineCount) = 121 'Transient close
                MiscLabels(LineCount) = "Transient Closing Data"
            End If
        End If

        ' Callers rely on this count, because the returned array always has cMaxLabels + 1 slots
        ' no matter how many lines were filled.
        NumJctTypePopUpLines = LineCount

        Return MiscLabels

    End Function

    ''' <summary>
    ''' Copies valve settings from another junction only when that junction is a relief valve
    ''' (JctType 21). Otherwise nothing is copied, but the base area is still recalculated.
    ''' CopyLevel 6 copies only the pressure, flow, curve-fit and reference density group, then
    ''' returns early without recalculating the base area. LoadFlag is held True while values are
    ''' assigned, and the caller's value is restored on both exits.
    ''' </summary>
    Public Sub CopyJctTypeFrom(ByRef OtherJct As JunctionCommon, Optional ByRef CopyLevel As Integer = 0)

        Dim LoopCount As Integer
        Dim OtherValve As ReliefValve
        Dim SaveLoadFlag As Boolean

        'Default copy level is CopyLevel = 0
        '#6 means we are copying a Junction/Diameter template-in this case,
        '    we only copy diameter related values

        If EXE_Mode Then On Error Resume Next 'ignore errors

        SaveLoadFlag = LoadFlag
        LoadFlag = True
        If OtherJct.JctType = 21 Then  'Relief Valve
            OtherValve = OtherJct.JReliefValve
            If CopyLevel = 6 Then
                PressureType = OtherValve.PressureType
                PressureUnits = OtherValve.PressureUnits
                FlowType = OtherValve.FlowType
                FlowUnits = OtherValve.FlowUnits
                MaxGraphX = OtherValve.MaxGraphX
                CurveFitType = OtherValve.CurveFitType
                NumCurveFitConsts = OtherValve.NumCurveFitConsts
                For LoopCount = 0 To NumCurveFitConsts - 1
                    mvarCurveFitConstant(LoopCount) = OtherValve.CurveFitConstant(LoopCount)
                Next LoopCount

                RefDensityType = OtherValve.RefDensityType
                RefDensityUserValue = OtherValve.RefDensityUserValue
                RefDensityUserUnits = OtherValve.RefDensityUserUnits

                LoadFlag = SaveLoadFlag
                Exit Sub
            End If

            ValveType = OtherValve.ValveType
            LossType = OtherValve.LossType
            PressureType = OtherValve.PressureType
            PressureUnits = OtherValve.PressureUnits
            FlowType = OtherValve.FlowType
            FlowUnits = OtherValve.FlowUnits
            MaxGraphX = OtherValve.MaxGraphX

            FlowArea = OtherValve.FlowArea
            FlowAreaUnits = OtherValve.FlowAreaUnits

            CdADataSource = OtherValve.CdADataSource
            API526Designation = OtherValve.API526Designation

            CurveFitType = OtherValve.CurveFitType
            NumCurveFitConsts = OtherValve.NumCurveFitConsts
            For LoopCount = 0 To NumCurveFitConsts - 1
                mvarCurveFitConstant(LoopCount) = OtherValve.CurveFitConstant(LoopCount)
            Next LoopCount

            RefDensityType = OtherValve.RefDensityType
            RefDensityUserValue = OtherValve.RefDensityUserValue
            RefDensityUserUnits = OtherValve.RefDensityUserUnits

            ValveState = OtherValve.ValveState
            CrackPressureType = OtherValve.CrackPressureType
            CrackPressure = OtherValve.CrackPressure
            CrackPressureUnits = OtherValve.CrackPressureUnits
            BackPressure = OtherValve.BackPressure
            BackPressureUnits = OtherValve.BackPressureUnits
            RestrictedArea = OtherValve.RestrictedArea
            RestrictedAreaUnits = OtherValve.RestrictedAreaUnits
            FD = OtherValve.FD
            FL = OtherValve.FL
            ID = OtherValve.ID
            IDUnits = OtherValve.IDUnits
            LossValueUser = OtherValve.LossValueUser
            BaseAreaType = OtherValve.BaseAreaType
            BaseAreaValue = OtherValve.BaseAreaValue
            BaseAreaUnits = OtherValve.BaseAreaUnits

            ' Each composite set is cleared and then filled with CopyMeFrom, so no entries from
            ' the old set remain. The diameter unit factor is refreshed only after the new
            ' multipliers are in place.
            Call ClearAllLossMultipliers(False)
            mvarLossMultipliers.CopyMeFrom(OtherValve.LossMultipliers)
            SetLossMultDiamUnitFactor()

            Call ClearAllCvXtData(False)
            mvarUserCvKv_XtInfo.CopyMeFrom(OtherValve.mvarUserCvKv_XtInfo)

            ' Optimization settings and constraint names are rebuilt by CopyOptimizationData
            ' rather than assigned field by field here.
            CopyOptimizationData(OtherJct.JReliefValve)
            PctDependentValues = OtherValve.PctDependentValues
            TransientSpecialCondition = OtherValve.TransientSpecialCondition
            Call ClearAllTransientData(0, False)
            TransientData(0).CopyMeFrom(OtherValve.TransientData(0))
            Call ClearAllTransientData(1, False)
            TransientData(1).CopyMeFrom(OtherValve.TransientData(1))

            OpeningType = OtherValve.OpeningType
            ClosingType = OtherValve.ClosingType
            Balanced = OtherValve.Balanced
            VariableDataType = OtherValve.VariableDataType
            OverPressure = OtherValve.OverPressure
            OverPressureUnits = OtherValve.OverPressureUnits
            BlowdownPressure = OtherValve.BlowdownPressure
            BlowdownPressureUnits = OtherValve.BlowdownPressureUnits
            PresetProfileType = OtherValve.PresetProfileType
            UseRemoteSensing = OtherValve.UseRemoteSensing
            RemotePipeNumber = OtherValve.RemotePipeNumber
            RemoteLocationType = OtherValve.RemoteLocationType

            UseSurgeAnticipation = OtherValve.UseSurgeAnticipation
            RemoteSetpointHigh = OtherValve.RemoteSetpointHigh
            RemoteSetpointHighUnits = OtherValve.RemoteSetpointHighUnits
            RemoteSetpointLow = OtherValve.RemoteSetpointLow
            RemoteSetpointLowUnits = OtherValve.RemoteSetpointLowUnits

            ' ReDim without Preserve discards the old rate entries and sizes each array to the
            ' other valve's count. The arrays are then filled from index 1, matching the one-based
            ' layout that BuildJctTypeData writes, and index 0 stays unused.
            NumberofRateDataPoints = OtherValve.NumberofRateDataPoints
            ReDim FromRatePercent(NumberofRateDataPoints)
            ReDim ToRatePercent(NumberofRateDataPoints)
            ReDim MaxUserClosingRate(NumberofRateDataPoints)
            ReDim MaxUserOpeningRate(NumberofRateDataPoints)
            For LoopCount = 1 To OtherValve.NumberofRateDataPoints
                FromRatePercent(LoopCount) = OtherValve.FromRatePercent(LoopCount)
                ToRatePercent(LoopCount) = OtherValve.ToRatePercent(LoopCount)
                MaxUserClosingRate(LoopCount) = OtherValve.MaxUserClosingRate(LoopCount)
                MaxUserOpeningRate(LoopCount) = OtherValve.MaxUserOpeningRate(LoopCount)
            Next LoopCount
            ApplyClosingRate = OtherValve.ApplyClosingRate
            ApplyOpeningRate = OtherValve.ApplyOpeningRate
            ApplyOpeningRate_SurgeAnticipationOnly = OtherValve.ApplyOpeningRate_SurgeAnticipationOnly
        End If
        ' CalcBaseArea runs with LoadFlag False, after the copy and before the saved value is
        ' restored.
        LoadFlag = False
        Call CalcBaseArea()
        LoadFlag = SaveLoadFlag

    End Sub


    ''' <summary>
    ''' Replaces this valve's optimization flag and constraint list with those of the other valve.
    ''' The list is cleared first, then each name from 1 to the other valve's NumConstraints is
    ''' re-added through AddConstraint in the same order.
    ''' </summary>
    Public Sub CopyOptimizationData(ByRef OtherReliefVlv As ReliefValve)

        Dim Cnt As Integer

        If EXE_Mode Then On Error Resume Next 'ignore all errors

        With OtherReliefVlv

            Call ClearConstraints()
            mvarOptimizeFlag = .OptimizeFlag
            Cnt = .NumConstraints

            Dim ConstraintName As String
            For LoopCount As Integer = 1 To Cnt
                ConstraintName = .ConstraintName(LoopCount)
                Call AddConstraint(ConstraintName)
            Next LoopCount

        End With

    End Sub

    ''' <summary>
    ''' Internal and inline valves (types 1 and 3) need exactly two pipes whose numbers have
    ''' opposite signs. For example, 4 and -7 give a Sign sum of 1 + -1 = 0 and pass, while 4 and 7
    ''' give 2 and fail. Two zeros also sum to 0, which the PipeNumber(1) = 0 check catches. Type 2
    ''' needs one pipe with a positive number. Any other valve type passes.
    ''' </summary>
    Public Function JctConnectionsOK(ByRef Parent As JunctionCommon) As Boolean

        ' ----------------------------------------------------
        ' General purpose routine
        ' Determines if pipe/junction connections are OK for this type of junction
        '-----------------------------------------------------

        JctConnectionsOK = True 'assume OK

        If ValveType = 1 Or ValveType = 3 Then
            'internal or inline
            If Parent.NumberOfPipes <> 2 Then JctConnectionsOK = False
            If Sign(Parent.PipeNumber(1)) + Sign(Parent.PipeNumber(2)) <> 0 Then
                JctConnectionsOK = False
            ElseIf Parent.PipeNumber(1) = 0 Then
                JctConnectionsOK = False
            End If
        ElseIf ValveType = 2 Then
            If Parent.NumberOfPipes <> 1 Then JctConnectionsOK = False
            If Not Sign(Parent.PipeNumber(1)) > 0 Then JctConnectionsOK = False
        End If

        ' NumJctTypePipes is brought in line with the parent's actual pipe count, whatever the
        ' check's result.
        If NumJctTypePipes <> Parent.NumberOfPipes Then
            NumJctTypePipes = Parent.NumberOfPipes
        End If

        'Save definition/status information for RS engine
        mvarNumPropDefs = mvarNumPropDefs + 1
        ' Each call appends one "Pipe Connections" entry to the property definition list, with
        ' status 1 for pass and 0 for fail. Calling again adds another entry rather than updating
        ' the earlier one.
        mvarPropDefString(mvarNumPropDefs) = "Pipe Connections"
        If JctConnectionsOK Then
            mvarPropDefStatus(mvarNumPropDefs) = 1
        Else
            mvarPropDefStatus(mvarNumPropDefs) = 0
        End If

        Return JctConnectionsOK

    End Function


End Class

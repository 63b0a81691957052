' Keeps a 1-based list of selected check-valve model-data parameter codes, supplies the catalogue
' of codes and labels that can be picked, and reads the valve's stored settings back from a
' delimited data string. MDParamIndex is the lookup that SetJctTypeMDParam,
' JctTypeMDParamIsSelected and SelectJctTypeMDParamsInListBox build on, and all of them share
' mvarMDParameters and mvarNumMDParameters. ParseJctTypeData reads fields strictly in sequence
' through the shared IPos cursor, so the order of reads must match the order the string was
' written in. It raises LoadFlag while reading and restores the caller's value at the end.
Option Strict Off
Option Explicit On

Imports System.Collections.Generic

Partial Friend Class CheckValve

    '=========================================================================================
    ' Fluid model data

#Region "Special Condtions"
    ''' <summary>
    ''' Linear search over slots 1 to mvarNumMDParameters, with slot 0 left unused. It returns the
    ''' first slot that holds Param, or 0 when Param is absent. For example, with stored codes {101,
    ''' 104}, asking for 104 returns 2 and asking for 120 returns 0.
    ''' </summary>
    Public Function MDParamIndex(ByRef Param As Integer) As Integer

        If EXE_Mode Then On Error Resume Next

        Dim iIndex As Integer = 0
        Dim iLook As Integer
        ' When the count is 0 the loop body never runs, so iIndex stays 0 and the parameter reads
        ' as not selected.
        For iLook = 1 To mvarNumMDParameters
            If mvarMDParameters(iLook) = Param Then
                iIndex = iLook
                Exit For
            End If
        Next
        MDParamIndex = iIndex

    End Function
    ''' <summary>
    ''' Adds Param when Selected is true and removes it when false. Adding happens only when the
    ''' lookup returns 0, so a code is never stored twice. Removing shifts each later entry down one
    ''' slot. For example, with {101, 104, 107}, removing 104 finds index 2, copies slot 3 into slot
    ''' 2, and shrinks the count to 2, leaving {101, 107}.
    ''' </summary>
    Public Sub SetJctTypeMDParam(ByRef Param As Integer, ByRef Selected As Boolean)
        Dim iIndex As Integer
        If EXE_Mode Then
            On Error Resume Next
        End If

        iIndex = MDParamIndex(Param)
        If (Selected And iIndex = 0) Then
            mvarNumMDParameters = mvarNumMDParameters + 1
            ' The upper bound equals the count, so slot 0 stays as the unused padding that
            ' MDParamIndex's 1-based loop expects.
            ReDim Preserve mvarMDParameters(mvarNumMDParameters)
            mvarMDParameters(mvarNumMDParameters) = Param
        ElseIf (Not Selected And iIndex > 0) Then
            For iLook As Integer = iIndex + 1 To mvarNumMDParameters
                mvarMDParameters(iLook - 1) = mvarMDParameters(iLook)
            Next
            mvarNumMDParameters = mvarNumMDParameters - 1
            ' Shrinking after the shift drops the duplicate last element that the copy loop leaves
            ' behind.
            ReDim Preserve mvarMDParameters(mvarNumMDParameters)
        End If
    End Sub
    ''' <summary>
    ''' Adds each selectable code and its label to the caller's dictionary. Dictionary.Add raises an
    ''' error on a key that already exists, and under EXE_Mode that error is passed over. Several
    ''' entries depend on current state: 112 needs transient features shown, 120 and 107 need
    ''' ComplexityLevel below 100, and 108 and 111 need automated sizing in use.
    ''' </summary>
    Friend Sub GetJctTypeMDParamDictionary(ByRef LocalDictionary As Dictionary(Of Integer, String))
        If EXE_Mode Then
            On Error Resume Next
        End If

        With LocalDictionary
            .Add(101, "Special Condition")
            .Add(122, "Allow Open in Trans.")
            .Add(123, "Inertia Model Data")
            .Add(135, "Estimate Closing Velocity Data")
            .Add(139, "Swing Check Data")
            .Add(141, "Translating Check Data")
            .Add(151, "Swing Check Loss vs. Position Data")
            .Add(152, "Translating Check Loss vs. Position Data")

            If ComponentData.ShowTransientFeatures() Then
                .Add(112, "Reopening Delta Pressure")
            End If

            If ComplexityLevel < 100 Then
                .Add(120, "Closure Velocity")
            End If

            .Add(102, "Loss Model")
            .Add(103, "Loss Value")

            If ComplexityLevel < 100 Then
                .Add(107, "Base Area")
            End If

            .Add(104, "Curve Fit Parameters")
            .Add(105, "Polynomial Constants")

            If IsAutomatedSizingUsedAny() Then
                .Add(108, "Sizing Level")
                .Add(111, "Cost Library")
            End If

            .Add(116, "Absolute Transient Data")
            .Add(117, "Transient Special Condition")
            .Add(118, "Opening Transient Data")
            .Add(119, "Closing Transient Data")
        End With
    End Sub
    ''' <summary>
    ''' A code counts as selected exactly when MDParamIndex finds it at slot 1 or above.
    ''' </summary>
    Friend Function JctTypeMDParamIsSelected(ByVal iMDParam As Integer) As Boolean
        JctTypeMDParamIsSelected = MDParamIndex(iMDParam) > 0
    End Function

    ''' <summary>
    ''' Walks the list by position and checks each item whose Value is a selected code, unchecking
    ''' the rest. An empty AFTList makes no calls.
    ''' </summary>
    Friend Sub SelectJctTypeMDParamsInListBox(ByVal LocalList As AFTCheckedListBox)
        With LocalList
            For iItem As Integer = 0 To .AFTList.Count - 1
                .SetItemChecked(iItem, JctTypeMDParamIsSelected(LocalList.AFTList(iItem).Value))
            Next
        End With
    End Sub
#End Region

    Public Function GetCustomHeader() As String
        Return "[Check Valve List]"
    End Function

    ''' <summary>
    ''' Reads one check valve's settings from DataString, starting at IPos. Every Get*Data call and
    ''' nested ParseDataSetData call consumes the next field and advances IPos. When
    ''' CustomJctDataOnly is true, the database-constraint block and the dependent and transient
    ''' block are not read, so those fields must be absent from the string. Errors from the read
    ''' helpers are reported through ErrFlag.
    ''' </summary>
    Public Sub ParseJctTypeData(ByRef DataString As String, ByRef IPos As Integer, _
                                ByRef SepType As Integer, ByRef CustomJctDataOnly As Boolean, _
                                ByRef DataStringVersion As Integer, ByRef ErrFlag As Integer, _
                                Optional ByRef OrigFileAppNum As appNumbers = appNumbers.appNumberCurrent, _
                                Optional ByRef ConvertFromVer As Single = 0)
        If EXE_Mode Then
            On Error Resume Next
        End If

        Dim iConstraint As Integer
        Dim NumConstraints As Integer
        Dim StrTemp As String
        Dim IntTemp As Integer
        Dim SigTemp As Single
        Dim OldLoadFlag As Boolean

        ' Saving the caller's LoadFlag lets the final line put it back, so a nested load does not
        ' leave the flag changed.
        OldLoadFlag = LoadFlag
        LoadFlag = True

        Dim bTransientHasTemp As Boolean = False

        '# Check valve

        '# Loss type, pressure and flow type

        GetIntegerData(DataString, IPos, SepType, IntTemp, ErrFlag)
        LossType = IntTemp

        GetIntegerData(DataString, IPos, SepType, PressureType, ErrFlag)
        GetStringData(DataString, IPos, SepType, PressureUnits, ErrFlag, True)
        GetIntegerData(DataString, IPos, SepType, FlowType, ErrFlag)
        GetStringData(DataString, IPos, SepType, FlowUnits, ErrFlag, True)

        '# Global curve fit settings

        GetSingleData(DataString, IPos, SepType, MaxGraphX, ErrFlag)
        GetIntegerData(DataString, IPos, SepType, CurveFitType, ErrFlag)
        GetIntegerData(DataString, IPos, SepType, NumCurveFitConsts, ErrFlag)
        ' The constants go into mvarCurveFitConstant starting at index 0. A count of 0 reads no
        ' values.
        For iConstraint = 0 To NumCurveFitConsts - 1
            GetSingleData(DataString, IPos, SepType, mvarCurveFitConstant(iConstraint), ErrFlag)
        Next

        GetIntegerData(DataString, IPos, SepType, ValveState, ErrFlag)

        '# Base data for the jct type

        GetSingleData(DataString, IPos, SepType, SigTemp, ErrFlag)
        RestrictedArea = SigTemp
        GetStringData(DataString, IPos, SepType, StrTemp, ErrFlag, True)
        RestrictedAreaUnits = StrTemp

        GetSingleData(DataString, IPos, SepType, SigTemp, ErrFlag)
        LossValueUser = SigTemp

        GetIntegerData(DataString, IPos, SepType, IntTemp, ErrFlag)
        BaseAreaType = IntTemp

        GetSingleData(DataString, IPos, SepType, SigTemp, ErrFlag)
        BaseAreaValue = SigTemp
        GetStringData(DataString, IPos, SepType, StrTemp, ErrFlag, True)
        BaseAreaUnits = StrTemp

        '# Multiplier raw data
        ClearAllLossMultipliers(False)
        ' The loss-multiplier data set is a nested block in the same string. It is parsed right
        ' after the base-area units so that IPos lands on the fields that follow.
        mvarLossMultipliers.ParseDataSetData(DataString, IPos, True)
        SetLossMultDiamUnitFactor()

        '# Database constraints
        If Not CustomJctDataOnly Then
            GetIntegerData(DataString, IPos, SepType, mvarOptimizeFlag, ErrFlag)
            GetIntegerData(DataString, IPos, SepType, NumConstraints, ErrFlag)
            For iConstraint = 1 To NumConstraints
                GetStringData(DataString, IPos, SepType, StrTemp, ErrFlag, True)
                ' Each constraint string passes through AddFluidComma before it is stored, and the
                ' cost database description below is handled the same way.
                StrTemp = AddFluidComma(StrTemp, True)
                AddConstraint(StrTemp)
            Next
            GetStringData(DataString, IPos, SepType, StrTemp, ErrFlag, True)
            JctCostDBDesc = AddFluidComma(StrTemp, True)
        End If


        ' Version-0 strings carry no delta-pressure fields. The units are then taken from
        ' preferred units, index 0 or index 11, chosen by the DeltaPressureType already held, and
        ' DeltaPressure keeps its current value.
        If (DataStringVersion = 0) Then
            If (DeltaPressureType = 0) Then
                DeltaPressureUnits = ComponentData.ParameterData.PreferredUnits(0)
            Else
                DeltaPressureUnits = ComponentData.ParameterData.PreferredUnits(11)
            End If
        Else
            GetIntegerData(DataString, IPos, SepType, DeltaPressureType, ErrFlag)
            GetSingleData(DataString, IPos, SepType, DeltaPressure, ErrFlag)
            GetStringData(DataString, IPos, SepType, DeltaPressureUnits, ErrFlag, True)

        End If

        GetSingleData(DataString, IPos, SepType, FD, ErrFlag)
        GetSingleData(DataString, IPos, SepType, FL, ErrFlag)

        GetSingleData(DataString, IPos, SepType, SigTemp, ErrFlag)
        ID = SigTemp
        ' Resetting StrTemp keeps the ID-units read from starting with the base-area units left
        ' over from earlier.
        StrTemp = "None"
        GetStringData(DataString, IPos, SepType, StrTemp, ErrFlag, True)
        IDUnits = StrTemp

        '# Transient data

        '# Dependent variable data
        If Not CustomJctDataOnly Then
            GetIntegerData(DataString, IPos, SepType, PctDependentValues, ErrFlag)

            GetIntegerData(DataString, IPos, SepType, IntTemp, ErrFlag)
            ' The field is always consumed so that IPos stays in step. It is stored only when the
            ' current TransientSpecialCondition is 0 or more, so a negative value survives the
            ' load.
            If TransientSpecialCondition >= 0 Then TransientSpecialCondition = IntTemp

            ' ########## Open ##########
            ClearAllTransientData(0, False)
            ' Slot 0 holds the opening transient data and slot 1 the closing data. Each slot is
            ' cleared before its nested block is parsed.
            mvarTransientData(0).ParseDataSetData(DataString, IPos, True)
            ' ########## Close ##########
            ClearAllTransientData(1, False)
            mvarTransientData(1).ParseDataSetData(DataString, IPos, True)

            GetSingleData(DataString, IPos, SepType, CloseVelocity, ErrFlag)
            GetStringData(DataString, IPos, SepType, CloseVelocityUnits, ErrFlag, True)

        End If

        GetIntegerData(DataString, IPos, SepType, IntTemp, ErrFlag)
        ' The reference-density type, value and units are applied only when reading the type
        ' integer left ErrFlag at 0. Otherwise all three keep their prior values.
        If ErrFlag = 0 Then
            RefDensityType = CType(IntTemp, refdensityEnum)
            GetSingleData(DataString, IPos, SepType, RefDensityUserValue, ErrFlag)
            GetStringData(DataString, IPos, SepType, RefDensityUserUnits, ErrFlag, True)
        End If

        GetIntegerData(DataString, IPos, SepType, AllowOpenInTransient, ErrFlag)

        GetIntegerData(DataString, IPos, SepType, ValveInertiaModel, ErrFlag)
        GetSingleData(DataString, IPos, SepType, DiskInertiaUser, ErrFlag)
        GetStringData(DataString, IPos, SepType, DiskInertiaUserUnits, ErrFlag, True)

        GetSingleData(DataString, IPos, SepType, LengthToCGUser, ErrFlag)
        GetStringData(DataString, IPos, SepType, LengthToCGUserUnits, ErrFlag, True)
        GetSingleData(DataString, IPos, SepType, DiskAreaUser, ErrFlag)
        GetStringData(DataString, IPos, SepType, DiskAreaUserUnits, ErrFlag, True)
        GetSingleData(DataString, IPos, SepType, DiskWeightUser, ErrFlag)
        GetStringData(DataString, IPos, SepType, DiskWeightUserUnits, ErrFlag, True)

        GetSingleData(DataString, IPos, SepType, SpringConstantUser, ErrFlag)
        GetStringData(DataString, IPos, SepType, SpringConstantUserUnits, ErrFlag, True)
        ' Spring-constant units may be stored as a numeric code. The code is kept in
        ' SpringConstantUserUnitsInteger, and the text form is replaced by the units string looked
        ' up for it. Closed-torque units below are treated the same way.
        If IsNumeric(SpringConstantUserUnits) Then
            SpringConstantUserUnitsInteger = CInteger(SpringConstantUserUnits, False)
            SpringConstantUserUnits = GetSpringConstantUnitsValue(SpringConstantUserUnitsInteger)
        End If

        GetSingleData(DataString, IPos, SepType, ValveClosedTorqueUser, ErrFlag)
        GetStringData(DataString, IPos, SepType, ValveClosedTorqueUserUnits, ErrFlag, True)
        If (IsNumeric(ValveClosedTorqueUserUnits)) Then
            ValveClosedTorqueUserUnitsInteger = CInteger(ValveClosedTorqueUserUnits, False)
            ValveClosedTorqueUserUnits = GetTorqueUnitsValue(ValveClosedTorqueUserUnitsInteger)
        End If

        GetSingleData(DataString, IPos, SepType, ThetaMin, ErrFlag)
        GetSingleData(DataString, IPos, SepType, ThetaMax, ErrFlag)
        mvarValveLossVsTheta.ParseDataSetData(DataString, IPos, True)

        GetIntegerData(DataString, IPos, SepType, DynamicPerformanceDataSource, ErrFlag)

        GetIntegerData(DataString, IPos, SepType, ValveOrientationType, ErrFlag)
        GetSingleData(DataString, IPos, SepType, ValveOrientationAngle, ErrFlag)
        GetSingleData(DataString, IPos, SepType, DiskWeightUser_Trans, ErrFlag)
        GetStringData(DataString, IPos, SepType, DiskWeightUserUnits_Trans, ErrFlag, True)
        GetSingleData(DataString, IPos, SepType, DiskAreaUser_Trans, ErrFlag)
        GetStringData(DataString, IPos, SepType, DiskAreaUserUnits_Trans, ErrFlag, True)
        GetSingleData(DataString, IPos, SepType, MaxTravelLengthUser, ErrFlag)
        GetStringData(DataString, IPos, SepType, MaxTravelLengthUserUnits, ErrFlag, True)
        GetSingleData(DataString, IPos, SepType, SpringConstantUser_Trans, ErrFlag)
        GetStringData(DataString, IPos, SepType, SpringConstantUserUnits_Trans, ErrFlag, True)
        GetSingleData(DataString, IPos, SepType, ValveClosedForceUser, ErrFlag)
        GetStringData(DataString, IPos, SepType, ValveClosedForceUserUnits, ErrFlag, True)

        mvarValveLossVsTranslation.ParseDataSetData(DataString, IPos, True)

        GetIntegerData(DataString, IPos, SepType, FluidMassType, ErrFlag)
        GetSingleData(DataString, IPos, SepType, FluidMassUser, ErrFlag)
        GetStringData(DataString, IPos, SepType, FluidMassUserUnits, ErrFlag, True)

        GetIntegerData(DataString, IPos, SepType, PerformanceDataType, ErrFlag)
        GetSingleData(DataString, IPos, SepType, MinFullOpenVelocityUser, ErrFlag)
        GetStringData(DataString, IPos, SepType, MinFullOpenVelocityUserUnits, ErrFlag, True)

        GetSingleData(DataString, IPos, SepType, DecelMaxGraphX, ErrFlag)
        GetIntegerData(DataString, IPos, SepType, DecelCurveFitType, ErrFlag)
        ' A stored deceleration fit type of 0 is replaced with 1.
        If DecelCurveFitType = 0 Then DecelCurveFitType = 1
        GetIntegerData(DataString, IPos, SepType, DecelNumCurveFitConsts, ErrFlag)
        ' These are read into mvarDecelCurveFitConstant from index 0, using the count just read,
        ' in the same way as the main curve-fit constants.
        For iConstraint = 0 To DecelNumCurveFitConsts - 1
            GetSingleData(DataString, IPos, SepType, mvarDecelCurveFitConstant(iConstraint), ErrFlag)
        Next
        mvarDecelUserRawData.ParseDataSetData(DataString, IPos, True)

        GetSingleData(DataString, IPos, SepType, DecelWindowSize, ErrFlag)

        'new variables
        GetSingleData(DataString, IPos, SepType, LeverCGLocationUser, ErrFlag)
        GetStringData(DataString, IPos, SepType, LeverCGLocationUserUnits, ErrFlag, True)
        GetSingleData(DataString, IPos, SepType, LeverTotalWeightUser, ErrFlag)
        GetStringData(DataString, IPos, SepType, LeverTotalWeightUserUnits, ErrFlag, True)
        GetSingleData(DataString, IPos, SepType, LeverTotalInertiaUser, ErrFlag)
        GetStringData(DataString, IPos, SepType, LeverTotalInertiaUserUnits, ErrFlag, True)
        GetSingleData(DataString, IPos, SepType, LeverAngle, ErrFlag)
        '------------------

        If LossType = 2 Then
            LossType = 0
            LossValueUser = 0.0#
            If ParentJctIndex > 0 Then JctObj(ParentJctIndex).Defined = False
        End If

        ' CalcBaseArea always runs with LoadFlag false, whatever the caller's setting. The saved
        ' value is put back only afterwards.
        LoadFlag = False

        '# Set base area according to loss type
        CalcBaseArea()

        LoadFlag = OldLoadFlag

    End Sub

    Public Sub ClearAllLossMultipliers(Optional ByRef TerminateObject As Boolean = False)
    End Sub
End Class

' Loads a relief valve's settings from a delimited data string and sets the defaults a new valve
' starts with. InitializeJctType has to run first, because it creates the RawDataSet objects that
' ParseJctTypeData and the ClearAll routines later clear and refill through With blocks.
' ParseJctTypeData reads every field in a fixed order from DataString at IPos. Sections are
' skipped according to DataStringVersion and CustomJctDataOnly, and values from older versions are
' converted before CalcBaseArea derives the base area. The constraint helpers keep
' mvarConstraintName, whose used slots run from 1 to mvarNumConstraints.
Option Strict Off
Option Explicit On

Partial Friend Class ReliefValve
    ''' <summary>
    ''' Each Get call reads the next field at IPos and passes IPos on to the next, so the read order
    ''' and the version and CustomJctDataOnly conditions must match how the string was written.
    ''' Otherwise every later field is misread.
    ''' </summary>
    Public Sub ParseJctTypeData(ByRef DataString As String,
                                ByRef IPos As Integer,
                                ByRef SepType As Integer,
                                ByRef CustomJctDataOnly As Boolean,
                                ByRef DataStringVersion As Integer,
                                ByRef ErrFlag As Integer,
                                Optional ByRef OrigFileAppNum As GlobalDeclarations.appNumbers = GlobalDeclarations.appNumbers.appNumberCurrent,
                                Optional ByRef ConvertFromVer As Single = 0)
        Dim j As Integer
        Dim TmpStr As String
        Dim TmpInt As Integer
        Dim TmpSng As Single
        Dim OldLoadFlag As Boolean
        Dim TmpBln As Boolean
        Dim i As Integer

        ' In EXE_Mode a run-time error skips to the next statement, so a bad field leaves that
        ' member as it was and parsing goes on.
        If EXE_Mode Then On Error Resume Next

        ' LoadFlag is True while the fields load and the caller's value is put back at the end.
        OldLoadFlag = LoadFlag
        LoadFlag = True
        TmpBln = False

        GetIntegerData(DataString, IPos, SepType, ValveType, ErrFlag)
        GetIntegerData(DataString, IPos, SepType, LossType, ErrFlag)
        ' Strings from appNumberImpulse with ConvertFromVer above 0 and up to 4 store LossType 3
        ' as 5. For example, ConvertFromVer 4 with LossType 3 gives 5, while the default
        ' ConvertFromVer of 0 leaves LossType unchanged.
        If OrigFileAppNum = appNumbers.appNumberImpulse Then
            If ConvertFromVer > 0 And ConvertFromVer <= 4 Then
                If LossType = 3 Then LossType = 5
            End If
        End If
        GetIntegerData(DataString, IPos, SepType, PressureType, ErrFlag)
        GetStringData(DataString, IPos, SepType, PressureUnits, ErrFlag)
        GetIntegerData(DataString, IPos, SepType, FlowType, ErrFlag)
        GetStringData(DataString, IPos, SepType, FlowUnits, ErrFlag)

        GetSingleData(DataString, IPos, SepType, MaxGraphX, ErrFlag)

        GetIntegerData(DataString, IPos, SepType, CurveFitType, ErrFlag)
        GetIntegerData(DataString, IPos, SepType, NumCurveFitConsts, ErrFlag)
        ' The array only grows, and Preserve keeps the existing values. With 5 constants already
        ' stored and 3 read, the length stays 5 and only slots 0 to 2 are overwritten.
        If NumCurveFitConsts > 0 AndAlso (mvarCurveFitConstant Is Nothing OrElse NumCurveFitConsts > mvarCurveFitConstant.Length) Then
            ReDim Preserve mvarCurveFitConstant(NumCurveFitConsts - 1)
        End If
        For i = 0 To NumCurveFitConsts - 1
            GetSingleData(DataString, IPos, SepType, mvarCurveFitConstant(i), ErrFlag)
        Next i
        GetIntegerData(DataString, IPos, SepType, ValveState, ErrFlag)

        GetIntegerData(DataString, IPos, SepType, CrackPressureType, ErrFlag)
        GetSingleData(DataString, IPos, SepType, CrackPressure, ErrFlag)
        GetStringData(DataString, IPos, SepType, CrackPressureUnits, ErrFlag)
        GetSingleData(DataString, IPos, SepType, BackPressure, ErrFlag)
        GetStringData(DataString, IPos, SepType, BackPressureUnits, ErrFlag)
        GetSingleData(DataString, IPos, SepType, TmpSng, ErrFlag)
        RestrictedArea = TmpSng
        GetStringData(DataString, IPos, SepType, TmpStr, ErrFlag)
        RestrictedAreaUnits = TmpStr

        ' Version 0 strings are converted. ValveType 1 clears the crack pressure, and crack
        ' pressure types 0 and 1 make the crack pressure relative to the back pressure. For
        ' example, type 0 with the same units, crack 50 and back 10, gives 40.
        If DataStringVersion = 0 Then
            If ValveType = 1 Then
                'Converting from 10.2.1 model file
                CrackPressure = 0
                CrackPressureUnits = "None"
            ElseIf CrackPressureType <= 1 Then
                'Converting from 10.2.2 model file
                If UnitsExist(CrackPressureUnits) Then
                    If CrackPressureType = 1 Then
                        ' For type 1, both values are taken to psia before subtracting. For
                        ' example, 100 psia and 14.7 psia give 85.3. That result is then scaled
                        ' into the difference unit that CnvToPressDiff returns.
                        CrackPressure = ConvertPressure(CrackPressure, CrackPressureUnits, "psia") - ConvertPressure(BackPressure, BackPressureUnits, "psia")
                        CrackPressureUnits = CnvToPressDiff(CrackPressureUnits)
                        CrackPressure *= Convert_From_psid(CrackPressureUnits)
                    Else
                        If CrackPressureUnits = BackPressureUnits Then
                            CrackPressure -= BackPressure
                        Else
                            ' When the units differ, both heads are taken to feet, subtracted, and
                            ' converted back to the crack pressure units.
                            CrackPressure = Convert_From_Feet(CrackPressureUnits) * (CrackPressure * Convert_To_Feet(CrackPressureUnits) - BackPressure * Convert_To_Feet(BackPressureUnits))
                        End If
                    End If
                Else
                    'Units are not defined - reset data to default
                    CrackPressure = 0
                    CrackPressureUnits = "None"
                End If
            End If
        End If

        ' This runs for every version after the conversion above, and moves types 2 and 3 down to
        ' 0 and 1.
        If CrackPressureType > 1 Then
            CrackPressureType -= 2
        End If

        GetSingleData(DataString, IPos, SepType, TmpSng, ErrFlag)
        LossValueUser = TmpSng
        GetIntegerData(DataString, IPos, SepType, TmpInt, ErrFlag)
        BaseAreaType = TmpInt
        GetSingleData(DataString, IPos, SepType, TmpSng, ErrFlag)
        BaseAreaValue = TmpSng
        GetStringData(DataString, IPos, SepType, TmpStr, ErrFlag)
        BaseAreaUnits = TmpStr

        'Get breakpoints and loss multiplier values
        ClearAllLossMultipliers()
        ' The multiplier set is cleared first so old points do not mix with the parsed ones.
        ' Clearing also resets mvarLossMultiplierValue to 1.
        mvarLossMultipliers.ParseDataSetData(DataString, IPos)
        SetLossMultDiamUnitFactor()

        ' The optimize flag, constraints and cost description exist only in strings that hold more
        ' than the custom junction data.
        If CustomJctDataOnly = False Then
            GetIntegerData(DataString, IPos, SepType, mvarOptimizeFlag, ErrFlag)

            GetIntegerData(DataString, IPos, SepType, TmpInt, ErrFlag)
            ' Each constraint name is passed through AddFluidComma. A count of 0 or less reads no
            ' names.
            For i = 1 To TmpInt
                GetStringData(DataString, IPos, SepType, TmpStr, ErrFlag)
                AddConstraint(AddFluidComma(TmpStr))
            Next i
            GetStringData(DataString, IPos, SepType, TmpStr, ErrFlag)
            JctCostDBDesc = AddFluidComma(TmpStr)
        End If

        GetSingleData(DataString, IPos, SepType, FD, ErrFlag)
        GetSingleData(DataString, IPos, SepType, FL, ErrFlag)
        GetSingleData(DataString, IPos, SepType, TmpSng, ErrFlag)
        ID = TmpSng
        TmpStr = "None"
        GetStringData(DataString, IPos, SepType, TmpStr, ErrFlag)
        IDUnits = TmpStr

        ' The transient section needs version 3 or later and full data. Set 0 is the crack set and
        ' set 1 is the closing set, and each is cleared before it is parsed.
        If CustomJctDataOnly = False And DataStringVersion >= 3 Then
            GetIntegerData(DataString, IPos, SepType, PctDependentValues, ErrFlag)
            GetIntegerData(DataString, IPos, SepType, TmpInt, ErrFlag)
            TransientSpecialCondition = TmpInt
            ClearAllTransientData(0)
            mvarTransientData(0).ParseDataSetData(DataString, IPos)
            ClearAllTransientData(1)
            mvarTransientData(1).ParseDataSetData(DataString, IPos)
        End If

        GetIntegerData(DataString, IPos, SepType, TmpInt, ErrFlag)
        ' If ErrFlag is nonzero after the density type is read, the reference density settings are
        ' left as they were and their two fields are not read.
        If ErrFlag = 0 Then
            RefDensityType = TmpInt
            GetSingleData(DataString, IPos, SepType, RefDensityUserValue, ErrFlag)
            GetStringData(DataString, IPos, SepType, RefDensityUserUnits, ErrFlag)
        End If

        If DataStringVersion >= 4 Then
            GetIntegerData(DataString, IPos, SepType, OpeningType, ErrFlag)
            GetIntegerData(DataString, IPos, SepType, ClosingType, ErrFlag)
            GetBooleanData(DataString, IPos, SepType, Balanced, ErrFlag)
            GetIntegerData(DataString, IPos, SepType, VariableDataType, ErrFlag)
            GetSingleData(DataString, IPos, SepType, OverPressure, ErrFlag)
            GetStringData(DataString, IPos, SepType, OverPressureUnits, ErrFlag)
            GetSingleData(DataString, IPos, SepType, BlowdownPressure, ErrFlag)
            GetStringData(DataString, IPos, SepType, BlowdownPressureUnits, ErrFlag)
            GetIntegerData(DataString, IPos, SepType, PresetProfileType, ErrFlag)

            If CustomJctDataOnly = False Then
                GetBooleanData(DataString, IPos, SepType, UseRemoteSensing, ErrFlag)
                GetIntegerData(DataString, IPos, SepType, RemotePipeNumber, ErrFlag)
                GetIntegerData(DataString, IPos, SepType, RemoteLocationType, ErrFlag)
            End If

            GetBooleanData(DataString, IPos, SepType, ApplyClosingRate, ErrFlag)
            GetBooleanData(DataString, IPos, SepType, ApplyOpeningRate, ErrFlag)
            GetIntegerData(DataString, IPos, SepType, NumberofRateDataPoints, ErrFlag)
            ' ReDim without Preserve discards old points. The arrays are used from index 1, so 3
            ' points give bounds 0 to 3, with 1 to 3 filled.
            ReDim FromRatePercent(NumberofRateDataPoints)
            ReDim ToRatePercent(NumberofRateDataPoints)
            ReDim MaxUserOpeningRate(NumberofRateDataPoints)
            ReDim MaxUserClosingRate(NumberofRateDataPoints)
            For i = 1 To NumberofRateDataPoints
                GetSingleData(DataString, IPos, SepType, FromRatePercent(i), ErrFlag)
                GetSingleData(DataString, IPos, SepType, ToRatePercent(i), ErrFlag)
                ' Each point is stored as from, to, closing rate, then opening rate, and this
                ' order must match the string.
                GetSingleData(DataString, IPos, SepType, MaxUserClosingRate(i), ErrFlag)
                GetSingleData(DataString, IPos, SepType, MaxUserOpeningRate(i), ErrFlag)
            Next i
        End If

        ' Unlike the remote sensing fields above, the surge anticipation fields are read for every
        ' version whenever full data is present.
        If CustomJctDataOnly = False Then
            GetBooleanData(DataString, IPos, SepType, UseSurgeAnticipation, ErrFlag)
            GetSingleData(DataString, IPos, SepType, RemoteSetpointHigh, ErrFlag)
            GetStringData(DataString, IPos, SepType, RemoteSetpointHighUnits, ErrFlag)
            GetSingleData(DataString, IPos, SepType, RemoteSetpointLow, ErrFlag)
            GetStringData(DataString, IPos, SepType, RemoteSetpointLowUnits, ErrFlag)
            GetBooleanData(DataString, IPos, SepType, ApplyOpeningRate_SurgeAnticipationOnly, ErrFlag)
        End If

        ' Version 9 adds the orifice area source, the Cv or Kv Xt table and the exit temperature.
        If DataStringVersion >= 9 Then
            GetIntegerData(DataString, IPos, SepType, CdADataSource, ErrFlag)
            GetIntegerData(DataString, IPos, SepType, API526Designation, ErrFlag)
            GetSingleData(DataString, IPos, SepType, mvarFlowArea, ErrFlag)
            GetStringData(DataString, IPos, SepType, mvarFlowAreaUnits, ErrFlag)

            ClearAllCvXtData()
            mvarUserCvKv_XtInfo.ParseDataSetData(DataString, IPos)

            GetSingleData(DataString, IPos, SepType, ExitTemperature, ErrFlag)
            GetStringData(DataString, IPos, SepType, ExitTemperatureUnits, ErrFlag)
        End If

        ' Versions 3 and below lack the version 4 fields, so defaults are derived instead.
        ' Blowdown copies the crack pressure, and each opening or closing type becomes 1 if its
        ' transient set has points and 0 if it has none.
        If DataStringVersion <= 3 Then
            Balanced = False
            PresetProfileType = 0
            VariableDataType = 0
            BlowdownPressure = CrackPressure
            BlowdownPressureUnits = CrackPressureUnits
            OverPressure = 0.0#
            OverPressureUnits = "None"
            If TransientData(0).NumDataPoints = 0 Then
                OpeningType = 0
            Else
                OpeningType = 1
            End If
            If TransientData(1).NumDataPoints = 0 Then
                ClosingType = 0
            Else
                ClosingType = 1
            End If
            ' A LossType 5 valve switches to non-linear data with types 2. Its overpressure is
            ' taken from the parent junction's raw data set when one is named.
            If LossType = 5 Then
                VariableDataType = 1
                OpeningType = 2
                ClosingType = 2
                If JctObj(ParentJctIndex) IsNot Nothing Then
                    If EmptyString(JctObj(ParentJctIndex).RawDataFileName) = False Then
                        If RawDataManager IsNot Nothing Then
                            i = RawDataManager.GetDataSetIndex(JctObj(ParentJctIndex).RawDataFileName)
                            With RawDataManager(i)
                                ' Index NumDataPoints is the last point, so overpressure becomes
                                ' the largest-index X value of that set, in that set's X units.
                                OverPressure = .XValue(.NumDataPoints)
                                OverPressureUnits = .XUnits
                            End With
                        End If
                    End If
                End If
            End If
        End If

        If LossType = 2 Then 'UNIFORM ROUGHNESS TYPE
            LossType = 0
            LossValueUser = 0
            ' The parent junction is marked as not defined only when ParentJctIndex is positive.
            If ParentJctIndex > 0 Then
                JctObj(ParentJctIndex).Defined = False
            End If
        End If

        ' Preset profile 3 is not kept together with a balanced valve, so it is reset to 0.
        If PresetProfileType = 3 And Balanced Then
            PresetProfileType = 0
        End If

        ' CalcBaseArea runs with LoadFlag False, and then the caller's value is restored.
        LoadFlag = False

        'Set BaseAreaSqFt
        CalcBaseArea()

        LoadFlag = OldLoadFlag
    End Sub

    ''' <summary>
    ''' With TerminateObject the set is released and nothing else happens. Otherwise
    ''' mvarLossMultipliers must already exist, and it is reused with two Y groups.
    ''' </summary>
    Public Sub ClearAllLossMultipliers(Optional ByRef TerminateObject As Boolean = False)
        If TerminateObject Then
            mvarLossMultipliers = Nothing
            Exit Sub
        End If

        With mvarLossMultipliers
            .ClearAllXYData()
            .ResetNumYGroups(2)
            .XUnits = "None"
            .YUnits(1) = "None"
            .YUnits(2) = "None"
        End With

        'New component just created or data was just cleared
        mvarLossMultiplierValue = 1.0#
    End Sub

    ''' <summary>
    ''' The name, the pipe limit and a special condition of 0 are returned through the ByRef
    ''' arguments. Every stored field then gets its starting value.
    ''' </summary>
    Public Sub InitializeJctType(ByRef JctName As String, ByRef MaxNumPipes As Integer, ByRef SpcCond As Integer)
        Dim i As Integer

        If EXE_Mode Then On Error Resume Next

        LoadFlag = False

        JctName = JctTypeName
        MaxNumPipes = mvarMaxNumPipes
        SpcCond = 0

        '***********************************************************************
        'User data to be written out to model files
        '***********************************************************************

        ValveType = 1
        LossType = 0
        PressureType = ParameterData.PressureType
        PressureUnits = "None"
        FlowType = ParameterData.FlowType
        FlowUnits = "None"
        MaxGraphX = -1.0#
        CurveFitType = 1
        NumCurveFitConsts = 5
        ReDim mvarCurveFitConstant(NumCurveFitConsts - 1)
        For i = 0 To NumCurveFitConsts - 1
            mvarCurveFitConstant(i) = 0.0#
        Next i
        ValveState = 0
        CrackPressureType = ParameterData.PressureType
        CrackPressure = 0.0#
        CrackPressureUnits = "None"
        BackPressure = 0.0#
        BackPressureUnits = "None"
        RestrictedArea = 0.0#
        RestrictedAreaUnits = "None"
        ExitTemperature = 0.0#
        ExitTemperatureUnits = "None"

        '*** Only operational for Valve Type = Pipe Isthmus
        LossValueUser = -1.0#

        mvarBaseAreaType = 0
        mvarBaseAreaValue = 0.0#
        mvarBaseAreaUnits = "None"
        mvarBaseAreaSqFt = 0.0#

        IDUnits = "None"
        FD = 0.0#
        FL = 0.0#
        ID = 0.0#

        ' These new RawDataSet objects are the ones the ClearAll routines and ParseJctTypeData
        ' later reuse.
        mvarLossMultipliers = New RawDataSet
        With mvarLossMultipliers
            .ResetNumYGroups(2)
            .XUnits = "None"
            .YUnits(1) = "None"
            .YUnits(2) = "None"
        End With
        'New component just created or data was just cleared
        mvarLossMultiplierValue = 1.0#

        mvarUserCvKv_XtInfo = New RawDataSet
        With mvarUserCvKv_XtInfo
            .ResetNumYGroups(1)
            .YUnits(1) = "None"
        End With

        mvarOptimizeFlag = 0
        ClearConstraints()
        JctCostDBDesc = "NA"

        RefDensityType = refdensityEnum.NoCorrection
        RefDensityUserUnits = "None"

        PctDependentValues = 0

        TransientSpecialCondition = 0

        ' The X units come from PreferredUnits(24), the same value ClearAllTransientData restores.
        mvarTransientData(0) = New RawDataSet
        'Create the data object so that the units can be easily set
        With mvarTransientData(0)
            .ResetNumYGroups(1)
            'Initialize the X units to the Preferred unit value
            .XUnits = ComponentData.ParameterData.PreferredUnits(24)
            .YUnits(1) = "None"
        End With

        mvarTransientData(1) = New RawDataSet
        'Create the data object so that the units can be easily set
        With mvarTransientData(1)
            .ResetNumYGroups(1)
            'Initialize the X units to the Preferred unit value
            .XUnits = ComponentData.ParameterData.PreferredUnits(24)
            .YUnits(1) = "None"
        End With

        AbsoluteTime = 1
        mvarRepeatTransient(0) = 0
        mvarRepeatTransient(1) = 0

        JctHasPipeValues = False
        JctHasRestrictedArea = False
        JctHasConstraints = False
        JctHasEvents = False
        JctHasCostData = False
        JctSupportsSpecialCondition = True
        JctSupportsTransientData = True
        JctSupportsTransientDataInOutfile = True
        JctSupportsReferencePressure = False
        JctDirectionalType = True
        ' NumTransientDataTypes is 2, which matches the two transient sets, crack and close.
        NumTransientOutput = 3
        NumTransientDataTypes = 2

        OpeningType = 0
        ClosingType = 0
        PresetProfileType = 0
        ' New valves start balanced, while strings of version 3 and below load as not balanced.
        Balanced = True
        VariableDataType = 0
        OverPressure = 0.0#
        OverPressureUnits = "None"
        BlowdownPressure = 0.0#
        BlowdownPressureUnits = "None"
        UseRemoteSensing = False
        RemoteLocationType = 0
        UseSurgeAnticipation = False
        RemoteSetpointHigh = 0.0#
        RemoteSetpointHighUnits = "None"
        RemoteSetpointLow = 0.0#
        RemoteSetpointLowUnits = "None"
        ApplyOpeningRate_SurgeAnticipationOnly = False
        CdADataSource = Junction_Mod.effectiveorfareaSourceEnum.API526
        API526Designation = Junction_Mod.api526DesignationEnum.D
        mvarFlowArea = 0.0#
        mvarFlowAreaUnits = "None"
        SwitchRVToPressureControl = False
        ' One rate point is created, with array bounds 0 to 1. Row 1 runs from 100 to 0 percent,
        ' and both rates stay 0.
        NumberofRateDataPoints = 1
        ReDim FromRatePercent(NumberofRateDataPoints)
        ReDim ToRatePercent(NumberofRateDataPoints)
        ReDim MaxUserClosingRate(NumberofRateDataPoints)
        ReDim MaxUserOpeningRate(NumberofRateDataPoints)
        FromRatePercent(1) = 100
        ToRatePercent(1) = 0
        ApplyClosingRate = False
        ApplyOpeningRate = False
    End Sub

    ''' <summary>
    ''' Indices start at 1. Any index outside 1 to mvarNumConstraints is ignored.
    ''' </summary>
    Public Sub RenameConstraint(ByRef Index As Integer, ByRef NewName As String)
        If Index > 0 And Index <= mvarNumConstraints Then
            mvarConstraintName(Index) = NewName
        End If
    End Sub

    ''' <summary>
    ''' The count goes to 0 and the array is recreated with bounds 0 to 1, so no old names remain.
    ''' </summary>
    Public Sub ClearConstraints()
        mvarNumConstraints = 0
        ReDim mvarConstraintName(1)
    End Sub

    ''' <summary>
    ''' Index selects set 0 (crack) or set 1 (closing). Clearing keeps the object and restores one Y
    ''' group and the preferred X units.
    ''' </summary>
    Public Sub ClearAllTransientData(ByRef Index As Integer, Optional ByRef TerminateObject As Boolean = False)

        If TerminateObject Then
            mvarTransientData(Index) = Nothing
            Exit Sub
        End If

        With mvarTransientData(Index)
            .ClearAllXYData()
            .ResetNumYGroups(1)
            .XUnits = ComponentData.ParameterData.PreferredUnits(24)
            .YUnits(1) = "None"
        End With
    End Sub

    ''' <summary>
    ''' Clearing sets three Y groups, while InitializeJctType creates this set with one.
    ''' </summary>
    Public Sub ClearAllCvXtData(Optional ByRef TerminateObject As Boolean = False)

        If TerminateObject Then
            mvarUserCvKv_XtInfo = Nothing
            Exit Sub
        End If

        With mvarUserCvKv_XtInfo
            .ClearAllXYData()
            .ResetNumYGroups(3)
            .XUnits = "None"
            .YUnits(1) = "None"
            .YUnits(2) = "None"
            .YUnits(3) = "None"
        End With
    End Sub

    Public Sub AddCvXtDataRow(ByVal Cv As Single, ByVal xT As Single, Optional ByVal Pct As Single = 0, Optional ByVal Area As Single = 0)
        Dim CvIDX As Integer
        Dim PctIDX As Integer
        Dim AreaIDX As Integer

        If EXE_Mode Then On Error Resume Next

        With mvarUserCvKv_XtInfo
            ' The row index returned for the xT column is passed as AddTo to the next two calls,
            ' so Pct and Area are added against that same row with Cv as X.
            CvIDX = .AddXYData(XDataPoint:=Cv, YDataPoint:=xT, Column:=1, AddTo:=-2)
            PctIDX = .AddXYData(XDataPoint:=Cv, YDataPoint:=Pct, Column:=2, AddTo:=CvIDX)
            AreaIDX = .AddXYData(XDataPoint:=Cv, YDataPoint:=Area, Column:=3, AddTo:=CvIDX)
        End With

    End Sub

    Friend Function GetCvXtRawData() As RawDataSet

    End Function

End Class

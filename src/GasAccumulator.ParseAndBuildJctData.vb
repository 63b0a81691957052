' Converts the gas accumulator junction's own settings to and from one comma-separated data
' string, and sets their defaults. InitializeJctType fills the class fields with default values
' and capability flags. BuildJctTypeData writes those fields, with their unit strings, into a
' string. ParseJctTypeData reads them back in the same order, advancing the shared position IPos.
' The two methods stay in step only if both use the same field order and the same
' CustomJctDataOnly value, because that flag adds or removes six fields in the middle and at the
' end.
Option Strict Off
Option Explicit On

Imports ImpMapInterfaces.ImpMap
Imports System.Runtime.InteropServices

Partial Friend Class GasAccumulator

    'PreRemoveDecl


    ''''''''''''''''''''''''''''''''''''''''''''''''
    'Supported Object Operations
    'Variable to hold the unique character used by Impulse to specify this junction type



    'mvarMaxNumPipes 1 - based: only 2

    Public Sub ParseJctTypeData(ByRef DataString As String, ByRef IPos As Integer, ByRef SepType As Integer, ByRef CustomJctDataOnly As Boolean, ByRef DataStringVersion As Integer, ByRef ErrFlag As Integer, Optional ByRef OrigFileAppNum As appNumbers = appNumbers.appNumberCurrent, Optional ByRef ConvertFromVer As Single = 0)

        ' In EXE mode a field that fails to read is skipped and parsing continues, so that field
        ' keeps whatever value it already had, such as the defaults from InitializeJctType.
        If (EXE_Mode = True) Then On Error Resume Next

        ' Each Get call takes the next field at IPos, so the reads must follow BuildJctTypeData
        ' exactly; adding, removing or reordering one read here shifts every later field unless
        ' the builder changes in the same way.
        Call GetSingleData(DataString, IPos, SepType, Polytropic, ErrFlag)

        Call GetSingleData(DataString, IPos, SepType, InitialVolume, ErrFlag)
        ' Each unit string is read straight after its value, matching the value-then-units pairs
        ' the builder writes.
        GetStringData(DataString, IPos, SepType, InitialVolumeUnits, ErrFlag)

        ' FlowRestrictor and ConnectorPipe are read with GetIntegerData, while the builder writes
        ' them through CDecimalWrite like the numeric fields.
        Call GetIntegerData(DataString, IPos, SepType, FlowRestrictor, ErrFlag)
        Call GetSingleData(DataString, IPos, SepType, Cd_In, ErrFlag)
        Call GetSingleData(DataString, IPos, SepType, Cd_Out, ErrFlag)
        Call GetSingleData(DataString, IPos, SepType, FlowArea, ErrFlag)
        GetStringData(DataString, IPos, SepType, FlowAreaUnits, ErrFlag)
        Call GetIntegerData(DataString, IPos, SepType, ConnectorPipe, ErrFlag)
        Call GetSingleData(DataString, IPos, SepType, FrictionFactor, ErrFlag)
        Call GetSingleData(DataString, IPos, SepType, PipeDiameter, ErrFlag)
        GetStringData(DataString, IPos, SepType, PipeDiameterUnits, ErrFlag)
        Call GetSingleData(DataString, IPos, SepType, PipeArea, ErrFlag)
        GetStringData(DataString, IPos, SepType, PipeAreaUnits, ErrFlag)
        Call GetSingleData(DataString, IPos, SepType, Length, ErrFlag)
        GetStringData(DataString, IPos, SepType, LengthUnits, ErrFlag)
        Call GetSingleData(DataString, IPos, SepType, ElevChange, ErrFlag)
        GetStringData(DataString, IPos, SepType, ElevChangeUnits, ErrFlag)

        Call GetIntegerData(DataString, IPos, SepType, UseReferencePressure, ErrFlag)
        'integer data type calls work for Single data types as well.  IF the string contains and integer this command will read
        '  the data into a single variable type
        Call GetIntegerData(DataString, IPos, SepType, ReferencePressureType, ErrFlag)
        Call GetSingleData(DataString, IPos, SepType, ReferencePressure, ErrFlag)
        GetStringData(DataString, IPos, SepType, ReferencePressureUnits, ErrFlag)

        Call GetSingleData(DataString, IPos, SepType, MaxVolume, ErrFlag)
        Call GetSingleData(DataString, IPos, SepType, MinVolume, ErrFlag)
        Call GetIntegerData(DataString, IPos, SepType, GasVolumeType, ErrFlag)
        Call GetSingleData(DataString, IPos, SepType, GasReferencePressure, ErrFlag)
        GetStringData(DataString, IPos, SepType, GasReferencePressureUnits, ErrFlag)

        ' Acc_ReliefExists is read with GetBooleanData but written by the builder through
        ' CDecimalWrite, so those two routines must agree on how a Boolean looks in the string.
        Call GetBooleanData(DataString, IPos, SepType, Acc_ReliefExists, ErrFlag)
        Call GetSingleData(DataString, IPos, SepType, Max_Pressure_Acc_User, ErrFlag)
        GetStringData(DataString, IPos, SepType, Max_Pressure_Acc_UserUnits, ErrFlag)

        ' These five fields exist only in full strings, so the caller must pass the same
        ' CustomJctDataOnly value used when building; for example, a string built with True puts
        ' TankGeometry where a False parse expects GasReferenceTemperature.
        If (CustomJctDataOnly = False) Then

            Call GetSingleData(DataString, IPos, SepType, GasReferenceTemperature, ErrFlag)
            GetStringData(DataString, IPos, SepType, GasReferenceTemperatureUnits, ErrFlag)
            Call GetSingleData(DataString, IPos, SepType, SteadyStateLiquidTemperature, ErrFlag)
            GetStringData(DataString, IPos, SepType, SteadyStateLiquidTemperatureUnits, ErrFlag)
            Call GetBooleanData(DataString, IPos, SepType, UserSpecifiedLiquidTemperature, ErrFlag)
        End If

        Call GetIntegerData(DataString, IPos, SepType, TankGeometry, ErrFlag)
        Call GetIntegerData(DataString, IPos, SepType, TankCaps, ErrFlag)
        Call GetIntegerData(DataString, IPos, SepType, CalculatedTankDimension, ErrFlag)

        Call GetSingleData(DataString, IPos, SepType, TankVolume, ErrFlag)
        GetStringData(DataString, IPos, SepType, TankVolumeUnits, ErrFlag)
        Call GetSingleData(DataString, IPos, SepType, TankDiameter, ErrFlag)
        GetStringData(DataString, IPos, SepType, TankDiameterUnits, ErrFlag)
        Call GetSingleData(DataString, IPos, SepType, TankHeightOrLength, ErrFlag)
        GetStringData(DataString, IPos, SepType, TankHeightOrLengthUnits, ErrFlag)
        ' Called only after all three tank dimensions and their units have been read, so it sees
        ' the complete set from this string.
        UpdateCalculatedTankDimension_ForObject()

        ' The variable geometry set is cleared and then parsed from the same string and position;
        ' ParseDataSetData gets True, matching BuildDataSetData(True) in the builder, and no
        ' SepType.
        Call ClearAllTankVariableGeometryData(False)
        Call mvarTankVariableGeometryData.ParseDataSetData(DataString, IPos, True)
        ' The two variable geometry unit strings follow the data set, in the order the builder
        ' appends them.
        GetStringData(DataString, IPos, SepType, VariableGeometryHeightUnits, ErrFlag)
        GetStringData(DataString, IPos, SepType, VariableGeometryVolumeUnits, ErrFlag)

        If (CustomJctDataOnly = False) Then
            ' In full mode this unit string is the last field, matching the final Append in
            ' BuildJctTypeData.
            GetStringData(DataString, IPos, SepType, MaxMinGasVolumeUnits, ErrFlag)
        End If

        'Still need to set the Special Condition variable
        If ParentJctIndex > 0 Then
            If JctObj(ParentJctIndex).SpecialCondition = -1 Then
                JctObj(ParentJctIndex).SpecialCondition = 0
            End If
        End If

    End Sub
    ''' <summary>
    ''' Returns the junction name, the maximum pipe count and a special condition of 0 through its
    ''' ByRef parameters, then resets the type-specific fields to their defaults.
    ''' </summary>
    Public Sub InitializeJctType(ByRef JctName As String, ByRef MaxNumPipes As Integer, ByRef SpcCond As Integer)

        If (EXE_Mode = True) Then On Error Resume Next

        'Add initialization for the specific junction type here

        JctName = JctTypeName
        MaxNumPipes = mvarMaxNumPipes
        SpcCond = 0

        ' Polytropic, MaxVolume, MinVolume, Cd_In, Cd_Out and FrictionFactor start at -1, and unit
        ' strings start as "None"; a later EXE-mode parse keeps these values for any field it
        ' fails to read.
        Polytropic = -1
        InitialVolumeUnits = "None"

        GasVolumeType = steadyStateGasVolumeCalculationType.gasVolumeKnown
        GasReferencePressureUnits = "None"

        MaxVolume = -1
        MinVolume = -1
        MaxMinGasVolumeUnits = "None"

        FlowRestrictor = 0
        Cd_In = -1
        Cd_Out = -1
        FlowAreaUnits = "None"

        ConnectorPipe = 0
        FrictionFactor = -1

        PipeDiameterUnits = "None"
        PipeAreaUnits = "None"
        ElevChangeUnits = "None"

        UseReferencePressure = 0
        ' The default reference pressure type is taken from
        ' ComponentData.ParameterData.PressureType, not from a literal.
        ReferencePressureType = ComponentData.ParameterData.PressureType
        ReferencePressureUnits = "None"

        Acc_ReliefExists = False
        Max_Pressure_Acc_User = 0
        Max_Pressure_Acc_UserUnits = "None"
        ' Max_Pressure_Acc_Solver is reset here but is never read or written by the parser or the
        ' builder.
        Max_Pressure_Acc_Solver = 0


        GasReferenceTemperatureUnits = "None"
        SteadyStateLiquidTemperatureUnits = "None"
        UserSpecifiedLiquidTemperature = False

        TankGeometry = tankGeometryType.unspecified



        TankCaps = tankCapType.unspecified
        CalculatedTankDimension = tankDimension.unspecified

        TankVolumeUnits = "None"
        TankDiameterUnits = "None"
        TankHeightOrLengthUnits = "None"

        ' A new RawDataSet replaces any previous one; it gets one Y group, X units of "feet" and Y
        ' units of "None".
        mvarTankVariableGeometryData = New RawDataSet
        With mvarTankVariableGeometryData
            .ResetNumYGroups(1)
            'All pipes within this object should use a common independent axis
            .XUnits = "feet"
            .YUnits(1) = "None"
        End With
        VariableGeometryHeightUnits = "None"
        VariableGeometryVolumeUnits = "None"

        'There isn't a dafault special condition for this junction type.
        TransientSpecialCondition = -1


        ' Special conditions and reference pressure are supported; transient data appears in the
        ' output file but not as input (zero transient data types); and four transient outputs are
        ' declared.
        JctHasPipeValues = False
        JctHasRestrictedArea = False
        JctHasConstraints = False
        JctHasEvents = False
        JctHasCostData = False
        JctSupportsSpecialCondition = True
        JctSupportsTransientData = False
        JctSupportsTransientDataInOutfile = True
        JctSupportsReferencePressure = True
        JctDirectionalType = False
        NumTransientOutput = 4
        NumTransientDataTypes = 0

    End Sub
    ''' <summary>
    ''' Every field, including the first, is written with a leading comma, so a non-empty result
    ''' starts with ",". CustomJctDataOnly defaults to False here, which gives the full string.
    ''' </summary>
    Public Function BuildJctTypeData(Optional ByRef CustomJctDataOnly As Boolean = False) As String

        Dim LocalStringBuilder As System.Text.StringBuilder
        LocalStringBuilder = New System.Text.StringBuilder

        If (EXE_Mode = True) Then On Error Resume Next

        LocalStringBuilder.Append("," & (CDecimalWrite(Polytropic))) ''' polytropic
        LocalStringBuilder.Append("," & (CDecimalWrite(InitialVolume))) ''' initial volume
        ' Unit strings are trimmed before writing; for example, " ft " is written as ",ft".
        LocalStringBuilder.Append("," & Trim(InitialVolumeUnits))
        LocalStringBuilder.Append("," & (CDecimalWrite(FlowRestrictor))) ''' flow restictor
        LocalStringBuilder.Append("," & (CDecimalWrite(Cd_In))) ''' cd in
        LocalStringBuilder.Append("," & (CDecimalWrite(Cd_Out))) ''' cd out
        LocalStringBuilder.Append("," & (CDecimalWrite(FlowArea))) ''' flow area
        LocalStringBuilder.Append("," & Trim(FlowAreaUnits))
        LocalStringBuilder.Append("," & (CDecimalWrite(ConnectorPipe))) ''' connector pipe
        LocalStringBuilder.Append("," & (CDecimalWrite(FrictionFactor))) ''' friction factor
        LocalStringBuilder.Append("," & (CDecimalWrite(PipeDiameter))) ''' pipe diameter
        LocalStringBuilder.Append("," & Trim(PipeDiameterUnits))
        LocalStringBuilder.Append("," & (CDecimalWrite(PipeArea))) ''' pipe area
        LocalStringBuilder.Append("," & Trim(PipeAreaUnits))
        LocalStringBuilder.Append("," & (CDecimalWrite(Length))) ''' length
        LocalStringBuilder.Append("," & Trim(LengthUnits))
        LocalStringBuilder.Append("," & (CDecimalWrite(ElevChange))) ''' elevation change
        LocalStringBuilder.Append("," & Trim(ElevChangeUnits))

        ' UseReferencePressure and ReferencePressureType are written through CDecimalWrite and
        ' read back with GetIntegerData.
        LocalStringBuilder.Append("," & (CDecimalWrite(UseReferencePressure)))
        LocalStringBuilder.Append("," & (CDecimalWrite(ReferencePressureType))) 'Single type junction has no pressure type.  Consequently, this number is not relevent.
        LocalStringBuilder.Append("," & (CDecimalWrite(ReferencePressure))) '13Dec2011: Adds reference pressure.
        LocalStringBuilder.Append("," & Trim(ReferencePressureUnits))      '13Dec2011: Adds reference pressure.

        LocalStringBuilder.Append("," & (CDecimalWrite(MaxVolume))) ''' max volume
        LocalStringBuilder.Append("," & (CDecimalWrite(MinVolume))) ''' min volume
        LocalStringBuilder.Append("," & (CDecimalWrite(GasVolumeType))) '18May2011: Adds gas volume type specification for steady state.
        LocalStringBuilder.Append("," & (CDecimalWrite(GasReferencePressure))) '18May2011: Adds user specified gas reference pressure.
        LocalStringBuilder.Append("," & Trim(GasReferencePressureUnits))      '18May2011: Adds user specified gas reference pressure.


        ' The Boolean is written through CDecimalWrite, and ParseJctTypeData reads it with
        ' GetBooleanData.
        LocalStringBuilder.Append("," & (CDecimalWrite(Acc_ReliefExists))) ''' acc_reliefexists
        LocalStringBuilder.Append("," & (CDecimalWrite(Max_Pressure_Acc_User))) ''' max_Pressure_Acc_user
        LocalStringBuilder.Append("," & Trim(Max_Pressure_Acc_UserUnits))

        ' The same five fields that ParseJctTypeData reads only when CustomJctDataOnly is False.
        If (CustomJctDataOnly = False) Then
            '20Jan2011: Adds missing Gas Reference Pressure and Gas Reference Temperature.
            LocalStringBuilder.Append("," & (CDecimalWrite(GasReferenceTemperature)))
            LocalStringBuilder.Append("," & Trim(GasReferenceTemperatureUnits))      '20Jan2011: Adds this missing pressure units for the reference pressure.
            LocalStringBuilder.Append("," & (CDecimalWrite(SteadyStateLiquidTemperature))) '21Dec2011: missing attribute did not lead to an Impulse crash during model build.
            LocalStringBuilder.Append("," & Trim(SteadyStateLiquidTemperatureUnits))      '21Dec2011: missing attribute did not lead to an Impulse crash during model build.
            LocalStringBuilder.Append("," & (CDecimalWrite(UserSpecifiedLiquidTemperature)))  '21Dec2011: missing attribute did not lead to an Impulse crash during model build.
        End If

        ' The tank section starts here in both modes, with geometry, caps and calculated dimension
        ' written as numbers before the three dimension values.
        LocalStringBuilder.Append("," & (CDecimalWrite(TankGeometry))) ''' tankgeometry


        LocalStringBuilder.Append("," & (CDecimalWrite(TankCaps))) ''' tankcaps


        LocalStringBuilder.Append("," & (CDecimalWrite(CalculatedTankDimension))) ''' tank dimension


        LocalStringBuilder.Append("," & (CDecimalWrite(TankVolume))) ''' tank volume
        LocalStringBuilder.Append("," & Trim(TankVolumeUnits))
        LocalStringBuilder.Append("," & (CDecimalWrite(TankDiameter))) ''' tank diameter
        LocalStringBuilder.Append("," & Trim(TankDiameterUnits))
        LocalStringBuilder.Append("," & (CDecimalWrite(TankHeightOrLength))) ''' tank height or length
        LocalStringBuilder.Append("," & Trim(TankHeightOrLengthUnits))

        ' The data set's own text sits between TankHeightOrLengthUnits and the two variable
        ' geometry unit strings, the same position where the parser calls ParseDataSetData.
        LocalStringBuilder.Append("," & mvarTankVariableGeometryData.BuildDataSetData(True))
        LocalStringBuilder.Append("," & Trim(VariableGeometryHeightUnits))
        LocalStringBuilder.Append("," & Trim(VariableGeometryVolumeUnits))
        ' In full mode the string ends with MaxMinGasVolumeUnits, matching the last read in
        ' ParseJctTypeData.
        If (CustomJctDataOnly = False) Then
            LocalStringBuilder.Append("," & Trim(MaxMinGasVolumeUnits))
        End If

        ' The function returns the assembled string; in EXE mode, any Append that raised an error
        ' has simply been skipped.
        BuildJctTypeData = LocalStringBuilder.ToString

    End Function

End Class

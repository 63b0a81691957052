' Holds the gas accumulator junction's data and upkeep routines: the model-data parameter list,
' scenario string merging, validated parameter changes, and checkpointing of the running gas
' state. The parameter list lives in mvarMDParameters with its count in mvarNumMDParameters,
' 1-based with index 0 unused. SetMDDefaults builds that list from common items;
' TransferMDSettings copies it from the shared template object. ChangeJctSpecificParams checks
' each request against TankGeometry, CalculatedTankDimension and GasVolumeType before storing it,
' then refreshes the calculated tank dimension. BuildCheckpoint and LoadCheckpoint copy the same
' seven values in opposite directions, so a snapshot restores exactly what it saved.
Option Strict Off
Option Explicit On

Imports System.Runtime.InteropServices
Imports EGIS.ShapeFileLib

Partial Friend Class GasAccumulator

#Region "Gas Accumulator Code"

#Region "Gas Accumulator Data"
    ''' <summary>
    ''' Codes 101 to 126 are the entries that SetMDDefaults writes into mvarMDParameters. Only 21 of
    ''' the 26 are placed there: GasVolumeCalculationType, RefPressure, MaxMinVolume, ReliefPressure
    ''' and CalculatedDimension are not in that list.
    ''' </summary>
    Private Enum jctgasaccumlistItems
        jctgasaccumlistSpecialCondition = 101
        jctgasaccumlistPolytropic = 102
        jctgasaccumlistGasVolumeCalculationType = 103
        jctgasaccumlistInitialVolume = 104
        jctgasaccumlistReferenceGasPressure = 105
        jctgasaccumlistReferenceGasTemperature = 106
        jctgasaccumlistLiquidTemperature = 107
        jctgasaccumlistFlowRestrictor = 108
        jctgasaccumlistCdFactors = 109
        jctgasaccumlistFlowArea = 110
        jctgasaccumlistConnectorPipe = 111
        jctgasaccumlistFricFactor = 112
        jctgasaccumlistPipeDiam = 113
        jctgasaccumlistPipearea = 114
        jctgasaccumlistLength = 115
        jctgasaccumlistElevChange = 116
        jctgasaccumlistRefPressure = 117
        jctgasaccumlistMaxMinVolume = 118
        jctgasaccumlistReliefPressure = 119
        jctgasaccumlistTankGeometry = 120
        jctgasaccumlistCapType = 121
        jctgasaccumlistCalculatedDimension = 122
        jctgasaccumlistTankVolume = 123
        jctgasaccumlistTankDiameter = 124
        jctgasaccumlistTankLength = 125
        jctgasaccumlistTankVariableGeometry = 126
    End Enum
    ''' <summary>
    ''' Chooses which tank dimensions ChangeJctSpecificParams will accept. Height needs vertical and
    ''' length needs horizontal. Diameter needs either of those two. Tank volume and max/min gas
    ''' volume need anything but unspecified, so variableGeometry allows only those.
    ''' </summary>
    Enum tankGeometryType
        unspecified 'for check between calculations
        vertical
        horizontal
        variableGeometry
    End Enum
    ''' <summary>
    ''' CalculatedTankDimension holds one of these, naming the dimension derived from the others,
    ''' and a request to set that dimension returns chngerrParamConflict. For example, with a
    ''' vertical tank and diameter calculated, setting the diameter is rejected but setting the
    ''' height is accepted.
    ''' </summary>
    Enum tankDimension
        unspecified 'for check between calculations
        diameter
        height
        length
        volume
    End Enum
    ''' <summary>
    ''' gasVolumeKnown blocks changes to the precharge pressure and precharge volume. Only
    ''' nonIsothermal allows the reference gas temperature to be changed.
    ''' </summary>
    Enum steadyStateGasVolumeCalculationType
        gasVolumeKnown
        isothermal
        nonIsothermal
    End Enum

    'Data for variable geometry here not necessary needed

    Public Property OptimizeFlag() As Integer
        Get
            OptimizeFlag = mvarOptimizeFlag
        End Get
        Set(ByVal Value As Integer)
            ' The handler is armed only when EXE_Mode is set. Otherwise a runtime error propagates
            ' to the caller instead of going to ErrorCheck.
            If EXE_Mode Then On Error GoTo ErrorHandler
            mvarOptimizeFlag = Value
            Exit Property

ErrorHandler:
            ErrorCheck("Set Jct ID")
        End Set
    End Property


#Region "JctType Version Control Data"
#End Region

#End Region
#Region "Gas Accumulator Methods and Functions"

    ''' <summary>
    ''' Lays out the parameter list in three blocks. CommonArray(1..NumBefore) goes first, then the
    ''' 21 gas accumulator codes, then CommonArray(NumBefore+1..NumBefore+NumAfter). For example,
    ''' NumBefore=10 and NumAfter=5 give a count of 36: common items at 1 to 10, codes at 11 to 31,
    ''' and the tail at 32 to 36 taken from CommonArray(11..15). CommonArray must hold at least
    ''' NumBefore+NumAfter items from index 1.
    ''' </summary>
    Public Sub SetMDDefaults(ByRef CommonArray() As Integer, ByRef NumBefore As Integer, ByRef NumAfter As Integer)
        'Call to get common default data defined in NewJunction.SetMDDefaults
        'Then set any final default values not set by NewJct.SetDefaults
        If EXE_Mode Then On Error GoTo ErrorHandler

        Dim NumSpecificItems As Integer
        Dim i As Integer
        ' Must equal the number of code assignments below. If it is too small, the tail loop
        ' overwrites the last codes; if it is too large, the tail starts past them and leaves
        ' unset zero entries.
        NumSpecificItems = 21
        mvarNumMDParameters = NumBefore + NumSpecificItems + NumAfter
        ' ReDim without Preserve discards any earlier list. Sizing to the count leaves index 0
        ' unused, matching the 1-based loops.
        ReDim mvarMDParameters(mvarNumMDParameters)
        For i = 1 To NumBefore
            mvarMDParameters(i) = CommonArray(i)
        Next
        mvarMDParameters(NumBefore + 1) = jctgasaccumlistItems.jctgasaccumlistSpecialCondition
        mvarMDParameters(NumBefore + 2) = jctgasaccumlistItems.jctgasaccumlistPolytropic
        mvarMDParameters(NumBefore + 3) = jctgasaccumlistItems.jctgasaccumlistInitialVolume
        mvarMDParameters(NumBefore + 4) = jctgasaccumlistItems.jctgasaccumlistReferenceGasPressure
        mvarMDParameters(NumBefore + 5) = jctgasaccumlistItems.jctgasaccumlistReferenceGasTemperature
        mvarMDParameters(NumBefore + 6) = jctgasaccumlistItems.jctgasaccumlistLiquidTemperature
        mvarMDParameters(NumBefore + 7) = jctgasaccumlistItems.jctgasaccumlistFlowRestrictor
        mvarMDParameters(NumBefore + 8) = jctgasaccumlistItems.jctgasaccumlistCdFactors
        mvarMDParameters(NumBefore + 9) = jctgasaccumlistItems.jctgasaccumlistFlowArea
        mvarMDParameters(NumBefore + 10) = jctgasaccumlistItems.jctgasaccumlistConnectorPipe
        mvarMDParameters(NumBefore + 11) = jctgasaccumlistItems.jctgasaccumlistFricFactor
        mvarMDParameters(NumBefore + 12) = jctgasaccumlistItems.jctgasaccumlistPipeDiam
        mvarMDParameters(NumBefore + 13) = jctgasaccumlistItems.jctgasaccumlistPipearea
        mvarMDParameters(NumBefore + 14) = jctgasaccumlistItems.jctgasaccumlistLength
        mvarMDParameters(NumBefore + 15) = jctgasaccumlistItems.jctgasaccumlistElevChange
        mvarMDParameters(NumBefore + 16) = jctgasaccumlistItems.jctgasaccumlistTankGeometry
        mvarMDParameters(NumBefore + 17) = jctgasaccumlistItems.jctgasaccumlistCapType
        mvarMDParameters(NumBefore + 18) = jctgasaccumlistItems.jctgasaccumlistTankVolume
        mvarMDParameters(NumBefore + 19) = jctgasaccumlistItems.jctgasaccumlistTankDiameter
        mvarMDParameters(NumBefore + 20) = jctgasaccumlistItems.jctgasaccumlistTankLength
        mvarMDParameters(NumBefore + 21) = jctgasaccumlistItems.jctgasaccumlistTankVariableGeometry
        '
        For i = 1 To NumAfter
            ' The tail block starts right after the specific codes and reads CommonArray from just
            ' past the leading block.
            mvarMDParameters(NumBefore + NumSpecificItems + i) = CommonArray(NumBefore + i)
        Next
        Exit Sub

ErrorHandler:
        ErrorCheck("SetMDDefaults")
    End Sub

    ''' <summary>
    ''' Walks the junction-type fields of the scenario string and the parent string in step,
    ''' advancing IPos and ParentPos by reference. The caller is left positioned after this block.
    ''' CompareDataString appends each merged field to OutputString. When ActionType is 4 and a
    ''' field comes from the scenario, SetDataOrigin records it under the field's fixed number i.
    ''' The order is: fields 1 to 30, 31 to 35, 36 to 44, the raw-data block as 45, then 46 to 47
    ''' and 48.
    ''' </summary>
    Public Function BuildJctTypeScenarioData(ByRef ActionType As Integer, ByRef IPos As Long, ByRef ScenarioString As String, ByRef NumScenarioPipes As Integer,
                                             ByRef ParentPos As Long, ByRef ParentString As String, ByRef NumParentPipes As Integer, ByRef SepType As Integer,
                                             ByRef JctTypeDataSource As datasourceEnum,
                                             Optional ByRef ScenarioName As String = "", Optional ByRef ScenarioAppNum As Integer = -1,
                                             Optional ByRef ScenarioDataVer As Integer = 0,
                                             Optional ByRef ParentAppNum As Integer = 0, Optional ByRef ParentDataVer As Integer = 0) As String
        If EXE_Mode Then On Error GoTo ErrorHandler

        Dim OutputString As String = ""
        Dim NewString As String
        Dim ParentNewString As String
        Dim IntValue As Integer
        Dim ParentIntValue As Integer
        Dim DataSOurce As datasourceEnum


        Dim i As Integer

        ' In Gasaccum string table order variable is different

        ' The following data was pre versioned (can remove once all on most current version)
        '-----------------------------------------------------------

        ' The following parameters have no data source:
        ' Use if and only if loading orginal data no data source saved with parameter
        For i = 1 To 30
            ' Both strings are read once per field. Keeping the two reads paired is what keeps
            ' IPos and ParentPos on the same field; a read added to only one side shifts every
            ' later comparison.
            Call ModelFileRead_Mod.GetStringData(ScenarioString, IPos, SepType, NewString, IntValue, True)
            Call ModelFileRead_Mod.GetStringData(ParentString, ParentPos, SepType, ParentNewString, ParentIntValue, True)
            ' The origin test below relies on this call leaving in DataSOurce the source it chose
            ' for this field.
            Call CommonStrings.CompareDataString(ActionType, OutputString, NewString, ParentNewString, DataSOurce, JctTypeDataSource, IntValue, ParentIntValue, 0)
            If ActionType = 4 And DataSOurce = datasourceEnum.datasourceScenario Then   'Set the data origin
                Call SetDataOrigin(i, ScenarioName)
            End If
        Next i

        ' Up to here
        ' Secondary version (can remove once all on most current version) For loading older versions
        '==============
        ' When loading in older case datasoruce parameters for Special condition Zero and GasVolumeCalculation type both 0, so should be taken from the current parent models data
        ' This way changing a modified parent junction back to orginal still shows as orginal
        If Not ActionType = 3 Then
            For i = 31 To 35
                Call ModelFileRead_Mod.GetStringData(ScenarioString, IPos, SepType, NewString, IntValue, True)
                Call ModelFileRead_Mod.GetStringData(ParentString, ParentPos, SepType, ParentNewString, ParentIntValue, True)
                Call CommonStrings.CompareDataString(ActionType, OutputString, NewString, ParentNewString, DataSOurce, JctTypeDataSource, IntValue, ParentIntValue, 0)
                If ActionType = 4 And DataSOurce = datasourceEnum.datasourceScenario Then   'Set the data origin
                    Call SetDataOrigin(i, ScenarioName)
                End If
            Next i
        End If

        ' Up to here

        For i = 36 To 44
            Call ModelFileRead_Mod.GetStringData(ScenarioString, IPos, SepType, NewString, IntValue, True)
            Call ModelFileRead_Mod.GetStringData(ParentString, ParentPos, SepType, ParentNewString, ParentIntValue, True)
            Call CommonStrings.CompareDataString(ActionType, OutputString, NewString, ParentNewString, DataSOurce, JctTypeDataSource, IntValue, ParentIntValue, 0)
            If ActionType = 4 And DataSOurce = datasourceEnum.datasourceScenario Then   'Set the data origin
                Call SetDataOrigin(i, ScenarioName)
            End If
        Next i

        ' First parameter after table
        i = 45

        ' ScenarioMgr reads and merges the whole raw-data block and advances both positions
        ' itself. The block is then appended as one piece and recorded under the single origin
        ' index 45.
        NewString = ComponentData.ScenarioMgr.BuildRawDataScenarioData(ActionType, IPos, ScenarioString, ParentPos, ParentString, SepType, DataSOurce, JctTypeDataSource, ScenarioName)
        OutputString = OutputString & NewString
        If ActionType = 4 And DataSOurce = datasourceEnum.datasourceScenario Then   'Set the data origin
            Call SetDataOrigin(i, ScenarioName)
        End If

        ' After the raw data add in the remaining parameters

        For i = 46 To 47
            Call ModelFileRead_Mod.GetStringData(ScenarioString, IPos, SepType, NewString, IntValue, True)
            Call ModelFileRead_Mod.GetStringData(ParentString, ParentPos, SepType, ParentNewString, ParentIntValue, True)
            Call CommonStrings.CompareDataString(ActionType, OutputString, NewString, ParentNewString, DataSOurce, JctTypeDataSource, IntValue, ParentIntValue, 0)
            If ActionType = 4 And DataSOurce = datasourceEnum.datasourceScenario Then   'Set the data origin
                Call SetDataOrigin(i, ScenarioName)
            End If
        Next i

        'Note 1 no longer used and could be used for something later
        If Not ActionType = 3 Then
            ' Not in original list is
            i = 48
            ' Field 48 follows the same ActionType 3 exclusion as fields 31 to 35.
            Call ModelFileRead_Mod.GetStringData(ScenarioString, IPos, SepType, NewString, IntValue, True)
            Call ModelFileRead_Mod.GetStringData(ParentString, ParentPos, SepType, ParentNewString, ParentIntValue, True)
            Call CommonStrings.CompareDataString(ActionType, OutputString, NewString, ParentNewString, DataSOurce, JctTypeDataSource, IntValue, ParentIntValue, 0)
            If ActionType = 4 And DataSOurce = datasourceEnum.datasourceScenario Then   'Set the data origin
                Call SetDataOrigin(i, ScenarioName)
            End If
        End If

        ' Returning here keeps control from falling into the error handler below.
        Return OutputString

ErrorHandler:
        ErrorCheck("Junction Type Build Scenarios")
        ' On a trapped error the caller gets Nothing rather than the partly built string. IPos and
        ' ParentPos may already have advanced part way through the block.
        BuildJctTypeScenarioData = Nothing

    End Function

    ''' <summary>
    ''' Copies the parameter list from the shared AllJctTypeObj.JGasAccumulator template, reading
    ''' entries 1 to NumMDParams through the object's default indexer. The result keeps the same
    ''' 1-based layout that SetMDDefaults produces. A count of 0 leaves a one-element array and
    ''' copies nothing.
    ''' </summary>
    Public Sub TransferMDSettings()
        If EXE_Mode Then On Error GoTo ErrorHandler

        Dim GaccumObj As GasAccumulator
        Dim i As Integer

        GaccumObj = AllJctTypeObj.JGasAccumulator
        'Copy over code sub directory
        mvarNumMDParameters = GaccumObj.NumMDParams
        ReDim mvarMDParameters(mvarNumMDParameters)

        For i = 1 To mvarNumMDParameters
            mvarMDParameters(i) = GaccumObj(i)
        Next

        ' This clears only the local reference; the shared template object is unchanged.
        GaccumObj = Nothing

        Exit Sub

ErrorHandler:
        ErrorCheck("Junction Type Tranfer MD Settings")
    End Sub

    Public Sub TransferNonCustomJctType(ByRef CustJct As CustomJct)
        If EXE_Mode Then On Error GoTo ErrorHandler

        'Convert Junction type object

        Exit Sub

ErrorHandler:
        ErrorCheck("Junction Type Transfer Non Custom Jct Type")

    End Sub


    ''' <summary>
    ''' Sets the starting identity and limits: the type name, at most 25 pipes, and the version
    ''' number. The parameter count starts at 0, so the list stays empty until an import,
    ''' SetMDDefaults or TransferMDSettings fills it.
    ''' </summary>
    Private Sub Class_Initialize_Renamed()

        JctTypeName = JunctionTypeText(JunctionTypeEnum.jtypisGasAccumulator)
        mvarMaxNumPipes = 25

        'Setting mvarNumMDParameters set to zero causes Visual basic to initialize speed up of dynamic arrays
        'Always use certified import routine to get initial values
        mvarNumMDParameters = 0
        JctTypeVerNum = 8  'Easier to type in correct version number when no longer matches File version number

    End Sub
    Public Sub New()
        ' The data-origin arrays are sized to indices 0 to 15 before the initialization routine
        ' runs.
        ReDim mvarDataOrigin(15)
        ReDim mvarDataOriginDisplay(15)

        Class_Initialize_Renamed()
    End Sub
    Private Sub Class_Terminate_Renamed()
        'Release the storage array when no longer needed
        mvarMDStore = Nothing  'not used

    End Sub
    ''' <summary>
    ''' Returns its argument unchanged, so each model-data code maps to itself for this junction
    ''' type.
    ''' </summary>
    Public Function ConvertI4MDParam(ByVal OldI4Param As Integer) As Integer
        Dim NewCode As Integer
        NewCode = OldI4Param
        Return OldI4Param
    End Function

    ''' <summary>
    ''' Each numeric case follows the same steps. First it checks that the parameter is allowed
    ''' under the current geometry, calculated dimension or gas volume type, and returns
    ''' chngerrParamConflict if not. Then it settles the units: with no units or "None" it keeps the
    ''' existing units, falling back to this parameter's SolverUnits entry only when UnitsExist
    ''' rejects them; otherwise it adopts NewUnitsParam. Next ChangeSingleValue derives the new
    ''' value from the current one. Finally only a result above 0 is stored.
    ''' </summary>
    Public Function ChangeJctSpecificParams(ByRef PrameterID As ComponentData.ChangeParamsEnum, ByRef ChangeCode As ComponentData.ChangeCodeEnum, ByRef NewSingleParam As Single, ByRef NewIntParam As Integer, ByRef NewStringParam As String, Optional ByVal SetInfo As FileIO_Mod.APISetInfo = Nothing, Optional ByVal NewUnitsParam As String = Nothing) As ComponentData.ChangeObjErrorEnum
        If EXE_Mode Then On Error GoTo ErrorHandler

        Dim NewValue As Single
        Dim NewIntValue As Integer
        Dim ErrorNum As ComponentData.ChangeObjErrorEnum
        ErrorNum = ComponentData.ChangeObjErrorEnum.chngerrNone

        Select Case PrameterID
            ' Accepts only 0 or 5 and reports chngerrParamValueInvalid for any other value. This
            ' branch returns only a status; it stores nothing.
            Case Is = ComponentData.ChangeParamsEnum.prmPipeSpecialCond 'All
                NewIntValue = NewIntParam
                If NewIntValue = 0 Or NewIntValue = 5 Then
                    ErrorNum = ComponentData.ChangeObjErrorEnum.chngerrNone
                Else
                    ErrorNum = ComponentData.ChangeObjErrorEnum.chngerrParamValueInvalid
                End If
            ' Writes the same InitialVolume as the precharge-volume case below, but with no check
            ' on GasVolumeType or geometry.
            Case Is = ComponentData.ChangeParamsEnum.prmJctGasAccInitialGas 'Initial Gas Volume
                If NewUnitsParam Is Nothing Or NewUnitsParam = "None" Then
                    If Not UnitsExist(InitialVolumeUnits) Then
                        InitialVolumeUnits = SolverUnits(2)
                    End If
                Else
                    ' Units are assigned before the value is checked, so they keep the new setting
                    ' even when the value is then rejected.
                    InitialVolumeUnits = NewUnitsParam
                End If
                NewValue = InitialVolume
                ' NewValue enters holding the current InitialVolume and comes back with the
                ' changed value. ErrorNum reports whether ChangeSingleValue itself succeeded.
                ChangeSingleValue(ChangeCode, NewSingleParam, NewValue, ErrorNum)
                If ErrorNum = ComponentData.ChangeObjErrorEnum.chngerrNone Then
                    ' Zero or negative results, for example 0 or -1.5, are rejected and
                    ' InitialVolume keeps its old value.
                    If NewValue > 0 Then
                        InitialVolume = NewValue
                    Else
                        ErrorNum = ComponentData.ChangeObjErrorEnum.chngerrParamValueInvalid
                    End If
                End If
            Case Is = ComponentData.ChangeParamsEnum.prmJctGasAccPolyConst 'Polytropic Constant
                NewValue = Polytropic
                ChangeSingleValue(ChangeCode, NewSingleParam, NewValue, ErrorNum)
                If ErrorNum = ComponentData.ChangeObjErrorEnum.chngerrNone Then
                    If NewValue > 0 Then
                        Polytropic = NewValue
                    Else
                        ErrorNum = ComponentData.ChangeObjErrorEnum.chngerrParamValueInvalid
                    End If
                End If
                'New ones for tanks
            Case ComponentData.ChangeParamsEnum.prmJctGasAccTankVolume 'Tank Volume ft3
                ' Allowed for any known geometry unless volume is the calculated dimension. For
                ' example, a horizontal tank with length calculated accepts a new volume, while
                ' one with volume calculated returns a conflict.
                If TankGeometry <> tankGeometryType.unspecified And CalculatedTankDimension <> tankDimension.volume Then
                    ' Don't necessarily set NewUnitsParam to nothing here if want to keep the text box changes but convert
                    If NewUnitsParam Is Nothing Or NewUnitsParam = "None" Then
                        If Not UnitsExist(TankVolumeUnits) Then
                            TankVolumeUnits = SolverUnits(2)
                        End If
                    Else
                        TankVolumeUnits = NewUnitsParam
                    End If
                    NewValue = TankVolume
                    ChangeSingleValue(ChangeCode, NewSingleParam, NewValue, ErrorNum)
                    If ErrorNum = ComponentData.ChangeObjErrorEnum.chngerrNone Then
                        If NewValue > 0 Then
                            TankVolume = NewValue
                        Else
                            ErrorNum = ComponentData.ChangeObjErrorEnum.chngerrParamValueInvalid
                        End If
                    End If
                Else
                    ErrorNum = ComponentData.ChangeObjErrorEnum.chngerrParamConflict
                End If
            Case ComponentData.ChangeParamsEnum.prmJctGasAccTankHeight 'Tank Height, m (only valid for vertical tanks)
                ' Height and length share TankHeightOrLength and its units field; TankGeometry
                ' alone decides which meaning the stored value has.
                If TankGeometry = tankGeometryType.vertical And CalculatedTankDimension <> tankDimension.height Then
                    If NewUnitsParam Is Nothing Or NewUnitsParam = "None" Then
                        If Not UnitsExist(TankHeightOrLengthUnits) Then
                            TankHeightOrLengthUnits = SolverUnits(0)
                        End If
                    Else
                        TankHeightOrLengthUnits = NewUnitsParam
                    End If
                    NewValue = TankHeightOrLength
                    ChangeSingleValue(ChangeCode, NewSingleParam, NewValue, ErrorNum)
                    If ErrorNum = ComponentData.ChangeObjErrorEnum.chngerrNone Then
                        If NewValue > 0 Then
                            TankHeightOrLength = NewValue
                        Else
                            ErrorNum = ComponentData.ChangeObjErrorEnum.chngerrParamValueInvalid
                        End If
                    End If
                Else
                    ErrorNum = ComponentData.ChangeObjErrorEnum.chngerrParamConflict
                End If
            Case ComponentData.ChangeParamsEnum.prmJctGasAccTankLength 'Tank Length, m (only valid for horizontal tanks)
                If TankGeometry = tankGeometryType.horizontal And CalculatedTankDimension <> tankDimension.length Then
                    If NewUnitsParam Is Nothing Or NewUnitsParam = "None" Then
                        If Not UnitsExist(TankHeightOrLengthUnits) Then
                            TankHeightOrLengthUnits = SolverUnits(0)
                        End If
                    Else
                        TankHeightOrLengthUnits = NewUnitsParam
                    End If
                    NewValue = TankHeightOrLength
                    ChangeSingleValue(ChangeCode, NewSingleParam, NewValue, ErrorNum)
                    If ErrorNum = ComponentData.ChangeObjErrorEnum.chngerrNone Then
                        If NewValue > 0 Then
                            TankHeightOrLength = NewValue
                        Else
                            ErrorNum = ComponentData.ChangeObjErrorEnum.chngerrParamValueInvalid
                        End If
                    End If
                Else
                    ErrorNum = ComponentData.ChangeObjErrorEnum.chngerrParamConflict
                End If
            Case ComponentData.ChangeParamsEnum.prmJctGasAccTankDiameter 'Tank Diameter, m (only valid for horizontal or vertical tanks)
                ' variableGeometry and unspecified tanks have no diameter to set, so both return
                ' chngerrParamConflict.
                If (TankGeometry = tankGeometryType.horizontal Or TankGeometry = tankGeometryType.vertical) And CalculatedTankDimension <> tankDimension.diameter Then
                    If NewUnitsParam Is Nothing Or NewUnitsParam = "None" Then
                        If Not UnitsExist(TankDiameterUnits) Then
                            TankDiameterUnits = SolverUnits(10)
                        End If
                    Else
                        TankDiameterUnits = NewUnitsParam
                    End If
                    NewValue = TankDiameter
                    ChangeSingleValue(ChangeCode, NewSingleParam, NewValue, ErrorNum)
                    If ErrorNum = ComponentData.ChangeObjErrorEnum.chngerrNone Then
                        If NewValue > 0 Then
                            TankDiameter = NewValue
                        Else
                            ErrorNum = ComponentData.ChangeObjErrorEnum.chngerrParamValueInvalid
                        End If
                    End If
                Else
                    ErrorNum = ComponentData.ChangeObjErrorEnum.chngerrParamConflict
                End If

            ' Maximum and minimum gas volumes share MaxMinGasVolumeUnits. Here each is tested only
            ' for being above 0 on its own, not against the other.
            Case Is = ComponentData.ChangeParamsEnum.prmJctGasAccTankMaxGasVolume 'Max gas volume
                If TankGeometry <> tankGeometryType.unspecified Then
                    If NewUnitsParam Is Nothing Or NewUnitsParam = "None" Then
                        If Not UnitsExist(MaxMinGasVolumeUnits) Then
                            MaxMinGasVolumeUnits = SolverUnits(2)
                        End If
                    Else
                        MaxMinGasVolumeUnits = NewUnitsParam
                    End If
                    NewValue = MaxVolume
                    ChangeSingleValue(ChangeCode, NewSingleParam, NewValue, ErrorNum)
                    If ErrorNum = ComponentData.ChangeObjErrorEnum.chngerrNone Then
                        If NewValue > 0 Then
                            MaxVolume = NewValue
                        Else
                            ErrorNum = ComponentData.ChangeObjErrorEnum.chngerrParamValueInvalid
                        End If
                    End If
                Else
                    ErrorNum = ComponentData.ChangeObjErrorEnum.chngerrParamConflict
                End If
            Case Is = ComponentData.ChangeParamsEnum.prmJctGasAccTankMinGasVolume 'Minimum gas volume
                If TankGeometry <> tankGeometryType.unspecified Then
                    If NewUnitsParam Is Nothing Or NewUnitsParam = "None" Then
                        If Not UnitsExist(MaxMinGasVolumeUnits) Then
                            MaxMinGasVolumeUnits = SolverUnits(2)
                        End If
                    Else
                        MaxMinGasVolumeUnits = NewUnitsParam
                    End If
                    NewValue = MinVolume
                    ChangeSingleValue(ChangeCode, NewSingleParam, NewValue, ErrorNum)
                    If ErrorNum = ComponentData.ChangeObjErrorEnum.chngerrNone Then
                        If NewValue > 0 Then
                            MinVolume = NewValue
                        Else
                            ErrorNum = ComponentData.ChangeObjErrorEnum.chngerrParamValueInvalid
                        End If
                    End If
                Else
                    ErrorNum = ComponentData.ChangeObjErrorEnum.chngerrParamConflict
                End If
            Case ComponentData.ChangeParamsEnum.prmJctGasAccTankPrechargePress 'reference gas pressure
                ' The precharge pressure matters only when the gas volume is calculated, so
                ' gasVolumeKnown returns a conflict.
                If GasVolumeType <> steadyStateGasVolumeCalculationType.gasVolumeKnown Then
                    If NewUnitsParam Is Nothing Or NewUnitsParam = "None" Then
                        If Not UnitsExist(GasReferencePressureUnits) Then
                            GasReferencePressureUnits = SolverUnits(6)
                        End If
                    Else
                        GasReferencePressureUnits = NewUnitsParam
                    End If
                    NewValue = GasReferencePressure
                    ChangeSingleValue(ChangeCode, NewSingleParam, NewValue, ErrorNum)
                    If ErrorNum = ComponentData.ChangeObjErrorEnum.chngerrNone Then
                        If NewValue > 0 Then
                            GasReferencePressure = NewValue
                        Else
                            ErrorNum = ComponentData.ChangeObjErrorEnum.chngerrParamValueInvalid
                        End If
                    End If
                Else
                    ErrorNum = ComponentData.ChangeObjErrorEnum.chngerrParamConflict
                End If
            Case ComponentData.ChangeParamsEnum.prmJctGasAccTankPrechargeVol 'reference gas volume
                ' Writes InitialVolume like the initial-gas case, but only when the gas volume is
                ' calculated.
                If GasVolumeType <> steadyStateGasVolumeCalculationType.gasVolumeKnown Then
                    If NewUnitsParam Is Nothing Or NewUnitsParam = "None" Then
                        If Not UnitsExist(InitialVolumeUnits) Then
                            InitialVolumeUnits = SolverUnits(2)
                        End If
                    Else
                        InitialVolumeUnits = NewUnitsParam
                    End If
                    NewValue = InitialVolume
                    ChangeSingleValue(ChangeCode, NewSingleParam, NewValue, ErrorNum)
                    If ErrorNum = ComponentData.ChangeObjErrorEnum.chngerrNone Then
                        If NewValue > 0 Then
                            InitialVolume = NewValue
                        Else
                            ErrorNum = ComponentData.ChangeObjErrorEnum.chngerrParamValueInvalid
                        End If
                    End If
                Else
                    ErrorNum = ComponentData.ChangeObjErrorEnum.chngerrParamConflict
                End If
            Case ComponentData.ChangeParamsEnum.prmJctGasAccTankPrechargeTemp 'reference gas temperature
                ' Only nonIsothermal accepts the reference temperature. The value must be above 0
                ' in the units given.
                If GasVolumeType = steadyStateGasVolumeCalculationType.nonIsothermal Then
                    If NewUnitsParam Is Nothing Or NewUnitsParam = "None" Then
                        If Not UnitsExist(GasReferenceTemperatureUnits) Then
                            GasReferenceTemperatureUnits = SolverUnits(7)
                        End If
                    Else
                        GasReferenceTemperatureUnits = NewUnitsParam
                    End If
                    NewValue = GasReferenceTemperature
                    ChangeSingleValue(ChangeCode, NewSingleParam, NewValue, ErrorNum)
                    If ErrorNum = ComponentData.ChangeObjErrorEnum.chngerrNone Then
                        If NewValue > 0 Then
                            GasReferenceTemperature = NewValue
                        Else
                            ErrorNum = ComponentData.ChangeObjErrorEnum.chngerrParamValueInvalid
                        End If
                    End If
                Else
                    ErrorNum = ComponentData.ChangeObjErrorEnum.chngerrParamConflict
                End If
            Case Else
                ' Any ID not handled here reports chngerrInvalidParamID, and the
                ' calculated-dimension refresh below still runs.
                ErrorNum = ComponentData.ChangeObjErrorEnum.chngerrInvalidParamID
        End Select

        ' Runs after every case, including rejected ones, so the derived tank dimension always
        ' matches the values now stored.
        Call UpdateCalculatedTankDimension_ForObject() 'make sure calculated tank dimension up to date

        Return ErrorNum

ErrorHandler:
        ' A trapped error skips the calculated-dimension refresh and reports
        ' chngerrErrorInRoutine.
        Return ComponentData.ChangeObjErrorEnum.chngerrErrorInRoutine

    End Function

    ''' <summary>
    ''' Snapshots the seven values of running state, from flow out to PV_N, into a new checkpoint
    ''' object. LoadCheckpoint reads back the same seven, so a new state value must be added to both
    ''' methods and to the checkpoint class.
    ''' </summary>
    Public Function BuildCheckpoint() As Checkpoint.CheckpointGasAccumulator
        Dim GANew As Checkpoint.CheckpointGasAccumulator
        GANew = New Checkpoint.CheckpointGasAccumulator
        GANew.FlowRateOut = FlowRateOut
        GANew.GACompletelyVented = GACompletelyVented
        GANew.GAIsVenting = GAIsVenting
        GANew.GasVolumeFt3 = GasVolumeFt3
        GANew.LiquidHeightFt = LiquidHeightFt
        GANew.PressureGas = PressureGas
        GANew.PV_N = PV_N
        Return GANew
    End Function

    ''' <summary>
    ''' Overwrites the current running state with the saved values, reversing BuildCheckpoint field
    ''' for field.
    ''' </summary>
    Public Sub LoadCheckpoint(ByVal Chk As Checkpoint.CheckpointGasAccumulator)
        FlowRateOut = Chk.FlowRateOut
        GACompletelyVented = Chk.GACompletelyVented
        GAIsVenting = Chk.GAIsVenting
        GasVolumeFt3 = Chk.GasVolumeFt3
        LiquidHeightFt = Chk.LiquidHeightFt
        PressureGas = Chk.PressureGas
        PV_N = Chk.PV_N
    End Sub


#End Region

    Public ReadOnly Property SpecialConditionOptions() As Dictionary(Of SpecCondEnum, String)
        Get
            ' The dictionary is built on first read and then reused, so every later call returns
            ' the same two-entry instance.
            If mvarSpecialConditionOptions Is Nothing Then
                mvarSpecialConditionOptions = New Dictionary(Of SpecCondEnum, String)
                mvarSpecialConditionOptions.Add(SpecCondEnum.SPECIAL_NONE, "None")
                mvarSpecialConditionOptions.Add(SpecCondEnum.SPECIAL_IGNORE, "Ignore Gas Accumulator")
            End If
            Return mvarSpecialConditionOptions
        End Get
    End Property

#End Region

End Class

Option Strict Off
Option Explicit On

Imports System.Text

Partial Friend Class JunctionCommon
    '
    ' ******************************************************************
    ' DECLARATIONS FOR JUNCTION DATA INPUT FROM GLOBAL.CLS
    ' ******************************************************************
    '
    '
    ' ******************************************************************
    ' COST RELATED DECLARATIONS
    ' ******************************************************************
    '
    '
    ' ******************************************************************
    ' OUTPUT DATA DECLARATIONS
    ' ******************************************************************
    '
    '
    ' ******************************************************************
    ' CONTROL AND I/O FLAGS
    ' ******************************************************************
    '
    '
    ' ******************************************************************
    ' OBJECTS MANAGED BY JUNCTION CLASS
    ' ******************************************************************
    '
    '
    Public Sub ConvertReduceBaseArea()

        '
        ' ** FUNCTION NAME: ConvertReduceBaseArea
        '
        ' ** DESCRIPTION:
        '
        ' This subroutine converts the base area option for
        ' the supplied loss coefficient to user defined diameter at
        ' upstream or downstream pipe area.
        '

        Dim DiaMultiplier As Single
        Dim PipeIndex As Integer

        ' Only these component types are converted, and only when the base area is upstream- or
        ' downstream-reduced. Every other junction is left unchanged.
        Select Case JctType
            Case JctTypeEnum.jctAreaChange, JctTypeEnum.jctElbow, JctTypeEnum.jctValve, JctTypeEnum.jctCheckValve, JctTypeEnum.jctOrifice, JctTypeEnum.jctVenturi, JctTypeEnum.jctScreen, JctTypeEnum.jctHeatExchanger, JctTypeEnum.jctGenComp, JctTypeEnum.jctReliefValve
                With mvarInternalType
                    If .BaseAreaType = BaseAreaTypeEnum.baseareaUpstreamReduced Then
                        ' The upstream option uses the first connected pipe and the downstream
                        ' option uses the second, so PipeNumber must be in connection order here.
                        PipeIndex = PipeIndexFromTag(PipeNumber(1))
                        .BaseAreaType = BaseAreaTypeEnum.baseareaUserDiameter
                        .BaseAreaUnits = PipeObj(PipeIndex).IDUnits
                        ' If the pipe's units are not recognised, the type and units are still
                        ' switched to user diameter but BaseAreaValue keeps its old value.
                        If UnitsExist(.BaseAreaUnits) Then
                            DiaMultiplier = Convert_From_Feet(.BaseAreaUnits)
                            ' The reduced inner diameter in feet is converted to the pipe's units.
                            ' For example, a multiplier of 12 and a diameter of 0.5 ft give 6.
                            .BaseAreaValue = DiaMultiplier * PipeObj(PipeIndex).IDFeet(diaChangeEnum.diaInputReduced)
                        End If
                    ElseIf .BaseAreaType = BaseAreaTypeEnum.baseareaDownstreamReduced Then
                        PipeIndex = PipeIndexFromTag(PipeNumber(2))
                        .BaseAreaType = BaseAreaTypeEnum.baseareaUserDiameter
                        .BaseAreaUnits = PipeObj(PipeIndex).IDUnits
                        If UnitsExist(.BaseAreaUnits) Then
                            DiaMultiplier = Convert_From_Feet(.BaseAreaUnits)
                            .BaseAreaValue = DiaMultiplier * PipeObj(PipeIndex).IDFeet(diaChangeEnum.diaInputReduced)
                        End If
                    End If
                End With
        End Select
        Exit Sub
    End Sub
    Private Sub ReleaseInternalType()
        '
        ' ** FUNCTION NAME: ReleaseInternalType
        '
        ' ** DESCRIPTION:
        '
        ' Release internal junction type of current
        ' junction
        '
        ' ** INPUT ARGUMENTS:
        '
        ' JctType - Junction type of current junction
        '
        ' ** OUTPUT:
        '
        ' JctType - Value of 0
        '

        If EXE_Mode Then
            ' In EXE_Mode each failing statement is skipped and execution carries on. Otherwise an
            ' error is passed to the caller.
            On Error Resume Next
        End If
        ' Only the field that matches the current JctType is cleared below. The fields of other
        ' types keep whatever they held.
        Me.mvarInternalType = Nothing
        '
        Select Case JctType
            '
            Case JctTypeEnum.jctAirValve
                mvarAirValve = Nothing
                '
            Case JctTypeEnum.jctAreaChange
                mvarAreaChange = Nothing
                '
            Case JctTypeEnum.jctBranch
                mvarBranch = Nothing
                '
            Case JctTypeEnum.jctCheckValve
                mvarCheckValve = Nothing
                '
            Case JctTypeEnum.jctControlValve
                mvarControlValve = Nothing
                '
            Case JctTypeEnum.jctDeadEnd
                mvarDeadEnd = Nothing
                '
            Case JctTypeEnum.jctElbow
                mvarElbow = Nothing
                '
            Case JctTypeEnum.jctFlowKnown
                mvarFlowKnown = Nothing
                '
            Case JctTypeEnum.jctGasAccumulator
                mvarGasAccumulator = Nothing

                '
            Case JctTypeEnum.jctGenComp
                mvarGenComp = Nothing
                '
            Case JctTypeEnum.jctLiqAccumulator
                mvarLiqAccumulator = Nothing
                '
            Case JctTypeEnum.jctOrifice
                mvarOrifice = Nothing
                '
            Case JctTypeEnum.jctPressureKnown
                mvarPressureKnown = Nothing
                '
            Case JctTypeEnum.jctPump
                mvarPump = Nothing
                '
            Case JctTypeEnum.jctReliefValve
                mvarReliefValve = Nothing
                '
            Case JctTypeEnum.jctTank
                mvarTank = Nothing
                '
            Case JctTypeEnum.jctSpray
                mvarSpray = Nothing
                '
            Case JctTypeEnum.jctScreen
                mvarScreen = Nothing
                '
            Case JctTypeEnum.jctSurgeTank
                mvarSurgeTank = Nothing
                '
            Case JctTypeEnum.jctTeeWye
                mvarTeeWye = Nothing
                '
            Case JctTypeEnum.jctValve
                mvarValve = Nothing
                '
            Case JctTypeEnum.jctVolBalance
                mvarVolBal = Nothing
                '
            Case JctTypeEnum.jctWeir
                mvarWeir = Nothing
                '
            Case JctTypeEnum.jctTurbine
                mvarTurbine = Nothing
                '
            Case JctTypeEnum.jctVenturi
                mvarVenturi = Nothing
                '
        End Select
        ' JctType ends as none even when it did not match any case.
        JctType = JctTypeEnum.jctNone

    End Sub
    Public Function ChangePipeTag(ByRef OldPipeTag As Integer, ByRef NewPipeTag As Integer) As Integer
        '
        ' ** FUNCTION NAME: ChangePipeTag
        '
        ' ** DESCRIPTION:
        '
        ' Changes the connected pipe tag number for a junction
        '
        ' ** INPUT ARGUMENTS:
        '
        ' OldPipeTag - old pipe tag number
        ' NewPipeTag - new pipe tag number
        '
        ' ** OUTPUT:
        '
        ' Return flag:
        '   0 - neither pipe tag is connected
        '  -1 - pipe tag is connected

        Dim LocationConnected, OldJuncSign, IndexToSwap As Integer
        Dim I As Integer


        ' A result of 0 means the old tag is not connected here. In that case the return value
        ' only reports whether the new tag is already connected, and nothing is changed.
        LocationConnected = PipeConnectedAt(OldPipeTag)
        If LocationConnected = 0 Then
            '
            ' ** CHECK FOR NEW PIPE TABLE
            '
            LocationConnected = PipeConnectedAt(NewPipeTag)
            If LocationConnected <> 0 Then
                Return -1
            Else
                Return 0
            End If
        Else
            ' The sign of the stored entry is kept and only the tag magnitude changes, so
            ' replacing an entry of -5 with tag 12 stores -12.
            OldJuncSign = System.Math.Sign(mvarPipeNumber(LocationConnected))
            '
            ' ** SET TAGS FOR CURRENT JUNCTION
            '
            If JctType = JctTypeEnum.jctTeeWye Or JctType = JctTypeEnum.jctMultiWye Then
                mvarPipeNumber(LocationConnected) = OldJuncSign * NewPipeTag
            Else
                ' Junctions with one pipe, or two pipes where two is the maximum, also take the
                ' new tag in place without reordering.
                If mvarMaxNumPipes = 2 And mvarNumberOfPipes = 2 Then
                    mvarPipeNumber(LocationConnected) = OldJuncSign * NewPipeTag
                ElseIf mvarNumberOfPipes = 1 Then
                    mvarPipeNumber(LocationConnected) = OldJuncSign * NewPipeTag
                Else
                    '
                    ' ** SORT JUNCTION PIPE TAGS IN ASCENDING ORDER
                    '
                    mvarPipeNumber(LocationConnected) = OldJuncSign * NewPipeTag
                    '
                    ' SHIFT ARRAY UP, IF NECESSARY
                    '
                    IndexToSwap = LocationConnected

                    ' The changed entry moves toward the end while it is not smaller than its next
                    ' neighbour. For example, changing 3 to 8 in 3,7,9 gives 7,8,9.
                    For I = LocationConnected To mvarNumberOfPipes - 1
                        If System.Math.Abs(mvarPipeNumber(I)) < System.Math.Abs(mvarPipeNumber(I + 1)) Then
                            IndexToSwap = I
                            Exit For
                        Else
                            CommonNumbers.SwapIntegers(mvarPipeNumber(I), mvarPipeNumber(I + 1))
                            ' mvarPipeIndex is parallel to mvarPipeNumber, so every swap must also
                            ' be made there or the indexes would point at the wrong pipes.
                            CommonNumbers.SwapIntegers(mvarPipeIndex(I), mvarPipeIndex(I + 1))
                            '
                            ' SWAP VELOCITY POINTERS ALSO IF JUNCTION HAS VELOCITY DATA
                            '
                            If mvarInternalType.JctHasPipeValues Then mvarInternalType.ShiftPipeValues(I + 1, I)
                            '
                            ' ** RESET DO LOOP INDEX - NOTE THAT LOOP HAS NOT BEEN ALTERED
                            '    VIA STEP COMMAND
                            '
                            IndexToSwap = I + 1
                        End If
                    Next I
                    '
                    ' SHIFT ARRAY DOWN, IF NECESSARY
                    '
                    LocationConnected = IndexToSwap

                    For I = LocationConnected To 2 Step -1
                        If System.Math.Abs(mvarPipeNumber(I)) > System.Math.Abs(mvarPipeNumber(I - 1)) Then
                            IndexToSwap = I
                            Exit For
                        Else
                            CommonNumbers.SwapIntegers(mvarPipeNumber(I), mvarPipeNumber(I - 1))
                            CommonNumbers.SwapIntegers(mvarPipeIndex(I), mvarPipeIndex(I - 1))
                            '
                            ' SWAP VELOCITY POINTERS ALSO IF JUNCTION HAS VELOCITY DATA
                            '
                            If mvarInternalType.JctHasPipeValues Then mvarInternalType.ShiftPipeValues(I - 1, I)
                            '
                            ' ** RESET DO LOOP INDEX - NOTE THAT LOOP HAS NOT BEEN ALTERED
                            '    VIA STEP COMMAND
                            '
                            IndexToSwap = I - 1
                        End If
                    Next I
                End If
            End If
            ' -1 means the old tag was connected here and has been replaced.
            Return -1
        End If
    End Function
    Public Function SetInternalToCustomJct(ByRef CustomJct As CustomJct) As Integer
        '
        ' ** FUNCTION NAME: SetInternalToCustomJct
        '
        ' ** DESCRIPTION:
        '
        ' Set current junction from custom junction
        '
        ' ** ARUGMENTS:
        '
        ' CustomJct - junction to set to
        '
        ' ** OUTPUT:
        '

        If EXE_Mode Then
            On Error Resume Next
        End If
        '
        ' Copy optimization data if optimization enum value is greater than -1 (i.e. optimization is activated) and if the custom junction is the same type as the
        '  junction being changed to the custom type
        '
        If JctOptimizationLevel > -1 And CustomJct.JctType = JctType Then CustomJct.InternalJctObj.CopyOptimizationData(mvarInternalType)
        '
        ' **Release internal type
        '
        Call ReleaseInternalType()
        ' JctType is set only after the release, because ReleaseInternalType uses the old type to
        ' pick which field to clear and then resets JctType to none.
        JctType = CustomJct.JctType
        '
        ' **SET INTERNAL OBJECT TO PASSED CUSTOM TYPE
        '
        Select Case JctType

            Case JctTypeEnum.jctBranch
                Me.mvarBranch = CustomJct.InternalJctObj
                mvarInternalType = Me.mvarBranch
                '
            Case JctTypeEnum.jctTank
                Me.mvarTank = CustomJct.InternalJctObj
                mvarInternalType = Me.mvarTank
                '
            Case JctTypeEnum.jctFlowKnown
                Me.mvarFlowKnown = CustomJct.InternalJctObj
                mvarInternalType = Me.mvarFlowKnown
                '
            Case JctTypeEnum.jctPressureKnown
                Me.mvarPressureKnown = CustomJct.InternalJctObj
                mvarInternalType = Me.mvarPressureKnown
                '
            Case JctTypeEnum.jctAreaChange
                Me.mvarAreaChange = CustomJct.InternalJctObj
                mvarInternalType = Me.mvarAreaChange
                '
            Case JctTypeEnum.jctElbow
                Me.mvarElbow = CustomJct.InternalJctObj
                mvarInternalType = Me.mvarElbow
                '
            Case JctTypeEnum.jctTeeWye
                Me.mvarTeeWye = CustomJct.InternalJctObj
                mvarInternalType = Me.mvarTeeWye
                '
            Case JctTypeEnum.jctValve
                Me.mvarValve = CustomJct.InternalJctObj
                mvarInternalType = Me.mvarValve
                '
            Case JctTypeEnum.jctControlValve
                Me.mvarControlValve = CustomJct.InternalJctObj
                mvarInternalType = Me.mvarControlValve
                '
            Case JctTypeEnum.jctCheckValve
                Me.mvarCheckValve = CustomJct.InternalJctObj
                mvarInternalType = Me.mvarCheckValve
                '
            Case JctTypeEnum.jctDeadEnd
                Me.mvarDeadEnd = CustomJct.InternalJctObj
                mvarInternalType = Me.mvarDeadEnd
                '
            Case JctTypeEnum.jctOrifice
                Me.mvarOrifice = CustomJct.InternalJctObj
                mvarInternalType = Me.mvarOrifice
                '
            Case JctTypeEnum.jctVenturi
                Me.mvarVenturi = CustomJct.InternalJctObj
                mvarInternalType = Me.mvarVenturi
                '
            Case JctTypeEnum.jctScreen
                Me.mvarScreen = CustomJct.InternalJctObj
                mvarInternalType = Me.mvarScreen
                '
            Case JctTypeEnum.jctSpray
                Me.mvarSpray = CustomJct.InternalJctObj
                mvarInternalType = Me.mvarSpray
                '
            Case JctTypeEnum.jctPump
                Me.mvarPump = CustomJct.InternalJctObj
                mvarInternalType = Me.mvarPump
                '
            Case JctTypeEnum.jctVolBalance
                Me.mvarVolBal = CustomJct.InternalJctObj
                mvarInternalType = Me.mvarVolBal
                '
            Case JctTypeEnum.jctGenComp
                Me.mvarGenComp = CustomJct.InternalJctObj
                mvarInternalType = Me.mvarGenComp
                '
            Case JctTypeEnum.jctGasAccumulator
                Me.mvarGasAccumulator = CustomJct.InternalJctObj
                mvarInternalType = Me.mvarGasAccumulator
                '
            Case JctTypeEnum.jctLiqAccumulator
                Me.mvarLiqAccumulator = CustomJct.InternalJctObj
                mvarInternalType = Me.mvarLiqAccumulator
                '
            Case JctTypeEnum.jctSurgeTank
                Me.mvarSurgeTank = CustomJct.InternalJctObj
                mvarInternalType = Me.mvarSurgeTank
                '
            Case JctTypeEnum.jctAirValve
                Me.mvarAirValve = CustomJct.InternalJctObj
                mvarInternalType = Me.mvarAirValve
                '
            Case JctTypeEnum.jctReliefValve
                Me.mvarReliefValve = CustomJct.InternalJctObj
                mvarInternalType = Me.mvarReliefValve
                '
            Case JctTypeEnum.jctWeir
                Me.mvarWeir = CustomJct.InternalJctObj
                mvarInternalType = Me.mvarWeir
                '
            Case JctTypeEnum.jctTurbine
                Me.mvarTurbine = CustomJct.InternalJctObj
                mvarInternalType = Me.mvarTurbine

        End Select

        ' This function always returns 0.
        Return 0
    End Function
    Public Sub SetLoadFlagForObj(ByRef LoadFlagValue As Integer)
        '
        ' ** FUNCTION NAME: SetLoadFlagForObj
        '
        ' ** DESCRIPTION:
        '
        ' Set the load flag from an integer value
        '
        ' ** ARUGMENTS:
        '
        ' LoadFlagValue - Integer flag to convert to boolean
        ' value
        '
        ' ** OUTPUT:
        '
        ' LoadFlag - Boolean flag:
        '   True - file is being loaded
        '   False - file has completed loading
        '
        LoadFlag = (LoadFlagValue <> 0)
        Exit Sub
    End Sub
    Public Sub SetMaxCostGroup(ByRef MaxCostGrpType As optobjCostTypeEnum, ByRef GroupName As String)
        '
        ' ** THIS ROUTINE DETERMINES THE POSITION WHERE THE MAX COST GROUP
        ' TYPE PASSED TO IT IS FOUND, IF IT EXISTS AT ALL.  IF GROUP NAME
        ' IS BLANK THEN IT DELETES THAT TYPE.  IF GROUP NAME IS INCLUDED
        ' IT RESETS THE NAME IF NAME ALREADY EXISTS.  IF NOT IT ADDS THAT
        ' TYPE TO THE TOP OF THE ARRAYS.
        '

        Dim ExistingPosition As Integer
        Dim I As Integer

        ' SET THIS FLAG TO ZERO TO INDICATE THAT THIS GROUP NAME IS NOT
        ' STORED AT ALL YET
        '
        ExistingPosition = 0

        ' DETERMINE POSITION OF MAX COST GROUP TYPE IN ARRAY
        '
        For I = 1 To mvarNumMaxCostGps
            ' Group types are stored at positions 1 to mvarNumMaxCostGps. Position 0 is never
            ' searched.
            If mvarMaxCostGroupType(I) = MaxCostGrpType Then
                ExistingPosition = I
                Exit For
            End If
        Next I

        ' IF GROUPING NAME NOT SPECIFIED AND GROUPING POSITION WAS FOUND
        '
        ' THEN DELETE POSITION FROM LIST AND SHIFT THE REST OF THE ELEMENTS
        ' UP ONE POSITION
        '
        If ExistingPosition > 0 And CommonStrings.EmptyString(GroupName) Then
            ' Entries after the removed one shift down one place so that both arrays stay aligned.
            ' For example, removing B from A,B,C leaves A,C and a count of 2.
            For I = ExistingPosition To mvarNumMaxCostGps - 1
                mvarMaxCostGroupType(I) = mvarMaxCostGroupType(I + 1)
                mvarMaxCostGroupName(I) = mvarMaxCostGroupName(I + 1)
            Next I
            '
            ' -- Now redimension the arrays assuming one less element.
            '
            mvarNumMaxCostGps = mvarNumMaxCostGps - 1
            ' ReDim Preserve keeps positions 0 to the new count, so the last slot is dropped.
            ReDim Preserve mvarMaxCostGroupType(mvarNumMaxCostGps)
            ReDim Preserve mvarMaxCostGroupName(mvarNumMaxCostGps)
            '
            ' IF GROUP NAME IS PRESENT AND GROUP POSITION EXISTS
            '
            ' THEN RESET GROUP NAME TO NEW VALUE
            '
        ElseIf Not CommonStrings.EmptyString(GroupName) Then
            If ExistingPosition > 0 Then
                mvarMaxCostGroupName(ExistingPosition) = GroupName
                '
                '  GROUP NAME IS PRESENT AND GROUP POSITION DOES NOT EXIST
                '
                ' THEN ADD IT TO THE TOP OF THE LIST
                '
            Else
                '
                '-- Increase the array size by one.
                '
                mvarNumMaxCostGps = mvarNumMaxCostGps + 1
                ReDim Preserve mvarMaxCostGroupType(mvarNumMaxCostGps)
                ReDim Preserve mvarMaxCostGroupName(mvarNumMaxCostGps)
                '
                ' Add the group type and group name.
                '
                mvarMaxCostGroupType(mvarNumMaxCostGps) = MaxCostGrpType
                mvarMaxCostGroupName(mvarNumMaxCostGps) = GroupName
            End If
        End If

    End Sub
    Public Sub TransferNonCustomInfo(ByRef CustJct As CustomJct)
        '
        ' ** THIS ROUTINE TRANSFERS CUSTOMJCT DATA ITEMS TO INTERNAL OBJECT DATA ITEMS
        '
        ' NON-CUSTOM SPECIFIC ITEMS, WHICH ARE STORED ONLY IN THE CUSTOMJCT
        '
        If EXE_Mode Then
            On Error Resume Next
        End If
        ' mvarInternalType must already be set. In EXE_Mode a failing call is skipped without
        ' notice.
        mvarInternalType.TransferNonCustomJctType(CustJct)
    End Sub
    Public Sub SetObjWithAllJctTypes()
        '
        ' ** FUNCTION NAME: SetObjWithAllJctTypes
        '
        ' ** DESCRIPTION:
        '
        ' Instantiates a junction object for each type
        ' of junction.  Also frees up old memory
        '


        If EXE_Mode Then
            On Error Resume Next
        End If

        ' Release any memory used by previous values of this object
        '
        Call ReleaseInternalType()

        ' Set internal object to have all junctions
        '
        mvarAirValve = New AirValve
        mvarAreaChange = New AreaChange
        mvarBranch = New Branch
        mvarCheckValve = New CheckValve
        mvarControlValve = New ControlValve
        mvarDeadEnd = New DeadEnd
        mvarElbow = New Bend
        mvarFlowKnown = New AssignedFlow
        mvarGasAccumulator = New GasAccumulator
        mvarGenComp = New GeneralComponent
        mvarLiqAccumulator = New LiquidAccumulator
        mvarOrifice = New Orifice
        mvarPressureKnown = New AssignedPressure
        mvarPump = New Pump
        mvarReliefValve = New ReliefValve
        mvarTank = New Tank
        mvarScreen = New Screen_Cls
        mvarSpray = New Spray
        mvarSurgeTank = New SurgeTank
        mvarTeeWye = New TeeWye
        mvarValve = New Valve
        mvarVolBal = New VolumeBalance
        mvarWeir = New Weir
        mvarTurbine = New Turbine
        mvarVenturi = New Venturi

    End Sub
    Public Sub UnarchiveOutput(ByRef ArchiveString As String)
        '
        ' ** FUNCTION NAME: UnarchiveOutput
        '
        ' ** DESCRIPTION:
        '
        ' Unarchive output information from the database
        '
        '
        ' ** ARUGMENTS:
        '
        ' ArchiveString - string stored in database
        '
        Dim SeqNum, StartPtr As Integer
        Dim TmpNum, TmpTime, TmpMax As Single
        Dim ValueFlag As Boolean
        Dim JctTypeValue, BadOutputFlag As Integer
        '
        If EXE_Mode Then
            On Error Resume Next
        End If
        '
        ' Process the variables in the string passed in here
        '
        StartPtr = 1
        ' The field order is fixed: sequence number, stagnation pressure, model status, junction
        ' type, then the type-specific fields. SeqNum is read only to move StartPtr forward.
        ModelFileRead_Mod.GetIntegerData(ArchiveString, StartPtr, 0, SeqNum, BadOutputFlag)
        ModelFileRead_Mod.GetDoubleData(ArchiveString, StartPtr, 0, OutputPressureStag, BadOutputFlag)
        ModelFileRead_Mod.GetIntegerData(ArchiveString, StartPtr, 0, mvarModelStatus, BadOutputFlag)
        '
        ' Test for other variables particular to junction type
        '
        JctTypeValue = 0
        ' The type written in the record, not JctType, decides which extra fields are read.
        ' mvarInternalType must be an object of that type, because its members are resolved at run
        ' time.
        ModelFileRead_Mod.GetIntegerData(ArchiveString, StartPtr, 0, JctTypeValue, BadOutputFlag)
        Select Case JctTypeValue
            Case JctTypeEnum.jctTank
                ModelFileRead_Mod.GetBooleanData(ArchiveString, StartPtr, 0, ValueFlag, BadOutputFlag)
                mvarInternalType.TankDrainedFlag = ValueFlag
                ModelFileRead_Mod.GetSingleData(ArchiveString, StartPtr, 0, TmpNum, BadOutputFlag)
                mvarInternalType.TankDrainedTime = TmpNum
            Case JctTypeEnum.jctFlowKnown
                ModelFileRead_Mod.GetBooleanData(ArchiveString, StartPtr, 0, ValueFlag, BadOutputFlag)
                mvarInternalType.TransientFlowChoked = ValueFlag
            Case JctTypeEnum.jctPressureKnown
                ModelFileRead_Mod.GetBooleanData(ArchiveString, StartPtr, 0, ValueFlag, BadOutputFlag)
                mvarInternalType.StaticKChoked = ValueFlag
            Case JctTypeEnum.jctControlValve
                ModelFileRead_Mod.GetBooleanData(ArchiveString, StartPtr, 0, ValueFlag, BadOutputFlag)
                mvarInternalType.ValveFailed = ValueFlag
                ModelFileRead_Mod.GetSingleData(ArchiveString, StartPtr, 0, TmpNum, BadOutputFlag)
                mvarInternalType.ValveFailureTime = TmpNum
            Case JctTypeEnum.jctPump
                ModelFileRead_Mod.GetBooleanData(ArchiveString, StartPtr, 0, ValueFlag, BadOutputFlag)
                ' This first pump flag is assigned whether or not the read succeeded.
                mvarInternalType.IsPumpControlling = ValueFlag
                ModelFileRead_Mod.GetBooleanData(ArchiveString, StartPtr, 0, ValueFlag, BadOutputFlag)
                ' The remaining pump fields are assigned only while BadOutputFlag is 0. Any other
                ' value leaves the existing values in place.
                If BadOutputFlag = 0 Then mvarInternalType.FourQuadOutsideRangeFlag = ValueFlag
                ModelFileRead_Mod.GetSingleData(ArchiveString, StartPtr, 0, TmpTime, BadOutputFlag)
                If BadOutputFlag = 0 Then mvarInternalType.FourQuadOutsideRangeTime = TmpTime
                ModelFileRead_Mod.GetBooleanData(ArchiveString, StartPtr, 0, ValueFlag, BadOutputFlag)
                If BadOutputFlag = 0 Then mvarInternalType.TransWarnFlag_StandPumpCurveReverseFlow = ValueFlag
                ModelFileRead_Mod.GetBooleanData(ArchiveString, StartPtr, 0, ValueFlag, BadOutputFlag)
                If BadOutputFlag = 0 Then mvarInternalType.TransWarnFlag_PDPumpAddedNegativeDP = ValueFlag
                ModelFileRead_Mod.GetBooleanData(ArchiveString, StartPtr, 0, ValueFlag, BadOutputFlag)
                If BadOutputFlag = 0 Then mvarInternalType.TransWarnFlag_EffOver100Percent = ValueFlag
                ModelFileRead_Mod.GetBooleanData(ArchiveString, StartPtr, 0, ValueFlag, BadOutputFlag)
                If BadOutputFlag = 0 Then mvarInternalType.TransWarnFlag_FourQuadForcedToBEP = ValueFlag
                ModelFileRead_Mod.GetBooleanData(ArchiveString, StartPtr, 0, ValueFlag, BadOutputFlag)
                If BadOutputFlag = 0 Then mvarInternalType.TransWarnFlag_NegativePower = ValueFlag
                ModelFileRead_Mod.GetBooleanData(ArchiveString, StartPtr, 0, ValueFlag, BadOutputFlag)
                If BadOutputFlag = 0 Then mvarInternalType.TransWarnFlag_SPCEndOfCurveExceeded = ValueFlag
                ModelFileRead_Mod.GetBooleanData(ArchiveString, StartPtr, 0, ValueFlag, BadOutputFlag)
                If BadOutputFlag = 0 Then mvarInternalType.TransWarnFlag_SPCNegativeHeadRegion = ValueFlag
                ModelFileRead_Mod.GetSingleData(ArchiveString, StartPtr, 0, TmpNum, BadOutputFlag)
                If BadOutputFlag = 0 Then mvarInternalType.TransWarnFlag_SPCEndOfCurveExceededValue = TmpNum
                ModelFileRead_Mod.GetSingleData(ArchiveString, StartPtr, 0, TmpTime, BadOutputFlag)
                If BadOutputFlag = 0 Then mvarInternalType.TransWarnFlag_SPCEndOfCurveExceededTime = TmpTime
                ModelFileRead_Mod.GetSingleData(ArchiveString, StartPtr, 0, TmpMax, BadOutputFlag)
                If BadOutputFlag = 0 Then mvarInternalType.TransWarnFlag_SPCEndofCurveExceededSpeed = TmpMax
            Case JctTypeEnum.jctSurgeTank
                ModelFileRead_Mod.GetBooleanData(ArchiveString, StartPtr, 0, ValueFlag, BadOutputFlag)
                mvarInternalType.SurgeTankDrainedFlag = ValueFlag
                ModelFileRead_Mod.GetSingleData(ArchiveString, StartPtr, 0, TmpNum, BadOutputFlag)
                mvarInternalType.SurgeTankDrainedTime = TmpNum
            ' Other junction types have no extra fields in the record.
            Case Else
        End Select
    End Sub
    Public Function ArchiveCostOutput() As String
        '
        ' ** FUNCtION NAME: ArchiveCostOutput
        '
        ' ** DESCRIPTION:
        '
        ' Returns archive string from output
        '
        '
        ' ** OUTPUT:
        '
        '   String - Returns archive string from output
        '
        Dim I As Integer
        Dim sb As New System.Text.StringBuilder
        '
        If EXE_Mode Then
            On Error Resume Next
        End If
        '
        ' Junction number, Un-numbered junction type (always 1 for JctType field)
        ' optimization flag, cost data type (not needed for perm cost data)
        ' number of cost type amounts (only for commercial cost),
        ' and Junction JctOptimizationLevel flag, cost type and db unit and cost and db designation (only for perm cost)
        ' are also being archived.
        '
        sb.Append(ToSTR(mvarNumber))
        ' The second field is always the literal 1, whatever JctType is.
        sb.Append("," & ToSTR(1))
        sb.Append("," & ToSTR(CInt(JctOptimizationLevel)))
        ' With no optimization only three fields are written. Both cost levels append the count
        ' followed by one type, amount and description triple per entry.
        Select Case JctOptimizationLevel
            Case optlevelEnum.optlevelNone
            Case optlevelEnum.optlevelCostReportOnly
                sb.Append("," & CDecimalWrite(ToSTR(mvarNumCostTypeAmounts)))
                For I = 1 To mvarNumCostTypeAmounts
                    sb.Append("," & CDecimalWrite(ToSTR(mvarCostType(I))))
                    sb.Append("," & CDecimalWrite(ToSTR(mvarCostTypeAmount(I))))
                    ' Descriptions are trimmed before writing, so any leading or trailing spaces
                    ' are lost when the record is read back.
                    sb.Append("," & mvarCostTypeDBDesc(I).Trim)
                Next I
            Case optlevelEnum.optlevelDependentDesignCase, optlevelEnum.optlevelDiscrete
                sb.Append("," & CDecimalWrite(ToSTR(mvarNumCostTypeAmounts)))
                For I = 1 To mvarNumCostTypeAmounts
                    sb.Append("," & CDecimalWrite(ToSTR(mvarCostType(I))))
                    sb.Append("," & CDecimalWrite(ToSTR(mvarCostTypeAmount(I))))
                    sb.Append("," & mvarCostTypeDBDesc(I).Trim)
                Next I
        End Select
        Return sb.ToString
    End Function
    Public Sub UnarchiveCostOutput(ByRef ArchiveString As String)

    End Sub

End Class

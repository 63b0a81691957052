Option Strict Off
Option Explicit On

Partial Friend Class JunctionCommon

    ''' <summary>
    ''' Junction type numbers (JctType) under the names the junction and solver code use; the
    ''' numbers are those of the model files (GlobalDeclarations.JctTypeEnum).
    ''' </summary>
    Friend Enum JctTypeEnum
        ccontrolvalve = 9
        gvalve = 8
        jctAirValve = 25
        jctAreaChange = 5
        jctBallCheckValve = 10
        jctbconn = 1
        jctBoundary = 105
        jctBranch = 1
        jctCheckValve = 10
        JctCheckVlv = 10
        JctCntlVlv = 9
        jctControlValve = 9
        jctDeadEnd = 11
        jctElbow = 6
        jctFlkwn = 3
        jctFlowKnown = 3
        jctGasAccumulator = 22
        jctGenComp = 13
        jctHeatExchanger = 15
        jctjdmd = 4
        jctLiqAccumulator = 23
        JctManVlv = 8
        jctMultiWye = 7
        jctNone = 0
        jctofe = 12
        jctOrifice = 12
        JctPipe = 0
        JctPresKnown = 4
        jctPressureKnown = 4
        JctPRVBurstDisk = 21
        jctPump = 17
        jctReliefValve = 21
        jctScreen = 14
        jctSeriesPump = 17
        jctSpray = 16
        jctSurgeTank = 24
        jcttank = 2
        jctTeeWye = 7
        jctTurbine = 29
        jcttypeAccumulator = 22
        jcttypeCheckValve = 10
        jcttypeEnergySrc = 4
        jcttypeKnownFlow = 3
        jcttypeOrifice = 12
        jcttypePRV = 9
        jcttypePRValve = 9
        jcttypePump = 17
        jcttypeReliefValve = 21
        jcttypeSpray = 16
        jcttypeSurgeTank = 24
        jcttypeTank = 2
        jcttypeValve = 8
        jctvalve = 8
        jctVenturi = 20
        jctVolBalance = 19
        jctWeir = 28
        jsControlValve = 9
        jsReliefValve = 21
        jsSource = 2
        jsSpray = 16
        lassignedflow = 3
        lassignedhead = 124
        lblankjunction = 0
        lcheckvalve = 10
        lcriticaldepth = 125
        levelvessel = 2
        lfreesurface = 126
        lgasaccumulator = 22
        lgasmassbc = 127
        lgasvolbc = 128
        lhglassigned = 4
        liftingelev = 129
        lookupelev = 130
        lorifice = 12
        lpump = 17
        lreliefvalve = 21
        lreservoir = 2
        lsurgetankhgl = 24
        ltwophaseboundary = 131
        lvalve = 8
        pipejunction = 0
        regulator = 133
    End Enum

    ' The three-way valve: one junction whose two valve links (its pipes 2 and 3) the output
    ' tells apart by the sign of the tag.
    Friend Enum JunctionTypes
        TwoValveLink = 27
    End Enum

    'Junction type numbers under the short names the type lists and transient setups use
    Private Const jtypeAirValve As Integer = JctTypeEnum.jctAirValve
    Private Const jtypeAreaChange As Integer = JctTypeEnum.jctAreaChange
    Private Const jtypeBranch As Integer = JctTypeEnum.jctBranch
    Private Const jtypeCheckValve As Integer = JctTypeEnum.jctCheckValve
    Private Const jtypeControlValve As Integer = JctTypeEnum.jctControlValve
    Private Const jtypeDeadEnd As Integer = JctTypeEnum.jctDeadEnd
    Private Const JtypeElbow As Integer = JctTypeEnum.jctElbow
    Private Const jTypeFlowKnown As Integer = JctTypeEnum.jctFlowKnown
    Private Const jtypeGasAccumulator As Integer = JctTypeEnum.jctGasAccumulator
    Private Const jtypeGeneralComponent As Integer = JctTypeEnum.jctGenComp
    Private Const jtypeLiquidAccumulator As Integer = JctTypeEnum.jctLiqAccumulator
    Private Const jtypeOrifice As Integer = JctTypeEnum.jctOrifice
    Private Const jtypeAssignedPressure As Integer = JctTypeEnum.jctPressureKnown
    Private Const jtypePump As Integer = JctTypeEnum.jctPump
    Private Const jtypeReliefValve As Integer = JctTypeEnum.jctReliefValve
    Private Const jTypeTank As Integer = JctTypeEnum.jctTank
    Private Const jtypeScreen As Integer = JctTypeEnum.jctScreen
    Private Const jtypeSpray As Integer = JctTypeEnum.jctSpray
    Private Const jtypeSurgeTank As Integer = JctTypeEnum.jctSurgeTank
    Private Const jTypeTeeWye As Integer = JctTypeEnum.jctTeeWye
    Private Const jtypeValve As Integer = JctTypeEnum.jctValve
    Private Const jtypeWeir As Integer = JctTypeEnum.jctWeir
    Private Const jtypeTurbine As Integer = JctTypeEnum.jctTurbine
    Private Const jtypeVenturi As Integer = JctTypeEnum.jctVenturi
    Private Const ctValve As Integer = JctTypeEnum.jctValve
    Private Const ctControlValve As Integer = JctTypeEnum.jctControlValve
    Private Const ctReliefValve As Integer = JctTypeEnum.jctReliefValve
    Private Const ctPump As Integer = JctTypeEnum.jctPump
    Private Const ctCheckValve As Integer = JctTypeEnum.jctCheckValve

    'Junction types as the steady solver's loss setup sees them; the extra kinds are never a JctType.
    Friend Enum cJctType
        jctInvalid = 0
        jctBranch = 1
        jctTank = 2
        jctFlowKnown = 3
        jctPresKnown = 4
        jctHGL = 4
        jctValve = 8
        jctControlValve = 9
        jctCheckValve = 10
        jctOrifice = 12
        jctGeneralComponent = 13
        jctSpray = 16
        jctPump = 17
        jctReliefValve = 21
        jctAir = 25
        jctAtmosphericRelief = 101
        jctComplex = 102
        jctInterpipe = 103
        jctValveCustom = 104
    End Enum

    Friend Enum eJctType
        JValve = 8
    End Enum

    'Junction types as the transient (method of characteristics) solver names them.
    Friend Enum Transient_Junction_Type
        eBook_Branch = 1
        eBook_Tank = 2
        eBook_TeeOrY = 7
        eBook_PumpedStorage = 17
        eBook_SurgeTank = 24
        eBook_Weir = 28
        eBook_HydroTurbine = 29
    End Enum

    'Status of a junction in the run, as the Output shows it.
    Friend Enum JctModelStatusEnum
        jNormal = 0
        jCloseByUser = 1
        jOpenByUser = 2
        jCloseByModel = 3
        jtankClosebyModel = 4
        jOpenFailClose = 5
        jOpenFailOpen = 6
        jCrackedOpen = 7
        jIndeterminent = 8
        jFailedAddedP = 9
        jPATIsOpenEarly = 10
    End Enum

    'ModelStatus values past the junction states (jctstatusEnum).
    Friend Enum ModelStatusEnum
        JunctionClosed = 4
        MinorLoss = 10
        MinorLossWithElevChange = 11
        EmptyPipe = 12
        PartiallyEmptyPipe = 13
        SurgePipe = 14
    End Enum

    'SpecialCondition as the user sets it: none, closed (no flow), failed open, ignored ...
    Friend Enum SpecialConditionEnum
        NoSpecial = 0
        [Default] = 0
        NoFlow = 1
        FailedOpen = 2
        IgnorePressureStagnation = 3
        LocalInternalHead = 0
        jctSCDistal = 5
    End Enum

    'SpecialConditionSolver: the condition the solver puts on a junction; 1 is closed, 2 failed open
    '(a control valve that could not control and opened: its full open loss).
    Friend Enum specialconditionsolverEnum
        specialconditionNoFlow = 2
        specialconditionNoFlows = 1
    End Enum

    'Which side of a valve a pipe is on.
    Friend Enum IsInOrOut
        isatinletofvalve = 1
        isatoutletofvalve = 2
    End Enum

    'Which elevation of a junction a pipe meets: the inlet (1) where it enters, the outlet (2) where it leaves.
    Friend Enum PipeCode
        Entering = 1
        Leaving = 2
    End Enum

    'CopyMeFrom levels: a whole junction (boundary copies to and from slot 0), or what a
    'specification window changes (keeps the connected pipes).
    Friend Enum enumCopyComponentDataMode
        copyComponentDataModeBoundary = 0
        copyComponentDataModeSpecWin = 2
    End Enum

    'Junction types as the pipe lumping sees them: a branch with a boundary flow, a valve, and an
    'area change, which between pipes of one diameter is no change at all.
    Friend Enum jctTypeConstants
        jTypBoundFlow = 1
        jTypNotch = 5
        jTypValve = 8
    End Enum

    'SpecialConditionSolver of a junction the solver holds fully open.
    Friend Enum cSpecialCondition
        condSimOpen = 2
    End Enum

    'Position of an assigned flow: into the system (0) or out of it (1).
    Friend Enum JunctionFlowPositionEnum
        InFlow = 0
        OutFlow = 1
    End Enum

    'ReferencePressureType: 0 a head (from the junction's elevation), 1 a pressure.
    Friend Enum PeValueTypeEnum
        PeValueTypeElevation = 0
        PeValueTypeAbsolute = 1
    End Enum

    'Direction a controlled pump lets the flow take when the control is exceeded.
    Friend Enum FlowDirectionEnum
        FlowBackward = 1
    End Enum

    ''' <summary>
    ''' Makes this junction one of the given type: the old type object is released and a new one,
    ''' with the type's initial data, becomes the internal type; the connection arrays are sized
    ''' to the type's number of pipes, the special condition reset to the type's default, the
    ''' data version set to the type's and the name to the type's name.
    ''' </summary>
    Public Sub InitializeJctType(ByVal NewJctType As Integer)
        Call ReleaseInternalType()
        JctType = NewJctType
        mvarInternalType = JctTypeObject(JctType, True)
        If mvarInternalType Is Nothing Then Exit Sub
        Dim TypeName As String = ""
        Dim SpcCond As Integer
        mvarInternalType.InitializeJctType(TypeName, mvarMaxNumPipes, SpcCond)
        mvarName = If(TypeName, "")
        mvarSpecialCondition = SpcCond
        SetDataVersionFromType()
        ReDim Preserve mvarPipeNumber(Math.Max(mvarMaxNumPipes, mvarNumberOfPipes))
        PipeIndex(0) = 0
    End Sub

    ''' <summary>
    ''' Points the junction at its object of the given type (one made by SetObjWithAllJctTypes or
    ''' InitializeJctType; Create makes it when there is none). -1 (True) when done, 0 when the
    ''' junction has no object of that type.
    ''' </summary>
    Public Function SetInternalToJctType(ByVal NewJctType As Integer, ByVal Create As Boolean) As Integer
        Dim TypeObj As Object = JctTypeObject(NewJctType, Create)
        If TypeObj Is Nothing Then Return 0
        JctType = NewJctType
        mvarInternalType = TypeObj
        Return -1
    End Function

    'The junction's object of a type, made first when Create and there is none.
    Private Function JctTypeObject(ByVal TypeNumber As Integer, ByVal Create As Boolean) As Object
        Select Case TypeNumber
            Case JctTypeEnum.jctBranch
                If mvarBranch Is Nothing And Create Then mvarBranch = New Branch
                Return mvarBranch
            Case JctTypeEnum.jctTank
                If mvarTank Is Nothing And Create Then mvarTank = New Tank
                Return mvarTank
            Case JctTypeEnum.jctFlowKnown
                If mvarFlowKnown Is Nothing And Create Then mvarFlowKnown = New AssignedFlow
                Return mvarFlowKnown
            Case JctTypeEnum.jctPressureKnown
                If mvarPressureKnown Is Nothing And Create Then mvarPressureKnown = New AssignedPressure
                Return mvarPressureKnown
            Case JctTypeEnum.jctAreaChange
                If mvarAreaChange Is Nothing And Create Then mvarAreaChange = New AreaChange
                Return mvarAreaChange
            Case JctTypeEnum.jctElbow
                If mvarElbow Is Nothing And Create Then mvarElbow = New Bend
                Return mvarElbow
            Case JctTypeEnum.jctTeeWye
                If mvarTeeWye Is Nothing And Create Then mvarTeeWye = New TeeWye
                Return mvarTeeWye
            Case JctTypeEnum.jctValve
                If mvarValve Is Nothing And Create Then mvarValve = New Valve
                Return mvarValve
            Case JctTypeEnum.jctControlValve
                If mvarControlValve Is Nothing And Create Then mvarControlValve = New ControlValve
                Return mvarControlValve
            Case JctTypeEnum.jctCheckValve
                If mvarCheckValve Is Nothing And Create Then mvarCheckValve = New CheckValve
                Return mvarCheckValve
            Case JctTypeEnum.jctDeadEnd
                If mvarDeadEnd Is Nothing And Create Then mvarDeadEnd = New DeadEnd
                Return mvarDeadEnd
            Case JctTypeEnum.jctOrifice
                If mvarOrifice Is Nothing And Create Then mvarOrifice = New Orifice
                Return mvarOrifice
            Case JctTypeEnum.jctGenComp
                If mvarGenComp Is Nothing And Create Then mvarGenComp = New GeneralComponent
                Return mvarGenComp
            Case JctTypeEnum.jctScreen
                If mvarScreen Is Nothing And Create Then mvarScreen = New Screen_Cls
                Return mvarScreen
            Case JctTypeEnum.jctSpray
                If mvarSpray Is Nothing And Create Then mvarSpray = New Spray
                Return mvarSpray
            Case JctTypeEnum.jctPump
                If mvarPump Is Nothing And Create Then mvarPump = New Pump
                Return mvarPump
            Case JctTypeEnum.jctVolBalance
                If mvarVolBal Is Nothing And Create Then mvarVolBal = New VolumeBalance
                Return mvarVolBal
            Case JctTypeEnum.jctVenturi
                If mvarVenturi Is Nothing And Create Then mvarVenturi = New Venturi
                Return mvarVenturi
            Case JctTypeEnum.jctReliefValve
                If mvarReliefValve Is Nothing And Create Then mvarReliefValve = New ReliefValve
                Return mvarReliefValve
            Case JctTypeEnum.jctGasAccumulator
                If mvarGasAccumulator Is Nothing And Create Then mvarGasAccumulator = New GasAccumulator
                Return mvarGasAccumulator
            Case JctTypeEnum.jctLiqAccumulator
                If mvarLiqAccumulator Is Nothing And Create Then mvarLiqAccumulator = New LiquidAccumulator
                Return mvarLiqAccumulator
            Case JctTypeEnum.jctSurgeTank
                If mvarSurgeTank Is Nothing And Create Then mvarSurgeTank = New SurgeTank
                Return mvarSurgeTank
            Case JctTypeEnum.jctAirValve
                If mvarAirValve Is Nothing And Create Then mvarAirValve = New AirValve
                Return mvarAirValve
            Case JctTypeEnum.jctWeir
                If mvarWeir Is Nothing And Create Then mvarWeir = New Weir
                Return mvarWeir
            Case JctTypeEnum.jctTurbine
                If mvarTurbine Is Nothing And Create Then mvarTurbine = New Turbine
                Return mvarTurbine
        End Select
        Return Nothing
    End Function

    ''' <summary>
    ''' The junction's data is written in the version its type object writes (the type's
    ''' JctTypeVerNum, where it has one).
    ''' </summary>
    Private Sub SetDataVersionFromType()
        If mvarInternalType Is Nothing Then Exit Sub
        Dim VersionField As Reflection.FieldInfo = mvarInternalType.GetType().GetField("JctTypeVerNum")
        If VersionField IsNot Nothing Then JctDataVersion = CInt(VersionField.GetValue(mvarInternalType))
    End Sub

End Class

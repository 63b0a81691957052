' Holds the pump junction's setup state and the control point it shares with the solver.
' InitializeJctType returns the junction name and pipe limit through its ByRef arguments and puts
' every pump field into a known default, including creating the motor, drive, four-quadrant and
' two transient data sets. ClearAllTransientData later empties or releases one of those two
' transient slots, so its clearing path needs InitializeJctType to have created the slot first.
' UpdateSolverControlPoint copies the solver's current flow or pressure into the stored control
' point, choosing which one from the pump's control type.
Partial Friend Class Pump

    'Addresses issue 1680
    'Addresses issue 4899

    '1 = Soft Start ,   2 = Variable Frequency Drive

    Public Sub ClearAllTransientData(ByRef Index As Integer, Optional ByRef TerminateObject As Boolean = False)

        ' Index picks one of the two transient slots (0 or 1); with TerminateObject the slot is
        ' set to Nothing, otherwise the existing RawDataSet is cleared in place, so that slot must
        ' already hold an object.
        If TerminateObject Then
            mvarTransientData(Index) = Nothing
        Else
            With mvarTransientData(Index)
                .ClearAllXYData()
                ' After clearing, only one Y group is kept and the X axis goes back to the same
                ' time units InitializeJctType gives new transient slots.
                .ResetNumYGroups(1)
                .XUnits = ParameterData.PreferredUnits(TableIndex.Time)
                .YUnits(1) = "None"
            End With
        End If

    End Sub

    Public Sub InitializeJctType(ByRef JctName As String, ByRef MaxNumPipes As Integer, ByRef SpcCond As Integer)

        ' In EXE_Mode an error in any assignment below is skipped and execution moves on to the
        ' next line, so a failing default leaves that one field unchanged instead of stopping the
        ' routine.
        If EXE_Mode Then
            On Error Resume Next
        End If

        ' The first three arguments are outputs: the caller gets the junction type name, the pipe
        ' limit and a special condition of 0.
        JctName = JctTypeName 'Junction Name
        MaxNumPipes = mvarMaxNumPipes 'Max Number of Pipes
        SpcCond = 0
        JctTypeVerNum = PumpDataVersion

        PumpState = PumpStateEnum.Off
        PumpCategory = PumpTypeEnum.None
        PumpType = PumpOperationEnum.NotSet
        DesignFlowHeadUnits = "None"
        Stagnation = StagnationEnum.NotSet
        SlurryFlowType = SlurryFlowEnum.NotSet
        SlurryFlowMultiplier = 1!
        SlurryDerateMethod = SlurryDerateEnum.NotSet
        SlurryDeratePercentFines = 0!
        SlurryDerateImpellerSizeUnits = "None"
        SlurryDerateImpellerSize = 0!
        SlurryDerateImpellerLink = ImpellerDerateLinkEnum.Above
        SlurryEffDeratingType = SlurryEffDeratingEnum.None
        SlurryEffDeratingValue = 1.0!
        ' The user CH, CQ and CE values start at -1, while the PumpCQ, PumpCH and PumpCE factors
        ' further down start at 1.
        UserPumpCH = -1!
        UserPumpCQ = -1!
        UserPumpCE = -1!
        SubmergedPump = SubmergedPumpEnum.No
        SubmergedPumpSurfaceType = SubmergedPumpSurfaceTypeEnum.Head
        SubmergedPumpPressureUnits = "None"
        SubmergedPumpDepthUnits = "None"
        SubmergedPumpTemperatureUnits = "None"
        ' PressureType must be assigned before PressureUnits because the units are looked up from
        ' it; FlowType and FlowUnits keep the same order.
        PressureType = ParameterData.PressureType
        PressureUnits = GetPreferredPressureUnits(PressureType, True)
        FlowType = ParameterData.FlowType
        FlowUnits = GetPreferredFlowUnits(FlowType)
        PowerType = ParameterData.PowerEffType
        PowerUnits = "None"
        ' After initialization there are no configurations: the current index and the count both
        ' start at 0.
        CurrentConfig = 0
        mvarNumConfigs = 0
        Dim PConfig(1) As PumpConfig
        RefDensityType = refdensityEnum.NoCorrection
        RefDensityUserUnits = "None"
        RefInletConditionsType = refInletConditionsEnum.ISO
        RefInletPressure = -1
        RefInletPressureUnits = "None"
        RefInletTemperature = -1
        RefInletTemperatureUnits = "None"
        Speed = 1!
        ImpellerData = 1001!
        CurrentSealDrag = -1
        NumSealDrags = 0
        ShaftSizeUnits = "None"
        MaxMinImpellerDiaUnits = "None"
        ControlType = PumpControlEnum.ControlNotSet
        ControlValue = 0!
        ControlUnits = "None"
        ControlPressureStagnation = 1
        ControlIfExceeded = PumpControlExceededEnum.NotSet
        RemoteJct = RemoteJctEnum.NotSet
        RemoteJctInOut = CLng(RemoteJctInOutEnum.Suction)
        ThermalEffType = TabularEffEnum.NotSet
        ThermalPercentage = 0!
        ThermalPercentageUnits = "Percent"
        NumPumps = 0
        mvarOptimizeFlag = OptimizeEnum.NotSet
        PumpListName = "None"
        LinkData = PumpLinkEnum.NotSet
        Call ClearConstraints()
        NominalEfficiencyUnits = "None"
        NominalNPSHUnits = "None"
        JctCostDBDesc = "NA"
        ' New RawDataSet objects replace whatever the pump held before, so earlier curve data is
        ' dropped rather than cleared.
        mvarMotorEfficiency = New RawDataSet()
        With mvarMotorEfficiency
            .XUnits = "None"
            .YUnits(1) = "None"
        End With
        mvarVFDEfficiency = New RawDataSet()
        With mvarVFDEfficiency
            .XUnits = "None"
            .YUnits(1) = "None"
        End With
        FourQuadSource = FourQuadSourceEnum.NotSet
        NumAngleIncr = FourQuadAngleIncrementEnum.NotSet
        FourQuadDataAngleType = 0
        ' Four-quadrant data has two Y groups, unlike the single-group motor, drive and transient
        ' data sets.
        FourQuadData = New RawDataSet()
        With FourQuadData
            .ResetNumYGroups(2)
            .XUnits = "None"
            .YUnits(1) = "None"
            .YUnits(2) = "None"
        End With
        FourQuadAutomaticSelection = False
        PumpCQ = 1!
        PumpCH = 1!
        PumpCE = 1!
        PumpState = PumpStateEnum.Off
        ViscosityCorrection = CorrectionEnum.NoCorrection
        RatedPumpSpeedRPM = 0!
        TransientModel = TransientModelEnum.chEXPERT
        Inertia = 0!
        InertiaUnits = "None"
        RatedSpeed = -1!

        InertiaEstimate_RatedSpeed = -1
        InertiaEstimate_RatedHead = -1!
        InertiaEstimate_RatedHeadUnits = "None"
        InertiaEstimate_RatedFlow = -1!
        InertiaEstimate_RatedFlowUnits = "None"
        InertiaEstimate_RatedEff = -1!
        InertiaEstimate_RatedEffUnits = "None"
        InertiaEstimate_FluidDensity = -1!
        InertiaEstimate_FluidDensityUnits = "None"
        InertiaEstimate_UseSystemProperties = True
        ReverseFlowAllowed = -1
        RotationalInertiaType = 1

        PD_FlowrateType = PositiveDisplacementFlowrateEnum.NotSet


        PD_CylinderArrangement = cylinderArrangement.SingleCylinder
        PD_CylindersAreDoubleActing = False
        PD_NumHeads = -1
        PD_SpeedRPM = -1.0
        PD_PrimeAngleRadiansSolver = 0
        PD_InitialCrankAngleOffset = 0

        PAT_CurveKnown = True
        PAT_MinFlowrate = -1.0
        PAT_MinFlowrateUnits = "None"
        PAT_TurbineSpeed = -1.0
        PAT_PumpSpeed = -1.0

        InertiaEstimate_FlowType = 0
        InertiaEstimate_PressType = 0
        InertiaEstimate_isCustom = False
        InertiaEstimate_NumStages = -1
        InertiaEstimate_ImpellerMax = -1.0
        InertiaEstimate_ImpellerActual = -1.0
        InertiaEstimate_ImpellerUnits = "None"

        FourQuadEntry_TransformType = 0
        FourQuadEntry_TransformFlowType = 0
        FourQuadEntry_TransformFlow = -1.0
        FourQuadEntry_TransformPressureType = 0
        FourQuadEntry_TransformPressure = -1.0
        FourQuadEntry_TransformTestedOP = -1.0

        PD_Bore = -1.0
        PD_BoreUnits = "None"
        PD_Stroke = -1.0
        PD_StrokeUnits = "None"
        PD_RodLength = -1.0
        PD_RodLengthUnits = "None"
        PD_RodDiameter = -1.0
        PD_RodDiameterUnits = "None"
        PD_ClearanceVolume = -1.0
        PD_ClearanceVolumeUnits = "None"
        PD_CrankEndClearanceVolume = -1.0
        PD_CrankEndClearanceVolumeUnits = "None"
        SuctionValve_OpeningAngle = -1.0
        SuctionValve_ClosingAngle = -1.0
        DischargeValve_OpeningAngle = -1.0
        DischargeValve_ClosingAngle = -1.0
        StartupSpeedType = 0
        SynchronousMotorSpeedRPM = -1.0

        IntegralCheckValve = False
        CloseVelocity = 0!
        CloseVelocityUnits = "None"
        DeltaPressureType = ParameterData.PressureType
        DeltaPressure = 0!
        DeltaPressureUnits = "None"
        BackwardsRotationAllowed = False

        ' Indices 0 and 1 are the two transient data types counted by NumTransientDataTypes below;
        ' each slot gets its own data set and its own event settings, and ClearAllTransientData
        ' works on these same slots.
        For TDNum As Integer = 0 To 1
            mvarTransientData(TDNum) = New RawDataSet()
            With mvarTransientData(TDNum)
                .ResetNumYGroups(1)
                .XUnits = ParameterData.PreferredUnits(TableIndex.Time) 'Not "User Preferred"
                .YUnits(1) = "None"
            End With
            mvarEventParameter(TDNum) = -1
            mvarEventOperator(TDNum) = -1
            mvarEventValueUnits(TDNum) = "None"
            mvarEventFirstLocation(TDNum) = -1
            mvarEventFirstObject(TDNum) = -1
            mvarEventSecondLocation(TDNum) = -1
            mvarEventSecondObject(TDNum) = -1
        Next TDNum
        PctDependentValues = 0
        TransientSpecialCondition = 0
        ' Repeat settings are kept per transient slot, one entry for each of the two indices.
        mvarRepeatTransient(0) = TransientRepeatEnum.Off
        mvarRepeatTransient(1) = TransientRepeatEnum.Off
        AbsoluteTime = 0
        Periodic = 0
        ChoppedSine = 0
        Frequency = -1!
        AmplitudeUnits = "None"
        FourQuadRatedConditions = RatedConditionEnum.BEP
        MinPumpSpeed = -1!
        PipingGroup = "None"
        ' These flags tell the rest of the program which junction features a pump supports:
        ' events, special conditions and transient data are on, while pipe values, restricted
        ' area, constraints, cost data and reference pressure are off.
        JctHasPipeValues = False
        JctHasRestrictedArea = False
        JctHasConstraints = False
        JctHasEvents = True
        JctHasCostData = False
        JctSupportsSpecialCondition = True
        JctSupportsTransientData = True
        JctSupportsTransientDataInOutfile = True
        JctSupportsReferencePressure = False
        JctDirectionalType = True
        NumTransientOutput = 6
        NumTransientDataTypes = 2
        UpstreamJctForTakeoffCalcs = -1
        DownstreamJctForTakeoffCalcs = -1
        CalcPDAccHead = False

    End Sub

    Public Sub TransientUpdate()

    End Sub

    ' Added the function to update mvarPumpControlPressure and mvarPumpControlFlow based on the pump's
    ' control type (ControlType). 
    Public Sub UpdateSolverControlPoint()

        ' Function updates the stored control point of the pump based on which variable is being solved for
        ' and the control set for the pump.

        If ControlType > ControlTypeEnum.ControlNotSet Then

            ' Control types not listed here leave both stored control values unchanged.
            Select Case ControlType

                Case ControlTypeEnum.fixedFlowDownstream, ControlTypeEnum.fixedFlowFromTable

                    ' Flow controls store the solver's current pump flow; CSng narrows it to
                    ' single precision.
                    mvarPumpControlFlow = CSng(PumpFlowSolver)

                Case ControlTypeEnum.fixedPressureDownstream, ControlTypeEnum.fixedPressureFromTable

                    ' A downstream pressure control follows the discharge side, so the solver's
                    ' discharge pressure becomes the control pressure.
                    mvarPumpControlPressure = CSng(DischargePressureSolver)

                Case ControlTypeEnum.fixedPressureUpstream, ControlTypeEnum.fixedPressureUpstreamFromTable

                    ' An upstream pressure control uses the solver's suction pressure instead,
                    ' writing the same field as the downstream case.
                    mvarPumpControlPressure = CSng(SuctionPressureSolver)

            End Select

        End If

    End Sub
End Class
